' Stands in for WSFechoCaixa, a till closing as the SIGE3 web service returns it; members its callers here use only.
Namespace InovarServices.Sige3ws36

    Public Class WSFechoCaixa
        Public Property PostoNome As String
        Public Property ValorRetirado As Decimal
    End Class

End Namespace
