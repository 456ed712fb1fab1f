' The entry point of the queries on the accounting database, as DALIMAGENS.DB and DALMISI.DB are for theirs.
Namespace DALContab

    Public Class DB
        Public Shared _provider As SubSonic.DataProvider = SubSonic.DataService.Providers("SubSonicProviderContabilidade")

        Private Sub New()
        End Sub

        Public Shared Function [Select]() As SubSonic.Select
            Return New SubSonic.SubSonicRepository(_provider).Select()
        End Function

        Public Shared Function [Select](ByVal ParamArray columns As String()) As SubSonic.Select
            Return New SubSonic.SubSonicRepository(_provider).Select(columns)
        End Function

        Public Shared Function [Select](ByVal ParamArray aggregates As SubSonic.Aggregate()) As SubSonic.Select
            Return New SubSonic.SubSonicRepository(_provider).Select(aggregates)
        End Function
    End Class

End Namespace
