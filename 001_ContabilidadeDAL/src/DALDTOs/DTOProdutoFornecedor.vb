' Pairs a supplier, by key and name, with its price before VAT for one product-supplier link, all
' set through the constructor.
Namespace DALDTOs
Public Class DTOProdutoFornecedor
    Private _PK_ProdutoFornecedor As Integer
    Private _FK_Fornecedor As Integer
    Private _Nome_Fornecedor As String
    ''' <summary>
    ''' Only the price without VAT is kept; no VAT rate or VAT-inclusive price exists on this type.
    ''' </summary>
    Private _PrecoVenda_SemIva As Double

    Property PK_ProdutoFornecedor As Integer
        Get
            Return _PK_ProdutoFornecedor
        End Get
        Set(value As Integer)
            _PK_ProdutoFornecedor = value
        End Set
    End Property
    Property FK_Fornecedor As Integer
        Get
            Return _FK_Fornecedor
        End Get
        Set(value As Integer)
            _FK_Fornecedor = value
        End Set
    End Property
    Property Nome_Fornecedor As String
        Get
            Return _Nome_Fornecedor
        End Get
        Set(value As String)
            _Nome_Fornecedor = value
        End Set
    End Property
    Property PrecoVenda_SemIva As Double
        Get
            Return _PrecoVenda_SemIva
        End Get
        Set(value As Double)
            _PrecoVenda_SemIva = value
        End Set
    End Property

    ''' <summary>
    ''' The parameters drop the underscores of the field names, so the assignments below need no Me.
    ''' qualifier.
    ''' </summary>
    Sub New(PKProdutoFornecedor As Integer, FKFornecedor As Integer, NomeFornecedor As String, PrecoVendaSemIva As Double)

        _PK_ProdutoFornecedor = PKProdutoFornecedor
        _FK_Fornecedor = FKFornecedor
        _Nome_Fornecedor = NomeFornecedor
        _PrecoVenda_SemIva = PrecoVendaSemIva
    End Sub

End Class
End Namespace
