' Stands in for ContasOrcamentoService, the budget-postings service its callers use and no first-commit file declares.
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
    Public Class ContasOrcamentoService

        ''' <summary>
        ''' Lançamentos sem os anulados nem as anulações (ContasService.GetLancamentosSemAnulacoes).
        ''' </summary>
        Public Shared Function GetLancamentosSemAnulacoes(ByVal LstLancamPOC As List(Of DTOLancamentoContaPOC)) As List(Of DTOLancamentoContaPOC)
            Return ContasService.GetLancamentosSemAnulacoes(LstLancamPOC)
        End Function

    End Class
End Namespace
