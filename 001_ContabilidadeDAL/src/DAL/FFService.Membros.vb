' Stands in for the FFService members its callers use that the first commit does not hold.
Namespace DAL
Partial Public Class FFService

    ''' <summary>
    ''' Source 280 keeps its bare code in every year (see the "280" beside GetFF_282 in MapasFluxoService).
    ''' </summary>
    Public Shared Function GetFF_280(Ano As Integer, Optional Medida As String = "") As String
        Return "280"
    End Function

End Class
End Namespace
