' Carries one DTORequisitante record's values between layers with no behaviour of its own: six
' values sit in private fields behind plain-named properties, _CodigoInterno is a public
' auto-property, and the constructor fills all seven from its arguments in order.
Namespace DALDTOs
    Public Class DTORequisitante
        Private _PK_Requisitante As Integer
        Private _Nome_Requisitante As String
        Private _Tipo_Requisitante As String
        ''' <summary>
        ''' Stored as given; nothing in the class hides or filters anything based on this flag.
        ''' </summary>
        Private _Requisitante_Ativo As Boolean
        Private _FK_Utilizador As Integer
        Private _Login_Utilizador As String
        ''' <summary>
        ''' Unlike the other values it has no plain-named wrapper, so callers read and write
        ''' _CodigoInterno itself.
        ''' </summary>
        Public Property _CodigoInterno As String

        Public Property PK_Requisitante As Integer
            Get
                Return _PK_Requisitante
            End Get
            Set(ByVal value As Integer)
                _PK_Requisitante = value
            End Set
        End Property
        Public Property Nome_Requisitante As String
            Get
                Return _Nome_Requisitante
            End Get
            Set(ByVal value As String)
                _Nome_Requisitante = value
            End Set
        End Property
        Public Property Tipo_Requisitante As String
            Get
                Return _Tipo_Requisitante
            End Get
            Set(ByVal value As String)
                _Tipo_Requisitante = value
            End Set
        End Property
        Public Property Requisitante_Ativo As Boolean
            Get
                Return _Requisitante_Ativo
            End Get
            Set(ByVal value As Boolean)
                _Requisitante_Ativo = value
            End Set
        End Property
        Public Property FK_Utilizador As Integer
            Get
                Return _FK_Utilizador
            End Get
            Set(ByVal value As Integer)
                _FK_Utilizador = value
            End Set
        End Property
        Public Property Login_Utilizador As String
            Get
                Return _Login_Utilizador
            End Get
            Set(ByVal value As String)
                _Login_Utilizador = value
            End Set
        End Property
        ''' <summary>
        ''' As the only constructor, it requires all seven values. FKUtilizador and LoginUtilizador
        ''' are stored independently with nothing tying one to the other, and no string is checked
        ''' for Nothing or emptiness.
        ''' </summary>
        Public Sub New(PKRequisitante As Integer, NomeRequisitante As String, TipoRequisitante As String, RequisitanteAtivo As Boolean, FKUtilizador As Integer, LoginUtilizador As String, CodigoInterno As String)
            _PK_Requisitante = PKRequisitante
            _Nome_Requisitante = NomeRequisitante
            _Tipo_Requisitante = TipoRequisitante
            _Requisitante_Ativo = RequisitanteAtivo
            _FK_Utilizador = FKUtilizador
            _Login_Utilizador = LoginUtilizador
            _CodigoInterno = CodigoInterno
        End Sub
    End Class
End Namespace
