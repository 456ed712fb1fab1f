' Stands in for ConfiguracaoAnoLectivo, the other product's school-group configuration DTO; carries only the members its callers here use.
Namespace InovarServices.GLOBAL_.Escola.Agrupamento.DTO

    Public Class ConfiguracaoAnoLectivo
        Public Property CodigoEscolaMISI As String
        Public Property NomeEscola As String
        Public Property Pk_EscolaAgrupamento As Integer
    End Class

End Namespace
