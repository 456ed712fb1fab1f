' Holds one line of a balance sheet breakdown: the rubric, activity and funding source it refers
' to, each by key and by display name, plus a set of accumulated and monthly amounts and two
' manual-entry flags. Each amount is stored exactly as given, and nothing here derives one amount
' from another. Code that changes one amount must therefore update any amounts that depend on it.
' The single constructor takes all eighteen values in field order and assigns them directly.
Imports System

Namespace DALDTOs
    Public Class DTOBalancete

#Region "Campos"
        Private _PK_BalanceteDiscriminacao As Integer
        Public Property PK_BalanceteDiscriminacao() As Integer
            Get
                Return _PK_BalanceteDiscriminacao
            End Get
            Set(ByVal value As Integer)
                _PK_BalanceteDiscriminacao = value
            End Set
        End Property

        ''' <summary>
        ''' Each of FK_Rubrica, FK_Atividade and FK_FonteFinanciamento is paired with a name field.
        ''' The constructor sets both sides independently, so nothing keeps a key and its name in
        ''' step if one of them is changed later through its setter.
        ''' </summary>
        Private _FK_Rubrica As Integer
        Public Property FK_Rubrica() As Integer
            Get
                Return _FK_Rubrica
            End Get
            Set(ByVal value As Integer)
                _FK_Rubrica = value
            End Set
        End Property

        Private _Nome_Rubrica As String
        Public Property Nome_Rubrica() As String
            Get
                Return _Nome_Rubrica
            End Get
            Set(ByVal value As String)
                _Nome_Rubrica = value
            End Set
        End Property

        ''' <summary>
        ''' Tipo_Rubrica is a bare Integer code; this class attaches no meaning or range to it, so
        ''' the allowed values are whatever the code that reads it expects.
        ''' </summary>
        Private _Tipo_Rubrica As Integer
        Public Property Tipo_Rubrica() As Integer
            Get
                Return _Tipo_Rubrica
            End Get
            Set(ByVal value As Integer)
                _Tipo_Rubrica = value
            End Set
        End Property

        Private _FK_Atividade As Integer
        Public Property FK_Atividade() As Integer
            Get
                Return _FK_Atividade
            End Get
            Set(ByVal value As Integer)
                _FK_Atividade = value
            End Set
        End Property

        Private _Nome_Atividade As String
        Public Property Nome_Atividade() As String
            Get
                Return _Nome_Atividade
            End Get
            Set(ByVal value As String)
                _Nome_Atividade = value
            End Set
        End Property

        Private _FK_FonteFinanciamento As Integer
        Public Property FK_FonteFinanciamento() As Integer
            Get
                Return _FK_FonteFinanciamento
            End Get
            Set(ByVal value As Integer)
                _FK_FonteFinanciamento = value
            End Set
        End Property

        Private _Nome_FonteFinanc As String
        Public Property Nome_FonteFinanc() As String
            Get
                Return _Nome_FonteFinanc
            End Get
            Set(ByVal value As String)
                _Nome_FonteFinanc = value
            End Set
        End Property

        ''' <summary>
        ''' All amounts from here to Saldo_Transitar are Double, a binary floating-point type.
        ''' Values such as 0.1 are held only approximately, so sums of many amounts can differ from
        ''' the exact decimal figure in the last digits, and equality tests on them are fragile.
        ''' </summary>
        Private _Saldo_AnoAnterior As Double
        Public Property Saldo_AnoAnterior() As Double
            Get
                Return _Saldo_AnoAnterior
            End Get
            Set(ByVal value As Double)
                _Saldo_AnoAnterior = value
            End Set
        End Property

        Private _Requisitado_Acumulado As Double
        Public Property Requisitado_Acumulado() As Double
            Get
                Return _Requisitado_Acumulado
            End Get
            Set(ByVal value As Double)
                _Requisitado_Acumulado = value
            End Set
        End Property

        Private _Dispendido_Acumulado As Double
        Public Property Dispendido_Acumulado() As Double
            Get
                Return _Dispendido_Acumulado
            End Get
            Set(ByVal value As Double)
                _Dispendido_Acumulado = value
            End Set
        End Property

        ''' <summary>
        ''' Saldo_Inicial is a stored value, not computed from Saldo_AnoAnterior or the accumulated
        ''' amounts, so setting one leaves the others untouched.
        ''' </summary>
        Private _Saldo_Inicial As Double
        Public Property Saldo_Inicial() As Double
            Get
                Return _Saldo_Inicial
            End Get
            Set(ByVal value As Double)
                _Saldo_Inicial = value
            End Set
        End Property

        Private _Requisitado_Mes As Double
        Public Property Requisitado_Mes() As Double
            Get
                Return _Requisitado_Mes
            End Get
            Set(ByVal value As Double)
                _Requisitado_Mes = value
            End Set
        End Property

        Private _Total_Mes As Double
        Public Property Total_Mes() As Double
            Get
                Return _Total_Mes
            End Get
            Set(ByVal value As Double)
                _Total_Mes = value
            End Set
        End Property

        Private _Dispendido_Mes As Double
        Public Property Dispendido_Mes() As Double
            Get
                Return _Dispendido_Mes
            End Get
            Set(ByVal value As Double)
                _Dispendido_Mes = value
            End Set
        End Property

        ''' <summary>
        ''' Saldo_Transitar is likewise only stored; if Requisitado_Mes or Dispendido_Mes change,
        ''' this value is not refreshed here.
        ''' </summary>
        Private _Saldo_Transitar As Double
        Public Property Saldo_Transitar() As Double
            Get
                Return _Saldo_Transitar
            End Get
            Set(ByVal value As Double)
                _Saldo_Transitar = value
            End Set
        End Property

        ''' <summary>
        ''' Registo_Manual and Alterou_Manualmente are independent flags, and the class allows any
        ''' combination of them, such as Alterou_Manualmente True with Registo_Manual False.
        ''' </summary>
        Private _Registo_Manual As Boolean
        Public Property Registo_Manual() As Boolean
            Get
                Return _Registo_Manual
            End Get
            Set(ByVal value As Boolean)
                _Registo_Manual = value
            End Set
        End Property

        Private _Alterou_Manualmente As Boolean
        Public Property Alterou_Manualmente() As Boolean
            Get
                Return _Alterou_Manualmente
            End Get
            Set(ByVal value As Boolean)
                _Alterou_Manualmente = value
            End Set
        End Property

#End Region

#Region "Construtores"

        ''' <summary>
        ''' Arguments are positional and many share a type. The eight Double amounts, or the two
        ''' Booleans, can be swapped by mistake without a compile error, so the order must match the
        ''' field order above exactly, from SaldoAnoAnterior through AlterouManualmente.
        ''' </summary>
        Public Sub New(ByVal PKBalanceteDiscriminacao As Integer, ByVal FKRubrica As Integer, ByVal NomeRubrica As String, ByVal TipoRubrica As Integer, ByVal FKAtividade As Integer, ByVal NomeAtividade As String, ByVal FKFonteFinanciamento As Integer, ByVal NomeFonteFinanc As String, ByVal SaldoAnoAnterior As Double, ByVal RequisitadoAcumulado As Double, ByVal DispendidoAcumulado As Double, ByVal SaldoInicial As Double, ByVal RequisitadoMes As Double, ByVal TotalMes As Double, ByVal DispendidoMes As Double, ByVal SaldoTransitar As Double, ByVal RegistoManual As Boolean, ByVal AlterouManualmente As Boolean)

            _PK_BalanceteDiscriminacao = PKBalanceteDiscriminacao
            _FK_Rubrica = FKRubrica
            _Nome_Rubrica = NomeRubrica
            _Tipo_Rubrica = TipoRubrica
            _FK_Atividade = FKAtividade
            _Nome_Atividade = NomeAtividade
            _FK_FonteFinanciamento = FKFonteFinanciamento
            _Nome_FonteFinanc = NomeFonteFinanc
            _Saldo_AnoAnterior = SaldoAnoAnterior
            _Requisitado_Acumulado = RequisitadoAcumulado
            _Dispendido_Acumulado = DispendidoAcumulado
            _Saldo_Inicial = SaldoInicial
            _Requisitado_Mes = RequisitadoMes
            _Total_Mes = TotalMes
            _Dispendido_Mes = DispendidoMes
            _Saldo_Transitar = SaldoTransitar
            _Registo_Manual = RegistoManual
            _Alterou_Manualmente = AlterouManualmente
        End Sub

#End Region

    End Class
End Namespace
