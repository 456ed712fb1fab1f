' Builds the tangible fixed assets summary of the 2018 report model from per-account period
' movement rows. First, one macro-rubric entry totals the ten movement columns over every row.
' Then three aggregating rubrics, taken in a fixed order, each get their own entry. A row joins a
' group by mapping its account to a rubric, and that rubric to an aggregator, through
' AtivosFixosService. Each sum passes through CriaValorParaXML before it is assigned.
Imports ContabilidadeDAL.DALDTOs
Imports TribunalContasModels.Ano2018

Namespace DAL
Partial Public Class TribunalContasService2018

#Region "AFT"

    ''' <summary>
    ''' The input list must not be Nothing, because Sum is called on it directly. An empty list
    ''' still yields one macro entry and three aggregator entries, all with zero totals.
    ''' </summary>
    Private Function CriarResumoAFT(LAFTQuantEscriturada As List(Of DTOAtivosFixosvarPeriodo)) As AFTAtivosFixosTangiveisResumoAFT
        Dim RespostaXML As New AFTAtivosFixosTangiveisResumoAFT

        Dim LAFTMacro As New List(Of AFTAtivosFixosTangiveisResumoAFTMacroRubricas)
        Dim AFTModelMacro As New AFTAtivosFixosTangiveisResumoAFTMacroRubricas
        ' The ID is fixed because exactly one macro entry is ever produced.
        AFTModelMacro.ID_MacroRubrica = "1"
        AFTModelMacro.MacroRubrica = MacroRubricaAFT.Ativos_Fixos_Tangiveis
        ' Macro totals include rows whose account maps to no rubric, so they can exceed the sum of
        ' the aggregator totals.
        AFTModelMacro.TotalAdicoes = CriaValorParaXML(LAFTQuantEscriturada.Sum(Function(x) x.Adicoes))
        AFTModelMacro.TotalDepreciacoesPeriodo = CriaValorParaXML(LAFTQuantEscriturada.Sum(Function(x) x.DepreciacoesDoPeriodo))
        AFTModelMacro.TotalDiferencasCambiais = CriaValorParaXML(LAFTQuantEscriturada.Sum(Function(x) x.DiferencasCambiais))
        AFTModelMacro.TotalDiminuicoes = CriaValorParaXML(LAFTQuantEscriturada.Sum(Function(x) x.Diminuicoes))
        AFTModelMacro.TotalPerdasImparidade = CriaValorParaXML(LAFTQuantEscriturada.Sum(Function(x) x.PerdasPorImparidade))
        AFTModelMacro.TotalQuantiaEscrituradaFinal = CriaValorParaXML(LAFTQuantEscriturada.Sum(Function(x) x.QuantiaEscrituradaFinal))
        AFTModelMacro.TotalQuantiaEscrituradaInicial = CriaValorParaXML(LAFTQuantEscriturada.Sum(Function(x) x.QuantiaEscrituradaInicial))
        AFTModelMacro.TotalRevalorizacoes = CriaValorParaXML(LAFTQuantEscriturada.Sum(Function(x) x.Revalorizacoes))
        AFTModelMacro.TotalReversoesPerdasImparidade = CriaValorParaXML(LAFTQuantEscriturada.Sum(Function(x) x.ReversoesPerdasPorImparidade))
        AFTModelMacro.TotalTransferenciasInternasEntidade = CriaValorParaXML(LAFTQuantEscriturada.Sum(Function(x) x.TransferenciasInternasAEntidade))

        LAFTMacro.Add(AFTModelMacro)
        RespostaXML.MacroRubricas = LAFTMacro.ToArray

        Dim LAFTAgregadora As New List(Of AFTAtivosFixosTangiveisResumoAFTRubricasAgregadoras)
        Dim AFTServiceBLL As New AtivosFixosService
        ' The order of this list sets the aggregator IDs: public domain goods is 1, heritage is 2
        ' and other assets is 3.
        Dim LRubricasAgregadoras As List(Of RubricaAgregadoraAFT) = {RubricaAgregadoraAFT.Bens_Dominio_Publico, RubricaAgregadoraAFT.Patrimonio_Historico_Artistico_Cultural, RubricaAgregadoraAFT.Outros_Ativos_Fixos_Tangiveis}.ToList
        For Each mRubricaAgregadora As RubricaAgregadoraAFT In LRubricasAgregadoras
            Dim LAFTQuantPRubrica As New List(Of DTOAtivosFixosvarPeriodo)
            ' Every aggregator pass rescans the whole input and repeats the service lookups, so
            ' each row is looked up three times.
            For Each AF_Conta In LAFTQuantEscriturada
                Dim LAFT_Rubrica = AFTServiceBLL.GetRubricaAFT_PorConta(AF_Conta.AtivosFixosConta)
                ' A row whose account has no rubric is left out of all three groups.
                If LAFT_Rubrica Is Nothing Then
                    Continue For
                End If

                Dim mRubricaAgregadoraDaRubrica = AFTServiceBLL.GetRubricaAgregadoraDaRubrica(LAFT_Rubrica.ToString)
                ' A row is kept only when its rubric's aggregator equals the one being built. For
                ' example, a row with Adicoes 100 that maps to other assets adds 100 to entry 3
                ' only.
                If mRubricaAgregadora <> mRubricaAgregadoraDaRubrica Then Continue For

                LAFTQuantPRubrica.Add(AF_Conta)
            Next
            ' An entry is created even when no rows matched, so each aggregator appears in the
            ' output with zero totals.
            Dim AFTModelAgregadora As New AFTAtivosFixosTangiveisResumoAFTRubricasAgregadoras
            ' Derived from the entries already added, this gives 1, 2 and 3 in loop order.
            AFTModelAgregadora.ID_RubricasAgregadoras = LAFTAgregadora.Count + 1
            AFTModelAgregadora.MacroRubrica = MacroRubricaAFT.Ativos_Fixos_Tangiveis
            AFTModelAgregadora.RubricaAgregadora = mRubricaAgregadora
            AFTModelAgregadora.TotalAdicoes = CriaValorParaXML(LAFTQuantPRubrica.Sum(Function(x) x.Adicoes))
            AFTModelAgregadora.TotalDepreciacoesPeriodo = CriaValorParaXML(LAFTQuantPRubrica.Sum(Function(x) x.DepreciacoesDoPeriodo))
            AFTModelAgregadora.TotalDiferencasCambiais = CriaValorParaXML(LAFTQuantPRubrica.Sum(Function(x) x.DiferencasCambiais))
            AFTModelAgregadora.TotalDiminuicoes = CriaValorParaXML(LAFTQuantPRubrica.Sum(Function(x) x.Diminuicoes))
            AFTModelAgregadora.TotalPerdasImparidade = CriaValorParaXML(LAFTQuantPRubrica.Sum(Function(x) x.PerdasPorImparidade))
            AFTModelAgregadora.TotalQuantiaEscrituradaFinal = CriaValorParaXML(LAFTQuantPRubrica.Sum(Function(x) x.QuantiaEscrituradaFinal))
            AFTModelAgregadora.TotalQuantiaEscrituradaInicial = CriaValorParaXML(LAFTQuantPRubrica.Sum(Function(x) x.QuantiaEscrituradaInicial))
            AFTModelAgregadora.TotalRevalorizacoes = CriaValorParaXML(LAFTQuantPRubrica.Sum(Function(x) x.Revalorizacoes))
            AFTModelAgregadora.TotalReversoesPerdasImparidade = CriaValorParaXML(LAFTQuantPRubrica.Sum(Function(x) x.ReversoesPerdasPorImparidade))
            AFTModelAgregadora.TotalTransferenciasInternasEntidade = CriaValorParaXML(LAFTQuantPRubrica.Sum(Function(x) x.TransferenciasInternasAEntidade))
            LAFTAgregadora.Add(AFTModelAgregadora)
        Next

        RespostaXML.RubricasAgregadoras = LAFTAgregadora.ToArray
        Return RespostaXML
    End Function

#End Region

End Class
End Namespace
