Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Xml.Linq
Imports System.Xml.Serialization
Imports ICSharpCode.SharpZipLib.Zip
Imports Xunit
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALDTOs
Imports TribunalContasModels.Ano2018
Imports Xceed.Words.NET

Public Class TribunalContasMapasTests
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "tc-tests-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(folder)
    End Sub

    ' A private member of the Court of Auditors service, as the maps call it.
    Private Shared Function Mapa(nome As String, ParamArray args As Object()) As Object
        Return GetType(TribunalContasService2018).GetMethod(nome, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(New TribunalContasService2018(), args)
    End Function

    ' The heading of an account in a code list, by the lookup the maps use.
    Private Shared Function Rubrica(Of T As Structure)(conta As String) As T?
        Return CType(GetType(AtivosFixosService).GetMethod("GetRubricaPorConta", BindingFlags.NonPublic Or BindingFlags.Static).MakeGenericMethod(GetType(T)).Invoke(Nothing, {conta}), T?)
    End Function

    Private Shared Function Periodo(conta As String) As DTOAtivosFixosvarPeriodo
        Return New DTOAtivosFixosvarPeriodo(conta, 100, 10, 0, 0, 0, 0, 0, 0, 0, True, conta, True)
    End Function

    ' Job: the AFT and AI maps write one line per account under its heading and aggregate.
    <Fact>
    Public Sub AftAndAiMapsWriteOneLinePerAccountUnderItsHeadingAndAggregate()
        Dim af As New AtivosFixosService()
        Dim contas = {"431", "4321", "437"}.Select(Function(c) Periodo(c)).ToList()
        Dim linhas As New List(Of AFTAtivosFixosTangiveisRegisto)
        For Each p In contas
            Dim rub As RubricaAFT? = af.GetRubricaAFT_PorConta(p.AtivosFixosConta)
            linhas.Add(CType(Mapa("CriaLinhaAFT_QuantiaEscriturada", p, "", rub.Value, af.GetRubricaAgregadoraDaRubrica(rub.ToString)), AFTAtivosFixosTangiveisRegisto))
        Next
        Dim registos = CType(Mapa("AgrupaLinhasAFT_QuantiaEscriturada", linhas), List(Of AFTAtivosFixosTangiveisRegisto))
        Assert.Equal({RubricaAFT.Outros_Ativos_Fixos_Tangiveis_Terrenos_Recursos_Naturais_431, RubricaAFT.Outros_Ativos_Fixos_Tangiveis_Edificios_Outras_Construcoes_432,
                      RubricaAFT.Outros_Ativos_Fixos_Tangiveis_Outros_437}, registos.Select(Function(r) r.Rubrica).ToArray())
        Assert.All(registos, Sub(r) Assert.Equal(RubricaAgregadoraAFT.Outros_Ativos_Fixos_Tangiveis, r.RubricaAgregadora))
        ' The summary's aggregate counts every account, as its total over all of them does.
        Dim resumo = CType(Mapa("CriarResumoAFT", contas), AFTAtivosFixosTangiveisResumoAFT)
        Assert.Equal("330.00", resumo.MacroRubricas.Single().TotalQuantiaEscrituradaFinal)
        Assert.Equal("330.00", resumo.RubricasAgregadoras.Single(Function(r) r.RubricaAgregadora = RubricaAgregadoraAFT.Outros_Ativos_Fixos_Tangiveis).TotalQuantiaEscrituradaFinal)

        Dim ai = CType(Mapa("CriaLinaAI_QuantiaEscriturada", Periodo("443"), "1", Rubrica(Of RubricaAI)("443").Value), AIAtivosIntangiveisRegisto)
        Assert.Equal(RubricaAI.Programas_Computador_Sistemas_Informacao_443, ai.Rubrica)
        ' An intangible account has no heading among the tangible ones, and the other way round.
        Assert.Null(af.GetRubricaAFT_PorConta("443"))
        Assert.Null(Rubrica(Of RubricaAI)("431"))
    End Sub

    ' Job: both depreciation-variation maps keep one line per account, each with its heading
    ' (and, for the tangible one, its aggregate): lines without a heading are dropped.
    <Fact>
    Public Sub DepreciationVariationMapsFindEachAccountsHeadingAndAggregate()
        Dim aft = {"431", "4321", "437"}.Select(Function(c) New DTOAFTvariacaoDepreciacoes(c, Rubrica(Of c1002704)(c), Rubrica(Of c1002703)(c), 100, 10, 0, 100, 20, 0, True)).ToList()
        Assert.Equal({c1002703.Terrenos_Recursos_Naturais_431, c1002703.Edificios_Outras_Construcoes_432, c1002703.Outros_Ativos_Fixos_Tangiveis_437}, aft.Select(Function(x) x.Rubrica.Value).ToArray())
        Assert.All(aft, Sub(x) Assert.Equal(c1002704.Outros_Ativos_Fixos_Tangiveis_43, x.Agregacao.Value))
        Dim ai As New DTOAIvariacaoDepreciacoes("443", Rubrica(Of c1002775)("443"), 100, 10, 0, 100, 20, 0)
        Assert.Equal(c1002775.Programas_Computador_Sistemas_Informacao_443, ai.Rubrica.Value)

        ' The headings are written as the map's values.
        Dim mapa As New m1002225 With {.s271002666 = aft.Select(Function(x) New m1002225Registo With {.c1002703 = x.Rubrica.Value, .c1002704 = x.Agregacao.Value}).ToArray()}
        Using sw As New StringWriter()
            Call New XmlSerializer(GetType(m1002225)).Serialize(sw, mapa)
            Assert.Equal({"Terrenos_Recursos_Naturais_431", "Edificios_Outras_Construcoes_432", "Outros_Ativos_Fixos_Tangiveis_437"},
                         XDocument.Parse(sw.ToString()).Descendants("c1002703").Select(Function(e) e.Value).ToArray())
        End Using
    End Sub

    ' A line without a heading (an account the maps leave out) stays out of the totals line too.
    <Fact>
    Public Sub DepreciationVariationTotalsLeaveOutLinesWithoutAHeading()
        Dim aft As New List(Of DTOAFTvariacaoDepreciacoes) From {New DTOAFTvariacaoDepreciacoes("431", Nothing, Rubrica(Of c1002703)("431"), 100, 10, 0, 100, 20, 0, True),
                                                                New DTOAFTvariacaoDepreciacoes("430", Nothing, Nothing, 50, 5, 0, 50, 5, 0, True)}
        Assert.Equal(100.0, DTOAFTvariacaoDepreciacoes.CalculaLinhaTotais(aft).Inicio_QuantiaBruta)
        Dim ai As New List(Of DTOAIvariacaoDepreciacoes) From {New DTOAIvariacaoDepreciacoes("443", Rubrica(Of c1002775)("443"), 100, 10, 0, 100, 20, 0),
                                                               New DTOAIvariacaoDepreciacoes("440", Nothing, 50, 5, 0, 50, 5, 0)}
        Assert.Equal(80.0, DTOAIvariacaoDepreciacoes.CalculaLinhaTotais(ai).Fim_QuantiaEscriturada)
    End Sub

    ' Job: every line of the statement of changes in net equity has a Court code, so the DAPL map
    ' writes it instead of stopping at it.
    <Fact>
    Public Sub EveryLineOfTheNetEquityStatementHasItsDaplCode()
        Dim dc = DTODemoAlteracoesPatrimonioLiquido.GetDcEquivalenciaRubricaDAPL()
        Dim linhas = [Enum].GetValues(GetType(DTODemoAlteracoesPatrimonioLiquido.TipoRubricaDAPL)).Cast(Of DTODemoAlteracoesPatrimonioLiquido.TipoRubricaDAPL)().ToList()
        Assert.Equal(linhas.Where(Function(t) t <> DTODemoAlteracoesPatrimonioLiquido.TipoRubricaDAPL.Nenhum), dc.Keys)
        Assert.Equal(dc.Count, dc.Values.Distinct().Count())
        Assert.Equal(RubricaDAPL.PosicaoInicioPeriodo, dc(DTODemoAlteracoesPatrimonioLiquido.TipoRubricaDAPL.PosicaoInicioPeriodo))
        Assert.Equal(RubricaDAPL.PosicaoFimPeriodo, dc(DTODemoAlteracoesPatrimonioLiquido.TipoRubricaDAPL.PosicaoFimPeriodo))
        ' A line with no rubric has no code: the map leaves it out before the lookup.
        Assert.False(dc.ContainsKey(DTODemoAlteracoesPatrimonioLiquido.TipoRubricaDAPL.Nenhum))
    End Sub

    ' Job: the debts-to-third-parties lines get their own heading from their account, under the
    ' aggregate of their macro-heading; accounts of no heading (advances 228) are left out.
    <Fact>
    Public Sub DebtsToThirdPartiesLinesGetTheirAccountsHeading()
        Assert.Equal(RubricaDTAS.Fornecedores_cc_221, Rubrica(Of RubricaDTAS)("2212#07").Value)
        Assert.Equal(RubricaDTAS.Faturas_Rececao_Conferencia_225, Rubrica(Of RubricaDTAS)("225").Value)
        Assert.Equal(RubricaDTAS.Remuneracoes_Pagar_231, Rubrica(Of RubricaDTAS)("2312").Value)
        Assert.Null(Rubrica(Of RubricaDTAS)("228"))
        Assert.Equal(RubricaAgregadoraDTAS.Fornecedores_22, Rubrica(Of RubricaAgregadoraDTAS)("22").Value)
        Assert.Equal(RubricaAgregadoraDTAS.Pessoal_23, Rubrica(Of RubricaAgregadoraDTAS)("23").Value)
    End Sub

    ' Job: the transfers and subsidies maps write each line's own heading; a heading not in the
    ' list is written as the map's fallback "4".
    <Fact>
    Public Sub TransfersAndSubsidiesMapsWriteEachLinesHeading()
        Dim xsd As String = Path.Combine(folder, "m.xsd")
        File.WriteAllText(xsd, "<xs:schema xmlns:xs=""http://www.w3.org/2001/XMLSchema""><xs:element name=""m1000491""/><xs:element name=""m1000492""/></xs:schema>")
        Dim serv As New TribunalContasService2018()

        Dim concedidos As New List(Of DTOTransfSubsidiosConcedidos) From {
            New DTOTransfSubsidiosConcedidos("", "", "", "", 10, 10, 10, 0, 0, "", "500000000", "04.08.02.A0"),
            New DTOTransfSubsidiosConcedidos("", "", "", "", 10, 10, 10, 0, 0, "", "500000000", "05.01.01"),
            New DTOTransfSubsidiosConcedidos("", "", "", "", 10, 10, 10, 0, 0, "", "500000000", "99.99.99")}
        Dim f1 As String = Path.Combine(folder, "m1000491.xml")
        Assert.Equal("", serv.CreateXML_TransferenciasSubsidiosConcedidos(0, 2018, concedidos, f1, xsd, False, Nothing, Nothing))
        Assert.Equal({"04.08.02", "05.01.01", "4"}, XDocument.Load(f1).Descendants("c2002716").Select(Function(e) e.Value).ToArray())

        Dim recebidos = {"06.03.01.42.39", "06.02.03", "10.03.01", "08.02.01"}.Select(Function(r) New DTOTransfSubsidiosRecebidos("", "", "", "", 10, 10, 0, 0, "", "600000000", r, False, Nothing)).ToList()
        Dim f2 As String = Path.Combine(folder, "m1000492.xml")
        Assert.Equal("", serv.CreateXML_TransferenciasSubsidiosRecebidos(0, 2018, recebidos, f2, xsd, Nothing, Nothing))
        Dim doc = XDocument.Load(f2)
        ' 06.02.03 is written as 06.03.01, as the map says.
        Assert.Equal({"06.03.01", "06.03.01"}, doc.Descendants("c2002719").Select(Function(e) e.Value).ToArray())
        Assert.Equal({"10.03.01"}, doc.Descendants("c2002720").Select(Function(e) e.Value).ToArray())
        Assert.Equal({"08.02.01"}, doc.Descendants("c1003169").Select(Function(e) e.Value).ToArray())
    End Sub

    ' Job: the management-account report puts the school's logo in the odd-page header of the
    ' embedded template, as RelatorioCGservice's logo step does.
    <Fact>
    Public Sub ManagementAccountReportPlacesTheLogoInTheHeader()
        Dim logotipo As Byte() = Convert.FromBase64String("iVBORw0KGgoAAAANSUhEUgAAAAEAAAABCAYAAAAfFcSJAAAADUlEQVR42mNkYPhfDwAChwGA60e6kgAAAABJRU5ErkJggg==")
        Dim bytes As Byte()
        Using s = GetType(RelatorioCGservice).Assembly.GetManifestResourceStream("ContabilidadeDAL.RelatorioContaGerencia.docx")
            Using document As DocX = DocX.Load(s)
                Dim paragrafos = document.Headers.Odd.Paragraphs().Where(Function(y) y.Text = "<logotipo_escola>").ToList()
                Assert.Single(paragrafos)
                GetType(RelatorioCGservice).GetMethod("InsereImagem", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(New RelatorioCGservice(), {document, logotipo, 64, paragrafos(0)})
                Using ms As New MemoryStream()
                    document.SaveAs(ms)
                    bytes = ms.ToArray()
                End Using
            End Using
        End Using
        Using zf As New ZipFile(New MemoryStream(bytes))
            Using st = zf.GetInputStream(zf.GetEntry("word/header1.xml"))
                Dim w As XNamespace = "http://schemas.openxmlformats.org/wordprocessingml/2006/main"
                Dim cabecalho = XDocument.Load(st)
                Assert.Single(cabecalho.Descendants(w + "drawing"))
                Assert.DoesNotContain("<logotipo_escola>", cabecalho.Descendants(w + "t").Select(Function(t) t.Value))
            End Using
        End Using
    End Sub

    ' Job: the payments file from 2014 (TribunalContasService.14) for a school without school social
    ' action records writes the SASE section with zeros.
    <Fact>
    Public Sub PaymentsFileWithoutSaseRecordsWritesTheSaseSectionWithZeros()
        Dim l As New List(Of DTOTribunalContasRecebPagam) From {New DTOTribunalContasRecebPagam(0, "", "s271000427", "c2054", "", 10),
            New DTOTribunalContasRecebPagam(0, "", "s271000428", "c91", "", 1), New DTOTribunalContasRecebPagam(0, "", "s271000428", "c92", "", 2),
            New DTOTribunalContasRecebPagam(0, "", "s271000429", "c91", "", 3), New DTOTribunalContasRecebPagam(0, "", "s271000429", "c92", "", 4),
            New DTOTribunalContasRecebPagam(0, "", "s271000430", "c88", "", 5), New DTOTribunalContasRecebPagam(0, "", "s271000430", "c174", "", 0),
            New DTOTribunalContasRecebPagam(0, "", "s271000430", "c175", "", 6), New DTOTribunalContasRecebPagam(0, "", "s271000430", "c176", "", 7)}
        Dim sase = New TribunalContasService().CreateTxLines_Pagamento_2015(l).Single(Function(e) e.Name.LocalName = "s271000432")
        Assert.Equal("0.00", sase.Element("c1000129").Value)
        Assert.Equal("0.00", sase.Element("c1000131").Value)
    End Sub

    ' Job: a payments file from 2014 with sections that have no rows passes a schema that takes only
    ' elements of the file's namespace (TribunalContasService.12).
    <Fact>
    Public Sub PaymentsFileWithEmptySectionsKeepsThemInTheFilesNamespace()
        Dim xsd As String = Path.Combine(folder, "pagamentos.xsd")
        File.WriteAllText(xsd, "<xs:schema xmlns:xs=""http://www.w3.org/2001/XMLSchema"" targetNamespace=""http://tempuri.org/XMLSchema.xsd"" elementFormDefault=""qualified"">" &
                          "<xs:element name=""m1000321""><xs:complexType><xs:sequence><xs:any namespace=""##targetNamespace"" processContents=""skip"" minOccurs=""0"" maxOccurs=""unbounded""/></xs:sequence></xs:complexType></xs:element></xs:schema>")
        Dim l As New List(Of DTOTribunalContasRecebPagam) From {New DTOTribunalContasRecebPagam(0, "", "s271000427", "c2054", "", 10),
            New DTOTribunalContasRecebPagam(0, "", "s271000428", "c91", "", 1), New DTOTribunalContasRecebPagam(0, "", "s271000428", "c92", "", 2),
            New DTOTribunalContasRecebPagam(0, "", "s271000429", "c91", "", 3), New DTOTribunalContasRecebPagam(0, "", "s271000429", "c92", "", 4),
            New DTOTribunalContasRecebPagam(0, "", "s271000430", "c88", "", 5), New DTOTribunalContasRecebPagam(0, "", "s271000430", "c174", "", 0),
            New DTOTribunalContasRecebPagam(0, "", "s271000430", "c175", "", 6), New DTOTribunalContasRecebPagam(0, "", "s271000430", "c176", "", 7),
            New DTOTribunalContasRecebPagam(0, "", "s271000432", "c1000129", "", 8), New DTOTribunalContasRecebPagam(0, "", "s271000432", "c1000131", "", 9)}
        Dim ficheiro As String = Path.Combine(folder, "pagamentos.xml")
        Assert.Equal("", New TribunalContasService().CreateXML_Pagamento(l, ficheiro, xsd, 2019))
        Assert.DoesNotContain("xmlns=""""", File.ReadAllText(ficheiro))
    End Sub

    ' Job: the contract-situation map names the schema of the year asked for, whatever year was
    ' asked before, in the year's list and in the full catalogue.
    <Fact>
    Public Sub ContractSituationMapNamesTheSchemaOfTheYearAsked()
        Dim esquema = Function(l As List(Of DetalheMapaTribunal)) l.Single(Function(m) m.Codigo = "CONTRAT_ADM_SIT_CONTRATO").NomeFicheiroXSD
        Assert.Equal("mapa_3000012_sitcontratos.xsd", esquema(DetalheMapaTribunal.GetLista(2023)))
        Assert.Equal("mapa_2000547.xsd", esquema(DetalheMapaTribunal.GetLista(2020)))
        Assert.Equal("mapa_3000012_sitcontratos.xsd", esquema(DetalheMapaTribunal.DaTodos(2023)))
    End Sub

    ' Job: the contract-situation maps of 2021, 2022 and 2023 give each procedure type the same
    ' Court code (11, the dynamic acquisition system, is 3000006 in every year).
    <Fact>
    Public Sub ContractSituationMapsGiveEachProcedureTypeTheSameCodeEveryYear()
        Dim serv As New TribunalContasService2018()
        Dim m2021 = serv.GetEquivalenciaTipoProcedimentoContratoXml()
        Dim m2022 = serv.GetEquivalenciaTipoProcedimentoContratoXml2022()
        Dim m2023 = serv.GetEquivalenciaTipoProcedimentoContratoXml2023()
        Assert.Equal("_3000006", m2022(11).ToString())
        Assert.Equal(m2021.Keys, m2022.Keys)
        Assert.All(m2022.Keys, Sub(k) Assert.Equal(m2021(k).ToString(), m2022(k).ToString()))
        Assert.All(m2022.Keys, Sub(k) Assert.Equal(m2023(k).ToString(), m2022(k).ToString()))
    End Sub

    ' Job: the financial statements give each class-1 rubric the debit-minus-credit balance of its
    ' accounts in the closing trial balance.
    <Fact>
    Public Sub FinancialStatementsFillTheClass1RubricsFromTheirAccounts()
        Dim linha = Function(conta As String, d As Double, c As Double) New DTOBalancetePOC(0, conta, "", 0, 0, 0, 0, 0, 0, 0, 0, d, c, False, True)
        Dim balancete As New List(Of DTOBalancetePOC) From {linha("1111", 100, 0), linha("1181", 40, 0), linha("12111", 250, 50), linha("1311", 0, 30)}
        Dim valores = CType(GetType(DemonstracoesFinanceirasService).GetMethod("GetValoresBalanceteContas1", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(New DemonstracoesFinanceirasService(), {balancete}), Dictionary(Of String, String))
        Assert.Equal(100.0.ToString("n"), valores("[Saldo_D-C_conta_1111]"))
        Assert.Equal(40.0.ToString("n"), valores("[Saldo_D-C_conta_118]"))
        Assert.Equal(200.0.ToString("n"), valores("[Saldo_D-C_conta_12111]"))
        Assert.Equal((-30.0).ToString("n"), valores("[Saldo_D-C_conta_1311]"))
    End Sub

    ' Job: before the 2017 receipts map is exported, a classifier the map would drop is listed as
    ' invalid; the receipts map looks up the whole classifier, not its first six digits.
    <Fact>
    Public Sub ReceiptsPreCheckListsAClassifierLongerThanTheMapsCodes()
        Dim linhas As New List(Of DTOFluxosCaixa.Linha) From {
            New DTOFluxosCaixa.Linha("04.01.01", "", "10", "10", FF:="111"),
            New DTOFluxosCaixa.Linha("04.01.01.99", "", "5", "5", FF:="111")}
        Dim dados As New DTOFluxosCaixa(linhas, 15, 0, 2017, 12)
        Dim invalidas = New DAL.ExportacaoTribunalContas.Ano2017.TribunalContasService().GetListaClEconomicaInvalidasParaExportacaoFluxosCaixa(dados, False)
        Assert.Equal({"04010199"}, invalidas.ToArray())
    End Sub

    ' Job: an error found on one of the first lines of the 2017 receipts map is shown with the
    ' lines before it and the marked error line.
    <Fact>
    Public Sub ReceiptsMapErrorNearTheTopShowsTheMarkedErrorLine()
        Dim xsd As String = Path.Combine(folder, "m1000320.xsd")
        File.WriteAllText(xsd, "<xs:schema xmlns:xs=""http://www.w3.org/2001/XMLSchema"" targetNamespace=""http://tempuri.org/XMLSchema.xsd"" elementFormDefault=""qualified""><xs:element name=""m1000320"" type=""xs:string""/></xs:schema>")
        Dim dados As New DTOFluxosCaixa(New List(Of DTOFluxosCaixa.Linha), 0, 0, 2017, 12)
        Dim erros = New DAL.ExportacaoTribunalContas.Ano2017.TribunalContasService().CreateXML_MapaRecebimentos(dados, Path.Combine(folder, "rec.xml"), xsd, 2017)
        Assert.Contains(vbNewLine & "##   <s271000420> ##", erros)
        Assert.Contains("<?xml", erros)
    End Sub
End Class
