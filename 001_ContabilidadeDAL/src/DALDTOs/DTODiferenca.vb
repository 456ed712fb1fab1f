' Carries one difference record: key, description, type, amount, RMes, account and a delete flag,
' with both dates held as text. Most values sit in private fields behind pass-through properties.
' _ContaPOC and _ApagarRegisto are public auto-properties whose names keep the underscore, so
' callers use those names. The single constructor takes every value, so no instance can be created
' without arguments.
Namespace DALDTOs
Public Class DTODiferenca
    Private _PK_Diferenca As Integer
    Private _DataDiferenca As String
    Private _Diferenca As String
    Private _Tipo As String
    Private _Valor As Double
    Private _DataAnulacao As String
    Private _RMes As Integer
    ''' <summary>
    ''' This is a property, not a field, even though its name starts with an underscore like the
    ''' private fields above.
    ''' </summary>
    Public Property _ContaPOC As String
    Public Property _ApagarRegisto As Boolean

    ''' <summary>
    ''' The getter and setter only read and write _PK_Diferenca, with no validation, and the next
    ''' six properties follow the same pattern.
    ''' </summary>
    Public Property PK_Diferenca As Integer
        Get
            Return _PK_Diferenca
        End Get
        Set(ByVal value As Integer)
            _PK_Diferenca = value
        End Set
    End Property

    ''' <summary>
    ''' The date is stored as a string, and nothing here parses it or checks its format.
    ''' </summary>
    Public Property DataDiferenca As String
        Get
            Return _DataDiferenca
        End Get
        Set(ByVal value As String)
            _DataDiferenca = value
        End Set
    End Property

    Public Property Diferenca As String
        Get
            Return _Diferenca
        End Get
        Set(ByVal value As String)
            _Diferenca = value
        End Set
    End Property

    Public Property Tipo As String
        Get
            Return _Tipo
        End Get
        Set(ByVal value As String)
            _Tipo = value
        End Set
    End Property

    Public Property Valor As Double
        Get
            Return _Valor
        End Get
        Set(ByVal value As Double)
            _Valor = value
        End Set
    End Property

    Public Property DataAnulacao As String
        Get
            Return _DataAnulacao
        End Get
        Set(ByVal value As String)
            _DataAnulacao = value
        End Set
    End Property

    Public Property RMes As Integer
        Get
            Return _RMes
        End Get
        Set(ByVal value As Integer)
            _RMes = value
        End Set
    End Property

    ''' <summary>
    ''' Visual Basic ignores case, so each parameter hides the property with the same name. That is
    ''' why the body assigns to the underscore fields directly.
    ''' </summary>
    Public Sub New(ByVal PK_Diferenca As Integer, ByVal DataDiferenca As String, ByVal Diferenca As String, ByVal Tipo As String, ByVal Valor As Double, ByVal DataAnulacao As String, ByVal RMes As Integer, ByVal ContaPOC As String, ByVal ApagarRegisto As Boolean)
        _PK_Diferenca = PK_Diferenca
        _DataDiferenca = DataDiferenca
        _Diferenca = Diferenca
        _Tipo = Tipo
        _Valor = Valor
        _DataAnulacao = DataAnulacao
        _RMes = RMes
        _ContaPOC = ContaPOC
        _ApagarRegisto = ApagarRegisto
    End Sub
End Class
End Namespace
