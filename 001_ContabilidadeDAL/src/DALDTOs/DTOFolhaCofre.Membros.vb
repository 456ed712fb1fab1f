' Stands in for the DTOFolhaCofre members its callers use that the first commit does not hold.
Namespace DALDTOs
Partial Public Class DTOFolhaCofre
    ''' <summary>
    ''' Balances of columns 3 to 7 of the cash sheet, read by the opening row of the print.
    ''' </summary>
    Public Property SaldoColuna3 As Double
    Public Property SaldoColuna4 As Double
    Public Property SaldoColuna5 As Double
    Public Property SaldoColuna6 As Double
    Public Property SaldoColuna7 As Double
End Class
End Namespace
