' Holds eight strings that are set together through one constructor and then read or changed one
' at a time through matching properties. The class does not check, trim or combine the values, so
' a Nothing or empty string passed in is kept as it is, and whatever reads the object decides what
' each string means. Each property reads and writes only its own private field, so changing one
' property never affects another.
Namespace DALDTOs

    Public Class DTOCombos

        ''' <summary>
        ''' Backing field for NomeProvider; filled by the constructor and afterwards replaced only
        ''' through the property setter.
        ''' </summary>
        Private _NomeProvider As String
        Private _Tabela As String

        ''' <summary>
        ''' Retorna os dados correspondentes À NomeProvider().
        ''' </summary>
        Public Property NomeProvider() As String
            Get
                Return _NomeProvider
            End Get
            Set(ByVal value As String)
                _NomeProvider = value
            End Set
        End Property

        ''' <summary>
        ''' Retorna os dados correspondentes À Tabela().
        ''' </summary>
        Public Property Tabela() As String
            Get
                Return _Tabela
            End Get
            Set(ByVal value As String)
                _Tabela = value
            End Set
        End Property

        ''' <summary>
        ''' Backing field for ValorID; it is declared next to its property, like the fields below
        ''' it, while the first two fields sit at the top of the class.
        ''' </summary>
        Private _ValorId As String

        ''' <summary>
        ''' Retorna os dados correspondentes À ValorID().
        ''' </summary>
        Public Property ValorID() As String
            Get
                Return _ValorId
            End Get
            Set(ByVal value As String)
                _ValorId = value
            End Set
        End Property

        Private _ValorTexto As String

        ''' <summary>
        ''' Retorna os dados correspondentes À ValorTexto().
        ''' </summary>
        Public Property ValorTexto() As String
            Get
                Return _ValorTexto
            End Get
            Set(ByVal value As String)
                _ValorTexto = value
            End Set
        End Property

        Private _CondicaoWhere As String

        ''' <summary>
        ''' Retorna os dados correspondentes À CondicaoWhere().
        ''' </summary>
        Public Property CondicaoWhere() As String
            Get
                Return _CondicaoWhere
            End Get
            Set(ByVal value As String)
                _CondicaoWhere = value
            End Set
        End Property

        Private _ValorOrdenar As String

        ''' <summary>
        ''' Retorna os dados correspondentes À ValorOrdenar().
        ''' </summary>
        Public Property ValorOrdenar() As String
            Get
                Return _ValorOrdenar
            End Get
            Set(ByVal value As String)
                _ValorOrdenar = value
            End Set
        End Property

        Private _DisplayField As String

        ''' <summary>
        ''' Retorna os dados correspondentes À DisplayField().
        ''' </summary>
        Public Property DisplayField() As String
            Get
                Return _DisplayField
            End Get
            Set(ByVal value As String)
                _DisplayField = value
            End Set
        End Property

        ''' <summary>
        ''' Backing field for ValueField; the property and the constructor both use this spelling,
        ''' so any new code that touches the field directly must use _ValueFiedl.
        ''' </summary>
        Private _ValueFiedl As String

        ''' <summary>
        ''' Retorna os dados correspondentes À ValueField().
        ''' </summary>
        Public Property ValueField() As String
            Get
                Return _ValueFiedl
            End Get
            Set(ByVal value As String)
                _ValueFiedl = value
            End Set
        End Property

        ''' <summary>
        ''' Every argument is required and they come in this order; all eight are strings, so
        ''' swapping two of them, such as DisplayField and ValueField, still compiles and stores
        ''' each value in the other's place.
        ''' </summary>
        Public Sub New(ByVal NomeProvider As String, ByVal Tabela As String, ByVal ValorId As String, ByVal ValorTexto As String, ByVal CondicaoWhere As String, ByVal ValorOrdenar As String, ByVal DisplayField As String, ByVal ValueField As String)

            ' Assigns the private fields directly rather than through the properties, which gives
            ' the same result because the setters do nothing but store the value.
            _NomeProvider = NomeProvider
            _Tabela = Tabela
            _ValorId = ValorId
            _ValorTexto = ValorTexto
            _CondicaoWhere = CondicaoWhere
            _ValorOrdenar = ValorOrdenar
            _DisplayField = DisplayField
            _ValueFiedl = ValueField

        End Sub

    End Class

End Namespace
