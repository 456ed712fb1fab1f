' Stands in for the other product's receipt document (deposit slips) read from the IGEFE service.
Namespace IgefeLIB.Models

    Public Class DocumentoReceita
        Public Property guias As List(Of Guia)

        Public Class Guia
            Public Property n_doc As String
            Public Property duc As Duc
            Public Property linhas As List(Of Linha)
        End Class

        Public Class Duc
            Public Property num_duc As String
        End Class

        Public Class Linha
            Public Property prg As String
            Public Property med As String
            Public Property ce As String
            Public Property ff As Integer
            Public Property mnt As Double
        End Class
    End Class

End Namespace
