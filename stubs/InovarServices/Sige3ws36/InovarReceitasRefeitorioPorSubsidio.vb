' Stands in for the SIGE3 web service's canteen takings; members its callers here use only.
Namespace InovarServices.Sige3ws36

    Public Class InovarReceitasRefeitorioPorSubsidio
        Public Property TotalRefeicoes As Decimal
        Public Property TotalMultas As Decimal
    End Class

End Namespace
