' Builds the revenue budget lines for one school, funding source and fiscal year, either from
' stored budget values or from a fixed set of placeholder lines. A missing budget from 2020
' onwards is first filled through CheckRubricasEmFalta_OrcReceita_FF111 and saved, and the new key
' is used for the rest of the call. Each stored line gets its requested amount, its request
' percentage and the remaining amount. The ledger entries are split by entry type and totalled
' into an initial budget and an available balance. From 2023 onwards, liquidation and receipt
' entries are also attached per rubric.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions.Data


Namespace DAL


Partial Public Class SNCOrcamentoService

    ''' <summary>
    ''' The result always comes from linhasNovas, and CheckRubricasEmFalta_OrcReceita_FF111 runs on
    ''' that list as the last step. Both branches below therefore still pass through that check.
    ''' </summary>
    Public Function GetLinhasOrcamentoReceita_FF111_2018(
            FKEscola As Integer,
            DataInicio As Date,
            DataFim As Date,
            FKFonteFinanc As Integer,
            PKOrc As Integer,
            AnoEconomico As Integer) As List(Of DTOOrcamentoReceitaLinha)

        Dim listaLinhas_Result As List(Of DTOOrcamentoReceitaLinha)
        Dim linhasNovas As New List(Of DTOOrcamentoReceitaLinha)
        ' The funding source is loaded by key, and its NumFonteFinanciamento is used for the
        ' rubric checks, the liquidation lookup and the personnel test in the loop.
        Dim FF = New D_FonteFinanciamento(FKFonteFinanc)

        ' With no budget key and a year of 2020 or later, the list is handed to the rubric check
        ' before saving. The key returned by SaveOrcamentoReceita then replaces PKOrc, and the
        ' list is cleared so the lines can be rebuilt from the stored rows in the Else branch.
        If PKOrc = 0 AndAlso DataInicio.Year >= 2020 Then

            CheckRubricasEmFalta_OrcReceita_FF111(PKOrc, AnoEconomico, linhasNovas, FF.NumFonteFinanciamento)

            Dim orcService As New OrcamentoService
            PKOrc = orcService.SaveOrcamentoReceita(FKEscola, AnoEconomico, FKFonteFinanc, linhasNovas, "GetLinhasOrcamentoReceita_FF111_2018")

            linhasNovas.Clear()
        End If

        ' This test only succeeds for years up to 2019 with no key. In that case, six placeholder
        ' lines with negative FKReceitaEstado values and all-zero amounts stand in for a stored
        ' budget.
        If PKOrc = 0 AndAlso DataInicio.Year <= 2019 Then
            linhasNovas.Add(New DTOOrcamentoReceitaLinha(0, -1001, "06.02.03 C000", "Receitas Correntes", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
            linhasNovas.Add(New DTOOrcamentoReceitaLinha(0, -1002, "06.02.03 C009", "Receitas Correntes (Anos Anteriores)", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
            linhasNovas.Add(New DTOOrcamentoReceitaLinha(0, -1003, "06.02.03 D000", "Receitas Correntes (Parque Escolar)", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))

            linhasNovas.Add(New DTOOrcamentoReceitaLinha(0, -1004, "11.02.00 C000", "Receitas Capital", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
            linhasNovas.Add(New DTOOrcamentoReceitaLinha(0, -1005, "11.02.00 C009", "Receitas Capital (Anos Anteriores)", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
            linhasNovas.Add(New DTOOrcamentoReceitaLinha(0, -1006, "11.02.00 D000", "Receitas Capital (Parque Escolar)", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), Nothing, Nothing, Nothing))
        Else

            'por agora passamos por parametro a pk do orçamento receita (associado à FF)
            'ERA obter o que esta efetivo no ano economico, ou pela data de inicio ou pela ultima que fique aberto

            Dim contasOrcService As New ContasOrcamentoService
            Dim requisiFundosService As New RequisicaoFundosService

            'SNC vai ser a partir de 2023
            '--------------------------------------

            'efetivados
            Dim listaLancsEfetivados As New List(Of DTOLancamentoContaPOC)

            Dim listaLancsAberto = contasOrcService.GetLancamentosPOCOrcamentoReceitas(AnoEconomico, PKOrc, False)
            ' When there are no entries, listaLancsEfetivados stays an empty list, so the sums
            ' further down yield 0.
            If listaLancsAberto.Count > 0 Then
                listaLancsEfetivados = ContasService.GetLancamentosSemAnulacoes(listaLancsAberto)
            End If
            listaLancsAberto = listaLancsAberto.FindAll(Function(x) x.FKFonteFinanciamento = FKFonteFinanc)

            'linhas Orçamento receita
            Dim ORCReceitaLinhasDS As DataSet = DB.Select().From(E_OrcamentoReceitaValores.Schema).Where(E_OrcamentoReceitaValores.Columns.FK_OrcamentoReceita).IsEqualTo(PKOrc).ExecuteDataSet()

            '------------------------------------
            'MAIS CASOS/COMPLICAÇAO PARA ONDE NAO SE FAZ REQUISIÇAO E SE VAI BUSCAR O VALOR DAS RECEITAS PARA ALGUNS ELEMENTOS
            '------------------------------------
            '2023 PERCENTAGENS DE LIQUIDAçÃO
            Dim TPL_OrcRecPorLiquidar As Tuple(Of List(Of DTOLancamentoContaPOC), List(Of DTOLancamentoContaPOC)) = Nothing
            'obter percentagens de pagamento elemento -> 05 Aquisição de bens de capital, 06 Transferências de capital, e  08 Outras despesas de Capital... e 04 passivo
            If AnoEconomico >= 2023 Then

                ' Item1 holds the liquidation entries and Item2 holds the receipt entries. Both
                ' lists are changed in place on the next lines.
                TPL_OrcRecPorLiquidar = GetLancSNCOrcReceitas_Liquidacao_Recebim(PKOrc, AnoEconomico, FF.NumFonteFinanciamento)

                ' When the period does not end on 31 December of the civil year for AnoEconomico,
                ' non-effective movements with a nonzero debit or credit are dropped. Only a
                ' full-year query keeps them.
                If DataFim.Date <> New Date(UtilService.GetAnoCivilCorreto(AnoEconomico), 12, 31).Date Then
                    TPL_OrcRecPorLiquidar.Item1.RemoveAll(Function(x) x._MovimentoNaoEfetivado AndAlso (x._Debito <> 0 OrElse x._Credito <> 0))
                    TPL_OrcRecPorLiquidar.Item2.RemoveAll(Function(x) x._MovimentoNaoEfetivado AndAlso (x._Debito <> 0 OrElse x._Credito <> 0))
                End If
            End If


            For Each itemRow As DataRow In ORCReceitaLinhasDS.Tables(0).Rows

                ' Each column is read with a fallback, so a missing or null value gives 0 or an
                ' empty string instead of failing.
                Dim PKOrcItem As Integer = itemRow.Try("PK_OrcamentoReceitaValor", 0)

                Dim FKReceitaEstado As Integer = itemRow.Try("FK_ReceitaEstado", 0)
                Dim ValorOrc As Double = itemRow.Try(Of Double)("ValorOrcamentado", 0)
                Dim StrRubrica As String = itemRow.Try(Of String)("Rubrica", "")

                'Inicializações dados SNC
                Dim liquidacaoPorPagar As List(Of DTOLancamentoContaPOC) = Nothing
                Dim recebimentoPorPagar As List(Of DTOLancamentoContaPOC) = Nothing

                ' ValorRequisitado stays 0 unless one of the branches below assigns it. For
                ' example, from 2023 onwards, any FKReceitaEstado other than -1024 or -1025
                ' outside the personnel case keeps it at 0.
                Dim ValorRequisitado As Double = 0

                Dim PercentagemReq As Double = 0
                Dim ValorRequisitadoTotal As Double = 0

                ' A negative result means more was requested than was budgeted.
                Dim ValorPorRequisitar As Double = 0

                'OBTER O VALOR DA REQUISIÇAO
                'se for elem 01 (e supostamente elem 10.2.99?), obter da tabela de vencimentos
                If (FF.NumFonteFinanciamento = FFService.GetFF_111(AnoEconomico, "") OrElse
                    FF.NumFonteFinanciamento.StartsWith("311")) AndAlso
                           contasOrcService.CheckRubricaOrcamentoReceitaPessoal(AnoEconomico, FFService.GetFF_111(AnoEconomico, ""), FKReceitaEstado, StrRubrica) Then

                    ' Personnel rubrics of the 111 source, or of any source whose number starts
                    ' with 311, take their requested amount from the salary data for the period
                    ' rather than from fund requests.
                    Dim srvVenc = New VencimentosService()
                    ValorRequisitado = srvVenc.GetValorTotalReqFundosParaOrcamentoReceita(FKEscola, AnoEconomico, FF.NumFonteFinanciamento, DataInicio, DataFim, True)

                Else

                    'OBTER VALOR REQUISITADO DE OUTRA TABELA
                    Dim pkRubricaCont As Integer = GetFkRubricaContabilidade(AnoEconomico, FKReceitaEstado)

                    If AnoEconomico >= 2023 Then

                        'PARA A CONTABILIDADE ACTUAL... COM A RUBRICA NAO DIRETAMENTE CONSONANTE A JA EXISTENTE
                        If FKReceitaEstado = -1024 Then

                            ' The two fixed receita-estado keys call the same method with the last
                            ' two flags swapped: -1024 passes True, False and -1025 passes False,
                            ' True.
                            ValorRequisitado = requisiFundosService.GetValorTotalRequisicoesRubrica(FKFonteFinanc, FKEscola, AnoEconomico, DataInicio, DataFim, True, False)

                        ElseIf FKReceitaEstado = -1025 Then

                            ValorRequisitado = requisiFundosService.GetValorTotalRequisicoesRubrica(FKFonteFinanc, FKEscola, AnoEconomico, DataInicio, DataFim, False, True)

                        End If

                        ' para o elemento 08 ... por obter percentagens de pagamento
                        If TPL_OrcRecPorLiquidar IsNot Nothing Then

                            ' The rubric is wrapped in a one-item list so the per-rubric
                            ' liquidation and receipt filters can be reused for a single line.
                            Dim listRubricas As List(Of String) = {StrRubrica}.ToList
                            liquidacaoPorPagar = GetOrcReceitas_Liquidacao(TPL_OrcRecPorLiquidar.Item1, listRubricas, FF.NumFonteFinanciamento, AnoEconomico)
                            recebimentoPorPagar = GetOrcReceitas_Recebimento(TPL_OrcRecPorLiquidar.Item2, listRubricas, FF.NumFonteFinanciamento, AnoEconomico)

                        End If
                    Else

                        ' Before 2023, the requested value is looked up by the accounting rubric
                        ' key mapped from FKReceitaEstado. That key is computed for every
                        ' non-personnel line but only used here.
                        ValorRequisitado = requisiFundosService.GetValorTotalRequisicoesRubrica(pkRubricaCont, FKFonteFinanc, FKEscola, AnoEconomico, DataInicio, DataFim)

                    End If

                End If

                ValorRequisitadoTotal = ValorRequisitado

                ' The check avoids division by zero. For example, 250 requested against 1000
                ' budgeted gives 25.00, and 750.00 remains to request.
                If ValorOrc <> 0 Then
                    PercentagemReq = UtilService.Arredonda((ValorRequisitadoTotal / ValorOrc) * 100, 2)
                End If

                'arred
                ValorPorRequisitar = UtilService.Arredonda(ValorOrc - ValorRequisitadoTotal, 2)

                ' These per-type lists come from the entries already filtered by funding source,
                ' unlike the totals below, which use listaLancsEfetivados.
                Dim listaLancsOrc = listaLancsAberto.FindAll(Function(x) x._PKOrcamentoReceita = PKOrcItem)

                Dim listaLancsOrig As List(Of DTOLancamentoContaPOC) = listaLancsOrc.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCRECINIC.NomeReduzido)
                Dim listaLancsRef As List(Of DTOLancamentoContaPOC) = listaLancsOrc.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCRECREF.NomeReduzido)
                Dim listaLancsAnul As List(Of DTOLancamentoContaPOC) = listaLancsOrc.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCRECANUL.NomeReduzido)
                Dim listaLancsCred As List(Of DTOLancamentoContaPOC) = listaLancsOrc.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCRECCRED.NomeReduzido)

                ' This is a deferred query over the effective entries, and each Sum below
                ' enumerates it again.
                Dim listaLancamentos = listaLancsEfetivados.Where(Function(x) x._PKOrcamentoReceita = PKOrcItem)

                ''para os créditos, mapeamento entre a linha orçamento a partir da conta
                Dim ValorCreditos = listaLancamentos.Where(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCRECINIC.NomeReduzido _
                                                        And x._AnulacaoDePK = 0).Sum(Function(x) x._ValorCredito) _
                                - listaLancamentos.Where(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCRECINIC.NomeReduzido _
                                                        And x._AnulacaoDePK <> 0).Sum(Function(x) x._ValorDebito)

                Dim orcInicial = UtilService.Arredonda(ValorCreditos, 2)

                ' Reinforcements and credit entries add to the available balance, while annulments
                ' subtract their debit.
                Dim reforcos = listaLancamentos.Where(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCRECREF.NomeReduzido).Sum(Function(x) x._ValorCredito)

                Dim anulacoes = listaLancamentos.Where(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCRECANUL.NomeReduzido).Sum(Function(x) x._ValorDebito)
                Dim Creditos = listaLancamentos.Where(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCRECCRED.NomeReduzido).Sum(Function(x) x._ValorCredito)


                'sempre arredondar
                Dim novoSaldoDisponivel = UtilService.Arredonda(reforcos + Creditos - anulacoes, 2)

                ' ValorRequisitado is passed both as the requested amount and as the total,
                ' because ValorRequisitadoTotal was copied from it.
                Dim Novalinha As New DTOOrcamentoReceitaLinha(PKOrcItem, FKReceitaEstado, StrRubrica, itemRow.Try(Of String)("Descricao", ""), ValorOrc,
                                                           orcInicial,
                                                           novoSaldoDisponivel, ValorRequisitado,
                                                           ValorRequisitadoTotal,
                                                           PercentagemReq, ValorPorRequisitar,
                                                           listaLancsOrig, listaLancsRef, listaLancsAnul, listaLancsCred,
                                                           Nothing,
                                                           liquidacaoPorPagar, recebimentoPorPagar)

                linhasNovas.Add(Novalinha)
            Next

        End If

        ' The check runs on every path. It uses PKOrc, which may have been replaced by the saved
        ' key, and the list built by either branch.
        CheckRubricasEmFalta_OrcReceita_FF111(PKOrc, AnoEconomico, linhasNovas, FF.NumFonteFinanciamento)

        listaLinhas_Result = linhasNovas

        Return listaLinhas_Result

    End Function

End Class

End Namespace
