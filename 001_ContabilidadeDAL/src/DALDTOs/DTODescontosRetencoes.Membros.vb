' Stands in for the DTODescontosRetencoes members its callers use.
Namespace DALDTOs
Partial Public Class DTODescontosRetencoes
    ''' <summary>
    ''' Account and month of the row, by which the IRS check sums the rows of one account.
    ''' </summary>
    Property Conta As String
    Property Mes As Integer
End Class
End Namespace
