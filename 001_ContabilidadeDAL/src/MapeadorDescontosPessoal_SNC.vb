Partial Public Class MapeadorDescontosPessoal_SNC
    Public Property TipoDesconto As String
    Public Property Sigla As String
    Public Property NomeLongo As String
    ''' <summary>
    ''' Ledger account code for posting this deduction; Nothing until assigned.
    ''' </summary>
    Public Property ContaPOC As String
End Class
