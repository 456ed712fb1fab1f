Imports System.Globalization
Imports System.IO
Imports System.Linq
Imports System.Text
Imports System.Threading
Imports System.Xml.Linq
Imports ICSharpCode.SharpZipLib.Zip
Imports Xunit
Imports ContabilidadeDAL
Imports ContabilidadeDAL.DALDTOs

''' <summary>
''' Each test builds small in-memory DTOs through the helpers below, calls one exporter and checks
''' the XML, JSON or totals it produces. xUnit makes a new instance for every test, so each test
''' gets its own folder.
''' </summary>
Public Class ExportadoresTests
    ''' <summary>
    ''' A new GUID in "N" format (hex digits, no dashes) keeps the folders of separate tests apart.
    ''' Nothing here deletes the folder afterwards.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "exp-tests-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Combined with a local name, as in Xsi + "nil", this gives the qualified name used to find
    ''' xsi:nil attributes on the generated elements.
    ''' </summary>
    Private Shared ReadOnly Xsi As XNamespace = "http://www.w3.org/2001/XMLSchema-instance"

    Public Sub New()
        ' The folder must exist before Esquemas or the exporters write into it. CreateDirectory
        ' does nothing if it already exists.
        Directory.CreateDirectory(folder)
    End Sub

    ' The two schema files the monthly file is checked against: the structure names the root, the
    ' global types say the school code is a number and leave the rest to the public body's schema.
    Private Function Esquemas() As String()
        ' Both schemas are written into the test's own folder, so their paths can be passed
        ' straight to GeraFicheiro.
        Dim struct As String = Path.Combine(folder, "struct.xsd")
        Dim tipos As String = Path.Combine(folder, "globaltypes.xsd")
        File.WriteAllText(struct, "<xs:schema xmlns:xs=""http://www.w3.org/2001/XMLSchema""><xs:element name=""AgrupamentoFuncionamento"" type=""TAgrupamento""/></xs:schema>")
        ' The xs:any with processContents skip accepts every later element unchecked. Validation
        ' therefore fails only on a wrong root name or a non-integer CodigoAgrupamento_ES, such as
        ' "ABC" in the failure test.
        File.WriteAllText(tipos, "<xs:schema xmlns:xs=""http://www.w3.org/2001/XMLSchema""><xs:complexType name=""TAgrupamento""><xs:sequence><xs:element name=""CodigoAgrupamento_ES"" type=""xs:int""/><xs:any processContents=""skip"" minOccurs=""0"" maxOccurs=""unbounded""/></xs:sequence></xs:complexType></xs:schema>")
        ' Index 0 is the structure and index 1 the global types, and callers pass them to
        ' GeraFicheiro in that order.
        Return {struct, tipos}
    End Function

    Private Shared Function Rubrica(nome As String, ff As String, valor As Double) As DTORequisicaoFundosRubrica
        ' Only the classification, funding source and amount vary. The fixed "A0", "00" and "001"
        ' come back unchanged in the exported Rubrica, while the classification loses its dots and
        ' the funding source keeps only its leading code.
        Return New DTORequisicaoFundosRubrica(0, 0, nome, "A0", "00", 0, ff, 0, "001", valor, 0, 0, 0, 0, 0, "", Nothing, 0, 0, 0)
    End Function

    Private Shared Function Linha(classif As String, Optional bloco As String = "", Optional valor As Double = 10) As DTOExpMISIBalanceteRubricas
        ' The block defaults to empty, which the export writes as xsi:nil. The amount defaults to
        ' 10.
        Return New DTOExpMISIBalanceteRubricas("P", bloco, classif, "A0", "00", valor, 0, 0, 0, 0, 0)
    End Function

    ' A month of one school: one funds request, one balance sheet and one state-revenue slip.
    Private Shared Function Exportacao(codigo As String, reqs As List(Of DTOExpContabilidadeMISIReqFundos), linhas As List(Of DTOExpMISIBalanceteRubricas)) As DTOExpContabilidadeMISI
        ' A single balance sheet holds all the given lines under the funding source "311 -
        ' Receitas gerais".
        Dim bal As New List(Of DTOExpMISIBalancete) From {New DTOExpMISIBalancete(9, 1, "001", "311 - Receitas gerais", linhas)}
        ' The slip totals 80.25. Its second line has an empty classification and a 0 amount.
        Dim guias As New List(Of DTOExpMISIGuias) From {
            New DTOExpMISIGuias("2020", "15", 80.25, "2020-03-09", New List(Of DTOExpMISIGuiasRubricas) From {New DTOExpMISIGuiasRubricas("04.01.02", "511 - Própria", 80.25), New DTOExpMISIGuiasRubricas("", "511", 0)})}
        ' The code becomes CodigoAgrupamento_ES, and 2020 and 3 become Financeira's Ano and Mes.
        ' The funds requests are later reached as Requisicao_Fundos.
        Return New DTOExpContabilidadeMISI(0, codigo, "", 2020, "2019/2020", 3, "600000000", "Ana Silva", "ana@escola.pt", "210000000", "", reqs, New List(Of DTORequisicaoFundosRubrica), bal, guias, Nothing)
    End Function

    Private Shared Function Pedido(ParamArray rubricas As DTORequisicaoFundosRubrica()) As List(Of DTOExpContabilidadeMISIReqFundos)
        ' The request has ReqID 7 and a total equal to the plain sum of its amounts. With no
        ' rubrics the sum is 0 and the request is empty, as the balance-sheet test uses it.
        Return New List(Of DTOExpContabilidadeMISIReqFundos) From {New DTOExpContabilidadeMISIReqFundos(7, rubricas.Sum(Function(r) r.Valor_Rubrica), "Pedido de março", rubricas.ToList())}
    End Function

    <Fact>
    Public Sub MonthlyMisiFileIsZippedWithTheSchoolHeaderAndTheFinancialSections()
        ' Job: the monthly accounting file for MISI (FicheiroContabilidade), generated only.
        Dim x = Esquemas()
        Dim d = Exportacao("1234", Pedido(Rubrica("02.01.21", "311 - Receitas gerais", 150.5)), New List(Of DTOExpMISIBalanceteRubricas) From {Linha("02.01.21"), Linha("")})

        ' The result maps an outcome number to strings. Key 2 holds the zip path on success, and
        ' keys 3, 4 and 5 hold the failure message, the errors and the excerpts.
        Dim r = FicheiroContabilidade.GeraFicheiro(d, "3.1", folder, "1234.xml", x(0), x(1), True)

        ' Only key 2 being present shows that no error entries were returned.
        Assert.Equal({2}, r.Keys.ToArray())
        Dim zipPath As String = r(2).Single()
        Assert.EndsWith("1234.zip", zipPath)
        ' The plain XML is not left beside its zip.
        Assert.False(File.Exists(folder & "\" & "1234.xml"))
        Dim doc As XDocument
        Using zf As New ZipFile(zipPath)
            ' The zip entry is password-protected, so it can be read only with the exporter's
            ' password.
            zf.Password = "<MISI_PASSWORD>"
            Using s = zf.GetInputStream(zf(0))
                doc = XDocument.Load(s)
            End Using
        End Using

        ' The declaration names ISO-8859-1, not UTF-8.
        Assert.Equal("ISO-8859-1", doc.Declaration.Encoding, ignoreCase:=True)
        Dim raiz = doc.Root
        Assert.Equal("AgrupamentoFuncionamento", raiz.Name.LocalName)
        ' The order is asserted, not just membership, because the schema's xs:sequence requires
        ' CodigoAgrupamento_ES first.
        Assert.Equal({"CodigoAgrupamento_ES", "AnoEscolar", "Extraccao", "Financeira"}, raiz.Elements().Select(Function(e) e.Name.LocalName).ToArray())
        Assert.Equal("1234", raiz.Element("CodigoAgrupamento_ES").Value)
        Assert.Equal("Ana Silva", raiz.Element("Extraccao").Element("NomeResponsavelPreenchimento").Value)
        Assert.Equal("3.1", raiz.Element("Extraccao").Element("Software_versao").Value)
        Dim fin = raiz.Element("Financeira")
        Assert.Equal({"Ano", "Mes", "NIF", "Funcionamento", "ReceitaEstado"}, fin.Elements().Select(Function(e) e.Name.LocalName).ToArray())
        Dim req = fin.Element("Funcionamento").Element("RequisicoesFundosFuncionamento").Element("RequisicaoFundosFuncionamento")
        Assert.Equal("7", req.Element("ReqID").Value)
        ' 150.5 is written with a dot and two decimals.
        Assert.Equal("150.50", req.Element("TotalReq").Value)
        Dim rub = req.Element("RubricasOrcamentais").Element("Rubrica")
        ' "02.01.21" loses its dots to give "020121", and "311 - Receitas gerais" is cut to "311".
        Assert.Equal({"020121", "A0", "00", "001", "311", "150.50"}, rub.Elements().Select(Function(e) e.Value).ToArray())
        Dim guia = fin.Element("ReceitaEstado").Element("Guia")
        Assert.Equal("2020-03-09", guia.Element("DataPagamento").Value)
        ' "04.01.02" becomes "040102" in the same way.
        Assert.Equal("040102", guia.Element("RubricasGuia").Element("Rubrica").Element("Classificacao").Value)
        ' An empty classification goes out as xsi:nil, declared once on the root, not on the element.
        Dim vazia = fin.Descendants("Linha").Last().Element("ClassEconomica")
        ' The last Linha comes from Linha(""), the empty classification.
        Assert.Equal("true", vazia.Attribute(Xsi + "nil").Value)
        Assert.False(vazia.Attributes().Any(Function(a) a.IsNamespaceDeclaration))
        Assert.True(raiz.Attributes().Any(Function(a) a.IsNamespaceDeclaration AndAlso a.Value = Xsi.NamespaceName))
    End Sub

    <Fact>
    Public Sub MisiFileThatFailsTheSchemaIsNeitherZippedNorKeptAndItsErrorsDoNotCarryIntoTheNextFile()
        ' Rule: a schema failure returns the messages and excerpts (keys 3, 4, 5) and leaves no file.
        Dim x = Esquemas()
        ' "ABC" is not an integer, so CodigoAgrupamento_ES fails the xs:int type.
        Dim mau = Exportacao("ABC", Pedido(Rubrica("02.01.21", "311", 10)), New List(Of DTOExpMISIBalanceteRubricas) From {Linha("02.01.21")})

        Dim r = FicheiroContabilidade.GeraFicheiro(mau, "3.1", folder, "ABC.xml", x(0), x(1), True)

        Assert.Equal({"Falhou a Validação do Ficheiro XML"}, r(3).ToArray())
        Assert.NotEmpty(r(4))
        ' There is one excerpt for each validation error.
        Assert.Equal(r(4).Count, r(5).Count)
        ' The "## " marker must appear even when the failing element sits near the start of the
        ' document.
        Assert.Contains("## ", r(5)(0)) ' the excerpt marks the failing line, even one near the top of the file
        Assert.False(File.Exists(folder & "\" & "ABC.xml"))
        ' On failure neither the XML nor the zip remains.
        Assert.False(File.Exists(folder & "\" & "ABC.zip"))

        ' The next, valid file reports nothing of the failed one.
        Dim bom = Exportacao("1234", Pedido(Rubrica("02.01.21", "311", 10)), New List(Of DTOExpMISIBalanceteRubricas) From {Linha("02.01.21")})
        ' Errors carried over from the failed call would show up as keys 3 to 5. Only key 2 here
        ' shows they were reset between calls.
        Assert.Equal({2}, FicheiroContabilidade.GeraFicheiro(bom, "3.1", folder, "1234.xml", x(0), x(1), True).Keys.ToArray())
    End Sub

    <Fact>
    Public Sub MisiAmountsHaveTwoCutDecimalsWithADotAndZeroRequestLinesAreLeftOut()
        ' Rule: amounts in the MISI file, written from a comma-decimal culture as the schools run.
        Dim antes As CultureInfo = Thread.CurrentThread.CurrentCulture
        ' pt-PT uses a comma as its decimal separator, so a culture-dependent format would write
        ' "7,12". The dots asserted below show the exporter formats independently of the culture.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("pt-PT")
        Try
            ' 7.129 is written as "7.12", cut rather than rounded (rounding would give 7.13). The
            ' 0 line is dropped, and 1234.5 is written as "1234.50".
            Dim d = Exportacao("1234", Pedido(Rubrica("02.01.21", "311", 7.129), Rubrica("02.01.02", "311", 0), Rubrica("02.01.08", "311", 1234.5)), New List(Of DTOExpMISIBalanceteRubricas) From {Linha("02.01.21", valor:=15)})
            ' The 200 characters exceed the length the export keeps for Observacoes.
            d.Requisicao_Fundos(0).Observacoes_Requisicao = New String("o"c, 200)

            ' This builds only the Financeira section, with no schema check or zip, and gives one
            ' section for the month.
            Dim fin = InfoFinanceira.XMLPessoal_Financeira(d).Single()

            Dim req = fin.Descendants("RequisicaoFundosFuncionamento").Single()
            Assert.Equal({"7.12", "1234.50"}, req.Descendants("Montante").Select(Function(e) e.Value).ToArray())
            Assert.Equal({"020121", "020108"}, req.Descendants("ClassEconomica").Select(Function(e) e.Value).ToArray())
            ' 7.12 + 1234.50 = 1241.62, which is also the raw sum 1241.629 cut to two decimals.
            Assert.Equal("1241.62", req.Element("TotalReq").Value)
            ' Observacoes is cut to 128 characters.
            Assert.Equal(128, req.Element("Observacoes").Value.Length)
            Assert.Equal("15.00", fin.Descendants("Linha").Single().Element("OrcamentoCorrigido").Value)
            Assert.Equal("80.25", fin.Descendants("Guia").Single().Element("Total").Value)
        Finally
            ' Restoring the culture in Finally keeps a failed assertion from leaving pt-PT on this
            ' thread for later tests.
            Thread.CurrentThread.CurrentCulture = antes
        End Try
    End Sub

    <Fact>
    Public Sub MisiBalanceSheetLinesKeepSixDigitsOfTheClassificationAndMarkMissingFieldsNil()
        ' Rule: the classification and block of each balance-sheet line, and their nil placeholders.
        Dim linhas As New List(Of DTOExpMISIBalanceteRubricas) From {Linha("02.02.25A"), Linha("0", "B"), Linha("02.02.10B")}
        ' Pedido() with no rubrics gives an empty request, so only the balance-sheet lines matter
        ' here.
        Dim d = Exportacao("1234", Pedido(), linhas)

        Dim l = InfoFinanceira.XMLPessoal_Financeira(d).Single().Descendants("Linha").ToList()

        ' "02.02.25A" keeps its first six digits, "020225", without the letter.
        Assert.Equal("020225", l(0).Element("ClassEconomica").Value)
        Assert.Null(l(0).Element("ClassEconomica").Attribute(Xsi + "nil"))
        ' A classification of "0" is written as nil, just like an empty one.
        Assert.Equal("true", l(1).Element("ClassEconomica").Attribute(Xsi + "nil").Value)
        ' A lettered code's letter goes out as its alinea ("02.02.10B" is 020210, alinea B0).
        Assert.Equal({"020210", "B0"}, {l(2).Element("ClassEconomica").Value, l(2).Element("Alinea").Value})
        ' Bloco, empty (nil) or given (one letter is enough), goes out before the classification.
        Assert.Equal("true", l(0).Element("Bloco").Attribute(Xsi + "nil").Value)
        ' The block letter is written as given.
        Assert.Equal("B", l(1).Element("Bloco").Value)
        ' The order Bloco, ClassEconomica, Alinea, SubAlinea is checked because the schema
        ' sequence fixes it.
        Assert.Equal({"Parcela_ou_Total", "Bloco", "ClassEconomica", "Alinea", "SubAlinea"}, l(1).Elements().Take(5).Select(Function(e) e.Name.LocalName).ToArray())
    End Sub

    <Fact>
    Public Sub BankReconciliationJsonForIgefeHoldsTheKeptAccountsWithTheirIban()
        ' Job: the bank reconciliation file for IGEFE (AgregadorExportacaoIgefe), generated only.
        Dim contas As New List(Of DTOExpRecBancariaIGEFE) From {
            New DTOExpRecBancariaIGEFE With {._DescricaoBanco = "Banco A", ._IBAN = "0035.0001-00012345", ._SaldoBancario = 1500.5, ._SaldoContabilistico = 1400, ._Comissoes = 2.5},
            New DTOExpRecBancariaIGEFE With {._DescricaoBanco = "Banco Apagado", ._IBAN = "1", ._DeleteLinha = True}}

        ' 9 March 2020 goes out as "09-03-2020". The tuple holds the error text (Item1) and the
        ' JSON bytes (Item2).
        Dim r = AgregadorExportacaoIgefe.EnviarFicheiroReconciliacaoBancaria(1, New Date(2020, 3, 9), "3.1", "1234", 2020, 3, folder, contas, "127.0.0.1", True, False)

        ' An empty error text means the file was built.
        Assert.Equal("", r.Item1)
        Dim json As String = Encoding.UTF8.GetString(r.Item2)
        Assert.Contains("""dt_ext"":""09-03-2020""", json)
        Assert.Contains("""uo"":""1234"",""ano"":2020,""periodo"":3", json)
        ' "conta" keeps only the digits of "0035.0001-00012345", and the balance goes out as a
        ' bare number.
        Assert.Contains("""banco"":""Banco A"",""conta"":""0035000100012345"",""saldo_banco"":1500.5", json)
        ' "iban" puts "PT50" in front of those digits.
        Assert.Contains("""iban"":""PT500035000100012345""", json)
        ' A line with _DeleteLinha set is left out of the file.
        Assert.DoesNotContain("Banco Apagado", json)
    End Sub

    <Fact>
    Public Sub IgefeZipEntryKeepsAccentedTextAsUtf8()
        ' Job: a JSON file added to the IGEFE zip (AgregadorExportacaoIgefe.AddAsJsonToZip), here the
        ' bank reconciliation of a bank with accented letters in its name.
        Dim contas As New List(Of DTOExpRecBancariaIGEFE) From {New DTOExpRecBancariaIGEFE With {._DescricaoBanco = "Crédito Agrícola", ._IBAN = "0045"}}
        ' GerarRecBancaria takes the date as already formatted text.
        Dim dados = AgregadorExportacaoIgefe.GerarRecBancaria(1, "09-03-2020", "3.1", "1234", 2020, 3, contas)
        ' AddAsJsonToZip is private and shared, so it is reached through reflection with no
        ' instance.
        Dim adiciona = GetType(AgregadorExportacaoIgefe).GetMethod("AddAsJsonToZip", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Static)

        Using ms As New MemoryStream()
            Using zip As New ZipOutputStream(ms)
                ' With IsStreamOwner set to False, disposing the zip stream leaves the
                ' MemoryStream open so it can be read back.
                zip.IsStreamOwner = False
                adiciona.Invoke(Nothing, {zip, dados, "ReconciliacaoBancaria.json"})
                ' Finish writes the zip's central directory, without which ZipFile could not open
                ' the archive.
                zip.Finish()
            End Using
            ' Rewinding to the start lets ZipFile read from the beginning.
            ms.Position = 0
            Using zf As New ZipFile(ms)
                Using r As New StreamReader(zf.GetInputStream(zf.GetEntry("ReconciliacaoBancaria.json")), Encoding.UTF8)
                    ' Decoding as UTF-8 and finding "Crédito Agrícola" intact shows the entry was
                    ' written in UTF-8.
                    Assert.Contains("""banco"":""Crédito Agrícola""", r.ReadToEnd())
                End Using
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub PayrollFundsRequestOtherDiscountsTotalHoldsTheManuallyRegisteredPensions()
        ' Job: the payroll funds request for IGEFE (ExpRequisicaoFundos), the totals lines only.
        Dim pensoes As New DAL.ExpRequisicaoFundos.dtoVencEntPatronaleOutrasPensoesValores(0, 0, 10, 25.5D, 0)
        Dim entidade As New List(Of DAL.ExpRequisicaoFundos.dtoVencEntPatronal) From {New DAL.ExpRequisicaoFundos.dtoVencEntPatronal(111, 3, pensoes)}
        Dim detalhe As New DAL.ExpRequisicaoFundos.dtoVencFuncFF(111, 3, 900, New List(Of DAL.ExpRequisicaoFundos.dtoVencFuncAb),
                                                                 New List(Of DAL.ExpRequisicaoFundos.dtoVencFuncDesc) From {New DAL.ExpRequisicaoFundos.dtoVencFuncDesc(7, "207", 4.5D)})
        Dim funcionarios As New List(Of DAL.ExpRequisicaoFundos.dtoVencFuncAbDesc) From {New DAL.ExpRequisicaoFundos.dtoVencFuncAbDesc(1, New List(Of DAL.ExpRequisicaoFundos.dtoVencFuncFF) From {detalhe})}

        ' This returns totals lines, each tagged with a tipo_tot.
        Dim r = New DAL.ExpRequisicaoFundos().GetP_Tot_Requisicao(3, 111, New DAL.ExpRequisicaoFundos.dtoVencExpReqFundosPessoal(entidade, funcionarios), True)

        ' Other discounts 4.50, plus the other pensions 10 and the manual ones 25.50.
        Assert.Equal(40.0, r.Single(Function(t) t.tipo_tot = "OTR").mnt_tot)
    End Sub
End Class
