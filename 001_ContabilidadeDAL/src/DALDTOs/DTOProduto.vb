' Holds one product record: identifier, name, a VAT key and rate, purchase and sale prices, an
' active flag, internal codes and a main CPV code, all filled once by the constructor.
Namespace DALDTOs
Public Class DTOProduto
    Private _PK_Produto As Integer
    Private _Nome_Produto As String
    Private _IVA_Produto As Double
    Private _PrecoCompra_SemIva As Double
    ''' <summary>
    ''' The field name's casing differs from property PrecoVenda_ComIva, but VB identifiers are
    ''' case-insensitive, so both refer to this same value.
    ''' </summary>
    Private _PrecoVenda_ComIVa As Double
    Private _PrecoVenda_SemIva As Double
    Private _FK_IVA As Integer
    Public Property _ProdutoAtivo As Boolean
    Public Property _CodigoInternoGalmelio As String
    Public Property _CodigoInternoEscola As String
    Public Property CodigoCPVPrincipal As String

    Property PK_Produto As Integer
        Get
            Return _PK_Produto
        End Get
        Set(value As Integer)
            _PK_Produto = value
        End Set
    End Property
    Property Nome_Produto As String
        Get
            Return _Nome_Produto
        End Get
        Set(value As String)
            _Nome_Produto = value
        End Set
    End Property
    ''' <summary>
    ''' IVA_Produto and FK_IVA are stored independently of each other; setting one does not update
    ''' the other.
    ''' </summary>
    Property IVA_Produto As Double
        Get
            Return _IVA_Produto
        End Get
        Set(value As Double)
            _IVA_Produto = value
        End Set
    End Property
    Property PrecoCompra_SemIva As Double
        Get
            Return _PrecoCompra_SemIva
        End Get
        Set(value As Double)
            _PrecoCompra_SemIva = value
        End Set
    End Property
    Property PrecoVenda_ComIva As Double
        Get
            Return _PrecoVenda_ComIVa
        End Get
        Set(value As Double)
            _PrecoVenda_ComIVa = value
        End Set
    End Property
    ''' <summary>
    ''' The prices are not linked by any calculation here, so PrecoVenda_ComIva is not recomputed
    ''' from PrecoVenda_SemIva and IVA_Produto. Callers supply all three.
    ''' </summary>
    Property PrecoVenda_SemIva As Double
        Get
            Return _PrecoVenda_SemIva
        End Get
        Set(value As Double)
            _PrecoVenda_SemIva = value
        End Set
    End Property
    Property FK_IVA As Integer
        Get
            Return _FK_IVA
        End Get
        Set(value As Integer)
            _FK_IVA = value
        End Set
    End Property

    ''' <summary>
    ''' FKIVA is the third argument but is assigned last; the argument order does not follow the
    ''' field order.
    ''' </summary>
    Sub New(PKProduto As Integer, NomeProduto As String, FKIVA As Integer, IVAProduto As Double, PrecoCompraSemIva As Double,
            PrecoVendaComIVa As Double, PrecoVendaSemIva As Double, ProdutoAtivo As Boolean, CodigoInternoGalmelio As String, CodigoInternoEscola As String,
            CodigoCPVPrincipal As String)

        _PK_Produto = PKProduto
        _Nome_Produto = NomeProduto
        _IVA_Produto = IVAProduto
        _PrecoCompra_SemIva = PrecoCompraSemIva
        _PrecoVenda_ComIVa = PrecoVendaComIVa
        _PrecoVenda_SemIva = PrecoVendaSemIva
        _ProdutoAtivo = ProdutoAtivo
        _CodigoInternoGalmelio = CodigoInternoGalmelio
        _CodigoInternoEscola = CodigoInternoEscola
        _FK_IVA = FKIVA
        ' Me. is required here because the parameter has the same name as the property. Without
        ' it, the parameter would be assigned to itself and the property would stay Nothing.
        Me.CodigoCPVPrincipal = CodigoCPVPrincipal
    End Sub

End Class
End Namespace
