' Built the same way as TabDAnalit: the constructor copies both arguments into properties that
' callers may later overwrite.
Namespace DAL
Public Class TabMLancPoc
    Public Property _NomeTabela As String
    Public Property _NomeTabelaPCampos As String
    Public Sub New(ByVal NomeTabela As String, ByVal NomeTabelaPCampos As String)
        _NomeTabela = NomeTabela
        _NomeTabelaPCampos = NomeTabelaPCampos
    End Sub
End Class
End Namespace
