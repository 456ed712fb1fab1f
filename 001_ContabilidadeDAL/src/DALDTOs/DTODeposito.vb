' Holds one deposit record as plain data: a key, a deposit name, an amount, an integer RMes, an
' account text, a delete flag, a bank description and a commissions amount. Values get in through
' the eight-argument constructor or the property setters, and nothing here checks or computes
' them.
Namespace DALDTOs
Public Class DTODeposito
    ''' <summary>
    ''' Dim inside a class makes these four fields private, so outside code reaches them through the
    ''' explicit properties below, while the constructor writes them directly.
    ''' </summary>
    Dim _PK_Deposito As Integer
    Dim _Deposito As String
    Dim _Valor As Double
    Dim _RMes As Integer
    ''' <summary>
    ''' These four are auto-properties whose public names keep the leading underscore, so callers
    ''' must write _ContaPOC or _Comissoes, not ContaPOC or Comissoes.
    ''' </summary>
    Public Property _ContaPOC As String
    Public Property _ApagarRegisto As Boolean
    Public Property _DescricaoBanco As String
    Public Property _Comissoes As Double
    Public Property PK_Deposito As Integer
        Get
            Return _PK_Deposito
        End Get
        Set(value As Integer)
            _PK_Deposito = value
        End Set
    End Property
    Public Property Deposito As String
        Get
            Return _Deposito
        End Get
        Set(value As String)
            _Deposito = value
        End Set
    End Property
    Public Property Valor As Double
        Get
            Return _Valor
        End Get
        Set(value As Double)
            _Valor = value
        End Set
    End Property
    Public Property RMes As Integer
        Get
            Return _RMes
        End Get
        Set(value As Integer)
            _RMes = value
        End Set
    End Property

    ''' <summary>
    ''' This is the only constructor, so an instance cannot be created without supplying all eight
    ''' values. Each argument is stored exactly as given, with no range or null checks.
    ''' </summary>
    Public Sub New(PK_Deposito As Integer, Deposito As String, Valor As Double, RMes As Integer, ContaPOC As String, ApagarRegisto As Boolean, DescricaoBanco As String, Comissoes As Double)
        Me._PK_Deposito = PK_Deposito
        Me._Deposito = Deposito
        Me._Valor = Valor
        Me._RMes = RMes
        Me._ContaPOC = ContaPOC
        Me._ApagarRegisto = ApagarRegisto
        Me._DescricaoBanco = DescricaoBanco
        Me._Comissoes = Comissoes
    End Sub
End Class
End Namespace
