' Stands in for the DesempenhoOrcamentalService members its callers use.
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Collections
Namespace DAL
    Partial Public Class DesempenhoOrcamentalService

        ''' <summary>
        ''' Guia lists for the current and previous year, one with every guia and one with the
        ''' requisição de fundos guias. They are instance fields, so their contents persist across
        ''' calls on the same service object.
        ''' </summary>
        Private _LstGuiasTodas As List(Of DTOGuias)
        Private _LstGuiasTodasAnoAnterior As List(Of DTOGuias)
        Private _LstGuiasReqFundos As List(Of DTOGuias)
        Private _LstGuiasReqFundosAnterior As List(Of DTOGuias)

        ''' <summary>
        ''' Linhas da receita da demonstração do desempenho orçamental, pela ordem de impressão: saldo de gerência anterior ([1], devolução,
        ''' saldo devolvido por terceiras, tesouraria [A]), as rubricas R1 a R13 (contas 017) e os totais [2], [3], [4] e tesouraria [B].
        ''' Feita como a da despesa (GetDemonstracaoDesempenhoOrcamentalDespesa) com os cálculos da receita que estão nesta classe.
        ''' </summary>
        Private Function GetDemonstracaoDesempenhoOrcamentalReceita(IdEscola As Integer, AnoEconomico As Integer, UsaASE As Boolean,
                                                            CarregarAnoAnterior As Boolean,
                                                            LancamentosAnoAnterior As List(Of DTOLancamentoContaPOC),
                                                            DataInicio As DateTime, DataFim As DateTime) As List(Of DTODesempenhoOrcamental)
            ' Lines are appended in print order and returned as built, so the order of the Add
            ' calls below is the order of the statement.
            Dim LstDtos As New List(Of DTODesempenhoOrcamental)
            ' Sem o ano anterior (CarregarAnoAnterior False) as suas listas ficam vazias e os seus valores a zero.
            If _LstBalAnterior Is Nothing Then _LstBalAnterior = New List(Of DTOBalancete)
            ' Both previous-year guia lists are defaulted to empty, so later lookups over them
            ' find nothing instead of failing on Nothing.
            If _LstGuiasSemReqFundosAnterior Is Nothing Then _LstGuiasSemReqFundosAnterior = New List(Of DTOGuias)
            If _LstGuiasReqFundosSemDataPagamentoAnoAnterior Is Nothing Then _LstGuiasReqFundosSemDataPagamentoAnoAnterior = New List(Of DTOGuias)
            'Carregar Lista Fonte Financiamento
            Dim dcFFSfinanciamentos As Dictionary(Of String, List(Of String)) = FFService.GetDcCodigoListaFonteFinanciamento(AnoEconomico, AnoEconomico >= 2021)
            ' The dictionary must hold the keys "RP", "RG" and "UE", since a missing key makes the
            ' indexer throw. Each list holds the funding-source codes that feed one of the three
            ' amount columns of every line.
            Dim LstFFRP = dcFFSfinanciamentos("RP")
            Dim LstFFRG = dcFFSfinanciamentos("RG")
            Dim LstFFUE = dcFFSfinanciamentos("UE")
            ' Contas 0725 das fontes 121 e 288 do ano anterior (as de GetValoresDesempenhoOrcamental e CalculaDevoluSaldoOperOrcamentais).
            Dim LstFFAnoAnterior = {"0725" & Left(FFService.GetFF_121(AnoEconomico - 1, String.Empty), 3), "0725" & Left(FFService.GetFF_288(AnoEconomico - 1, String.Empty), 3)}.ToList

            'Saldo de gerência anterior
            Dim TotalGuias = CalculaDevoluSaldoOperOrcamentais(AnoEconomico, LstFFRP, LstFFRG, LstFFUE)
            ' Only the previous-year treasury values on 0725 accounts are passed to the
            ' budget-operations calculation.
            Dim LstValores0725 = _LstValoresOperacoesTesourariaAnterior.FindAll(Function(x) x.DadosConta._CodigoConta.StartsWith("0725"))
            ' TotalGuias is computed first because the saldo-de-gerência line and the devolução
            ' line both use it.
            Dim ValoresOO1 = CalculaOperacoesOrcamentais1(IdEscola, AnoEconomico, LstValores0725, LstFFRP, LstFFRG, LstFFUE, LstFFAnoAnterior, TotalGuias)

            ' Paid balance-return guias of the current year. Further down they are split per
            ' column by matching them against each funding-source list.
            Dim DcGuiasRepSaldos = GetGuiasRepSaldoRequisicaoFundosPaga(AnoEconomico, IdEscola)
            Dim TotalRecebSaldoDevolvidoAnt As Double = 0
            ' The previous-year figure is one rounded total over every funding source, and stays 0
            ' unless CarregarAnoAnterior is set.
            If CarregarAnoAnterior Then TotalRecebSaldoDevolvidoAnt = UtilService.Arredonda(GetGuiasRepSaldoRequisicaoFundosPaga(AnoEconomico - 1, IdEscola).Values.Sum, 2)

            ' Tesouraria [A]: saldo de abertura das operações de tesouraria (Coluna 6 e D. Vencimentos do balancete; de 2019, saldos iniciais das 07).
            Dim LstBalTesouraria = _LstBal.FindAll(Function(x) x.Nome_Rubrica.IsIn("Coluna 6", "D. Vencimentos"))
            ' The year picks the source. With AnoEconomico 2019 or later the values come from the
            ' 07 opening balances. With 2018 they come from the balancete rows "Coluna 6" and "D.
            ' Vencimentos".
            Dim ValoresTesA As TotaisLinha
            If AnoEconomico >= 2019 Then
                ' Accounts whose code starts with 0719 or 0729 are dropped from the 07 opening
                ' balances.
                Dim LstSaldosIniciais07 = GetValoresDesempenhoOrcamental(IdEscola, AnoEconomico, "07", True, DataInicio, DataFim).FindAll(Function(x) Not x.DadosConta._CodigoConta.StartsWithAny({"0719", "0729"}.ToList))
                Dim LstSaldosIniciais07Ant As New List(Of DTODesempenhoOrcamental.ValoresConta)
                ' The previous year is always read over its whole calendar year, 1 January to 31
                ' December, whatever DataInicio and DataFim are.
                If CarregarAnoAnterior Then LstSaldosIniciais07Ant = GetValoresDesempenhoOrcamental(IdEscola, AnoEconomico - 1, "07", True, New Date(AnoEconomico - 1, 1, 1), New Date(AnoEconomico - 1, 12, 31)).FindAll(Function(x) Not x.DadosConta._CodigoConta.StartsWithAny({"0719", "0729"}.ToList))
                ValoresTesA = GetSaldoAnteriorColuna6(LstSaldosIniciais07, LstSaldosIniciais07Ant, LstFFRP, LstFFRG, LstFFUE)
            Else
                ' The pre-2019 previous-year total sums Saldo_AnoAnterior of the same two
                ' balancete rows in _LstBalAnterior, rounded to 2 decimals.
                Dim TotalAnt As Double = 0
                If CarregarAnoAnterior Then TotalAnt = UtilService.Arredonda(_LstBalAnterior.FindAll(Function(x) x.Nome_Rubrica.IsIn("Coluna 6", "D. Vencimentos")).Sum(Function(x) x.Saldo_AnoAnterior), 2)
                ' Each column sums the balancete rows of its funding-source list, and the fourth
                ' amount is fixed at 0.
                ValoresTesA = New TotaisLinha(GetSaldoAnteriorColuna6LstFF(LstBalTesouraria, LstFFRP), GetSaldoAnteriorColuna6LstFF(LstBalTesouraria, LstFFRG), GetSaldoAnteriorColuna6LstFF(LstBalTesouraria, LstFFUE), 0, TotalAnt)
            End If
            ' The fundos alheios amount of treasury [A] is computed apart from the per-source
            ' columns and goes into the same line.
            Dim TotalFundosAlheiosA = GetTotalFundosAlheiosOperacoesTesouraria(IdEscola, AnoEconomico, DataInicio, DataFim)

            ' The heading is created with every amount at zero. The whole list is handed to
            ' AtualizaTotaisLinhasPrincipais at the end.
            LstDtos.Add(DTODesempenhoOrcamental.CriaLinhaRecebSemTipo(CodRubrica.SaldoGerenciaAnterior, 0, 0, 0, 0, 0, 0, New DTODesempenhoOrcamental.Formatacao(True, 3, True), False, ""))
            LstDtos.Add(DTODesempenhoOrcamental.CriaLinhaRecebSemTipo(CodRubrica.OperacoesOrcamentais1, ValoresOO1.TotalRP, ValoresOO1.TotalRG, ValoresOO1.TotalUE, 0, ValoresOO1.TotalFundosA, ValoresOO1.TotalAnt, New DTODesempenhoOrcamental.Formatacao(False, 4, True), False, ""))
            ' This line shows the same TotalGuias values that were fed into the budget-operations
            ' calculation above.
            LstDtos.Add(DTODesempenhoOrcamental.CriaLinhaRecebSemTipo(CodRubrica.DevoluSaldoOperOrcamentais, TotalGuias.TotalRP, TotalGuias.TotalRG, TotalGuias.TotalUE, 0, TotalGuias.TotalFundosA, TotalGuias.TotalAnt, New DTODesempenhoOrcamental.Formatacao(False, 4, True), False, ""))
            ' Fundos alheios is 0 on this line, and the previous-year column is the single total
            ' computed above.
            LstDtos.Add(DTODesempenhoOrcamental.CriaLinhaRecebSemTipo(CodRubrica.RecebimentoSaldoDevolvidoEntidadesTerceiras, GetSaldoGuiasRepSaldosLstFF(DcGuiasRepSaldos, LstFFRP), GetSaldoGuiasRepSaldosLstFF(DcGuiasRepSaldos, LstFFRG), GetSaldoGuiasRepSaldosLstFF(DcGuiasRepSaldos, LstFFUE), 0, 0, TotalRecebSaldoDevolvidoAnt, New DTODesempenhoOrcamental.Formatacao(False, 4, True), False, ""))
            LstDtos.Add(DTODesempenhoOrcamental.CriaLinhaRecebSemTipo(CodRubrica.OperacoesTesourariaA, ValoresTesA.TotalRP, ValoresTesA.TotalRG, ValoresTesA.TotalUE, 0, TotalFundosAlheiosA, ValoresTesA.TotalAnt, New DTODesempenhoOrcamental.Formatacao(False, 4, True), False, ""))

            'Carrega Lista Rubricas
            Dim dcMapeadorCorrespondenciaReceita = SNCOrcamentoService.GetMapeadorOrcReceitaClassif(IdEscola, AnoEconomico, True)

            'Carrega Valores (recebimentos: contas 017); o ano anterior 2017 vem do orçamento, como na despesa
            Dim LstValoresAnoAnt As New List(Of DTODesempenhoOrcamental.ValoresConta)
            ' The previous year's budget replaces postings when that year is 2017. For
            ' AnoEconomico 2018 the budget is read; for 2019 the 017 postings of 2018 are read.
            If CarregarAnoAnterior Then
                If AnoEconomico - 1 = 2017 Then
                    LstValoresAnoAnt = GetValoresDesempOrcamPeloOrcamentoRec(IdEscola, AnoEconomico - 1, UsaASE)
                Else
                    LstValoresAnoAnt = GetValoresDesempenhoOrcamental(IdEscola, AnoEconomico - 1, "017", False, New DateTime(AnoEconomico - 1, 1, 1), New DateTime(AnoEconomico - 1, 12, 31))
                End If
            End If
            ' Only the current year is limited to the DataInicio–DataFim period.
            Dim LstValoresAnoEco = GetValoresDesempenhoOrcamental(IdEscola, AnoEconomico, "017", False, DataInicio, DataFim)

            'Agrupar por rubrica para ter apenas 1 linha por cada
            Dim dcValoresLinhaAnoEco = DTODesempenhoOrcamental.ValoresConta.GetDcValoresPorClEconomica(LstValoresAnoEco)
            ' Both years are grouped by economic classification, so each LstCE entry can be looked
            ' up directly.
            Dim dcValoresLinhaAnoAnt = DTODesempenhoOrcamental.ValoresConta.GetDcValoresPorClEconomica(LstValoresAnoAnt)

            ' This holds the key of the previous iteration. Section lines are therefore inserted
            ' before the rubric that follows R7 or R11. When R11 is the last key, the effective
            ' and non-effective totals are never added.
            Dim UltimoTituloSeccao As String = ""
            ' The first section heading goes in before the loop, because no preceding key can
            ' trigger it.
            LstDtos.Add(New DTODesempenhoOrcamental("", "Receita corrente", 0, 0, 0, 0, 0, 0, New DTODesempenhoOrcamental.Formatacao(True, 3, False),
                                                    False, "", DTODesempenhoOrcamental.TipoMapa.Recebimento, SNCOrcamentoService.TipoReceitaDespesa.Nenhum))
            For Each CodRub In dcMapeadorCorrespondenciaReceita.Keys
                ' Os totais da receita efetiva e não efetiva ficam entre R11 e os ativos/passivos financeiros (R12, R13).
                If UltimoTituloSeccao = "R11" Then
                    ' These two total lines are created empty, like the other heading totals.
                    LstDtos.Add(DTODesempenhoOrcamental.CriaLinhaRecebSemTipo(CodRubrica.ReceitaEfetiva2, 0, 0, 0, 0, 0, 0, New DTODesempenhoOrcamental.Formatacao(True, 3, True), False, ""))
                    LstDtos.Add(DTODesempenhoOrcamental.CriaLinhaRecebSemTipo(CodRubrica.ReceitaNaoEfetiva3, 0, 0, 0, 0, 0, 0, New DTODesempenhoOrcamental.Formatacao(True, 3, True), False, ""))
                End If
                If UltimoTituloSeccao = "R7" Then
                    ' With keys R7 then R8, processing R8 inserts "Receita de capital" before R8's
                    ' title.
                    LstDtos.Add(New DTODesempenhoOrcamental("", "Receita de capital", 0, 0, 0, 0, 0, 0, New DTODesempenhoOrcamental.Formatacao(True, 3, False),
                                                            False, "", DTODesempenhoOrcamental.TipoMapa.Recebimento, SNCOrcamentoService.TipoReceitaDespesa.Nenhum))
                End If
                UltimoTituloSeccao = CodRub
                Dim RubricaCorresp = dcMapeadorCorrespondenciaReceita(CodRub)
                Dim LinhaTit = New DTODesempenhoOrcamental(RubricaCorresp.Codigo, RubricaCorresp.Codigo & " " & RubricaCorresp.Descricao, 0, 0, 0, 0, 0, 0, DTODesempenhoOrcamental.Formatacao.GetDefault,
                                                           RubricaCorresp.LinhaPrincipal, "", DTODesempenhoOrcamental.TipoMapa.Recebimento, RubricaCorresp.Tipo)
                Dim Identacao As Integer = 0
                If Not RubricaCorresp.LinhaPrincipal Then
                    ' Indentation comes from the code length. A non-main code "R1.1" gets 4 − 2 =
                    ' 2, while a one-character code would give −1 and is clamped to 0. Its
                    ' classification lines get one more level.
                    Identacao = RubricaCorresp.Codigo.Length - 2
                    If Identacao < 0 Then Identacao = 0
                End If
                LinhaTit.AplicaFormatacao(False, Identacao)
                Dim lstValoresLinhaFinal = New List(Of DTODesempenhoOrcamental)
                For Each Rubrica As String In RubricaCorresp.LstCE
                    ' A classification missing in a year falls back to an empty list.
                    Dim ValoresLinhaAno = dcValoresLinhaAnoEco.Try(Rubrica, New List(Of DTODesempenhoOrcamental.ValoresConta))
                    Dim ValoresLinhaAnoAnt = dcValoresLinhaAnoAnt.Try(Rubrica, New List(Of DTODesempenhoOrcamental.ValoresConta))
                    ' Skipping when both years are empty guarantees that one of the lists has an
                    ' element, which the description lookup below relies on.
                    If ValoresLinhaAno.Count = 0 And ValoresLinhaAnoAnt.Count = 0 Then Continue For
                    ' Recebimentos: débito menos crédito das 017 (o lado contrário das 028 da despesa).
                    Dim ValoresLinhaAnoFF As Double = DTODesempenhoOrcamental.ValoresConta.CalculaValorLstFF(ValoresLinhaAno, LstFFRP, True)
                    Dim ValoresLinhaAnoFG As Double = DTODesempenhoOrcamental.ValoresConta.CalculaValorLstFF(ValoresLinhaAno, LstFFRG, True)
                    Dim ValoresLinhaAnoUE As Double = DTODesempenhoOrcamental.ValoresConta.CalculaValorLstFF(ValoresLinhaAno, LstFFUE, True)
                    ' Previous-year values are not split by funding source. For example, debit
                    ' 150.25 and credit 50 give 100.25.
                    Dim TotalAnoAnterior As Double = UtilService.Arredonda(ValoresLinhaAnoAnt.Sum(Function(x) x.ValorDebito - x.ValorCredito), 2)
                    Dim Descricao As String = ""
                    ' The current year's account description is preferred, falling back to the
                    ' previous year's.
                    If ValoresLinhaAno.Count > 0 Then Descricao = ValoresLinhaAno(0).DadosConta._DescricaoConta Else Descricao = ValoresLinhaAnoAnt(0).DadosConta._DescricaoConta
                    Dim LinhaRubrica = New DTODesempenhoOrcamental(RubricaCorresp.Codigo, Rubrica & " " & Descricao, ValoresLinhaAnoFF, ValoresLinhaAnoFG, ValoresLinhaAnoUE, 0, 0, TotalAnoAnterior,
                                                                   DTODesempenhoOrcamental.Formatacao.GetDefault, False, Rubrica, DTODesempenhoOrcamental.TipoMapa.Recebimento, RubricaCorresp.Tipo)
                    ' Lines without values are dropped, so they neither print nor count in the
                    ' title's totals.
                    If Not LinhaRubrica.TemValores Then Continue For
                    LinhaRubrica.AplicaFormatacao(False, Identacao + 1)
                    lstValoresLinhaFinal.Add(LinhaRubrica)
                Next
                ' The title's amounts are summed from the kept classification lines only. The
                ' title is added even when no line survives.
                DTODesempenhoOrcamental.SomaTotaisLinha(LinhaTit, lstValoresLinhaFinal)
                LstDtos.Add(LinhaTit)
                LstDtos.AddRange(lstValoresLinhaFinal)
            Next
            ' Soma [4] is created empty like the other total lines.
            Dim LinhaSoma4 = DTODesempenhoOrcamental.CriaLinhaRecebSemTipo(CodRubrica.Soma4, 0, 0, 0, 0, 0, 0, New DTODesempenhoOrcamental.Formatacao(True, 3, True), False, "")
            LstDtos.Add(LinhaSoma4)

            ' Tesouraria [B]: como a [C] da despesa, com as 0715.
            Dim ValoresOt = CalculaOperacoesTesourariaB_fundosAlheios(AnoEconomico)
            ' The funding-source columns start at zero. CalculaOperacoesTesouraria is then given
            ' the line itself, with the three lists, before the line is added.
            Dim linhaOperacoesTesourariaB = DTODesempenhoOrcamental.CriaLinhaRecebSemTipo(CodRubrica.OperacoesTesourariaB, 0, 0, 0, 0, ValoresOt.TotalFundosA, ValoresOt.TotalAnt, New DTODesempenhoOrcamental.Formatacao(True, 3, True), False, "")
            CalculaOperacoesTesouraria(linhaOperacoesTesourariaB, LstFFRP, LstFFRG, LstFFUE, AnoEconomico)
            LstDtos.Add(linhaOperacoesTesourariaB)

            ' This runs after every line is in the list, so it can see all the lines it totals.
            AtualizaTotaisLinhasPrincipais(LstDtos, AnoEconomico)

            Return LstDtos
        End Function

    End Class
End Namespace
