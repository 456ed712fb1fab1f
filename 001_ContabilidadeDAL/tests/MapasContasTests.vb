Imports System.IO
Imports System.Linq
Imports System.Text
Imports Xunit
Imports ContabilidadeDAL
Imports ContabilidadeDAL.DAL

Public Class MapasContasTests

    ' The rows of an embedded account list, read as its loader reads them (Encoding.Default, CRLF lines).
    Private Shared Function Linhas(nome As String) As String()
        Using s As Stream = GetType(MapeadorPOC_Oficial).Assembly.GetManifestResourceStream("ContabilidadeDAL." & nome)
            Using r As New StreamReader(s, Encoding.Default)
                Return Split(r.ReadToEnd(), vbNewLine)
            End Using
        End Using
    End Function

    <Fact>
    Public Sub PurchasesMapToTheirInventoryAccount()
        Dim dc = MapeadorPOC_Oficial.GetMapeadorContasSNC_31_32()
        Assert.Equal("32", dc("311"))
        Assert.Equal("33", dc("312"))
        ' The file's accented descriptions come through whatever the system code page.
        Assert.Equal("Matérias-primas, subsidiárias e de consumo", MapeadorPOC_Oficial.GetMapeadorContasSNC_31_Descricao()("312"))
    End Sub

    <Fact>
    Public Sub POCEFixedAssetsAndTheirAmortizationsMapToSNCAccounts()
        Dim dc = MapeadorPOC_Oficial.GetDcContasImobilizado_42_48()
        Assert.Equal("432", dc("422"))
        Assert.Equal("4382", dc("4822"))
    End Sub

    <Fact>
    Public Sub AnalyticPlanGivesTheDescriptionOfEachLevelCode()
        ' The level codes the amortization maps describe (OperNaoOrcamentaisService): 91, 941, 942 and the ASE sectors.
        Dim dc = MapeadorPOC_Oficial.GetDcContasAnalitica()
        Assert.Equal("Custos Atividade Principal - Ensino", dc("91"))
        Assert.Equal("Custo das atividades auxiliares", dc("941"))
        Assert.Equal("ASE - Refeitório", dc("95102"))
    End Sub

    <Fact>
    Public Sub SASEListsCarryTheSectorCodeInTheColumnTheLoaderReads()
        ' The loader reads the sectors before the file, so here it stops at the connection.
        Assert.ThrowsAny(Of Data.SqlClient.SqlException)(Function() MapeadorPOC_Oficial.GetMapeadorContasSNC_SASE(2021))
        For Each nome In {"ListaContasSNC_SASE.csv", "ListaContasSNC_SASE_2019.csv", "ListaContasSNC_SASE_2021.csv"}
            Dim l = Linhas(nome)
            ' A header row, then rows whose fourth column is numeric; the file ends with a line break.
            Assert.False(IsNumeric(Split(l(0), ";")(3)))
            Assert.True(l.Skip(1).Take(l.Length - 2).All(Function(x) IsNumeric(Split(x, ";")(3))))
            Assert.Equal("", l.Last())
        Next
        ' Sector 132 (the municipal canteen, 40#03) takes the year's revenue account.
        Assert.Contains("7522;Refeitório Municipio;;132", Linhas("ListaContasSNC_SASE.csv"))
        Assert.Contains("75122;Refeitório Municipio;75122;132", Linhas("ListaContasSNC_SASE_2021.csv"))
        Assert.True(Linhas("ListaContasPOC_SASE.csv").Skip(1).Where(Function(x) x <> "").All(Function(x) IsNumeric(Split(x, ";")(0)) AndAlso Split(x, ";").Length = 4))
    End Sub

    <Fact>
    Public Sub SASEListCachedWithoutThisYearIsReadAgain()
        MapeadorPOC_Oficial.ListaContasSNC_ASE = {New MapeadorPOC_Oficial.LConta("7522", "", 132)}.ToList
        Try
            ' A list not built for 2021 is not returned for it: the loader reads again and stops at the connection.
            Assert.ThrowsAny(Of Data.SqlClient.SqlException)(Function() MapeadorPOC_Oficial.GetMapeadorContasSNC_SASE(2021))
        Finally
            MapeadorPOC_Oficial.ListaContasSNC_ASE = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub MigrationPairsLoadBeforeTheJobReachesTheDatabase()
        ' Both jobs read their pairs first: a missing or short row would stop them before the connection.
        Assert.ThrowsAny(Of Data.SqlClient.SqlException)(Sub() Call New MigracaoSNC_V1().StartMigracao_V1(1, 2017, "teste"))
        Assert.ThrowsAny(Of Data.SqlClient.SqlException)(Sub() Call New AuxiliosContasService().CorrigeContasSNC_V2(2019, 1, "teste"))
    End Sub

    ' A text-only column keeps its place in the chart table's totals, so later totals stay under their columns.
    <Fact>
    Public Sub ChartTableTotalsKeepATextOnlyColumnsPlace()
        Dim linhas As New List(Of DALDTOs.DTODadosGraficos.Linha) From {New DALDTOs.DTODadosGraficos.Linha(New List(Of Object) From {"A", 10.5, "x", 2}),
                                                                     New DALDTOs.DTODadosGraficos.Linha(New List(Of Object) From {"B", 4.25, "y", "3"})}
        Dim d As New DALDTOs.DTODadosGraficos(New List(Of String) From {"Rubrica", "Jan", "Obs", "Fev"}, linhas, Nothing, True, False, "", Nothing, Nothing, "", "")
        Assert.Equal({14.75, 0, 5}, d.GetTotaisTabela1().ToArray())
    End Sub
End Class
