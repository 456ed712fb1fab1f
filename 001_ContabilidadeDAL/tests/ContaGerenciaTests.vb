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

    <Fact>
    Public Sub APayrollLineWhoseSignedFiguresAddUpToZeroStillEntersTheTrialBalance()
        ' Opening 100, nothing requested and a 300 slip paid: 100 + 0 + 100 - 200 is zero, yet the line has figures.
        Dim linhas As New List(Of DTOBalancete)
        Dim guias As New List(Of DTOGuiaDescSaldos) From {New DTOGuiaDescSaldos(1, 7, "01.01.03", False, 0, "", 5, "111", 0, 300, 300)}
        Dim m = GetType(ContabilidadeDAL.DAL.BalanceteServiceNew).GetMethod("InsertLineBalanceteRubricaPessoal_V2", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim p = m.GetParameters()
        m.Invoke(New ContabilidadeDAL.DAL.BalanceteServiceNew(), {New DTOBalancete(0, 7, "01.01.03", 1, 0, "", 5, "111", 0, 0, 0, 0, 0, 0, 0, 0, False, False), linhas, guias,
                                                                  Activator.CreateInstance(p(3).ParameterType), Activator.CreateInstance(p(4).ParameterType), 3, 5, "111", 0.0, 0.0, 0.0, 100.0, 0.0})

        Dim linha = Assert.Single(linhas)
        Assert.Equal(300.0, linha.Dispendido_Mes)
        Assert.Equal(-200.0, linha.Saldo_Transitar)
    End Sub

    <Fact>
    Public Sub ASinglePayrollSheetRowCarriesTheRequisitionMinusSheetDifference()
        ' Map C044c: 500 requested for activity 190 in March and one March sheet of 400 leave 100 to show.
        Dim dt As New DataTable
        For Each c In {"CampoExtra3", "CampoExtra4", "Classificacao", "Dia", "Descricao", "RDF", "Valor", "DataPagamento", "CampoExtra5"}
            dt.Columns.Add(c, If(c = "Dia", GetType(Integer), If(c.StartsWith("Campo") OrElse c = "Valor", GetType(Double), GetType(String))))
        Next
        Dim folhas As New DataTable
        folhas.Columns.Add("Mes", GetType(Integer)) : folhas.Columns.Add("FK_Rubrica", GetType(Integer)) : folhas.Columns.Add("Activ190Valor", GetType(Double))
        folhas.Columns.Add("DataPagamento", GetType(Date)) : folhas.Columns.Add("Descricao", GetType(String)) : folhas.Columns.Add("NumeroFolha", GetType(Integer))
        folhas.Rows.Add(3, 7, 400.0, DBNull.Value, "Vencimentos", 1)
        GetType(ContabilidadeDAL.DAL.ImpressoesServiceNew).GetMethod("PreenchelinhasC044c", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(New ContabilidadeDAL.DAL.ImpressoesServiceNew(), {dt, New List(Of Integer) From {3, 23, 33, 43}, folhas, 7, "Activ190Valor", "190", 500.0, "R"})

        Dim linha = Assert.Single(dt.Rows.Cast(Of DataRow))
        Assert.Equal(400.0, CDbl(linha("Valor")))
        Assert.Equal(100.0, CDbl(linha("CampoExtra5")))
    End Sub

    <Fact>
    Public Sub PaymentsForOtherFinancingOperationsEnterTheFinancingTotalAndTheCashVariation()
        ' Cash-flow statement: 100 of donations received and 30 paid for other financing operations leave 70 in (c) and in (a+b+c).
        Dim linhas As New List(Of ContabilidadeDAL.DAL.FluxosCaixa2018Service.Dados)
        For Each t In {(ContabilidadeDAL.DAL.FluxosCaixa2018Service.TipoItem.Financ_RecebDoacoes, 100.0), (ContabilidadeDAL.DAL.FluxosCaixa2018Service.TipoItem.Financ_pagmtoOutrasOperacoesFinanciamento, -30.0),
                       (ContabilidadeDAL.DAL.FluxosCaixa2018Service.TipoItem.FluxosCaixaAtividadesFinanciamento_Alinea_C, 0.0), (ContabilidadeDAL.DAL.FluxosCaixa2018Service.TipoItem.VariacaoCaixaEquivalentes, 0.0)}
            linhas.Add(New ContabilidadeDAL.DAL.FluxosCaixa2018Service.Dados(New ContabilidadeDAL.DAL.FluxosCaixa2018Service.Dados.DadosLinha("", t.Item1, ValorN:=t.Item2), New List(Of ContabilidadeDAL.DAL.FluxosCaixa2018Service.Dados.DadosLinha)))
        Next
        GetType(ContabilidadeDAL.DAL.FluxosCaixa2018Service).GetMethod("CalculaTotais", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(ContabilidadeDAL.DAL.FluxosCaixa2018Service)), {linhas})

        Assert.Equal(70.0, linhas(2).Linha.ValorN)
        Assert.Equal(70.0, linhas(3).Linha.ValorN)
    End Sub

    <Fact>
    Public Sub CashFlowOwnFundsCapitalSectionListsOnlyCapitalHeadings()
        ' Cash-flow map, own funds FF 111: 100 on current heading 02.01.01 and 40 on capital heading 07.01.03 give 100 current and 40 capital.
        Dim lanc = Function(conta As String, valor As Double)
                       Dim l = CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(DTOLancamentoContaPOC)), DTOLancamentoContaPOC)
                       l._ContaPOC = conta : l._ValorDebito = valor : l.FF = "111"
                       Return l
                   End Function
        Dim t = GetType(ContabilidadeDAL.DAL.MapasFluxoService), s As New ContabilidadeDAL.DAL.MapasFluxoService()
        t.GetField("LancamentosPOC", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(s, New List(Of DTOLancamentoContaPOC) From {lanc("02.01.01#111_000_02.01.01", 100), lanc("07.01.03#111_000_07.01.03", 40)})
        t.GetField("DcClassDescricao", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(s, New Dictionary(Of String, String))
        Dim args As Object() = {"111", 0.0, 0.0, Activator.CreateInstance(GetType(List(Of )).MakeGenericType(t.GetNestedType("DadosGuias", Reflection.BindingFlags.NonPublic))), 2019}
        t.GetMethod("ProcessaDespesaFundosProprios", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(s, args)

        Assert.Equal(100.0, CDbl(args(1)), 2)
        Assert.Equal(40.0, CDbl(args(2)), 2)
    End Sub
End Class
