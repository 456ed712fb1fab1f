' Stands in for the other product's commitment requests read from the IGEFE service, one LinhaPedidos per request.
Namespace IgefeLIB.Models

    Public Class PedidosCompromissos
        Public Property Pedidos As List(Of LinhaPedidos)

        Public Class LinhaPedidos
            Public Property id_pedido As String
            Public Property num_compromisso As String
            Public Property nif As String
            Public Property nome As String
            Public Property valor As Decimal
            Public Property fofi As String
            Public Property atividade As String
            Public Property conta As String
            Public Property medida As String
            Public Property media As String
            Public Property rubrica_despesa As String
            Public Property rubrica_receita As String
        End Class
    End Class

End Namespace
