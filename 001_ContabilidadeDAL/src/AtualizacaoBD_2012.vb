' Rebuilds missing accounting lines and extends the schema, as three update steps run through
' AtualizacaoHelper. Each class overrides ChildRun and Version, and implements IUpdateBD.Run by
' handing off to the base MotherRun. Cont_2012169 loads entries, requisitions and guides into
' DataTables once, then walks entry numbers in memory. For each entry it checks totals, maps the
' guide lines to account codes and inserts new M_LancamentoPOC rows tagged with its own CreatedBy
' text, so a later run skips numbers it has already handled. Cont_2012170 adds two columns and
' Cont_2012171 creates two tables.
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Collections
Imports MilaLia.Core.Extensions
Imports MilaLia.Core
Imports ContabilidadeDAL.MapeadorLancamentosPoc

''' <summary>
''' Regenerates ledger lines for requisition entries of type FCREQMATE, taking the figures from the
''' guide lines linked to each requisition.
''' </summary>
Class Cont_2012169
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' Written into CreatedBy and ModifiedBy of every inserted row, and matched again in the
        ' DTVerifica query, so this text marks rows this step created.
        Dim versao As String = "Atualizacao 2012.169"

        ' Picks entries tied to both a folha cofre and a material requisition that are neither
        ' annulments nor annulled by another entry; the join with the guide table can yield
        ' several rows per entry number.
        Dim ssql As String = "SELECT DISTINCT  "
        ssql += "M_LancamentoPOC.DataLancamento, M_LancamentoPOC.CodigoTipoLancamento, M_LancamentoPOC.FK_FolhaCofre, M_LancamentoPOC.FK_ReqFundosMaterial, "
        ssql += "M_RequisicaoFundosGuias.FK_GuiaRepSaldos, M_RequisicaoFundosGuias.FK_GuiaCompRec, M_RequisicaoFundos.NumeroRequisicao, M_LancamentoPOC.NumeroLancamento "
        ssql += "FROM  M_LancamentoPOC INNER JOIN "
        ssql += "M_RequisicaoFundos ON M_LancamentoPOC.FK_ReqFundosMaterial = M_RequisicaoFundos.PK_RequisicaoFundos INNER JOIN "
        ssql += "M_RequisicaoFundosGuias ON M_RequisicaoFundos.PK_RequisicaoFundos = M_RequisicaoFundosGuias.FK_RequisicaoFundos "
        ssql += "WHERE (M_LancamentoPOC.FK_Escola = 1) AND (M_LancamentoPOC.AnoEconomico = 2016) AND (M_LancamentoPOC.FK_ReqFundosMaterial > 0) AND "
        ssql += "(M_LancamentoPOC.FK_FolhaCofre > 0) AND (M_LancamentoPOC.CodigoTipoLancamento = 'FCREQMATE') AND "
        ssql += "(M_LancamentoPOC.AnulacaoDePK_LancamentoPOC IS NULL) AND (M_LancamentoPOC.PK_LancamentoPOC NOT IN "
        ssql += "(SELECT AnulacaoDePK_LancamentoPOC "
        ssql += "FROM M_LancamentoPOC AS M1 "
        ssql += "WHERE (M1.FK_Escola = 1) AND (M1.AnoEconomico = 2016) AND (M1.FK_ReqFundosMaterial > 0) AND "
        ' The AnulacaoDePK_LancamentoPOC > 0 condition also keeps NULLs out of the subquery, since
        ' a single NULL in a NOT IN list would make the outer condition match no row.
        ssql += "(M1.FK_FolhaCofre > 0) AND (M1.AnulacaoDePK_LancamentoPOC > 0))) "
        Dim DT As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, ssql, SQL.EmptyParam)

        If DT.Rows.Count = 0 Then
            Exit Sub
        End If

        ' Entry numbers are unique here, so each entry is handled once even when the join produced
        ' several rows for it.
        Dim lsLancamentos As List(Of Integer) = Extensions.Data.DataTables.Distinct(DT, "NumeroLancamento").ToList

        ' Positive totals per requisition number, leaving out lines whose funding source number is
        ' 111; VerificaTotais compares these against the guide sums.
        ssql = "SELECT M_RequisicaoFundos.NumeroRequisicao, SUM(M_RequisicaoFundosRubricas.Valor) AS Total "
        ssql += "FROM M_RequisicaoFundos INNER JOIN "
        ssql += "M_RequisicaoFundosRubricas ON M_RequisicaoFundos.PK_RequisicaoFundos = M_RequisicaoFundosRubricas.FK_RequisicaoFundos INNER JOIN "
        ssql += "D_FonteFinanciamento ON M_RequisicaoFundosRubricas.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento "
        ssql += "WHERE (M_RequisicaoFundos.AnoEconomico = 2016) AND (D_FonteFinanciamento.NumFonteFinanciamento <> 111) "
        ssql += "GROUP BY M_RequisicaoFundos.NumeroRequisicao "
        ssql += "HAVING (SUM(M_RequisicaoFundosRubricas.Valor) > 0)"
        Dim DTReq As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, ssql, SQL.EmptyParam)


        ' Finds which of these entry numbers already have rows created by this step, making a
        ' rerun skip them instead of inserting duplicates.
        ssql = "select distinct NumeroLancamento from M_LancamentoPOC where (NumeroLancamento IN " & BuildIN(lsLancamentos, "") & ") and (CreatedBy = '" & versao & "')"
        Dim DTVerifica As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, ssql, SQL.EmptyParam)


        ssql = "SELECT G_GuiaRepSaldos.PK_GuiaRepSaldos, G_GuiaRepSaldosDiscriminada.Rubrica, G_GuiaRepSaldosDiscriminada.Saldo, D_FonteFinanciamento.NumFonteFinanciamento "
        ssql += "FROM G_GuiaRepSaldos INNER JOIN "
        ssql += "G_GuiaRepSaldosDiscriminada ON G_GuiaRepSaldos.PK_GuiaRepSaldos = G_GuiaRepSaldosDiscriminada.FK_GuiaRepSaldos INNER JOIN "
        ssql += "D_FonteFinanciamento ON G_GuiaRepSaldos.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento "
        ssql += "WHERE (G_GuiaRepSaldos.AnoEconomico = 2016) AND (G_GuiaRepSaldosDiscriminada.Saldo > 0)"
        Dim DTGuiasSaldo As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, ssql, SQL.EmptyParam)


        ' These lines feed only the totals check; no ledger lines are built from them.
        ssql = "SELECT G_GuiaCompRec.PK_GuiaCompRec, D_ReceitasEstado.Rubrica, G_GuiaCompRecDescriminada.Valor, D_FonteFinanciamento.NumFonteFinanciamento "
        ssql += "FROM G_GuiaCompRec INNER JOIN "
        ssql += "G_GuiaCompRecDescriminada ON G_GuiaCompRec.PK_GuiaCompRec = G_GuiaCompRecDescriminada.FK_GuiaCompRec INNER JOIN "
        ssql += "D_FonteFinanciamento ON G_GuiaCompRec.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento inner join D_ReceitasEstado on PK_ReceitaEstado=FK_ReceitaEstado "
        ssql += "WHERE (G_GuiaCompRec.AnoEconomico = 2016) AND (G_GuiaCompRecDescriminada.Saldo > 0) "
        Dim DTGuiasCMPR As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, ssql, SQL.EmptyParam)


        ' Revenue guide lines keyed by requisition number, used both for the totals check and for
        ' entries with no balance guide.
        ssql = "SELECT G_GuiaReceita.FonteFinanciamento, G_GuiaReceita.NRequisicaoFundos, G_GuiaReceitaDiscriminada.Valor, D_ReceitasEstado.Rubrica "
        ssql += "FROM G_GuiaReceita INNER JOIN "
        ssql += "G_GuiaReceitaDiscriminada ON G_GuiaReceita.PK_GuiaReceita = G_GuiaReceitaDiscriminada.FK_GuiaReceita INNER JOIN "
        ssql += "D_ReceitasEstado ON G_GuiaReceitaDiscriminada.Fk_ReceitaEstado = D_ReceitasEstado.PK_ReceitaEstado "
        ssql += "WHERE (G_GuiaReceita.GuiaMaterial <> 0) AND (G_GuiaReceitaDiscriminada.Valor > 0) AND (G_GuiaReceita.NRequisicaoFundos > 0) AND  (G_GuiaReceita.AnoEconomico = 2016)"
        Dim DTGuiasReceita As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, ssql, SQL.EmptyParam)

        ssql = "SELECT DISTINCT UsaContaTesouro FROM D_Escola"
        Dim DTEsc As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, ssql, SQL.EmptyParam)
        ' Only the first returned row is read, and a missing or unreadable value counts as False;
        ' the flag later selects between the 741 and 742 account families.
        Dim UsaContaTesouro As Boolean = Extensions.Data.DataRows.Try(Of Boolean)(DTEsc.Rows.Item(0), "UsaContaTesouro", False)

        For Each i As Integer In lsLancamentos
            ' A match means an earlier run already wrote rows for this number.
            Dim dRowsV() As DataRow = DTVerifica.Select("NumeroLancamento = " & i)
            If dRowsV.Length > 0 Then
                'Já existe!
            Else


                Dim Filtro As String = "NumeroLancamento = " & i
                Dim rows() As DataRow = DT.Select(Filtro)

                ' The number came from DT, so rows are normally found; the check keeps index 0
                ' below from failing.
                If rows Is Nothing OrElse rows.Count = 0 Then
                    Continue For
                End If

                ' When the join returned several rows for one entry, only the first supplies the
                ' requisition and guide keys.
                Dim row = rows(0)

                Dim NReq As Integer = Extensions.Data.DataRows.Try(Of Integer)(row, "NumeroRequisicao", 0)
                Dim FKReq As Integer = Extensions.Data.DataRows.Try(Of Integer)(row, "FK_ReqFundosMaterial", 0)
                Dim IdGuiaRep As Integer = Extensions.Data.DataRows.Try(Of Integer)(row, "FK_GuiaRepSaldos", 0)
                Dim IdGuiaREC As Integer = Extensions.Data.DataRows.Try(Of Integer)(row, "FK_GuiaCompRec", 0)
                Dim IdFolhaCofrePag As Integer = Extensions.Data.DataRows.Try(Of Integer)(row, "FK_FolhaCofre", 0)
                ' Only the date part is kept; a missing value falls back to a fixed default so the
                ' Try call cannot fail.
                Dim dataLancamento As Date = Extensions.Data.DataRows.Try(Of Date)(row, "DataLancamento", New Date(1900, 1, 1)).Date

                Dim Pacote As New List(Of DALDTOs.DTOLancamentoContaPOC)

                ' Entries whose requisition total does not equal the sum of their guide lines are
                ' left untouched.
                If VerificaTotais(NReq, DTReq, DTGuiasSaldo, DTGuiasReceita, DTGuiasCMPR, IdGuiaRep, IdGuiaREC) = False Then
                    Continue For
                End If

                ' With no balance guide linked, the lines come from revenue guides found by
                ' requisition number; otherwise they come from that balance guide's detail rows.
                If IdGuiaRep = 0 Then
                    'guias receita
                    Dim dRowsGR() As DataRow = DTGuiasReceita.Select("NRequisicaoFundos = " & NReq)
                    If dRowsGR IsNot Nothing AndAlso dRowsGR.Count > 0 Then
                        ParaEntradaRequisicaoMaterial_GuiasReceita(IdFolhaCofrePag, FKReq, dRowsGR, dataLancamento, UsaContaTesouro, Pacote)
                    Else
                        'ORFÂO! nao corrigiu.
                    End If
                Else
                    Dim dRowsREP() As DataRow = DTGuiasSaldo.Select("PK_GuiaRepSaldos = " & IdGuiaRep)
                    If dRowsREP IsNot Nothing AndAlso dRowsREP.Count > 0 Then
                        ParaEntradaRequisicaoMaterial_GuiasRepSaldos(IdFolhaCofrePag, FKReq, dRowsREP, dataLancamento,
                                                                     UsaContaTesouro, Pacote)
                    Else
                        'ORFÂO! nao corrigiu.
                    End If
                End If


                ' Nothing is inserted when no guide rows matched, so the entry stays open for a
                ' later run.
                If Pacote.Count > 0 Then
                    CriaRegistos(IdFolhaCofrePag, FKReq, i, dataLancamento, Pacote, versao)
                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' Sums the requisition total, then adds to one guide total the revenue guide values for the
    ''' requisition, the balances of the given balance guide and the values of the given
    ''' GuiaCompRec; a key of 0 matches nothing in the last two tables.
    ''' </summary>
    Private Function VerificaTotais(ByVal NReq As Integer, DTReq As DataTable, DTGuiasRepS As DataTable, DTGuiasREC As DataTable,
                                    DTGuiasCompRec As DataTable, FKGuiaRepS As Integer, FKGuiaCompRec As Integer) As Boolean
        Dim TotalReq As Double = 0
        Dim TotalGuias As Double = 0

        Dim dRowsFil() As DataRow = DTReq.Select("NumeroRequisicao = " & NReq)
        For Each r As DataRow In dRowsFil
            TotalReq += Extensions.Data.DataRows.Try(Of Double)(r, "Total", 0)
        Next

        Dim dRowsGR() As DataRow = DTGuiasREC.Select("NRequisicaoFundos = " & NReq)
        For Each r As DataRow In dRowsGR
            TotalGuias += Extensions.Data.DataRows.Try(Of Double)(r, "Valor", 0)
        Next

        Dim dRowsREP() As DataRow = DTGuiasRepS.Select("PK_GuiaRepSaldos = " & FKGuiaRepS)
        For Each r As DataRow In dRowsREP
            TotalGuias += Extensions.Data.DataRows.Try(Of Double)(r, "Saldo", 0)
        Next

        Dim dRowsGCR() As DataRow = DTGuiasCompRec.Select("PK_GuiaCompRec = " & FKGuiaCompRec)
        For Each r As DataRow In dRowsGCR
            TotalGuias += Extensions.Data.DataRows.Try(Of Double)(r, "Valor", 0)
        Next

        ' Both sides are rounded to cents first, e.g. 100.004 against 100.0 both give 100 and
        ' pass, while 100.02 against 100.0 fails.
        If Math.Round(TotalReq, 2) = Math.Round(TotalGuias, 2) Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Writes one INSERT per DTO in L, all sharing the original entry number and date, so the new
    ''' lines join the existing entry and carry the marker text.
    ''' </summary>
    Private Sub CriaRegistos(ByVal IDFolhaCofre As Integer, ByVal IDRequisicao As Integer, ByVal NumLancamento As Integer, ByVal DataLancamento As DateTime,
                             ByVal L As List(Of DALDTOs.DTOLancamentoContaPOC), ByVal Versao As String)


        Dim strSql As String


        For Each lanc In L
            strSql = "INSERT INTO M_LancamentoPOC (FK_Encargo, DataLancamento, CodigoTipoLancamento, NumeroLancamento, DescricaoLancamento, ContaPOC, ValorDebito, ValorCredito, "
            strSql &= "CreatedOn, CreatedBy, ModifiedOn, ModifiedBy, FK_Escola, AnoEconomico, AnulacaoDePK_LancamentoPOC, FK_FolhaCofre, AlteracaoManual, "
            strSql &= "FK_ReqFundosMaterial, FK_ReqFundosPessoal, FK_GuiaMaterial, FK_GuiaPessoal, FK_FolhaVencimentos, FK_OrcamentoReceitaValor, FK_OrcamentoDespesaValor, "
            strSql &= "FK_RelacaoNecessidade, FK_POCEAmortizacoes, FK_POCECargaHorVenc, FK_RelacaoNecessidadeSASE, FK_EncargoSASE, FK_ReceitaNaoCobrada, "
            strSql &= "FK_FolhaCofreSASE, FK_BalancoValorSASE, Fk_SaldosIniciais, Fk_BalancoExistencias, Fk_AquisicaoBens, Fk_AbateBens) "
            ' CStr follows the current culture, so a decimal comma is turned into the point SQL
            ' expects, e.g. 12,5 becomes 12.5; quotes in text fields are doubled.
            strSql &= "VALUES (0, '" & DataLancamento.ToSqlDate & "', '" & Replace(lanc._CodigoTipoLancamento, "'", "''") & "', " & NumLancamento & ", '" & Replace(lanc._DescricaoLancamento, "'", "''") & "', '" & Replace(lanc._ContaPOC, "'", "''") & "', " & Replace(CStr(lanc._ValorDebito), ",", ".") & ", " & Replace(CStr(lanc._ValorCredito), ",", ".") & ", " '  1112
            ' School key and fiscal year are literals that match the filter of the first query in
            ' ChildRun.
            strSql &= " GETDATE(), '" & Versao & "', GETDATE(), '" & Versao & "', 1, 2016, NULL, " & IDFolhaCofre & ", 0, " '  9 - 10
            strSql &= IDRequisicao & ", 0, 0, 0, 0, 0, 0, " '  7
            strSql &= "0, 0, 0, 0, 0, 0, " '  6
            strSql &= "0, 0, 0, 0, 0, 0) " '  6

            ' Each row is executed on its own, so a failure part way leaves the earlier lines of
            ' the same entry in place.
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
        Next
    End Sub

    ''' <summary>
    ''' Maps each balance guide row to account and rubric codes by funding source, then adds its
    ''' lines to Pacote through MapeadorLancamentosPoc.
    ''' </summary>
    Private Sub ParaEntradaRequisicaoMaterial_GuiasRepSaldos(ByVal idFolhaCofre As Integer, ByVal idRequisicao As Integer, ByVal rows() As DataRow,
                                                             ByVal dataLancamento As DateTime,
                                                                 UsaContaTesouro As Boolean,
                                                                 Pacote As List(Of DALDTOs.DTOLancamentoContaPOC))

        Dim origem = OrigemLancamento.FCREQMATE

        For Each r In rows

            Dim rubrica = DataRows.Try(Of String)(r, "Rubrica", "")
            ' Rubrics starting with 11 pick the first code of each pair below, all others the
            ' second.
            Dim isReceita As Boolean = rubrica.StartsWith("11")

            Dim fonteFinanciamento = DataRows.Try(Of String)(r, "NumFonteFinanciamento", "0")
            Dim descricao As String = origem.NomeLongo & " - " & rubrica

            Dim rubricaDespesa111 As String = ""
            Dim contaPocDespesa As String = ""
            Dim contaPocReceita As String = ""
            Dim rubEletrica As String = ""
            Dim rubEstrangeira As String = ""

            ' A source not listed leaves every code empty; source 119 sets no revenue account.
            ' Example: source 121, rubric starting 11 and UsaContaTesouro True give 268326, 74162
            ' and 25111151012.
            Select Case fonteFinanciamento
                Case "111", "153"
                    contaPocDespesa = If(isReceita, "268321", "268311")
                    contaPocReceita = If(UsaContaTesouro, If(isReceita, "74112", "74111"), If(isReceita, "74212", "74211"))
                    rubEstrangeira = "12111"
                Case "119"
                    rubricaDespesa111 = "1327"
                    contaPocDespesa = If(isReceita, "268327", "268317")
                    rubEstrangeira = "12111"
                Case "121"
                    rubricaDespesa111 = "1326"
                    contaPocDespesa = If(isReceita, "268326", "268316")
                    contaPocReceita = If(UsaContaTesouro, If(isReceita, "74162", "74161"), If(isReceita, "74262", "74261"))
                    rubEletrica = If(isReceita, "25111151012", "25111151011")
                    rubEstrangeira = "12111"
                Case "123", "123019"
                    rubricaDespesa111 = "1322"
                    contaPocDespesa = If(isReceita, "268322", "268312")
                    contaPocReceita = If(UsaContaTesouro, If(isReceita, "74122", "74121"), If(isReceita, "74222", "74221"))
                    rubEstrangeira = "12111"
                Case "129", "129019"
                    rubricaDespesa111 = "1325"
                    contaPocDespesa = If(isReceita, "268325", "268315")
                    contaPocReceita = If(UsaContaTesouro, If(isReceita, "74152", "74151"), If(isReceita, "74252", "74251"))
                    rubEstrangeira = "12111"
                Case "242", "242019"
                    rubricaDespesa111 = "1323"
                    contaPocDespesa = If(isReceita, "268323", "268313")
                    contaPocReceita = If(UsaContaTesouro, If(isReceita, "74132", "74131"), If(isReceita, "74232", "74231"))
                    rubEletrica = If(isReceita, "25111151014", "25111151013")
                    rubEstrangeira = "12116"
                Case "280"
                    rubricaDespesa111 = "1324"
                    contaPocDespesa = If(isReceita, "268324", "268314")
                    contaPocReceita = If(UsaContaTesouro, If(isReceita, "74142", "74141"), If(isReceita, "74242", "74241"))
                    rubEletrica = If(isReceita, "25111151016", "25111151015")
                    rubEstrangeira = "12111"
            End Select

            ' Each row adds its own set of lines using its Saldo as the amount, so one guide with
            ' three positive rows adds three sets to the same Pacote.
            MapeadorLancamentosPoc.BuildPacoteRequisicaoGuiasRepSaldos(Pacote,
                                                                       idFolhaCofre, idRequisicao, origem,
                                                                       rubricaDespesa111, contaPocDespesa,
                                                                       contaPocReceita, rubEletrica, rubEstrangeira,
                                                                       DataRows.Try(Of Double)(r, "Saldo", 0),
                                                                       dataLancamento,
                                                                       descricao)

        Next
    End Sub

    ''' <summary>
    ''' Same role as the balance guide variant, but the revenue accounts and column 5 rubrics come
    ''' from lookup maps keyed on the first 11 characters of the rubric.
    ''' </summary>
    Private Sub ParaEntradaRequisicaoMaterial_GuiasReceita(ByVal idFolhaCofre As Integer, ByVal idRequisicao As Integer, ByVal rows() As DataRow,
                                                              ByVal dataLancamento As DateTime,
                                                                 UsaContaTesouro As Boolean,
                                                                 Pacote As List(Of DALDTOs.DTOLancamentoContaPOC))

        Dim origem = OrigemLancamento.FCREQMATE
        ' Built once per call because it depends only on the year, while the rubric maps below
        ' depend on each row's source and are rebuilt per row.
        Dim MapaFontes16 As Dictionary(Of String, String) = MapeadorLancamentosPoc.BuildMapaFontesFinanciamentoReceitaContas_2016(dataLancamento.Year)
        Dim MapaRubricas As Dictionary(Of String, String())

        For Each r In rows

            Dim fonteFinanciamento = DataRows.Try(Of String)(r, "FonteFinanciamento", "0")
            MapaRubricas = MapeadorLancamentosPoc.BuildMapaRubricasReceitaContas(fonteFinanciamento, dataLancamento.Year)
            Dim MapaRubricasEC5 As Dictionary(Of String, String()) = MapeadorLancamentosPoc.BuildMapaRubricasReceitaColuna5(dataLancamento.Year, fonteFinanciamento, Nothing)

            Dim rubrica = DataRows.Try(Of String)(r, "Rubrica", "")
            Dim isReceita As Boolean = rubrica.StartsWith("11")
            Dim descricao As String = origem.NomeLongo & " - " & rubrica

            ' Infos da DESPESA
            Dim contaPocDespesa As String = ""
            Dim contaPocReceita As New List(Of String)
            Dim rubricasDespesaEC5 As New List(Of String)
            Dim Fonte16 As String = ""

            ' Only the expense account is chosen here, with the same pairs as the balance guide
            ' variant; an unlisted source leaves it empty.
            Select Case fonteFinanciamento
                Case "111", "153"
                    contaPocDespesa = If(isReceita, "268321", "268311")
                Case "119"
                    contaPocDespesa = If(isReceita, "268327", "268317")
                Case "121"
                    contaPocDespesa = If(isReceita, "268326", "268316")
                Case "123", "123019"
                    contaPocDespesa = If(isReceita, "268322", "268312")
                Case "129", "129019"
                    contaPocDespesa = If(isReceita, "268325", "268315")
                Case "242", "242019"
                    contaPocDespesa = If(isReceita, "268323", "268313")
                Case "280"
                    contaPocDespesa = If(isReceita, "268324", "268314")
            End Select

            ' Infos da RECEITA
            Dim tmp As String()

            ' An unmapped prefix gives an empty array, so no revenue account is added.
            tmp = MapaRubricas.Try(rubrica.Substring(0, 11), New String() {})

            If rubrica.StartsWith("06.03.07.99") And fonteFinanciamento = "123" Then
                ' Caso Especial:
                ' Este caso só pode vir para a rubrica 151, logo podemos retornar ao mapeamento inicial
                Dim CasoEspecial = tmp.FirstOrDefault
                ' An empty mapping leaves tmp as it is.
                If CasoEspecial IsNot Nothing Then
                    tmp = New String() {CasoEspecial}
                End If
            End If

            If rubrica.StartsWith("07.01.99.99") And fonteFinanciamento = "123" Then
                ' Caso Especial:
                ' Este caso só pode vir para a rubrica 14, logo podemos retornar ao mapeamento inicial
                tmp = New String() {"71119"}
            End If

            For Each rr In tmp
                ' Without the treasury account every mapped code starting with 741 is moved to the
                ' 742 family, e.g. 74111 becomes 74211.
                If Not UsaContaTesouro And rr.StartsWith("741") Then
                    rr = rr.Replace("741", "742")
                End If

                contaPocReceita.Add(rr)
            Next


            tmp = MapaRubricasEC5.Try(rubrica.Substring(0, 11), New String() {})
            For Each rr In tmp
                rubricasDespesaEC5.Add(rr)
            Next

            ' Fonte16 stays empty when the source has no entry in the map.
            If (MapaFontes16.ContainsKey(fonteFinanciamento)) Then
                Fonte16 = MapaFontes16(fonteFinanciamento)
            End If

            ' The row's Valor becomes the amount of the lines added to Pacote.
            MapeadorLancamentosPoc.BuildPacoteRequisicaoGuiasReceita(Pacote,
                                                                       idFolhaCofre, idRequisicao, origem,
                                                                       contaPocDespesa, contaPocReceita,
                                                                       rubricasDespesaEC5, Fonte16,
                                                                       DataRows.Try(Of Double)(r, "Valor", 0),
                                                                       dataLancamento, descricao)

        Next
    End Sub

    ''' <summary>
    ''' The same identifier that ChildRun writes after its prefix in CreatedBy.
    ''' </summary>
    Public Overrides Function Version() As String
        Return "2012.169"
    End Function

    ''' <summary>
    ''' Returns a fixed timestamp for this step through IUpdateBD.
    ''' </summary>
    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2016, 10, 17, 16, 20, 0)
        End Get
    End Property

    ''' <summary>
    ''' Run only forwards to the base MotherRun; the work of this step sits in ChildRun.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
End Class

Class Cont_2012170
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Adds two INT columns to M_Encargo through the helper's CriaCampo, passing "0" as the fourth
    ''' argument for both.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)

        CriaCampo("FK_EncargoEstornado", "M_Encargo", "INT", "0")
        CriaCampo("FK_EncargoSaseEstornado", "M_Encargo", "INT", "0")
    End Sub

    Public Overrides Function Version() As String
        Return "2012.170"
    End Function

    ''' <summary>
    ''' Returns a fixed timestamp for this step through IUpdateBD.
    ''' </summary>
    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2016, 11, 7, 12, 20, 0)
        End Get
    End Property

    ''' <summary>
    ''' Forwards to the base MotherRun, like the other steps.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
End Class

Class Cont_2012171
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    ''' <summary>
    ''' Creates two tables through CriaTabela, each described by a map of column name to SQL type;
    ''' Dictionary.Add throws on a repeated key, so a table cannot list the same column twice.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)

        Dim Pfields As New Dictionary(Of String, String)

        Pfields.Add("FK_Encargo", "INT")                    'id do movimento
        Pfields.Add("EncargoDoSASE", "BIT")
        Pfields.Add("NIFForn", "VARCHAR(50)")
        Pfields.Add("NomeFornecedor", "VARCHAR(255)")
        Pfields.Add("NumAtividade", "INT")                  'para a SASE
        Pfields.Add("ClEconomica", "VARCHAR(50)")           'para a SASE
        Pfields.Add("AnoEconomico", "INT")
        Pfields.Add("DataRDF", "DATETIME")

        CriaTabela("M_CompromissosInventario", Pfields, "")

        ' A new dictionary is needed so the second table does not also get the columns of the
        ' first.
        Pfields = New Dictionary(Of String, String)

        Pfields.Add("FK_CompromissosInventario", "INT")
        Pfields.Add("PK_EncargoProduto", "INT")
        Pfields.Add("ClPatrimonial", "VARCHAR(50)")
        Pfields.Add("NumInv", "INT")
        Pfields.Add("FkInv", "INT")

        ' FK_CompromissosInventario is a plain INT here, so nothing in this call links it to the
        ' first table.
        CriaTabela("M_CompromissosInventarioValores", Pfields, "")

    End Sub

    Public Overrides Function Version() As String
        Return "2012.171"
    End Function

    ''' <summary>
    ''' Returns a fixed timestamp for this step through IUpdateBD.
    ''' </summary>
    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2016, 11, 10, 15, 20, 0)
        End Get
    End Property

    ''' <summary>
    ''' Forwards to the base MotherRun, like the other steps.
    ''' </summary>
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MyBase.MotherRun(pkEscola)
    End Sub
End Class
