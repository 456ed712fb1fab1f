' Stands in for DadosExtraTurmaService, the other product's service; only the members its callers here use.
Namespace InovarServices

    Public Class DadosExtraTurmaService
    End Class

End Namespace
