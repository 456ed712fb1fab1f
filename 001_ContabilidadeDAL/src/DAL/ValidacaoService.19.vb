' Validation checks over the accounting database, each returning a list of DTOValidadorDadosGerais
' that describes suspect records. The first check reads commitment-cancellation log rows and the
' year's postings table to find commitments whose RDF postings were never reversed. It then flags
' postings whose commitment is absent from the accounting commitments or from the ASE database.
' The second compares stock-balance postings on accounts starting with 6 against the analytic rows
' summed per posting, for both ASE balances and accounting balances. The third forwards a
' depreciation check to OperNaoOrcamentaisService and reshapes its response into the same list;
' the checks share no state.
Imports System.Text.RegularExpressions
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports InovarDal
Imports MilaLia.Core
Imports SubSonic

Namespace DAL
    Partial Public Class ValidacaoService


        ''' <summary>
        ''' Returns one entry per posting number, keyed by NumeroLancamento in PK_Registo and sorted
        ''' by it. Entries come from two passes: cancelled commitments whose RDF postings lack
        ''' reversals, then postings whose commitment no longer exists.
        ''' </summary>
        Private Function Check_EncargoAnuladosSemAnulacaoContasPOC(IdEscola As Integer, AnoEconomico As Integer) As List(Of DTOValidadorDadosGerais)

            Dim result As New List(Of DTOValidadorDadosGerais)
            Dim myQuery As String = ""
            ' The commitment key is cut from the log text by removing the prefix and keeping
            ' everything up to and including the first following space. For example, 'Anulou o
            ' Compromisso PK:123 x' gives '123 '. With no space, CHARINDEX is 0 and LEFT returns
            ' an empty string, which the loop skips.
            myQuery = "SELECT LEFT(REPLACE(" & D_LOG.RegistoLOGColumn.QualifiedName & ", 'Anulou o Compromisso PK:', ''), CHARINDEX(' ', REPLACE(" & D_LOG.RegistoLOGColumn.QualifiedName & ", 'Anulou o Compromisso PK:', ''))) AS FKEncargo, " & D_LOG.RegistoLOGColumn.QualifiedName & ", " & D_LOG.CreatedOnColumn.QualifiedName & " "
            myQuery += "FROM " & Tables.D_LOG & " "
            myQuery += "WHERE (" & D_LOG.TipoLOGColumn.QualifiedName & " = 'ANULOU COMPROMISSO') AND (" & D_LOG.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) "
            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, myQuery, SQL.Parameter("AnoEconomico", AnoEconomico))

            ' SELECIONAR OS PK_ENCARGOS SEPARADOS POR VIRGULA PARA VER SE ALGUM FOI ANULADO
            Dim PK_Encargos As New Dictionary(Of Integer, String)
            Dim PK_EncargosCreatedOn As New Dictionary(Of Integer, Date)

            For Each dr As DataRow In dt.Rows
                Dim FkEncargoStr As String = dr.Try("FKEncargo", "0")
                ' Rows whose extracted key is empty, not numeric or zero are ignored.
                If Not (FkEncargoStr <> "" AndAlso IsNumeric(FkEncargoStr)) OrElse FkEncargoStr = "0" Then Continue For
                Dim RegLog As String = dr.Try("RegistoLOG", "")
                ' Both maps keep only the first log row seen for each commitment, so later
                ' cancellations of the same commitment are dropped. A missing creation date falls
                ' back to 1 Jan 1900.
                If Not PK_Encargos.ContainsKey(CInt(FkEncargoStr)) Then PK_Encargos.Add(CInt(FkEncargoStr), RegLog)
                If Not PK_EncargosCreatedOn.ContainsKey(CInt(FkEncargoStr)) Then PK_EncargosCreatedOn.Add(CInt(FkEncargoStr), dr.Try("CreatedON", New Date(1900, 1, 1, 0, 0, 0)))
            Next

            ' The postings table name depends on the economic year, so both passes read that
            ' year's table.
            Dim TablePOCName = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            ' With no logged commitments this table stays empty and the first pass finds nothing.
            Dim dtPocEncargos As New DataTable
            If PK_Encargos.Count > 0 Then
                myQuery = "SELECT " & TablePOCName._NomeTabelaPCampos & "PK_LancamentoPOC, " & TablePOCName._NomeTabelaPCampos & "FK_Encargo, " & TablePOCName._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC, "
                myQuery += TablePOCName._NomeTabelaPCampos & "DescricaoLancamento, " & TablePOCName._NomeTabelaPCampos & "NumeroLancamento, " & TablePOCName._NomeTabelaPCampos & "CreatedOn "
                myQuery += "FROM " & TablePOCName._NomeTabela & " "
                ' The IN list is built from the dictionary keys, so it only runs when at least one
                ' key exists.
                myQuery += "WHERE (" & TablePOCName._NomeTabelaPCampos & "FK_Encargo IN " & UtilService.BuildIN(PK_Encargos.Keys.ToList, "") & ") AND (" & TablePOCName._NomeTabelaPCampos & "CodigoTipoLancamento = 'RDF') "
                dtPocEncargos = SQL.Q(SubsonicProviderHelpers.Contabilidade, myQuery, SQL.EmptyParam)
            End If

            ' A commitment is only reported if it has postings, some of them are unreversed, and
            ' none of its rows is a reversal.
            For Each nkey In PK_Encargos.Keys
                Dim drsPoc() As DataRow = dtPocEncargos.Select("FK_Encargo = " & nkey & "")
                If drsPoc.Count = 0 Then Continue For
                ' OKCass stays True only when every non-reversal posting has a row whose
                ' AnulacaoDePK_LancamentoPOC points back to it. For example, postings 10 and 11
                ' with a single reversal of 10 set it to False at 11.
                Dim OKCass As Boolean = True
                For Each drPoc As DataRow In drsPoc
                    Dim PK_LancamentoPOC As Integer = drPoc.Try("PK_LancamentoPOC", 0)
                    Dim PK_AnulacaoDeLancamentoPOC As Integer = drPoc.Try("AnulacaoDePK_LancamentoPOC", 0)
                    If PK_AnulacaoDeLancamentoPOC <> 0 Then Continue For
                    Dim ExisteAnulacao() As DataRow = dtPocEncargos.Select("FK_Encargo = " & nkey & " AND AnulacaoDePK_LancamentoPOC = " & PK_LancamentoPOC & " ")
                    If ExisteAnulacao.Length = 0 Then OKCass = False : Exit For

                Next
                ' Fully reversed commitments are not reported.
                If OKCass Then Continue For

                ' If the commitment has any reversal row at all, even a partial one, it is not
                ' reported.
                Dim drsPocAnulacao() As DataRow = dtPocEncargos.Select("FK_Encargo = " & nkey & " AND AnulacaoDePK_LancamentoPOC > 0 ")
                If drsPocAnulacao.Count = 0 Then
                    ' When the commitment record still exists, it is skipped if it still carries a
                    ' non-zero total with VAT. It is also skipped if it is extra-budget with a
                    ' commitment date before 1 May 2016. A missing record goes straight to the
                    ' date check.
                    Dim ec As New M_Encargo(nkey)
                    If Not ec.IsNew() Then
                        If ec.ValorTotalComIvaHasValue AndAlso ec.ValorTotalComIva <> 0.0 Then
                            Continue For
                        End If
                        Dim LogAux() As String = Split(PK_Encargos.Item(nkey), ",")
                        If ec.ExtraOrcamentalHasValue AndAlso ec.ExtraOrcamental AndAlso ec.DataCompromissoHasValue AndAlso ec.DataCompromisso < New Date(2016, 5, 1).Date Then
                            Continue For
                        End If
                    End If
                    ' Postings sorted by CreatedON; if the cancellation was logged before the
                    ' earliest posting was created, the commitment is skipped.
                    Dim CreatedOnPocs() As DataRow = dtPocEncargos.Select("FK_Encargo = " & nkey & "", "CreatedON ASC")
                    If CreatedOnPocs.Count > 0 AndAlso PK_EncargosCreatedOn.ContainsKey(nkey) Then
                        Dim LogPocCreatedON As Date = CreatedOnPocs(0).Try("CreatedON", New Date(1900, 1, 1, 0, 0, 0))
                        Dim LogEncCreatedON As Date = PK_EncargosCreatedOn.Item(nkey)

                        If LogEncCreatedON < LogPocCreatedON Then
                            Continue For
                        End If
                    End If
                    ' The reported posting is the first row returned by the unsorted Select, not
                    ' necessarily the earliest one.
                    Dim NumeroLancamento As Integer = drsPoc(0).Try("NumeroLancamento", 0)
                    result.Add(New DTOValidadorDadosGerais(NumeroLancamento, "Lancamento Nº " & NumeroLancamento & "", drsPoc(0).Try("DescricaoLancamento", "")))
                End If

            Next

            ' Seeds the set of already reported posting numbers, so the second pass never repeats
            ' one from the first.
            Dim uniqueIDs As List(Of Integer) = result.Distinct(Function(x) x.PK_Registo).ToList

            ' Second pass over every posting of the school and year linked to either kind of commitment,
            ' leaving out reversal postings. The RDF filter does not apply here.
            myQuery = "SELECT DISTINCT " & TablePOCName._NomeTabelaPCampos & "PK_LancamentoPOC, " & TablePOCName._NomeTabelaPCampos & "FK_Encargo, " & TablePOCName._NomeTabelaPCampos & "FK_EncargoSASE, " & TablePOCName._NomeTabelaPCampos & "NumeroLancamento, " & TablePOCName._NomeTabelaPCampos & "DescricaoLancamento  "
            myQuery += "FROM " & TablePOCName._NomeTabela & "  "
            myQuery += "WHERE  (" & TablePOCName._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & TablePOCName._NomeTabelaPCampos & "FK_Escola = @IdEscola) AND ((" & TablePOCName._NomeTabelaPCampos & "FK_Encargo > 0) OR (" & TablePOCName._NomeTabelaPCampos & "FK_EncargoSASE > 0)) "
            myQuery += "AND (" & TablePOCName._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
            myQuery += "ORDER BY " & TablePOCName._NomeTabelaPCampos & "NumeroLancamento "
            dtPocEncargos = SQL.Q(SubsonicProviderHelpers.Contabilidade, myQuery, SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("IdEscola", IdEscola))

            ' Runs on the loaded table before the lookups below, so any rows it removes are not
            ' checked.
            UtilsSNCService.RemovePksAnulacoesFromDataTable(dtPocEncargos, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_EncargosSaseContab, "", "")

            ' Only commitments of this school and year with no SASE link are loaded. A posting
            ' whose FK_Encargo points to a SASE-linked commitment is therefore reported as
            ' missing.
            myQuery = "SELECT " & M_Encargo.PK_EncargoColumn.QualifiedName & " "
            myQuery += "FROM " & Tables.M_Encargo & " "
            myQuery += "WHERE  (" & M_Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & M_Encargo.FK_EscolaColumn.QualifiedName & " = @IdEscola) "
            myQuery += "AND (ISNULL(" & M_Encargo.FK_EncargoSASEColumn.QualifiedName & ",0)= 0) "
            myQuery += "ORDER BY " & M_Encargo.NumeroRDFColumn.QualifiedName & " "
            Dim dtEncargos As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, myQuery, SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("IdEscola", IdEscola))

            Dim dtEncargosSase As New DataTable
            ' The ASE commitments are queried only when some posting references one. The Select at
            ' the SASE branch is reached only in that case, so the column-less empty table is
            ' never filtered.
            If dtPocEncargos.Select("FK_EncargoSase > 0").Length > 0 Then
                myQuery = "SELECT " & DALSASE.Encargo.Pk_EncargoColumn.QualifiedName & " "
                myQuery += "FROM " & DALSASE.Tables.Encargo & " "
                myQuery += "WHERE  (" & DALSASE.Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & DALSASE.Encargo.Fk_EscolaColumn.QualifiedName & " = @IdEscola) "
                myQuery += "ORDER BY " & DALSASE.Encargo.NumeroRDFColumn.QualifiedName & " "
                dtEncargosSase = SQL.Q(SubsonicProviderHelpers.InovarAse, myQuery, SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("IdEscola", IdEscola))
            End If

            For Each dr As DataRow In dtPocEncargos.Rows
                Dim FkEncargo As Integer = dr.Try("FK_Encargo", 0)
                Dim FkEncargoSase As Integer = dr.Try("FK_EncargoSase", 0)
                Dim NumeroLAncamento As Integer = dr.Try("NumeroLancamento", 0)
                ' Several rows can share a posting number; only the first one is evaluated.
                If uniqueIDs.Contains(NumeroLAncamento) Then Continue For
                uniqueIDs.Add(NumeroLAncamento)
                ' The SASE key is checked only when the accounting key is zero or was found.
                If FkEncargo > 0 AndAlso dtEncargos.Select("PK_Encargo = " & FkEncargo & "").Length = 0 Then
                    result.Add(New DTOValidadorDadosGerais(NumeroLAncamento, "Lancamento Nº " & NumeroLAncamento & "", dr.Try("DescricaoLancamento", "")))
                ElseIf FkEncargoSase > 0 AndAlso dtEncargosSase.Select("PK_Encargo = " & FkEncargoSase & "").Length = 0 Then
                    result.Add(New DTOValidadorDadosGerais(NumeroLAncamento, "Lancamento Nº " & NumeroLAncamento & " (SASE)", dr.Try("DescricaoLancamento", "")))
                End If
            Next

            ' Results of both passes are merged and ordered by posting number.
            Return result.OrderBy(Function(x) x.PK_Registo).ToList
        End Function

        ''' <summary>
        ''' Valida a relação dos Balancos no ASE (stocks) com os da contabilidade na tabela P_BalancoExistecias. Reporta linha a linha potenciais situações de discrepancia.
        ''' </summary>
        ''' <param name="IdEscola"></param>
        ''' <param name="DataInicio"></param>
        ''' <param name="DataFim"></param>
        ''' <returns></returns>
        Public Function Check_BalancosMercadoriasAnalitica(IdEscola As Integer, DataInicio As Date, DataFim As Date) As List(Of DTOValidadorDadosGerais)
            Dim result As New List(Of DTOValidadorDadosGerais)

            ' Returns an empty list when either date falls before 2016.
            If DataInicio.Year < 2016 Or DataFim.Year < 2016 Then Return result

            Dim AnoInicial As Integer = DataInicio.Year

            Dim oUtilService = New UtilService

            Dim ConsultaBalancoExistenciasResult As New Dictionary(Of Integer, String)
            ' Maps each accounting stock-balance key to a readable label for every year between
            ' the start and end years.
            Dim dt As DataTable = DALContab.DB.Select.From(DALContab.P_BalancoExistencias.Schema).
                    Where(DALContab.P_BalancoExistencias.Columns.AnoEconomico).IsBetweenAnd(AnoInicial, DataFim.Year).ExecuteDataSet().Tables(0)
            ' Quarter labels keyed by FK_Trimestre 1 to 4.
            Dim NomesMeses As New Dictionary(Of Integer, String)
            NomesMeses.Add(1, "Jan/Fev/Mar")
            NomesMeses.Add(2, "Abr/Mai/Jun")
            NomesMeses.Add(3, "Jul/Ago")
            NomesMeses.Add(4, "Set/Out/Nov/Dez")

            For Each dr As DataRow In dt.Rows
                Dim PK_BalancoE As Integer = dr.Try(DALContab.P_BalancoExistencias.Columns.PK_BalancoExistencias, 0)
                Dim Trimestre As Integer = dr.Try(DALContab.P_BalancoExistencias.Columns.FK_Trimestre, 0)
                Dim AnoEc As Integer = dr.Try(DALContab.P_BalancoExistencias.Columns.AnoEconomico, 0)
                If Not ConsultaBalancoExistenciasResult.ContainsKey(PK_BalancoE) Then ConsultaBalancoExistenciasResult.Add(PK_BalancoE, "Balanço de " & AnoEc & ", no trimestre " & NomesMeses.Try(Trimestre, ""))
            Next

            Dim ConsultaBalancosASEResult As New Dictionary(Of Integer, String)

            ' Any failure reading the ASE database is swallowed, leaving this map empty or
            ' partial, so the ASE checks below then report nothing for the missing keys.
            Try
                Dim by As String
                by = "SELECT B.PK_Balanco,A.AnoEconomico,AT.FK_Trimestre from E_Balanco B "
                by += "INNER JOIN D_AnoEconomicoTrimestre AT ON AT.PK_AnoEconomicoTrimestre=B.FK_AnoEconomicoTrimestre "
                by += "INNER JOIN D_AnoEconomico A ON A.PK_AnoEconomico=AT.FK_AnoEconomico "
                ' The end year is concatenated into the SQL text while the start year is a
                ' parameter; both bounds are inclusive.
                by += "WHERE A.AnoEconomico>=@AnoInicial AND a.AnoEconomico<=" & DataFim.Year
                Dim ASEDatatable As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, by, SQL.Parameter("AnoInicial", AnoInicial))

                For Each dr As DataRow In ASEDatatable.Rows
                    Dim PK_Balanco As Integer = dr.Try("PK_Balanco", 0)
                    Dim Trimestre As Integer = dr.Try("FK_Trimestre", 0)
                    Dim AnoEc As Integer = dr.Try("AnoEconomico", 0)
                    If Not ConsultaBalancosASEResult.ContainsKey(PK_Balanco) Then ConsultaBalancosASEResult.Add(PK_Balanco, "Balanço de " & AnoEc & ", no trimestre " & NomesMeses.Try(Trimestre, ""))
                Next
            Catch ex As Exception

            End Try

            Dim OrigemLancamentos As New List(Of String) From {OrigemLancamento.BALANCCMV.NomeReduzido, OrigemLancamento.BALANCREG.NomeReduzido}
            ' The postings table is chosen from the start year only, so the whole date range is
            ' read from that year's table.
            Dim nPocTabelaName = UtilsSNCService.GetTableNameLancamentosPOC(DataInicio.Year)
            ' Collects the keys of postings that were reversed by BALANCCMV or BALANCREG reversals
            ' on class 6 accounts in the range, for this school.
            Dim myQuery As String = DALContab.DB.Select(nPocTabelaName._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC").From(nPocTabelaName._NomeTabela).BuildSqlStatement()
            myQuery += "WHERE " & nPocTabelaName._NomeTabelaPCampos & "CodigoTipoLancamento IN " & UtilService.BuildIN(OrigemLancamentos) & ""
            myQuery += "AND " & oUtilService.SQLIsBetween("DataLancamento", DataInicio, DataFim) & " "
            myQuery += "AND " & nPocTabelaName._NomeTabelaPCampos & "FK_Escola =@IdEscola "
            myQuery += "AND " & nPocTabelaName._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NOT NULL "
            myQuery += "AND " & nPocTabelaName._NomeTabelaPCampos & "ContaPOC LIKE '6%' "

            Dim dtAnulacoesLan As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, myQuery, SQL.Parameter("IdEscola", IdEscola))

            ' These reversed postings are excluded from the balance comparison below.
            Dim Lista_AnulacoesLan As List(Of Integer) = dtAnulacoesLan.Distinct("AnulacaoDePK_LancamentoPOC").ToList
            ' Gives one row per posting group. N counts the analytic rows of its postings and is 0
            ' when there are none. ValorAnalitica is the sum of those rows.
            myQuery = DALContab.DB.Select(nPocTabelaName._NomeTabelaPCampos & "DescricaoLancamento",
                                nPocTabelaName._NomeTabelaPCampos & "CodigoTipoLancamento",
                                "SUM(" & nPocTabelaName._NomeTabelaPCampos & "ValorDebito) AS Debito",
                                                              "SUM(" & nPocTabelaName._NomeTabelaPCampos & "ValorCredito) AS Credito",
                                                              "SUM(AnaliticaLan.Valor) AS ValorAnalitica",
                                                              "ISNULL(SUM(AnaliticaLan.N), 0) AS N",
                                nPocTabelaName._NomeTabelaPCampos & "FK_BalancoValorSASE",
                                nPocTabelaName._NomeTabelaPCampos & "Fk_BalancoExistencias").From(nPocTabelaName._NomeTabela).BuildSqlStatement


            ' The subquery sums and counts analytic rows per posting and year. The join also
            ' matches on year, so analytic rows of another year are not counted.
            myQuery += "LEFT OUTER JOIN (SELECT " & DALContab.D_Analitica.FK_LancamentoPOCColumn.QualifiedName & " AS FK_LancamentoPOC, " &
                        DALContab.D_Analitica.AnoColumn.QualifiedName & " AS Ano, SUM(" & DALContab.D_Analitica.ValorColumn.QualifiedName & ") AS Valor, COUNT(" &
                        DALContab.D_Analitica.PK_AnaliticaColumn.QualifiedName & ") AS N FROM " & Tables.D_Analitica & " GROUP BY " &
                        DALContab.D_Analitica.FK_LancamentoPOCColumn.QualifiedName & ", " & DALContab.D_Analitica.AnoColumn.QualifiedName & ") AnaliticaLan ON AnaliticaLan.FK_LancamentoPOC=" &
                        nPocTabelaName._NomeTabelaPCampos & "PK_LancamentoPOC "
            myQuery += "AND AnaliticaLan.Ano=" & nPocTabelaName._NomeTabelaPCampos & "AnoEconomico "
            myQuery += "WHERE " & nPocTabelaName._NomeTabelaPCampos & "CodigoTipoLancamento IN " & UtilService.BuildIN(OrigemLancamentos) & ""
            myQuery += "AND " & oUtilService.SQLIsBetween("DataLancamento", DataInicio, DataFim) & " "
            myQuery += "AND " & nPocTabelaName._NomeTabelaPCampos & "FK_Escola =@IdEscola "

            ' The NOT IN clause is only added when there is something to exclude, so an empty IN
            ' list is never built.
            If Lista_AnulacoesLan.Count > 0 Then myQuery += "AND " &
            nPocTabelaName._NomeTabelaPCampos & "PK_LancamentoPOC NOT IN " & UtilService.BuildIN(Lista_AnulacoesLan, "") & " "

            myQuery += "AND " & nPocTabelaName._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL "
            myQuery += "AND " & nPocTabelaName._NomeTabelaPCampos & "ContaPOC LIKE '6%' "
            myQuery += "GROUP BY " & nPocTabelaName._NomeTabelaPCampos & "DescricaoLancamento,"
            myQuery += nPocTabelaName._NomeTabelaPCampos & "CodigoTipoLancamento,"
            myQuery += nPocTabelaName._NomeTabelaPCampos & "FK_BalancoValorSASE,"
            myQuery += nPocTabelaName._NomeTabelaPCampos & "Fk_BalancoExistencias,"
            ' ValorDebito is also grouped, so postings in the same group with different
            ' debits stay as separate rows.
            myQuery += nPocTabelaName._NomeTabelaPCampos & "ValorDebito"

            Dim LancamentosComBalanco As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, myQuery, SQL.Parameter("IdEscola", IdEscola))

            For Each dr As DataRow In LancamentosComBalanco.Rows
                Dim DescricaoLan As String = dr.Try("DescricaoLancamento", "")
                Dim Debito As Double = dr.Try("Debito", 0.0)
                Dim Credito As Double = dr.Try("Credito", 0.0)
                Dim Analitica As Double = dr.Try("ValorAnalitica", 0.0)
                Dim N As Integer = dr.Try("N", 0)
                Dim FK_BalancoValorSase As Integer = dr.Try("FK_BalancoValorSASE", 0)
                Dim FK_BalancoValorE As Integer = dr.Try("Fk_BalancoExistencias", 0)
                Dim TipoLancamento As String = dr.Try("CodigoTipoLancamento", "")
                ' The posted amount compared is the debit, or the credit when the analytic total
                ' is negative.
                Dim Lanca As Double = Debito
                If Analitica < 0 Then Lanca = Credito
                ' With N = 0 the posting has no analytic rows, so the missing-analytic message is
                ' added. The mismatch checks require N > 0, so such a row is never also reported
                ' as a mismatch.
                If N = 0 And FK_BalancoValorSase > 0 And ConsultaBalancosASEResult.ContainsKey(FK_BalancoValorSase) Then
                    Dim A As String = ConsultaBalancosASEResult.Item(FK_BalancoValorSase)
                    result.Add(New DTOValidadorDadosGerais(FK_BalancoValorSase, A, "Balanço do ASE sem Analítica associada. " & DescricaoLan))
                End If
                ' Amounts are compared after rounding to two decimals. For example, a debit of
                ' 120.40 with analytic rows summing to 120.00 and N = 3 is reported as a
                ' difference.
                If Math.Round(Analitica, 2) <> Math.Round(Lanca, 2) And FK_BalancoValorSase > 0 And
                    ConsultaBalancosASEResult.ContainsKey(FK_BalancoValorSase) And N > 0 Then
                    Dim A As String = "Diferenças no valor total do balanço. " & ConsultaBalancosASEResult.Item(FK_BalancoValorSase)
                    result.Add(New DTOValidadorDadosGerais(FK_BalancoValorSase, A, "Balanço do ASE no valor de " & Lanca & " e com valor de analitica com " & Analitica.ToString("0.00")))
                End If
                ' The same two checks repeated for balances recorded on the accounting side via
                ' Fk_BalancoExistencias; a row can carry both keys and yield entries for each.
                If N = 0 And FK_BalancoValorE > 0 And ConsultaBalancoExistenciasResult.ContainsKey(FK_BalancoValorE) Then
                    Dim A As String = ConsultaBalancoExistenciasResult.Item(FK_BalancoValorE)
                    result.Add(New DTOValidadorDadosGerais(FK_BalancoValorE, A, "Balanço da contabilidade sem Analítica associada." & DescricaoLan))
                End If
                If Math.Round(Analitica, 2) <> Math.Round(Lanca, 2) And FK_BalancoValorE > 0 And
                    ConsultaBalancoExistenciasResult.ContainsKey(FK_BalancoValorE) And N > 0 Then
                    Dim A As String = "Diferenças no valor total do balanço. " & ConsultaBalancoExistenciasResult.Item(FK_BalancoValorE)
                    result.Add(New DTOValidadorDadosGerais(FK_BalancoValorE, A, "Balanço da Contabilidade no valor de " & Lanca & " e com valor de analitica com " & Analitica.ToString("0.00")))
                End If
            Next

            Return result
        End Function

        Public Function ValidaAmortizacoesInventarioContabilidade(Ano As Integer, MesInicial As Integer, MesFinal As Integer, EndPointCibe As String) As List(Of DTOValidadorDadosGerais)

            ' Lista de DTOValidadorDadosGerais para guardar o resultado da validação
            ' Lista de erros detetados nos dos endpoints e validados.
            Dim mErrosValidacao As New List(Of DTOValidadorDadosGerais)

            ' Instancia a Service NAO ORCAMENTAIS
            Dim mNaoOrcamentaisService As New OperNaoOrcamentaisService

            ' Com base na Service invoca uma funcao que devolve uma lista de DTOValidadorDadosGerais com a informacao dos erros
            Dim mResult As APIResponse(Of List(Of DTOValidadorDadosGerais)) = mNaoOrcamentaisService.ValidaAmortizacoesContabilidade(Ano,
                                                                                                                                      MesInicial,
                                                                                                                                      MesFinal,
                                                                                                                                      EndPointCibe)

            ' A missing response yields an empty list, meaning no errors to show.
            If mResult Is Nothing Then Return mErrosValidacao
            ' A failed call yields a single 'Erro' entry with key 0 carrying the status and
            ' message, and no data rows.
            If mResult.Success = False Then
                mErrosValidacao.Add(New DTOValidadorDadosGerais(0, "Erro", mResult.Status.ToString & ": " & mResult.Message))
                Return mErrosValidacao
            End If

            ' On success, a non-empty message becomes an 'Info' entry placed ahead of the returned
            ' error rows.
            If mResult.Message <> "" Then mErrosValidacao.Add(New DTOValidadorDadosGerais(0, "Info", mResult.Status.ToString & ": " & mResult.Message))
            If mResult.Dados IsNot Nothing Then mErrosValidacao.AddRange(mResult.Dados)

            Return mErrosValidacao
        End Function

    End Class
End Namespace
