' Builds rows of the 2018 budget-performance (DDORC) report model from DTODesempenhoOrcamental
' data. One helper turns a single DTO into a detail row, and the other collapses a list of DTOs
' into a summary row for an aggregating rubric. Both tag the row with a caller-supplied integer ID
' stored as text, plus the rubric classification, and pass every amount through CriaValorParaXML
' before assigning it.
Imports TribunalContasModels
Imports TribunalContasModels.Ano2018
Imports ContabilidadeDAL.DALDTOs
Imports System.Linq

Namespace DAL
Partial Public Class TribunalContasService2018

    Private Function CriaLinhaRegistoDesempenhoOrcamental(ByVal ID As Integer, ByVal Rubrica As TribunalContasModels.Ano2018.RubricaDDORC, RubricaAgregadora As TribunalContasModels.Ano2018.RubricaAgregadoraDDORC, MacroRubrica As TribunalContasModels.Ano2018.MacroRubricaDDORC, Info As DTODesempenhoOrcamental) As DDORCRegisto
        Dim Linha As Ano2018.DDORCRegisto

        Linha = New Ano2018.DDORCRegisto

        ' Each funding-source amount in the DTO goes to its matching field: EMPR to loans, UE to
        ' EU financing, and RG and RP to general and own revenue.
        Linha.Emprestimos = CriaValorParaXML(Info.EMPR)
        Linha.FinanciamentoUniaoEuropeia = CriaValorParaXML(Info.UE)
        Linha.FundosAlheios = CriaValorParaXML(Info.FundosAlheios)
        Linha.ID_Registo = ID.ToString
        Linha.MacroRubrica = MacroRubrica
        Linha.Rubrica = Rubrica
        Linha.RubricaAgregadora = RubricaAgregadora
        Linha.ReceitasGerais = CriaValorParaXML(Info.RG)
        Linha.ReceitasProprias = CriaValorParaXML(Info.RP)
        Linha.Total = CriaValorParaXML(Info.Total)
        Linha.TotalAnoAnterior = CriaValorParaXML(Info.TotalAnoAnterior)

        Return Linha
    End Function

    Private Function CriaLinhaResumoRubricaAgregadoraDesempenhoOrcamental(ByVal ID As Integer, ByVal RubricaAgregadora As TribunalContasModels.Ano2018.RubricaAgregadoraDDORC, MacroRubrica As TribunalContasModels.Ano2018.MacroRubricaDDORC, LstInfo As List(Of DTODesempenhoOrcamental)) As DDORCRubricasAgregadoras
        Dim Linha As Ano2018.DDORCRubricasAgregadoras

        Linha = New Ano2018.DDORCRubricasAgregadoras

        Linha.ID_RubricasAgregadoras = ID.ToString
        Linha.MacroRubrica = MacroRubrica
        Linha.RubricaAgregadora = RubricaAgregadora
        ' Each total sums one column over every DTO in the list, so RG values of 100 and 50 give
        ' 150 for TotalReceitasGerais. An empty list yields zero in every total, and a null list
        ' makes Sum throw.
        Linha.TotalEmprestimos = CriaValorParaXML(LstInfo.Sum(Function(x) x.EMPR))
        Linha.TotalFinanciamentoUniaoEuropeia = CriaValorParaXML(LstInfo.Sum(Function(x) x.UE))
        Linha.TotalFundosAlheios = CriaValorParaXML(LstInfo.Sum(Function(x) x.FundosAlheios))
        Linha.TotalGeral = CriaValorParaXML(LstInfo.Sum(Function(x) x.Total))
        Linha.TotalGeralAnoAnterior = CriaValorParaXML(LstInfo.Sum(Function(x) x.TotalAnoAnterior))
        Linha.TotalReceitasGerais = CriaValorParaXML(LstInfo.Sum(Function(x) x.RG))
        Linha.TotalReceitasProprias = CriaValorParaXML(LstInfo.Sum(Function(x) x.RP))


        Return Linha
    End Function

End Class
End Namespace
