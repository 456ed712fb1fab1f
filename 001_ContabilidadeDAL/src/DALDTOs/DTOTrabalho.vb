' Pairs a numeric trabalho id with its text, both set by the one constructor.
Namespace DALDTOs
    Public Class DTOTrabalho
        Public Property IdTrabalho As Integer
        Public Property TextoTrabalho As String

        Public Sub New(idTrabalho As Integer, textoTrabalho As String)
            Me.IdTrabalho = idTrabalho
            Me.TextoTrabalho = textoTrabalho
        End Sub
    End Class
End Namespace
