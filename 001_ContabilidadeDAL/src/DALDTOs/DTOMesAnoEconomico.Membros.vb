' Stands in for the DTOMesAnoEconomico member its callers use.
Namespace DALDTOs
Partial Public Class DTOMesAnoEconomico

    ''' <summary>
    ''' True when the month's POC trial balance has already been calculated.
    ''' </summary>
    Public Property Calculado As Boolean

End Class
End Namespace
