' Stands in for the missing ContasPocFixas: budget accounts SNCOrcamentoService compares x._ContaPOC with.
Namespace DAL
    Public Class ContasPocFixas
        ' Reinforcements (ORCDESPREF) are posted on 022, as the sums of the same method read them.
        Public Const FOLHASCUSTO_REG As String = "022"
        ' The code gives no account for these two; they only filter payroll postings, which the
        ' list they are applied to (ORCDESP* postings) does not hold.
        Public Const FOLHASCUSTO_ALTAUT As String = ""
        Public Const VENCIMENTOSBASE As String = ""
    End Class
End Namespace
