' Pairs an SNC account code with its amortization account and a current value, all three set
' through the only constructor.
Namespace DALDTOs
Public Class DTOContaAmortizacoes

    Public Property ContaSNC As String
    Public Property ContaAmortizacoes As String
    Public Property ValorCorrente As Double

    Public Sub New(ContaSNC As String, ContaAmortizacoes As String, ValorCorrente As Double)
        Me.ContaSNC = ContaSNC
        Me.ContaAmortizacoes = ContaAmortizacoes
        Me.ValorCorrente = ValorCorrente
    End Sub

End Class
End Namespace
