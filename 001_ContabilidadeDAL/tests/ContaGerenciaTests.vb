Imports System.Linq
Imports Xunit
Imports ContabilidadeDAL.DALDTOs

Public Class ContaGerenciaTests

    <Fact>
    Public Sub TrialBalanceMonthsAreLegacyNumbersBefore2021AndDateCodesAfterThatDecodeBack()
        ' The trial-balance map lists and names the months of the management account this way.
        Assert.Equal({0, 1, 13, 14}, DTOContaGerenciaDados.DaListaMesesBalancete(New Date(2020, 1, 1)).ToArray())
        Dim meses = DTOContaGerenciaDados.DaListaMesesBalancete(New Date(2021, 9, 1))
        Assert.Equal({202109010, 202109011, 202109012, 202109013}, meses.ToArray())
        Assert.Equal({0, 1, 13, 14}, meses.Select(Function(m) DTOContaGerenciaDados.DaNumeroMesBalancete(m)).ToArray())

        Dim ini As New Date(2021, 9, 1), fim As New Date(2022, 8, 31)
        Assert.Equal("Abertura de 01-09-2021 a 31-08-2022 (Mês 0)", DTOContaGerenciaDados.DaDescricaoBalanceteContaGerencia(meses(0), ini, fim))
        Assert.Equal("De 01-09-2021 a 31-08-2022", DTOContaGerenciaDados.DaDescricaoBalanceteContaGerencia(meses(1), ini, fim))
        Assert.Equal("Regu. 01-09-2021 a 31-08-2022 (Mês 13)", DTOContaGerenciaDados.DaDescricaoBalanceteContaGerencia(meses(2), ini, fim))
        Assert.Equal("Apuramento 01-09-2021 a 31-08-2022 (Mês 14)", DTOContaGerenciaDados.DaDescricaoBalanceteContaGerencia(meses(3), ini, fim))
    End Sub
End Class
