' Stands in for the RequisicaoFundosService member GetGuiasReceitaDaRequisicao its callers use that the first commit does not hold.
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
Partial Public Class RequisicaoFundosService

    ''' <summary>
    ''' Guias de receita da escola e ano (GuiasService.GetListaGuiasReceita) com o número de requisição de fundos
    ''' indicado; as guias apagadas (DeletedOn preenchido) ficam de fora.
    ''' </summary>
    Public Function GetGuiasReceitaDaRequisicao(FKEscola As Integer, AnoEconomico As Integer, NumeroRequisicao As Integer) As List(Of DTOGuiaReceita)
        Return New GuiasService().GetListaGuiasReceita(FKEscola, AnoEconomico).FindAll(Function(g) g._NReqFundos = NumeroRequisicao AndAlso Not g.DeletedOn.HasValue)
    End Function

End Class
End Namespace
