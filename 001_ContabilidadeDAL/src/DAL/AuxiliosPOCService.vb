' Corrects and rebuilds accounting entries in a year's POC entry table, working across the
' accounting connection and the SASE connection. One routine adjusts IRS amounts on salary-sheet
' and guide entries and inserts matching 242.51/242.52 rows. Another cancels payment-authorisation
' packages for salary sheets. One returns suggested corrections for 026/027 accounts whose
' classification digits disagree with the mapped official account. Others correct needs-list
' totals and authorisation dates, and rebuild posted balance-reposition guides. Each method stands
' alone and keeps no state between calls; the table name for a year comes from
' UtilsSNCService.GetTableNameLancamentosPOC.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab
Imports InovarDal.DALPESSOAL
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Namespace DAL

    ''' <summary>
    ''' Holds no fields. Every method builds the helper services it needs, such as
    ''' VencimentosService, ContasService and GuiasService, as locals, so calls do not depend on
    ''' each other's order.
    ''' </summary>
    Public Class AuxiliosPOCService

        ''' <summary>
        ''' Runs two passes over the year's entries, first for salary-sheet numbers and then for
        ''' guide numbers. In each pass it finds entries on accounts starting with '242.1'. It
        ''' recalculates the IRS pension discount for each and shrinks the original entry to the
        ''' difference between the stored and recalculated value. It then inserts a copy of that
        ''' entry carrying the recalculated value on a 242.51 or 242.52 account.
        ''' </summary>
        Public Sub RetificaIRSPensoes(ByVal LNumsFolhas As List(Of Integer), ByVal LNumsGuias As List(Of Integer), ByVal AnoEconomico As Integer, ByVal UtilizadorLOG As String)

            ' The table name depends on AnoEconomico, so every SELECT and INSERT below goes to the
            ' same year's table.
            Dim NomeTabelaMovimentos As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

            ' Each sheet number selects entries of type 'FOLHASV' whose NumeroLancamento equals
            ' that number and whose account's first five characters are '242.1'. An empty list
            ' skips this pass.
            For Each NumFolha As Integer In LNumsFolhas

                '*************************************************************
                '** VERIFICA OS LANCAMENTOS DAS FOLHAS DE VENCIMENTO **********
                '*************************************************************

                Dim Sql As String = "SELECT * FROM " & NomeTabelaMovimentos._NomeTabela & " WHERE (AnoEconomico =@AnoEconomico) " &
                                "AND (NumeroLancamento = " & NumFolha & ") AND (CodigoTipoLancamento='FOLHASV') AND (left(ContaPOC,5)='242.1') "

                ' Only the year goes in as a named parameter. The sheet number is concatenated
                ' into the text as an integer.
                Dim TabelaAux As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MilaLia.Core.SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))

                For Each item As DataRow In TabelaAux.Rows

                    Dim PKLancamento As Integer = item.Try("PK_LancamentoPOC", 0)
                    Dim ContaPoc As String = item.Try("ContaPoc", "")
                    ' Only an account ending in "_D" counts as debit. One ending in "_ND" does
                    ' not, because its last two characters are "ND".
                    Dim IsDebito As Boolean = ContaPoc.EndsWith("_D")
                    Dim ValorCredito As Double = item.Try("ValorCredito", 0.0)

                    Dim PKFolha As Integer = item.Try("FK_FolhaVencimentos", 0)
                    ' Rows without a salary-sheet link are skipped, because the month and funding
                    ' source come from that sheet.
                    If PKFolha = 0 Then Continue For

                    Dim fv As New FolhasVencimento(PKFolha)
                    Dim mes As Integer = fv.Mes
                    Dim FonteFin As Integer = fv.FonteFinanciamento

                    ' The dictionary is built per row from the sheet's month, so rows from sheets
                    ' of different months look up different values.
                    Dim dic As Dictionary(Of String, Double) = New VencimentosService().GetDescontoIRSPensoes(AnoEconomico, mes, True)

                    ' The key is "IRS-" only when the description is exactly "IRS"; any other
                    ' description gives "IRSS-". For example, description "IRS", account ending
                    ' "_D" and funding source 3 give "IRS-S-3".
                    Dim ChaveDic As String = If(item.Try("DescricaoLancamento", "") = "IRS", "IRS-", "IRSS-") & If(IsDebito, "S", "N") & "-" & FonteFin

                    Dim ValorNovo As Double = 0
                    If dic.ContainsKey(ChaveDic) Then ValorNovo = dic.Item((ChaveDic))

                    ' Both a missing key and a recalculated value of zero leave the entry
                    ' unchanged and add no new row.
                    If ValorNovo = 0 Then Continue For


                    ' Gives the absolute difference. A credit of 100 with a new value of 30 gives
                    ' 70, and a credit of 30 with a new value of 100 also gives 70. The original
                    ' entry keeps only that difference.
                    Dim ValorDifActual As Double = ValorCredito - ValorNovo
                    If ValorDifActual < 0 Then ValorDifActual = ValorNovo - ValorCredito
                    ValorCredito = ValorDifActual


                    '*************************************************************
                    '** "CortaLancamento" Para Poder Corrigir O Valor Do Respetivo 246
                    '*************************************************************
                    If SaveInGetFromTableLancPocService.CheckLancPoc_IsNew(AnoEconomico, PKLancamento) Then Continue For
                    ' The original entry is updated before the copy is inserted. When
                    ' CheckLancPoc_IsNew reports true for the key, both steps are skipped for that
                    ' row.
                    SaveInGetFromTableLancPocService.SaveLancPoc_ValorCredito(AnoEconomico, PKLancamento, ValorCredito, UtilizadorLOG)


                    'TABELA 246
                    Dim StrDescLancamento As String = If(item.Try("DescricaoLancamento", "") = "IRS", "IRS(P)", "IRSS(P)")
                    ' Builds the target account from the debit flag, the funding source and the
                    ' description. For example, debit, source 3 and "IRS(P)" give
                    ' "242.51#3_000_IRS(P)_D". Non-debit, source 3 and "IRSS(P)" give
                    ' "242.52#3_000_IRSS(P)_ND".
                    Dim StrContaPOC As String = If(IsDebito, "242.51#", "242.52#") & FonteFin & "_000_" & StrDescLancamento & If(IsDebito, "_D", "_ND")

                    ' An INSERT … SELECT clones the original row by its PK_LancamentoPOC. Every
                    ' listed column is copied except description, account, credit value and the
                    ' created/modified fields, which take new values. The original's ValorDebito
                    ' is carried over unchanged.
                    Sql = "INSERT INTO " & NomeTabelaMovimentos._NomeTabela & " (FK_Encargo, DataLancamento, CodigoTipoLancamento, NumeroLancamento, DescricaoLancamento, ContaPOC, ValorDebito, ValorCredito, "
                    Sql = Sql & "CreatedOn, CreatedBy, ModifiedOn, ModifiedBy, FK_Escola, AnoEconomico, AnulacaoDePK_LancamentoPOC, FK_FolhaCofre, AlteracaoManual, "
                    Sql = Sql & "FK_ReqFundosMaterial, FK_ReqFundosPessoal, FK_GuiaMaterial, FK_GuiaPessoal, FK_FolhaVencimentos, FK_OrcamentoReceitaValor, FK_OrcamentoDespesaValor, "
                    Sql = Sql & "FK_RelacaoNecessidade, FK_POCEAmortizacoes, FK_POCECargaHorVenc, FK_RelacaoNecessidadeSASE, FK_EncargoSASE, FK_ReceitaNaoCobrada, "
                    Sql = Sql & "FK_FolhaCofreSASE, FK_BalancoValorSASE, Fk_SaldosIniciais, Fk_BalancoExistencias, Fk_AquisicaoBens, Fk_AbateBens) "

                    ' ValorNovo becomes text under the current culture, so a decimal comma is
                    ' swapped for a dot before it goes into the SQL. For example, 12,5 becomes
                    ' 12.5.
                    Sql = Sql & "SELECT FK_Encargo, DataLancamento, CodigoTipoLancamento, NumeroLancamento, '" & StrDescLancamento & "' AS DescricaoLancamento, '" & StrContaPOC & "'ContaPOC, ValorDebito, " & Replace(ValorNovo, ",", ".") & " AS ValorCredito, "
                    Sql = Sql & "GETDATE() AS CreatedOn, @UtilizadorLOG AS CreatedBy, GETDATE() AS ModifiedOn, @UtilizadorLOG AS ModifiedBy, FK_Escola, AnoEconomico, AnulacaoDePK_LancamentoPOC, FK_FolhaCofre, AlteracaoManual, "
                    Sql = Sql & "FK_ReqFundosMaterial, FK_ReqFundosPessoal, FK_GuiaMaterial, FK_GuiaPessoal, FK_FolhaVencimentos, FK_OrcamentoReceitaValor, FK_OrcamentoDespesaValor, "
                    Sql = Sql & "FK_RelacaoNecessidade, FK_POCEAmortizacoes, FK_POCECargaHorVenc, FK_RelacaoNecessidadeSASE, FK_EncargoSASE, FK_ReceitaNaoCobrada, "
                    Sql = Sql & "FK_FolhaCofreSASE, FK_BalancoValorSASE, Fk_SaldosIniciais, Fk_BalancoExistencias, Fk_AquisicaoBens, Fk_AbateBens "
                    Sql = Sql & "FROM " & NomeTabelaMovimentos._NomeTabela & " "
                    Sql = Sql & "WHERE (PK_LancamentoPOC = " & PKLancamento & ")"

                    MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MilaLia.Core.SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG))

                Next

            Next
            ' Guides follow the same steps as salary sheets with three differences. They use type
            ' 'GUIASPAUTPAG', take the month from the guide's date, and adjust and copy the debit
            ' column instead of the credit column.
            For Each NumGuia As Integer In LNumsGuias

                '*************************************************************
                '** VERIFICA OS LANCAMENTOS DAS GUIAS ************************
                '*************************************************************

                Dim Sql As String = "SELECT * FROM " & NomeTabelaMovimentos._NomeTabela & " WHERE (AnoEconomico = @AnoEconomico) " &
                                "AND (NumeroLancamento = " & NumGuia & ") AND (CodigoTipoLancamento='GUIASPAUTPAG') AND (left(ContaPOC,5)='242.1') "

                Dim TabelaAux As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MilaLia.Core.SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))

                For Each item As DataRow In TabelaAux.Rows

                    Dim PKLancamento As Integer = item.Try("PK_LancamentoPOC", 0)
                    Dim ContaPoc As String = item.Try("ContaPoc", "")
                    Dim IsDebito As Boolean = ContaPoc.EndsWith("_D")
                    ' For guides the value compared and reduced is ValorDebito, matching the
                    ' debit-side update and insert below.
                    Dim ValorDebito As Double = item.Try("ValorDebito", 0.0)

                    Dim PKGuia As Integer = item.Try("FK_GuiaPessoal", 0)
                    If PKGuia = 0 Then Continue For

                    Dim GV As New GuiasVencimento(PKGuia)
                    Dim mes As Integer = GV.DataGuia.Month
                    ' Here the funding source is text. Accounts containing "#111_" take it from
                    ' FFService.GetF_111; every other account uses the literal "242". The
                    ' dictionary key and the new account use that text as-is.
                    Dim FonteFin As String = If(ContaPoc.Contains("#111_"), FFService.GetFF_111(AnoEconomico, ""), "242")


                    Dim dic As Dictionary(Of String, Double) = New VencimentosService().GetDescontoIRSPensoes(AnoEconomico, mes, True)

                    Dim ChaveDic As String = If(item.Try("DescricaoLancamento", "") = "IRS", "IRS-", "IRSS-") & If(IsDebito, "S", "N") & "-" & FonteFin

                    Dim ValorNovo As Double = 0
                    If dic.ContainsKey(ChaveDic) Then ValorNovo = dic.Item((ChaveDic))

                    If ValorNovo = 0 Then Continue For


                    ' Same absolute difference as for sheets, applied to the debit value. A debit
                    ' of 40 and a new value of 55 leave 15 on the original entry.
                    Dim ValorDifActual As Double = ValorDebito - ValorNovo
                    If ValorDifActual < 0 Then ValorDifActual = ValorNovo - ValorDebito
                    ValorDebito = ValorDifActual

                    '*************************************************************
                    '** "CortaLancamento" Para Poder Corrigir O Valor Do Respetivo 246
                    '*************************************************************
                    If SaveInGetFromTableLancPocService.CheckLancPoc_IsNew(AnoEconomico, PKLancamento) Then Continue For
                    ' As in the sheet pass, the original is shrunk before the copy is inserted,
                    ' and rows for which CheckLancPoc_IsNew reports true are skipped.
                    SaveInGetFromTableLancPocService.SaveLancPoc_ValorDebito(AnoEconomico, PKLancamento, ValorDebito, UtilizadorLOG)


                    'TABELA 246
                    Dim StrDescLancamento As String = If(item.Try("DescricaoLancamento", "") = "IRS", "IRS(P)", "IRSS(P)")
                    Dim StrContaPOC As String = If(IsDebito, "242.51#", "242.52#") & FonteFin & "_000_" & StrDescLancamento & If(IsDebito, "_D", "_ND")

                    Sql = "INSERT INTO " & NomeTabelaMovimentos._NomeTabela & " (FK_Encargo, DataLancamento, CodigoTipoLancamento, NumeroLancamento, DescricaoLancamento, ContaPOC, ValorDebito, ValorCredito, "
                    Sql = Sql & "CreatedOn, CreatedBy, ModifiedOn, ModifiedBy, FK_Escola, AnoEconomico, AnulacaoDePK_LancamentoPOC, FK_FolhaCofre, AlteracaoManual, "
                    Sql = Sql & "FK_ReqFundosMaterial, FK_ReqFundosPessoal, FK_GuiaMaterial, FK_GuiaPessoal, FK_FolhaVencimentos, FK_OrcamentoReceitaValor, FK_OrcamentoDespesaValor, "
                    Sql = Sql & "FK_RelacaoNecessidade, FK_POCEAmortizacoes, FK_POCECargaHorVenc, FK_RelacaoNecessidadeSASE, FK_EncargoSASE, FK_ReceitaNaoCobrada, "
                    Sql = Sql & "FK_FolhaCofreSASE, FK_BalancoValorSASE, Fk_SaldosIniciais, Fk_BalancoExistencias, Fk_AquisicaoBens, Fk_AbateBens) "

                    ' Compared with the sheet INSERT, the columns are reversed: the new value goes
                    ' into ValorDebito and the original's ValorCredito is copied unchanged.
                    Sql = Sql & "SELECT FK_Encargo, DataLancamento, CodigoTipoLancamento, NumeroLancamento, '" & StrDescLancamento & "' AS DescricaoLancamento, '" & StrContaPOC & "'ContaPOC, " & Replace(ValorNovo, ",", ".") & " AS ValorDebito, ValorCredito, "
                    Sql = Sql & "GETDATE() AS CreatedOn, @UtilizadorLOG AS CreatedBy, GETDATE() AS ModifiedOn, @UtilizadorLOG AS ModifiedBy, FK_Escola, AnoEconomico, AnulacaoDePK_LancamentoPOC, FK_FolhaCofre, AlteracaoManual, "
                    Sql = Sql & "FK_ReqFundosMaterial, FK_ReqFundosPessoal, FK_GuiaMaterial, FK_GuiaPessoal, FK_FolhaVencimentos, FK_OrcamentoReceitaValor, FK_OrcamentoDespesaValor, "
                    Sql = Sql & "FK_RelacaoNecessidade, FK_POCEAmortizacoes, FK_POCECargaHorVenc, FK_RelacaoNecessidadeSASE, FK_EncargoSASE, FK_ReceitaNaoCobrada, "
                    Sql = Sql & "FK_FolhaCofreSASE, FK_BalancoValorSASE, Fk_SaldosIniciais, Fk_BalancoExistencias, Fk_AquisicaoBens, Fk_AbateBens "
                    Sql = Sql & "FROM " & NomeTabelaMovimentos._NomeTabela & " "
                    Sql = Sql & "WHERE (PK_LancamentoPOC = " & PKLancamento & ")"

                    MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MilaLia.Core.SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG))

                Next

            Next

        End Sub

        ''' <summary>
        ''' Gathers first and annuls afterwards. For each salary sheet it collects the numbers of
        ''' live 'FOLHASVAUTPAG' packages, keeps those passing the neighbour check, and only then
        ''' annuls every kept number. Lookups therefore never see annulments made during the same
        ''' call.
        ''' </summary>
        Public Sub AnulaAutorizacoesPagamentoFolhasVenc(ByVal LPKsFolhas As List(Of Integer), ByVal AnoEconomico As Integer, ByVal UtilizadorLOG As String)

            Dim LAnamentosToAnular As New List(Of Integer)
            Dim sql As String = ""

            Dim NomeTabelaLanc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            For Each PKFolha As Integer In LPKsFolhas
                sql = "select distinct " & NomeTabelaLanc._NomeTabelaPCampos & "NumeroLancamento from " & NomeTabelaLanc._NomeTabela & " "
                ' A package counts as live when its rows are not annulment rows
                ' (AnulacaoDePK_LancamentoPOC IS NULL) and no other row names their PK as the one
                ' it annuls. This first lookup filters on the sheet key only, with no year
                ' condition.
                sql += "where " & NomeTabelaLanc._NomeTabelaPCampos & "FK_FolhaVencimentos = " & PKFolha & " AND (" & NomeTabelaLanc._NomeTabelaPCampos & "CodigoTipoLancamento = 'FOLHASVAUTPAG') AND (" & NomeTabelaLanc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) AND (" & NomeTabelaLanc._NomeTabelaPCampos & "PK_LancamentoPOC NOT IN "
                sql += "(SELECT M1.AnulacaoDePK_LancamentoPOC "
                sql += "FROM " & NomeTabelaLanc._NomeTabela & " AS M1 "
                sql += "WHERE (M1.AnulacaoDePK_LancamentoPOC > 0))) "
                Dim TabelaAux As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.EmptyParam)
                For Each item As DataRow In TabelaAux.Rows

                    '################################################
                    '## VERIFICA SE EXISTE ALGUM LANCAMENTO NOS DADOS DA PAGA
                    '## QUE NAO SEJA DEVOLUCAO
                    '## AO SN SUB UU
                    Dim NumLanc As Integer = item.Try("NumeroLancamento", 0)
                    sql = "select distinct " & NomeTabelaLanc._NomeTabelaPCampos & "NumeroLancamento from " & NomeTabelaLanc._NomeTabela & " "
                    ' Looks at the package number and the next number, NumLanc + 1, within the
                    ' given year. Both are filtered by the same live-row rules as above.
                    sql += "where " & NomeTabelaLanc._NomeTabelaPCampos & "NumeroLancamento IN (" & NumLanc & ", " & (NumLanc + 1) & ") AND (" & NomeTabelaLanc._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & NomeTabelaLanc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) AND (" & NomeTabelaLanc._NomeTabelaPCampos & "PK_LancamentoPOC NOT IN "
                    sql += "(SELECT M1.AnulacaoDePK_LancamentoPOC  "
                    sql += "FROM " & NomeTabelaLanc._NomeTabela & " AS M1 "
                    sql += "WHERE (M1.AnulacaoDePK_LancamentoPOC > 0))) "
                    Dim TabelaAux2 As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))
                    ' The number is kept only when exactly one distinct number comes back. If both
                    ' NumLanc and NumLanc + 1 still have live rows, nothing is annulled for it.
                    If TabelaAux2.Rows.Count = 1 Then
                        LAnamentosToAnular.Add(NumLanc)
                    End If 'If TabelaAux2.Rows.Count = 1 Then

                Next
            Next


            ' A single ContasService instance annuls each collected number for the year, in the
            ' order the numbers were gathered.
            Dim CService As New ContasService
            For Each number As Integer In LAnamentosToAnular
                CService.AnularPacoteLancamentos_V2(AnoEconomico, 1, number, UtilizadorLOG, Date.MinValue, Nothing, Nothing)
            Next

        End Sub

        ''' <summary>
        ''' Hands the DTO list straight to
        ''' SaveInGetFromTableLancPocService.UpdateLancPoc_UpdateRegisto with the same year, user
        ''' and numbering flag.
        ''' </summary>
        Public Sub UpdateLancamentosPOC(ByVal Ano As Integer, ByVal Ldto As List(Of DTOLancamentoContaPOC), ByVal UtilizadorLOG As String, ByVal GravaNumeracao As Boolean)
            SaveInGetFromTableLancPocService.UpdateLancPoc_UpdateRegisto(Ano, Ldto, UtilizadorLOG, GravaNumeracao)
        End Sub

        ''' <summary>
        ''' Returns each entry whose 026 or 027 account differs from the official account mapped
        ''' from its commitment's economic classification, activity and funding source. The mapped
        ''' account comes paired with that entry. Entries are matched against commitments loaded up
        ''' front, ordinary ones always and SASE ones only when UsaAse is set, so each DTO costs a
        ''' table lookup and at most one mapper call per distinct key.
        ''' </summary>
        Public Function GetSugestaoCorrecaoValidor_EncCabContaPocDifClassif(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer, ByVal UsaAse As Boolean, ByVal Ldto As List(Of DTOLancamentoContaPOC)) As List(Of Tuple(Of DTOLancamentoContaPOC, String))

            Dim Response As New List(Of Tuple(Of DTOLancamentoContaPOC, String))

            ' Loads the school's commitments for the year that have a payment authorisation date,
            ' are not extra-budgetary, have a non-zero RDF number, have a positive total and are
            ' not linked to a SASE commitment. Classification, funding source number and activity
            ' number come in through the folio joins.
            Dim LEncargos As DataSet = DALContab.DB _
                .Select(M_Encargo.PK_EncargoColumn.QualifiedName,
                        M_Encargo.NumeroRDFColumn.QualifiedName,
                        M_Encargo.FK_ClassificacaoEconomicaColumn.QualifiedName & " AS FKClassif ",
                        D_ClassificacaoEconomica.ClassificacaoColumn.QualifiedName & " AS Classif ",
                        D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName,
                        D_Atividade.NumAtividadeColumn.QualifiedName) _
                .From(M_Encargo.Schema) _
                .InnerJoin(D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, M_Encargo.FK_ClassificacaoEconomicaColumn) _
                .InnerJoin(D_Folio.PK_FolioColumn, M_Encargo.FK_FolioColumn) _
                .InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, D_Folio.FK_FonteFinanciamentoColumn) _
                .InnerJoin(D_Atividade.PK_AtividadeColumn, D_Folio.FK_AtividadeColumn) _
                .Where(M_Encargo.FK_EscolaColumn.QualifiedName).IsEqualTo(IDEscola) _
                .And(M_Encargo.AnoEconomicoColumn.QualifiedName).IsEqualTo(AnoEconomico) _
                .And(M_Encargo.Columns.DataAutorizacaoPagam).IsNotNull() _
                .And(M_Encargo.ExtraOrcamentalColumn.QualifiedName).IsEqualTo(0) _
                .And(M_Encargo.NumeroRDFColumn.QualifiedName).IsNotEqualTo(0) _
                .And(M_Encargo.ValorTotalComIvaColumn.QualifiedName).IsGreaterThan(0) _
                .And(M_Encargo.FK_EncargoSASEColumn.QualifiedName).IsEqualTo(0) _
                .OrderAsc(M_Encargo.Columns.NumeroRDF) _
                .ExecuteDataSet

            ' Stays an empty table when UsaAse is false, and the SASE branch below is not reached
            ' in that case.
            Dim LEncargosSASE As DataTable = New DataTable
            If UsaAse Then
                Dim Sql As String = InovarDal.DALSASE.DB.Select(InovarDal.DALSASE.Encargo.Pk_EncargoColumn.QualifiedName,
                    InovarDal.DALSASE.Encargo.NumeroRDFColumn.QualifiedName,
                    InovarDal.DALSASE.Encargo.Fk_ClEconomicaColumn.QualifiedName & " AS FKClassif ",
                    InovarDal.DALSASE.Encargo.ClEconomicaColumn.QualifiedName & " AS Classif",
                    InovarDal.DALSASE.Encargo.FfColumn.QualifiedName,
                    InovarDal.DALSASE.Encargo.AtividadeColumn.QualifiedName).From(InovarDal.DALSASE.Encargo.Schema) _
                    .BuildSqlStatement()
                ' The WHERE clause is appended to the generated SELECT. A null ExtraOrcamental is
                ' treated as 0 here, so SASE commitments with no value in that column are
                ' included.
                Sql += "WHERE (" & InovarDal.DALSASE.Encargo.Columns.Fk_Escola & " = @IDEscola) AND (" & InovarDal.DALSASE.Encargo.Columns.AnoEconomico & " = @AnoEconomico) AND (" & InovarDal.DALSASE.Encargo.Columns.DataAutorizacaoPagam & " IS NOT NULL ) AND (ISNULL(" & InovarDal.DALSASE.Encargo.Columns.ExtraOrcamental & ",0) = 0) "
                Sql += "AND (" & InovarDal.DALSASE.Encargo.NumeroRDFColumn.QualifiedName & " <> 0) AND (" & InovarDal.DALSASE.Encargo.ValorTotalComIvaColumn.QualifiedName & " > 0) "
                Sql += "ORDER BY " & InovarDal.DALSASE.Encargo.NumeroRDFColumn.QualifiedName & " "

                LEncargosSASE = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, Sql, MilaLia.Core.SQL.Parameter(Of Integer)("IDEscola", IDEscola), MilaLia.Core.SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))
            End If

            '###################################################################3
            '# Verifica cada Ln de contas do diário, e compara com a ln da Rel. Relação Nec.
            '# Verifica se a Conta é da Classificação Económica correta
            '# Em caso de não estar devidamente classificada para corrigir pela Mesma conta apenas com o digito de classificação diferente.
            '###################################################################3

            Dim ContasOficiais As New Dictionary(Of String, String)
            For Each dto As DTOLancamentoContaPOC In Ldto

                ' Only the part before the first '#' is compared, with its dots removed. For
                ' example, "026.1.2#x" becomes "02612".
                Dim Spl As String() = Split(dto._ContaPOC, "#")
                Dim ContaPoc As String = Spl(0).Replace(".", "")

                ' Ordinary commitments need a commitment key and no SASE key. SASE commitments are
                ' handled below only when UsaAse is set, and entries with neither key are ignored.
                If dto._FKEncargo <> 0 And dto._FKEncargoSASE = 0 Then

                    ' The filter looks up the commitment by key among those loaded above. A
                    ' commitment excluded by those filters yields no rows, so its entry gets no
                    ' suggestion.
                    Dim dr() As DataRow = LEncargos.Tables(0).Select("PK_Encargo = " & (dto._FKEncargo) & "")
                    If Not dr Is Nothing AndAlso dr.Count > 0 Then

                        Dim classif As String = dr(0).Try(Of String)("Classif", "")
                        Dim FKClassif As Integer = dr(0).Try(Of Integer)("FKClassif", 0)
                        ' Without a classification key no official account can be mapped, so the
                        ' entry is skipped.
                        If FKClassif = 0 Then Continue For

                        Dim FonteFin As Integer = dr(0).Try(Of Integer)("NumFonteFinanciamento", 0)
                        Dim Activ As Integer = dr(0).Try(Of Integer)("NumAtividade", 0)

                        ' The cache key joins classification, activity and funding source, for
                        ' example "12##3##5". The official account is fetched once per key. The
                        ' cache is shared with the SASE branch, which builds its key in the same
                        ' format.
                        Dim ChaveDict As String = FKClassif & "##" & Activ & "##" & FonteFin
                        If Not ContasOficiais.ContainsKey(ChaveDict) Then
                            Dim ContaOficial As String = ""
                            If AnoEconomico >= 2017 Then

                                ContaOficial = MapeadorPOC_Oficial.GetContaPocOficial_2017(AnoEconomico, FKClassif, FonteFin, Activ, New String() {"026"}.ToList)._CodigoConta
                            Else

                                ContaOficial = MapeadorPOC_Oficial.GetContaPocOficial(AnoEconomico, Nothing, classif, FonteFin, Activ, Nothing)._CodigoConta
                            End If
                            ' From the year threshold onward, Mid drops the mapped code's first
                            ' three characters, and the "026."/"027." prefix is added back below.
                            ' For example, "ABC.DE" is stored as ".DE".
                            ContasOficiais.Add(ChaveDict, If(AnoEconomico >= 2017, Mid(ContaOficial, 4, 20), ContaOficial))
                        End If

                        ' With dots removed, the cached ".DE" gives credit "026DE" and debit
                        ' "027DE", which can be compared directly with the dot-free ContaPoc.
                        Dim ContaPocOficialCredito As String = Replace("026." & ContasOficiais(ChaveDict), ".", "")
                        Dim ContaPocOficialDebito As String = Replace("027." & ContasOficiais(ChaveDict), ".", "")

                        ' An account is checked against the credit form only if it starts with
                        ' "026" and against the debit form only if it starts with "027". Any other
                        ' account gives no suggestion, and each entry adds at most one pair.
                        If ContaPoc.StartsWith("026") AndAlso Not ContaPoc = ContaPocOficialCredito Then

                            Response.Add(Tuple.Create(dto, ContaPocOficialCredito))

                        ElseIf ContaPoc.StartsWith("027") AndAlso Not ContaPoc = ContaPocOficialDebito Then

                            Response.Add(Tuple.Create(dto, ContaPocOficialDebito))

                        End If
                    End If
                ElseIf dto._FKEncargoSASE <> 0 AndAlso UsaAse Then

                    ' The SASE commitment key is looked up in the SASE table. When UsaAse is false
                    ' this branch is never reached, so the empty table is never searched.
                    Dim dr() As DataRow = LEncargosSASE.Select("PK_Encargo = " & (dto._FKEncargoSASE) & "")
                    If Not dr Is Nothing AndAlso dr.Count > 0 Then

                        Dim classif As String = dr(0).Try(Of String)("Classif", "")
                        Dim FKClassif As Integer = dr(0).Try(Of Integer)("FKClassif", 0)
                        If FKClassif = 0 Then Continue For

                        ' For SASE commitments, funding source and activity are read as text, but
                        ' they still form the key in the same layout.
                        Dim FonteFin As String = dr(0).Try(Of String)("FF", "")
                        Dim Activ As String = dr(0).Try(Of String)("Atividade", "")

                        Dim ChaveDict As String = FKClassif & "##" & Activ & "##" & FonteFin
                        If Not ContasOficiais.ContainsKey(ChaveDict) Then
                            Dim ContaOficial As String = ""
                            If AnoEconomico >= 2017 Then

                                ContaOficial = MapeadorPOC_Oficial.GetContaPocOficial_2017(AnoEconomico, FKClassif, FonteFin, Activ, New String() {"026"}.ToList)._CodigoConta
                            Else

                                ' Unlike the ordinary branch, the older-year mapping here also
                                ' receives the classification key as its second argument.
                                ContaOficial = MapeadorPOC_Oficial.GetContaPocOficial(AnoEconomico, FKClassif, classif, FonteFin, Activ, Nothing)._CodigoConta
                            End If
                            ContasOficiais.Add(ChaveDict, If(AnoEconomico >= 2017, Mid(ContaOficial, 4, 20), ContaOficial))
                        End If

                        Dim ContaPocOficialCredito As String = Replace("026." & ContasOficiais(ChaveDict), ".", "")
                        Dim ContaPocOficialDebito As String = Replace("027." & ContasOficiais(ChaveDict), ".", "")

                        If ContaPoc.StartsWith("026") AndAlso Not ContaPoc = ContaPocOficialCredito Then

                            Response.Add(Tuple.Create(dto, ContaPocOficialCredito))

                        ElseIf ContaPoc.StartsWith("027") AndAlso Not ContaPoc = ContaPocOficialDebito Then

                            Response.Add(Tuple.Create(dto, ContaPocOficialDebito))

                        End If
                    End If

                End If

            Next

            ' Holds suggestions only. The accounts themselves are changed through
            ' UpdateContasCorrecaoValidor_EncCabContaPocDifClassif.
            Return Response

        End Function

        Public Sub UpdateContasCorrecaoValidor_EncCabContaPocDifClassif(ByVal Ano As Integer, ByVal Dict As Dictionary(Of Integer, String), ByVal UtilizadorLOG As String)
            ' Passes the map straight to
            ' SaveInGetFromTableLancPocService.SaveLancPoc_Aux_EncCabContaPocDifClassif with the
            ' year and user.
            SaveInGetFromTableLancPocService.SaveLancPoc_Aux_EncCabContaPocDifClassif(Ano, Dict, UtilizadorLOG)
        End Sub

        ''' <summary>
        ''' Returns True when at least one entry for the year has NumeroLancamento 0. Grouping by PK
        ''' only removes duplicate keys and does not change whether any row exists.
        ''' </summary>
        Public Function CheckLancamentosZero(ByVal Ano As Integer) As Boolean

            Dim nomeTabelaMovimentos As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)

            Dim sql As String
            sql = "SELECT " & nomeTabelaMovimentos._NomeTabelaPCampos & "PK_LancamentoPOC "
            sql += "FROM " & nomeTabelaMovimentos._NomeTabela & " "
            sql += "WHERE (" & nomeTabelaMovimentos._NomeTabelaPCampos & "AnoEconomico = @Ano) AND (" & nomeTabelaMovimentos._NomeTabelaPCampos & "NumeroLancamento = 0) "
            sql += "GROUP BY " & nomeTabelaMovimentos._NomeTabelaPCampos & "PK_LancamentoPOC"

            Dim TabelaAux As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.Parameter(Of Integer)("Ano", Ano))
            Return TabelaAux.Rows.Count > 0
        End Function

        ''' <summary>
        ''' For each validator row, adds the reported difference to the largest line of the matching
        ''' needs list so the list's total moves by that amount. The SASE or ordinary side is chosen
        ''' from the row's description, and each change is logged before it is saved.
        ''' </summary>
        Public Sub CorrigeDiferencasTotalRelNEc_MovimentosPOC(ByVal Ano As Integer, ByVal L As List(Of DTOValidadorDadosGerais), ByVal UtilizadorLOG As String)

            Dim LoggerService As New UtilService
            For Each dto As DTOValidadorDadosGerais In L

                Dim PKRel As Integer = dto.PK_Registo
                Dim IsSASE As Boolean = False
                ' Only a description containing " (SASE)", with the leading space and brackets,
                ' routes the row to the SASE tables.
                If dto.Descricao_Registo.Contains(" (SASE)") Then IsSASE = True
                ' The difference is the observation text with "Diferença de: " removed, converted
                ' implicitly to Double under the current culture. For example, "Diferença de:
                ' 0,05" gives 0.05 where the decimal separator is a comma. Text that does not
                ' convert throws and stops the loop.
                Dim DifVal As Double = Replace(dto.Outras_Observacoes, "Diferença de: ", "")
                If DifVal = 0 Then Continue For

                If IsSASE Then
                    '###############################################
                    '# Processa ASE
                    '###############################################
                    Dim Sql As String = "SELECT " & InovarDal.DALSASE.RelacaoNecessidadesProduto.Pk_RelacaoNecessidadeProdutoColumn.QualifiedName & ", " & InovarDal.DALSASE.RelacaoNecessidadesProduto.ValorTotalComIvaColumn.QualifiedName & " "
                    Sql += "FROM " & InovarDal.DALSASE.Tables.RelacaoNecessidadesProduto & " "
                    Sql += "WHERE (" & InovarDal.DALSASE.RelacaoNecessidadesProduto.Fk_RelacaoNecessidadeColumn.QualifiedName & " = @FKRel) "
                    ' Sorted by total descending, so row 0 is the needs-list line with the largest
                    ' value. Only that one line absorbs the whole difference.
                    Sql += "ORDER BY " & InovarDal.DALSASE.RelacaoNecessidadesProduto.ValorTotalComIvaColumn.QualifiedName & " DESC"
                    Dim Tabelaaux As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, Sql, MilaLia.Core.SQL.Parameter(Of Integer)("FKRel", PKRel))
                    If Tabelaaux.Rows.Count > 0 Then
                        '###############################################
                        '# Processa maior linha
                        '###############################################

                        Dim PKLn As Integer = Tabelaaux.Rows(0).Try(Of Integer)("Pk_RelacaoNecessidadeProduto", 0)
                        Dim Ln As New InovarDal.DALSASE.RelacaoNecessidadesProduto(PKLn)
                        If Not Ln.IsNew Then

                            ' The old value and the difference are logged before the change, so
                            ' the prior total can be recovered from the log.
                            LoggerService.SaveRegistoLOG(Ano, "AUX. DIF. TOTAL REL TOTAL POC", "PK:" & PKLn & "#Valor:" & Ln.ValorTotalComIva & "#Dif:" & DifVal, Nothing, UtilizadorLOG)

                            ' The sum is rounded to two decimals. For example, 100.00 plus -0.03
                            ' saves 99.97.
                            Ln.ValorTotalComIva = UtilService.Arredonda(Ln.ValorTotalComIva + DifVal, 2)
                            ' The user name is cut to 50 characters before saving, and the later
                            ' updates in this class do the same.
                            Ln.Save(Left(UtilizadorLOG, 50))

                        End If

                    End If

                Else
                    '###############################################
                    '# Processa Administrativo/CE
                    '###############################################
                    Dim Sql As String = "SELECT " & DALContab.M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn.QualifiedName & ", " & DALContab.M_RelacaoNecessidadesValores.ValorTotalComIvaColumn.QualifiedName & " "
                    ' Ordinary needs lists follow the same steps against the accounting
                    ' connection's value lines.
                    Sql += "FROM " & DALContab.Tables.M_RelacaoNecessidadesValores & " "
                    Sql += "WHERE (" & DALContab.M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn.QualifiedName & " = @FKRel) "
                    Sql += "ORDER BY " & DALContab.M_RelacaoNecessidadesValores.ValorTotalComIvaColumn.QualifiedName & " DESC"
                    Dim Tabelaaux As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MilaLia.Core.SQL.Parameter(Of Integer)("FKRel", PKRel))
                    If Tabelaaux.Rows.Count > 0 Then
                        '###############################################
                        '# Processa maior linha
                        '###############################################

                        Dim PKLn As Integer = Tabelaaux.Rows(0).Try(Of Integer)("PK_RelacaoNecessidadesValor", 0)
                        ' If the key from row 0 no longer loads an existing record, the row is
                        ' skipped without logging.
                        Dim Ln As New DALContab.M_RelacaoNecessidadesValores(PKLn)
                        If Not Ln.IsNew Then

                            LoggerService.SaveRegistoLOG(Ano, "AUX. DIF. TOTAL REL TOTAL POC - SASE", "PK:" & PKLn & "#Valor:" & Ln.ValorTotalComIva & "#Dif:" & DifVal, Nothing, UtilizadorLOG)

                            ' As in the SASE branch, the difference is added to the largest line
                            ' and rounded to two decimals.
                            Ln.ValorTotalComIva = UtilService.Arredonda(Ln.ValorTotalComIva + DifVal, 2)
                            Ln.Save(Left(UtilizadorLOG, 50))

                        End If

                    End If
                End If

            Next

        End Sub

        Public Sub CorrigeTotalRelNEcZeroComMovPOC(ByVal Ano As Integer, ByVal IDEscola As Integer, ByVal DataPOC As Date, ByVal L As List(Of DTOValidadorDadosGerais), ByVal UtilizadorLOG As String)

            ' Passes all arguments straight to
            ' SaveInGetFromTableLancPocService.SaveLancPoc_Aux_TotalRelNEcZeroComMovPOC.
            SaveInGetFromTableLancPocService.SaveLancPoc_Aux_TotalRelNEcZeroComMovPOC(Ano, IDEscola, DataPOC, L, UtilizadorLOG)

        End Sub

        ''' <summary>
        ''' Copies the budget-commitment date into the authorisation date of each listed needs list,
        ''' first for ordinary lists and then for SASE lists. It also marks each list's committed
        ''' lines as authorised and returns a message for each list it could not correct.
        ''' </summary>
        Public Function CorrigeDataAutorizacaoRelacaoNecessidades(ByVal LstPksContab As List(Of Integer), ByVal LstPksSASE As List(Of Integer), ByVal UsaASE As Boolean, ByVal UtilizadorLOG As String) As List(Of String)

            Dim L_Erros As New List(Of String)

            ' An empty list skips the ordinary pass entirely, so no IN clause is built for it.
            If LstPksContab.Count > 0 Then

                Dim Sql As String = DALContab.DB.Select().From(M_RelacaoNecessidades.Schema).BuildSqlStatement()
                Sql += "WHERE " & M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades & " IN " & UtilService.BuildIN(LstPksContab, "") & " "
                ' Lists without a commitment date are left out by the query itself, so they are
                ' neither changed nor reported in L_Erros.
                Sql += "AND ISNULL(" & M_RelacaoNecessidades.Columns.DataCabimento & ",'')<>'' "

                Dim L As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MilaLia.Core.SQL.EmptyParam)
                For Each ln As DataRow In L.Rows

                    Dim DataCab As DateTime = ln.Try(Of DateTime)(M_RelacaoNecessidades.Columns.DataCabimento, Nothing)
                    Dim NR As Integer = ln.Try(Of Integer)(M_RelacaoNecessidades.Columns.NumeroRelacao, 0)
                    Dim MsgErro As String = "Não foi possivel corrigir a Rel. Nec. Nº{0}".FormatWith(NR)

                    ' For a DateTime, Nothing is DateTime.MinValue, so this catches a date that
                    ' could not be read from the row.
                    If DataCab = Nothing Then
                        L_Erros.Add(MsgErro & ". Sem data de cabimento ")
                        Continue For
                    End If

                    Dim PK As Integer = ln.Try(Of Integer)(M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades, 0)
                    If PK = 0 Then
                        L_Erros.Add(MsgErro)
                        Continue For
                    End If

                    Dim Rel As New M_RelacaoNecessidades(PK)
                    If Rel.IsNew Then
                        L_Erros.Add(MsgErro)
                        Continue For
                    End If

                    ' The header is saved before its lines are updated, so a failure in the UPDATE
                    ' leaves a header with the new date whose lines are still unauthorised.
                    Rel.DataAutorizacao = DataCab
                    Rel.Save(Left(UtilizadorLOG, 50))

                    Dim UpdateSql As String = "UPDATE " & DALContab.Tables.M_RelacaoNecessidadesValores & " SET " & DALContab.M_RelacaoNecessidadesValores.Columns.ModifiedOn & "=GETDATE(), " & DALContab.M_RelacaoNecessidadesValores.Columns.ModifiedBy & "=@UtilizadorLOG, "
                    ' Only lines already flagged Cabimentacao = 1 are set to Autorizacao = 1.
                    ' Other lines of the same list are not touched.
                    UpdateSql += DALContab.M_RelacaoNecessidadesValores.Columns.Autorizacao & "=1 WHERE " & M_RelacaoNecessidadesValores.Columns.Cabimentacao & "=1 "
                    UpdateSql += "AND " & M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades & "=@Pk "

                    MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, UpdateSql, MilaLia.Core.SQL.Parameter(Of String)("UtilizadorLOG", Left(UtilizadorLOG, 50)), MilaLia.Core.SQL.Parameter(Of Integer)("Pk", PK))

                Next

            End If


            ' Runs only when there are SASE keys and UsaASE is set. And evaluates both sides, but
            ' neither side has effects.
            If LstPksSASE.Count > 0 And UsaASE Then

                Dim Sql As String = InovarDal.DALSASE.DB.Select().From(InovarDal.DALSASE.RelacaoNecessidade.Schema).BuildSqlStatement()
                Sql += "WHERE " & InovarDal.DALSASE.RelacaoNecessidade.Columns.Pk_RelacaoNecessidade & " IN " & UtilService.BuildIN(LstPksSASE, "") & " "
                Sql += "AND ISNULL(" & InovarDal.DALSASE.RelacaoNecessidade.Columns.DataCabimentacao & ",'')<>'' "

                Dim L As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, Sql, MilaLia.Core.SQL.EmptyParam)
                For Each ln As DataRow In L.Rows

                    Dim DataCab As DateTime = ln.Try(Of DateTime)(InovarDal.DALSASE.RelacaoNecessidade.Columns.DataCabimentacao, Nothing)
                    Dim NR As Integer = ln.Try(Of Integer)(InovarDal.DALSASE.RelacaoNecessidade.Columns.Numero, 0)
                    Dim MsgErro As String = "Não foi possivel corrigir a Rel. Nec. Nº{0}".FormatWith(NR)

                    If DataCab = Nothing Then
                        L_Erros.Add(MsgErro & ". Sem data de cabimento ")
                        Continue For
                    End If

                    Dim PK As Integer = ln.Try(Of Integer)(InovarDal.DALSASE.RelacaoNecessidade.Columns.Pk_RelacaoNecessidade, 0)
                    If PK = 0 Then
                        L_Erros.Add(MsgErro)
                        Continue For
                    End If

                    ' As in the ordinary pass, a missing record adds the error message and skips
                    ' the list.
                    Dim Rel As New InovarDal.DALSASE.RelacaoNecessidade(PK)
                    If Rel.IsNew Then
                        L_Erros.Add(MsgErro)
                        Continue For
                    End If

                    Rel.DataAutorizacao = DataCab
                    Rel.Save(Left(UtilizadorLOG, 50))

                    ' The ordinary needs list linked to this SASE list gets the same date. When
                    ' none is linked, only the SASE header and its product lines are updated.
                    Dim RelSasePoc As New M_RelacaoNecessidades(M_RelacaoNecessidades.Columns.FK_RelacaoNecessidadeSASE, PK)
                    If Not RelSasePoc.IsNew Then
                        RelSasePoc.DataAutorizacao = DataCab
                        RelSasePoc.Save(Left(UtilizadorLOG, 50))
                    End If

                    ' Marks as authorised only the SASE product lines already flagged Cabimento =
                    ' 1 for this list.
                    Dim UpdateSql As String = "UPDATE " & InovarDal.DALSASE.Tables.RelacaoNecessidadesProduto & " SET " & InovarDal.DALSASE.RelacaoNecessidadesProduto.Columns.ModifiedOn & "=GETDATE(), " & InovarDal.DALSASE.RelacaoNecessidadesProduto.Columns.ModifiedBy & "=@UtilizadorLOG, "
                    UpdateSql += InovarDal.DALSASE.RelacaoNecessidadesProduto.Columns.Autorizacao & "=1 WHERE " & InovarDal.DALSASE.RelacaoNecessidadesProduto.Columns.Cabimento & "=1 "
                    UpdateSql += "AND " & InovarDal.DALSASE.RelacaoNecessidadesProduto.Columns.Fk_RelacaoNecessidade & "=@Pk"

                    MilaLia.Core.SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, UpdateSql, MilaLia.Core.SQL.Parameter(Of String)("UtilizadorLOG", Left(UtilizadorLOG, 50)), MilaLia.Core.SQL.Parameter(Of Integer)("Pk", PK))

                Next

            End If

            ' Empty when every list that passed the query's date filter was corrected.
            Return L_Erros


        End Function

        ''' <summary>
        ''' Rebuilds the postings of the school's balance-reposition guides for the year. A guide is
        ''' processed only if it already has postings, has detail lines, and all accounts in its
        ''' newly built postings pass validation. Its old postings are then cancelled and the new
        ''' ones saved, all dated today.
        ''' </summary>
        Public Sub CheckGuiasRepSaldos2017_Conta59(ByVal IDEscola As Integer, ByVal Ano As Integer, ByVal UsaAse As Boolean, ByVal UtilizadorLOG As String)

            ' Today's date, with no time part, is used both for building the new postings and for
            ' the cancellation.
            Dim DataRepSaldos As DateTime = DateTime.Now.Date
            Dim CService As New ContasService
            Dim GService As New GuiasService


            ' Selects guides for the year and school with a non-zero value, joined to their
            ' funding source to get its number.
            Dim Sql As String = "SELECT " & DALContab.G_GuiaRepSaldos.PK_GuiaRepSaldosColumn.QualifiedName & ", " & DALContab.G_GuiaRepSaldos.NGuiaColumn.QualifiedName & ", " & DALContab.G_GuiaRepSaldos.FK_FonteFinanciamentoColumn.QualifiedName & ", " & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " "
            Sql += "FROM " & DALContab.Tables.G_GuiaRepSaldos & " INNER JOIN "
            Sql += DALContab.Tables.D_FonteFinanciamento & " ON " & DALContab.G_GuiaRepSaldos.FK_FonteFinanciamentoColumn.QualifiedName & " = " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " "
            Sql += "WHERE (" & DALContab.G_GuiaRepSaldos.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (" & DALContab.G_GuiaRepSaldos.ValorColumn.QualifiedName & " <> 0) AND (" & DALContab.G_GuiaRepSaldos.FK_EscolaColumn.QualifiedName & " = @IDEscola)"
            Dim Tabela As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MilaLia.Core.SQL.Parameter(Of Integer)("Ano", Ano), MilaLia.Core.SQL.Parameter(Of Integer)("IDEscola", IDEscola))
            For Each item As DataRow In Tabela.Rows

                Dim PK As Integer = item.Try(Of Integer)("PK_GuiaRepSaldos", 0)
                Dim NumFonteFin As String = item.Try(Of String)("NumFonteFinanciamento", "0")
                Dim NumGuia As String = item.Try(Of String)("NGuia", "")
                Dim FK_FonteFin As Integer = item.Try(Of Integer)("FK_FonteFinanciamento", 0)

                '####################################################
                '# Verificar se Já foram lançadas estas guias
                '###################################################
                Dim LCheck As List(Of List(Of DTOLancamentoContaPOC)) = CService.GetLancamentosPOC_Consultar_GuiasMaterial(IDEscola, Ano, PK, OrigemLancamento.GUIASREPSALDO.NomeReduzido)
                ' Guides with no existing postings are skipped, so this routine only replaces
                ' postings and never creates first postings.
                If LCheck.Count = 0 Then Continue For

                Dim LGuiasRepSaldos As List(Of DTOGuiaDescSaldos) = GService.GetListaGuiaDescSaldos(PK, IDEscola, Ano, FK_FonteFin, UsaAse)
                ' A guide with no detail lines keeps its current postings.
                If LGuiasRepSaldos.Count = 0 Then Continue For

                Dim LDTOsLancamentosPOC As List(Of DTOLancamentoContaPOC) = CService.CreateLancamentoPOC_GuiasReposicaoSaldo_V2(IDEscola, NumFonteFin, PK, NumGuia, LGuiasRepSaldos, DataRepSaldos)
                Dim ContasXml As List(Of String) = LDTOsLancamentosPOC.Select(Function(x) x._ContaPOC).Distinct.ToList
                Dim ContasWrong As List(Of String) = New ValidacaoService().CheckContasPocValidas(Ano, ContasXml)
                ' If any account in the new postings fails validation, the guide keeps its old
                ' postings. Cancelling happens only after the replacements are built and
                ' validated, and the new postings are saved right after the cancellation.
                If ContasWrong.Count > 0 Then Continue For

                '###########################
                '# Apaga aqueles que estão mal
                '###########################
                CService.CancelLancamentoPOC(New Integer() {PK}.ToList, OrigemLancamento.GUIASREPSALDO, UtilizadorLOG, DataRepSaldos)

                '########################################
                '# grava novos
                '########################################
                CService.SaveLancamentoContasPOC(IDEscola, Ano, LDTOsLancamentosPOC, True, UtilizadorLOG, Nothing, Nothing)

            Next


        End Sub


    End Class

End Namespace
