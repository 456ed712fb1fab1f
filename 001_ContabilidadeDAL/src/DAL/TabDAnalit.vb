' Stores the two strings passed to its constructor in public properties, unchanged and unchecked,
' so null or empty values are accepted.
Namespace DAL
Public Class TabDAnalit
    Public Property _NomeTabela As String
    Public Property _NomeTabelaPCampos As String
    Public Sub New(ByVal NomeTabela As String, ByVal NomeTabelaPCampos As String)
        _NomeTabela = NomeTabela
        _NomeTabelaPCampos = NomeTabelaPCampos
    End Sub
End Class
End Namespace
