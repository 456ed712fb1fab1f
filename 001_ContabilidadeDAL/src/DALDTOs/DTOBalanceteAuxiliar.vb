' Groups an auxiliary balance sheet header (a key, a description and a starting balance) with the
' list of movement records that belong to it. The constructor stores all four values as given, and
' the list is the only link this header holds to its lines.
Imports System
Imports System.Collections.Generic

Namespace DALDTOs
    Public Class DTOBalanceteAuxiliar

#Region "Campos"

        Private _PK_Balancete As Integer
        Public Property PK_Balancete() As Integer
            Get
                Return _PK_Balancete
            End Get
            Set(ByVal value As Integer)
                _PK_Balancete = value
            End Set
        End Property

        Private _Descricao_Balancete As String
        Public Property Descricao_Balancete() As String
            Get
                Return _Descricao_Balancete
            End Get
            Set(ByVal value As String)
                _Descricao_Balancete = value
            End Set
        End Property

        ''' <summary>
        ''' The movement records hold their amounts as Double, but the starting balance here is a
        ''' String. Code that combines it with movement values must parse it and choose how to
        ''' format it.
        ''' </summary>
        Private _Saldo_Inicial As String
        Public Property Saldo_Inicial() As String
            Get
                Return _Saldo_Inicial
            End Get
            Set(ByVal value As String)
                _Saldo_Inicial = value
            End Set
        End Property

        ''' <summary>
        ''' The list reference is stored as received, so items added or removed through
        ''' Lista_Movimento also change the caller's list, and Nothing is accepted and stored.
        ''' </summary>
        Private _Lista_Movimento As List(Of DTOBalanceteAuxiliarMovimento)
        Public Property Lista_Movimento() As List(Of DTOBalanceteAuxiliarMovimento)
            Get
                Return _Lista_Movimento
            End Get
            Set(ByVal value As List(Of DTOBalanceteAuxiliarMovimento))
                _Lista_Movimento = value
            End Set
        End Property

#End Region

#Region "Construtores"

        Public Sub New(ByVal PKBalancete As Integer, ByVal DescricaoBalancete As String, ByVal SaldoInicial As String, ByVal ListaMovimento As List(Of DTOBalanceteAuxiliarMovimento))

            _PK_Balancete = PKBalancete
            _Descricao_Balancete = DescricaoBalancete
            _Saldo_Inicial = SaldoInicial
            _Lista_Movimento = ListaMovimento

        End Sub

#End Region

    End Class
End Namespace
