' Holds one row of a cash-book summary: a description, the cash balance, the FF balances and their
' difference, all supplied by the caller and none computed here.
Namespace DALDTOs
    Public Class DTOLivroDeCaixa
        Public Property Descricao As String
        Public Property SaldoCaixa As Double
        Public Property SaldosFF As Double
        Public Property Diferenca As Double

        Public Sub New(descricao As String, saldoCaixa As Double, saldosFF As Double, diferenca As Double)
            Me.Descricao = descricao
            Me.SaldoCaixa = saldoCaixa
            Me.SaldosFF = saldosFF
            Me.Diferenca = diferenca
        End Sub
    End Class
End Namespace
