' Describes one movement line of an auxiliary balance sheet, with a date, a registration number, a
' description, received and paid amounts, a balance and an initial-entry flag. The constructor
' copies all nine values into the fields, and the properties expose them unchanged; no amount is
' computed here.
Imports System

Namespace DALDTOs

    Public Class DTOBalanceteAuxiliarMovimento

#Region "Campos"

        Private _PK_BalanceteAuxMovimento As Integer
        Public Property PK_BalanceteAuxMovimento() As Integer
            Get
                Return _PK_BalanceteAuxMovimento
            End Get
            Set(ByVal value As Integer)
                _PK_BalanceteAuxMovimento = value
            End Set
        End Property

        ''' <summary>
        ''' The only link back to the header is this key. Nothing here checks it against the
        ''' PK_Balancete of the DTOBalanceteAuxiliar whose list holds the movement, so the two can
        ''' disagree.
        ''' </summary>
        Private _FK_BalanceteAuxiliar As Integer
        Public Property FK_BalanceteAuxiliar() As Integer
            Get
                Return _FK_BalanceteAuxiliar
            End Get
            Set(ByVal value As Integer)
                _FK_BalanceteAuxiliar = value
            End Set
        End Property

        ''' <summary>
        ''' The date is a String, so ordering movements by Data_Movimento sorts text, not dates,
        ''' unless the text uses a sortable format; any parsing is left to the caller.
        ''' </summary>
        Private _Data_Movimento As String
        Public Property Data_Movimento() As String
            Get
                Return _Data_Movimento
            End Get
            Set(ByVal value As String)
                _Data_Movimento = value
            End Set
        End Property

        Private _Numero_Registo As Integer
        Public Property Numero_Registo() As Integer
            Get
                Return _Numero_Registo
            End Get
            Set(ByVal value As Integer)
                _Numero_Registo = value
            End Set
        End Property

        Private _Descricao_Movimento As String
        Public Property Descricao_Movimento() As String
            Get
                Return _Descricao_Movimento
            End Get
            Set(ByVal value As String)
                _Descricao_Movimento = value
            End Set
        End Property

        Private _Valor_Recebimento As Double
        Public Property Valor_Recebimento() As Double
            Get
                Return _Valor_Recebimento
            End Get
            Set(ByVal value As Double)
                _Valor_Recebimento = value
            End Set
        End Property

        Private _Valor_Pagamento As Double
        Public Property Valor_Pagamento() As Double
            Get
                Return _Valor_Pagamento
            End Get
            Set(ByVal value As Double)
                _Valor_Pagamento = value
            End Set
        End Property

        ''' <summary>
        ''' Valor_Saldo is stored, not derived from Valor_Recebimento and Valor_Pagamento, so if
        ''' either changes, the balance stays as it was until it is set again. For example, changing
        ''' Valor_Pagamento from 50 to 60 leaves a stored Valor_Saldo of 150 at 150.
        ''' </summary>
        Private _Valor_Saldo As Double
        Public Property Valor_Saldo() As Double
            Get
                Return _Valor_Saldo
            End Get
            Set(ByVal value As Double)
                _Valor_Saldo = value
            End Set
        End Property

        Private _Registo_Inicial As Boolean
        Public Property Registo_Inicial() As Boolean
            Get
                Return _Registo_Inicial
            End Get
            Set(ByVal value As Boolean)
                _Registo_Inicial = value
            End Set
        End Property

#End Region

#Region "Construtores"

        ''' <summary>
        ''' ValorSaldo has no ByVal keyword, but Visual Basic passes parameters by value by default,
        ''' so it behaves the same as the other parameters.
        ''' </summary>
        Public Sub New(ByVal PKBalanceteAuxMovimento As Integer, ByVal FKBalanceteAuxiliar As Integer, ByVal DataMovimento As String, ByVal NumeroRegisto As Integer, ByVal DescricaoMovimento As String, ByVal ValorRecebimento As Double, ByVal ValorPagamento As Double, ValorSaldo As Double, ByVal RegistoInicial As Boolean)

            _PK_BalanceteAuxMovimento = PKBalanceteAuxMovimento
            _FK_BalanceteAuxiliar = FKBalanceteAuxiliar
            _Data_Movimento = DataMovimento
            _Numero_Registo = NumeroRegisto
            _Descricao_Movimento = DescricaoMovimento
            _Valor_Recebimento = ValorRecebimento
            _Valor_Pagamento = ValorPagamento
            _Valor_Saldo = ValorSaldo
            _Registo_Inicial = RegistoInicial
        End Sub

#End Region

    End Class
End Namespace
