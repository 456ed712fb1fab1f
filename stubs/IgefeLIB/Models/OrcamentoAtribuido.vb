' Stands in for the other product's assigned budget read from the IGEFE service.
Namespace IgefeLIB.Models

    Public Class OrcamentoAtribuido
        Public Property ANO As String
        Public Property UO As String
        Public Property O_LINHAS As List(Of Linha)

        Public Class Linha
            Public Property FOFI As String
            Public Property ACT As String
            Public Property CT As String
            Public Property CE1 As String
            Public Property CE2 As String
            Public Property BLC As String
            Public Property ATRIB As Double
        End Class
    End Class

End Namespace
