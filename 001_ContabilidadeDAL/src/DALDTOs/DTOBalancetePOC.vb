' Holds one trial-balance line for a POC account, with debit and credit pairs for the prior-year,
' accumulated, previous-balance, current and balance columns, plus two flags. The shared
' CalculaTotaisLinhaPorLista folds a list of these lines into a single totals line, built through
' the same constructor.
Namespace DALDTOs
Public Class DTOBalancetePOC

#Region "Propriedades"
    Public Property _PKLinhaBalancetePOC As Integer
    Public Property _ContaPoc As String
    Public Property _DescricaoContaPOC As String
    Public Property _AnoAnteriorDebito As Double
    Public Property _AnoAnteriorCredito As Double
    Public Property _AcumuladoDebito As Double
    Public Property _AcumuladoCredito As Double
    Public Property _SaldoAnteriorDebito As Double
    Public Property _SaldoAnteriorCredito As Double
    Public Property _AtualDebito As Double
    Public Property _AtualCredito As Double
    Public Property _SaldoDebito As Double
    Public Property _SaldoCredito As Double
    Public Property _RegistoJaAnalizado As Boolean
    Public Property _ContaAtiva As Boolean
#End Region

#Region "Construtor"
    ''' <summary>
    ''' Takes every field by position, in the same order as the properties. Ten of the fifteen
    ''' arguments are Doubles in debit/credit pairs, so swapping two neighbouring amounts still
    ''' compiles and silently mixes up columns.
    ''' </summary>
    Public Sub New(PKLinhaBalancetePOC As Integer,
                   ContaPoc As String,
                   DescricaoContaPOC As String,
                   AnoAnteriorDebito As Double,
                   AnoAnteriorCredito As Double,
                   AcumuladoDebito As Double,
                   AcumuladoCredito As Double,
                   SaldoAnteriorDebito As Double,
                   SaldoAnteriorCredito As Double,
                   AtualDebito As Double,
                   AtualCredito As Double,
                   SaldoDebito As Double,
                   SaldoCredito As Double,
                   RegistoJaAnalizado As Boolean,
                   ContaAtiva As Boolean)

        _PKLinhaBalancetePOC = PKLinhaBalancetePOC
        _ContaPoc = ContaPoc
        _DescricaoContaPOC = DescricaoContaPOC
        _AnoAnteriorDebito = AnoAnteriorDebito
        _AnoAnteriorCredito = AnoAnteriorCredito
        _AcumuladoDebito = AcumuladoDebito
        _AcumuladoCredito = AcumuladoCredito
        _SaldoAnteriorDebito = SaldoAnteriorDebito
        _SaldoAnteriorCredito = SaldoAnteriorCredito
        _AtualDebito = AtualDebito
        _AtualCredito = AtualCredito
        _SaldoDebito = SaldoDebito
        _SaldoCredito = SaldoCredito
        _RegistoJaAnalizado = RegistoJaAnalizado
        _ContaAtiva = ContaAtiva

    End Sub
#End Region

    ''' <summary>
    ''' Sums each of the ten amount columns across Lst on its own and does not aggregate the text
    ''' fields or flags. An empty list gives a line of zeros, and a Nothing list makes Sum throw
    ''' ArgumentNullException.
    ''' </summary>
    Public Shared Function CalculaTotaisLinhaPorLista(Lst As List(Of DTOBalancetePOC)) As DTOBalancetePOC

        ' Each Double goes through CDec and is summed as Decimal, so binary rounding noise does
        ' not build up: 0.1 and 0.2 become 0.1D and 0.2D and total exactly 0.3, where Double
        ' addition gives 0.30000000000000004. A NaN or infinite amount makes CDec throw
        ' OverflowException.
        Dim TotalAnoAnteriorDebito As Decimal = Lst.Sum(Function(x) CDec(x._AnoAnteriorDebito))
        Dim TotalAnoAnteriorCredito As Decimal = Lst.Sum(Function(x) CDec(x._AnoAnteriorCredito))
        Dim TotalAcumuladoDebito As Decimal = Lst.Sum(Function(x) CDec(x._AcumuladoDebito))
        Dim TotalAcumuladoCredito As Decimal = Lst.Sum(Function(x) CDec(x._AcumuladoCredito))
        Dim TotalSaldoAnteriorDebito As Decimal = Lst.Sum(Function(x) CDec(x._SaldoAnteriorDebito))
        Dim TotalSaldoAnteriorCredito As Decimal = Lst.Sum(Function(x) CDec(x._SaldoAnteriorCredito))
        Dim TotalAtualDebito As Decimal = Lst.Sum(Function(x) CDec(x._AtualDebito))
        Dim TotalAtualCredito As Decimal = Lst.Sum(Function(x) CDec(x._AtualCredito))
        Dim TotalSaldoDebito As Decimal = Lst.Sum(Function(x) CDec(x._SaldoDebito))
        Dim TotalSaldoCredito As Decimal = Lst.Sum(Function(x) CDec(x._SaldoCredito))

        ' The totals line gets key 0, an empty account and description, and both flags False. The
        ' Decimal totals widen back to Double for the constructor.
        Return New DTOBalancetePOC(0, "", "", TotalAnoAnteriorDebito,
                                   TotalAnoAnteriorCredito,
                                   TotalAcumuladoDebito,
                                   TotalAcumuladoCredito,
                                   TotalSaldoAnteriorDebito,
                                   TotalSaldoAnteriorCredito,
                                   TotalAtualDebito,
                                   TotalAtualCredito,
                                   TotalSaldoDebito,
                                   TotalSaldoCredito,
                                   False, False)
    End Function

End Class
End Namespace
