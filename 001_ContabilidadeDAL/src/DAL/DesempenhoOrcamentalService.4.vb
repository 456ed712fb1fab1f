' Builds the budget performance statement for one school and fiscal year. It first loads treasury
' operation values, last trial-balance data and paid repayment guides into instance fields. From
' 2019 onward it also splits the previous year's ledger entries on accounts 071 and 072 into
' revenue and expense entries. Revenue and expense rows come from two builder methods and are
' merged into one list. Derived total and balance rows are then found by code and filled in place,
' in a fixed order, because later rows read totals that earlier steps have already updated.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.WSFinancas
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Collections
Imports SubSonic
Namespace DAL
Partial Public Class DesempenhoOrcamentalService

        ''' <summary>
        ''' DataInicio and DataFim bound only the current-year treasury values and are passed on to
        ''' the builders; every previous-year range used here is the full calendar year.
        ''' </summary>
        Function GetDemonstracaoDesempenhoOrcamental(IdEscola As Integer, AnoEconomico As Integer, UsaASE As Boolean, CarregarAnoAnterior As Boolean, DataInicio As Date, DataFim As Date) As List(Of DTODesempenhoOrcamental)
            'OPERAÇÕES DE TESOURARIA
            Me._LstValoresOperacoesTesouraria = GetValoresDesempenhoOrcamental(IdEscola, AnoEconomico, "07", False, DataInicio, DataFim)
            ' Previous-year treasury values are always loaded, even when CarregarAnoAnterior is
            ' False, using a fixed range: for AnoEconomico 2021 that is 2020-01-01 to 2020-12-31.
            Me._LstValoresOperacoesTesourariaAnterior = GetValoresDesempenhoOrcamental(IdEscola, AnoEconomico - 1, "07", False, New Date(AnoEconomico - 1, 1, 1), New Date(AnoEconomico - 1, 12, 31))
            'CONSIDERAR ULTIMO BALANCETE EM VEZ DO ULTIMO ENCERRAMENTO
            Me._LstBal = GetDadosUltimoBalancete(IdEscola, AnoEconomico, UsaASE)
            ' When the flag is False, _LstBalAnterior is not assigned here and keeps whatever
            ' value it already had.
            If CarregarAnoAnterior Then
                Me._LstBalAnterior = GetDadosUltimoBalancete(IdEscola, AnoEconomico - 1, UsaASE)
            End If
            ' These four code lists are matched later against row codes with Contains, to choose
            ' which rows feed the effective, non-effective, current and capital totals.
            Dim LstRubDespesas = GetListaRubDespesasDA01(AnoEconomico)
            Dim LstRubDespesasAgrupadas = GetListaRubDespesasDA02(AnoEconomico)
            Dim LstRubReceita = GetListaRubDespesasDA03(AnoEconomico)
            Dim LstRubReceitaAgrupada = GetListaRubDespesasDA04(AnoEconomico)
            'GUIAS DE REPOSIÇÕES NÃO ABATIDAS
            Dim gService As New GuiasService
            ' Only guides whose Pagamento parses as a date are kept; they are then split by
            ' NReqFundos, where zero and positive go to separate lists and a negative value lands
            ' in neither.
            Me._LstGuiasTodas = gService.GetListaGuiasRP(AnoEconomico).FindAll(Function(x) IsDate(x.Pagamento))
            Me._LstGuiasSemReqFundos = Me._LstGuiasTodas.FindAll(Function(x) x.NReqFundos = 0)
            Me._LstGuiasReqFundos = Me._LstGuiasTodas.FindAll(Function(x) x.NReqFundos > 0)
            Me._LstGuiasReqFundosSemDataPagamento = GetGuiasRepSaldosReqFundosSemDataPagamento(Me._LstGuiasReqFundos, AnoEconomico)

            ' The previous-year guide lists are filled the same way as the current-year ones, but
            ' only when the previous year is requested.
            If CarregarAnoAnterior Then
                Me._LstGuiasTodasAnoAnterior = gService.GetListaGuiasRP(AnoEconomico - 1).FindAll(Function(x) IsDate(x.Pagamento))
                Me._LstGuiasSemReqFundosAnterior = Me._LstGuiasTodasAnoAnterior.FindAll(Function(x) x.NReqFundos = 0)
                Me._LstGuiasReqFundosAnterior = Me._LstGuiasTodasAnoAnterior.FindAll(Function(x) x.NReqFundos > 0)
                Me._LstGuiasReqFundosSemDataPagamentoAnoAnterior = GetGuiasRepSaldosReqFundosSemDataPagamento(Me._LstGuiasReqFundosAnterior, AnoEconomico - 1)
            End If

            Dim lst As List(Of DTODesempenhoOrcamental) = New List(Of DTODesempenhoOrcamental)
            Dim uServ As New UtilService
            'OPERAÇÕES ORÇAMENTAIS
            Dim LstReceita As List(Of DTODesempenhoOrcamental)
            Dim LstDespesa As List(Of DTODesempenhoOrcamental)
            Dim LstLancContReceitas As List(Of DTOLancamentoContaPOC) = New List(Of DTOLancamentoContaPOC)
            Dim LstLancContDespesas As List(Of DTOLancamentoContaPOC) = New List(Of DTOLancamentoContaPOC)
            ' Before 2019 both ledger-entry lists stay empty, but they are still passed to the
            ' builders.
            If AnoEconomico >= 2019 Then
                Dim DataIniAnoReceita = New Date(AnoEconomico - 1, 1, 1).Date
                Dim DataFimAnoReceita = New Date(AnoEconomico - 1, 12, 31).Date
                ' Keys of previous-year entries that have been annulled, used below to drop them.
                Dim PKAnulacoes = New ContasService().GetDcPkAnulacoesLancamentoContaPOC(IdEscola, AnoEconomico - 1)
                ' Ledger entries are limited to the previous calendar year through a BETWEEN
                ' clause on DataLancamento built by SQLIsBetween.
                Dim lstLancContasAnoReceita = New ContasService().GetLancamentoConta_Partes(IdEscola, AnoEconomico - 1, 1000, "AND (" & uServ.SQLIsBetween("DataLancamento", DataIniAnoReceita, DataFimAnoReceita) & ") ", Nothing)
                ' Dots are removed before the prefix test, so "07.1.2" and "0712" both count as
                ' account 071.
                For Each oLancReceita In lstLancContasAnoReceita.Where(Function(x) Replace(x._ContaPOC, ".", "").StartsWith("071") OrElse Replace(x._ContaPOC, ".", "").StartsWith("072"))
                    ' Both sides of a reversal are left out: an entry that was annulled is skipped
                    ' here, and an entry that annuls another (_AnulacaoDePK > 0) is skipped just
                    ' below.
                    If PKAnulacoes.Contains(oLancReceita._PKLancamentoConta) Then Continue For
                    If oLancReceita._AnulacaoDePK > 0 Then
                        Continue For
                    Else
                        ' Prefix 071 entries go to revenue; everything else here is 072 and goes
                        ' to expense.
                        If Replace(oLancReceita._ContaPOC, ".", "").StartsWith("071") Then
                            LstLancContReceitas.Add(oLancReceita)
                        Else
                            LstLancContDespesas.Add(oLancReceita)
                        End If
                    End If
                Next
            End If
            ' Revenue rows are added before expense rows, so List.Find returns the revenue row
            ' when both lists share a code.
            LstReceita = GetDemonstracaoDesempenhoOrcamentalReceita(IdEscola, AnoEconomico, UsaASE, CarregarAnoAnterior, LstLancContReceitas, DataInicio, DataFim)
            LstDespesa = GetDemonstracaoDesempenhoOrcamentalDespesa(IdEscola, AnoEconomico, UsaASE, CarregarAnoAnterior, LstLancContDespesas, DataInicio, DataFim)
            lst.AddRange(LstReceita)
            lst.AddRange(LstDespesa)


            ' Despite its name, this takes the main lines from both revenue and expense rows.
            Dim LstRubDespesa = lst.FindAll(Function(x) x.LinhaPrincipal)
            ' Only revenue main lines with an empty Rubrica and a code from R1 to R11 feed the
            ' effective-revenue total.
            Dim LstRubReceitas = LstReceita.FindAll(Function(x) x.LinhaPrincipal And x.Rubrica = "" And x.Codigo.IsIn("R1", "R2", "R3", "R4", "R5", "R6", "R7", "R8", "R9", "R10", "R11"))
            Dim LstRubDespesasEfetivas = LstDespesa.FindAll(Function(x) LstRubDespesas.Contains(x.Codigo))
            Dim Row_SG_Anterior As DTODesempenhoOrcamental = lst.Find(Function(x) x.Codigo = CodRubrica.SaldoGerenciaAnterior.NomeReduzido)
            If Row_SG_Anterior IsNot Nothing Then
                ' The previous management balance row receives the totals of the rows carrying
                ' these four codes.
                SomaTotaisLinhaPorLista(Row_SG_Anterior, lst, {CodRubrica.OperacoesOrcamentais1.NomeReduzido,
                                                               CodRubrica.OperacoesTesourariaA.NomeReduzido,
                                                               CodRubrica.DevoluSaldoOperOrcamentais.NomeReduzido,
                                                               CodRubrica.RecebimentoSaldoDevolvidoEntidadesTerceiras.NomeReduzido}.ToList)
            End If
            Dim Row_N2 As DTODesempenhoOrcamental = lst.Find(Function(x) x.Codigo = CodRubrica.OperacoesTesourariaD.NomeReduzido)
            Dim Row_O2 As DTODesempenhoOrcamental = lst.Find(Function(x) x.Codigo = CodRubrica.OperacoesTesourariaC.NomeReduzido)
            If Row_N2 IsNot Nothing Then
                ' Treasury balance D is filled from rows A and B, then combined with row C under
                ' the True flag. That flag is used for the outgoing side of every balance below.
                SomaTotaisLinhaPorLista(Row_N2, lst, {CodRubrica.OperacoesTesourariaA.NomeReduzido,
                                                      CodRubrica.OperacoesTesourariaB.NomeReduzido}.ToList)
                Row_N2.SomaOuSubtraiValores(Row_O2, True)
            End If
            ' The global balance row is looked up now but filled only after the effective revenue
            ' and expense totals below are set.
            Dim Row_P2 As DTODesempenhoOrcamental = lst.Find(Function(x) x.Codigo = CodRubrica.SaldoGlobal.NomeReduzido)
            Dim LinhaTotal As DTODesempenhoOrcamental = lst.Find(Function(x) x.Codigo = CodRubrica.ReceitaEfetiva2.NomeReduzido)
            If LinhaTotal IsNot Nothing Then
                ' Effective revenue is reset to the total of the R1 to R11 revenue lines chosen
                ' above.
                LinhaTotal.AtualizaValoresPeloTotalLista(LstRubReceitas)
            End If
            Dim LinhaTotal2 As DTODesempenhoOrcamental = lst.Find(Function(x) x.Codigo = CodRubrica.ReceitaNaoEfetiva3.NomeReduzido)
            ' Non-effective revenue totals the R12 and R13 main lines.
            Dim LstTotais = LstRubDespesa.FindAll(Function(x) x.Codigo.IsIn("R12", "R13"))
            If LinhaTotal2 IsNot Nothing Then
                LinhaTotal2.AtualizaValoresPeloTotalLista(LstTotais)
            End If
            Dim LinhaTotal3 As DTODesempenhoOrcamental = lst.Find(Function(x) x.Codigo = CodRubrica.DespesaEfetiva5.NomeReduzido)
            If LinhaTotal3 IsNot Nothing Then
                ' Effective expense totals the expense rows whose code is in the DA01 list.
                LinhaTotal3.AtualizaValoresPeloTotalLista(LstRubDespesasEfetivas)
            End If
            Dim LinhaTotal4 As DTODesempenhoOrcamental = lst.Find(Function(x) x.Codigo = CodRubrica.DespesaNaoEfetiva6.NomeReduzido)
            Dim LstTotaisDespNaoEfetiva = LstRubDespesa.FindAll(Function(x) LstRubDespesasAgrupadas.Contains(x.Codigo))
            If LinhaTotal4 IsNot Nothing Then
                LinhaTotal4.AtualizaValoresPeloTotalLista(LstTotaisDespNaoEfetiva)
            End If
            ' Global balance is effective revenue (False flag) against effective expense (True
            ' flag). It has to run after both totals above, or it would read stale values.
            If Row_P2 IsNot Nothing Then
                Row_P2.SomaOuSubtraiValores(LinhaTotal, False)
                Row_P2.SomaOuSubtraiValores(LinhaTotal3, True)
            End If
            Dim Row_Q2 As DTODesempenhoOrcamental = lst.Find(Function(x) x.Codigo = CodRubrica.SaldoCorrente.NomeReduzido)
            If Row_Q2 IsNot Nothing Then
                ' Current balance uses main lines R1 to R7 for its revenue side and lines whose
                ' codes are in the DA03 list for its expense side.
                Dim LstTotaisCorrBase = LstRubDespesa.FindAll(Function(x) x.Codigo.IsIn("R1", "R2", "R3", "R4", "R5", "R6", "R7"))
                ' Each side is summed into a deep clone, so Row_Q2 itself is changed only when the
                ' two sides are combined with it below.
                Dim LinhaTotalCorrente = Row_Q2.DeepClone
                DTODesempenhoOrcamental.SomaTotaisLinha(LinhaTotalCorrente, LstTotaisCorrBase)
                Dim LstTotaisCorrDespesa = LstRubDespesa.FindAll(Function(x) LstRubReceita.Contains(x.Codigo))
                Dim LinhaTotalCorrenteDespesa = Row_Q2.DeepClone
                DTODesempenhoOrcamental.SomaTotaisLinha(LinhaTotalCorrenteDespesa, LstTotaisCorrDespesa)
                Row_Q2.SomaOuSubtraiValores(LinhaTotalCorrente, False)
                Row_Q2.SomaOuSubtraiValores(LinhaTotalCorrenteDespesa, True)
            End If
            Dim Row_R2 As DTODesempenhoOrcamental = lst.Find(Function(x) x.Codigo = CodRubrica.SaldoDeCapital.NomeReduzido)
            If Row_R2 IsNot Nothing Then
                ' Capital balance follows the same pattern, with R8 to R11 on one side and the
                ' DA04 codes on the other.
                Dim LstTotaisCapitalBase = LstRubDespesa.FindAll(Function(x) x.Codigo.IsIn("R8", "R9", "R10", "R11"))
                Dim LinhaTotalCapital = Row_R2.DeepClone
                DTODesempenhoOrcamental.SomaTotaisLinha(LinhaTotalCapital, LstTotaisCapitalBase)
                Dim LstTotaisCapitalDespesa = LstRubDespesa.FindAll(Function(x) LstRubReceitaAgrupada.Contains(x.Codigo))
                Dim LinhaTotalCapitalDespesa = Row_R2.DeepClone
                DTODesempenhoOrcamental.SomaTotaisLinha(LinhaTotalCapitalDespesa, LstTotaisCapitalDespesa)
                Row_R2.SomaOuSubtraiValores(LinhaTotalCapital, False)
                Row_R2.SomaOuSubtraiValores(LinhaTotalCapitalDespesa, True)
            End If
            Dim Row_S2 As DTODesempenhoOrcamental = lst.Find(Function(x) x.Codigo = CodRubrica.SaldoPrimario.NomeReduzido)
            If Row_S2 IsNot Nothing Then
                ' Primary balance starts from the global balance, which is complete by this point.
                Row_S2.SomaOuSubtraiValores(Row_P2, False)

                Dim ValRG As Double = 0
                Dim ValRP As Double = 0
                Dim ValRPAnterior As Double = 0

                Row_S2.SomaValores(-ValRP, -ValRG, -ValRPAnterior, 0, 0, 0)
            End If
            Dim Row_T2 As DTODesempenhoOrcamental = lst.Find(Function(x) x.Codigo = CodRubrica.ReceitaTotal.NomeReduzido)
            If Row_T2 IsNot Nothing Then
                ' Total revenue combines budget operations 1 with effective and non-effective
                ' revenue, all already updated above.
                SomaTotaisLinhaPorLista(Row_T2, lst, {CodRubrica.OperacoesOrcamentais1.NomeReduzido,
                                                      CodRubrica.ReceitaEfetiva2.NomeReduzido,
                                                      CodRubrica.ReceitaNaoEfetiva3.NomeReduzido}.ToList)
            End If

            Dim Row_U2 As DTODesempenhoOrcamental = lst.Find(Function(x) x.Codigo = CodRubrica.DespesaTotal.NomeReduzido)
            If Row_U2 IsNot Nothing Then
                ' Total expense combines effective and non-effective expense.
                SomaTotaisLinhaPorLista(Row_U2, lst, {CodRubrica.DespesaEfetiva5.NomeReduzido,
                                                      CodRubrica.DespesaNaoEfetiva6.NomeReduzido}.ToList)
            End If
            Dim Row_V2 As DTODesempenhoOrcamental = lst.Find(Function(x) x.Codigo = CodRubrica.Soma4.NomeReduzido)
            Dim Row_W2 As DTODesempenhoOrcamental = lst.Find(Function(x) x.Codigo = CodRubrica.Soma7.NomeReduzido)
            If Row_V2 IsNot Nothing Then
                ' Soma4 and Soma7 receive the same combinations as total revenue and total
                ' expense.
                SomaTotaisLinhaPorLista(Row_V2, lst, {CodRubrica.OperacoesOrcamentais1.NomeReduzido,
                                                      CodRubrica.ReceitaEfetiva2.NomeReduzido,
                                                      CodRubrica.ReceitaNaoEfetiva3.NomeReduzido}.ToList)
            End If
            If Row_W2 IsNot Nothing Then
                SomaTotaisLinhaPorLista(Row_W2, lst, {CodRubrica.DespesaEfetiva5.NomeReduzido,
                                                      CodRubrica.DespesaNaoEfetiva6.NomeReduzido}.ToList)

                Dim Row_Desp_Primaria As DTODesempenhoOrcamental = lst.Find(Function(x) x.Codigo = CodRubrica.DespesaPrimaria.NomeReduzido)
                If Row_Desp_Primaria IsNot Nothing Then
                    ' Primary expense copies every value of Soma7, and only when Soma7 exists.
                    Row_Desp_Primaria.AtualizaValores(Row_W2.RP, Row_W2.RG, Row_W2.UE, Row_W2.EMPR, Row_W2.FundosAlheios, Row_W2.TotalAnoAnterior)
                End If
            End If
            ' Budget operations 8 is Soma4 against Soma7, so it depends on both having been filled
            ' just above.
            Dim Row_N3 As DTODesempenhoOrcamental = lst.Find(Function(x) x.Codigo = CodRubrica.OperacoesOrcamentais8.NomeReduzido)
            If Row_N3 IsNot Nothing Then
                Row_N3.SomaOuSubtraiValores(Row_V2, False)
                Row_N3.SomaOuSubtraiValores(Row_W2, True)
            End If
            Dim Row_SG_Seguinte As DTODesempenhoOrcamental = lst.Find(Function(x) x.Codigo = CodRubrica.SaldoGerenciaSeguinte.NomeReduzido)
            ' Next management balance adds budget operations 8 and treasury balance D, both with
            ' the False flag.
            If Row_SG_Seguinte IsNot Nothing Then
                Row_SG_Seguinte.SomaOuSubtraiValores(Row_N3, False)
                Row_SG_Seguinte.SomaOuSubtraiValores(Row_N2, False)
            End If

            ' The list holds the revenue rows followed by the expense rows, with the derived rows
            ' updated in place.
            Return lst

        End Function

End Class
End Namespace
