' Holds one record of a typed amount with a description and a date, as a mutable container. The
' constructor fills every backing field, and each property then reads or replaces that field with
' no validation or conversion.
Namespace DALDTOs
Public Class DTOFolioDuodecimos

    Private _PK_FolioDuodecimo As Integer
    Public Property PK_FolioDuodecimo() As Integer
        Get
            Return _PK_FolioDuodecimo
        End Get
        Set(ByVal Value As Integer)
            _PK_FolioDuodecimo = Value
        End Set
    End Property

    Private _Tipo_Duodecimo As Integer
    Public Property Tipo_Duodecimo() As Integer
        Get
            Return _Tipo_Duodecimo
        End Get
        Set(ByVal Value As Integer)
            _Tipo_Duodecimo = Value
        End Set
    End Property

    Private _Descricao_Duodecimo As String
    Public Property Descricao_Duodecimo() As String
        Get
            Return _Descricao_Duodecimo
        End Get
        Set(ByVal Value As String)
            _Descricao_Duodecimo = Value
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
    ''' The date is kept as text, not as a DateTime, so no format is enforced here and any parsing
    ''' or comparison falls to the caller.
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

    ''' <summary>
    ''' Arguments are positional and two of them are String, so swapping DescricaoDuodecimo and
    ''' DataDuodecimo still compiles and silently stores each in the other's field.
    ''' </summary>
    Public Sub New(ByVal PKFolioDuodecimo As Integer, ByVal TipoDuodecimo As Integer, ByVal DescricaoDuodecimo As String, ByVal ValorDuodecimo As Double, ByVal DataDuodecimo As String)

        Me._PK_FolioDuodecimo = PKFolioDuodecimo
        Me._Tipo_Duodecimo = TipoDuodecimo
        Me._Descricao_Duodecimo = DescricaoDuodecimo
        Me._Valor_Duodecimo = ValorDuodecimo
        Me._Data_Duodecimo = DataDuodecimo
    End Sub

End Class
End Namespace
