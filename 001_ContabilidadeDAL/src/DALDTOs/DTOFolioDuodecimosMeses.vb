' Describes one month's amount and date together with the advances recorded against it, linking
' each month object to a list of DTOFolioDuodecimoAntecipacao items. The constructor sets every
' field once. Afterwards all members are freely settable, so the object can be refilled without
' rebuilding it.
Namespace DALDTOs
Public Class DTOFolioDuodecimosMeses


    Private _PK_FolioDuodecimoMes As Integer
    Public Property PK_FolioDuodecimoMes() As Integer
        Get
            Return _PK_FolioDuodecimoMes
        End Get
        Set(ByVal Value As Integer)
            _PK_FolioDuodecimoMes = Value
        End Set
    End Property

    Private _Numero_Mes As Integer
    Public Property Numero_Mes() As Integer
        Get
            Return _Numero_Mes
        End Get
        Set(ByVal Value As Integer)
            _Numero_Mes = Value
        End Set
    End Property

    Private _Nome_Mes As String
    Public Property Nome_Mes() As String
        Get
            Return _Nome_Mes
        End Get
        Set(ByVal Value As String)
            _Nome_Mes = Value
        End Set
    End Property

    Private _Valor_Duodecimo As Double
    Public Property Valor_Duodecimo() As Double
        Get
            Return _Valor_Duodecimo
        End Get
        Set(ByVal Value As Double)
            _Valor_Duodecimo = Value
        End Set
    End Property

    ''' <summary>
    ''' Text rather than a date value, so readers get back whatever format the caller supplied.
    ''' </summary>
    Private _Data_Duodecimo As String
    Public Property Data_Duodecimo() As String
        Get
            Return _Data_Duodecimo
        End Get
        Set(ByVal Value As String)
            _Data_Duodecimo = Value
        End Set
    End Property

    Public Property _AntecipacaoDuodecimos As List(Of DTOFolioDuodecimoAntecipacao)

    Public Sub New(ByVal PKFolioDuodecimoMes As Integer, ByVal NumeroMes As Integer, ByVal NomeMes As String, ByVal ValorDuodecimo As Double, ByVal DataDuodecimo As String, ByVal AntecipacaoDuodecimos As List(Of DTOFolioDuodecimoAntecipacao))

        Me._PK_FolioDuodecimoMes = PKFolioDuodecimoMes
        Me._Numero_Mes = NumeroMes
        Me._Nome_Mes = NomeMes
        Me._Valor_Duodecimo = ValorDuodecimo
        Me._Data_Duodecimo = DataDuodecimo
        ' Stores the caller's list reference itself, so later additions to that list appear here.
        ' Passing Nothing leaves the property as Nothing rather than an empty list.
        Me._AntecipacaoDuodecimos = AntecipacaoDuodecimos
    End Sub


End Class
End Namespace
