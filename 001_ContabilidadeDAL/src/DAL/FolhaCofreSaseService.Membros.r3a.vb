' Stands in for the FolhaCofreSaseService member CancelLancamentoPOC_FolhaCofre its callers use that the first commit does not hold.
Namespace DAL
Partial Public Class FolhaCofreSaseService

    ''' <summary>
    ''' Annuls the postings of origin Origem of the given SASE cash sheets (FK_FolhaCofreSASE),
    ''' dated DataPOC.
    ''' </summary>
    Public Sub CancelLancamentoPOC_FolhaCofre(LpksSase As List(Of Integer), Origem As OrigemLancamento, UtilizadorLOG As String, DataPOC As Date)
        Call New ContasService().AnularLancamentosPOCPorColuna("FK_FolhaCofreSASE", LpksSase, {Origem.NomeReduzido}.ToList, UtilizadorLOG, DataPOC)
    End Sub

End Class
End Namespace
