' Builds the payment-side closing balance lines for a fixed set of financing-source (FF) codes in
' the cash-flow map, and checks the balancete totals per FF against the payment and receipt maps.
' Pagamentos_ProcessaReceitasPropriasPosseServico collects candidate FF codes from four inputs and
' keeps only a hard-coded list of them. For each kept code it then sums balancete rubrics,
' column-5 initial balances, manually changed revenue and compensating guias into two output
' lines. CheckSaldosFFCorretosBalancete queries the balancete grouped by FF and compares it with
' lines already present in both DTOFluxosCaixa objects. It returns readable error text only for
' FFs whose rounded totals differ.
Imports System.Data.SqlClient
Imports System.Web
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Collections
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.SQL
Imports SubSonic
Imports SubSonic.Utilities

Namespace DAL
Partial Public Class MapasFluxoService

    ''' <summary>
    ''' Returns two lines, current and capital, for each kept FF code. When ReceitasComoOpTesouraria
    ''' is True, only balancete rubrics feed the amounts. Ano is passed to every FFService.GetFF_*
    ''' call, so the accepted codes depend on the year.
    ''' </summary>
    Private Function Pagamentos_ProcessaReceitasPropriasPosseServico(ByVal Lst As List(Of DTOBalancete), ByVal SaldoInicialCol5 As List(Of DTOColunas), ByVal RecNCobradas As List(Of DadosGeraisRubrica),
                                                                     ByVal GuiasCompReceita As List(Of DadosGuias), ByVal ReceitasComoOpTesouraria As Boolean, ByVal Ano As Integer) As List(Of DTOFluxosCaixa.Linha)

        Dim res As New List(Of DTOFluxosCaixa.Linha)

        ' Reassigned only inside the balancete branch for each FF and added there straight away,
        ' so no value carries over from one FF to the next.
        Dim aReceberAcumulado As Decimal

        '
        ' Listar todas as FFs / repartições 
        ' quando as Fontes de Financiamento são todas Repartição de Desenvolvimento = sem sufixo
        '
        Dim RepartsDistinctAux As List(Of String)

        ' Junta todas as FF e reparticoes (112/0XX, 113/0XX, 113, 118, 118/0XX, 119/0XX, 121/0XX, 121, 123/0XX, 123, 128, 128/0xx, 129/0XX, 129 etc)
        RepartsDistinctAux = (From x In Lst Select x.Nome_FonteFinanc).Distinct.ToList

        ' Adiciona Reparticoes do sector de receita alterados manualmente
        RepartsDistinctAux.AddRange((From x In RecNCobradas Select x.FF).Distinct.ToList)

        ' Adiciona Reparticoes criadas para guias de pagamento em conta de receita
        RepartsDistinctAux.AddRange((From x In GuiasCompReceita Select x.FF).Distinct.ToList)

        ' With ReceitasComoOpTesouraria set, FFs that appear only in the column-5 initial balances
        ' never become candidates. Their values are also skipped further down.
        If Not ReceitasComoOpTesouraria Then
            ' Adiciona FFs a partir do saldo incial da coluna5: sincronizações de orçamento (Ex: 112/016, 0XX, etc)
            RepartsDistinctAux.AddRange((From x In SaldoInicialCol5 Select x._FF).Distinct.ToList)
        End If

        ' Distincts
        RepartsDistinctAux = RepartsDistinctAux.Distinct.ToList

        ' Acts as a whitelist: any candidate code not tested below is dropped. The order of these
        ' tests sets the order of the output lines. Matching is by exact string equality, so the
        ' code and its suffix must match fully.
        Dim RepartsDistinct As New List(Of String)
        ' So adiciona as FFs que existirem
        If RepartsDistinctAux.Contains(FFService.GetFF_111(Ano, "")) Then RepartsDistinct.Add(FFService.GetFF_111(Ano, ""))
        If RepartsDistinctAux.Contains(FFService.GetFF_113(Ano, "")) Then RepartsDistinct.Add(FFService.GetFF_113(Ano, ""))
        If RepartsDistinctAux.Contains(FFService.GetFF_119(Ano, "")) Then RepartsDistinct.Add(FFService.GetFF_119(Ano, ""))
        If RepartsDistinctAux.Contains(FFService.GetFF_121(Ano, "")) Then RepartsDistinct.Add(FFService.GetFF_121(Ano, ""))
        If RepartsDistinctAux.Contains(FFService.GetFF_121(Ano, "019")) Then RepartsDistinct.Add(FFService.GetFF_121(Ano, "019"))
        If RepartsDistinctAux.Contains(FFService.GetFF_123(Ano, "")) Then RepartsDistinct.Add(FFService.GetFF_123(Ano, ""))
        If RepartsDistinctAux.Contains(FFService.GetFF_123(Ano, "019")) Then RepartsDistinct.Add(FFService.GetFF_123(Ano, "019"))
        If RepartsDistinctAux.Contains(FFService.GetFF_129(Ano, "")) Then RepartsDistinct.Add(FFService.GetFF_129(Ano, ""))
        If RepartsDistinctAux.Contains(FFService.GetFF_129(Ano, "019")) Then RepartsDistinct.Add(FFService.GetFF_129(Ano, "019"))
        If RepartsDistinctAux.Contains("242") Then RepartsDistinct.Add("242")
        If RepartsDistinctAux.Contains("242019") Then RepartsDistinct.Add("242019")
        If RepartsDistinctAux.Contains(FFService.GetFF_243(Ano, "")) Then RepartsDistinct.Add(FFService.GetFF_243(Ano, ""))
        If RepartsDistinctAux.Contains(FFService.GetFF_243(Ano, "019")) Then RepartsDistinct.Add(FFService.GetFF_243(Ano, "019"))
        If RepartsDistinctAux.Contains("280") Then RepartsDistinct.Add("280")
        If RepartsDistinctAux.Contains(FFService.GetFF_282(Ano, "")) Then RepartsDistinct.Add(FFService.GetFF_282(Ano, ""))
        If RepartsDistinctAux.Contains(FFService.GetFF_288(Ano, "")) Then RepartsDistinct.Add(FFService.GetFF_288(Ano, ""))
        If RepartsDistinctAux.Contains(FFService.GetFF_288(Ano, "019")) Then RepartsDistinct.Add(FFService.GetFF_288(Ano, "019"))


        ' Para as diversas repartições dum FF (ex: 111/XXX)
        For Each Fonte In RepartsDistinct

            ' The candidate list above was built from Nome_FonteFinanc, while every per-FF filter
            ' here matches on FF or _FF.
            Dim LstByRepartFF = Lst.FindAll(Function(x) x.FF = Fonte)

            Dim LstBYRepSaldoInicial = SaldoInicialCol5.FindAll(Function(x) x._FF = Fonte)

            Dim LstBYRepRecNCobr = RecNCobradas.FindAll(Function(x) x.FF = Fonte)

            Dim LstBYRepGuiCompRec = GuiasCompReceita.FindAll(Function(x) x.FF = Fonte)

            ' Defaults to "017" and switches to "019" for the listed codes or any code ending in
            ' "019". For example, "242019" gets "019" and "280" keeps "017". The suffix only
            ' changes the label text, not the amounts.
            Dim strSufixo As String = "017"
            If Fonte.IsIn({
                FFService.GetFF_119(Ano, ""),
                FFService.GetFF_123(Ano, "019"),
                FFService.GetFF_129(Ano, "019"),
                "242019",
                FFService.GetFF_243(Ano, "019"),
                FFService.GetFF_121(Ano, "019"),
                FFService.GetFF_288(Ano, "019"),
                FFService.GetFF_113(Ano, "")}) _
                OrElse
                Fonte.EndsWith("019") Then
                strSufixo = "019"
            End If

            '
            ' SALDO COM NUMERARIO
            ' -----------------------------------------------------------
            Dim SaldoGerSeguinte As Decimal = 0
            ' With no balancete rows for this FF, the current balance starts at 0. Example: a
            ' rubric starting "06.02.03" with Saldo_Transitar 100 plus one starting "04.03.01"
            ' with 50 gives 150.
            If LstByRepartFF.Count > 0 Then ' If existem dados de balancete

                aReceberAcumulado = LstByRepartFF.FindAll(Function(x) x.Nome_Rubrica.StartsWith("06.02.03") Or x.Nome_Rubrica.StartsWith("04.03.01")).Sum(Function(x) x.Saldo_Transitar)
                SaldoGerSeguinte += aReceberAcumulado

                ' Only for "242" and the unsuffixed 243 code are rubrics starting "01" added on
                ' top of the accumulated receivables.
                If Fonte = "242" OrElse Fonte = FFService.GetFF_243(Ano, "") Then
                    Dim BalConta01 As Decimal = LstByRepartFF.FindAll(Function(x) x.Nome_Rubrica.StartsWith("01")).Sum(Function(x) x.Saldo_Transitar)
                    SaldoGerSeguinte += BalConta01
                End If

            End If
            ' Column-5 balances and manually changed revenue add to the balance, and compensating
            ' guias subtract from it. Example: 150 from the balancete, 200 from column 5, 30 not
            ' collected and 50 in guias gives 150 + 200 + 30 − 50 = 330.
            If Not ReceitasComoOpTesouraria Then

                If LstBYRepSaldoInicial.Count > 0 Then
                    Dim SaldoCol5 As Decimal = LstBYRepSaldoInicial.Sum(Function(y) y.Valor)
                    SaldoGerSeguinte += SaldoCol5
                End If


                If LstBYRepRecNCobr.Count > 0 Then
                    Dim RecNCobrValor As Decimal = LstBYRepRecNCobr.Sum(Function(y) y.Valor)
                    SaldoGerSeguinte += RecNCobrValor
                End If



                ' Compensação Receitas Próprias vs. Conta Pagamento
                If LstBYRepGuiCompRec.Count > 0 Then
                    Dim ValorPagamento As Decimal = LstBYRepGuiCompRec.Sum(Function(y) y.Valor)
                    SaldoGerSeguinte -= ValorPagamento
                End If
            End If

            ' Both value fields hold the same amount formatted "0.00". Left takes the first three
            ' characters, or the whole code if it is shorter. Both lines carry the same
            ' TipoRegisto and the full FF code, so later code can tell them apart only by their
            ' order or their label.
            res.Add(New DTOFluxosCaixa.Linha("", "            FF " & Left(Fonte, 3) & " Correntes - medida " & strSufixo, SaldoGerSeguinte.ToString("0.00"), SaldoGerSeguinte.ToString("0.00"), "", False, DTOFluxosCaixa.TipoRegisto.Pag_SaldoGerSeguinteLstFFRecPropPosseServico, Fonte))


            '
            'SALDO SEM NUMERARIO
            Dim saldo_sem_numerario As Decimal = LstByRepartFF.FindAll(Function(x) x.Nome_Rubrica.StartsWith("11.02.00")).Sum(Function(x) x.Saldo_Transitar)

            ' The capital line uses only rubrics starting "11.02.00" and ignores
            ' ReceitasComoOpTesouraria. It is 0.00 when this FF has no balancete rows.
            res.Add(New DTOFluxosCaixa.Linha("", "            FF " & Left(Fonte, 3) & " Capital - medida " & strSufixo, saldo_sem_numerario.ToString("0.00"), saldo_sem_numerario.ToString("0.00"), "", False, DTOFluxosCaixa.TipoRegisto.Pag_SaldoGerSeguinteLstFFRecPropPosseServico, Fonte))

        Next

        ' Empty when none of the whitelisted codes appear in any input.
        Return res
    End Function

#Region "Check que detecta saldos incorrectos"

    '
    '   CHECK,  que verifica se correspondem SaldosFF do Balancete com os dos débitos/creditos das rubricas da receita.
    '           Se não existir erros, não devolve nada.
    '
    Public Function CheckSaldosFFCorretosBalancete(ByVal IDEscola As Integer, ByVal Ano As Integer, ByVal Mes As Integer, ByVal DtoPagamento As DTOFluxosCaixa, ByVal DtoRecebimento As DTOFluxosCaixa) As List(Of String)
        ' A missing payment or receipt DTO returns the empty list, which reads the same as "no
        ' errors".
        Dim StrErro As New List(Of String)
        Dim StrInc As String
        If DtoPagamento Is Nothing OrElse DtoRecebimento Is Nothing Then Return StrErro

        ' BALANCETE
        StrInc = "SELECT " & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ",     
SUM(" & M_BalanceteDiscriminacao.RequisitadoMesAnteriorColumn.QualifiedName & ") AS ReqAcumulado,
SUM(" & M_BalanceteDiscriminacao.RequisitadoMesColumn.QualifiedName & ") AS ReqMes,
SUM(" & M_BalanceteDiscriminacao.DispendidoMesAnteriorColumn.QualifiedName & ") AS DispAcumulado,
SUM(" & M_BalanceteDiscriminacao.DispendidoMesColumn.QualifiedName & ") AS DispMes,
SUM(" & M_BalanceteDiscriminacao.SaldoAnoAnteriorColumn.QualifiedName & ") AS SaldoAnoAnterior 
, SUM(" & M_BalanceteDiscriminacao.SaldoTransitarColumn.QualifiedName & ") AS SaldoTransitar 
FROM " & Tables.M_BalanceteDiscriminacao & " INNER JOIN 
" & Tables.M_Balancete & " ON " & M_BalanceteDiscriminacao.FK_BalanceteColumn.QualifiedName & " = " & M_Balancete.PK_BalanceteColumn.QualifiedName & " INNER JOIN 
" & Tables.D_FonteFinanciamento & " ON " & M_BalanceteDiscriminacao.FK_FonteFinanciamentoColumn.QualifiedName & " = " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " 
WHERE (" & M_Balancete.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (" & M_BalanceteDiscriminacao.FK_RubricaColumn.QualifiedName & " <> 0) AND (" & M_Balancete.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & M_Balancete.MesColumn.QualifiedName & " = @Mes) 
GROUP BY " & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & "
"
        ' The query returns one row per FF number for the given school, year and month, with
        ' rubric key 0 left out. The values go in as SQL parameters, not as concatenated text.
        Dim dtBalancete As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrInc, SQL.Parameter(Of Integer)("Ano", Ano), {SQL.Parameter(Of Integer)("IDEscola", IDEscola), SQL.Parameter(Of Integer)("Mes", Mes)})
        For Each row As DataRow In dtBalancete.Rows
            ' A null or missing FF number becomes "0". Missing sums become 0 through the Try
            ' defaults.
            Dim FF As String = row.Try(Of String)("NumFonteFinanciamento", "0")
            ' Saldo Balancete
            Dim SaldoBalancete As Decimal = row.Try(Of Decimal)("DispAcumulado", 0D) + row.Try(Of Decimal)("DispMes", 0D) + row.Try(Of Decimal)("SaldoTransitar", 0D)
            ' The balancete side of the receipts check: previous-year balance plus accumulated and
            ' monthly requisitions. SaldoBalancete above is the spent amounts plus the balance to
            ' carry forward.
            Dim ReqBalancete As Decimal = row.Try(Of Decimal)("SaldoAnoAnterior", 0D) + row.Try(Of Decimal)("ReqAcumulado", 0D) + row.Try(Of Decimal)("ReqMes", 0D)

            ' Saldo Pagamento (somador das contas com debito && credito = 0)
            Dim SaldoPagamento As Decimal = 0

            ' Only the unsuffixed 111 FF adds the Val1 of the OE budget-allocation lines.
            If FF = FFService.GetFF_111(Ano, "") Then
                For Each Linha In DtoPagamento.Linhas.Where(Function(x) x.TipoReg = DTOFluxosCaixa.TipoRegisto.Pag_SaldoGerSeguinteDotacoesOrcamentaisOE)
                    SaldoPagamento += CDec(Linha.Val1)
                Next
            End If

            ' Adds the Val2 of every payment line accepted by
            ' FFService.FilterPagamentoCreditoNaoCompensado. CDec raises an exception if a value
            ' does not convert.
            For Each Linha In DtoPagamento.Linhas.Where(AddressOf FFService.FilterPagamentoCreditoNaoCompensado)
                SaldoPagamento += CDec(Linha.Val2)
            Next

            ' Both sides go through UtilService.Arredonda with 2 before subtracting, so only the
            ' rounded results are compared.
            Dim DiferencaSaldo As Decimal = UtilService.Arredonda(SaldoBalancete, 2) - UtilService.Arredonda(SaldoPagamento, 2)

            ' Saldo Recebimento (Credito - Debito)
            Dim SaldoRecebimento As Decimal = 0
            If FF = FFService.GetFF_111(Ano, "") Then
                ' Mirrors the payment side: for the 111 FF, the Val1 of the previous OE balance
                ' lines is added first.
                For Each Linha In DtoRecebimento.Linhas.Where(Function(x) x.TipoReg = DTOFluxosCaixa.TipoRegisto.Rec_SaldoGerAnteriorOE)
                    SaldoRecebimento += CDec(Linha.Val1)
                Next
            End If

            For Each Linha In DtoRecebimento.Linhas.Where(AddressOf FFService.FilterRecebimentoDebitoNaoCompensado)
                SaldoRecebimento += CDec(Linha.Val2)
            Next

            Dim DiferencaReq As Decimal = UtilService.Arredonda(ReqBalancete, 2) - UtilService.Arredonda(SaldoRecebimento, 2)
            ' An FF with no difference adds nothing. Otherwise a header line starting with a line
            ' break comes first, then the receipts block, then the payments block, each only if
            ' its own difference is non-zero.
            If DiferencaSaldo <> 0 OrElse DiferencaReq <> 0 Then
                StrErro.Add(vbCrLf & "» Fonte Financiamento - " & FF & "")

                If DiferencaReq <> 0 Then
                    StrErro.Add("  - Recebimentos : " & UtilService.Arredonda(SaldoRecebimento, 2))
                    StrErro.Add("  - Balancete : " & UtilService.Arredonda(ReqBalancete, 2))
                    ' The trailing line break separates the receipts block from a following
                    ' payments block.
                    StrErro.Add("    - Diferença : " & DiferencaReq & vbCrLf)
                End If

                If DiferencaSaldo <> 0 Then
                    StrErro.Add("  - Pagamentos : " & UtilService.Arredonda(SaldoPagamento, 2))
                    StrErro.Add("  - Balancete : " & UtilService.Arredonda(SaldoBalancete, 2))
                    StrErro.Add("    - Diferença : " & DiferencaSaldo)
                End If
            End If
        Next

        ' One group of lines per mismatched FF, in the row order returned by the query.
        Return StrErro
    End Function

#End Region

End Class
End Namespace
