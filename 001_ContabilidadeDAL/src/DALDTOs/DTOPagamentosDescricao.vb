' Pairs a payment description's key, exposed as a public field, with its text.
Namespace DALDTOs
Public Class DTOPagamentosDescricao
    Public Pk_PagamentoDescricao As Integer
    Property Descricao As String

    Public Sub New(Pk_PagamentoDescricao As Integer, Descricao As String)
        Me.Pk_PagamentoDescricao = Pk_PagamentoDescricao
        Me.Descricao = Descricao
    End Sub

End Class
End Namespace
