' Stands in for DTOProduto, the other product's school social-action (SASE) DTO; carries only the members its callers here use.
Namespace InovarServices.DALDTOsSASE

    Public Class DTOProduto
        Public Property PK_Produto As Integer
        Public Property Codigo_Produto As String
        Public Property CodigoCPV As String
        Public Property FK_IvaCompra As Integer
        Public Property FK_Sector As Integer
        Public Property Nome_Produto As String
        Public Property Produto_Activo As Boolean
    End Class

End Namespace
