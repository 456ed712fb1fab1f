Imports System.Linq
Imports Xunit
Imports ContabilidadeDAL
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALDTOs

Public Class MapeadoresTests

    ' An official account of the plan with the fields the code builders read.
    Private Shared Function Conta(codigo As String, classif As String, ff As String, ativ As String) As DTOContas
        Return New DTOContas(0, codigo, "", True, False, classif, classif, ff, ativ, 0, "", "", "", False, "", False)
    End Function

    <Fact>
    Public Sub Conta024_025FollowsRevenueOrExpenseAndTheYearsFundingSourceCodes()
        ' The budget account of a funding source and activity: a classification below 7 is revenue.
        Assert.Equal("P21#111_A1", MapeadorLancamentosPoc.BuildConta_024_025("P", "111", "A1", "04.01.01", 2020))
        Assert.Equal("P71#111_A1", MapeadorLancamentosPoc.BuildConta_024_025("P", "111", "A1", "07.01", 2020))
        Assert.Equal("P73#242_A1", MapeadorLancamentosPoc.BuildConta_024_025("P", "242", "A1", "07.01", 2022))
        ' From 2021 the state budget source is 311017; the old code maps to no account.
        Assert.Equal("P21#311017_A1", MapeadorLancamentosPoc.BuildConta_024_025("P", "311017", "A1", "04.01.01", 2022))
        Assert.Equal("", MapeadorLancamentosPoc.BuildConta_024_025("P", "111", "A1", "04.01.01", 2022))
    End Sub

    <Fact>
    Public Sub ContaPocJoinsAccountSourceActivityClassAndFolioType()
        ' The posting account built from an official account (MapeadorPOC_Oficial.BuildContaPoc).
        Dim l = Conta("62123", "02", "123", "")
        Assert.Equal("62123#123_000_02_X", MapeadorPOC_Oficial.BuildContaPoc(2019, l, "X", "123"))
        ' Before 2018 there is no folio type segment.
        Assert.Equal("62123#123_000_02", MapeadorPOC_Oficial.BuildContaPoc(2017, l, "X", "123"))
        ' A measure 095/096 origin replaces the account's source; a missing source is 000.
        Assert.Equal("62123#123095_000_02_X", MapeadorPOC_Oficial.BuildContaPoc(2019, l, "X", "123095"))
        Assert.Equal("62123#000_000_02_X", MapeadorPOC_Oficial.BuildContaPoc(2019, Conta("62123", "02", "", ""), "X", ""))

        ' A prefix replaces the account's first digits (its length less the dot) from 2017 on.
        Assert.Equal("25211.23#111_000_02", MapeadorPOC_Oficial.BuildContaPoc("25211.", "2521123#111_000_02", 2019, 6))
        Assert.Equal("25211.#111_000_02", MapeadorPOC_Oficial.BuildContaPoc("25211.", "#111_000_02", 2019, 6))
        Assert.Equal("25211.2521123", MapeadorPOC_Oficial.BuildContaPoc("25211.", "2521123", 2016, 6))
    End Sub

    <Fact>
    Public Sub PlanAccountCodeIsBaseClassActivityAndSourceAndAPrefixSplitsBackIntoThoseParts()
        ' The chart of accounts' generated codes (UtilsPlanoContas): activity padded to 5, source cut to 3,
        ' dots dropped from a full classification.
        Assert.Equal("0252010103000000001311", UtilsPlanoContas.BuildContaBase("0252", "01.01.03.00.00", "1", "311017"))
        Assert.Equal("012.34.567800007123", UtilsPlanoContas.BuildContaBase("0", "12.34.5678", "7", "1234"))

        ' A searched prefix past the base account filters classification, then activity, then source.
        Dim f = UtilsPlanoContas.GetFiltrosContaFiltrar("0252", "0252010103000000001" & "31")
        Assert.Equal({"0101030000", "00001", "31"}, {f.IniciaisClassif, f.IniciaisAtiv, f.IniciaisFF})
        f = UtilsPlanoContas.GetFiltrosContaFiltrar("0252", "02")
        Assert.Equal({"", "", ""}, {f.IniciaisClassif, f.IniciaisAtiv, f.IniciaisFF})
        ' A prefix of another account filters nothing of this one.
        Assert.Null(UtilsPlanoContas.GetFiltrosContaFiltrar("0252", "0261"))
    End Sub

    ' The year's classifications, activities and sources, as the chart builders' caches hold them.
    Private Shared Sub AnoPlano(ano As Integer)
        UtilsPlanoContas.dictAnoClassifAno_AnoAA = New Dictionary(Of Integer, Dictionary(Of String, UtilsPlanoContas.ClassifSimples)) From {
            {ano, New Dictionary(Of String, UtilsPlanoContas.ClassifSimples) From {{"12.34.567890", New UtilsPlanoContas.ClassifSimples("Despesa", "", "", False)}}}}
        UtilsPlanoContas.dictAnoClassifReceitaFF = New Dictionary(Of Integer, Dictionary(Of String, List(Of UtilsPlanoContas.ClassifSimples))) From {
            {ano, New Dictionary(Of String, List(Of UtilsPlanoContas.ClassifSimples))}}
        UtilsPlanoContas.dictAno_Atividades = New Dictionary(Of Integer, HashSet(Of String)) From {{ano, New HashSet(Of String) From {"7"}}}
        UtilsPlanoContas.dictAno_FonteFinanciamento = New Dictionary(Of Integer, HashSet(Of String)) From {{ano, New HashSet(Of String) From {"111"}}}
    End Sub

    <Fact>
    Public Sub PlanAccountWithAThreeDigitZeroActivityHasNoActivityPart()
        AnoPlano(2099)
        Dim c = UtilsPlanoContas.BuildContaBase(2099, Conta("0", "", "", ""), "12.34.567890", "000", "111")
        Assert.Equal("Despesa - FF111", c._DescricaoConta)
        Assert.Equal("", c._Actividade)
    End Sub

    <Fact>
    Public Sub BuiltZeroAccountWithDotlessClassificationAndPaddedActivityIsValid()
        AnoPlano(2099)
        ' BuildContaBase drops the dots of "12.34.567890" and pads activity "7" to "00007".
        Dim conta = UtilsPlanoContas.BuildContaBase("0", "12.34.567890", "7", "111")
        Assert.Equal(conta, UtilsPlanoContas.CheckContaZero(2099, "0", conta))
    End Sub
    <Fact>
    Public Sub RevenueGuideOfSource280WithMeasure019TakesTheAccountOf280()
        ' Job: a requisition's revenue guides (MapeadorLancamentosPoc.ParaEntradaRequisicaoMaterial_GuiasReceita), 2016.
        Dim m = MapeadorLancamentosPoc.BuildMapaFontesFinanciamentoReceitaContas_2016(2016)
        Assert.Equal({"1324", "1324"}, {m("280"), If(m.ContainsKey("280019"), m("280019"), "")})
    End Sub

    <Fact>
    Public Sub RequisitionLinesOfOneRubricSourceAndActivityPostOneCredit()
        ' Job: a material requisition before 2016 (MapeadorLancamentosPoc.ParaEntradaRequisicaoMaterial).
        Dim linha = Function(v As Double) New DTORequisicaoFundosRubrica(0, 0, "06.02.03", "", "", 0, "111", 0, "A1", v, 0, 0, 0, 0, 0, "", Nothing, 0, 0, 0)
        Dim l = MapeadorLancamentosPoc.ParaEntradaRequisicaoMaterial(1, 2, New List(Of DTORequisicaoFundosRubrica) From {linha(40), linha(60)}, New Date(2015, 3, 2))
        Assert.Equal({0.0, 100, 0, 100}, l.Select(Function(x) x._ValorCredito).ToArray())
    End Sub

    <Fact>
    Public Sub PriorYearPersonnelRubricPostsToTheAccountOfItsCurrentYearRubric()
        ' Resources/RubricasPessoal.csv pairs 010212B0B0 with its prior-year code 010212B0B9.
        For Each ff In {"111", "123", "242", "243"}
            Assert.Equal("742.629.2." & ff, MapeadorClassifPessoal_ReqFundos.DetailsMapeador("010212B0B9_" & ff).ContaPOC)
            Assert.Equal("642.992#" & ff & "_000_010212B0B9", MapeadorClassifPessoal_V2.Todos.First(Function(x) x.Classif = "010212B0B9_" & ff).ContaPOC)
        Next
    End Sub

    <Fact>
    Public Sub EventualRemunerationRubricOfClassBPostsTo642_242InEverySource()
        ' Job: a salary sheet before 2017 (ContasPessoalService), rubric 01.01.13 class B, both year codes.
        For Each ff In {"111", "123", "242", "243"}
            For Each cl In {"010113A0B0", "010113A0B9"}
                Assert.Equal("642.242#" & ff & "_000_" & cl, MapeadorClassifPessoal_V2.Todos.First(Function(x) x.Classif = cl & "_" & ff).ContaPOC)
            Next
        Next
    End Sub

    <Fact>
    Public Sub RebuiltBalanceTransferOfSource121CreditsCurrentOrCapitalRevenueByItsClass()
        ' Job: the 2016 rebuild of requisition entries (update step 2012.169), one balance transfer
        ' guide line of source 121. Step 2012.279 names 74161 "FF121 - Correntes" and 74162 "FF121 - Capital".
        Dim contas = Function(rubrica As String, tesouro As Boolean)
                         Dim t As New DataTable
                         t.Columns.Add("Rubrica") : t.Columns.Add("NumFonteFinanciamento") : t.Columns.Add("Saldo", GetType(Double))
                         t.Rows.Add(rubrica, "121", 10.0)
                         Dim passo = GetType(IUpdateBD).Assembly.GetType("ContabilidadeDAL.Cont_2012169")
                         Dim pacote As New List(Of DTOLancamentoContaPOC)
                         passo.GetMethod("ParaEntradaRequisicaoMaterial_GuiasRepSaldos", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                             Invoke(Activator.CreateInstance(passo), {1, 2, t.Select(), New Date(2016, 5, 2), tesouro, pacote})
                         Return pacote.Select(Function(x) x._ContaPOC).Where(Function(c) c.StartsWith("74")).Distinct().ToArray()
                     End Function
        Assert.Equal({"74261"}, contas("06.02.03", False))
        Assert.Equal({"74161"}, contas("06.02.03", True))
        Assert.Equal({"74262"}, contas("11.01.01", False))
        Assert.Equal({"74162"}, contas("11.01.01", True))
    End Sub

    <Fact>
    Public Sub SubTotalOf129019CountsEachRowOnceAndTotalsItsMonths()
        ' Job: the available-funds map's SubTotal row (POCEFundosDisponiveisService.CalculaSubTotal), 2017.
        Dim linha = Function(t As TipoDeFundo, jan As Double, fev As Double)
                        Dim d As New DtoFundoDisponivel With {.Ano = 2017, .Tipo = t, .FonteDeFinaciamento = "FF 129019", .Meses = DtoFundoDisponivel.HashMeses()}
                        d.Meses(1) = jan : d.Meses(2) = fev : d.Total = jan + fev
                        Return d
                    End Function
        ' A forecast counts in the months the revenue received is still 0: here February only.
        Dim dados As New List(Of DtoFundoDisponivel) From {linha(TipoDeFundo.SubTotal, 0, 0), linha(TipoDeFundo.Duodecimo, 100, 0),
            linha(TipoDeFundo.PrevisaoDaReceita, 50, 30), linha(TipoDeFundo.ReceitaRecebia, 20, 0)}
        POCEFundosDisponiveisService.CalculaSubTotal(dados)
        Assert.Equal({120.0, 30, 150}, {dados(0).Meses(1), dados(0).Meses(2), dados(0).Total})
    End Sub
End Class
