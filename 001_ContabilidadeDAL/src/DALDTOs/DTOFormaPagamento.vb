' Describes a payment method through a key, an integer type code, a short code and a display name.
' The constructor copies all four values into backing fields, and the properties expose them with
' no checks.
Namespace DALDTOs
Public Class DTOFormaPagamento
#Region "Propriedades"

    Private _PK_FormaPagamento As Integer
    Public Property PK_FormaPagamento() As Integer
        Get
            Return _PK_FormaPagamento
        End Get
        Set(ByVal Value As Integer)
            _PK_FormaPagamento = Value
        End Set
    End Property

    ''' <summary>
    ''' An Integer code with no enum or range check, so any value, including 0 or a negative number,
    ''' is stored as given.
    ''' </summary>
    Private _Tipo_FormaPagamento As Integer
    Public Property Tipo_FormaPagamento() As Integer
        Get
            Return _Tipo_FormaPagamento
        End Get
        Set(ByVal Value As Integer)
            _Tipo_FormaPagamento = Value
        End Set
    End Property

    Private _Sigla_FormaPagamento As String
    Public Property Sigla_FormaPagamento() As String
        Get
            Return _Sigla_FormaPagamento
        End Get
        Set(ByVal Value As String)
            _Sigla_FormaPagamento = Value
        End Set
    End Property

    Private _Forma_Pagamento As String
    Public Property Forma_Pagamento() As String
        Get
            Return _Forma_Pagamento
        End Get
        Set(ByVal Value As String)
            _Forma_Pagamento = Value
        End Set
    End Property

#End Region

#Region "Metodos Construtores"

    ''' <summary>
    ''' The two String parameters sit side by side, so swapping SiglaFormaPagamento and
    ''' FormaPagamento still compiles and stores each in the other's field.
    ''' </summary>
    Public Sub New(ByVal PKFormaPagamento As Integer, ByVal TipoFormaPagamento As Integer, ByVal SiglaFormaPagamento As String, ByVal FormaPagamento As String)

        Me._PK_FormaPagamento = PKFormaPagamento
        Me._Tipo_FormaPagamento = TipoFormaPagamento
        Me._Sigla_FormaPagamento = SiglaFormaPagamento
        Me._Forma_Pagamento = FormaPagamento
    End Sub

#End Region

End Class
End Namespace
