' Stands in for the DTOEncargoProdutoParaIVA member its callers use under another name.
Namespace DALDTOs
Partial Public Class DTOEncargoProdutoParaIVA
    ''' <summary>
    ''' The charge product's key (_PKEncargoProduto), matched against DTOEncargoProduto.PK_EncargoProduto.
    ''' </summary>
    Public ReadOnly Property _FKEncargoProduto As Integer
        Get
            Return _PKEncargoProduto
        End Get
    End Property
End Class
End Namespace
