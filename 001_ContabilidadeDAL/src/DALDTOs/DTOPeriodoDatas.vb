' Holds a start and end date as given, without checking their order.
Namespace DALDTOs
Public Class DTOPeriodoDatas
    Property DataInicio As Date
    Property DataFim As Date

    Public Sub New(DataInicio As Date, DataFim As Date)
        Me.DataInicio = DataInicio
        Me.DataFim = DataFim
    End Sub

End Class
End Namespace
