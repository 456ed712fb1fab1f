' Keeps the two constructor arguments in settable properties. Argument order matters: the first
' fills _NomeTabela and the second fills _NomeTabelaPCampos.
Namespace DAL
Public Class TabMLancPocExtra
    Public Property _NomeTabela As String
    Public Property _NomeTabelaPCampos As String
    Public Sub New(ByVal NomeTabela As String, ByVal NomeTabelaPCampos As String)
        _NomeTabela = NomeTabela
        _NomeTabelaPCampos = NomeTabelaPCampos
    End Sub
End Class
End Namespace
