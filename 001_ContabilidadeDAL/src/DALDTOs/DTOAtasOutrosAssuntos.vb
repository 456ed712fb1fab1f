' Pairs a key with a description. The parameterless constructor leaves the key at 0 and the
' description as Nothing.
Namespace DALDTOs
Public Class DTOAtasOutrosAssuntos
    Public Property PK_AtasAssuntos As Integer
    Public Property Descricao As String
    Public Sub New(pk As Integer, descricao As String)
        PK_AtasAssuntos = pk
        Me.Descricao = descricao
    End Sub
    Public Sub New()

    End Sub
End Class
End Namespace
