' Builds the tangible fixed asset (AFT) sections of the 2018 report model from accounting DTOs. It
' makes a summary of decreases, totalled once over all input and once per aggregating heading, and
' it converts period DTOs into carrying-amount records. It also merges records that share the same
' aggregating heading and heading. Every amount is stored as a string produced by
' CriaValorParaXML, so the merge step has to parse those strings back to Decimal before adding
' them.
Imports TribunalContasModels.Ano2018
Imports ContabilidadeDAL.DALDTOs

Namespace DAL

Partial Public Class TribunalContasService2018

#Region "AFT's"

	''' <summary>
	''' Produces one macro entry with ID "1" covering all input, then one entry for each of three
	''' fixed aggregating headings, in the order of the array below.
	''' </summary>
	Private Function CriaResumoAFTDiminuicoes(ByVal LAFTDiminuicoes As List(Of DTOAtivosFixosDiminuicoes)) As AFTAtivosFixosTangiveisDesagregacaoDiminuicoesResumoAFTDesagregacaoDiminuicoes
		Dim Resumo As New AFTAtivosFixosTangiveisDesagregacaoDiminuicoesResumoAFTDesagregacaoDiminuicoes
		Dim ListaMacroRubricas As New List(Of AFTAtivosFixosTangiveisDesagregacaoDiminuicoesResumoAFTDesagregacaoDiminuicoesMacroRubricas)
		Dim MacroRubricas As New AFTAtivosFixosTangiveisDesagregacaoDiminuicoesResumoAFTDesagregacaoDiminuicoesMacroRubricas
		MacroRubricas.ID_MacroRubricas = "1"
		MacroRubricas.MacroRubrica = MacroRubricaAFT.RubricaTotalAtivosFixosTangiveisAA58
		' Sum over an empty list yields 0, so every total is filled even when there are no
		' decreases.
		MacroRubricas.TotalAlienacaoTituloOneroso = CriaValorParaXML(LAFTDiminuicoes.Sum(Function(x) x.AlienacaoTituloOneroso))
		MacroRubricas.TotalDevolucaoReversao = CriaValorParaXML(LAFTDiminuicoes.Sum(Function(x) x.DevolucaoOuReversao))
		MacroRubricas.TotalFusaoCisaoReestruturacao = CriaValorParaXML(LAFTDiminuicoes.Sum(Function(x) x.FusaoCisaoReestruturacao))
		MacroRubricas.TotalGeral = CriaValorParaXML(LAFTDiminuicoes.Sum(Function(x) x.Total))
		MacroRubricas.TotalOutras = CriaValorParaXML(LAFTDiminuicoes.Sum(Function(x) x.Outras))
		MacroRubricas.TotalTransferenciaTroca = CriaValorParaXML(LAFTDiminuicoes.Sum(Function(x) x.TransferenciaOuTroca))
		ListaMacroRubricas.Add(MacroRubricas)
		Resumo.MacroRubricas = ListaMacroRubricas.ToArray()
		Dim ListaRubricasAgregadoras As New List(Of AFTAtivosFixosTangiveisDesagregacaoDiminuicoesResumoAFTDesagregacaoDiminuicoesRubricasAgregadoras)
		Dim Servico As New AtivosFixosService
		' Only these three aggregating headings get an entry. Decreases whose account maps to any
		' other aggregating heading still count in the macro totals above but appear in no
		' per-heading entry.
		Dim Rubricas As List(Of RubricaAgregadoraAFT) = New RubricaAgregadoraAFT() {RubricaAgregadoraAFT.ContaAtivosFixosTangiveisComDireitoUsoFinanciamentoLocacaoFinanceiraAFTAgregAA55_1, RubricaAgregadoraAFT.RubricaTotalAtivosFixosTangiveisAA58, RubricaAgregadoraAFT.ValorGlobalDiminuicoesAA57}.ToList()
		For Each Rubrica In Rubricas
			Dim InfoRubrica As New List(Of DTOAtivosFixosDiminuicoes)
			For Each Info In LAFTDiminuicoes
				' An account with no heading mapping is skipped here, yet it was already included
				' in the macro totals. Both lookups run again for every item on each pass of the
				' outer loop, so three times per item.
				Dim Rub As RubricaAFT? = Servico.GetRubricaAFT_PorConta(Info.AtivosFixosConta)
				If Rub Is Nothing Then
					Continue For
				End If
				' The aggregating heading is looked up from the heading's string form, not from
				' the value itself.
				Dim RubAgregadora As RubricaAgregadoraAFT = Servico.GetRubricaAgregadoraDaRubrica(Rub.ToString())
				If Rubrica <> RubAgregadora Then
					Continue For
				End If
				InfoRubrica.Add(Info)
			Next
			Dim MacroRubricasRubAgre As New AFTAtivosFixosTangiveisDesagregacaoDiminuicoesResumoAFTDesagregacaoDiminuicoesRubricasAgregadoras
			' IDs follow the list count, giving 1, 2 and 3 in array order. An entry is added even
			' when InfoRubrica is empty, in which case all its totals are zero.
			MacroRubricasRubAgre.ID_RubricasAgregadoras = ListaRubricasAgregadoras.Count + 1
			MacroRubricasRubAgre.MacroRubrica = MacroRubricaAFT.RubricaTotalAtivosFixosTangiveisAA58
			MacroRubricasRubAgre.RubricaAgregadora = Rubrica
			MacroRubricasRubAgre.TotalAlienacaoTituloOneroso = CriaValorParaXML(InfoRubrica.Sum(Function(x) x.AlienacaoTituloOneroso))
			MacroRubricasRubAgre.TotalDevolucaoReversao = CriaValorParaXML(InfoRubrica.Sum(Function(x) x.DevolucaoOuReversao))
			MacroRubricasRubAgre.TotalFusaoCisaoReestruturacao = CriaValorParaXML(InfoRubrica.Sum(Function(x) x.FusaoCisaoReestruturacao))
			MacroRubricasRubAgre.TotalGeral = CriaValorParaXML(InfoRubrica.Sum(Function(x) x.Total))
			MacroRubricasRubAgre.TotalOutras = CriaValorParaXML(InfoRubrica.Sum(Function(x) x.Outras))
			MacroRubricasRubAgre.TotalTransferenciaTroca = CriaValorParaXML(InfoRubrica.Sum(Function(x) x.TransferenciaOuTroca))
			ListaRubricasAgregadoras.Add(MacroRubricasRubAgre)

		Next
		Resumo.RubricasAgregadoras = ListaRubricasAgregadoras.ToArray
		Return Resumo

	End Function

	''' <summary>
	''' Copies one period DTO into a record field by field, converting each amount with
	''' CriaValorParaXML. The macro heading is always AA58, while the ID, heading and aggregating
	''' heading come from the caller.
	''' </summary>
	Private Function CriaLinhaAFT_QuantiaEscriturada(ByVal Info As DTOAtivosFixosvarPeriodo, ByVal IdRegisto As String, ByVal Rubrica As RubricaAFT, ByVal RubricaAgregadora As RubricaAgregadoraAFT) As AFTAtivosFixosTangiveisRegisto
		Dim Linha As New AFTAtivosFixosTangiveisRegisto
		Linha.Adicoes = CriaValorParaXML(Info.Adicoes)
		Linha.DepreciacoesPeriodo = CriaValorParaXML(Info.DepreciacoesDoPeriodo)
		Linha.DiferencasCambiais = CriaValorParaXML(Info.DiferencasCambiais)
		Linha.Diminuicoes = CriaValorParaXML(Info.Diminuicoes)
		Linha.ID_Registo = IdRegisto
		Linha.MacroRubrica = MacroRubricaAFT.RubricaTotalAtivosFixosTangiveisAA58
		Linha.PerdasImparidade = CriaValorParaXML(Info.PerdasPorImparidade)
		Linha.QuantiaEscrituradaFinal = CriaValorParaXML(Info.QuantiaEscrituradaFinal)
		Linha.QuantiaEscrituradaInicial = CriaValorParaXML(Info.QuantiaEscrituradaInicial)
		Linha.Revalorizacoes = CriaValorParaXML(Info.Revalorizacoes)
		Linha.ReversoesPerdasImparidade = CriaValorParaXML(Info.ReversoesPerdasPorImparidade)
		Linha.Rubrica = Rubrica
		Linha.RubricaAgregadora = RubricaAgregadora
		Linha.TransferenciasInternasEntidade = CriaValorParaXML(Info.TransferenciasInternasAEntidade)
		Return Linha
	End Function

	''' <summary>
	''' Collapses records that share the same aggregating heading and heading into one record by
	''' adding their amounts, then sorts the result and renumbers it.
	''' </summary>
	Private Function AgrupaLinhasAFT_QuantiaEscriturada(ByVal Lista As List(Of AFTAtivosFixosTangiveisRegisto)) As List(Of AFTAtivosFixosTangiveisRegisto)
		Dim dic As New Dictionary(Of String, AFTAtivosFixosTangiveisRegisto)
		Dim lRes As New List(Of AFTAtivosFixosTangiveisRegisto)
		For Each linha As AFTAtivosFixosTangiveisRegisto In Lista
			' The key joins both values with "#". The first record seen for a key becomes the
			' accumulator and is changed in place, so objects in the input list are modified.
			Dim ch As String = linha.RubricaAgregadora & "#" & linha.Rubrica
			If dic.ContainsKey(ch) = False Then
				dic.Add(ch, linha)
			Else
				Dim lin As AFTAtivosFixosTangiveisRegisto = dic(ch)
				' Each string has its point swapped for a comma before CDec, which parses using
				' the current culture. For example, "10.50" and "2.25" become 10,50 + 2,25 = 12.75
				' under a comma-decimal culture, and the sum is then formatted again by
				' CriaValorParaXML.
				lin.Adicoes = CriaValorParaXML(CDec(lin.Adicoes.Replace(".", ",")) + CDec(linha.Adicoes.Replace(".", ",")))
				lin.DepreciacoesPeriodo = CriaValorParaXML(CDec(lin.DepreciacoesPeriodo.Replace(".", ",")) + CDec(linha.DepreciacoesPeriodo.Replace(".", ",")))
				lin.DiferencasCambiais = CriaValorParaXML(CDec(lin.DiferencasCambiais.Replace(".", ",")) + CDec(linha.DiferencasCambiais.Replace(".", ",")))
				lin.Diminuicoes = CriaValorParaXML(CDec(lin.Diminuicoes.Replace(".", ",")) + CDec(linha.Diminuicoes.Replace(".", ",")))
				lin.PerdasImparidade = CriaValorParaXML(CDec(lin.PerdasImparidade.Replace(".", ",")) + CDec(linha.PerdasImparidade.Replace(".", ",")))
				lin.QuantiaEscrituradaFinal = CriaValorParaXML(CDec(lin.QuantiaEscrituradaFinal.Replace(".", ",")) + CDec(linha.QuantiaEscrituradaFinal.Replace(".", ",")))
				lin.QuantiaEscrituradaInicial = CriaValorParaXML(CDec(lin.QuantiaEscrituradaInicial.Replace(".", ",")) + CDec(linha.QuantiaEscrituradaInicial.Replace(".", ",")))
				lin.Revalorizacoes = CriaValorParaXML(CDec(lin.Revalorizacoes.Replace(".", ",")) + CDec(linha.Revalorizacoes.Replace(".", ",")))
				lin.ReversoesPerdasImparidade = CriaValorParaXML(CDec(lin.ReversoesPerdasImparidade.Replace(".", ",")) + CDec(linha.ReversoesPerdasImparidade.Replace(".", ",")))
				lin.TransferenciasInternasEntidade = CriaValorParaXML(CDec(lin.TransferenciasInternasEntidade.Replace(".", ",")) + CDec(linha.TransferenciasInternasEntidade.Replace(".", ",")))
			End If
		Next
		' Sorting by aggregating heading and then by heading makes the output order independent of
		' the dictionary's insertion order.
		lRes = dic.Values.OrderBy(Function(x) x.RubricaAgregadora).ThenBy(Function(y) y.Rubrica).ToList
		' IDs are reassigned from 1 after sorting, overwriting any ID_Registo given earlier. Three
		' merged records get "1", "2" and "3".
		Dim c As Integer = 1
		For Each linha As AFTAtivosFixosTangiveisRegisto In lRes
			linha.ID_Registo = c.ToString
			c += 1
		Next
		Return lRes
	End Function

#End Region

End Class

End Namespace
