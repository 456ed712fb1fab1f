' Two validations of ValidacaoService compare the cash sheets in M_FolhaCofre against the POC
' ledger entries for one economic year, and return one DTOValidadorDadosGerais per problem found.
' The ledger table name and column prefix come from UtilsSNCService.GetTableNameLancamentosPOC,
' while cash-sheet names come from the SubSonic column constants. Each query is run through SQL.Q
' on the Contabilidade provider, with the year and, where used, the school bound as parameters.
' Both methods work in two tracks, one for plain sheet keys and one for SASE keys. Each first
' collects the keys the ledger uses, then turns the unmatched or flagged sheets into error
' entries.
Imports System.Data.SqlClient
Imports SubSonic
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports System.Linq
Imports ContabilidadeDAL.DALContab
Imports MilaLia.Core
Imports MilaLia.Core.SQL
Imports ContabilidadeDAL.DALLogs.LogsModel
Imports ContabilidadeDAL.DALDTOs
Imports TribunalContasModels.DTOs
Imports i9.Services.Mensagens
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Partial Public Class ValidacaoService


        ''' <summary>
        ''' Reports the cash sheets of one school and year that no live ledger entry points at. A
        ''' sheet is not reported when it is covered by a reference, a SASE link or a zero total, or
        ''' when it is a type-13 sheet with a type-13 neighbour. Each reported sheet also carries a
        ''' DTOFolhaCofre in ParamsAdicionais.
        ''' </summary>
        Public Function Check_RegistoFolhaCofreSemLancamentoPOC(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer) As List(Of DTOValidadorDadosGerais)
            Dim erros As New List(Of DTOValidadorDadosGerais)

            Dim contasService As New ContasService
            ' The ledger table and its column prefix depend on the year, so every ledger query
            ' below is built by concatenating tabDef values instead of fixed names.
            Dim tabDef As TabMLancPOC = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)


            ' Ledger rows that annul another entry (AnulacaoDePK_LancamentoPOC set) are left out.
            ' The filter is on year only, so keys used by entries from any school end up in the
            ' list.
            Dim sqlText As String = "SELECT DISTINCT " & tabDef._NomeTabelaPCampos & "PK_LancamentoPOC, " & tabDef._NomeTabelaPCampos & "FK_FolhaCofre "
            sqlText &= "FROM " & tabDef._NomeTabela & "  "
            sqlText &= "WHERE  (" & tabDef._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & tabDef._NomeTabelaPCampos & "FK_FolhaCofre > 0) "
            sqlText &= "AND (" & tabDef._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
            sqlText &= "ORDER BY " & tabDef._NomeTabelaPCampos & "FK_FolhaCofre "

            Dim registosNaoAnularComFKFolhaCofre As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlText, SQL.Parameter("AnoEconomico", AnoEconomico))
            ' The table is passed to RemovePksAnulacoesFromDataTable, with the cash-sheet record
            ' type, before the keys are read, so whatever that call changes in the table shapes
            ' the used-key list.
            UtilsSNCService.RemovePksAnulacoesFromDataTable(registosNaoAnularComFKFolhaCofre, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_FolhaCofreContab, "", "")

            ' Every key here comes from a column filtered by > 0, so a sheet whose reference or
            ' SASE id is zero never matches by accident.
            Dim listaFKFolhasCofreUsadas As List(Of Integer) = registosNaoAnularComFKFolhaCofre.Distinct("FK_FolhaCofre").ToList()


            ' Same two steps for the SASE link column, using the SASE record type; these keys are
            ' later compared with FK_FolhaCofreMovimentoASE, not with PK_FolhaCofre.
            sqlText = "SELECT DISTINCT " & tabDef._NomeTabelaPCampos & "PK_LancamentoPOC, " & tabDef._NomeTabelaPCampos & "FK_FolhaCofreSASE "
            sqlText &= "FROM " & tabDef._NomeTabela & " "
            sqlText &= "WHERE  (" & tabDef._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & tabDef._NomeTabelaPCampos & "FK_FolhaCofreSASE > 0) "
            sqlText &= "AND (" & tabDef._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
            sqlText &= "ORDER BY " & tabDef._NomeTabelaPCampos & "FK_FolhaCofreSASE "

            Dim registosNaoAnularComFKFolhaCofreSASE As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlText, SQL.Parameter("AnoEconomico", AnoEconomico))
            UtilsSNCService.RemovePksAnulacoesFromDataTable(registosNaoAnularComFKFolhaCofreSASE, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_FolhaCofreSase, "", "")

            Dim listaFKFolhasCofreSASEUsadas As List(Of Integer) = registosNaoAnularComFKFolhaCofreSASE.Distinct("FK_FolhaCofreSASE").ToList()

            sqlText = "SELECT distinct " & M_FolhaCofre.Columns.FK_FolhaCofreInicial & " "
            sqlText &= "FROM " & Tables.M_FolhaCofre & " "
            sqlText &= "WHERE  (" & M_FolhaCofre.Columns.AnoEconomico & " = @AnoEconomico) AND (" & M_FolhaCofre.Columns.FK_Escola & " = @IDEscola) AND (" & M_FolhaCofre.Columns.FK_FolhaCofreInicial & " > 0) "


            Dim RegistosFolhasCofreAnuladas As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlText, SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("IDEscola", IDEscola))
            ' Sheets named as FK_FolhaCofreInicial by another sheet of the same school and year
            ' also count as used, so the first branch of the loop skips them.
            listaFKFolhasCofreUsadas.AddRange(RegistosFolhasCofreAnuladas.ColumnAsList(Of Integer)("FK_FolhaCofreInicial"))

            sqlText = "SELECT " & M_FolhaCofre.Columns.Descricao & ", " & M_FolhaCofre.Columns.FK_TipoMovimentoFolhaCofre & ", " & M_FolhaCofre.Columns.PK_FolhaCofre & ", " & M_FolhaCofre.Columns.FK_FolhaCofreInicial & ", "
            sqlText &= D_RegistoFolhaCofreMovimentoASE.Columns.FK_FolhaCofreMovimentoASE & ", " & M_FolhaCofre.Columns.NumeroDocumento & ", " & M_FolhaCofre.Columns.Data & ", "
            sqlText &= M_FolhaCofre.Columns.EscolaDebito & ", " & M_FolhaCofre.Columns.EscolaCredito & ", " & M_FolhaCofre.Columns.CaixaDebito & ", " & M_FolhaCofre.Columns.CaixaCredito & " "
            sqlText &= "FROM " & Tables.M_FolhaCofre & " "
            ' The left join keeps sheets with no SASE movement; for those,
            ' FK_FolhaCofreMovimentoASE has no value, so the SASE checks below do not apply.
            sqlText &= "LEFT OUTER JOIN " & Tables.D_RegistoFolhaCofreMovimentoASE & " ON " & M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " = " & D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreColumn.QualifiedName & " "
            sqlText &= "WHERE  (" & M_FolhaCofre.Columns.AnoEconomico & " = @AnoEconomico) AND (" & M_FolhaCofre.Columns.FK_Escola & " = @IDEscola) "
            sqlText &= "ORDER BY " & M_FolhaCofre.Columns.NumeroDocumento & " "


            Dim RegistosFolhasCofre As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlText, SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("IDEscola", IDEscola))
            ' Movement type ids 8 and 9, used only by the fourth skip branch below.
            Dim ListaMovimentosClienteFornecedor As List(Of Integer) = New List(Of Integer) From {8, 9}



            For Each rData As DataRow In RegistosFolhasCofre.Rows
                Dim PKFolhaCofre As Integer = rData.Try("PK_FolhaCofre", 0)
                Dim IDFolhaCofreReferencia As Integer = rData.Try("FK_FolhaCofreInicial", 0)
                Dim IdFolhaCofreSase As Integer = rData.Try("FK_FolhaCofreMovimentoASE", 0)
                Dim IdTipoMovimento As Integer = rData.Try("FK_TipoMovimentoFolhaCofre", 0)

                Dim FolhaCofreDescricao As String = rData.Try(Of String)("Descricao", "")
                ' Each empty branch means skip, so a sheet is reported only when none of the four
                ' conditions matches. For example, a sheet with key 15, reference 0 and SASE id 0
                ' is skipped only if 15 is in the used list, because the other three checks need a
                ' non-zero reference or SASE id.
                If listaFKFolhasCofreUsadas.Contains(PKFolhaCofre) Then
                ElseIf listaFKFolhasCofreUsadas.Contains(IDFolhaCofreReferencia) Then
                ElseIf listaFKFolhasCofreSASEUsadas.Contains(IdFolhaCofreSase) Then
                ElseIf IdFolhaCofreSase > 0 AndAlso IDFolhaCofreReferencia = 0 AndAlso ListaMovimentosClienteFornecedor.Contains(IdTipoMovimento) Then
                    'mecanicamente o movimento de reposição não tem registo de utilização
                    'mas estes movimentos que vem da SASE não dá para eliminar
                Else
                    ' Debits and credits are added, not netted, so EscolaDebito 50 plus
                    ' CaixaCredito 50 gives 100.
                    Dim total As Double = rData.Try("EscolaDebito", 0.0#) + rData.Try("EscolaCredito", 0.0#) + rData.Try("CaixaDebito", 0.0#) + rData.Try("CaixaCredito", 0.0#)
                    ' A sheet is skipped when all four amounts are zero. A type-13 sheet is also
                    ' skipped when the key just below or above it in this same school-and-year
                    ' result is type 13 too; for key 40 the filters look for 39 and 41.
                    If total = 0.0 Then
                    ElseIf IdTipoMovimento = 13 AndAlso (RegistosFolhasCofre.Select("PK_FolhaCofre = " & (PKFolhaCofre - 1) & " AND FK_TipoMovimentoFolhaCofre = 13 ").Length > 0 OrElse RegistosFolhasCofre.Select("PK_FolhaCofre = " & (PKFolhaCofre + 1) & " AND FK_TipoMovimentoFolhaCofre = 13 ").Length > 0) Then
                    Else
                        'Não existe nenhum lançamento POC associado à Folha de Caixa Nº ..../...
                        Dim DescError As String = "Doc. " & rData.Try(Of String)("NumeroDocumento", "0") & " - " & rData.Try(Of Date)("Data", New Date(1900, 1, 1)).ToShortDateString() & " » " & total
                        ' The error is keyed by PK_FolhaCofre, and its text reads "Doc. number -
                        ' date » total", showing 1900-01-01 when Data is missing. SASE sheets get
                        ' "(SASE) " in front of the description.
                        erros.Add(New DTOValidadorDadosGerais(PKFolhaCofre, DescError, If(IdFolhaCofreSase > 0, "(SASE) ", "") & rData.Try(Of String)("Descricao", "")))

                        Dim PkFolhaCofreAUsar As Integer = PKFolhaCofre

                        If IdFolhaCofreSase > 0 Then
                            ' For SASE sheets the DTO carries the SASE movement id instead of the
                            ' sheet key.
                            PkFolhaCofreAUsar = IdFolhaCofreSase
                        End If

                        Dim FolhaCofreDTO As New DTOFolhaCofre(PkFolhaCofreAUsar, IdTipoMovimento, "", "", 0, FolhaCofreDescricao, "", rData.Try("EscolaDebito", 0.0#), rData.Try("EscolaCredito", 0.0#), rData.Try("CaixaDebito", 0.0#), rData.Try("CaixaCredito", 0.0#), IDFolhaCofreReferencia, "", False, "", "", (IdFolhaCofreSase > 0), "", "")

                        ' erros.Last is the entry added just above, so the DTO must be attached
                        ' before any other error is added.
                        erros.Last.ParamsAdicionais = New List(Of Object)
                        erros.Last.ParamsAdicionais.Add(FolhaCofreDTO)
                    End If


                End If
            Next


            Return erros
        End Function
        ''' <summary>
        ''' Reports sheets that have more than one non-annulling ledger entry of types FCDEPB,
        ''' FCDEPT, FCLEVC or FCLEVT on accounts starting with 12. Plain sheets are handled first
        ''' and SASE ones after, and no query here filters by school.
        ''' </summary>
        Private Function Check_RegistoFolhaCofreLancamentoPOCMesmoTipo(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer) As List(Of DTOValidadorDadosGerais)
            Dim erros As New List(Of DTOValidadorDadosGerais)

            Dim contasService As New ContasService
            Dim tabDef As TabMLancPOC = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

            Dim sqlText As String = "select " & tabDef._NomeTabelaPCampos & "FK_FolhaCofre, COUNT(" & tabDef._NomeTabelaPCampos & "NumeroLancamento) "
            sqlText &= "from " & tabDef._NomeTabela & " "
            sqlText &= "where (" & tabDef._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & tabDef._NomeTabelaPCampos & "FK_FolhaCofre > 0) "
            sqlText &= "and (" & tabDef._NomeTabelaPCampos & "CodigoTipoLancamento IN ('FCDEPB', 'FCDEPT', 'FCLEVC', 'FCLEVT')) and (left(" & tabDef._NomeTabelaPCampos & "ContaPOC,2) = '12') "
            sqlText &= "and (" & tabDef._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) "
            ' The WHERE clause already fixes the account prefix at 12, so grouping by sheet and
            ' prefix gives one row per sheet. For example, three such entries on sheet 7 give one
            ' row with a count of 3.
            sqlText &= "group by " & tabDef._NomeTabelaPCampos & "FK_FolhaCofre , left(" & tabDef._NomeTabelaPCampos & "ContaPOC,2) "

            ' HAVING keeps only sheets with at least two matching entries.
            sqlText &= "having COUNT(" & tabDef._NomeTabelaPCampos & "NumeroLancamento) > 1  order by " & tabDef._NomeTabelaPCampos & "FK_FolhaCofre "
            'obter todos os movimentos de depósito e levantamento no banco e caixa de um lançamento POC associado a uma folha cofre.

            Dim registosFK_FolhaCofre As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlText, SQL.Parameter("AnoEconomico", AnoEconomico))
            ' The grouped result has one row per key, so this list and the SASE list hold no
            ' duplicates.
            Dim listaFKFolhasCofreUsadas As List(Of Integer) = registosFK_FolhaCofre.Distinct("FK_FolhaCofre").ToList()


            sqlText = "select " & tabDef._NomeTabelaPCampos & "FK_FolhaCofreSASE, COUNT(" & tabDef._NomeTabelaPCampos & "NumeroLancamento) "
            sqlText &= "from " & tabDef._NomeTabela & " "
            sqlText &= "where (" & tabDef._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & tabDef._NomeTabelaPCampos & "FK_FolhaCofreSASE > 0) "
            sqlText &= "and (" & tabDef._NomeTabelaPCampos & "CodigoTipoLancamento IN ('FCDEPB', 'FCDEPT', 'FCLEVC', 'FCLEVT')) and (left(" & tabDef._NomeTabelaPCampos & "ContaPOC,2) = '12')  "
            sqlText &= "and (" & tabDef._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) "
            sqlText &= "group by " & tabDef._NomeTabelaPCampos & "FK_FolhaCofreSASE , left(" & tabDef._NomeTabelaPCampos & "ContaPOC,2) "

            sqlText &= "having COUNT(" & tabDef._NomeTabelaPCampos & "NumeroLancamento) > 1  order by " & tabDef._NomeTabelaPCampos & "FK_FolhaCofreSASE "
            'obter todos os movimentos de depósito e levantamento no banco e caixa de um lançamento POC associado a uma folha cofre.

            Dim registosFK_FolhaCofreSASE As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlText, SQL.Parameter("AnoEconomico", AnoEconomico))
            ' Built the same way from the SASE grouping, so it is also duplicate-free.
            Dim listaFKFolhasCofreSASEUsadas As List(Of Integer) = registosFK_FolhaCofreSASE.Distinct("FK_FolhaCofreSASE").ToList()


            ' Starts empty so that the final SASE loop does nothing when no SASE keys remain.
            Dim RegistosFolhasCofre As New DataTable()

            sqlText = "SELECT " & tabDef._NomeTabelaPCampos & "FK_FolhaCofre, " & tabDef._NomeTabelaPCampos & "FK_FolhaCofreSASE "
            sqlText &= "FROM " & tabDef._NomeTabela & " "
            ' Takes the opposite rows: entries that annul another entry and have either sheet link
            ' set.
            sqlText &= "WHERE (" & tabDef._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & tabDef._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC > 0) "
            sqlText &= "AND ((" & tabDef._NomeTabelaPCampos & "FK_FolhaCofre > 0) OR (" & tabDef._NomeTabelaPCampos & "FK_FolhaCofreSASE > 0)) "

            Dim dtFkFolhaCaixaAnulacoes As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlText, SQL.Parameter("AnoEconomico", AnoEconomico))

            For Each rData As DataRow In dtFkFolhaCaixaAnulacoes.Rows
                Dim fkFolhaCofreSASEAnula As Integer = rData.Try("FK_FolhaCofreSASE", 0)
                Dim fkFolhaCofreAnula As Integer = rData.Try("FK_FolhaCofre", 0)

                ' Any sheet that an annulling entry points at is dropped from the report.
                ' List.Remove deletes one occurrence, which is enough because the lists are
                ' distinct, and it ignores keys that are not present.
                If fkFolhaCofreAnula <> 0 Then listaFKFolhasCofreUsadas.Remove(fkFolhaCofreAnula)
                If fkFolhaCofreSASEAnula <> 0 Then listaFKFolhasCofreSASEUsadas.Remove(fkFolhaCofreSASEAnula)

            Next


            ' The SASE sheet query is built and run only when at least one SASE key remains.
            If listaFKFolhasCofreSASEUsadas.Count > 0 Then

                sqlText = "SELECT " & M_FolhaCofre.Columns.Descricao & ", " & M_FolhaCofre.Columns.NumeroDocumento & ", " & M_FolhaCofre.Columns.Data & ", "
                sqlText &= M_FolhaCofre.Columns.EscolaDebito & ", " & M_FolhaCofre.Columns.EscolaCredito & ", " & M_FolhaCofre.Columns.CaixaDebito & ", " & M_FolhaCofre.Columns.CaixaCredito & " "
                sqlText &= "FROM " & Tables.M_FolhaCofre & " "
                sqlText &= "LEFT OUTER JOIN " & Tables.D_RegistoFolhaCofreMovimentoASE & " ON " & M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " = " & D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreColumn.QualifiedName & " "
                ' The IN list is made from the remaining SASE keys, and the filter is year plus
                ' SASE movement key, with no school condition.
                sqlText &= "WHERE  (" & M_FolhaCofre.Columns.AnoEconomico & " = @AnoEconomico) AND (" & D_RegistoFolhaCofreMovimentoASE.Columns.FK_FolhaCofreMovimentoASE & " IN " & UtilService.BuildIN(listaFKFolhasCofreSASEUsadas, "") & ") "
                sqlText &= "ORDER BY " & M_FolhaCofre.Columns.NumeroDocumento & " "

                RegistosFolhasCofre = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlText, SQL.Parameter("AnoEconomico", AnoEconomico))

            End If


            For Each FKFolhaCofre As Integer In listaFKFolhasCofreUsadas
                ' The sheet record is loaded by key; IsNew marks a key with no stored sheet, and
                ' such keys are skipped without an error.
                Dim itemF As New M_FolhaCofre(FKFolhaCofre)
                If itemF.IsNew Then
                Else
                    Dim total As Double = itemF.EscolaCredito + itemF.EscolaDebito + itemF.CaixaCredito + itemF.CaixaDebito
                    Dim DescError As String = "Doc. " & itemF.NumeroDocumento & " - " & itemF.Data.To_ddmmyyyy_ZeroPadded & " » " & total
                    ' Here the error is keyed by the document number rather than the sheet key,
                    ' the date uses the zero-padded day-month-year form, and no DTO is attached.
                    erros.Add(New DTOValidadorDadosGerais(itemF.NumeroDocumento, DescError, itemF.Descricao))
                End If

            Next


            For Each rData As DataRow In RegistosFolhasCofre.Rows

                ' Same debit-plus-credit total as in the first method, taken from the joined SASE
                ' rows.
                Dim total As Double = rData.Try("EscolaDebito", 0.0#) + rData.Try("EscolaCredito", 0.0#) + rData.Try("CaixaDebito", 0.0#) + rData.Try("CaixaCredito", 0.0#)
                Dim DescError As String = "Doc. " & rData.Try(Of String)("NumeroDocumento", "0") & " - " & rData.Try(Of Date)("Data", New Date(1900, 1, 1)).ToShortDateString() & " » " & total
                ' SASE rows are always tagged "(SASE) " and use the document number read as an
                ' integer, defaulting to 0, as the key.
                erros.Add(New DTOValidadorDadosGerais(rData.Try("NumeroDocumento", 0), DescError, "(SASE) " & rData.Try(Of String)("Descricao", "")))

            Next

            ' Plain-sheet errors come before SASE ones in the returned list.
            Return erros
        End Function


    End Class
End Namespace
