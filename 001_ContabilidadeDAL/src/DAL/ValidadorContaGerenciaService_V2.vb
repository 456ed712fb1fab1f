' Cross-checks the accounting reports of one school (IdEscola) for one economic year and returns
' each inconsistency it finds as an ErrosValidacao. The first text of an ErrosValidacao is a
' category and the second is a detail message with the figures compared. ValidaContaGerencia runs
' the older cash-flow, balance-sheet and results checks, while ValidaContaGerenciaAPartir2018 runs
' the newer set over budget lancamentos, balancetes and SNC maps. Each entry point loads its
' reports once, hands them to the individual checks and appends their lists in a fixed order, so
' the error list follows that order. Most public checks reload what they need when given Nothing,
' so they can also run alone. ProgressReporter calls are skipped whenever PBar is Nothing.
Imports ContabilidadeDAL.DALDTOs
Imports InovarDal

Namespace DAL
''' <summary>
''' Holds no fields. Each call builds its own service objects and result list, so one instance can
''' run several validations without state carrying over between them.
''' </summary>
Public Class ValidadorContaGerenciaService_V2


	''' <summary>
	''' Older validation pass. It loads the year key and five reports up front, then runs the
	''' cash-flow group before the balance-sheet group. Each group only reads the loaded objects, so
	''' a report is fetched once even when several checks use it. An empty list means no check found
	''' a difference.
	''' </summary>
	Function ValidaContaGerencia(IdEscola As Integer, AnoEconomico As Integer, TemASE As Boolean, TemAlunos As Boolean, TemProf As Boolean, TemEFA As Boolean, PBar As MilaLia.Core.Shared.ProgressReporter) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)
		' The bar spans 1 to 7, but this method reports only steps 1 to 5. The two check groups
		' then reset the range for their own steps, so the bar restarts rather than finishing at
		' 7.
		If PBar IsNot Nothing Then PBar.SetMinMaxProgressBar(1, 7)
		Dim anos As New AnoEconomicoConfService
		' The economic-year key is needed by the cash-flow, balance and results reports below, so
		' it is resolved before any of them.
		Dim pk = anos.GetPKAnoEconomico(IdEscola, AnoEconomico)

		Dim FCxSrv As New MapasFluxoService
		If PBar IsNot Nothing Then PBar.ReportProgress(1, "", "Carregar dados...")
		' Both cash-flow maps are read for month 12 with the same year key and ASE flag. The
		' payments map feeds checks in both groups; the receipts map feeds only the first group.
		Dim dtaPagamentos = FCxSrv.GetListaFluxosCaixaPagamentos(AnoEconomico, IdEscola, 12, Nothing, TemASE, pk, False)
		If PBar IsNot Nothing Then PBar.ReportProgress(2, "", "Carregar dados...")
		Dim dtaRecebimentos = FCxSrv.GetListaFluxosCaixaRecebimentos(AnoEconomico, IdEscola, 12, TemASE, pk, False)
		If PBar IsNot Nothing Then PBar.ReportProgress(3, "", "Carregar dados...")
		Dim BalSrv As New MapaBalancoService
		' The POC balance sheet and the results statement are used only by ValidaBalanco, which
		' receives them already loaded.
		Dim BalancoPOC = BalSrv.GetBalanco(IdEscola, pk, AnoEconomico, False, TemASE, TemAlunos, TemProf, TemEFA, True)
		Dim DemoResSrv As New MapaDemoResultadosService
		If PBar IsNot Nothing Then PBar.ReportProgress(4, "", "Carregar dados...")
		Dim DemoResultadosPOC = DemoResSrv.GetDemonstracaoResultados(IdEscola, pk, AnoEconomico, False, TemASE, TemAlunos, TemProf, TemEFA)
		Dim BalanceteServ As New BalanceteService
		If PBar IsNot Nothing Then PBar.ReportProgress(5, "", "Carregar dados...")
		' Month-12 balancete. Its Saldo_AnoAnterior and Saldo_Transitar columns are summed against
		' the cash-flow holding balances in the first group.
		Dim BalanceteSNC = BalanceteServ.GetBalancete(IdEscola, AnoEconomico, 12, False, TemASE)

		' The cash-flow group is appended before the balance-sheet group, so callers see its
		' errors first.
		L.AddRange(ValidaFluxoCaixaControloOrcamentalRec_Desp(IdEscola, AnoEconomico, dtaRecebimentos, dtaPagamentos, BalanceteSNC, TemASE, PBar))

		L.AddRange(ValidaBalanco(BalancoPOC, dtaPagamentos, DemoResultadosPOC, PBar))

		Return L
	End Function

	''' <summary>
	''' Runs five comparisons between the cash-flow maps, the budget-control data and the balancete,
	''' appending each result in turn. It resets the progress bar to 1..7 and reports steps 1 to 5,
	''' one before each comparison.
	''' </summary>
	Private Function ValidaFluxoCaixaControloOrcamentalRec_Desp(IdEscola As Integer, AnoEconomico As Integer, LFcRecebimentos As DTOFluxosCaixa, LFcPagamentos As DTOFluxosCaixa, Balancete As List(Of DTOBalancete), TemASE As Boolean, PBar As MilaLia.Core.Shared.ProgressReporter) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)

		' Mapa Fluxo de Caixa vs Mapa Controlo Orçamental
		If PBar IsNot Nothing Then PBar.SetMinMaxProgressBar(1, 7)

		If PBar IsNot Nothing Then PBar.ReportProgress(1, "", "Validar dados - Fluxo caixa e controlo orçamental")
		' Receipts and payments must balance overall; this is the only comparison in the group
		' that needs neither the school nor the year.
		L.AddRange(ValidaTotalGeralFluxoCxPag_Recebto(LFcRecebimentos, LFcPagamentos))

		If PBar IsNot Nothing Then PBar.ReportProgress(2, "", "Validar dados - Fluxo caixa e controlo orçamental")
		L.AddRange(ValidaTotalReceitasFundosPropFluxoCxR_CtrlOrcReceita(IdEscola, AnoEconomico, LFcRecebimentos))

		If PBar IsNot Nothing Then PBar.ReportProgress(3, "", "Validar dados - Fluxo caixa e controlo orçamental")
		L.AddRange(ValidaTotalDespesaFluxoCxP_CtrlOrcDespesaPaga(IdEscola, AnoEconomico, LFcPagamentos, TemASE))

		If PBar IsNot Nothing Then PBar.ReportProgress(4, "", "Validar dados - Fluxo caixa e controlo orçamental")
		L.AddRange(ValidaTotalSaldoPosseServicoFluxoCxR_SaldoFinalBalanceteAnterior(IdEscola, AnoEconomico, LFcRecebimentos, Balancete))

		If PBar IsNot Nothing Then PBar.ReportProgress(5, "", "Validar dados - Fluxo caixa e controlo orçamental")
		L.AddRange(ValidaTotalSaldoPosseServicoFluxoCxP_SaldoFinalBalancete(IdEscola, AnoEconomico, LFcPagamentos, Balancete))

		Return L
	End Function

	''' <summary>
	''' Sums column Val3 of every line typed as the overall total in each map, then compares the two
	''' sums after Arredonda(…, 2). Several lines of the same type are added together, and a map
	''' with no such line sums to 0. Example: receipts lines of 1000.00 and 500.00 give 1500.00;
	''' against a payments total of 1499.90 this adds one error quoting 1500.00 and 1499.90.
	''' </summary>
	Private Function ValidaTotalGeralFluxoCxPag_Recebto(LFcRecebimentos As DTOFluxosCaixa, LFcPagamentos As DTOFluxosCaixa) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)

		Dim TotalLinhasFCRecebimentos = LFcRecebimentos.Linhas.FindAll(Function(x) x.TipoReg = DTOFluxosCaixa.TipoRegisto.Rec_TotalGeralMapaFluxosCaixa)
		Dim TotalLinhasFCPagamentos = LFcPagamentos.Linhas.FindAll(Function(x) x.TipoReg = DTOFluxosCaixa.TipoRegisto.Pag_TotalGeralMapaFluxosCaixa)

		' CDec turns each Val3 into Decimal before summing, so both totals are compared as Decimal
		' values.
		Dim TotalFluxoCaixaRecebimentos = UtilService.Arredonda(TotalLinhasFCRecebimentos.Sum(Function(x) CDec(x.Val3)), 2)

		Dim TotalFluxoCaixaPagamentos = UtilService.Arredonda(TotalLinhasFCPagamentos.Sum(Function(x) CDec(x.Val3)), 2)

		' At most one error is added; the message formats both totals with two decimals.
		If TotalFluxoCaixaRecebimentos <> TotalFluxoCaixaPagamentos Then
			Dim msgErr = MilaLia.Core.Extensions.StringExt.FormatWith("O total geral do mapa de fluxos de caixa recebimentos ({0}) tem de ser igual ao total geral dos fluxos de caixa pagamentos ({1})", TotalFluxoCaixaRecebimentos.ToString("0.00"), TotalFluxoCaixaPagamentos.ToString("0.00"))
			L.Add(New ErrosValidacao("Fluxos de Caixa e Controlo Orçamental receita e despesa", msgErr))
		End If

		Return L
	End Function

	''' <summary>
	''' Compares the own-funds receipts total of the cash-flow receipts map with the gross revenue
	''' collected per funding source, as returned by TribunalContasService. Both sides go through
	''' Arredonda(…, 2) before the inequality test.
	''' </summary>
	Private Function ValidaTotalReceitasFundosPropFluxoCxR_CtrlOrcReceita(IdEscola As Integer, AnoEconomico As Integer, LFcRecebimentos As DTOFluxosCaixa) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)

		' Receitas_FF - Totais
		Dim TribunalContSrv As New TribunalContasService
		' Every row returned for the school and year is summed through Receita_Total, so no
		' per-source filtering happens here.
		Dim LRec = TribunalContSrv.GetTribunalContas_Receitas_Apartir2016(0, IdEscola, AnoEconomico, Nothing, False)
		Dim TotalTribunalContas = LRec.Sum(Function(x) CDec(x.Receita_Total))

		' TOTAL das receitas de fundos próprios Fluxos de caixa
		Dim TotalLinhasFCRec = LFcRecebimentos.Linhas.FindAll(Function(x) x.TipoReg = DTOFluxosCaixa.TipoRegisto.Rec_TotalReceitasFundosProprios)
		' Only lines typed Rec_TotalReceitasFundosProprios count. The message shows the Tribunal
		' de Contas sum as it was summed, before Arredonda.
		Dim TotalReceitasFundosProprios = UtilService.Arredonda(TotalLinhasFCRec.Sum(Function(x) CDec(x.Val3)), 2)

		' Comparar os valores
		If TotalReceitasFundosProprios <> UtilService.Arredonda(TotalTribunalContas, 2) Then
			Dim msgErr = MilaLia.Core.Extensions.StringExt.FormatWith("No mapa de Fluxos de caixa recebimentos o Total das receitas de fundos próprios ({0}) terá de coincidir com o total da receita cobrada bruta ({1}) por FF do mapa de controlo orçamental da receita (POCE005)", TotalReceitasFundosProprios.ToString("0.00"), TotalTribunalContas.ToString("0.00"))
			L.Add(New ErrosValidacao("Fluxos de Caixa e Controlo Orçamental receita e despesa", msgErr))
		End If

		Return L
	End Function

	''' <summary>
	''' Rebuilds the year's paid expenditure from the budget services and compares it with the
	''' cash-flow payments line Pag_TotalDespesaExercicio (column Val3). The paid total adds
	''' _ValorPocPagamentos over every line of every ordinary expense budget, then every personnel
	''' budget, into the same Decimal. Example: two ordinary budgets paying 300 and 200, plus one
	''' personnel budget paying 500, give 1000. That figure must equal the cash-flow figure after
	''' Arredonda(…, 2).
	''' </summary>
	Private Function ValidaTotalDespesaFluxoCxP_CtrlOrcDespesaPaga(IdEscola As Integer, AnoEconomico As Integer, LFcPagamentos As DTOFluxosCaixa, TemASE As Boolean) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)

		Dim ContasSrv As New ContasService
		' The accounts dictionary is read once. Its values feed the personnel-line call as a list,
		' and dicContas keeps only each key's _DescricaoConta for the same call.
		Dim dic = ContasSrv.GetContas(IdEscola, False, AnoEconomico)
		Dim LstContas = dic.Values.ToList
		Dim dicContas As Dictionary(Of String, String) = dic.ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)
		' Calcular o Total da despesa do exercício("Pag_TotalDespesaExercicio")

		Dim OrcServ As New OrcamentoService
		' Vai buscar os orçamentos por Ano Económico
		Dim LOrc As List(Of DTOOrcamento) = OrcServ.GetOrcamentosDespesa(IdEscola, AnoEconomico, False)
		' The period covers the whole calendar year AnoEconomico and is used both for the
		' lancamento query and for each budget's lines.
		Dim dataI = New Date(AnoEconomico, 1, 1)
		Dim dataF = New Date(AnoEconomico, 12, 31)

		Dim OrcServicoValorTotalPagamento As Decimal = 0D

		' TIPOS DE CONTAS: CLASSIFICACAO ECONOMICA - "Parque escolar"
		Dim LClassifPkParqueEscolar = (New ClassificacaoEconomicaService).GetPkClassifEconomicaParqueEscolar()

		' Only lancamentos whose origin is one of these seven short codes are loaded. That single
		' DataTable is shared by every ordinary budget in the loop below rather than queried per
		' budget.
		Dim LCodigosOp As List(Of String) = (New String() {OrigemLancamento.RELNEC.NomeReduzido, OrigemLancamento.RELNECENCERR.NomeReduzido, OrigemLancamento.RDFRELNEC.NomeReduzido, OrigemLancamento.RDF.NomeReduzido, OrigemLancamento.RDFAUT.NomeReduzido, OrigemLancamento.FCPRDF.NomeReduzido, OrigemLancamento.FCGUIASREPSALDO.NomeReduzido}).ToList

		Dim dtaLanc As DataTable = (New ContasOrcamentoService).GetLancamentoContaPOC_ParaOrcamentos(LCodigosOp, dataI, dataF, AnoEconomico)

		' Ordinary budgets, requested with False. Their lines come back grouped in a dictionary,
		' so SelectMany flattens every group before summing.
		For Each Ord As DTOOrcamento In LOrc
			Dim dicOL = OrcServ.GetOrcamentosDespesaLinhas(IdEscola, Ord, AnoEconomico, dataI, dataF, False, TemASE, 0, LClassifPkParqueEscolar, dtaLanc, Nothing, True)
			Dim LOrL = dicOL.Values.SelectMany(Function(x) x).ToList
			Dim somaTotalPag = LOrL.Sum(Function(x) CDec(x._ValorPocPagamentos))

			OrcServicoValorTotalPagamento += somaTotalPag
		Next

		' Second pass over the budgets requested with True, read through the personnel-lines
		' method with the account list and descriptions built above. Its paid values add onto the
		' same running total.
		Dim LOrcessoPessoal = OrcServ.GetOrcamentosDespesa(IdEscola, AnoEconomico, True)
		For Each Ord As DTOOrcamento In LOrcessoPessoal
			Dim dicOL = OrcServ.GetOrcamentosDespesaLinhasPessoal(IdEscola, Ord, AnoEconomico, dataI, dataF, "", True, LstContas, dicContas, Nothing)

			Dim LOrL = dicOL.Values.SelectMany(Function(x) x).ToList
			Dim somaTotalPag = LOrL.Sum(Function(x) CDec(x._ValorPocPagamentos))

			OrcServicoValorTotalPagamento += somaTotalPag
		Next

		' TOTAL DA DESPESA DO EXERCICIO pagos no Fluxo de caixa pagamentos POCE11
		Dim LFcPagamentoLinhas = LFcPagamentos.Linhas.FindAll(Function(x) x.TipoReg = DTOFluxosCaixa.TipoRegisto.Pag_TotalDespesaExercicio)

		Dim TotalDespesaExercFc = UtilService.Arredonda(LFcPagamentoLinhas.Sum(Function(x) CDec(x.Val3)), 2)

		' At most one error is added. The message quotes the cash-flow total first and the
		' accumulated budget total second.
		If TotalDespesaExercFc <> UtilService.Arredonda(OrcServicoValorTotalPagamento, 2) Then
			Dim msgErr = MilaLia.Core.Extensions.StringExt.FormatWith("Fluxos de caixa pagamentos POCE11 o Total da despesa do exercício ({0}) terá de coincidir com o total da despesa paga por FF ({1}) do mapa controlo orçamental da despesa (POCE004)", TotalDespesaExercFc.ToString("0.00"), OrcServicoValorTotalPagamento.ToString("0.00"))
			Dim er = New ErrosValidacao("Fluxos de Caixa e Controlo Orçamental receita e despesa", msgErr)
			L.Add(er)
		End If

		Return L
	End Function

	''' <summary>
	''' Compares the opening holding balance: the sum of Saldo_AnoAnterior over every balancete row
	''' against Val3 of the receipts lines typed Rec_TotalSaldoGerenciaPosseServico. IdEscola and
	''' AnoEconomico are not read, because the data arrives already loaded.
	''' </summary>
	Private Function ValidaTotalSaldoPosseServicoFluxoCxR_SaldoFinalBalanceteAnterior(IdEscola As Integer, AnoEconomico As Integer, LFcRecebimento As DTOFluxosCaixa, Balancete As List(Of DTOBalancete)) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)

		' No balancete row is filtered out; every rubric and source counts toward the opening
		' total.
		Dim TotalSaldoPoseServBalanceteAno = UtilService.Arredonda(Balancete.Sum(Function(x) CDec(x.Saldo_AnoAnterior)), 2)

		' TOTAL DO SALDO da gerência na posse do serviço

		Dim LfcLinhas = LFcRecebimento.Linhas.FindAll(Function(x) x.TipoReg = DTOFluxosCaixa.TipoRegisto.Rec_TotalSaldoGerenciaPosseServico)
		Dim TotalSaldoPosseServico = UtilService.Arredonda(LfcLinhas.Sum(Function(x) CDec(x.Val3)), 2)

		If TotalSaldoPoseServBalanceteAno <> TotalSaldoPosseServico Then
			Dim msgErr = MilaLia.Core.Extensions.StringExt.FormatWith("Fluxos de caixa recebimentos POCE10 o - Total saldo gerência na posse do serviço ({0}) - terá de coincidir com o saldo da coluna de ano anterior do balancete ({1})", TotalSaldoPosseServico.ToString("0.00"), TotalSaldoPoseServBalanceteAno.ToString("0.00"))
			Dim er = New ErrosValidacao("Fluxos de Caixa e Controlo Orçamental receita e despesa", msgErr)
			L.Add(er)
		End If

		Return L
	End Function

	''' <summary>
	''' Closing counterpart of the previous check: Saldo_Transitar over every balancete row against
	''' the payments lines typed Pag_TotalSaldoGerenciaPosseServico. Here the payments figure is
	''' taken from column Val2, not Val3.
	''' </summary>
	Private Function ValidaTotalSaldoPosseServicoFluxoCxP_SaldoFinalBalancete(IdEscola As Integer, AnoEconomico As Integer, LFcPagamentos As DTOFluxosCaixa, Balancete As List(Of DTOBalancete)) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)

		Dim TotalSaldoFinalGerPosseServBalancete = UtilService.Arredonda(Balancete.Sum(Function(x) CDec(x.Saldo_Transitar)), 2)

		' TOTAL DO SALDO da gerência na posse do serviço

		Dim LfcLinhas = LFcPagamentos.Linhas.FindAll(Function(x) x.TipoReg = DTOFluxosCaixa.TipoRegisto.Pag_TotalSaldoGerenciaPosseServico)
		' ValidaDispBalancoTotalGerenciaPosseServico reads this same Val2 sum, so one wrong
		' payments figure can raise an error in both groups.
		Dim SaldoGerPosseServTotalFC = UtilService.Arredonda(LfcLinhas.Sum(Function(x) CDec(x.Val2)), 2)

		If TotalSaldoFinalGerPosseServBalancete <> SaldoGerPosseServTotalFC Then
			Dim msgErr = MilaLia.Core.Extensions.StringExt.FormatWith("Fluxos de caixa pagamentos POCE11 - o Total saldo da gerência na posse do serviço ({0}) - terá de coincidir com o saldo final do balancete ({1})", SaldoGerPosseServTotalFC.ToString("0.00"), TotalSaldoFinalGerPosseServBalancete.ToString("0.00"))
			Dim er = New ErrosValidacao("Fluxos de Caixa e Controlo Orçamental receita e despesa", msgErr)
			L.Add(er)
		End If


		Return L
	End Function

	''' <summary>
	''' Second group: three balance-sheet checks that share the data loaded by ValidaContaGerencia.
	''' The bar is reset to 1..4, and step 4 is reported with an empty message after the last check.
	''' </summary>
	Private Function ValidaBalanco(Bal As DTOBalancoPOC, LFcPagamentos As DTOFluxosCaixa, DemonstracaoR As DTODemoResultadosPOC, PBar As MilaLia.Core.Shared.ProgressReporter) As List(Of ErrosValidacao)
		If PBar IsNot Nothing Then PBar.SetMinMaxProgressBar(1, 4)
		Dim L As New List(Of ErrosValidacao)
		'Mapa de Balanço vs. Outros Mapas
		If PBar IsNot Nothing Then PBar.ReportProgress(1, "", "Validar dados - Balanço e demontração de resultados")
		L.AddRange(ValidaBalancoAtivoFundosProprios(Bal))

		If PBar IsNot Nothing Then PBar.ReportProgress(2, "", "Validar dados - Balanço e demontração de resultados")
		L.AddRange(ValidaDispBalancoTotalGerenciaPosseServico(Bal, LFcPagamentos))

		If PBar IsNot Nothing Then PBar.ReportProgress(3, "", "Validar dados - Balanço e demontração de resultados")
		L.AddRange(ValidaBalancoDemoResultados(Bal, DemonstracaoR))

		If PBar IsNot Nothing Then PBar.ReportProgress(4, "", "")
		Return L
	End Function

	''' <summary>
	''' Sums the net asset column _ValorAno_AL over all _Activos and the _ValorAno_AP column over
	''' all _FundosProprios. It adds one error when the two totals differ after Arredonda(…, 2).
	''' </summary>
	Private Function ValidaBalancoAtivoFundosProprios(Bal As DTOBalancoPOC) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)

		' Balanço Ativo: Activo líquido Totais (Ano)
		Dim BalancoAtivoSomaAno = UtilService.Arredonda(Bal._Activos.Sum(Function(x) CDec(x._ValorAno_AL)), 2)

		' Balanço Ativo: Fundos próprios Totais (Ano)
		Dim BalancoFundPropTotaisAno = UtilService.Arredonda(Bal._FundosProprios.Sum(Function(x) CDec(x._ValorAno_AP)), 2)

		' se o total das contas do activo, tem de ser igual ao passivo + fundos proprios
		If BalancoAtivoSomaAno <> BalancoFundPropTotaisAno Then
			Dim msgErr = MilaLia.Core.Extensions.StringExt.FormatWith("O valor do Balanço ativo ({0}) tem de ser igual ao Balanço passivo + os fundos próprios ({1})", BalancoAtivoSomaAno.ToString("0.00"), BalancoFundPropTotaisAno.ToString("0.00"))
			L.Add(New ErrosValidacao("Balanço e Demonstração de Resultados", msgErr))
		End If

		Return L
	End Function

	''' <summary>
	''' Takes only asset rows whose _ContaPOC is exactly 11, 12 or 13 and sums their _ValorAno_AL.
	''' This is compared with the payments-map Val2 sum of the holding-balance lines.
	''' </summary>
	Private Function ValidaDispBalancoTotalGerenciaPosseServico(Bal As DTOBalancoPOC, LFcPagamentos As DTOFluxosCaixa) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)

		' Balanço Ativo: Disponibilidades Totais (Ano)
		Dim BalancoDispTotalAtivoAno = Bal._Activos.FindAll(Function(x) MilaLia.Core.Extensions.Collections.Lists.IsIn(x._ContaPOC, "11", "12", "13")).Sum(Function(x) CDec(x._ValorAno_AL))

		' ----------------------------------------------------------------
		' Total SALDO da gerência no fim do ano anterior
		Dim TotalGerenciaPoseServico = LFcPagamentos.Linhas.FindAll(Function(x) x.TipoReg = DTOFluxosCaixa.TipoRegisto.Pag_TotalSaldoGerenciaPosseServico)
		' Both sides pass through Arredonda(…, 2) again at the comparison. The asset sum is quoted
		' in the message as summed.
		Dim SaldoGerPosseServTotalFC = UtilService.Arredonda(TotalGerenciaPoseServico.Sum(Function(x) CDec(x.Val2)), 2)

		' o valor tem de ser igual

		If UtilService.Arredonda(BalancoDispTotalAtivoAno, 2) <> UtilService.Arredonda(SaldoGerPosseServTotalFC, 2) Then
			Dim msgErr = MilaLia.Core.Extensions.StringExt.FormatWith("O saldo das contas de disponibilidades do balanço ({0}) tem de coincidir com o Total saldo da gerência na posse do serviço ({1}) do mapa de fluxos de caixa pagamentos", BalancoDispTotalAtivoAno.ToString("0.00"), SaldoGerPosseServTotalFC.ToString("0.00"))
			L.Add(New ErrosValidacao("Balanço e Demonstração de Resultados", msgErr))
		End If

		Return L
	End Function

	''' <summary>
	''' Matches the year's net result. Rows with _ContaPOC "88" on the own-funds side of the balance
	''' (_ValorAno_AP) are compared with rows of the same account among the results statement's
	''' _Custos (_ValorAno). A side with no 88 row sums to 0, so if both are missing no error is
	''' added.
	''' </summary>
	Private Function ValidaBalancoDemoResultados(Bal As DTOBalancoPOC, DemonstracaoR As DTODemoResultadosPOC) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)

		' Resultado líquido do exercício do balanço na parte dos fundos próprios
		Dim BalResul_88 = Bal._FundosProprios.FindAll(Function(x) x._ContaPOC = "88").Sum(Function(x) CDec(x._ValorAno_AP))
		' Resultado líquido do exercício da demonstração de resultados
		Dim DemoRes_88 = DemonstracaoR._Custos.FindAll(Function(x) x._ContaPOC = "88").Sum(Function(x) CDec(x._ValorAno))

		' Comparar os Valores
		If UtilService.Arredonda(BalResul_88, 2) <> UtilService.Arredonda(DemoRes_88, 2) Then
			Dim msgErr = MilaLia.Core.Extensions.StringExt.FormatWith("O resultado líquido do exercício da demonstração de resultados ({0}) tem de coincidir com o resultado do exercício do balanço na parte dos fundos próprios ({1})", DemoRes_88.ToString("0.00"), BalResul_88.ToString("0.00"))
			L.Add(New ErrosValidacao("Balanço e Demonstração de Resultados", msgErr))
		End If

		Return L
	End Function

#Region "NOVOS 2018"
	''' <summary>
	''' Newer validation pass for an explicit period DataInicio..DataFim. Twelve loading steps fetch
	''' each report once, and twenty-one validation steps then pass those objects to the public
	''' checks, most of which would otherwise reload them. The lancamento list LstT and the
	''' truncated account map dic2 are the shared inputs of the ledger-based checks. Errors are
	''' appended in the order the steps run, and a check that finds nothing adds nothing.
	''' </summary>
	Function ValidaContaGerenciaAPartir2018(IdEscola As Integer, AnoEconomico As Integer, TemASE As Boolean, PBar As MilaLia.Core.Shared.ProgressReporter, EndPointCIBE As String, DataInicio As Date, DataFim As Date) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)

		'Verifica o periodo ativo(.i.e é igual aos anos economicos ou não)
		Dim CntSrv As New ContaGerenciaService
		' The active gerência period supplies the start and end used only to locate the POC
		' balancete below. The other reports use the DataInicio and DataFim parameters.
		Dim ContaGerencia = CntSrv.GetPeriodoGerenciaAtiva(IdEscola, AnoEconomico)

		' The range covers 12 loading steps reported as 1 to 12 and 21 validation steps reported
		' as 13 to 33.
		If PBar IsNot Nothing Then PBar.SetMinMaxProgressBar(1, 34)

		If PBar IsNot Nothing Then PBar.ReportProgress(1, "", "Carregar dados(Desempenho orçamental) Passo 1 de 12")
		Dim DesempSrv As New DesempenhoOrcamentalService
		Dim LstDesempOrc = DesempSrv.GetDemonstracaoDesempenhoOrcamental(IdEscola, AnoEconomico, TemASE, False, DataInicio, DataFim)

		If PBar IsNot Nothing Then PBar.ReportProgress(2, "", "Carregar dados... Passo 2 de 12")
		' Official POC account data for the year, looked up below by account code without dots.
		' Each key holds a list of DTOContas.
		Dim dicPoc = MapeadorPOC_Oficial.GetDicContaDadosConta(AnoEconomico)

		' FICA APENAS com os 3 digitos da fonte financeira
		Dim dic2 As New Dictionary(Of String, List(Of DTOContas))
		Dim LRubricas2019 = (New AnoEconomicoConfService2).GetListaRubricasReceita2019(AnoEconomico)

		' Builds dic2 with the same keys, holding copies whose _FonteFinanc keeps only its first
		' three characters; for example, "1121" becomes "112". The ledger checks group totals by
		' this value and match it against Left(Nome_FonteFinanc, 3) of the balancete, so both
		' sides use three-character sources.
		For Each item In dicPoc.Keys
			Dim LST = dicPoc(item)
			Dim key = item

			dic2.Add(key, New List(Of DTOContas))
			For Each cta In LST
				' The truncation is applied to the DeepClone result, not to the object listed in
				' dicPoc.
				Dim cta2 = MilaLia.Core.Extensions.Objects.DeepClone(Of DTOContas)(cta)
				cta2._FonteFinanc = Left(cta2._FonteFinanc, 3)
				dic2(key).Add(cta2)
			Next
		Next

		If PBar IsNot Nothing Then PBar.ReportProgress(3, "", "Carregar dados(Lançamentos) Passo 3 de 12")
		' ----------------------------------
		' Carrega todos os Lançamentos 
		' Ir buscar todos os lancamentos dos 012, 015, 017, 022, 024, 025 , 026, 027, 028 e  43, 44
		Dim CntOrcSrv As New ContasService
		' The lancamento table's field prefix depends on the year; tNome is placed before ContaPOC
		' in the filter text.
		Dim TableCta = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
		Dim tNome = TableCta._NomeTabelaPCampos

		' The extra SQL condition keeps accounts whose first three characters are 012, 015, 017,
		' 022 or 024 to 028, or whose first two are 43 or 44. Every ledger check below filters
		' this one list further, so an account prefix left out here never reaches them.
		Dim LstT = CntOrcSrv.GetLancamentoConta_Partes( _
				IdEscola, AnoEconomico, 10000, _
				"AND (LEFT(" & tNome & "ContaPOC,3) IN ('012','015','017','022','024','025','026','027','028') OR " _
				& "LEFT(" & tNome & "ContaPOC,2) IN ('43','44'))", Nothing)

		' Remove as anulações e guarda os códigos para remover as contas de encerramento
		LstT = ContasService.GetLancamentosSemAnulacoes(LstT)
		' After cancellations are dropped, lines whose _TipoEncerrAbertura is one of these closing
		' codes are also removed, so those entries do not offset the movements being totalled.
		Dim CodsEncerramentoMes14 = ContasEncerramentoOrcamentalService.GetCodigosParaEncerramentoMes14()
		LstT.RemoveAll(Function(x) CodsEncerramentoMes14.Contains(x._TipoEncerrAbertura))

		If PBar IsNot Nothing Then PBar.ReportProgress(4, "", "Carregar dados(Balancete) Passo 4 de 12")
		Dim BalanceteServ As New BalanceteService
		' Month-12 balancete, shared by the requisitioned-value check, the budget-balance check
		' and both treasury-operation checks.
		Dim LBalVersaoAnterior = BalanceteServ.GetBalancete(IdEscola, AnoEconomico, 12, False, TemASE)

		If PBar IsNot Nothing Then PBar.ReportProgress(5, "", "Carregar dados(Balancete Contas) Passo 5 de 12")
		Dim MapBalanceteSrv As New MapaBalanceteService
		Dim PkAnoEco = (New AnoEconomicoConfService).GetPKAnoEconomico(IdEscola, AnoEconomico)
		' The month value and period for the balancete key come from the active gerência. The
		' resulting POC balancete is narrowed to rows with _ContaAtiva before it reaches the
		' class-3 check.
		Dim Mes13 = ContabilidadeDAL.DALDTOs.DTOContaGerenciaDados.DaMes13ParaBalancete(ContaGerencia.DataInicio)
		Dim PkBal = MapBalanceteSrv.GetPKBalancete(IdEscola, PkAnoEco, Mes13, ContaGerencia.DataInicio, ContaGerencia.DataFim)
		Dim MapBalanceteMes13 = MapBalanceteSrv.GetBalancetePOC(PkBal, AnoEconomico, False)

		Dim MapBalanceteMes13Ativas = MapBalanceteMes13.FindAll(Function(x) x._ContaAtiva)

		' Step 6 only reports progress; nothing is loaded between it and step 7.
		If PBar IsNot Nothing Then PBar.ReportProgress(6, "", "Carregar dados(Balancete Contas) Passo 6 de 12")

		If PBar IsNot Nothing Then PBar.ReportProgress(7, "", "Carregar dados(Balanço) Passo 7 de 12")
		Dim BalancoSrv As New SNCMapaBalanco
		' SNC balance map for the requested period, used by both the balance-total check and the
		' net-result check.
		Dim MapaBalanco = BalancoSrv.GetMapaBalanco(IdEscola, AnoEconomico, DataInicio, DataFim)

		If PBar IsNot Nothing Then PBar.ReportProgress(8, "", "Carregar dados(Op. Tesouraria) Passo 8 de 12")
		Dim SNCMapaServ As New SNCMapasService
		Dim LOpTesouraria = SNCMapaServ.GetOperacoesTesouraria(IdEscola, AnoEconomico, DataInicio, DataFim)

		If PBar IsNot Nothing Then PBar.ReportProgress(9, "", "Carregar dados(Exec. Orç. Receita) Passo 9 de 12")
		' The revenue execution map feeds ValidaSaldoConta017. The expense execution map loaded
		' next feeds ValidaSaldoConta028 and ValidaTotalDotacoesCorrigidasDespesa.
		Dim LExecOrcamRec = SNCMapaServ.GetAllDemonstracaoExecOrcamentalReceitaRubricas(IdEscola, AnoEconomico, DataInicio, DataFim)

		If PBar IsNot Nothing Then PBar.ReportProgress(10, "", "Carregar dados(Exec. Orç. Despesa) Passo 10 de 12")
		Dim LExecOrcamDesp = SNCMapaServ.GetAllDemonstracaoExecOrcamentalDespesaRubricas(IdEscola, AnoEconomico, TemASE, DataInicio, DataFim)

		If PBar IsNot Nothing Then PBar.ReportProgress(11, "", "Carregar dados(Alt. Orç. Receita) Passo 11 de 12")
		Dim AltSrv As New AlteracoesOrcamentaisService
		' Budget-change maps for revenue and expense, each consumed by one corrected-totals check.
		Dim LAltReceita = AltSrv.GetAllAlteracoesOrcamentaisReceita(IdEscola, AnoEconomico, DataInicio, DataFim, False)

		If PBar IsNot Nothing Then PBar.ReportProgress(12, "", "Carregar dados(Alt. Orç. Despesa) Passo 12 de 12")
		Dim LAltOrcDespesa = AltSrv.GetAllAteracoesOrcamentaisDespesa(IdEscola, AnoEconomico, TemASE, DataInicio, DataFim, False)


		'-------------------------------------------------------------------------
		If PBar IsNot Nothing Then PBar.ReportProgress(13, "", "Validar dados... Passo 1 de 21")
		' Validation phase. Each call returns its own list, appended in this order.
		L.AddRange(ValidaSaldoConta028(IdEscola, AnoEconomico, LstDesempOrc, TemASE, LExecOrcamDesp, DataInicio, DataFim))

		If PBar IsNot Nothing Then PBar.ReportProgress(14, "", "Validar dados... Passo 2 de 21")

		If PBar IsNot Nothing Then PBar.ReportProgress(15, "", "Validar dados... Passo 3 de 21")
		' From here to step 10 the checks share LstT, and all of them except the class-4 check
		' also use dic2. None of them reloads lancamentos.
		L.AddRange(ValidaPrevisoesCorrigidasSuperioresDotacoesDisponiveis(AnoEconomico, LstT, dic2))

		If PBar IsNot Nothing Then PBar.ReportProgress(16, "", "Validar dados... Passo 4 de 21")
		L.AddRange(ValidaOrcamentoDespesaComValorRequisitado(IdEscola, AnoEconomico, TemASE, LstT, LBalVersaoAnterior, dic2))

		If PBar IsNot Nothing Then PBar.ReportProgress(17, "", "Validar dados... Passo 5 de 21")
		L.AddRange(ValidaOrcamentoReceitaIgualAosRecebimentos(LstT, dic2))

		If PBar IsNot Nothing Then PBar.ReportProgress(18, "", "Validar dados... Passo 6 de 21")
		L.AddRange(ValidaSaldoOrcamentoIgualSaldoBalancete(LstT, LBalVersaoAnterior, dic2))

		If PBar IsNot Nothing Then PBar.ReportProgress(19, "", "Validar dados... Passo 7 de 21")
		L.AddRange(ValidaDiferencasOrcamentoDespesa(LstT, dic2))

		If PBar IsNot Nothing Then PBar.ReportProgress(20, "", "Validar dados... Passo 8 de 21")
		L.AddRange(ValidaDiferencasOrcamentoReceita(AnoEconomico, LstT, dic2, LRubricas2019))

		If PBar IsNot Nothing Then PBar.ReportProgress(21, "", "Validar dados... Passo 9 de 21")
		L.AddRange(ValidaSaldoIncorretoOrcamentoReceita(AnoEconomico, LstT, dic2, LRubricas2019))

		If PBar IsNot Nothing Then PBar.ReportProgress(22, "", "Validar dados... Passo 10 de 21")
		' An empty or blank EndPointCIBE makes the inventory comparison return no errors without
		' any request.
		L.AddRange(ValidaSaldoClasse4_ComparacaoInventario(AnoEconomico, LstT, EndPointCIBE))

		If PBar IsNot Nothing Then PBar.ReportProgress(23, "", "Validar dados... Passo 11 de 21")
		L.AddRange(ValidaSaldoConta3_ComparacaoBalancoMercadorias(AnoEconomico, IdEscola, MapBalanceteMes13Ativas, TemASE))

		If PBar IsNot Nothing Then PBar.ReportProgress(24, "", "Validar dados... Passo 12 de 21")
		' Relações de necessidades are not among the preloaded reports, so this check queries its
		' own data.
		L.AddRange(ValidaRelNecComSaldoPorEncerrar(IdEscola, AnoEconomico, TemASE))

		If PBar IsNot Nothing Then PBar.ReportProgress(25, "", "Validar dados... Passo 13 de 21")
		L.AddRange(ValidaReceitasPorLiquidar(IdEscola, AnoEconomico))

		If PBar IsNot Nothing Then PBar.ReportProgress(26, "", "Validar dados... Passo 14 de 21")
		L.AddRange(ValidaTotalBalanco(IdEscola, AnoEconomico, MapaBalanco, DataInicio, DataFim))

		If PBar IsNot Nothing Then PBar.ReportProgress(27, "", "Validar dados... Passo 15 de 21")
		L.AddRange(ValidaTotalResultadoLiquidoPeriodo(IdEscola, AnoEconomico, MapaBalanco, DataInicio, DataFim))

		If PBar IsNot Nothing Then PBar.ReportProgress(28, "", "Validar dados... Passo 16 de 21")
		L.AddRange(ValidaOperacoesTesourariaMapasSaldoInicial(IdEscola, AnoEconomico, TemASE, LstDesempOrc, LOpTesouraria, LBalVersaoAnterior, DataInicio, DataFim))

		If PBar IsNot Nothing Then PBar.ReportProgress(29, "", "Validar dados... Passo 17 de 21")
		L.AddRange(ValidaOperacoesTesourariaMapasSaldoFinal(IdEscola, AnoEconomico, TemASE, LstDesempOrc, LOpTesouraria, LBalVersaoAnterior, DataInicio, DataFim))

		If PBar IsNot Nothing Then PBar.ReportProgress(30, "", "Validar dados... Passo 18 de 21")
		L.AddRange(ValidaSaldoConta017(IdEscola, AnoEconomico, LstDesempOrc, TemASE, LExecOrcamRec, DataInicio, DataFim))

		If PBar IsNot Nothing Then PBar.ReportProgress(31, "", "Validar dados... Passo 19 de 21")
		L.AddRange(ValidaTotalPrevisoesCorrigidasReceita(IdEscola, AnoEconomico, LAltReceita, LstDesempOrc, TemASE, DataInicio, DataFim))

		If PBar IsNot Nothing Then PBar.ReportProgress(32, "", "Validar dados... Passo 20 de 21")
		L.AddRange(ValidaTotalDotacoesCorrigidasDespesa(IdEscola, AnoEconomico, TemASE, LAltOrcDespesa, LExecOrcamDesp, DataInicio, DataFim))

		If PBar IsNot Nothing Then PBar.ReportProgress(33, "", "Validar dados... Passo 21 de 21")
		' LstBal is passed as Nothing, so this check loads its own month-12 POC balancete rather
		' than using MapBalanceteMes13Ativas.
		L.AddRange(ValidaSaldoGerSegDesempOrc_OpTesourariaD_Saldo07(IdEscola, AnoEconomico, TemASE, LstDesempOrc, Nothing, DataInicio, DataFim))
		' The CPV check runs under the same step-21 progress message. It filters contracts only by
		' DataInicio, DataFim and the school.
		L.AddRange(ValidaCodigoCPV(IdEscola, DataInicio, DataFim))

		Return L
	End Function

	''' <summary>
	''' Compares the DespesaEfetiva5 rubric total of the budget performance statement with
	''' DespPagasLiqPTotal summed over every row of the expense execution map. Either list is loaded
	''' for the school, year and period when it is passed as Nothing.
	''' </summary>
	Public Function ValidaSaldoConta028(IdEscola As Integer, AnoEconomico As Integer, Lst As List(Of DTODesempenhoOrcamental), UsaASE As Boolean, LstEx As List(Of DTOExecucaoOrcamDespesa), DataInicio As Date, DataFim As Date) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)

		If Lst Is Nothing Then
			Dim DesempSrv As New DesempenhoOrcamentalService
			Lst = DesempSrv.GetDemonstracaoDesempenhoOrcamental(IdEscola, AnoEconomico, UsaASE, False, DataInicio, DataFim)
		End If

		' Desempenho Orçamental Ano Corrente
		Dim TotalDespesaEfetiva5 As Double = 0.00
		' A missing rubric leaves the total at 0, so any non-zero paid total then produces the
		' error.
		Dim DespesaEfet5Rubrica = Lst.Find(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.DespesaEfetiva5.NomeReduzido)
		If DespesaEfet5Rubrica IsNot Nothing Then TotalDespesaEfetiva5 = DespesaEfet5Rubrica.Total

		'  Execução Orçamental da Despesa (POCE004)
		If LstEx Is Nothing Then
			Dim ExecServ As New SNCMapasService
			LstEx = ExecServ.GetAllDemonstracaoExecOrcamentalDespesaRubricas(IdEscola, AnoEconomico, UsaASE, DataInicio, DataFim)
		End If
		' The execution sum goes through Arredonda(…, 2) before the comparison. The message
		' formats both figures with "n".
		Dim VlrSaldoDespPagas = UtilService.Arredonda(LstEx.Sum(Function(x) x.DespPagasLiqPTotal), 2)

		' Faz validação
		If VlrSaldoDespPagas <> TotalDespesaEfetiva5 Then
			L.Add(New ErrosValidacao("Saldo conta 028", "O total das despesas (" & VlrSaldoDespPagas.ToString("n") & ") no mapa demonstração de execução orçamental da despesa, está diferente do total da despesa efetiva (" & TotalDespesaEfetiva5.ToString("n") & ") no mapa demontração orçamental da despesa"))
		End If

		Return L
	End Function

	''' <summary>
	''' Checks that every account of the month-13 and month-14 POC balancetes exists in the central
	''' plan of accounts for the year. Each list is loaded from the year key, with no period dates,
	''' when it is passed as Nothing.
	''' </summary>
	Public Function ValidaContaLocalBalancetePrevistaNoCPLC(IdEscola As Integer, AnoEconomico As Integer, LstBalMes13 As List(Of DTOBalancetePOC), LstBalMes14 As List(Of DTOBalancetePOC)) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)
		Dim PkAnoEco = (New AnoEconomicoConfService).GetPKAnoEconomico(IdEscola, AnoEconomico)

		'Vai buscar os valores do BalanceteMes13
		If LstBalMes13 Is Nothing Then
			Dim MapBalanceteSrv As New MapaBalanceteService
			Dim pk = MapBalanceteSrv.GetPKBalancete(IdEscola, PkAnoEco, 13, Nothing, Nothing)
			LstBalMes13 = MapBalanceteSrv.GetBalancetePOC(pk, AnoEconomico, False)
		End If

		'Vai buscar os valores do BalanceteMes14
		If LstBalMes14 Is Nothing Then
			Dim MapBalanceteSrv As New MapaBalanceteService
			Dim pk = MapBalanceteSrv.GetPKBalancete(IdEscola, PkAnoEco, 14, Nothing, Nothing)
			LstBalMes14 = MapBalanceteSrv.GetBalancetePOC(pk, AnoEconomico, False)
		End If

		' Vai buscar o codigo da tabela CPLC 13BPCPLC e 14BPCPLC
		Dim TribSrv As New TribunalContasService2018
		Dim CPLCSrv = TribSrv.Get_PlanoContasCentral(AnoEconomico)
		' Central codes are stored with dots removed, so "1.1.1" is matched as "111". The
		' balancete _ContaPoc is compared as it comes, exactly and case-sensitively.
		Dim hset As HashSet(Of String) = New HashSet(Of String)(CPLCSrv.Select(Function(x) x.ContaCentral.Replace(".", "")).Distinct)

		' Percorre as duas validações
		For Each bal13 In LstBalMes13
			' One error is added per balancete row, so an account present in both months, or
			' listed twice, is reported each time.
			If Not hset.Contains(bal13._ContaPoc) Then
				Dim msgErr = "A conta local " + bal13._ContaPoc + " não está prevista no mapa CPLC"
				L.Add(New ErrosValidacao("Conta local", msgErr))
			End If
		Next

		For Each bal14 In LstBalMes14
			If Not hset.Contains(bal14._ContaPoc) Then
				Dim msgErr = "A conta local " + bal14._ContaPoc + " não está prevista no mapa CPLC"
				L.Add(New ErrosValidacao("Conta local", msgErr))
			End If
		Next

		Return L
	End Function

	''' <summary>
	''' Per funding source, the credit-minus-debit movement of accounts 012 must not be below that
	''' of accounts 024. Each lancamento contributes only to its own column, and the source comes
	''' from the first dic2 entry of the account. Example: 012 lines netting 800 and 024 lines
	''' netting 1000 under source 111 give the tuple (111, 800, 1000); since 800 &lt; 1000, one
	''' error is added.
	''' </summary>
	Public Function ValidaPrevisoesCorrigidasSuperioresDotacoesDisponiveis(AnoEconomico As Integer, LstLancamentos As List(Of DTOLancamentoContaPOC), DcContaDados As Dictionary(Of String, List(Of DTOContas))) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)

		' 012,024
		' VlrLancamento (D): 0 VlrLancamento (C): Valor
		Dim LstFil = LstLancamentos.FindAll(Function(x) MilaLia.Core.Extensions.Collections.Lists.IsIn(Left(x._ContaPOC, 3), "012", "024"))
		' Fonte financeira, total 012, total 024

		Dim DicFFTotais As New Dictionary(Of String, Tuple(Of String, Double, Double))

		' For each line, only the value of its own prefix is set; the other value stays 0 and adds
		' nothing to the key's totals.
		For Each Item In LstFil
			Dim ValorMov012 As Double = 0.00, ValorMov024 As Double = 0.00

			If Left(Item._ContaPOC, 3) = "012" Then
				ValorMov012 = UtilService.Arredonda(Item._ValorCredito - Item._ValorDebito, 2)
			Else
				ValorMov024 = UtilService.Arredonda(Item._ValorCredito - Item._ValorDebito, 2)
			End If

			' ContaPOC may carry a suffix after '#'. Only the part before it, with dots removed,
			' is the dic2 key; for example, "012.1#x" looks up "0121".
			Dim LstPartes = Item._ContaPOC.Split("#"c)
			Dim ContaSemPlicas = LstPartes(0).Replace(".", "")

			Dim fontefinanc As String = ""

			' An account absent from dic2, or one with an empty list, keeps source "", so all such
			' lines are totalled together under the empty key.
			If DcContaDados.ContainsKey(ContaSemPlicas) Then
				Dim LstDados As List(Of DTOContas) = DcContaDados(ContaSemPlicas)
				If LstDados.Count > 0 Then
					Dim cta As DTOContas = LstDados(0)
					fontefinanc = cta._FonteFinanc
				End If
			End If


			' Tuples are immutable, so the accumulated totals are rebuilt and stored back under
			' the same key.
			Dim key = fontefinanc
			If Not DicFFTotais.ContainsKey(key) Then
				DicFFTotais.Add(key, Tuple.Create(fontefinanc, ValorMov012, ValorMov024))
			Else
				Dim tpO = DicFFTotais(key)
				Dim total012 = UtilService.Arredonda(tpO.Item2 + ValorMov012, 2)
				Dim total024 = UtilService.Arredonda(tpO.Item3 + ValorMov024, 2)

				DicFFTotais(key) = Tuple.Create(fontefinanc, total012, total024)
			End If
		Next

		' Percorre as chaves
		For Each Item In DicFFTotais.Keys
			' Only a smaller 012 total is an error; equal totals pass.
			Dim tp = DicFFTotais(Item)
			'FF 111: Total da 012 (valor),Total da 024 (valor)
			'FF 112: Total da 012 (valor),Total da 024 (valor)

			If tp.Item2 < tp.Item3 Then
				' ERRO 
				Dim msgErr = MilaLia.Core.Extensions.StringExt.FormatWith("FF {0}. Total da 012 ({1}), total da 024 ({2})", tp.Item1, tp.Item2.ToString("n"), tp.Item3.ToString("n"))
				L.Add(New ErrosValidacao("Previsões corrigidas superiores às dotações disponíveis", msgErr))
			End If
		Next


		Return L
	End Function

	''' <summary>
	''' Per funding source, the debit-minus-credit total of accounts 022 must equal the 017 total
	''' less the balancete's "Coluna 5" carry-forward balance for that source. The balancete is the
	''' month-12 one, loaded when LstBal is Nothing. Example: 022 = 500, 017 = 700 and a Coluna 5
	''' Saldo_Transitar of 200 for source 112 give 500 against 700 − 200 = 500, so no error is
	''' added.
	''' </summary>
	Public Function ValidaOrcamentoDespesaComValorRequisitado(IdEscola As Integer, AnoEconomico As Integer, UsaASE As Boolean, LstLancamentos As List(Of DTOLancamentoContaPOC), LstBal As List(Of DTOBalancete), DcContaDados As Dictionary(Of String, List(Of DTOContas))) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)

		' ----------------
		' Balancete Mes 13
		If LstBal Is Nothing Then
			Dim BalanceteServ As New BalanceteService
			LstBal = BalanceteServ.GetBalancete(IdEscola, AnoEconomico, 12, False, UsaASE)
		End If

		' Vai buscar o valor da coluna 5
		Dim LstBalMes13RequisitadoFiltro = LstBal.FindAll(Function(x) x.Nome_Rubrica = "Coluna 5")

		' Vai calcular os 022 e 017 por fonte financeira
		Dim LstFil = LstLancamentos.FindAll(Function(x) MilaLia.Core.Extensions.Collections.Lists.IsIn(Left(x._ContaPOC, 3), "022", "017"))

		' The key is the three-character source alone; Item2 holds the 022 total and Item3 the 017
		' total.
		Dim DicFFTotais As New Dictionary(Of String, Tuple(Of String, Double, Double))

		'022: Total da 022 (valor),Total da 017 (valor)
		For Each Item In LstFil
			Dim LstPartes = Item._ContaPOC.Split("#"c)
			Dim ContaSemPlicas = LstPartes(0).Replace(".", "")

			Dim fontefinanc As String = ""

			If DcContaDados.ContainsKey(ContaSemPlicas) Then
				Dim LstDados As List(Of DTOContas) = DcContaDados(ContaSemPlicas)
				If LstDados.Count > 0 Then
					Dim cta As DTOContas = LstDados(0)
					fontefinanc = cta._FonteFinanc
				End If
			End If

			Dim ValorMov022 As Double = 0.00, ValorMov017 As Double = 0.00
			If Left(Item._ContaPOC, 3) = "022" Then
				ValorMov022 = UtilService.Arredonda(Item._ValorDebito - Item._ValorCredito, 2)
			Else
				ValorMov017 = UtilService.Arredonda(Item._ValorDebito - Item._ValorCredito, 2)
			End If

			Dim key = fontefinanc
			If Not DicFFTotais.ContainsKey(key) Then
				DicFFTotais.Add(key, Tuple.Create(fontefinanc, ValorMov022, ValorMov017))
			Else
				Dim tpO = DicFFTotais(key)
				Dim total022 = UtilService.Arredonda(tpO.Item2 + ValorMov022, 2)
				Dim total017 = UtilService.Arredonda(tpO.Item3 + ValorMov017, 2)

				DicFFTotais(key) = Tuple.Create(fontefinanc, total022, total017)
			End If
		Next

		' Percorre as chaves
		For Each Item In DicFFTotais.Keys
			' Balancete rows are matched on the first three characters of Nome_FonteFinanc, the
			' same width that dic2 keeps.
			Dim tp = DicFFTotais(Item)

			' Vai buscar dados no balancete 
			Dim TotalColunaEsq = LstBalMes13RequisitadoFiltro.FindAll(Function(x) Left(x.Nome_FonteFinanc, 3) = tp.Item1) _
					.Sum(Function(x) x.Saldo_Transitar)


			Dim totalDotOrc = UtilService.Arredonda(tp.Item2, 2)
			' The second figure in the message is this adjusted value, the 017 total minus the
			' Coluna 5 balance.
			Dim totalBalDotOrcRequisitado = UtilService.Arredonda(tp.Item3 - TotalColunaEsq, 2)

			If totalDotOrc <> totalBalDotOrcRequisitado Then
				Dim msgErr = MilaLia.Core.Extensions.StringExt.FormatWith("FF {0}. Total da 022 ({1}), total da 017 ({2})", tp.Item1, totalDotOrc.ToString("n"), totalBalDotOrcRequisitado.ToString("n"))
				L.Add(New ErrosValidacao("O orçamento da despesa deve coincidir com o valor requisitado", msgErr))
			End If
		Next

		Return L
	End Function

	''' <summary>
	''' Per funding source and activity, the 012 movement (credit minus debit) must equal the 017
	''' movement (debit minus credit). Any difference, in either direction, adds one error naming
	''' both.
	''' </summary>
	Public Function ValidaOrcamentoReceitaIgualAosRecebimentos(LstLancamentos As List(Of DTOLancamentoContaPOC), DcContaDados As Dictionary(Of String, List(Of DTOContas))) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)

		' ----------------

		' Vai calcular os 012 e 017 por fonte financeira
		Dim LstFil = LstLancamentos.FindAll(Function(x) MilaLia.Core.Extensions.Collections.Lists.IsIn(Left(x._ContaPOC, 3), "012", "017"))

		Dim DicFFTotais As New Dictionary(Of String, Tuple(Of String, String, Double, Double))

		For Each Item In LstFil
			Dim ValorMov012 As Double = 0.00, ValorMov017 As Double = 0.00
			If Left(Item._ContaPOC, 3) = "012" Then
				ValorMov012 = UtilService.Arredonda(Item._ValorCredito - Item._ValorDebito, 2)
			Else
				ValorMov017 = UtilService.Arredonda(Item._ValorDebito - Item._ValorCredito, 2)
			End If

			Dim LstPartes = Item._ContaPOC.Split("#"c)
			Dim ContaSemPlicas = LstPartes(0).Replace(".", "")

			Dim fontefinanc As String = ""
			Dim actividade As String = ""

			If DcContaDados.ContainsKey(ContaSemPlicas) Then
				Dim LstDados As List(Of DTOContas) = DcContaDados(ContaSemPlicas)
				If LstDados.Count > 0 Then
					Dim cta As DTOContas = LstDados(0)
					fontefinanc = cta._FonteFinanc
					actividade = cta._Actividade
				End If
			End If

			' The key joins source and activity with '#', for example "112#0141". Both parts stay
			' "" when the account is not in dic2, giving the key "#".
			Dim key = fontefinanc & "#" & actividade
			If Not DicFFTotais.ContainsKey(key) Then
				DicFFTotais.Add(key, Tuple.Create(fontefinanc, actividade, ValorMov012, ValorMov017))
			Else
				Dim tpO = DicFFTotais(key)
				Dim total012 = UtilService.Arredonda(tpO.Item3 + ValorMov012, 2)
				Dim total017 = UtilService.Arredonda(tpO.Item4 + ValorMov017, 2)

				DicFFTotais(key) = Tuple.Create(fontefinanc, actividade, total012, total017)
			End If
		Next

		' Percorre as chaves
		For Each Item In DicFFTotais.Keys
			Dim tp = DicFFTotais(Item)
			'FF 112, Atividade 0141:  012: Total da 012 (valor),Total da 017 (valor)

			If tp.Item3 <> tp.Item4 Then
				' ERRO 
				Dim msgErr = MilaLia.Core.Extensions.StringExt.FormatWith("FF {0}, Atividade {1}. Total da 012 ({2}), total da 017 ({3})", tp.Item1, tp.Item2, tp.Item3.ToString("n"), tp.Item4.ToString("n"))
				L.Add(New ErrosValidacao("Orçamento da receita diferente do valor dos recebimentos", msgErr))
			End If
		Next


		Return L
	End Function

	''' <summary>
	''' Per funding source, the credit-minus-debit total of the 024 lancamentos must equal the
	''' summed Saldo_Transitar of the balancete rows with that source. The rubrics Coluna 5, Coluna
	''' 6, Coluna 7 and D. Vencimentos are left out. Only sources that have 024 lancamentos are
	''' checked, so a balancete source with no 024 line is never compared.
	''' </summary>
	Public Function ValidaSaldoOrcamentoIgualSaldoBalancete(LstLancamentos As List(Of DTOLancamentoContaPOC), LstBal As List(Of DTOBalancete), DcContaDados As Dictionary(Of String, List(Of DTOContas))) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)

		' ----------------
		' Balancete versao anterior, exclui todas as colunas 

		Dim LstBalanceteFil = LstBal.FindAll(Function(x) Not MilaLia.Core.Extensions.Collections.Lists.IsIn(x.Nome_Rubrica, "Coluna 5", "Coluna 6", "Coluna 7", "D. Vencimentos"))

		' inclui são todas as contas  (actividade 000 e fonte financeira a todos (exeto na coluna 7))
		For Each item In LstBalanceteFil
			' Kept rows with a non-numeric Nome_Atividade get "000". The comparison below groups
			' only by source, not by activity.
			If Not IsNumeric(item.Nome_Atividade) Then
				item.Nome_Atividade = "000"
			End If
		Next

		' Vai calcular os 024
		Dim Lst024 = LstLancamentos.FindAll(Function(x) Left(x._ContaPOC, 3) = "024")

		' Fonte financeira, total024
		Dim DicFFTotais As New Dictionary(Of String, Tuple(Of String, Double))

		' Uses the same '#'-split lookup as the other ledger checks; unknown accounts fall under
		' source "".
		For Each Item In Lst024
			Dim LstPartes = Item._ContaPOC.Split("#"c)
			Dim ContaSemPlicas = LstPartes(0).Replace(".", "")

			Dim fontefinanc As String = ""

			If DcContaDados.ContainsKey(ContaSemPlicas) Then
				Dim LstDados As List(Of DTOContas) = DcContaDados(ContaSemPlicas)
				If LstDados.Count > 0 Then
					Dim cta As DTOContas = LstDados(0)
					fontefinanc = cta._FonteFinanc
				End If
			End If


			Dim ValorMov024 = UtilService.Arredonda(Item._ValorCredito - Item._ValorDebito, 2)

			Dim key = fontefinanc
			If Not DicFFTotais.ContainsKey(key) Then
				DicFFTotais.Add(key, Tuple.Create(fontefinanc, ValorMov024))
			Else
				Dim tpO = DicFFTotais(key)
				Dim total024 = UtilService.Arredonda(tpO.Item2 + ValorMov024, 2)
				DicFFTotais(key) = Tuple.Create(fontefinanc, total024)
			End If
		Next

		' FF 111: Total da 024 (valor), total no balancete (valor)

		' Percorre as chaves
		For Each Item In DicFFTotais.Keys
			' Example: 024 lines netting 1200 under source 111, against balancete rows of 700 and
			' 500 whose source starts with 111, give 1200 = 1200, so no error is added.
			Dim tp = DicFFTotais(Item)

			' Vai buscar dados no balancete das contas(todas as actividades) 

			Dim totalBalAnterior = UtilService.Arredonda( _
				LstBalanceteFil.FindAll(Function(x) Left(x.Nome_FonteFinanc, 3) = tp.Item1).Sum(Function(x) x.Saldo_Transitar), 2)

			If tp.Item2 <> totalBalAnterior Then
				' ERRO 
				Dim msgErr = MilaLia.Core.Extensions.StringExt.FormatWith("FF {0}. Total da 024 ({1}), total no balancete ({2})", tp.Item1, tp.Item2.ToString("n"), totalBalAnterior.ToString("n"))
				L.Add(New ErrosValidacao("Saldo do orçamento da despesa diferente do saldo do balancete", msgErr))
			End If
		Next

		Return L
	End Function

	''' <summary>
	''' Per funding source and activity, checks the chain 024 ≥ 025 ≥ 026 ≥ 0272 ≥ 028 on the
	''' lancamento movements. Up to four errors can be added per key, one for each broken step. 024,
	''' 025 and 0272 are taken as credit minus debit; 026 and 028 as debit minus credit.
	''' </summary>
	Public Function ValidaDiferencasOrcamentoDespesa(LstLancamentos As List(Of DTOLancamentoContaPOC), DcContaDados As Dictionary(Of String, List(Of DTOContas))) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)


		' Vai calcular os 024-028 por Atividade
		Dim LstFil = LstLancamentos.FindAll(Function(x) MilaLia.Core.Extensions.Collections.Lists.IsIn(Left(x._ContaPOC, 3), _
																								  "024", "025", "026", "027", "028"))

		' FF e atividade 
		Dim DicFFTotais As New Dictionary(Of String, Tuple(Of String, String, Double, Double, Double, Double, Double))

		' Each lancamento fills only the tuple slot of its own prefix; the other slots stay 0 for
		' that line.
		For Each Item In LstFil
			Dim LstPartes = Item._ContaPOC.Split("#"c)
			Dim ContaSemPlicas = LstPartes(0).Replace(".", "")
			Dim fontefinanc As String = ""
			Dim actividade As String = ""

			If DcContaDados.ContainsKey(ContaSemPlicas) Then
				Dim LstDados As List(Of DTOContas) = DcContaDados(ContaSemPlicas)
				If LstDados.Count > 0 Then
					Dim cta As DTOContas = LstDados(0)
					fontefinanc = cta._FonteFinanc
					actividade = cta._Actividade
					' A non-numeric activity is grouped as "000". An unknown account keeps both
					' source and activity empty, giving the key "#".
					If Not IsNumeric(actividade) Then actividade = "000"
				End If
			End If

			Dim ValorMov024 As Double = 0.00, ValorMov025 As Double = 0.00, ValorMov026 As Double = 0.00
			Dim ValorMov0272 As Double = 0.00, ValorMov028 As Double = 0.00
			'FF 111, Ativ.000. Total da 024 (valor), Total da 025 (valor), Total da 026 (valor), Total da 0272 (valor), Total da 028 (valor)

			' Guarda todos os valores
			Dim ctaPrefixo = Left(Item._ContaPOC, 3)

			' Accounts 027 other than 0272 are skipped with Continue For before the key is
			' touched, so they neither create a key nor add zeros.
			If ctaPrefixo = "024" Then
				ValorMov024 = UtilService.Arredonda(Item._ValorCredito - Item._ValorDebito, 2)
			ElseIf ctaPrefixo = "025" Then
				ValorMov025 = UtilService.Arredonda(Item._ValorCredito - Item._ValorDebito, 2)
			ElseIf ctaPrefixo = "026" Then
				ValorMov026 = UtilService.Arredonda(Item._ValorDebito - Item._ValorCredito, 2)
			ElseIf ctaPrefixo = "027" Then
				' Apenas as contas 0272
				If Left(Item._ContaPOC, 4) <> "0272" Then Continue For
				ValorMov0272 = UtilService.Arredonda(Item._ValorCredito - Item._ValorDebito, 2)
			ElseIf ctaPrefixo = "028" Then
				ValorMov028 = UtilService.Arredonda(Item._ValorDebito - Item._ValorCredito, 2)
			End If


			' Lines of different prefixes but the same account data meet under one key, which is
			' what lets the chain below compare them.
			Dim key = fontefinanc & "#" & actividade
			If Not DicFFTotais.ContainsKey(key) Then
				DicFFTotais.Add(key, Tuple.Create(fontefinanc, actividade, ValorMov024, ValorMov025, ValorMov026, ValorMov0272, ValorMov028))
			Else
				Dim tpO = DicFFTotais(key)
				Dim ValorMov024A = UtilService.Arredonda(tpO.Item3 + ValorMov024, 2)
				Dim ValorMov025A = UtilService.Arredonda(tpO.Item4 + ValorMov025, 2)
				Dim ValorMov026A = UtilService.Arredonda(tpO.Item5 + ValorMov026, 2)
				Dim ValorMov0272A = UtilService.Arredonda(tpO.Item6 + ValorMov0272, 2)
				Dim ValorMov028A = UtilService.Arredonda(tpO.Item7 + ValorMov028, 2)
				DicFFTotais(key) = Tuple.Create(fontefinanc, actividade, ValorMov024A, ValorMov025A, ValorMov026A, ValorMov0272A, ValorMov028A)
			End If
		Next

		' Percorre as chaves
		For Each Item In DicFFTotais.Keys
			Dim tp = DicFFTotais(Item)

			' Only neighbouring pairs are compared. Example: 024 = 1000, 025 = 800, 026 = 900,
			' 0272 = 900 and 028 = 950 give two errors, 025 below 026 and 0272 below 028, while
			' 1000 ≥ 800 and 900 ≥ 900 pass.
			If tp.Item3 < tp.Item4 Then
				' ERRO 
				Dim msgErr = MilaLia.Core.Extensions.StringExt.FormatWith("FF {0}, Ativ.{1}. Total da 024 ({2}) inferior ao total da 025 ({3})", tp.Item1, tp.Item2, tp.Item3.ToString("n"), tp.Item4.ToString("n"))
				L.Add(New ErrosValidacao("Diferenças no orçamento da despesa", msgErr))
			End If
			If tp.Item4 < tp.Item5 Then
				' ERRO 
				Dim msgErr = MilaLia.Core.Extensions.StringExt.FormatWith("FF {0}, Ativ.{1}. Total da 025 ({2}) inferior ao total da 026 ({3})", tp.Item1, tp.Item2, tp.Item4.ToString("n"), tp.Item5.ToString("n"))
				L.Add(New ErrosValidacao("Diferenças no orçamento da despesa", msgErr))
			End If
			If tp.Item5 < tp.Item6 Then
				' ERRO 
				Dim msgErr = MilaLia.Core.Extensions.StringExt.FormatWith("FF {0}, Ativ.{1}. Total da 026 ({2}) inferior ao total da 0272 ({3})", tp.Item1, tp.Item2, tp.Item5.ToString("n"), tp.Item6.ToString("n"))
				L.Add(New ErrosValidacao("Diferenças no orçamento da despesa", msgErr))
			End If
			If tp.Item6 < tp.Item7 Then
				' ERRO 
				Dim msgErr = MilaLia.Core.Extensions.StringExt.FormatWith("FF {0}, Ativ.{1}. Total da 027 ({2}) inferior ao total da 028 ({3})", tp.Item1, tp.Item2, tp.Item6.ToString("n"), tp.Item7.ToString("n"))
				L.Add(New ErrosValidacao("Diferenças no orçamento da despesa", msgErr))
			End If

		Next

		Return L
	End Function

	''' <summary>
	''' Per funding source and revenue classification, the debit-minus-credit total of accounts 0152
	''' must equal that of accounts 017. Lines from 015 other than 0152 are skipped entirely. From
	''' 2023 the classification comes from the ContaPOC suffix; otherwise, or when the suffix gives
	''' none, it comes from the account data in dic2.
	''' </summary>
	Public Function ValidaDiferencasOrcamentoReceita(AnoEconomico As Integer, LstLancamentos As List(Of DTOLancamentoContaPOC), DcContaDados As Dictionary(Of String, List(Of DTOContas)), LRubricas As List(Of DTORubricasReceita2019)) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)
		Dim serv As New UtilsSNCService

		' ----------------

		' Vai calcular os 015 e 017 
		Dim LstFil = LstLancamentos.FindAll(Function(x) MilaLia.Core.Extensions.Collections.Lists.IsIn(Left(x._ContaPOC, 3), "015", "017"))

		Dim DicFFTotais As New Dictionary(Of String, Tuple(Of String, String, Double, Double))

		For Each Item In LstFil
			Dim LstPartes = Item._ContaPOC.Split("#"c)
			Dim ContaSemPlicas = LstPartes(0).Replace(".", "")

			Dim fontefinanc As String = ""
			Dim actividade As String = ""

			' From 2023 the suffix after '#' is split on '_': piece 0 is the source and piece 2,
			' with dots removed, is the classification. Example: "0171#112_X_01.02" gives source
			' "112" and classification "0102". A suffix with only two pieces sets the source and
			' leaves the classification empty.
			If AnoEconomico >= 2023 Then


				' No caso de ter partes
				If LstPartes.Length > 1 Then
					' When ContaPOC has no '#', LstPartes has one element and both values stay
					' empty, which sends the line to the fallback below.
					Dim ctaComPartes = LstPartes(1).Split("_"c)
					If ctaComPartes.Length > 2 Then actividade = ctaComPartes(2)
					fontefinanc = ctaComPartes(0)
				End If

				actividade = actividade.Replace(".", "")
			End If


			' Fallback when no classification was found. Source and classification are both taken
			' from the first dic2 entry, overwriting any source read from the suffix.
			If actividade = "" AndAlso DcContaDados.ContainsKey(ContaSemPlicas) Then


				Dim LstDados As List(Of DTOContas) = DcContaDados(ContaSemPlicas)
				If LstDados.Count > 0 Then
					Dim cta As DTOContas = LstDados(0)
					fontefinanc = cta._FonteFinanc
					' tentarfonte passes the source to the rubric lookup only when it is numeric,
					' otherwise "0". From 2019 a non-empty _Classificacao is replaced by the
					' result of GetRubricaReceitaParaVisualizacao.
					Dim tentarfonte = If(IsNumeric(cta._FonteFinanc), cta._FonteFinanc, "0")
					actividade = cta._Classificacao
					' OPERAÇÕES EXTRA
					If AnoEconomico >= 2019 AndAlso Not cta._Classificacao = "" Then
						actividade = serv.GetRubricaReceitaParaVisualizacao(cta._Classificacao, LRubricas, AnoEconomico, tentarfonte)
					End If
					' Dots are dropped and the code is padded on the right with zeros to ten
					' characters; for example, "01.01" becomes "0101000000". Fallback codes of
					' different written lengths therefore share one width.
					actividade = actividade.Replace(".", "").PadRight(10, "0"c)
				End If
			End If

			Dim ValorMov0152 As Double = 0.00, ValorMov017 As Double = 0.00
			Dim ctaPrefixo As String = Left(Item._ContaPOC, 3)
			' Among 015 accounts only 0152 counts. Other 015 lines skip the rest of the loop and
			' never create a key.
			If ctaPrefixo = "015" Then
				' Excepto todas as contas 0151xxx, 01511xx
				If Left(Item._ContaPOC, 4) <> "0152" Then Continue For
				ValorMov0152 = UtilService.Arredonda(Item._ValorDebito - Item._ValorCredito, 2)
			ElseIf ctaPrefixo = "017" Then
				ValorMov017 = UtilService.Arredonda(Item._ValorDebito - Item._ValorCredito, 2)
			End If


			' An unknown account with no suffix data ends up under the key "#".
			Dim key = fontefinanc & "#" & actividade
			If Not DicFFTotais.ContainsKey(key) Then
				DicFFTotais.Add(key, Tuple.Create(fontefinanc, actividade, ValorMov0152, ValorMov017))
			Else
				Dim tpO = DicFFTotais(key)
				Dim total0152 = UtilService.Arredonda(tpO.Item3 + ValorMov0152, 2)
				Dim total017 = UtilService.Arredonda(tpO.Item4 + ValorMov017, 2)

				DicFFTotais(key) = Tuple.Create(fontefinanc, actividade, total0152, total017)
			End If
		Next

		' Percorre as chaves
		For Each Item In DicFFTotais.Keys
			Dim tp = DicFFTotais(Item)

			' Any difference is an error; the message calls the second key part "Classificação".
			If tp.Item3 <> tp.Item4 Then
				' ERRO 
				Dim msgErr = MilaLia.Core.Extensions.StringExt.FormatWith("FF {0}, Classificação {1}. Total da 0152 ({2}) diferente do total da 017 ({3})", tp.Item1, tp.Item2, tp.Item3.ToString("n"), tp.Item4.ToString("n"))
				L.Add(New ErrosValidacao("Diferenças no orçamento da receita", msgErr))
			End If
		Next


		Return L
	End Function

	''' <summary>
	''' Per funding source and revenue classification, the 012 movement (credit minus debit) less
	''' the 017 movement (debit minus credit) must be zero. Source and classification are derived
	''' exactly as in ValidaDiferencasOrcamentoReceita, including the suffix rule from 2023 and the
	''' padded fallback.
	''' </summary>
	Public Function ValidaSaldoIncorretoOrcamentoReceita(AnoEconomico As Integer, LstLancamentos As List(Of DTOLancamentoContaPOC), DcContaDados As Dictionary(Of String, List(Of DTOContas)), LRubricas As List(Of DTORubricasReceita2019)) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)
		Dim serv As New UtilsSNCService
		' ----------------

		' Vai calcular os 012 e 017 
		Dim LstFil = LstLancamentos.FindAll(Function(x) MilaLia.Core.Extensions.Collections.Lists.IsIn(Left(x._ContaPOC, 3), "012", "017"))

		' Fonte financeira, Classificação
		Dim DicFFTotais As New Dictionary(Of String, Tuple(Of String, String, Double, Double, Double))

		For Each Item In LstFil
			Dim LstPartes = Item._ContaPOC.Split("#"c)
			Dim ContaSemPlicas = LstPartes(0).Replace(".", "")

			Dim fontefinanc As String = ""
			Dim actividade As String = ""

			' Same suffix parsing as the 0152 check, so both checks place a line under the same
			' key.
			If AnoEconomico >= 2023 Then


				' No caso de ter partes
				If LstPartes.Length > 1 Then
					Dim ctaComPartes = LstPartes(1).Split("_"c)
					If ctaComPartes.Length > 2 Then actividade = ctaComPartes(2)
					fontefinanc = ctaComPartes(0)
				End If

				actividade = actividade.Replace(".", "")
			End If

			If actividade = "" AndAlso DcContaDados.ContainsKey(ContaSemPlicas) Then


				Dim LstDados As List(Of DTOContas) = DcContaDados(ContaSemPlicas)
				If LstDados.Count > 0 Then
					Dim cta As DTOContas = LstDados(0)
					fontefinanc = cta._FonteFinanc
					Dim tentarfonte = If(IsNumeric(cta._FonteFinanc), cta._FonteFinanc, "0")
					actividade = cta._Classificacao
					' OPERAÇÕES EXTRA
					If AnoEconomico >= 2019 AndAlso Not cta._Classificacao = "" Then
						actividade = serv.GetRubricaReceitaParaVisualizacao(cta._Classificacao, LRubricas, AnoEconomico, tentarfonte)
					End If
					actividade = actividade.Replace(".", "").PadRight(10, "0"c)
				End If
			End If

			Dim ValorMov012 As Double = 0.00, ValorMov017 As Double = 0.00
			Dim ctaPrefixo As String = Left(Item._ContaPOC, 3)
			If ctaPrefixo = "012" Then
				ValorMov012 = UtilService.Arredonda(Item._ValorCredito - Item._ValorDebito, 2)
			ElseIf ctaPrefixo = "017" Then
				ValorMov017 = UtilService.Arredonda(Item._ValorDebito - Item._ValorCredito, 2)
			End If

			' SaldoCta is stored in Item5 for the first line of a key; later lines replace it with
			' MovAcum012 − MovAcum017. Example: 012 credits of 1000 and 017 debits of 1000 give
			' 1000 − 1000 = 0, so no error; with 017 at 950, the balance of 50 is reported.
			Dim SaldoCta = UtilService.Arredonda(ValorMov012 - ValorMov017, 2)

			Dim key = fontefinanc & "#" & actividade
			If Not DicFFTotais.ContainsKey(key) Then
				DicFFTotais.Add(key, Tuple.Create(fontefinanc, actividade, ValorMov012, ValorMov017, SaldoCta))
			Else
				Dim tpO = DicFFTotais(key)
				Dim MovAcum012 = UtilService.Arredonda(tpO.Item3 + ValorMov012, 2)
				Dim MovAcum017 = UtilService.Arredonda(tpO.Item4 + ValorMov017, 2)
				Dim SaldoFinal = UtilService.Arredonda(MovAcum012 - MovAcum017, 2)

				DicFFTotais(key) = Tuple.Create(fontefinanc, actividade, MovAcum012, MovAcum017, SaldoFinal)
			End If
		Next

		' já com os valores calculados
		'FF 112, Classificação DR01.01: Saldo (valor)
		For Each Item In DicFFTotais.Keys
			Dim tp = DicFFTotais(Item)

			' Only a key whose final balance is exactly 0.00 passes.
			If tp.Item5 <> 0.00 Then
				' ERRO 
				Dim msgErr = MilaLia.Core.Extensions.StringExt.FormatWith("FF {0}, Classificação {1}. Tem saldo diferente de zero ({2})", tp.Item1, tp.Item2, tp.Item5.ToString("n"))
				L.Add(New ErrosValidacao("Saldo incorreto no orçamento da receita", msgErr))
			End If
		Next

		Return L
	End Function

	''' <summary>
	''' Compares the class-4 balance in the ledger with the net value returned by the inventory
	''' service at EndPointCIBE. Accounts 43 and 44, except 438 and 448, are taken as debit minus
	''' credit; 438 and 448 are taken as credit minus debit and subtracted. Example: 43 debits of
	''' 1000 and credits of 200 give 800, a 438 credit of 300 gives 300, and the resulting balance
	''' of 500 must equal the inventory figure.
	''' </summary>
	Public Function ValidaSaldoClasse4_ComparacaoInventario(AnoEconomico As Integer, LstLancamentos As List(Of DTOLancamentoContaPOC), EndPointCIBE As String) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)
		' ----------------
		' Vai buscar todos os lançamentos 43, 44, 438, 448

		Dim Lst41 = LstLancamentos.FindAll(Function(x) MilaLia.Core.Extensions.Collections.Lists.IsIn(Left(x._ContaPOC, 2), "43", "44") _
									   And Not MilaLia.Core.Extensions.Collections.Lists.IsIn(Left(x._ContaPOC, 3), "438", "448"))
		' The 438 and 448 accounts are kept out of the first list by the And Not condition, so no
		' line is counted on both sides.
		Dim Lst48 = LstLancamentos.FindAll(Function(x) MilaLia.Core.Extensions.Collections.Lists.IsIn(Left(x._ContaPOC, 3), "438", "448"))

		Dim ValorTot41 = UtilService.Arredonda(Lst41.Sum(Function(x) x._ValorDebito - x._ValorCredito), 2)
		Dim ValorTot48 = UtilService.Arredonda(Lst48.Sum(Function(x) x._ValorCredito - x._ValorDebito), 2)
		Dim Saldo41 = UtilService.Arredonda(ValorTot41 - ValorTot48, 2)

		' Verifica se tem o valor do Inventario se não sair 
		Dim SaldoInventario = 0.00
		' The ledger balance is computed first, but the method returns an empty list before any
		' request when no endpoint is configured.
		If String.IsNullOrWhiteSpace(EndPointCIBE) Then Return New List(Of ErrosValidacao)

		' Vai comparar com o inventário
		Dim client = New RestSharp.RestClient(EndPointCIBE)
		' A GET on the relative path totalLiquido/{year}/12, with the response body read as a
		' Double by RestSharp.
		Dim request = New RestSharp.RestRequest("api/mapas/totalLiquido/" & AnoEconomico & "/12", RestSharp.Method.GET)
		request.RequestFormat = RestSharp.DataFormat.Json
		Dim response As RestSharp.IRestResponse(Of Double) = client.Execute(Of Double)(request)
		' Any status other than OK is reported as a failed call to the inventory, and no
		' comparison is made.
		If response.StatusCode = System.Net.HttpStatusCode.OK Then
			SaldoInventario = response.Data
		Else
			L.Add(New ErrosValidacao("Saldo da conta da classe 4 em comparação com o Inventário", "Não foi possível obter o valor liquido no Inventário"))
			Return L
		End If

		' One error is added when the two values differ; FormatWith receives both Doubles
		' unformatted.
		If Saldo41 <> SaldoInventario Then
			Dim msgErr = MilaLia.Core.Extensions.StringExt.FormatWith("O saldo da conta 4 na contabilidade ({0}), está diferente do valor liquido no Inventário ({1})", Saldo41, SaldoInventario)
			L.Add(New ErrosValidacao("Saldo da conta da classe 4 em comparação com o Inventário", msgErr))
		End If

		Return L
	End Function

	''' <summary>
	''' Compares the debit-minus-credit balance of class-3 accounts in the month-13 POC balancete
	''' with the fourth-quarter stock value of the school's products, plus the ASE stock when UsaASE
	''' is True. When LstBalMes13 is Nothing, the balancete is loaded for the active gerência period
	''' with the last argument True.
	''' </summary>
	Public Function ValidaSaldoConta3_ComparacaoBalancoMercadorias(AnoEconomico As Integer, IdEscola As Integer, LstBalMes13 As List(Of DTOBalancetePOC), UsaASE As Boolean) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)
		' ----------------
		If LstBalMes13 Is Nothing Then
			Dim pkAno = (New AnoEconomicoConfService).GetPKAnoEconomico(IdEscola, AnoEconomico)
			Dim ServBal As New MapaBalanceteService

			Dim CntSrv As New ContaGerenciaService
			Dim ContaGerencia = CntSrv.GetPeriodoGerenciaAtiva(IdEscola, AnoEconomico)

			Dim mes = ContabilidadeDAL.DALDTOs.DTOContaGerenciaDados.DaMes13ParaBalancete(ContaGerencia.DataInicio)

			Dim pkBal = ServBal.GetPKBalancete(IdEscola, pkAno, mes, ContaGerencia.DataInicio, ContaGerencia.DataFim)
			LstBalMes13 = ServBal.GetBalancetePOC(pkBal, AnoEconomico, True)
		End If

		' A row is class 3 when _ContaPoc starts with "3"; it contributes _SaldoDebito −
		' _SaldoCredito.
		Dim LstBalMes13Filt = LstBalMes13.FindAll(Function(x) Left(x._ContaPoc, 1) = "3")

		Dim Total3 = UtilService.Arredonda(LstBalMes13Filt.Sum(Function(x) x._SaldoDebito - x._SaldoCredito), 2)
		Dim TotalBalanceteMercadorias = 0.00
		' BALANCO MERCADORIAS

		Dim Sql As String = DALContab.DB.Select("SUM(" & DALContab.P_ExistenciasValores.TotalFinalColumn.QualifiedName & ") AS TotalFinal") _
			.From(DALContab.P_Existencias.Schema) _
			.InnerJoin(DALContab.P_ExistenciasValores.FK_ExistenciasColumn, DALContab.P_Existencias.PK_ExistenciasColumn) _
			.InnerJoin(DALContab.P_Produto.PK_ProdutoColumn, DALContab.P_ExistenciasValores.FK_ProdutoColumn) _
			.BuildSqlStatement()

		' The fourth quarter holds the year-end stock value. The year and the school, whose
		' products the stock lines name, are passed as parameters.
		Sql += "Where " & DALContab.P_Existencias.AnoEconomicoColumn.QualifiedName & "=@AnoEconomico "
		Sql += "AND " & DALContab.P_Produto.FK_EscolaColumn.QualifiedName & "=@IdEscola "
		Sql += "AND " & DALContab.P_Existencias.FK_TrimestreColumn.QualifiedName & "=4"

		Dim res As DataTable = MilaLia.Core.SQL.Q( _
				ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql, _
				MilaLia.Core.SQL.Parameter("AnoEconomico", AnoEconomico), MilaLia.Core.SQL.Parameter("IdEscola", IdEscola))

		' An empty result table leaves the school stock at 0. Otherwise TotalFinal of the first
		' row is read, with 0 as the default.
		If res.Rows.Count > 0 Then
			TotalBalanceteMercadorias = UtilService.Arredonda(MilaLia.Core.Extensions.Data.DataRows.Try(Of Double)(res.Rows(0), "TotalFinal", 0), 2)
		End If

		' Vai ver ASE

		If UsaASE Then
			' ASE stock is summed over the school's year balance lines for trimester 4, excluding
			' TipoLinha 2 and 3, through the InovarAse connection.
			Sql = DALSASE.DB.Select("SUM(E_BalancoValor.ExistenciaFinal) AS TotalFinal") _
				.From(DALSASE.AnoEconomico.Schema) _
				.InnerJoin(DALSASE.AnoEconomicoTrimestre.Fk_AnoEconomicoColumn, DALSASE.AnoEconomico.Pk_AnoEconomicoColumn) _
				.InnerJoin(DALSASE.Balanco.Fk_AnoEconomicoTrimestreColumn, DALSASE.AnoEconomicoTrimestre.Pk_AnoEconomicoTrimestreColumn) _
				.InnerJoin(DALSASE.BalancoValor.Fk_BalancoColumn, DALSASE.Balanco.Pk_BalancoColumn) _
				.BuildSqlStatement()
			Sql += "Where" & DALSASE.AnoEconomico.AnoEconomicoXColumn.QualifiedName & "=@AnoEconomico "
			Sql += "And " & DALSASE.AnoEconomico.Fk_EscolaColumn.QualifiedName & "=@IdEscola "
			Sql += "And " & DALSASE.BalancoValor.TipoLinhaColumn.QualifiedName & "NOT IN(2,3) "
			Sql += "And " & DALSASE.AnoEconomicoTrimestre.Fk_TrimestreColumn.QualifiedName & "=4"

			Dim res2 As DataTable = MilaLia.Core.SQL.Q( _
				ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, Sql, _
				MilaLia.Core.SQL.Parameter("AnoEconomico", AnoEconomico), MilaLia.Core.SQL.Parameter("IdEscola", IdEscola))

			' The ASE total is added to the school total before the comparison, so the message
			' shows one combined figure.
			If res2.Rows.Count > 0 Then
				Dim totalASE = MilaLia.Core.Extensions.Data.DataRows.Try(Of Double)(res2.Rows(0), "TotalFinal", 0)
				TotalBalanceteMercadorias = UtilService.Arredonda(TotalBalanceteMercadorias + totalASE, 2)
			End If
		End If

		' Both totals went through Arredonda(…, 2); one error is added when they differ.
		If Total3 <> TotalBalanceteMercadorias Then
			Dim msgErr = MilaLia.Core.Extensions.StringExt.FormatWith("O saldo da conta 3 ({0}), está diferente do balanço de mercadorias (ASE e Escola) ({1})", Total3, TotalBalanceteMercadorias)
			L.Add(New ErrosValidacao("Saldo da conta da classe 3 em comparação com o balanço de mercadorias", msgErr))
		End If


		Return L
	End Function

	''' <summary>
	''' Lists each relação de necessidades of the school and year whose _SaldoAtual is not zero.
	''' Each one adds its own error with number, date and balance, so ten open ones produce ten
	''' errors.
	''' </summary>
	Public Function ValidaRelNecComSaldoPorEncerrar(IdEscola As Integer, AnoEconomico As Integer, UsaASE As Boolean) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)
		' ----------------
		' Vai buscar as RN e se tiver o saldo diferente de zero
		Dim srv As New RelacaoNecessidadesService
		Dim LstRN = srv.GetListaRelacaoNecessidades(IdEscola, AnoEconomico, 0, 0, True)

		' Filtra as RN com o Saldo Atual diferente de zero
		Dim RNSaldo = LstRN.FindAll(Function(x) Not x._SaldoAtual = 0)

		For Each RN In RNSaldo
			' SE TIVER SALDO DA ERRO
			Dim msgErr As String = MilaLia.Core.Extensions.StringExt.FormatWith("RN nº {0}, Data {1}, Saldo {2}", RN.Numero_Relacao, RN.Data_Relacao, RN._SaldoAtual)
			L.Add(New ErrosValidacao("Relações de necessidades com saldo por encerrar", msgErr))
		Next

		Return L
	End Function

	''' <summary>
	''' Receitas por liquidar
	''' </summary>
	''' <param name="IdEscola"></param>
	''' <param name="AnoEconomico"></param>
	''' <returns></returns>
	Public Function ValidaReceitasPorLiquidar(IdEscola As Integer, AnoEconomico As Integer) As List(Of ErrosValidacao)
		' Each matching row of M_ReceitasNaoCobradas becomes one error with its number, its date
		' formatted by To_ddmmyyyy_ZeroPadded and its amount with "n".
		Dim L As New List(Of ErrosValidacao)

		' Selecionar as liquidações
		Dim Sql As String = DALContab.DB.Select(DALContab.M_ReceitasNaoCobradas.Columns.NumeroRecebimento, DALContab.M_ReceitasNaoCobradas.Columns.DataReceita, DALContab.M_ReceitasNaoCobradas.Columns.MontanteCobrado) _
			.From(DALContab.M_ReceitasNaoCobradas.Schema) _
			.BuildSqlStatement()
		' Selected rows have no FK_FolhaCofre link (null or 0), belong to the year and school, and
		' carry a non-zero collected amount. Year and school are passed as parameters.
		Sql += "WHERE ISNULL(" & DALContab.M_ReceitasNaoCobradas.Columns.FK_FolhaCofre & ",0)=0 "
		Sql += "AND " & DALContab.M_ReceitasNaoCobradas.Columns.AnoEconomico & "= @AnoEconomico "
		Sql += "AND " & DALContab.M_ReceitasNaoCobradas.Columns.FK_Escola & "=@IdEscola "
		Sql += "AND ISNULL(" & DALContab.M_ReceitasNaoCobradas.Columns.MontanteCobrado & ",0)<>0"

		Dim dta = MilaLia.Core.SQL.Q( _
			ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql, _
			MilaLia.Core.SQL.Parameter("AnoEconomico", AnoEconomico), MilaLia.Core.SQL.Parameter("IdEscola", IdEscola))

		For Each row As System.Data.DataRow In dta.Rows
			Dim nr = MilaLia.Core.Extensions.Data.DataRows.Try(Of Integer)(row, DALContab.M_ReceitasNaoCobradas.Columns.NumeroRecebimento, 0)
			Dim DtRec = MilaLia.Core.Extensions.Data.DataRows.Try(Of Date)(row, DALContab.M_ReceitasNaoCobradas.Columns.DataReceita, New Date(1900, 1, 1))
			Dim Montante = MilaLia.Core.Extensions.Data.DataRows.Try(Of Double)(row, DALContab.M_ReceitasNaoCobradas.Columns.MontanteCobrado, 0)

			Dim msgErr As String = MilaLia.Core.Extensions.StringExt.FormatWith("Liquidação nº {0}, Data {1}, Valor {2}", nr, MilaLia.Core.Extensions.Dates.To_ddmmyyyy_ZeroPadded(DtRec), Montante.ToString("n"))
			L.Add(New ErrosValidacao("Receitas por liquidar", msgErr))
		Next

		Return L
	End Function


	''' <summary>
	''' Finds the SNC balance rows for total assets and for net equity plus liabilities and compares
	''' their ValorN. The map is loaded for the period when LstB is Nothing.
	''' </summary>
	Function ValidaTotalBalanco(IdEscola As Integer, AnoEconomico As Integer, LstB As List(Of SNCMapaBalanco.Dados), DataInicio As Date, DataFim As Date) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)
		If LstB Is Nothing Then
			Dim BalancoSrv As New SNCMapaBalanco
			LstB = BalancoSrv.GetMapaBalanco(IdEscola, AnoEconomico, DataInicio, DataFim)
		End If
		Dim rowAtivo = LstB.Find(Function(x) x.CodigoLinha = SNCMapaBalanco.DescricaoLinha.TotalAtivo.Codigo)
		Dim rowPAtrimonioPassivo = LstB.Find(Function(x) x.CodigoLinha = SNCMapaBalanco.DescricaoLinha.TotalPatriLiquPassivo.Codigo)

		' A missing row counts as 0, so the check passes when both rows are absent.
		Dim VlrAtivo = If(rowAtivo IsNot Nothing, rowAtivo.ValorN, 0.00)
		Dim VlrPassivo = If(rowPAtrimonioPassivo IsNot Nothing, rowPAtrimonioPassivo.ValorN, 0.00)

		If VlrAtivo <> VlrPassivo Then
			Dim msgErr = MilaLia.Core.Extensions.StringExt.FormatWith("O total do ativo ({0}), está diferente do património líquido + passivo {1}", VlrAtivo, VlrPassivo)
			L.Add(New ErrosValidacao("Total do Balanço", msgErr))

		End If

		Return L
	End Function

	''' <summary>
	''' Compares the net result for the period on the SNC balance with ResultadoLiquidoPeriodo of
	''' the Total_3 row in the statement of changes in net equity. That statement is always loaded
	''' here; only the balance can be supplied by the caller.
	''' </summary>
	Function ValidaTotalResultadoLiquidoPeriodo(IdEscola As Integer, AnoEconomico As Integer, LstB As List(Of SNCMapaBalanco.Dados), DataInicio As Date, DataFim As Date) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)
		If LstB Is Nothing Then
			Dim BalancoSrv As New SNCMapaBalanco
			LstB = BalancoSrv.GetMapaBalanco(IdEscola, AnoEconomico, DataInicio, DataFim)
		End If

		Dim MapasSNCServ As New SNCMapasService
		Dim LAlter = MapasSNCServ.GetDemonstacaoAlteracoesPatrimonioLiquido(IdEscola, AnoEconomico, DataInicio, DataFim)

		Dim rowLinha = LstB.Find(Function(x) x.CodigoLinha = SNCMapaBalanco.DescricaoLinha.ResultadoLiquidoPeriodo.Codigo)

		' A missing row on either side counts as 0, so a missing row set against a zero result
		' raises no error.
		Dim rowLinha2 = LAlter.Find(Function(x) x.TipoIdent = DTODemoAlteracoesPatrimonioLiquido.Identificador.Total_3)
		Dim VlrPat As Double = If(rowLinha IsNot Nothing, rowLinha.ValorN, 0.00)
		Dim VlrTotalResult As Double = If(rowLinha2 IsNot Nothing, rowLinha2.ResultadoLiquidoPeriodo, 0.00)
		If VlrPat <> VlrTotalResult Then
			Dim msgErr = MilaLia.Core.Extensions.StringExt.FormatWith("O saldo do resultado líquido do período do balanço ({0}), está diferente do resultado líquido do período do mapa das alterações ao património líquido ({1})", VlrPat, VlrTotalResult)
			L.Add(New ErrosValidacao("Total do Resultado Liquido do período", msgErr))

		End If

		Return L
	End Function

	''' <summary>
	''' Checks the opening treasury-operation balance. The OperacoesTesourariaA line of budget
	''' performance is compared first with the opening balance of the treasury-operations totals
	''' line, then with Saldo_AnoAnterior of the balancete rubrics Coluna 6 and D. Vencimentos. Any
	''' list missing from the call is loaded for the period, and the balancete for month 12.
	''' </summary>
	Function ValidaOperacoesTesourariaMapasSaldoInicial(IdEscola As Integer, AnoEconomico As Integer, UsaASE As Boolean, Lst As List(Of DTODesempenhoOrcamental), LstOpTesour As List(Of DTOOperacoesTesouraria), LstBal As List(Of DTOBalancete), DataInicio As Date, DataFim As Date) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)
		If Lst Is Nothing Then
			Dim DesempSrv As New DesempenhoOrcamentalService
			Lst = DesempSrv.GetDemonstracaoDesempenhoOrcamental(IdEscola, AnoEconomico, UsaASE, False, DataInicio, DataFim)
		End If

		If LstOpTesour Is Nothing Then
			Dim SNCMapaServ As New SNCMapasService
			LstOpTesour = SNCMapaServ.GetOperacoesTesouraria(IdEscola, AnoEconomico, DataInicio, DataFim)
		End If

		If LstBal Is Nothing Then
			Dim BalanceteServ As New BalanceteService
			LstBal = BalanceteServ.GetBalancete(IdEscola, AnoEconomico, 12, False, UsaASE)
		End If

		Dim LinhaDesempenho = Lst.Find(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.OperacoesTesourariaA.NomeReduzido)
		' The totals line comes from GetLinhaTotaisLinhasMapa; when it is Nothing, the opening
		' balance counts as 0.
		Dim TotalesOpTesouraria = DTOOperacoesTesouraria.GetLinhaTotaisLinhasMapa(LstOpTesour)

		Dim LstFiltrada = LstBal.FindAll(Function(x) MilaLia.Core.Extensions.Collections.Lists.IsIn(x.Nome_Rubrica, "Coluna 6", "D. Vencimentos"))
		Dim Total_07 = UtilService.Arredonda(LstFiltrada.Sum(Function(x) x.Saldo_AnoAnterior), 2)
		' -------------------

		Dim SaldoCGDAno1 = If(LinhaDesempenho IsNot Nothing, LinhaDesempenho.Total, 0.00)
		Dim SaldoInicial = If(TotalesOpTesouraria IsNot Nothing, TotalesOpTesouraria.SaldoInicial, 0.00)

		' Because of the ElseIf, the balancete is compared only when the first pair matches, so at
		' most one error is added. Example: performance 100, treasury 100 and balancete 90 give
		' the balancete error; performance 100 against treasury 80 reports only that mismatch.
		If SaldoCGDAno1 <> SaldoInicial Then
			Dim msgErr = MilaLia.Core.Extensions.StringExt.FormatWith("O saldo da gerência anterior ({0}) do mapa Desempenho orçamental (Operações de tesouraria (A)) está diferente do saldo inicial ({1}) do mapa de Operações de Tesouraria", SaldoCGDAno1, SaldoInicial)
			L.Add(New ErrosValidacao("O saldo da gerência anterior do mapa Desempenho orçamental (Operações de tesouraria (A)) deve ser coincidente com o saldo inicial do mapa de Operações de Tesouraria", msgErr))
		ElseIf Total_07 <> SaldoCGDAno1 Then
			Dim msgErr = MilaLia.Core.Extensions.StringExt.FormatWith("O saldo da gerência anterior ({0}) do mapa Desempenho orçamental (Operações de tesouraria (A)) está diferente do saldo inicial ({1}) do balancete", SaldoCGDAno1, Total_07)
			L.Add(New ErrosValidacao("O saldo da gerência anterior do mapa Desempenho orçamental (Operações de tesouraria (A)) deve ser coincidente com o saldo inicial do mapa de Operações de Tesouraria", msgErr))
		End If


		Return L
	End Function

	''' <summary>
	''' Closing counterpart. The OperacoesTesourariaD line is compared with SaldoFinal of the
	''' treasury totals and with Saldo_Transitar of Coluna 6 and D. Vencimentos. The two tests are
	''' independent here, so one call can add both errors.
	''' </summary>
	Function ValidaOperacoesTesourariaMapasSaldoFinal(IdEscola As Integer, AnoEconomico As Integer, UsaASE As Boolean, Lst As List(Of DTODesempenhoOrcamental), LstOpTesour As List(Of DTOOperacoesTesouraria), LstBal As List(Of DTOBalancete), DataInicio As Date, DataFim As Date) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)
		If Lst Is Nothing Then
			Dim DesempSrv As New DesempenhoOrcamentalService
			Lst = DesempSrv.GetDemonstracaoDesempenhoOrcamental(IdEscola, AnoEconomico, UsaASE, False, DataInicio, DataFim)
		End If

		If LstOpTesour Is Nothing Then
			Dim SNCMapaServ As New SNCMapasService
			LstOpTesour = SNCMapaServ.GetOperacoesTesouraria(IdEscola, AnoEconomico, DataInicio, DataFim)
		End If

		If LstBal Is Nothing Then
			Dim BalanceteServ As New BalanceteService
			LstBal = BalanceteServ.GetBalancete(IdEscola, AnoEconomico, 12, False, UsaASE)
		End If

		' Desempenho Orçamental Gerência seguinte
		Dim LinhaDesempenho = Lst.Find(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.OperacoesTesourariaD.NomeReduzido)
		' Totais Op. Tesouraria
		Dim TotalesOpTesouraria = DTOOperacoesTesouraria.GetLinhaTotaisLinhasMapa(LstOpTesour)


		Dim LstFiltrada = LstBal.FindAll(Function(x) MilaLia.Core.Extensions.Collections.Lists.IsIn(x.Nome_Rubrica, "Coluna 6", "D. Vencimentos"))
		' Only rows of the two rubrics are summed, and Arredonda(…, 2) applies to this balancete
		' side.
		Dim Total_07 = UtilService.Arredonda(LstFiltrada.Sum(Function(x) x.Saldo_Transitar), 2)
		' -------------------
		Dim SaldoCGDSeguinte = If(LinhaDesempenho IsNot Nothing, LinhaDesempenho.Total, 0.00)
		Dim SaldoFinal = If(TotalesOpTesouraria IsNot Nothing, TotalesOpTesouraria.SaldoFinal, 0.00)

		If SaldoCGDSeguinte <> SaldoFinal Then
			Dim msgErr = MilaLia.Core.Extensions.StringExt.FormatWith("O saldo da gerência seguinte ({0}) do mapa Desempenho orçamental (Operações de tesouraria (D)) está diferente do saldo final ({1}) do mapa de Operações de Tesouraria", SaldoCGDSeguinte, SaldoFinal)
			L.Add(New ErrosValidacao("O saldo da gerência seguinte do mapa Desempenho orçamental (Operações de tesouraria (D)) deve ser coincidente com o saldo final do mapa de Operações de Tesouraria", msgErr))
		End If

		If Total_07 <> SaldoCGDSeguinte Then
			Dim msgErr = MilaLia.Core.Extensions.StringExt.FormatWith("O saldo da gerência seguinte ({0}) do mapa Desempenho orçamental (Operações de tesouraria (D)) está diferente do saldo final ({1}) do balancete", SaldoCGDSeguinte, Total_07)
			L.Add(New ErrosValidacao("O saldo da gerência seguinte do mapa Desempenho orçamental (Operações de tesouraria (D)) deve ser coincidente com o saldo final do mapa de Operações de Tesouraria", msgErr))
		End If

		Return L
	End Function

	''' <summary>
	''' Compares collected net revenue. The ReceitaEfetiva2 and ReceitaNaoEfetiva3 totals from
	''' budget performance are summed and compared with RecCobradasLiqTotal over the revenue
	''' execution rows whose Rubrica does not start with "16".
	''' </summary>
	Public Function ValidaSaldoConta017(IdEscola As Integer, AnoEconomico As Integer, Lst As List(Of DTODesempenhoOrcamental), UsaASE As Boolean, LstEx As List(Of DTOExecucaoOrcamReceita), DataInicio As Date, DataFim As Date) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)

		If Lst Is Nothing Then
			Dim DesempSrv As New DesempenhoOrcamentalService
			Lst = DesempSrv.GetDemonstracaoDesempenhoOrcamental(IdEscola, AnoEconomico, UsaASE, False, DataInicio, DataFim)
		End If

		Dim LstDesempOrc = Lst.FindAll(Function(x) MilaLia.Core.Extensions.Collections.Lists.IsIn(x.Codigo, _
															  DesempenhoOrcamentalService.CodRubrica.ReceitaEfetiva2.NomeReduzido, DesempenhoOrcamentalService.CodRubrica.ReceitaNaoEfetiva3.NomeReduzido))
		Dim TotalDesempOrc = UtilService.Arredonda(LstDesempOrc.Sum(Function(x) x.Total), 2)

		'ExecucaoOrcamentalService
		If LstEx Is Nothing Then
			Dim ExecServ As New SNCMapasService
			LstEx = ExecServ.GetAllDemonstracaoExecOrcamentalReceitaRubricas(IdEscola, AnoEconomico, DataInicio, DataFim)
		End If

		' Example: rows 01 = 500, 04 = 300 and 16 = 200 give 800, which must match the performance
		' total.
		Dim LstExecOrc = LstEx.FindAll(Function(x) Not Left(x.Rubrica, 2) = "16")
		Dim TotalExecOrc = UtilService.Arredonda(LstExecOrc.Sum(Function(x) x.RecCobradasLiqTotal), 2)

		If TotalExecOrc <> TotalDesempOrc Then
			L.Add(New ErrosValidacao("Saldo conta 017", "O total das receitas cobradas liquidas (" & TotalExecOrc.ToString("n") & ") no mapa demonstração de execução orçamental da receita, está diferente do total das receitas cobradas liquidas (" & TotalDesempOrc.ToString("n") & ") no mapa demonstração orçamental da receita"))
		End If

		Return L
	End Function

	''' <summary>
	''' Compares corrected revenue forecasts. Corrigidas is summed over the revenue budget-change
	''' lines that have a RubricaCLE not starting with "16" and are not principal lines. That sum is
	''' compared with the ReceitaEfetiva2 plus ReceitaNaoEfetiva3 totals from budget performance.
	''' </summary>
	Public Function ValidaTotalPrevisoesCorrigidasReceita(IdEscola As Integer, AnoEconomico As Integer, LstReceita As List(Of DTOAlteracoesOrcamentais), Lst As List(Of DTODesempenhoOrcamental), UsaASE As Boolean, DataInicio As Date, DataFim As Date) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)
		' --------------------------------------
		' Alterações Orçamentais
		If LstReceita Is Nothing Then
			Dim AltServ As New AlteracoesOrcamentaisService
			LstReceita = AltServ.GetAllAlteracoesOrcamentaisReceita(IdEscola, AnoEconomico, DataInicio, DataFim, False)
		End If
		' Linhas diferentes de Null e diferente de linhas diferentes de 16 e de linhas principais
		Dim L1 = LstReceita.FindAll(Function(x) Not x.RubricaCLE = "" AndAlso Not Left(x.RubricaCLE, 2) = "16" AndAlso Not x.LinhaPrincipal)
		' Lines with an empty RubricaCLE and principal lines are excluded, so only detail rows are
		' totalled; details of 120 and 80 under a principal of 200 contribute 200.
		Dim TotalColCorrigDotacoes012AltOrc = UtilService.Arredonda(L1.Sum(Function(x) x.Corrigidas), 2)
		' DESEMPENHO ORCAMENTAL 
		If Lst Is Nothing Then
			Dim DesempSrv As New DesempenhoOrcamentalService
			Lst = DesempSrv.GetDemonstracaoDesempenhoOrcamental(IdEscola, AnoEconomico, UsaASE, False, DataInicio, DataFim)
		End If
		'demonstração desempenho orçamental
		Dim LinhasDesempenho = Lst.FindAll(Function(x) MilaLia.Core.Extensions.Collections.Lists.IsIn(x.Codigo, DesempenhoOrcamentalService.CodRubrica.ReceitaEfetiva2.NomeReduzido, DesempenhoOrcamentalService.CodRubrica.ReceitaNaoEfetiva3.NomeReduzido))
		Dim TotalDesemp1 = UtilService.Arredonda(LinhasDesempenho.Sum(Function(x) x.Total), 2)
		Dim TotalDesemp2 = TotalDesemp1
		'resolução error 251232
		If TotalDesemp2 <> TotalColCorrigDotacoes012AltOrc Then
			L.Add(New ErrosValidacao("Saldo conta 012", "O total de previsões corrigidas (" & TotalDesemp2.ToString("n") & ") no mapa demonstração de execução orçamental da receita, está diferente do total das para previsões corrigidas (" & TotalColCorrigDotacoes012AltOrc.ToString("n") & ") no mapa alterações orçamentais da receita"))
		End If
		Return L
	End Function

	''' <summary>
	''' Compares corrected expense appropriations. Corrigidas over the budget-change lines that are
	''' principal lines with an empty RubricaCLE is compared with DotacoesCorrigidas summed over
	''' every row of the expense execution map.
	''' </summary>
	Public Function ValidaTotalDotacoesCorrigidasDespesa(IdEscola As Integer, AnoEconomico As Integer, UsaASE As Boolean, LstDespesa As List(Of DTOAlteracoesOrcamentais), LstEx As List(Of DTOExecucaoOrcamDespesa), DataInicio As Date, DataFim As Date) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)

		If LstDespesa Is Nothing Then
			Dim AltServ As New AlteracoesOrcamentaisService
			LstDespesa = AltServ.GetAllAteracoesOrcamentaisDespesa(IdEscola, AnoEconomico, UsaASE, DataInicio, DataFim, False)
		End If

		' This is the opposite selection to the revenue check: here only principal lines with no
		' RubricaCLE are totalled.
		Dim L1 = LstDespesa.FindAll(Function(x) x.LinhaPrincipal And x.RubricaCLE = "")
		Dim TotalDespesaAlterOrc = UtilService.Arredonda(L1.Sum(Function(x) x.Corrigidas), 2)

		'ExecucaoOrcamentalService
		If LstEx Is Nothing Then
			Dim ExecServ As New SNCMapasService
			LstEx = ExecServ.GetAllDemonstracaoExecOrcamentalDespesaRubricas(IdEscola, AnoEconomico, UsaASE, DataInicio, DataFim)
		End If

		Dim VlrDotaOrc = UtilService.Arredonda(LstEx.Sum(Function(x) x.DotacoesCorrigidas), 2)

		If VlrDotaOrc <> TotalDespesaAlterOrc Then
			L.Add(New ErrosValidacao("Saldo conta 022", "O total de dotações corrigidas (" & VlrDotaOrc.ToString("n") & ") no mapa demonstração de execução orçamental da despesa, está diferente do total das dotações corrigidas (" & TotalDespesaAlterOrc.ToString("n") & ") no mapa alterações orçamentais da despesa"))
		End If

		Return L
	End Function

	''' <summary>
	''' Compares the OperacoesTesourariaD line of budget performance with the debit-minus-credit
	''' balance of POC balancete accounts starting with 071 or 072. When LstBal is Nothing, the
	''' balancete is loaded for month 12 with no period dates and the last argument True.
	''' </summary>
	Public Function ValidaSaldoGerSegDesempOrc_OpTesourariaD_Saldo07(IdEscola As Integer, AnoEconomico As Integer, UsaASE As Boolean, Lst As List(Of DTODesempenhoOrcamental), LstBal As List(Of DTOBalancetePOC), DataInicio As Date, DataFim As Date) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)


		If Lst Is Nothing Then
			Dim DesempSrv As New DesempenhoOrcamentalService
			Lst = DesempSrv.GetDemonstracaoDesempenhoOrcamental(IdEscola, AnoEconomico, UsaASE, False, DataInicio, DataFim)
		End If

		' Balancete POC do ano Económico
		If LstBal Is Nothing Then

			Dim ServBal As New MapaBalanceteService
			Dim pkAno = (New AnoEconomicoConfService).GetPKAnoEconomico(IdEscola, AnoEconomico)
			Dim pkBal = ServBal.GetPKBalancete(IdEscola, pkAno, 12, Nothing, Nothing)
			LstBal = ServBal.GetBalancetePOC(pkBal, AnoEconomico, True)
		End If
		' Desempenho Orçamental Gerência seguinte
		Dim LinhaDesempenho = Lst.Find(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.OperacoesTesourariaD.NomeReduzido)

		' Aqui agora com o Balancete_POC
		'Operações em execução: No respetivo ano económico e setor 071 Conta 07...
		Dim LOperacoesExec = LstBal.FindAll(Function(x) MilaLia.Core.Extensions.Collections.Lists.IsIn(Left(x._ContaPoc, 3), "071", "072"))

		' Example: 071 rows with a balance of 300 and a 072 row with 200 give 500, which must
		' equal the performance total. A missing performance line counts as 0.
		Dim TotalOperacoes = UtilService.Arredonda(LOperacoesExec.Sum(Function(x) x._SaldoDebito - x._SaldoCredito), 2)
		Dim TotalDesempenhoOrc = If(LinhaDesempenho IsNot Nothing, LinhaDesempenho.Total, 0.00)

		'resolução error 251232
		If TotalDesempenhoOrc <> TotalOperacoes Then
			Dim msgErr = MilaLia.Core.Extensions.StringExt.FormatWith("O saldo da gerência seguinte ({0}) do mapa Desempenho orçamental (Operações de tesouraria (D)) está diferente do saldo final ({1}) do balancete de contas", TotalDesempenhoOrc, TotalOperacoes)
			L.Add(New ErrosValidacao("O saldo para a gerência seguinte do mapa Desempenho orçamental (Operações de tesouraria (D)) deve ser coincidente com o saldo da conta 07", msgErr))
		End If

		Return L
	End Function



	''' <summary>
	''' Lists the school's contracts whose DataInicio and DataFim both fall inside the period and
	''' checks each CPV code. An empty code gives "Contrato sem código CPV"; a code not found among
	''' the keys returned by PortalBaseService gives "Contrato código CPV inválido".
	''' </summary>
	Public Function ValidaCodigoCPV(idEscola As Integer, dataInicio As Date, dataFim As Date) As List(Of ErrosValidacao)
		Dim L As New List(Of ErrosValidacao)

		' ISNULL turns a missing CPV into an empty string, so the IsNullOrEmpty test below treats
		' null and empty codes alike.
		Dim Sql As String = DALContab.DB.Select("ISNULL(" & DALContab.M_Contrato.Columns.CodigoCPV & ",'') AS CPV", _
			DALContab.M_Contrato.Columns.NumProcedimento, _
			DALContab.M_Contrato.Columns.ValorContrato, _
			DALContab.M_Contrato.Columns.DataInicio, _
			DALContab.M_Contrato.Columns.DataFim) _
			.From(DALContab.M_Contrato.Schema) _
			.BuildSqlStatement()
		' A contract that starts before dataInicio or ends after dataFim is left out, even if it
		' overlaps the period.
		Sql += "WHERE " & DALContab.M_Contrato.Columns.DataInicio & ">=@dataInicio" _
			& " AND " & DALContab.M_Contrato.Columns.DataFim & "<=@dataFim" _
			& " AND (" & DALContab.M_Contrato.Columns.FK_escola & "=@idEscola)"

		Dim dta As DataTable = MilaLia.Core.SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql, _
			MilaLia.Core.SQL.Parameter("idEscola", idEscola), _
			MilaLia.Core.SQL.Parameter("dataInicio", dataInicio), _
			MilaLia.Core.SQL.Parameter("dataFim", dataFim))

		' Returns before the CPV dictionary is fetched when there are no contracts.
		If dta.Rows.Count = 0 Then Return L

		Dim dCPV = (New PortalBaseService).GetDicCodigoCPVPrincipal_Descricao

		For Each row As DataRow In dta.Rows
			Dim CPV = MilaLia.Core.Extensions.Data.DataRows.Try(Of String)(row, "CPV", "")
			Dim NrProc = MilaLia.Core.Extensions.Data.DataRows.Try(Of String)(row, DALContab.M_Contrato.Columns.NumProcedimento, "")
			Dim Valor = MilaLia.Core.Extensions.Data.DataRows.Try(Of Double)(row, DALContab.M_Contrato.Columns.ValorContrato, 0)
			Dim DtIni = MilaLia.Core.Extensions.Data.DataRows.Try(Of Date)(row, DALContab.M_Contrato.Columns.DataInicio, Date.MinValue)
			Dim DtFim = MilaLia.Core.Extensions.Data.DataRows.Try(Of Date)(row, DALContab.M_Contrato.Columns.DataFim, Date.MinValue)

			'se estiver vazio não tem código CPV
			If String.IsNullOrEmpty(CPV) Then
				Dim msgErr = MilaLia.Core.Extensions.StringExt.FormatWith("Nº procedimento: {0}, valor: {1}, data inicio: {2}, data fim: {3}", NrProc, Valor.ToString("N"), MilaLia.Core.Extensions.Dates.To_ddmmyyyy_ZeroPadded(DtIni), MilaLia.Core.Extensions.Dates.To_ddmmyyyy_ZeroPadded(DtFim))
				L.Add(New ErrosValidacao("Contrato sem código CPV", msgErr))
			Else
				' The lookup is an exact key match on the code as stored in the contract.
				If Not dCPV.ContainsKey(CPV) Then
					Dim msgErr = MilaLia.Core.Extensions.StringExt.FormatWith("Nº procedimento: {0}, valor: {1}, data inicio: {2}, data fim: {3}", NrProc, Valor.ToString("N"), MilaLia.Core.Extensions.Dates.To_ddmmyyyy_ZeroPadded(DtIni), MilaLia.Core.Extensions.Dates.To_ddmmyyyy_ZeroPadded(DtFim))
					L.Add(New ErrosValidacao("Contrato código CPV inválido", msgErr))
				End If
			End If
		Next

		Return L
	End Function

#End Region


	''' <summary>
	''' Result record for every check. DescricaoSimples is the category text shared by all errors of
	''' one check; DescricaoDetalhada is the message with the compared figures or the offending
	''' item.
	''' </summary>
	Public Class ErrosValidacao
		Public Property DescricaoSimples As String
		Public Property DescricaoDetalhada As String
		Public Sub New(DescricaoSimples As String, DescricaoDetalhada As String)
			Me.DescricaoSimples = DescricaoSimples
			Me.DescricaoDetalhada = DescricaoDetalhada
		End Sub
	End Class

End Class
End Namespace
