' Stands in for the other product's result of a query to the IGEFE service: success flag, message and the data read.
Namespace IgefeLIB.Models

    Public Class Resultado(Of T)
        Public Property Success As Boolean
        Public Property Msg As String
        Public Property Dados As T
    End Class

End Namespace
