' Carries the balance figures of one economic year: a row key, the year, an active flag and a set
' of Double balances. Thirteen values live in private fields behind get/set properties that only
' pass values through, and three cash figures are auto-properties. The single constructor fills
' everything by position. Nothing here checks, rounds or derives a value, so each number reads
' back exactly as it was stored.
Namespace DALDTOs
    Public Class DTOSaldosAnoEconomico
        ''' <summary>
        ''' Backing fields for the explicit properties below. Because the accessors add no logic,
        ''' code in the class can use a field or its property interchangeably.
        ''' </summary>
        Private _AnoEconomico As Integer
        Private _Activo As Boolean
        Private _SaldoInicial As Double
        Private _SaldoDeposito As Double
        Private _SaldoNumerario As Double
        Private _SaldoColuna3 As Double
        Private _SaldoColuna4 As Double
        Private _SaldoColuna5 As Double
        Private _SaldoColuna6 As Double
        Private _SaldoColuna7 As Double
        Private _SaldoDebito As Double
        Private _SaldoCredito As Double
        ''' <summary>
        ''' Declared last but set first by the constructor. This row key is kept separate from
        ''' AnoEconomico, and the two are passed as separate arguments.
        ''' </summary>
        Private _PK_AnoEconomico As Integer

        Public Property PK_AnoEconomico As Integer
            Get
                Return _PK_AnoEconomico
            End Get
            Set(value As Integer)
                _PK_AnoEconomico = value
            End Set
        End Property

        Public Property AnoEconomico As Integer
            Get
                Return _AnoEconomico
            End Get
            Set(value As Integer)
                _AnoEconomico = value
            End Set
        End Property

        Public Property Activo As Boolean
            Get
                Return _Activo
            End Get
            Set(value As Boolean)
                _Activo = value
            End Set
        End Property

        Public Property SaldoInicial As Double
            Get
                Return _SaldoInicial
            End Get
            Set(value As Double)
                _SaldoInicial = value
            End Set
        End Property

        Public Property SaldoDeposito As Double
            Get
                Return _SaldoDeposito
            End Get
            Set(value As Double)
                _SaldoDeposito = value
            End Set
        End Property

        Public Property SaldoNumerario As Double
            Get
                Return _SaldoNumerario
            End Get
            Set(value As Double)
                _SaldoNumerario = value
            End Set
        End Property
        ''' <summary>
        ''' Column balances exist only for columns 3 to 7; no property here stands for a column 1 or
        ''' 2.
        ''' </summary>
        Public Property SaldoColuna3 As Double
            Get
                Return _SaldoColuna3
            End Get
            Set(value As Double)
                _SaldoColuna3 = value
            End Set
        End Property
        Public Property SaldoColuna4 As Double
            Get
                Return _SaldoColuna4
            End Get
            Set(value As Double)
                _SaldoColuna4 = value
            End Set
        End Property
        Public Property SaldoColuna5 As Double
            Get
                Return _SaldoColuna5
            End Get
            Set(value As Double)
                _SaldoColuna5 = value
            End Set
        End Property
        Public Property SaldoColuna6 As Double
            Get
                Return _SaldoColuna6
            End Get
            Set(value As Double)
                _SaldoColuna6 = value
            End Set
        End Property

        Public Property SaldoColuna7 As Double
            Get
                Return _SaldoColuna7
            End Get
            Set(value As Double)
                _SaldoColuna7 = value
            End Set
        End Property

        Public Property SaldoDebito As Double
            Get
                Return _SaldoDebito
            End Get
            Set(value As Double)
                _SaldoDebito = value
            End Set
        End Property
        Public Property SaldoCredito As Double
            Get
                Return _SaldoCredito
            End Get
            Set(value As Double)
                _SaldoCredito = value
            End Set
        End Property
        ''' <summary>
        ''' These three are auto-properties with no declared backing field, unlike the explicit
        ''' properties above. The constructor sets them through the property.
        ''' </summary>
        Public Property NumerarioEscola As Double
        Public Property NumerarioASE As Double
        Public Property NumerarioEO As Double

        ''' <summary>
        ''' All sixteen parameters are positional, and thirteen of them are Double. Swapping two
        ''' balances at a call site still compiles and silently stores each value under the wrong
        ''' name, so callers must follow this exact order.
        ''' </summary>
        Public Sub New(ByVal PK_AnoEconomico As Integer, ByVal AnoEconomico As Integer, ByVal Activo As Boolean, ByVal SaldoInicial As Double, ByVal SaldoDeposito As Double, ByVal SaldoNumerario As Double, ByVal SaldoColuna3 As Double, ByVal SaldoColuna4 As Double, ByVal SaldoColuna5 As Double, ByVal SaldoColuna6 As Double, ByVal SaldoColuna7 As Double, ByVal SaldoDebito As Double, ByVal SaldoCredito As Double, ByVal numerarioEscola As Double, ByVal numerarioASE As Double, ByVal numerarioEO As Double)
            ' The first thirteen assignments write the private fields directly, so those values do
            ' not pass through the property setters.
            Me._PK_AnoEconomico = PK_AnoEconomico
            Me._AnoEconomico = AnoEconomico
            Me._Activo = Activo
            Me._SaldoInicial = SaldoInicial
            Me._SaldoDeposito = SaldoDeposito
            Me._SaldoNumerario = SaldoNumerario
            Me._SaldoColuna3 = SaldoColuna3
            Me._SaldoColuna4 = SaldoColuna4
            Me._SaldoColuna5 = SaldoColuna5
            Me._SaldoColuna6 = SaldoColuna6
            Me._SaldoColuna7 = SaldoColuna7
            Me._SaldoDebito = SaldoDebito
            Me._SaldoCredito = SaldoCredito
            ' These parameters differ from the properties only by case, and VB names are
            ' case-insensitive. The Me. prefix is what makes the target the property; without it
            ' the parameter would be assigned to itself and the property would stay 0.
            Me.NumerarioEscola = numerarioEscola
            Me.NumerarioASE = numerarioASE
            Me.NumerarioEO = numerarioEO
        End Sub
    End Class
End Namespace
