' Computes rows of a budget-performance summary, each returned as a TotaisLinha, from
' trial-balance rows and account movement values held in four private lists. The two treasury
' methods read the prior-period lists to build a destination total, and the current movement list
' to build a rejected total, switching data source at economic year 2019.
' CalculaOperacoesOrcamentais1 nets current and prior balances per funding-source list against
' guide totals, then adds movement values from 2019 and 2021 onward. All four lists must be filled
' before any method runs.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALDTOs.DTODesempenhoOrcamental
Imports EntitiesDAL
Imports MilaLia.Core.Extensions.Collections
Imports LinqToSubSonic
Imports SubSonic
Imports TribunalContasModels

Namespace DAL
    Partial Public Class DesempenhoOrcamentalService

#Region "Declarations"


        ''' <summary>
        ''' Current and prior treasury movement values and trial-balance rows, only read here; a
        ''' Nothing list makes the LINQ queries throw, while an empty one yields zero sums.
        ''' </summary>
        Private _LstValoresOperacoesTesouraria As List(Of ValoresConta)
        Private _LstBal As List(Of DTOBalancete)
        Private _LstBalAnterior As List(Of DTOBalancete)
        Private _LstValoresOperacoesTesourariaAnterior As List(Of ValoresConta)

#End Region

#Region "Methods"
        ''' <summary>
        ''' Returns a line whose fourth value is the rejected amount and fifth the destination
        ''' total; the first three are always zero. Amounts are debit minus credit, the mirror of
        ''' the C variant.
        ''' </summary>
        Private Function CalculaOperacoesTesourariaB_fundosAlheios(anoEconomico As Integer) As TotaisLinha
            Dim listaOrigem = (From c In _LstBalAnterior Where c.Nome_Rubrica = "Coluna 5").ToList
            Dim listaDestino = (From c In _LstBalAnterior Where c.Nome_Rubrica = "Coluna 6").ToList
            Dim listaPagamentosNaoOrcamentais = (From c In _LstBalAnterior Where c.Nome_Rubrica = "D. Vencimentos").ToList

            Dim totalOrigemFundosAlheios = UtilService.Arredonda((From c In listaPagamentosNaoOrcamentais Select c.Saldo_AnoAnterior).Sum, 2)

            Dim lstFundosAlheios = (From c In _LstBalAnterior Where Not c.Nome_Rubrica.IsIn("Coluna 6", "D. Vencimentos")).ToList
            Dim TotalDestinoFundosAlheios As Double = 0
            Dim ValorRestituicoesFundosSoberanos = UtilService.Arredonda((From c In listaDestino Select c.Requisitado_Acumulado + c.Requisitado_Mes).Sum, 2)
            Dim valorRestituicoesD1 = UtilService.Arredonda((From c In listaPagamentosNaoOrcamentais Select c.Requisitado_Acumulado + c.Requisitado_Mes).Sum, 2)
            Dim pagamentos As Double
            Const pagamentosANO_MINIMO = 2019
            ' Before 2019 the destination total comes from prior balance rubrics: Coluna 6
            ' requisitions 100+20, D. Vencimentos 30+0 and Coluna 5 spending 50+5 give 205.
            If anoEconomico < pagamentosANO_MINIMO Then '2019
                pagamentos = UtilService.Arredonda((From c In listaOrigem Select c.Dispendido_Acumulado + c.Dispendido_Mes).Sum, 2)
                TotalDestinoFundosAlheios = UtilService.Arredonda(ValorRestituicoesFundosSoberanos + valorRestituicoesD1 + pagamentos, 2)
            Else
                ' From 2019 prior movements are used instead: a 0715 code with debit 80 and credit
                ' 10 plus a 07191 code with debit 5 gives 75.
                For Each item In _LstValoresOperacoesTesourariaAnterior.Where(Function(x) x.DadosConta._CodigoConta.StartsWithAny({"0715", "07192", "07191"}.ToList))
                    TotalDestinoFundosAlheios += item.ValorDebito - item.ValorCredito
                Next
                TotalDestinoFundosAlheios = UtilService.Arredonda(TotalDestinoFundosAlheios, 2)
            End If
            Dim valorRejeitados As Double = 0

            ' Rejected amounts use only the 07191 and 07192 prefixes and the current period's
            ' movements, whatever the year.
            For Each item In _LstValoresOperacoesTesouraria.Where(Function(x) x.DadosConta._CodigoConta.StartsWithAny({"07192", "07191"}.ToList))
                valorRejeitados += item.ValorDebito - item.ValorCredito
            Next
            valorRejeitados = UtilService.Arredonda(valorRejeitados, 2)

            Return New TotaisLinha(0, 0, 0, valorRejeitados, TotalDestinoFundosAlheios)

        End Function
        ''' <summary>
        ''' Same shape as the B variant, but on the 0725, 07291 and 07292 prefixes with credit minus
        ''' debit, and using spending rather than requisitions for the Coluna 6 and D. Vencimentos
        ''' rubrics.
        ''' </summary>
        Private Function CalculaOperacoesTesourariaC_fundosAlheios(anoEconomico As Integer) As TotaisLinha
            Dim listaOrigem = (From c In _LstBalAnterior Where c.Nome_Rubrica = "Coluna 5").ToList
            Dim listaDestino = (From c In _LstBalAnterior Where c.Nome_Rubrica = "Coluna 6").ToList
            Dim listaPagamentosNaoOrcamentais = (From c In _LstBalAnterior Where c.Nome_Rubrica = "D. Vencimentos").ToList

            Dim TotalDestinoFundosAlheios As Double = 0

            Dim devolucaoD2 = UtilService.Arredonda((From c In listaDestino Select c.Dispendido_Acumulado + c.Dispendido_Mes).Sum, 2)

            Dim devolucaoD1 = UtilService.Arredonda((From c In listaPagamentosNaoOrcamentais Select c.Dispendido_Acumulado + c.Dispendido_Mes).Sum, 2)

            Dim pagamentos As Double
            Const pagamentosANO_MINIMO = 2019
            If anoEconomico < pagamentosANO_MINIMO Then '2019
                pagamentos = UtilService.Arredonda((From c In listaOrigem Select c.Dispendido_Acumulado + c.Dispendido_Mes).Sum, 2)

                TotalDestinoFundosAlheios = UtilService.Arredonda(devolucaoD2 + devolucaoD1 + pagamentos, 2)
            Else
                ' A credit-heavy account raises the total here, the reverse of the B variant.
                For Each item In _LstValoresOperacoesTesourariaAnterior.Where(Function(x) x.DadosConta._CodigoConta.StartsWithAny({"0725", "07292", "07291"}.ToList))
                    TotalDestinoFundosAlheios += item.ValorCredito - item.ValorDebito
                Next
                TotalDestinoFundosAlheios = UtilService.Arredonda(TotalDestinoFundosAlheios, 2)
            End If
            Dim valorRejeitados As Double = 0

            For Each item In _LstValoresOperacoesTesouraria.Where(Function(x) x.DadosConta._CodigoConta.StartsWithAny({"07292", "07291"}.ToList))
                valorRejeitados += item.ValorCredito - item.ValorDebito
            Next
            valorRejeitados = UtilService.Arredonda(valorRejeitados, 2)
            Return New TotaisLinha(0, 0, 0, valorRejeitados, TotalDestinoFundosAlheios)

        End Function
        ''' <summary>
        ''' Builds three funding-source values from the RP, RG and UE code lists and a fifth value
        ''' for prior-year balances; the fourth is always zero. Each value is net of the matching
        ''' total in totalGuias.
        ''' </summary>
        Private Function CalculaOperacoesOrcamentais1(idEscola As Integer, anoEconomico As Integer, lstValores0725 As List(Of ValoresConta), lstFFRP As List(Of String), lstFFRG As List(Of String), lstFFUE As List(Of String), lffAnoAnterior As List(Of String), totalGuias As TotaisLinha) As TotaisLinha
            'Ponto 1- da coluna 4 ou 9 inclui contas gerais (exceto contas rubrica)
            Dim listaPontoUM = (From c In _LstBal Where Not c.Nome_Rubrica.IsIn("Coluna 6", "D. Vencimentos")).ToList
            Dim listaPontoUMAnterior = (From c In _LstBalAnterior Where Not c.Nome_Rubrica.IsIn("Coluna 6", "D. Vencimentos")).ToList

            ' Each value is what GetSaldoAnteriorLstFF yields for its code list minus the
            ' same-source guide total, so 500 with a TotalRP of 120 gives 380.
            Dim valorResumo = UtilService.Arredonda(GetSaldoAnteriorLstFF(listaPontoUM, lstFFRP) - totalGuias.TotalRP, 2)
            Dim valorResumo2 = UtilService.Arredonda(GetSaldoAnteriorLstFF(listaPontoUM, lstFFRG) - totalGuias.TotalRG, 2)
            Dim valorResumo3 = UtilService.Arredonda(GetSaldoAnteriorLstFF(listaPontoUM, lstFFUE) - totalGuias.TotalUE, 2)

            ' Sums Saldo_AnoAnterior over prior rows whose account name starts with any
            ' lffAnoAnterior prefix, then subtracts TotalAnt.
            Dim listaSaldoAnterior = listaPontoUMAnterior.FindAll(Function(x) x.Nome_Conta.StartsWithAny(lffAnoAnterior))
            Dim cddcpp = UtilService.Arredonda((From c In listaSaldoAnterior Select c.Saldo_AnoAnterior).Sum - totalGuias.TotalAnt, 2)
            'Devoluções de saldos relativos a operações extra -AE de anos anteriores (Col. 5 -ant*)
            If anoEconomico >= 2021 Then
                ' From 2021, adds credit minus debit of the 0725 movements for 1 January to 31
                ' December of the previous year whose codes match lffAnoAnterior.
                Dim valores = GetValoresDesempenhoOrcamental(idEscola, anoEconomico - 1, "0725", True, New Date(anoEconomico - 1, 1, 1), New Date(anoEconomico - 1, 12, 31))
                valores = valores.FindAll(Function(x) x.DadosConta._CodigoConta.StartsWithAny(lffAnoAnterior))
                cddcpp = UtilService.Arredonda(cddcpp + (From c In valores Select c.ValorCredito - c.ValorDebito).Sum, 2)
            End If
            If anoEconomico >= 2019 Then
                ' An empty lstValores0725 leaves the three funding-source values unchanged;
                ' otherwise each gains what ValoresConta.CalculaValorLstFF returns for its code
                ' list.
                If lstValores0725.Count > 0 Then
                    'Do Ano anterior
                    valorResumo = UtilService.Arredonda(valorResumo + ValoresConta.CalculaValorLstFF(lstValores0725, lstFFRP, False), 2)
                    valorResumo2 = UtilService.Arredonda(valorResumo2 + ValoresConta.CalculaValorLstFF(lstValores0725, lstFFRG, False), 2)
                    valorResumo3 = UtilService.Arredonda(valorResumo3 + ValoresConta.CalculaValorLstFF(lstValores0725, lstFFUE, False), 2)
                End If

            End If
            ' Argument order matters to callers reading the line: RP, RG, UE, zero, prior-year
            ' balance.
            Return New TotaisLinha(valorResumo, valorResumo2, valorResumo3, 0, cddcpp)
        End Function


#End Region
    End Class

End Namespace
