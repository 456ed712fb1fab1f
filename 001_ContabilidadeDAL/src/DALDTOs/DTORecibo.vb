' Holds one receipt record for the data layer in eleven private fields. Each field is exposed
' through a read-write property whose getter and setter only return or store it, and one
' constructor fills them all together. Nothing is validated or converted: the date stays text, the
' amount stays a Double, and empty or Nothing strings are kept as given.
Namespace DALDTOs
Public Class DTORecibo
    ''' <summary>
    ''' The constructor writes these backing fields directly. Because the setters add no logic, that
    ''' gives the same result as going through the properties, but any logic placed in a setter
    ''' would not run during construction.
    ''' </summary>
    Private _PK_Recibo As Int32
    Private _FK_Fornecedor As Int32
    Private _Numero_Recibo As String
    ''' <summary>
    ''' The date is kept as a String, so sorting or comparing receipts by this field is textual, not
    ''' chronological, unless callers parse it first.
    ''' </summary>
    Private _Data_Recibo As String
    Private _NIF_Entidade As String
    Private _Nome_Entidade As String
    Private _Descricao_Recibo As String
    Private _Valor_Recibo As Double
    Private _Forma_Pagamento As String
    ''' <summary>
    ''' The cheque number and bank name are independent of _Forma_Pagamento, since no code links
    ''' them. They hold whatever the caller passes, whatever the payment form.
    ''' </summary>
    Private _Numero_Cheque As String
    Private _Nome_Banco As String




    Public Property PK_Recibo() As Int32
        Get
            Return _PK_Recibo
        End Get
        Set(ByVal value As Int32)
            _PK_Recibo = value
        End Set
    End Property

    Public Property FK_Fornecedor() As Int32
        Get
            Return _FK_Fornecedor
        End Get
        Set(ByVal value As Int32)
            _FK_Fornecedor = value
        End Set
    End Property

    Public Property Numero_Recibo() As String
        Get
            Return _Numero_Recibo
        End Get
        Set(ByVal value As String)
            _Numero_Recibo = value
        End Set
    End Property

    Public Property Data_Recibo() As String
        Get
            Return _Data_Recibo
        End Get
        Set(ByVal value As String)
            _Data_Recibo = value
        End Set
    End Property

    Public Property NIF_Entidade() As String
        Get
            Return _NIF_Entidade
        End Get
        Set(ByVal value As String)
            _NIF_Entidade = value
        End Set
    End Property

    Public Property Nome_Entidade() As String
        Get
            Return _Nome_Entidade
        End Get
        Set(ByVal value As String)
            _Nome_Entidade = value
        End Set
    End Property

    Public Property Descricao_Recibo() As String
        Get
            Return _Descricao_Recibo
        End Get
        Set(ByVal value As String)
            _Descricao_Recibo = value
        End Set
    End Property

    Public Property Valor_Recibo() As Double
        Get
            Return _Valor_Recibo
        End Get
        Set(ByVal value As Double)
            _Valor_Recibo = value
        End Set
    End Property

    Public Property Forma_Pagamento() As String
        Get
            Return _Forma_Pagamento
        End Get
        Set(ByVal value As String)
            _Forma_Pagamento = value
        End Set
    End Property

    Public Property Numero_Cheque() As String
        Get
            Return _Numero_Cheque
        End Get
        Set(ByVal value As String)
            _Numero_Cheque = value
        End Set
    End Property

    Public Property Nome_Banco() As String
        Get
            Return _Nome_Banco
        End Get
        Set(ByVal value As String)
            _Nome_Banco = value
        End Set
    End Property

    ''' <summary>
    ''' Parameter names drop the underscores used by the fields, and values are bound by position in
    ''' this order. With only this constructor declared, no parameterless one exists, so every
    ''' receipt must be built with all eleven values.
    ''' </summary>
    Sub New(ByVal PKRecibo As Int32, ByVal FKFornecedor As Int32, ByVal NumeroRecibo As String, ByVal DataRecibo As String, ByVal NIFEntidade As String, ByVal NomeEntidade As String, ByVal DescricaoRecibo As String, ByVal ValorRecibo As Double, ByVal FormaPagamento As String, ByVal NumeroCheque As String, ByVal NomeBanco As String)
        Me._PK_Recibo = PKRecibo
        Me._FK_Fornecedor = FKFornecedor
        Me._Numero_Recibo = NumeroRecibo
        Me._Data_Recibo = DataRecibo
        Me._NIF_Entidade = NIFEntidade
        Me._Nome_Entidade = NomeEntidade
        Me._Descricao_Recibo = DescricaoRecibo
        Me._Valor_Recibo = ValorRecibo
        Me._Forma_Pagamento = FormaPagamento
        Me._Numero_Cheque = NumeroCheque
        Me._Nome_Banco = NomeBanco
    End Sub
End Class
End Namespace
