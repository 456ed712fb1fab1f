' Stands in for the SIGE3 web service's sales total of one product family; members its callers here use only.
Namespace InovarServices.Sige3ws36

    Public Class InovarMovimentosPorFamilia
        Public Property Nome As String
        Public Property Total As Decimal
    End Class

End Namespace
