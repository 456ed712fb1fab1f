Imports System.Linq
Imports System.Reflection
Imports Xunit
Imports ContabilidadeDAL
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALDTOs

' Written postings read back by the readers that sum them (the budget maps, the payroll
' details); jobs that only run against the database are shown reaching it.
Public Class LancamentosLeitoresTests

    Private Shared Function Linha(origem As OrigemLancamento, conta As String, debito As Double, credito As Double) As DTOLancamentoContaPOC
        If debito <> 0 Then Return MapeadorLancamentosPoc.LancarDebito(0, 0, 0, 0, origem, conta, debito, New Date(2019, 3, 1), "")
        Return MapeadorLancamentosPoc.LancarCredito(0, 0, 0, 0, origem, conta, credito, New Date(2019, 3, 1), "")
    End Function

    ' The lines as the entries table stores them (a key each) and ContasService.BuildDTOLancamentoPOC reads them back.
    Private Shared Function Gravados(linhas As IEnumerable(Of DTOLancamentoContaPOC)) As List(Of DTOLancamentoContaPOC)
        Dim dt As New DataTable()
        For Each c In {"PK_LancamentoPOC", "FK_Encargo", "FK_FolhaCofre"} : dt.Columns.Add(c, GetType(Integer)) : Next
        For Each c In {"CodigoTipoLancamento", "ContaPOC"} : dt.Columns.Add(c, GetType(String)) : Next
        For Each c In {"ValorDebito", "ValorCredito"} : dt.Columns.Add(c, GetType(Double)) : Next
        For Each l In linhas
            dt.Rows.Add(dt.Rows.Count + 1, l._FKEncargo, l._FKFolhaCofre, l._CodigoTipoLancamento, l._ContaPOC, l._ValorDebito, l._ValorCredito)
        Next
        Dim cs As New ContasService()
        Return dt.Rows.Cast(Of DataRow).Select(Function(r) cs.BuildDTOLancamentoPOC(Nothing, r)).ToList()
    End Function

    ' A private per-line filter of the 2018 budget map (SNCOrcamentoService.3).
    Private Shared Function Filtro(nome As String, ParamArray args As Object()) As List(Of DTOLancamentoContaPOC)
        Return CType(GetType(SNCOrcamentoService).GetMethod(nome, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(New SNCOrcamentoService(), args), List(Of DTOLancamentoContaPOC))
    End Function

    Private Shared Function Total(l As List(Of DTOLancamentoContaPOC), conta As String) As Double
        Return New SNCOrcamentoService().GetOrcamentoDespesaLinha_ValoresTotais(l, conta)
    End Function

    <Fact>
    Public Sub BudgetMapsSelectTheStoredBudgetAppropriationAndCommitmentLinesAndSumThem()
        ' Before 2018 (OrcamentoService.4) the lines are chosen by their origin's number.
        Dim orc = Gravados({Linha(OrigemLancamento.ORCDESPINIC, "022.1", 1000, 0), Linha(OrigemLancamento.ORCDESPINIC, "021.1", 0, 1000),
                            Linha(OrigemLancamento.ORCDESPREF, "022.1", 200, 0), Linha(OrigemLancamento.ORCDESPCRED, "022.1", 50, 0)})
        Assert.Equal(1000.0, orc.Where(Function(x) x.FK_OrigemLancamento = OrigemLancamento.ORCDESPINIC.PK_OrigemLancamento).Sum(Function(x) x._ValorCredito))
        Assert.Equal(200.0, orc.Where(Function(x) x.FK_OrigemLancamento = OrigemLancamento.ORCDESPREF.PK_OrigemLancamento).Sum(Function(x) x._ValorDebito))
        Assert.Equal(50.0, orc.Where(Function(x) x.FK_OrigemLancamento = OrigemLancamento.ORCDESPCRED.PK_OrigemLancamento).Sum(Function(x) x._ValorDebito))

        ' From 2018: appropriations (RELNEC 024/0251, closed by RELNECENCERR) on the folio-typed 0251 account and
        ' commitments (RDFRELNEC 0252/0261) on the 0261 account, as the map builds the accounts.
        Dim cab As String = "0251.02.01.01#111_000_02.01.01_1"
        Dim comp As String = "0261.02.01.01#111_000_02.01.01"
        Dim rel = Gravados({Linha(OrigemLancamento.RELNEC, "024.02#111_000_02.01.01_1", 100, 0), Linha(OrigemLancamento.RELNEC, cab, 0, 100),
                            Linha(OrigemLancamento.RELNEC, "024.02#111_000_02.01.01_1", 50, 0), Linha(OrigemLancamento.RELNEC, cab, 0, 50)})
        Dim encerr = Gravados({Linha(OrigemLancamento.RELNECENCERR, cab, 30, 0), Linha(OrigemLancamento.RELNECENCERR, "024.02#111_000_02.01.01_1", 0, 30)})
        Dim cabimentos = Filtro("GetOrcamentoDespesaLinha_Cabimento_2018", rel, encerr, New List(Of String) From {cab})
        Assert.Equal(3, cabimentos.Count)
        Assert.Equal(120.0, Total(cabimentos, "0251"))

        Dim enc = Gravados({Linha(OrigemLancamento.RDFRELNEC, "0252.02.01.01#111_000_02.01.01_1", 80, 0), Linha(OrigemLancamento.RDFRELNEC, comp, 0, 80),
                            Linha(OrigemLancamento.RDFRELNEC, "0252.02.01.01#111_000_02.01.01_1", 20, 0), Linha(OrigemLancamento.RDFRELNEC, comp, 0, 20)})
        Assert.Equal(100.0, Total(Filtro("GetOrcamentoDespesaLinha_Compromisso_2018", enc, New List(Of String) From {comp}), "0261"))

        ' No postings: nothing selected, 0.
        Dim nada = Filtro("GetOrcamentoDespesaLinha_Cabimento_2018", New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of String) From {cab})
        Assert.Equal(0.0, Total(nada, "0251"))
    End Sub

    Private Shared Function Documento(pk As Integer, valor As Double) As DTOEncargo
        Return New DTOEncargo(pk, 0, "", 0, "", 0, "", "", "", 0, "Fornecedor " & pk, 0, 0, 0, 0, valor, 0, "", "000", "111", 0, "02.01.01", 0, 0, "", "", 0, "", "", "",
                              0, 0, 0, Nothing, "", "", False, 0, 0, 0, 0, 0, Nothing, 0, "", 0, "", "", Nothing)
    End Function

    Private Shared Function Conta(codigo As String) As DTOContas
        Return New DTOContas(0, codigo, "", True, False, "02.01.01", "", "111", "000", 0, "", "", "", False, "", False)
    End Function

    <Fact>
    Public Sub ChequePaymentOfBudgetDocumentsWritesThe0281PaymentTheBudgetMapSums()
        ' Job: a cash-sheet cheque payment from 2018 (MapeadorLancamentosPoc.ParaPagamentoPorCheque), read by
        ' the 2018 budget map's payments line. The year's plan holds the classification's 0272 and 0281 accounts.
        Dim c0281 As DTOContas = Conta("0281.02.01.01")
        MapeadorPOC_Oficial.DcAnoPlanoContas(2019) = New MapeadorPOC_Oficial.PlanoDeContas(New List(Of DTOContas) From {Conta("0272.02.01.01"), c0281})
        Try
            Dim l = MapeadorLancamentosPoc.ParaPagamentoPorCheque(3, New List(Of DTOEncargo) From {Documento(7, 100), Documento(8, 50)}, "12", New Date(2019, 5, 2), False)
            Assert.Equal(l.Sum(Function(x) x._ValorDebito), l.Sum(Function(x) x._ValorCredito))
            Assert.Equal(150.0, l.Where(Function(x) x._ContaPOC.StartsWith("0272")).Sum(Function(x) x._ValorDebito))
            Assert.All(l, Sub(x) Assert.Equal("FCPRDF", x._CodigoTipoLancamento))

            ' The map's payment account before 2020 (SNCOrcamentoService.2: funding source "0").
            Dim pagos = Filtro("GetOrcamentoDespesaLinha_Pagamentos_2018", Gravados(l), New List(Of String) From {MapeadorPOC_Oficial.BuildContaPoc(2019, c0281, "0")})
            Assert.Equal(150.0, Total(pagos, "0281"))

            ' No documents: only the bank line, of 0, and nothing paid.
            Dim vazio = MapeadorLancamentosPoc.ParaPagamentoPorCheque(3, New List(Of DTOEncargo), "12", New Date(2019, 5, 2), False)
            Assert.Equal({"12111"}, vazio.Select(Function(x) x._ContaPOC).ToArray())
            Assert.Equal(0.0, vazio.Sum(Function(x) x._ValorCredito))
        Finally
            MapeadorPOC_Oficial.DcAnoPlanoContas.Remove(2019)
        End Try
    End Sub

    <Fact>
    Public Sub PayrollBudgetDetailsSumTheSideTheMapAsksFor()
        ' Job: the payroll budget line's sums (OrcamentoService.4: cabimento on debits, paid on credits).
        Dim l As New List(Of DTOLancamentoContaPOC) From {Linha(OrigemLancamento.FOLHASVCAB, "0251.01", 700, 0), Linha(OrigemLancamento.FOLHASVCAB, "024.01", 0, 700),
                                                          Linha(OrigemLancamento.FOLHASVCAB, "0251.01", 300, 0), Linha(OrigemLancamento.FOLHASVCAB, "024.01", 0, 300)}
        Dim s As New OrcamentoService()
        Assert.Equal(1000.0, s.GetOrcamentoDespesaLinhaPessoal(l, True))
        Assert.Equal(1000.0, s.GetOrcamentoDespesaLinhaPessoal(l, False))
        Assert.Equal(0.0, s.GetOrcamentoDespesaLinhaPessoal(New List(Of DTOLancamentoContaPOC), True))
    End Sub

    <Fact>
    Public Sub CashFlowOwnFundsExpenseLineSumsItsHeadingsNetOnce()
        ' Job: the cash-flow map's own-funds expense lines (MapasFluxoService.8): debit 100 and credit 30 on one heading give 70.
        Dim l As New List(Of DTOLancamentoContaPOC) From {Linha(OrigemLancamento.RDF, "02.01.01#111_000_02.01.01", 100, 0), Linha(OrigemLancamento.RDF, "02.01.01#111_000_02.01.01", 0, 30)}
        l.ForEach(Sub(x) x.FF = "111")
        Dim s As New MapasFluxoService()
        Dim t = GetType(MapasFluxoService)
        t.GetField("LancamentosPOC", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(s, l)
        t.GetField("DcClassDescricao", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(s, New Dictionary(Of String, String))
        Dim guias = Activator.CreateInstance(GetType(List(Of )).MakeGenericType(t.GetNestedType("DadosGuias", BindingFlags.NonPublic)))
        Dim args As Object() = {"111", 0.0, 0.0, guias, 2019}
        t.GetMethod("ProcessaDespesaFundosProprios", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(s, args)
        Assert.Equal(70.0, CDbl(args(1)), 2)
    End Sub

    <Fact>
    Public Sub SchoolAppropriationClosingEntryIsCountedOnceWhenTwoOfficialCodesMatchIt()
        ' Job: the budget map's appropriation line before 2018 (OrcamentoService.3), school classification, codes 0251.02 and 0251.02.01.
        Dim encerr As New List(Of DTOLancamentoContaPOC) From {Linha(OrigemLancamento.RELNECENCERR, "02510201", 30, 0)}
        encerr.Single()._AnulacaoDePK = 5
        Dim cabimentos = CType(GetType(OrcamentoService).GetMethod("GetOrcamentoDespesaLinha_Cabimento", BindingFlags.NonPublic Or BindingFlags.Instance, Nothing,
                                                                   {GetType(Integer), GetType(Dictionary(Of String, String)), GetType(String), GetType(Integer), GetType(List(Of Integer)), GetType(List(Of DTOLancamentoContaPOC)), GetType(List(Of DTOLancamentoContaPOC)), GetType(List(Of String))}, Nothing) _
            .Invoke(New OrcamentoService(), {2019, New Dictionary(Of String, String), "02.01.01", 7, New List(Of Integer) From {7}, New List(Of DTOLancamentoContaPOC), encerr, New List(Of String) From {"0251.02", "0251.02.01"}}), List(Of DTOLancamentoContaPOC))
        Assert.Equal(1, cabimentos.Count)
    End Sub

    <Fact>
    Public Sub Column5RevenueFromAReceivableReadsItsPostingsAndWithoutOneKeepsTheClientsAccount()
        ' Job: a cash-sheet column 5 revenue from 2018 (MapeadorLancamentosPoc.ParaReceita).
        Dim l = MapeadorLancamentosPoc.ParaReceita(3, False, "06.03.01.01", 80, New Date(2019, 5, 2), "Receita", New List(Of DTOReceitaNaoCobrada)).Single()
        Assert.Equal({"211", "121.11"}, l.Select(Function(x) x._ContaPOC).ToArray())
        Assert.Equal({0.0, 80}, l.Select(Function(x) x._ValorDebito).ToArray())
        ' A receivable's own posting is read to find its class 2 account.
        Dim rnc As New DTOReceitaNaoCobrada(9, 1, New Date(2019, 5, 2), "", "", 5, 0, "06.03.01.01", "111", "000", 80, False, 0, 0, 0, 0, 0, 0, 0, "", "", False, "", 0, 0, 0, "", False)
        Assert.ThrowsAny(Of Data.SqlClient.SqlException)(Function() MapeadorLancamentosPoc.ParaReceita(3, False, "06.03.01.01", 80, New Date(2019, 5, 2), "Receita", New List(Of DTOReceitaNaoCobrada) From {rnc}))
    End Sub

    <Fact>
    Public Sub ReplacingStoredBudgetPostingsReversesOnlyThoseNotYetReversed()
        ' Job: the stored postings of a budget line are queued for reversal before new ones replace them
        ' (SNCOrcamentoService.8): posting 10 is live, posting 11 is already reversed by posting 12.
        Dim vivo = Linha(OrigemLancamento.ORCRECINIC, "012.1", 0, 100)
        vivo._PKLancamentoConta = 10 : vivo._NumeroLancamento = 5
        Dim anulado = Linha(OrigemLancamento.ORCRECINIC, "012.1", 0, 50)
        anulado._PKLancamentoConta = 11 : anulado._NumeroLancamento = 6
        Dim anulacao = Linha(OrigemLancamento.ORCRECINIC, "012.1", 50, 0)
        anulacao._PKLancamentoConta = 12 : anulacao._NumeroLancamento = 7 : anulacao._AnulacaoDePK = 11
        Dim l As New List(Of DTOLancamentoContaPOC) From {vivo, anulado, anulacao}
        Call New SNCOrcamentoService().AnulaMovimentosOrcExistentes_NovosRegistos(l, New Date(2019, 1, 1))
        Dim nova = l.Single(Function(x) x._PKLancamentoConta = -99)
        Assert.Equal(10, nova._AnulacaoDePK)
        Assert.Equal(-5, nova._NumeroLancamento)
        Assert.Equal(100.0, nova._ValorDebito)
    End Sub

    <Fact>
    Public Sub TemplateLinesOfAnOtherLevelLeaveTheYearsClassesAndSubjectsForTheNextLines()
        ' Job: a posting template turned into analytic lines (LancamentosTipoService), one class-and-subject set
        ' for all its lines; a level-92 line picks class 3 and subject 5, the next level-92 line class 7 and subject 6.
        Dim dados As New DTOTurmasDisciplinas()
        dados.ListaTurmas.AddRange({New DTOTurmas(0, 3, 1, 5, "5A", 2), New DTOTurmas(0, 7, 1, 6, "6B", 2)})
        dados.ListaDisciplinas.AddRange({New DTODisciplina(0, 5, 1, "Portugues"), New DTODisciplina(0, 6, 1, "Matematica")})
        For Each ids In {({3, 5}), ({7, 6})}
            Dim l As New DTOLancamentoTipo.Linha("", "92", "921", "9211", "92111", "921111", New List(Of Integer) From {ids(0)}, New List(Of Integer) From {ids(1)}, 4)
            LancamentosTipoService.ConverteLinhaLancamentoTipoParaLinhaAnalitica(l, 100, New DTODadosAnalitica, New Dictionary(Of String, Integer), dados)
        Next
        Assert.Equal({3, 7}, dados.ListaTurmas.Select(Function(x) x.IdTurma).ToArray())
        Assert.Equal({5, 6}, dados.ListaDisciplinas.Select(Function(x) x.IdDisciplina).ToArray())
    End Sub

    ' A 2018-map budget line (SNCOrcamentoService.2): classification key fk, code "02.01.<fk>".
    Private Shared Function LinhaOrc(fk As Integer, valor As Double, cabimentos As Double, compromissos As Double, pagos As Double) As DTOOrcamentoLinha
        Dim v = Function() New List(Of DTOLancamentoContaPOC)
        Dim pago = New List(Of DTOLancamentoContaPOC) From {Linha(OrigemLancamento.FCPRDF, "0281.02.01.01", 0, pagos)}
        Return New DTOOrcamentoLinha(fk, fk, "02.01." & fk, "", "", "02", "", valor, 0, 0, valor - cabimentos, v(), v(), v(), v(), v(), v(), valor, 0, cabimentos, compromissos, 0, pagos,
                                     Nothing, v(), v(), New List(Of DTOEncargo), v(), pago)
    End Function

    <Fact>
    Public Sub MergedPriorYearLineCarriesItsCommitmentsAndPaymentsIntoTheRemainingAmount()
        ' Job: the 2023 budget map merges the prior-year classification's line into the current one (SNCOrcamentoService.3).
        Dim l As New List(Of DTOOrcamentoLinha) From {LinhaOrc(20, 1000, 300, 250, 100), LinhaOrc(10, 500, 200, 150, 50)}
        GetType(SNCOrcamentoService).GetMethod("AgrupaLinhaOrcamentoComClassifsAnosAnteriores", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(New SNCOrcamentoService(), {New Dictionary(Of Integer, Integer) From {{20, 10}}, l})
        Dim m = l.Single()
        Assert.Equal(1500.0, m.Valor_Orcamentado)
        Assert.Equal(500.0, m._ValorPocCabimentos)
        Assert.Equal(1000.0, m.Valor_PorGastar)
        Assert.Equal(400.0, m._ValorPocCompromissos)
        Assert.Equal(150.0, m._ValorPocPagamentos)
        Assert.Equal(150.0, m._RegistosPOCPagamentos.Sum(Function(x) x._ValorCredito))
    End Sub

    <Fact>
    Public Sub JobsThatOnlyReadTheDatabaseReachIt()
        ' Salary-sheet registration (deductions and employer charges read from the payroll database).
        Dim folha As New InovarServices.DALDTOs.DTOFolhaVencimentos With {.PK_FolhaVencimentos = 3, .FolhaVenc_Descricao = New List(Of InovarServices.DALDTOs.DTOFolhaVencimentosDescricao)}
        Assert.ThrowsAny(Of Data.SqlClient.SqlException)(Function() New ContasPessoalService().CreateLancamentoPOC_FolhasVencimentos_Registo(1, folha, New Date(2016, 4, 30)))
        ' Paid commitment found on the cash sheet of its year; sub-commitments and cost-accounting lines by their keys.
        Assert.ThrowsAny(Of Data.SqlClient.SqlException)(Function() New EncargosService().CheckCompromissoPagoFolhaCofre(1, 5, 12, "", ""))
        Assert.ThrowsAny(Of Data.SqlClient.SqlException)(Function() New EncargosService().GetListaSubEncargos(New List(Of Integer) From {1, 2}))
        Assert.ThrowsAny(Of Data.SqlClient.SqlException)(Function() New ContabilidadeAnaliticaService().CarregaDcDisciplinasAnalitica(New List(Of Integer) From {1, 2}))
        ' Payroll totals of the management account, for a caller's "(a, b)" list of funding sources.
        Assert.ThrowsAny(Of Data.SqlClient.SqlException)(Function() New VencimentosService().GetValoresFolhasVencReqFundosParaContaGerencia(1, 2019, 1, 12, "(111, 242)"))
        ' Court of Auditors fixed-asset map (carrying amounts from the year's postings).
        Assert.ThrowsAny(Of Data.SqlClient.SqlException)(Function() New TribunalContasService2018().CreateXML_AtivosFixosTangiveis(1, 2019, "500000000", "aft.xml", "", New List(Of String), "", New Date(2019, 1, 1), New Date(2019, 12, 31)))
    End Sub
End Class
