' Represents one month of an economic year for a school, identified by FK_Escola. It carries a
' Bloqueado flag and a DataParaBloqueio date. Each property other than DataParaBloqueio reads and
' writes its own private field, and the constructor fills all six values at once.
Namespace DALDTOs
Public Class DTOMesAnoEconomico

    Private _PK_MesAnoEconomico As Integer
    Private _Mes As Integer
    Private _Bloqueado As Boolean
    Private _AnoEconomico As Integer
    Private _FK_Escola As Integer
    Public Property DataParaBloqueio() As DateTime

    Public Property PK_MesAnoEconomico() As Integer
        Get
            Return _PK_MesAnoEconomico
        End Get
        Set(value As Integer)
            _PK_MesAnoEconomico = value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores any integer, so nothing here keeps Mes within the twelve months.
    ''' </summary>
    Public Property Mes() As Integer
        Get
            Return _Mes
        End Get
        Set(value As Integer)
            _Mes = value
        End Set
    End Property

    Public Property Bloqueado() As Boolean
        Get
            Return _Bloqueado
        End Get
        Set(value As Boolean)
            _Bloqueado = value
        End Set
    End Property

    Public Property AnoEconomico() As Integer
        Get
            Return _AnoEconomico
        End Get
        Set(value As Integer)
            _AnoEconomico = value
        End Set
    End Property

    Public Property FK_Escola() As Integer
        Get
            Return _FK_Escola
        End Get
        Set(value As Integer)
            _FK_Escola = value
        End Set
    End Property

    ''' <summary>
    ''' VB names are not case-sensitive, so each parameter hides the property of the same name. That
    ''' is why the body writes to the underscore fields.
    ''' </summary>
    Public Sub New(ByVal PK_MesAnoEconomico As Integer, ByVal Mes As Integer, ByVal Bloqueado As Boolean, ByVal Anoeconomico As Integer, ByVal FK_Escola As Integer, ByVal DataParaBloqueio As DateTime)
        _PK_MesAnoEconomico = PK_MesAnoEconomico
        _Mes = Mes
        _Bloqueado = Bloqueado
        _AnoEconomico = Anoeconomico
        _FK_Escola = FK_Escola
        ' Me is required here: without it, DataParaBloqueio = DataParaBloqueio would assign the
        ' parameter to itself, and the property would keep DateTime's default.
        Me.DataParaBloqueio = DataParaBloqueio
    End Sub

End Class
End Namespace
