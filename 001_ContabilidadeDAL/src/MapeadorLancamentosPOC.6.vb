' Turns a material requisition's funding guides into accounting entries appended to a package
' supplied by the caller. For each guide, the two entry methods fetch its itemised balance or
' revenue lines from GuiasService and skip zero amounts. They then pick account codes from the
' financing source, the year, the treasury flag and whether the rubric starts with "11". Those
' codes go to a matching Build method, which appends debit and credit entries made by LancarDebito
' and LancarCredito. Results come back only through the Pacote list, so the caller owns it and
' must pass an existing instance.
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Collections
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.UiExtensions
Imports MilaLia.Core

Partial Public Class MapeadorLancamentosPoc


#Region " Lancamentos: Fase 7-5 "

#Region " Lancamento: Fase 7-5-A "

    ''' <summary>
    ''' Handles guides that carry balances ("RepSaldos"). Each guide is expanded into its per-rubric
    ''' balance lines, and each nonzero line gets its own set of entries worth the full balance.
    ''' Nothing is returned: entries accumulate in Pacote in guide order, then line order.
    ''' </summary>
    Public Shared Sub ParaEntradaRequisicaoMaterial_GuiasRepSaldos(idFolhaCofre As Integer,
                                                idRequisicao As Integer,
                                                LGuias As List(Of DTORequisicaoFundosGuia),
                                                dataLancamento As Date,
                                                UsaContaTesouro As Boolean,
                                                Pacote As List(Of DTOLancamentoContaPOC))

        Dim sIOs As New GuiasService
        Dim ORIGEM = OrigemLancamento.FCREQMATE
        ' Loaded once from idRequisicao, so all guides share the requisition's school and fiscal
        ' year for the balance lookup.
        Dim ImpostoRequisicao As New M_RequisicaoFundos(idRequisicao)

        ' Account selection below uses the calendar year of dataLancamento, while the balance
        ' lookup uses the requisition's AnoEconomico, so the two years can differ.
        Dim Ano As Integer = dataLancamento.Year

        For Each guia As DTORequisicaoFundosGuia In LGuias
            Dim lsaldos As List(Of DTOGuiaDescSaldos) = sIOs.GetListaGuiaDescSaldos(guia.FK_GuiaRepSaldos, ImpostoRequisicao.FK_Escola, ImpostoRequisicao.AnoEconomico, guia.FK_FonteFinanciamento, False)
            ' Zero balances produce no entries at all. Negative balances pass through and are
            ' posted with their sign unchanged.
            For Each sld As DTOGuiaDescSaldos In lsaldos.Where(Function(x) x.Saldo <> 0)

                Dim rubrica As String = sld.Rubrica
                ' Only this flag splits each financing-source case into its two account variants.
                Dim ePassivo As Boolean = rubrica.StartsWith("11")

                Dim ff As String = sld.Num_FF

                ' Every entry for this line shares this description, e.g. the origin's long name,
                ' a dash, then the rubric code.
                Dim hist_pad = ORIGEM.NomeLongo & " - " & rubrica
                Dim Conta1 As String = "" '--Conta Saída
                Dim Conta2 As String = "" '--Despesa
                Dim Conta3 As String = "" '--Passivo
                Dim Conta4 As String = "" '--Conta Entrada
                Dim Conta5 As String = "" '--Passivo cronologico
                Dim ContaTrocoR As String = ""
                Dim ContaTrocoC As String = ""

                ' From 2017 on, the carry accounts come from the official chart for financing
                ' source ff and group "251", once for "Corrente" and once for "Capital". The
                ' Corrente result feeds non-passive lines and the Capital result feeds passive
                ' lines in the cases that set Conta5. Before 2017 those cases use fixed codes
                ' instead.
                If Ano >= 2017 Then
                    Dim MCPR As DTOContas = MapeadorPOC_Oficial.GetContaPocOficial_2017(Ano, "15.01.01.02.10", ff, (New String() {"251"}).ToList(), "Corrente", False)
                    ContaTrocoR = MCPR._CodigoConta 'FF C/C
                    MCPR = MapeadorPOC_Oficial.GetContaPocOficial_2017(Ano, "15.01.01.02.10", ff, (New String() {"251"}).ToList(), "Capital", False)
                    ContaTrocoC = MCPR._CodigoConta 'FF Cap
                End If

                ' ff is compared as a string against each case value in order, and the first match
                ' wins. The FFService values depend on Ano, so the same ff text may land in
                ' different cases in different years.
                Select Case ff
                    Case FFService.GetFF_111(Ano, ""), "153"

                        If (ePassivo) Then
                            Conta3 = "268321"
                            ' Example: a non-passive line in 2018 with UsaContaTesouro true takes
                            ' the other branch, giving Conta3 "268311" and Conta4 "7411121". In
                            ' this case Conta2 and Conta5 stay empty.
                            Conta4 = If(UsaContaTesouro, If(Ano >= 2017, "7411122", "74112"), If(Ano >= 2017, "7421122", "74212"))
                        Else
                            Conta3 = "268311"
                            Conta4 = If(UsaContaTesouro, If(Ano >= 2017, "7411121", "74111"), If(Ano >= 2017, "7421121", "74211"))
                        End If
                        Conta1 = "12111"
                    Case FFService.GetFF_119(Ano, "")
                        Conta2 = "1327"
                        If (ePassivo) Then
                            Conta3 = "268327"
                        Else
                            Conta3 = "268317"
                        End If
                        Conta1 = "12111"

                    ' Here the "113" source shares the accounts of "121". The revenue method below
                    ' groups "113" with "119" instead.
                    Case FFService.GetFF_121(Ano, ""), FFService.GetFF_113(Ano, ""), FFService.GetFF_121(Ano, "019")

                        Conta2 = "1326"
                        If (ePassivo) Then
                            Conta3 = "268326"
                            Conta4 = If(UsaContaTesouro, "74162", "74262")
                            Conta5 = If(Ano >= 2017, ContaTrocoC, "25111151012")
                        Else
                            Conta3 = "268316"
                            Conta4 = If(UsaContaTesouro, "74161", "74261")
                            Conta5 = If(Ano >= 2017, ContaTrocoR, "25111151011")
                        End If
                        Conta1 = "12111"
                    Case FFService.GetFF_123(Ano, ""), FFService.GetFF_123(Ano, "019")

                        Conta2 = "1322"
                        If (ePassivo) Then
                            Conta3 = "268322"
                            Conta4 = If(UsaContaTesouro, "74122", "74222")
                        Else
                            Conta3 = "268312"
                            Conta4 = If(UsaContaTesouro, "74121", "74221")
                        End If
                        Conta1 = "12111"
                    Case FFService.GetFF_129(Ano, ""), FFService.GetFF_129(Ano, "019")

                        Conta2 = "1325"
                        If (ePassivo) Then
                            Conta3 = "268325"
                            Conta4 = If(UsaContaTesouro, "74152", "74252")
                        Else
                            Conta3 = "268315"
                            Conta4 = If(UsaContaTesouro, "74151", "74251")
                        End If
                        Conta1 = "12111"
                    ' The literal "242" and "242019" codes are matched directly, alongside the
                    ' year-dependent 243 values.
                    Case "242", "242019", FFService.GetFF_243(Ano, ""), FFService.GetFF_243(Ano, "019")

                        Conta2 = "1323"
                        If (ePassivo) Then
                            Conta3 = "268323"
                            Conta4 = If(UsaContaTesouro, "74132", "74232")
                            Conta5 = If(Ano >= 2017, ContaTrocoC, "25111151014")
                        Else
                            Conta3 = "268313"
                            Conta4 = If(UsaContaTesouro, "74131", "74231")
                            Conta5 = If(Ano >= 2017, ContaTrocoR, "25111151013")
                        End If
                        Conta1 = "12116"
                    Case "280", "280019", FFService.GetFF_282(Ano, "")
                        Conta2 = "1324"
                        If (ePassivo) Then
                            Conta3 = "268324"
                            Conta4 = If(Ano >= 2017, If(UsaContaTesouro, "7413122", "7423122"), If(UsaContaTesouro, "74142", "74242"))
                            Conta5 = If(Ano >= 2017, ContaTrocoC, "25111151016")
                        Else
                            Conta3 = "268314"
                            Conta4 = If(Ano >= 2017, If(UsaContaTesouro, "7413121", "7423121"), If(UsaContaTesouro, "74141", "74241"))
                            Conta5 = If(Ano >= 2017, ContaTrocoR, "25111151015")
                        End If
                        Conta1 = "12111"
                    ' Conta3, Conta4 and Conta5 match the "280" case, and only Conta2 differs.
                    Case FFService.GetFF_288(Ano, ""), FFService.GetFF_288(Ano, "019")

                        Conta2 = "1328"
                        If (ePassivo) Then
                            Conta3 = "268324"
                            Conta4 = If(Ano >= 2017, If(UsaContaTesouro, "7413122", "7423122"), If(UsaContaTesouro, "74142", "74242"))
                            Conta5 = If(Ano >= 2017, ContaTrocoC, "25111151016")
                        Else
                            Conta3 = "268314"
                            Conta4 = If(Ano >= 2017, If(UsaContaTesouro, "7413121", "7423121"), If(UsaContaTesouro, "74141", "74241"))
                            Conta5 = If(Ano >= 2017, ContaTrocoR, "25111151015")
                        End If
                        Conta1 = "12111"
                    ' An unmatched ff leaves every account empty. The Build call then adds no
                    ' entries for this line.
                    Case Else
                End Select
                ' The accounts are passed shifted by position: local Conta2 fills parameter
                ' Conta1, Conta3 fills Conta2, Conta4 fills Conta3, and Conta5 fills Conta4. In
                ' the 2018 example this yields a credit and a debit on "268311", then a credit on
                ' "7411121".
                BuildPacoteRequisicaoGuiasRepSaldos(Pacote, idFolhaCofre, idRequisicao, ORIGEM, Conta2, Conta3, Conta4, Conta5, Conta1, sld.Saldo, dataLancamento, Descricao:=hist_pad)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Appends up to six entries, each for the full Valor, in a fixed order. An empty account
    ''' string suppresses only the entries for that account.
    ''' </summary>
    Public Shared Sub BuildPacoteRequisicaoGuiasRepSaldos(Pacote As List(Of DTOLancamentoContaPOC),
                            IDFolhaCofre As Integer,
                            IDRequisicao As Integer,
                            Origem As OrigemLancamento,
                            Conta1 As String,
                            Conta2 As String,
                            Conta3 As String,
                            Conta4 As String,
                            Conta5 As String,
                             Valor As Double,
                             DataLancamento As DateTime,
                             Descricao As String
                             )

        If (Conta1 <> "") Then Pacote.Add(LancarDebito(0, IDFolhaCofre, IDRequisicao, 0, Origem, Conta1, Valor, DataLancamento, Descricao))
        ' Conta2 is credited and then debited for the same amount, so its two entries cancel in
        ' total.
        If (Conta2 <> "") Then Pacote.Add(LancarCredito(0, IDFolhaCofre, IDRequisicao, 0, Origem, Conta2, Valor, DataLancamento, Descricao))
        If (Conta2 <> "") Then Pacote.Add(LancarDebito(0, IDFolhaCofre, IDRequisicao, 0, Origem, Conta2, Valor, DataLancamento, Descricao))
        If (Conta3 <> "") Then Pacote.Add(LancarCredito(0, IDFolhaCofre, IDRequisicao, 0, Origem, Conta3, Valor, DataLancamento, Descricao))
        ' Conta4 also gets a credit followed by an equal debit.
        If (Conta4 <> "") Then Pacote.Add(LancarCredito(0, IDFolhaCofre, IDRequisicao, 0, Origem, Conta4, Valor, DataLancamento, Descricao))
        If (Conta4 <> "") Then Pacote.Add(LancarDebito(0, IDFolhaCofre, IDRequisicao, 0, Origem, Conta4, Valor, DataLancamento, Descricao))

    End Sub

#End Region

#Region " Lancamento: Fase 7-5-B "

    ''' <summary>
    ''' Handles revenue guides. Each guide's itemised revenue lines are mapped to accounts through
    ''' rubric lookup tables rather than fixed codes alone. Unlike the balance variant, it takes the
    ''' school and fiscal year directly, and it picks accounts by AnoEconomico instead of the entry
    ''' date.
    ''' </summary>
    Public Shared Sub ParaEntradaRequisicaoMaterial_GuiasReceita(IDEscola As Integer,
                                                                 AnoEconomico As Integer,
                                                                 idFolhaCofre As Integer,
                                                                 idRequisicao As Integer,
                                                                 LGuias As List(Of DTOGuiaReceita),
                                                                 dataLancamento As Date,
                                                                 UsaContaTesouro As Boolean,
                                                                 Pacote As List(Of DTOLancamentoContaPOC))

        Dim sIOs As New GuiasService
        Dim ORIGEM = OrigemLancamento.FCREQMATE
        ' Built once per call and then looked up by ff for each line to find the carry account.
        Dim MapaFF_CONTAS As Dictionary(Of String, String) = BuildMapaFontesFinanciamentoReceitaContas_2016(AnoEconomico)

        For Each guia As DTOGuiaReceita In LGuias
            Dim lrubricas As List(Of DTOGuiasDescriminadas) = sIOs.GetListaGuiaReceitaDescriminada(guia._PKGuia,
                                                                                                   AnoEconomico,
                                                                                                   IDEscola,
                                                                                                   guia._FF,
                                                                                                   guia._DataGuia)
            Dim ff = guia._FF
            ' Both rubric maps depend on the guide's financing source, so they are rebuilt for
            ' every guide but shared by all its lines.
            Dim MapaRubricas_Receita = BuildMapaRubricasReceitaContas(ff, AnoEconomico)
            Dim MapaRubricas_Receita_Complemento = BuildMapaRubricasReceitaColuna5(AnoEconomico, ff, Nothing)
            ' As in the balance variant, zero-value lines are skipped.
            For Each rb As DTOGuiasDescriminadas In lrubricas.Where(Function(x) x.Valor <> 0)

                Dim rubrica As String = rb.ClassEc
                Dim ePassivo As Boolean = rubrica.StartsWith("11")

                Dim hist_pad = ORIGEM.NomeLongo & " - " & rubrica
                Dim Conta1 As String = "" '--Conta Saída
                Dim Conta2 As New List(Of String) '--Despesa
                Dim Conta3 As New List(Of String) '--Passivo
                Dim ContaTroco As String = ""
                Dim lstComplementos As String()
                Dim lstComplementos2 As String()

                ' Only Conta1 is chosen per financing source here. The counterpart accounts come
                ' from the rubric maps further down.
                Select Case ff
                    Case FFService.GetFF_111(AnoEconomico, ""), "153"

                        If (ePassivo) Then
                            Conta1 = "268321"
                        Else
                            Conta1 = "268311"
                        End If
                    Case FFService.GetFF_119(AnoEconomico, ""), FFService.GetFF_113(AnoEconomico, "")

                        If (ePassivo) Then
                            Conta1 = "268327"
                        Else
                            Conta1 = "268317"
                        End If

                    Case FFService.GetFF_121(AnoEconomico, ""), FFService.GetFF_121(AnoEconomico, "019")

                        If (ePassivo) Then
                            Conta1 = "268326"
                        Else
                            Conta1 = "268316"
                        End If

                    Case FFService.GetFF_123(AnoEconomico, ""), FFService.GetFF_123(AnoEconomico, "019")

                        If (ePassivo) Then
                            Conta1 = "268322"
                        Else
                            Conta1 = "268312"
                        End If
                    Case FFService.GetFF_129(AnoEconomico, ""), FFService.GetFF_129(AnoEconomico, "019")

                        If (ePassivo) Then
                            Conta1 = "268325"
                        Else
                            Conta1 = "268315"
                        End If

                    Case "242", "242019", FFService.GetFF_243(AnoEconomico, ""), FFService.GetFF_243(AnoEconomico, "019")

                        If (ePassivo) Then
                            Conta1 = "268323"
                        Else
                            Conta1 = "268313"
                        End If

                    ' "280", "282" and "288" share one account pair here, matching the Conta3
                    ' values that the balance variant uses for those sources.
                    Case "280", FFService.GetFF_282(AnoEconomico, ""), "280019", FFService.GetFF_288(AnoEconomico, ""), FFService.GetFF_288(AnoEconomico, "019")

                        If (ePassivo) Then
                            Conta1 = "268324"
                        Else
                            Conta1 = "268314"
                        End If
                    Case Else
                End Select

                ' The rubric is converted by GetClassifReceitaParaPOC before the lookup, with an
                ' empty array as the fallback. A missing key therefore means no credit accounts
                ' rather than an error.
                lstComplementos = MapaRubricas_Receita.Try(rubrica.GetClassifReceitaParaPOC, New String() {})
                ' For this rubric under source 123, only the first mapped account is kept. If the
                ' lookup found nothing, the empty array stays as is.
                If (rubrica.StartsWith("06.03.07.99") And ff = FFService.GetFF_123(AnoEconomico, "")) Then
                    Dim com As String = lstComplementos.FirstOrDefault()
                    If (Not com Is Nothing) Then lstComplementos = {com}
                End If

                'hardcoded_007.1         *07.01.99.99 - Outras Transferências Financeiras Multigovernamentais	7.1.9.9.99.01.99.00

                If (rubrica.StartsWith("07.01.99.99") And ff = FFService.GetFF_123(AnoEconomico, "")) Then
                    ' Overrides whatever the map returned, so this rubric under source 123 is
                    ' credited to exactly one fixed account.
                    lstComplementos = {"71119"}
                End If

                For Each contaComplemento In lstComplementos
                    ' Without the treasury flag, "741…" codes are switched to their "742…" form,
                    ' e.g. "74121" becomes "74221". Codes with other prefixes are kept unchanged.
                    If (Not UsaContaTesouro And contaComplemento.StartsWith("741")) Then
                        contaComplemento = contaComplemento.Replace("741", "742")
                    End If
                    Conta2.Add(contaComplemento)
                Next
                ' This map is looked up with the same converted rubric key and the same empty
                ' fallback. Its accounts end up both debited and credited in the package.
                lstComplementos2 = MapaRubricas_Receita_Complemento.Try(rubrica.GetClassifReceitaParaPOC, New String() {})
                For Each contaComplemento In lstComplementos2
                    Conta3.Add(contaComplemento)
                Next
                ' When the financing source is not in the map, ContaTroco stays empty and no carry
                ' entry is added.
                If (MapaFF_CONTAS.ContainsKey(ff)) Then ContaTroco = MapaFF_CONTAS(ff)
                BuildPacoteRequisicaoGuiasReceita(Pacote, idFolhaCofre, idRequisicao, ORIGEM, Conta1, Conta2, Conta3, ContaTroco, rb.Valor, dataLancamento, Descricao:=hist_pad)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Emits entries in this fixed sequence, each for the full Valor: debit Conta1, credit each
    ''' Conta2 account, debit each Conta3 account, credit Conta1, debit Conta4, then credit each
    ''' Conta3 account again. With two Conta2 accounts, each one is credited the whole amount.
    ''' </summary>
    Public Shared Sub BuildPacoteRequisicaoGuiasReceita(Pacote As List(Of DTOLancamentoContaPOC),
                            IDFolhaCofre As Integer,
                            IDRequisicao As Integer,
                            Origem As OrigemLancamento,
                            Conta1 As String,
                            Conta2 As List(Of String),
                            Conta3 As List(Of String),
                             Conta4 As String,
                             Valor As Double,
                             DataLancamento As DateTime,
                             Descricao As String
                             )


        ' Conta1 is debited here and credited again below, so when it is set its two entries
        ' cancel in total.
        If (Conta1 <> "") Then Pacote.Add(LancarDebito(0, IDFolhaCofre, IDRequisicao, 0, Origem, Conta1, Valor, DataLancamento, Descricao))
        ' An empty list simply adds nothing. Example: Conta1 "268311", Conta2 {"74221"}, nothing
        ' else gives debit 268311, credit 74221, credit 268311.
        For Each c In Conta2
            Pacote.Add(LancarCredito(0, IDFolhaCofre, IDRequisicao, 0, Origem, c, Valor, DataLancamento, Descricao))
        Next
        For Each c In Conta3
            Pacote.Add(LancarDebito(0, IDFolhaCofre, IDRequisicao, 0, Origem, c, Valor, DataLancamento, Descricao))
        Next
        If (Conta1 <> "") Then Pacote.Add(LancarCredito(0, IDFolhaCofre, IDRequisicao, 0, Origem, Conta1, Valor, DataLancamento, Descricao))

        ' The carry debit is placed before the second pass over Conta3. This keeps it between the
        ' Conta1 credit and the Conta3 credits in the package order.
        If (Conta4 <> "") Then Pacote.Add(LancarDebito(0, IDFolhaCofre, IDRequisicao, 0, Origem, Conta4, Valor, DataLancamento, Descricao))
        For Each c In Conta3
            Pacote.Add(LancarCredito(0, IDFolhaCofre, IDRequisicao, 0, Origem, c, Valor, DataLancamento, Descricao))
        Next

    End Sub
#End Region

#End Region

End Class
