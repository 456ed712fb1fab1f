' Builds the acquisitions summary of the tangible fixed asset additions breakdown for the Ano2018
' model types from a list of addition records. One macro-rubric entry carries totals over every
' addition. Then one aggregator entry per fixed group (Hardware, Software, cloud computing
' services) carries totals over only the additions whose account maps to that group through
' AtivosFixosService. Every amount passes through CriaValorParaXML, defined elsewhere in the
' partial class, before it is stored.
Imports TribunalContasModels.Ano2018
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DAL

Namespace DAL
Partial Public Class TribunalContasService2018


    ''' <summary>
    ''' Returns one summary object whose MacroRubricas array always has one element and whose
    ''' RubricasAgregadoras array always has three, in Hardware, Software, cloud order. An empty
    ''' list still yields all four entries, each with zero totals, because Sum over an empty
    ''' sequence gives zero. A Nothing list fails at the first Sum.
    ''' </summary>
    Private Function CriaResumoAFTAdicoes(LAFTadicoes As List(Of DTOAtivosFixosAdicoes)) As AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoes

        Dim AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoes = New AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoes

        Dim LAFTAdicoesMacroRubricas As New List(Of AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesMacroRubricas)

        Dim AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesMacroRubricas As New AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesMacroRubricas

        ' The ID is the fixed string "1", and acquisitions is the only macro rubric this method
        ' produces.
        AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesMacroRubricas.ID_MacroRubricas = "1"

        AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesMacroRubricas.MacroRubrica = MacroRubricaAFT.Aquisicoes

        ' These totals run over the whole input, including additions whose account has no rubric
        ' mapping and so fall into no aggregator group below.
        AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesMacroRubricas.TotalCessao = CriaValorParaXML(LAFTadicoes.Sum(Function(x) x.Cessao))
        AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesMacroRubricas.TotalCompra = CriaValorParaXML(LAFTadicoes.Sum(Function(x) x.Compra))
        AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesMacroRubricas.TotalDacaoPagamento = CriaValorParaXML(LAFTadicoes.Sum(Function(x) x.DacaoEmPagamento))
        AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesMacroRubricas.TotalDoacaoHerancaLegadoOuPerdidoFavorEstado = CriaValorParaXML(LAFTadicoes.Sum(Function(x) x.DoacaoHerancaLegadoOuPerdidoFavorEstado))
        AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesMacroRubricas.TotalExpropriacao = CriaValorParaXML(LAFTadicoes.Sum(Function(x) x.Expropriacao))
        AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesMacroRubricas.TotalFusaoCisaoReestruturacao = CriaValorParaXML(LAFTadicoes.Sum(Function(x) x.FusaoCisaoReestruturacao))
        ' TotalGeral sums each addition's QuantiaEscrituradaFinal and is not derived from the
        ' other Total fields, so it equals their sum only when the source records agree.
        AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesMacroRubricas.TotalGeral = CriaValorParaXML(LAFTadicoes.Sum(Function(x) x.QuantiaEscrituradaFinal))
        AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesMacroRubricas.TotalInternas = CriaValorParaXML(LAFTadicoes.Sum(Function(x) x.Internas))
        AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesMacroRubricas.TotalLocacaoFinanceira = CriaValorParaXML(LAFTadicoes.Sum(Function(x) x.LocacaoFinanceira))
        AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesMacroRubricas.TotalOutras = CriaValorParaXML(LAFTadicoes.Sum(Function(x) x.Outras))
        AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesMacroRubricas.TotalTransferenciaTroca = CriaValorParaXML(LAFTadicoes.Sum(Function(x) x.TransferenciaOuTroca))

        LAFTAdicoesMacroRubricas.Add(AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesMacroRubricas)

        AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoes.MacroRubricas = LAFTAdicoesMacroRubricas.ToArray

        Dim LAFTAdicoesRubricasAgregadoras As New List(Of AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesRubricasAgregadoras)

        ' A new service instance is created per call, and each mapping lookup below goes through
        ' it.
        Dim ServAT As New AtivosFixosService

        ' The order of this list fixes both the output order of the aggregator entries and their
        ' IDs.
        For Each RubAgr In New List(Of RubricaAgregadoraAFT) From {RubricaAgregadoraAFT.Hardware, RubricaAgregadoraAFT.Software, RubricaAgregadoraAFT.ServidoesComputacaoCloud}

            ' This list is rebuilt for each group, so each aggregator sums only its own additions.
            Dim LTempADicoes As New List(Of DTOAtivosFixosAdicoes)

            For Each A In LAFTadicoes

                ' Each addition is mapped again for every group, so this lookup runs up to three
                ' times per addition. A result without a value means the account has no rubric,
                ' and the addition is left out of every group.
                Dim TempRubAgr = ServAT.GetRubricaAFT_PorConta(A.AtivosFixosConta)

                If Not TempRubAgr.HasValue Then
                    Continue For
                End If

                ' The rubric is passed in its string form to find its aggregator. An addition
                ' counts only where this lookup equals the current group, so it lands in at most
                ' one group.
                Dim RubAgrTEMPAtivoFixo = ServAT.GetRubricaAgregadoraDaRubrica(TempRubAgr.ToString)

                If RubAgr = RubAgrTEMPAtivoFixo Then
                    LTempADicoes.Add(A)
                End If

            Next


            Dim AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesRubricasAgregadoras = New AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesRubricasAgregadoras()

            ' The ID is the count of entries before this one plus one, which gives 1, 2 and 3 for
            ' Hardware, Software and cloud.
            AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesRubricasAgregadoras.ID_RubricasAgregadoras = (LAFTAdicoesRubricasAgregadoras.Count + 1)
            AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesRubricasAgregadoras.MacroRubrica = MacroRubricaAFT.Aquisicoes
            AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesRubricasAgregadoras.RubricaAgregadora = RubAgr


            ' These are the same columns as the macro entry, summed only over this group. For
            ' example, with three additions where two map to Hardware and one has no rubric,
            ' Hardware totals the two, Software and cloud get zeros, and the macro entry totals
            ' all three.
            AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesRubricasAgregadoras.TotalCessao = CriaValorParaXML(LTempADicoes.Sum(Function(x) x.Cessao))
            AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesRubricasAgregadoras.TotalCompra = CriaValorParaXML(LTempADicoes.Sum(Function(x) x.Compra))
            AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesRubricasAgregadoras.TotalDacaoPagamento = CriaValorParaXML(LTempADicoes.Sum(Function(x) x.DacaoEmPagamento))
            AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesRubricasAgregadoras.TotalDoacaoHerancaLegadoOuPerdidoFavorEstado = CriaValorParaXML(LTempADicoes.Sum(Function(x) x.DoacaoHerancaLegadoOuPerdidoFavorEstado))
            AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesRubricasAgregadoras.TotalExpropriacao = CriaValorParaXML(LTempADicoes.Sum(Function(x) x.Expropriacao))
            AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesRubricasAgregadoras.TotalFusaoCisaoReestruturacao = CriaValorParaXML(LTempADicoes.Sum(Function(x) x.FusaoCisaoReestruturacao))
            AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesRubricasAgregadoras.TotalGeral = CriaValorParaXML(LTempADicoes.Sum(Function(x) x.QuantiaEscrituradaFinal))
            AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesRubricasAgregadoras.TotalInternas = CriaValorParaXML(LTempADicoes.Sum(Function(x) x.Internas))
            AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesRubricasAgregadoras.TotalLocacaoFinanceira = CriaValorParaXML(LTempADicoes.Sum(Function(x) x.LocacaoFinanceira))
            AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesRubricasAgregadoras.TotalOutras = CriaValorParaXML(LTempADicoes.Sum(Function(x) x.Outras))
            AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesRubricasAgregadoras.TotalTransferenciaTroca = CriaValorParaXML(LTempADicoes.Sum(Function(x) x.TransferenciaOuTroca))


            LAFTAdicoesRubricasAgregadoras.Add(AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoesRubricasAgregadoras)

        Next

        ' The three aggregator entries are stored only after the loop, so the array always holds
        ' the complete set.
        AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoes.RubricasAgregadoras = LAFTAdicoesRubricasAgregadoras.ToArray

        Return AFTAtivosFixosTangiveisDesagregacaoAdicoesResumoAFTDesagregacaoAdicoes

    End Function

End Class

End Namespace
