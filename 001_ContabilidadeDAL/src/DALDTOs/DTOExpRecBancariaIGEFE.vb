' Stands in for the missing DTOExpRecBancariaIGEFE: one bank account line of the bank reconciliation sent to IGEFE.
Namespace DALDTOs
    ''' <summary>
    ''' One bank account of the reconciliation: bank, IBAN, bank and accounting balances, items in
    ''' transit and fees. A line flagged _DeleteLinha is left out of the file.
    ''' </summary>
    Public Class DTOExpRecBancariaIGEFE
        Public Property _DescricaoBanco As String
        Public Property _IBAN As String
        Public Property _SaldoBancario As Double
        Public Property _TransitoAdicionar As Double
        Public Property _TransitoSubtrair As Double
        Public Property _SaldoContabilistico As Double
        Public Property _Comissoes As Double
        Public Property _DeleteLinha As Boolean
    End Class
End Namespace
