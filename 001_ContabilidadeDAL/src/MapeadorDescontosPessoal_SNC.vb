Partial Public Class MapeadorDescontosPessoal_SNC
    Public Property TipoDesconto As String
    Public Property Sigla As String
    Public Property NomeLongo As String
    ''' <summary>
    ''' Ledger account code for posting this deduction; Nothing until assigned.
    ''' Holds the account as "&lt;account&gt;#&lt;funding source&gt;_000_&lt;name&gt;_&lt;D|ND&gt;".
    ''' The trailing "_D" or "_ND" is read by GetContaDesconto, so it must stay at the end.
    ''' </summary>
    Public Property ContaPOC As String
End Class
