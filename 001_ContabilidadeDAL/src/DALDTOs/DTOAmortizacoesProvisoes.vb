' Holds one row of amortization and provision figures for an account: opening and closing
' balances, reinforcements and regularizations, plus a flag for whether to show the amounts.
Namespace DALDTOs
Public Class DTOAmortizacoesProvisoes

#Region "Properties"

    Public Property CodigoConta() As String
    Public Property DescricaoRubrica() As String
    Public Property SaldoInicial() As Double
    Public Property SaldoFinal() As Double
    Public Property Reforcos() As Double
    Public Property Regularizacoes() As Double
    ''' <summary>
    ''' Starts as True, so rows built with the empty constructor show their values; the full
    ''' constructor overwrites it.
    ''' </summary>
    Public Property MostrarValores() As Boolean = True

#End Region

#Region "Constructors"

    Public Sub New()

    End Sub

    Public Sub New(ByVal CodigoConta As String, _
                   ByVal DescricaoRubrica As String, _
                   ByVal SaldoInicial As Double, _
                   ByVal SaldoFinal As Double, _
                   ByVal Reforcos As Double, _
                   ByVal Regularizacoes As Double, _
                   ByVal MostrarValores As Boolean)
        Me.CodigoConta = CodigoConta
        Me.DescricaoRubrica = DescricaoRubrica
        Me.SaldoInicial = SaldoInicial
        Me.SaldoFinal = SaldoFinal
        Me.Reforcos = Reforcos
        Me.Regularizacoes = Regularizacoes
        Me.MostrarValores = MostrarValores
    End Sub

#End Region

#Region "Métodos"

    ''' <summary>
    ''' True when any of the four amounts is nonzero; MostrarValores plays no part. The comparison
    ''' is exact, so a leftover such as 0.0000001 still counts as a value.
    ''' </summary>
    Public Function TemValores() As Boolean
        Return Not (Me.SaldoInicial = 0.0R) Or
                    Not (Me.SaldoFinal = 0.0R) Or
                    Not (Me.Reforcos = 0.0R) Or
                    Not (Me.Regularizacoes = 0.0R)
    End Function

#End Region

End Class
End Namespace
