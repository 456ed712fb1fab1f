' Pairs a key string with a value string; the constructor sets both and either can be changed
' later.
Namespace DALDTOs
Public Class DTOGenericoIDValue

    Public Property PK_Tabela As String

    Public Property Valor_Tabela As String

    Public Sub New(PKTabela As String, ValorTabela As String)
        Me.PK_Tabela = PKTabela
        Me.Valor_Tabela = ValorTabela
    End Sub

End Class
End Namespace
