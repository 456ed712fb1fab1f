Imports System.Linq
Imports Xunit
Imports ContabilidadeDAL
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Shared

Public Class PlanoContasTests

    Private Shared Function Plano(ano As Integer, Optional soAtivas As Boolean = False, Optional inicio As String = "") As List(Of DTOContas)
        Return MapeadorPOC_Oficial.LoadEmbeddedZipPlanoContas(ano & ".zip", System.Text.Encoding.UTF8, soAtivas, inicio, ano)
    End Function

    <Fact>
    Public Sub EmbeddedZipHoldsEachYearsChartWithItsYearDifferences()
        Dim p2016 = Plano(2016), p2018 = Plano(2018), p2026 = Plano(2026)
        For Each p In {p2016, p2018, p2026}
            Assert.Contains(p, Function(c) c._CodigoConta = "0252")
            Assert.Contains(p, Function(c) c._CodigoConta = "221" AndAlso c._DescricaoConta = "Fornecedores c/c")
        Next
        ' The fields are read in the loader's order: description, active flag, IGEFE account.
        Dim c0715 = p2018.Single(Function(c) c._CodigoConta = "0715")
        Assert.Equal({"Receção de receitas próprias - duplo cabimento", "0719"}, {c0715._DescricaoConta, c0715.ContaOficialIGEFE})
        Assert.DoesNotContain(p2016, Function(c) c._CodigoConta = "0715")
        ' The 2020 update renamed the supplier accounts 2211/2212 to 22111/22112.
        Assert.Contains(p2018, Function(c) c._CodigoConta = "2211")
        Assert.DoesNotContain(p2026, Function(c) c._CodigoConta = "2211")
        Assert.Contains(p2026, Function(c) c._CodigoConta = "22111")
        ' Only active accounts, and only those of the prefix, when asked.
        Assert.DoesNotContain(Plano(2018, True), Function(c) c._CodigoConta = "6033")
        Assert.All(Plano(2018, False, "6321"), Sub(c) Assert.StartsWith("6321", c._CodigoConta))
    End Sub

    <Fact>
    Public Sub ZeroBaseAccountsAreFlaggedFrom2025AndThenGeneratedFromTheYearsTables()
        Dim p2026 = Plano(2026)
        Assert.True(p2026.Single(Function(c) c._CodigoConta = "0252").ContaBaseGerar)
        Assert.False(p2026.Single(Function(c) c._CodigoConta = "025").ContaBaseGerar)
        Assert.False(p2026.Single(Function(c) c._CodigoConta = "221").ContaBaseGerar)
        ' Before 2025 the flag is not read.
        Assert.DoesNotContain(Plano(2024), Function(c) c.ContaBaseGerar)
        ' From 2025 a class 0 prefix builds its accounts from the year's classifications, activities and
        ' sources, read from the database (none here).
        Assert.ThrowsAny(Of Data.SqlClient.SqlException)(Function() MapeadorPOC_Oficial.EncontraContaNoPlano(
            New MapeadorPOC_Oficial.PlanoDeContas(New List(Of DTOContas)), 2026, {"0252"}.ToList, Function(c) c._CodigoConta.StartsWith("0252")))
    End Sub

    <Fact>
    Public Sub EncontraContaNoPlanoFindsThePostingsAccountsAndKeepsThemInThePlan()
        Dim plano As New MapeadorPOC_Oficial.PlanoDeContas(New List(Of DTOContas))
        ' SNCCompromissoService's commitment and obligation prefixes, ContasOrcamentoService's budget ones.
        For Each prefixo In {"0252", "0261", "0262", "0271", "021", "011", "02311", "01321"}
            Dim conta = MapeadorPOC_Oficial.EncontraContaNoPlano(plano, 2018, {prefixo}.ToList, Function(c) c._CodigoConta.StartsWith(prefixo))
            Assert.Equal(prefixo, conta._CodigoConta)
            Assert.True(plano.DcContas.ContainsKey(prefixo))
        Next
        ' Years before 2016 read the 2016 chart; other classes need no generation in any year.
        Assert.Equal("Dotações disponíveis", MapeadorPOC_Oficial.EncontraContaNoPlano(plano, 2014, {"024"}.ToList, Function(c) True)._DescricaoConta)
        Assert.Equal("22111", MapeadorPOC_Oficial.EncontraContaNoPlano(plano, 2026, {"2211"}.ToList, Function(c) True)._CodigoConta)
    End Sub

    <Fact>
    Public Sub InsertedAccountIsIndexedUnderTheClassificationKeyTheRebuildUses()
        Dim conta = Function(codigo As String) New DTOContas(0, codigo, "", True, False, "01.02 a", "01.01 b", "", "", 0, "", "", "", False, "", False)
        Dim plano As New MapeadorPOC_Oficial.PlanoDeContas({conta("621")}.ToList)
        plano.InsereConta(conta("622"))
        ' Spaces dropped and upper case, as ControiDados keys the first account.
        Assert.Equal(2, plano.DcClassif("01.02A").Count)
        Assert.Equal(2, plano.DcClassifAA("01.01B").Count)
    End Sub

    <Fact>
    Public Sub InsertPlanoContasSNCLoadsTheYearsChartBeforeWritingIt()
        Dim pbar As New ProgressReporter
        Assert.ThrowsAny(Of Data.SqlClient.SqlException)(Sub() Call New ContasSNCService().InsertPlanoContasSNCBaseDados(1, 2018, False, "teste", pbar, 1))
        ' One block per account of the 2018 chart was planned before the first write.
        Assert.Equal(Plano(2018).Count, pbar.Maximum)
    End Sub

    <Fact>
    Public Sub PlanoContasCentralOfEachPeriodHoldsTheChartsAccountsAndTheirType()
        Dim trib As New TribunalContasService2018
        Dim central = Function(ano As Integer)
                          TribunalContasService2018.LstPlanoContasCentral = Nothing
                          Return ContaPlanoCentral.ToDicionaryContaSemPontos(trib.Get_PlanoContasCentral(ano))
                      End Function
        Dim c2018 = central(2018), c2020 = central(2020), c2023 = central(2023)
        TribunalContasService2018.LstPlanoContasCentral = Nothing
        For Each c In {c2018, c2020, c2023}
            Assert.Equal("02.52", c("0252").ContaCentral)
            Assert.Equal(ContaPlanoCentral.TipoContaM, c("0252").TipoConta)
            Assert.Equal(ContaPlanoCentral.TipoContaA, c("025").TipoConta)
            Assert.Equal("Fornecedores c/c", c("221").Descricao)
        Next
        Assert.True(c2018.ContainsKey("2211") AndAlso c2020.ContainsKey("2211") AndAlso c2020.ContainsKey("22111") AndAlso c2023.ContainsKey("22111"))
        Assert.False(c2023.ContainsKey("2211"))
    End Sub

    <Fact>
    Public Sub ContasEstadoAtivoJudgesTheLastAccountOfTheChartToo()
        Dim conta = Function(pk As Integer, codigo As String, ativa As Boolean) New DTOContas(pk, codigo, "", ativa, False, "", "", "", "", 0, "", "", "", False, "", False)
        ' "11" has a child and is rightly inactive, "111" is rightly active; "112" comes last, has no child and is inactive.
        Dim reviews = New ValidacaoServiceNew().Check_ContasEstadoAtivoPlanoContas({conta(1, "11", False), conta(2, "111", True), conta(3, "112", False)}.ToList)
        Assert.Equal({3}, reviews.Select(Function(r) r.PK_Registo).ToArray)
    End Sub

End Class
