' Stands in for the AuxilioArredondamentosService members its callers use that the first commit does not hold.
Namespace DAL
    Partial Public Class AuxilioArredondamentosService

        Public Property TipoRegLOG_Amortizacoes As String

    End Class
End Namespace
