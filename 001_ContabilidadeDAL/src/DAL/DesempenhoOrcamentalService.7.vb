Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALDTOs.DTODesempenhoOrcamental
Imports ContabilidadeDAL.DALDTOs
Namespace DAL
Partial Public Class DesempenhoOrcamentalService


	Public Sub SomaTotaisLinhaPorLista(ByRef Linha As DTODesempenhoOrcamental,
									   Lst As List(Of DTODesempenhoOrcamental),
									   LstCodRubricas As List(Of String))
		' A null line is left as is and nothing is summed; only Linha is checked for null.
		If Linha Is Nothing Then
			Return
		End If
		' Rows match on rubric code alone. With no match every column below sums to 0.
		Dim LstConsigo = Lst.FindAll(Function(x) LstCodRubricas.Contains(x.Codigo))


		Linha.RG = UtilService.Arredonda(LstConsigo.Sum(Function(x) x.RG), 2)
		Linha.RP = UtilService.Arredonda(LstConsigo.Sum(Function(x) x.RP), 2)
		Linha.UE = UtilService.Arredonda(LstConsigo.Sum(Function(x) x.UE), 2)
		Linha.EMPR = UtilService.Arredonda(LstConsigo.Sum(Function(x) x.EMPR), 2)
		Linha.FundosAlheios = UtilService.Arredonda(LstConsigo.Sum(Function(x) x.FundosAlheios), 2)
		Linha.TotalAnoAnterior = UtilService.Arredonda(LstConsigo.Sum(Function(x) x.TotalAnoAnterior), 2)
		' Runs only after every group column has been assigned, so the total is built from the
		' rounded values set above.
		Linha.CalculaColunaTotal()

	End Sub


	''' <summary>
	''' Calcula o SaldoAnterior dos Totais da coluna 6
	''' </summary>
	''' <param name="lst"></param>
	''' <param name="lstAnterior"></param>
	''' <param name="lstFFRP"></param>
	''' <param name="lstFFRG"></param>
	''' <param name="lstFFUE"></param>
	''' <returns></returns>
	Public Function GetSaldoAnteriorColuna6(lst As List(Of DTODesempenhoOrcamental.ValoresConta),
											lstAnterior As List(Of DTODesempenhoOrcamental.ValoresConta),
											lstFFRP As List(Of String),
											lstFFRG As List(Of String),
											lstFFUE As List(Of String)) As TotaisLinha
		' True makes each funding group debit minus credit, the opposite sign of the column 6
		' opening balance.
		Dim valores As TotaisLinha = GetValoresFF(lst, lstAnterior, lstFFRP, lstFFRG, lstFFUE, True)
		Dim TotalRP As Double = valores.TotalRP
		Dim TotalRG As Double = valores.TotalRG
		Dim TotalUE As Double = valores.TotalUE
		' The prior-year total is taken straight from lstAnterior as debit minus credit, rounded
		' to 2 decimals.
		Dim TotalAnoAnterior As Double = UtilService.Arredonda(lstAnterior.Sum(Function(x) x.ValorDebito - x.ValorCredito), 2)
		Return New TotaisLinha(TotalRP, TotalRG, TotalUE, 0, TotalAnoAnterior)
	End Function

	''' <summary>
	''' Calcula os valores da DTODesempenhoOrcamental.ValoresConta por Grupo Financiamento: RP , RG e FE...
	''' </summary>
	''' <param name="linhasCle">OrcamentoRec do AnoEconomico ou Saldo Anterior do mesmo</param>
	''' <param name="linhasCleAnt">linhas do anoAnterior ?</param>
	''' <param name="lstFFRP"></param>
	''' <param name="lstFFRG"></param>
	''' <param name="lstFFUE"></param>
	''' <param name="debitoMenosCredito">Saldo de Abertuta Coluna 6 por ter valor contrário que é credito menos debito</param>
	''' <returns></returns>
	Public Function GetValoresFF(linhasCle As List(Of DTODesempenhoOrcamental.ValoresConta), linhasCleAnt As List(Of DTODesempenhoOrcamental.ValoresConta), lstFFRP As List(Of String), lstFFRG As List(Of String), lstFFUE As List(Of String), debitoMenosCredito As Boolean) As TotaisLinha
		Dim TotalRP As Double = DTODesempenhoOrcamental.ValoresConta.CalculaValorLstFF(linhasCle, lstFFRP, debitoMenosCredito)
		Dim TotalRG As Double = DTODesempenhoOrcamental.ValoresConta.CalculaValorLstFF(linhasCle, lstFFRG, debitoMenosCredito)
		Dim TotalUE As Double = DTODesempenhoOrcamental.ValoresConta.CalculaValorLstFF(linhasCle, lstFFUE, debitoMenosCredito)
		Dim TotalAnoAnterior As Double = 0
		If debitoMenosCredito Then
			TotalAnoAnterior = UtilService.Arredonda(linhasCleAnt.Sum(Function(x) x.ValorDebito - x.ValorCredito), 2)
		Else
			TotalAnoAnterior = UtilService.Arredonda(linhasCleAnt.Sum(Function(x) x.ValorCredito - x.ValorDebito), 2)
		End If
		Return New TotaisLinha(TotalRP, TotalRG, TotalUE, 0, TotalAnoAnterior)
	End Function


	''' <summary>
	''' Linhas de valores de desempOrcam relativos a Recebimentos com C+-losP E r+-dito por Guia com um +ícone de lupa para indicar o valor do recebimento (débito e/ou crédito) que é transferido para a coluna ‘Recebimentos’
	''' </summary>
	''' <param name="IdEscola"></param>
	''' <param name="AnoEconomico"></param>	
	''' <returns>Lista de DTODesempenhoOrcamental.ValoresConta com os recebimentos por rubrica e fonte de financiamento</returns>
	Private Function GetValoresDesempOrcamPeloOrcamentoRec(IdEscola As Integer, AnoEconomico As Integer, UsaASE As Boolean) As List(Of DTODesempenhoOrcamental.ValoresConta)
		Dim resultado As New List(Of DTODesempenhoOrcamental.ValoresConta)()
		Dim OrcamentoRecService As New OrcamentoService()
		Dim LstFFinanAE As List(Of DTOFonteFinanciamento) = (New TabelasService).GetListaFontesFinanciamento(AnoEconomico, False)
		' Funding sources numbered 0 are never turned into receipt lines.
		LstFFinanAE.RemoveAll(Function(x) x.Numero_FonteFianciamento = 0)
		For Each Ff As DTOFonteFinanciamento In LstFFinanAE
			Dim linhasOrcamentoRec As List(Of DTOOrcamentoReceitaLinha) = OrcamentoRecService.GetLinhasOrcamentoReceita(IdEscola,
																														Ff.PK_FonteFinanciamento,
																														New DateTime(AnoEconomico, 1, 1),
																														New DateTime(AnoEconomico, 12, 31),
																														False, AnoEconomico)
			Dim numeroFF As String = Ff.Numero_FonteFianciamento
			' Rebuilt for each funding source, so it holds at most the key numeroFF. The
			' ContainsKey test below only asks whether this source had slips with a nonzero
			' balance.
			Dim GuiasDescriminadas As New Dictionary(Of String, List(Of DTOGuiasDescriminadas))()
			Dim ColunasDescriminadas As New List(Of DTOColunas)()
			Dim GuiasS As New GuiasService()
			Dim tabelasS As New TabelasService()
			' Slips are read as of 31 December of the civil year that GetAnoCivilCorreto gives for
			' the economic year.
			Dim lst0 As List(Of DTOGuiasDescriminadas) = GuiasS.GetListaGuiaDescriminada(0, AnoEconomico, IdEscola,
													  Ff.PK_FonteFinanciamento,
													  New DateTime(UtilService.GetAnoCivilCorreto(AnoEconomico), 12, 31).Date, Nothing)
			' Slips with a zero balance are dropped, so a source whose slips all net to zero adds
			' no dictionary entry.
			Dim lst As List(Of DTOGuiasDescriminadas) = lst0.Where(Function(x) x.Saldo <> 0).ToList()
			If lst.Count > 0 Then
				GuiasDescriminadas.Add(Ff.Numero_FonteFianciamento, lst)
			End If

			'=== Rubricas : Linha de Recebimentos =======================================================
			ColunasDescriminadas = (New AnoEconomicoConfService).GetListaRubricas(AnoEconomico, IdEscola, 5, (From x In tabelasS.GetListaFontesFinanciamentoDaColuna(AnoEconomico, 5) Select x.Numero_FonteFianciamento).Distinct.ToList())


			For Each linha In linhasOrcamentoRec
				'Trabalha com as rubricas de recebimentos se já existirem em Guias : Recebido- Transferido em Guias
				Dim SaldoGuiasDesc As Double = 0
				Dim TransfColunas As Double = 0
				Dim FonteFinanceiraG As String = linha._RubricaReceitaEstado
				If GuiasDescriminadas.ContainsKey(numeroFF) Then
					Dim lstGuias As List(Of DTOGuiasDescriminadas) = GuiasDescriminadas(numeroFF).Where(Function(x) x.CodigoFonte = FonteFinanceiraG).ToList()
					If lstGuias IsNot Nothing AndAlso lstGuias.Count > 0 Then
						SaldoGuiasDesc = lstGuias.Sum(Function(x) x.Saldo)
					End If
				End If
				' Transfers count only when both the rubric code and the funding source number
				' match this line.
				Dim lstcol As List(Of DTOColunas) = ColunasDescriminadas.Where(Function(x) x.Codigo = FonteFinanceiraG And x.NumeroFinanciamento = numeroFF).ToList()
				If lstcol IsNot Nothing AndAlso lstcol.Count > 0 Then
					TransfColunas = lstcol.Sum(Function(x) x.Valor)
				End If
				' A slip balance of 150 with 40 moved to other columns adds 110. Without slips or
				' transfers this is 0 and receipts stay unchanged.
				Dim TotLinhaGuias As Double = SaldoGuiasDesc - TransfColunas
				' Updates the revenue line object in place, rounded to 2 decimals.
				linha._ValorRecebimentos = UtilService.Arredonda(linha._ValorRecebimentos + TotLinhaGuias, 2)

				'Adicona só a fonte de financiamento da coluna
				Dim FonteFinanceira As String = linha._RubricaReceitaEstado
				' Cut to 14 characters, the same length as the "06.03.01.OD.00" classification
				' tested below.
				If FonteFinanceira.Length > 14 Then
					FonteFinanceira = Left(FonteFinanceira, 14)
				End If
				Dim Conta As New DTOContas(0, "", "", True, False, FonteFinanceira, "",
						Ff.Numero_FonteFianciamento.ToString(), "", 0, "", "", "", False, "", False)
				' Only this classification under the source from GetFF_111 is moved to "06.02.03
				' 0000".
				If Conta._FonteFinanc = FFService.GetFF_111(AnoEconomico, "") And Conta._Classificacao = "06.03.01.OD.00" Then
					Conta._Classificacao = "06.02.03 0000"
				End If
				resultado.Add(New DTODesempenhoOrcamental.ValoresConta(linha._ValorRecebimentos, 0, Conta))
			Next
		Next
		Return resultado

	End Function


End Class
End Namespace
