' Fills generated XML transfer objects from accounting data, writes each to a file, validates that
' file against an XSD and returns the errors as text. Every CreateXML_ method reads figures
' through a separate service class and assigns them to numbered sections of a root object. It then
' serializes the object, calls ValidaXSD_SemGlobalTypes and closes Reader. Validation events reach
' ValidacaoXSD, which records a message and a line excerpt for each error. The error lists, Reader
' and the path and line-count fields are shared instance state, so calls on one instance must not
' overlap.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions.Collections

Namespace DAL.ExportacaoTribunalContas.Ano2017

 ''' <summary>
 ''' One instance holds the state of the export in progress. Each CreateXML_ method clears the error
 ''' lists before validating, so the errors of an earlier call are lost once the next call reaches
 ''' validation.
 ''' </summary>
 Public Class TribunalContasService


    ''' <summary>
    ''' XML reader over the written file. ValidaXSD_SemGlobalTypes creates it and ValidacaoXSD reads
    ''' its current line number; callers close it after validation returns.
    ''' </summary>
    Private Reader As XmlTextReader
    ''' <summary>
    ''' Path of the file just written. ValidacaoXSD rereads this file to build the excerpt around
    ''' each error, so it must be set before validation starts.
    ''' </summary>
    Private CaminhoFicheiroXML As String = ""
    ''' <summary>
    ''' One message per recorded validation error; entry i pairs with entry i of ListaErrosComXml.
    ''' </summary>
    Private ListaErros As New List(Of String)
    ''' <summary>
    ''' Excerpt of the written XML around each error, with the failing line wrapped in ##. Both the
    ''' validation loop and the handler compare its count with the cap of 20.
    ''' </summary>
    Private ListaErrosComXml As New List(Of String)
    ''' <summary>
    ''' How many lines before the error line the excerpt starts. Each CreateXML_ method sets it to
    ''' 10 before validating; the number of lines after the error is fixed at 10 inside
    ''' ValidacaoXSD.
    ''' </summary>
    Private NumeroLinhasParaErrosXML As Integer = 0

    ''' <summary>
    ''' Maps current-year and previous-year cost and proceeds figures into an m3107 root, writes it
    ''' to CaminhoFicheiro, validates it against CaminhoXSD and returns the formatted errors. An
    ''' empty string means none were recorded. Values read directly from Dresultados are rounded to
    ''' two decimals with AwayFromZero, so 12.345 becomes 12.35 and -12.345 becomes -12.35.
    ''' </summary>
    Public Function CreateXML_MapaDemonstracaoResultados(Dresultados As DTODemoResultadosPOC, _
                                                   CaminhoFicheiro As String, _
                                                   CaminhoXSD As String, _
                                                   AnoCivil As Integer) As String

        ' Qualified with Global because the unqualified name TribunalContasService would resolve
        ' to this Ano2017 class; the figures come from the class of that name in the DAL
        ' namespace.
        Dim Service As New Global.ContabilidadeDAL.DAL.TribunalContasService
        ' Both fields must be set before validation, since ValidacaoXSD reads them while it builds
        ' excerpts.
        CaminhoFicheiroXML = CaminhoFicheiro
        NumeroLinhasParaErrosXML = 10

        ' Each section object is created before its fields are set; assigning a field on a section
        ' that is still Nothing would throw NullReferenceException.
        Dim x As New TribunalContasDtos.Ano2017.m3107

        '###DEMOSTRECAO DE RESULTADOS###
        x.s4259 = New TribunalContasDtos.Ano2017.m3107S4259

        ' Each field here receives the service's current-year cost figure for one account code
        ' string.
        x.s4259.c1436 = Service.GetValorDResultadosCustos(Dresultados, "61")
        x.s4259.c1438 = Service.GetValorDResultadosCustos(Dresultados, "62")
        ' c1439 adds two separate lookups, 641 and 642; c1000102 below builds on this sum, so
        ' c1439 must be assigned first.
        x.s4259.c1439 = Service.GetValorDResultadosCustos(Dresultados, "641") + Service.GetValorDResultadosCustos(Dresultados, "642")
        x.s4259.c1442 = Service.GetValorDResultadosCustos(Dresultados, "66")
        x.s4259.c1443 = Service.GetValorDResultadosCustos(Dresultados, "67")
        x.s4259.c1444 = Service.GetValorDResultadosCustos(Dresultados, "63")
        x.s4259.c1445 = Service.GetValorDResultadosCustos(Dresultados, "65")
        x.s4259.c1446 = Service.GetValorDResultadosCustos(Dresultados, "68")
        x.s4259.c1447 = Service.GetValorDResultadosCustos(Dresultados, "69")
        x.s4259.c1448 = Service.GetValorDResultadosCustos(Dresultados, "88")
        ' c1985 and c1986 bypass the service and read _ValorAno of the first _Custos entry for
        ' account 61 with _TipoRegisto 1 or 2. Such an entry must exist, because the property is
        ' read straight from the Find result.
        x.s4259.c1985 = Math.Round(CDec(Dresultados._Custos.Find(Function(x1) x1._ContaPOC = "61" And x1._TipoRegisto = "1")._ValorAno), 2, MidpointRounding.AwayFromZero)
        x.s4259.c1986 = Math.Round(CDec(Dresultados._Custos.Find(Function(x1) x1._ContaPOC = "61" And x1._TipoRegisto = "2")._ValorAno), 2, MidpointRounding.AwayFromZero)
        ' Sums _ValorAno over every _Custos entry whose _ContaPOC is one of 643 to 648, converting
        ' each with CDec, then rounds the total once. With no matching entry the sum is 0.
        x.s4259.c1000101 = Math.Round(Dresultados._Custos.FindAll(Function(x1) x1._ContaPOC.IsIn("643", "644", "645", "646", "647", "648")).Sum(Function(x1) CDec(x1._ValorAno)), 2, MidpointRounding.AwayFromZero)
        ' Example: 641 = 100.00 and 642 = 50.00 give c1439 = 150.00; entries for 643 and 645 of
        ' 10.004 and 15.001 sum to 25.005, rounded to 25.01, so c1000102 = 175.01.
        x.s4259.c1000102 = x.s4259.c1439 + x.s4259.c1000101
        ' c1000103 to c1000105 are service totals for record type letters A, C and E; s4263 below
        ' subtracts them from the proceeds totals of types B, D and F.
        x.s4259.c1000103 = Service.GetValorDResultadosCustosTipoReg(Dresultados, "A")
        x.s4259.c1000104 = Service.GetValorDResultadosCustosTipoReg(Dresultados, "C")
        x.s4259.c1000105 = Service.GetValorDResultadosCustosTipoReg(Dresultados, "E")
        ' c1000106 is built from two fields assigned above, so changing how c1000105 or c1448 is
        ' obtained changes it too.
        x.s4259.c1000106 = Math.Round(x.s4259.c1000105 + x.s4259.c1448, 2, MidpointRounding.AwayFromZero)

        x.s4260 = New TribunalContasDtos.Ano2017.m3107S4260
        ' Proceeds use the parallel service methods with account codes of the 7x group.
        x.s4260.c1452 = Service.GetValorDResultadosProveitos(Dresultados, "72")
        x.s4260.c1454 = Service.GetValorDResultadosProveitos(Dresultados, "75")
        x.s4260.c1455 = Service.GetValorDResultadosProveitos(Dresultados, "73")
        x.s4260.c1457 = Service.GetValorDResultadosProveitos(Dresultados, "76")
        x.s4260.c1458 = Service.GetValorDResultadosProveitos(Dresultados, "78")
        x.s4260.c1459 = Service.GetValorDResultadosProveitos(Dresultados, "79")
        ' Reads the first _Proveitos entry with account 72 and _TipoRegisto 4 directly, like the
        ' account 61 cost lookups; that entry must exist.
        x.s4260.c1867 = Math.Round(CDec(Dresultados._Proveitos.Find(Function(x1) x1._ContaPOC = "72" And x1._TipoRegisto = "4")._ValorAno), 2, MidpointRounding.AwayFromZero)
        x.s4260.c2065 = Service.GetValorDResultadosProveitos(Dresultados, "711")
        ' c2066 is written as a fixed 0.
        x.s4260.c2066 = 0
        x.s4260.c2067 = Service.GetValorDResultadosProveitos(Dresultados, "712")
        ' Account 71 is fetched on its own, besides its sub-accounts 711 and 712 in c2065 and
        ' c2067; no total is computed here from those parts.
        x.s4260.c2068 = Service.GetValorDResultadosProveitos(Dresultados, "71")
        x.s4260.c2069 = Service.GetValorDResultadosProveitos(Dresultados, "74")
        x.s4260.c2070 = Service.GetValorDResultadosProveitos(Dresultados, "741")

        ' c2071 adds 742 and 743, while 741 and the whole of 74 keep separate fields.
        x.s4260.c2071 = Service.GetValorDResultadosProveitos(Dresultados, "742") + Service.GetValorDResultadosProveitos(Dresultados, "743")
        ' Proceeds totals per type letter B, D and F, which feed the differences in s4263.
        x.s4260.c2072 = Service.GetValorDResultadosProveitosTipoReg(Dresultados, "B")
        x.s4260.c2073 = Service.GetValorDResultadosProveitosTipoReg(Dresultados, "D")
        x.s4260.c2074 = Service.GetValorDResultadosProveitosTipoReg(Dresultados, "F")
        x.s4261 = New TribunalContasDtos.Ano2017.m3107S4261
        ' Previous-year costs mirror s4259 using _ValorAnoAnterior and the AnoAnterior service
        ' methods. The field numbers differ, so a change in one section has to be copied to the
        ' other by meaning, not by field name.
        x.s4261.c1995 = Math.Round(CDec(Dresultados._Custos.Find(Function(x1) x1._ContaPOC = "61" And x1._TipoRegisto = "1")._ValorAnoAnterior), 2, MidpointRounding.AwayFromZero)
        x.s4261.c1996 = Math.Round(CDec(Dresultados._Custos.Find(Function(x1) x1._ContaPOC = "61" And x1._TipoRegisto = "2")._ValorAnoAnterior), 2, MidpointRounding.AwayFromZero)
        x.s4261.c1997 = Service.GetValorDResultadosAnoAnteriorCustos(Dresultados, "62")
        x.s4261.c1998 = Service.GetValorDResultadosAnoAnteriorCustos(Dresultados, "641") + Service.GetValorDResultadosAnoAnteriorCustos(Dresultados, "642")
        x.s4261.c2000 = Service.GetValorDResultadosAnoAnteriorCustos(Dresultados, "63")
        x.s4261.c2001 = Service.GetValorDResultadosAnoAnteriorCustos(Dresultados, "66")
        x.s4261.c2002 = Service.GetValorDResultadosAnoAnteriorCustos(Dresultados, "67")
        x.s4261.c2003 = Service.GetValorDResultadosAnoAnteriorCustos(Dresultados, "65")
        x.s4261.c2005 = Service.GetValorDResultadosAnoAnteriorCustos(Dresultados, "68")
        x.s4261.c2007 = Service.GetValorDResultadosAnoAnteriorCustos(Dresultados, "69")
        x.s4261.c2009 = Service.GetValorDResultadosAnoAnteriorCustos(Dresultados, "88")
        ' Account 61 as a whole is placed last in this section, while c1995 and c1996 above split
        ' it by _TipoRegisto 1 and 2.
        x.s4261.c1000115 = Service.GetValorDResultadosAnoAnteriorCustos(Dresultados, "61")

        ' Same sum over 643 to 648 as c1000101, using previous-year values. c1000116 below adds it
        ' to c1998, so it must be assigned first.
        x.s4261.c1000117 = Math.Round(Dresultados._Custos.FindAll(Function(x1) x1._ContaPOC.IsIn("643", "644", "645", "646", "647", "648")).Sum(Function(x1) CDec(x1._ValorAnoAnterior)), 2, MidpointRounding.AwayFromZero)
        x.s4261.c1000116 = x.s4261.c1998 + x.s4261.c1000117
        ' Previous-year totals per type A, C and E; c1000120 also feeds the rounding step below.
        x.s4261.c1000118 = Service.GetValorDResultadosAnoAnteriorCustosTipoReg(Dresultados, "A")
        x.s4261.c1000119 = Service.GetValorDResultadosAnoAnteriorCustosTipoReg(Dresultados, "C")
        x.s4261.c1000120 = Service.GetValorDResultadosAnoAnteriorCustosTipoReg(Dresultados, "E")
        ' Adds the previous-year type-E cost total to account 88. Rounding goes through UtilService.Arredonda,
        ' not the Math.Round with AwayFromZero used elsewhere in this method.
        x.s4261.c1000121 = UtilService.Arredonda(x.s4261.c1000120 + x.s4261.c2009, 2)
        ' Previous-year proceeds mirror s4260; c2083 is a fixed 0 like c2066.
        x.s4262 = New TribunalContasDtos.Ano2017.m3107S4262
        x.s4262.c2014 = Service.GetValorDResultadosAnoAnteriorProveitos(Dresultados, "72")
        x.s4262.c2015 = Math.Round(CDec(Dresultados._Proveitos.Find(Function(x1) x1._ContaPOC = "72" And x1._TipoRegisto = "4")._ValorAnoAnterior), 2, MidpointRounding.AwayFromZero)
        x.s4262.c2016 = Service.GetValorDResultadosAnoAnteriorProveitos(Dresultados, "75")
        x.s4262.c2017 = Service.GetValorDResultadosAnoAnteriorProveitos(Dresultados, "73")
        x.s4262.c2019 = Service.GetValorDResultadosAnoAnteriorProveitos(Dresultados, "76")
        x.s4262.c2021 = Service.GetValorDResultadosAnoAnteriorProveitos(Dresultados, "78")
        x.s4262.c2023 = Service.GetValorDResultadosAnoAnteriorProveitos(Dresultados, "79")
        x.s4262.c2082 = Service.GetValorDResultadosAnoAnteriorProveitos(Dresultados, "711")
        x.s4262.c2083 = 0
        x.s4262.c2084 = Service.GetValorDResultadosAnoAnteriorProveitos(Dresultados, "712")
        x.s4262.c2085 = Service.GetValorDResultadosAnoAnteriorProveitos(Dresultados, "71")
        x.s4262.c2086 = Service.GetValorDResultadosAnoAnteriorProveitos(Dresultados, "741")
        x.s4262.c2087 = Service.GetValorDResultadosAnoAnteriorProveitos(Dresultados, "742") + Service.GetValorDResultadosAnoAnteriorProveitos(Dresultados, "743")
        x.s4262.c2088 = Service.GetValorDResultadosAnoAnteriorProveitos(Dresultados, "74")
        x.s4262.c2089 = Service.GetValorDResultadosAnoAnteriorProveitosTipoReg(Dresultados, "B")
        x.s4262.c2090 = Service.GetValorDResultadosAnoAnteriorProveitosTipoReg(Dresultados, "D")
        x.s4262.c2091 = Service.GetValorDResultadosAnoAnteriorProveitosTipoReg(Dresultados, "F")
        x.s4263 = New TribunalContasDtos.Ano2017.m3107S4263
        ' s4263 holds proceeds minus costs for paired record types: B minus A, D minus C and F
        ' minus E, first for the current year and then for the previous year. It reads sections
        ' filled above, so it must stay after them.
        x.s4263.c1000107 = x.s4260.c2072 - x.s4259.c1000103
        ' Subtracts the B-minus-A difference from the D-minus-C difference. Example: B = 500, A =
        ' 300, D = 800, C = 600 gives (800 - 500) - (600 - 300) = 0, while c1000107 = 200 and
        ' c1000109 = 200.
        x.s4263.c1000108 = (x.s4260.c2073 - x.s4260.c2072) - (x.s4259.c1000104 - x.s4259.c1000103)
        x.s4263.c1000109 = x.s4260.c2073 - x.s4259.c1000104
        x.s4263.c1000110 = x.s4260.c2074 - x.s4259.c1000105
        ' Same four differences for the previous year, taken from s4262 and s4261.
        x.s4263.c1000111 = x.s4262.c2089 - x.s4261.c1000118
        x.s4263.c1000112 = (x.s4262.c2090 - x.s4262.c2089) - (x.s4261.c1000119 - x.s4261.c1000118)
        x.s4263.c1000113 = x.s4262.c2090 - x.s4261.c1000119
        x.s4263.c1000114 = x.s4262.c2091 - x.s4261.c1000120


        ' XmlSerializer derives the XML shape from the public members and attributes of m3107.
        Dim s As XmlSerializer = New XmlSerializer(GetType(TribunalContasDtos.Ano2017.m3107))
        ' The Using block closes the writer before validation, so the file is complete on disk
        ' when the validator and ValidacaoXSD open it. StreamWriter overwrites any existing file
        ' at the path.
        Using xmlstream As StreamWriter = New StreamWriter(CaminhoFicheiro)
            s.Serialize(xmlstream, x)
        End Using

        ' Clearing both lists together keeps them index-aligned; without this, entries from an
        ' earlier export would be reported again.
        ListaErros.Clear()
        ListaErrosComXml.Clear()
        ' The Boolean result is not read; the outcome is whatever the handler left in the two
        ' lists.
        Me.ValidaXSD_SemGlobalTypes(CaminhoFicheiro, CaminhoXSD)
        ' Closes the reader that validation leaves open. If validation threw, the exception
        ' propagates before this line, and ValidaXSD_SemGlobalTypes has already closed Reader
        ' itself.
        Me.Reader.Close()

        ' Each error becomes " » ERRO : " plus the message, a line break, the excerpt and a blank
        ' line. At most 20 errors are reported.
        Dim StrErros As String = ""
        For i = 0 To ListaErros.Count - 1
            StrErros &= " » ERRO : " & ListaErros(i) & vbNewLine & ListaErrosComXml(i) & vbNewLine & vbNewLine
        Next

        Return StrErros
    End Function
    ''' <summary>
    ''' Follows the same serialize-and-validate path as the results map, for an m3108 root with four
    ''' sections. Each section is filled from one service method over largely the same set of
    ''' account keys.
    ''' </summary>
    Public Function CreateXML_MapaBalancoAtivo(Balanco As DTOBalancoPOC, _
                                                   CaminhoFicheiro As String, _
                                                   CaminhoXSD As String, _
                                                   AnoCivil As Integer) As String
        Dim Service As New Global.ContabilidadeDAL.DAL.TribunalContasService
      
        CaminhoFicheiroXML = CaminhoFicheiro
        NumeroLinhasParaErrosXML = 10


        Dim x As New TribunalContasDtos.Ano2017.m3108

        ' s4274 calls GetTotalBalancoAtivoAno for each key. The sections below repeat most keys
        ' with their own service methods, so adding a key usually means adding a field in each
        ' section.
        x.s4274 = New TribunalContasDtos.Ano2017.m3108S4274
        x.s4274.c1512 = Service.GetTotalBalancoAtivoAno(Balanco, "421")
        x.s4274.c1513 = Service.GetTotalBalancoAtivoAno(Balanco, "422")
        x.s4274.c1514 = Service.GetTotalBalancoAtivoAno(Balanco, "423")
        x.s4274.c1515 = Service.GetTotalBalancoAtivoAno(Balanco, "424")
        x.s4274.c1516 = Service.GetTotalBalancoAtivoAno(Balanco, "425")
        x.s4274.c1518 = Service.GetTotalBalancoAtivoAno(Balanco, "426")
        x.s4274.c1519 = Service.GetTotalBalancoAtivoAno(Balanco, "427")
        ' Keys like "429 + 435" and "2811 + 2821" are passed as one string, spaces and plus sign
        ' included; any combining of the two accounts is left to the service.
        x.s4274.c1520 = Service.GetTotalBalancoAtivoAno(Balanco, "429 + 435")
        x.s4274.c1521 = Service.GetTotalBalancoAtivoAno(Balanco, "442")
        x.s4274.c1522 = Service.GetTotalBalancoAtivoAno(Balanco, "448")
        x.s4274.c1523 = Service.GetTotalBalancoAtivoAno(Balanco, "211")
        x.s4274.c1527 = Service.GetTotalBalancoAtivoAno(Balanco, "2811 + 2821")
        x.s4274.c1528 = Service.GetTotalBalancoAtivoAno(Balanco, "229")
        x.s4274.c1529 = Service.GetTotalBalancoAtivoAno(Balanco, "24")
        x.s4274.c1531 = Service.GetTotalBalancoAtivoAno(Balanco, "153")
        x.s4274.c1532 = Service.GetTotalBalancoAtivoAno(Balanco, "12")
        x.s4274.c1533 = Service.GetTotalBalancoAtivoAno(Balanco, "11")
        x.s4274.c1534 = Service.GetTotalBalancoAtivoAno(Balanco, "271")
        x.s4274.c1535 = Service.GetTotalBalancoAtivoAno(Balanco, "272")
        x.s4274.c1577 = Service.GetTotalBalancoAtivoAno(Balanco, "213")
        x.s4274.c1580 = Service.GetTotalBalancoAtivoAno(Balanco, "251")
        x.s4274.c1581 = Service.GetTotalBalancoAtivoAno(Balanco, "2619")
        x.s4274.c1582 = Service.GetTotalBalancoAtivoAno(Balanco, "13")
        x.s4274.c1583 = Service.GetTotalBalancoAtivoAno(Balanco, "151")
        x.s4274.c1584 = Service.GetTotalBalancoAtivoAno(Balanco, "152")
        x.s4274.c1585 = Service.GetTotalBalancoAtivoAno(Balanco, "159")
        x.s4274.c1586 = Service.GetTotalBalancoAtivoAno(Balanco, "18")
        x.s4274.c1587 = Service.GetTotalBalancoAtivoAno(Balanco, "451")
        x.s4274.c1588 = Service.GetTotalBalancoAtivoAno(Balanco, "452")
        x.s4274.c1589 = Service.GetTotalBalancoAtivoAno(Balanco, "453")
        x.s4274.c1590 = Service.GetTotalBalancoAtivoAno(Balanco, "454")
        x.s4274.c1591 = Service.GetTotalBalancoAtivoAno(Balanco, "455")
        x.s4274.c1592 = Service.GetTotalBalancoAtivoAno(Balanco, "459")
        x.s4274.c1593 = Service.GetTotalBalancoAtivoAno(Balanco, "445")
        x.s4274.c1594 = Service.GetTotalBalancoAtivoAno(Balanco, "446")
        x.s4274.c1595 = Service.GetTotalBalancoAtivoAno(Balanco, "431")
        x.s4274.c1596 = Service.GetTotalBalancoAtivoAno(Balanco, "432")
        x.s4274.c1597 = Service.GetTotalBalancoAtivoAno(Balanco, "433")
        x.s4274.c1598 = Service.GetTotalBalancoAtivoAno(Balanco, "443")
        x.s4274.c1599 = Service.GetTotalBalancoAtivoAno(Balanco, "449")
        x.s4274.c1600 = Service.GetTotalBalancoAtivoAno(Balanco, "411")
        x.s4274.c1601 = Service.GetTotalBalancoAtivoAno(Balanco, "412")
        x.s4274.c1602 = Service.GetTotalBalancoAtivoAno(Balanco, "414")
        x.s4274.c1603 = Service.GetTotalBalancoAtivoAno(Balanco, "415")
        x.s4274.c1604 = Service.GetTotalBalancoAtivoAno(Balanco, "441")
        x.s4274.c1605 = Service.GetTotalBalancoAtivoAno(Balanco, "447")
        x.s4274.c1606 = Service.GetTotalBalancoAtivoAno(Balanco, "36")
        x.s4274.c1607 = Service.GetTotalBalancoAtivoAno(Balanco, "35")
        x.s4274.c1608 = Service.GetTotalBalancoAtivoAno(Balanco, "34")
        x.s4274.c1609 = Service.GetTotalBalancoAtivoAno(Balanco, "33")
        x.s4274.c1610 = Service.GetTotalBalancoAtivoAno(Balanco, "32")
        x.s4274.c1611 = Service.GetTotalBalancoAtivoAno(Balanco, "37")
        ' c1612 is a fixed 0, as are the matching c1676, c1733 and c2163 in the other sections.
        x.s4274.c1612 = 0
        x.s4274.c2214 = Service.GetTotalBalancoAtivoAno(Balanco, "26")
        x.s4274.c2231 = Service.GetTotalBalancoAtivoAno(Balanco, "212")
        x.s4274.c2235 = Service.GetTotalBalancoAtivoAno(Balanco, "214")
        x.s4274.c2239 = Service.GetTotalBalancoAtivoAno(Balanco, "218")

        ' s4275 calls GetTotalBalancoAtivoAmortProvisoesAno for the same keys as s4274, in a
        ' different order.
        x.s4275 = New TribunalContasDtos.Ano2017.m3108S4275
        x.s4275.c1641 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "451")
        x.s4275.c1642 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "452")
        x.s4275.c1643 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "453")
        x.s4275.c1644 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "454")
        x.s4275.c1645 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "455")
        x.s4275.c1646 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "459")
        x.s4275.c1647 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "445")
        x.s4275.c1648 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "446")
        x.s4275.c1649 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "431")
        x.s4275.c1650 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "432")
        x.s4275.c1651 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "433")
        x.s4275.c1652 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "443")
        x.s4275.c1653 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "449")
        x.s4275.c1654 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "421")
        x.s4275.c1655 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "422")
        x.s4275.c1656 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "423")
        x.s4275.c1657 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "424")
        x.s4275.c1658 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "425")
        x.s4275.c1659 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "426")
        x.s4275.c1660 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "427")
        x.s4275.c1661 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "429 + 435")
        x.s4275.c1662 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "442")
        x.s4275.c1663 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "448")
        x.s4275.c1664 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "411")
        x.s4275.c1665 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "412")
        x.s4275.c1666 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "414")
        x.s4275.c1667 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "415")
        x.s4275.c1668 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "441")
        x.s4275.c1669 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "447")
        x.s4275.c1670 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "36")
        x.s4275.c1671 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "35")
        x.s4275.c1672 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "34")
        x.s4275.c1673 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "33")
        x.s4275.c1674 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "32")
        x.s4275.c1675 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "37")
        x.s4275.c1676 = 0
        x.s4275.c1677 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "2811 + 2821")
        x.s4275.c1678 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "211")
        x.s4275.c1680 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "213")
        x.s4275.c1683 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "251")
        x.s4275.c1684 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "229")
        x.s4275.c1685 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "2619")
        x.s4275.c1686 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "24")
        x.s4275.c1688 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "151")
        x.s4275.c1689 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "152")
        x.s4275.c1690 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "153")
        x.s4275.c1691 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "159")
        x.s4275.c1692 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "18")
        x.s4275.c1693 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "13")
        x.s4275.c1694 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "12")
        x.s4275.c1695 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "11")
        x.s4275.c1696 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "271")
        x.s4275.c1697 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "272")
        x.s4275.c2215 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "26")
        x.s4275.c2232 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "212")
        x.s4275.c2236 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "214")
        x.s4275.c2240 = Service.GetTotalBalancoAtivoAmortProvisoesAno(Balanco, "218")


        ' s4276 and s4277 are created from TribunalContasDtos types outside its Ano2017 namespace,
        ' unlike s4274 and s4275.
        x.s4276 = New TribunalContasDtos.m3108S4276
        ' s4276 calls GetTotalBalancoAtivoLiquido with False, and s4277 repeats the keys with
        ' True; the flag is the only difference between the two sections' calls.
        x.s4276.c1698 = Service.GetTotalBalancoAtivoLiquido(Balanco, "451", False)
        x.s4276.c1699 = Service.GetTotalBalancoAtivoLiquido(Balanco, "452", False)
        x.s4276.c1700 = Service.GetTotalBalancoAtivoLiquido(Balanco, "453", False)
        x.s4276.c1701 = Service.GetTotalBalancoAtivoLiquido(Balanco, "454", False)
        x.s4276.c1702 = Service.GetTotalBalancoAtivoLiquido(Balanco, "455", False)
        x.s4276.c1703 = Service.GetTotalBalancoAtivoLiquido(Balanco, "459", False)
        x.s4276.c1704 = Service.GetTotalBalancoAtivoLiquido(Balanco, "445", False)
        x.s4276.c1705 = Service.GetTotalBalancoAtivoLiquido(Balanco, "446", False)
        x.s4276.c1706 = Service.GetTotalBalancoAtivoLiquido(Balanco, "431", False)
        x.s4276.c1707 = Service.GetTotalBalancoAtivoLiquido(Balanco, "432", False)
        x.s4276.c1708 = Service.GetTotalBalancoAtivoLiquido(Balanco, "433", False)
        x.s4276.c1709 = Service.GetTotalBalancoAtivoLiquido(Balanco, "443", False)
        x.s4276.c1710 = Service.GetTotalBalancoAtivoLiquido(Balanco, "449", False)
        x.s4276.c1711 = Service.GetTotalBalancoAtivoLiquido(Balanco, "421", False)
        x.s4276.c1712 = Service.GetTotalBalancoAtivoLiquido(Balanco, "422", False)
        x.s4276.c1713 = Service.GetTotalBalancoAtivoLiquido(Balanco, "423", False)
        x.s4276.c1714 = Service.GetTotalBalancoAtivoLiquido(Balanco, "424", False)
        x.s4276.c1715 = Service.GetTotalBalancoAtivoLiquido(Balanco, "425", False)
        x.s4276.c1716 = Service.GetTotalBalancoAtivoLiquido(Balanco, "426", False)
        x.s4276.c1717 = Service.GetTotalBalancoAtivoLiquido(Balanco, "427", False)
        x.s4276.c1718 = Service.GetTotalBalancoAtivoLiquido(Balanco, "429 + 435", False)
        x.s4276.c1719 = Service.GetTotalBalancoAtivoLiquido(Balanco, "442", False)
        x.s4276.c1720 = Service.GetTotalBalancoAtivoLiquido(Balanco, "448", False)
        x.s4276.c1721 = Service.GetTotalBalancoAtivoLiquido(Balanco, "411", False)
        x.s4276.c1722 = Service.GetTotalBalancoAtivoLiquido(Balanco, "412", False)
        x.s4276.c1723 = Service.GetTotalBalancoAtivoLiquido(Balanco, "414", False)
        x.s4276.c1724 = Service.GetTotalBalancoAtivoLiquido(Balanco, "415", False)
        x.s4276.c1725 = Service.GetTotalBalancoAtivoLiquido(Balanco, "441", False)
        x.s4276.c1726 = Service.GetTotalBalancoAtivoLiquido(Balanco, "447", False)
        x.s4276.c1727 = Service.GetTotalBalancoAtivoLiquido(Balanco, "36", False)
        x.s4276.c1728 = Service.GetTotalBalancoAtivoLiquido(Balanco, "35", False)
        x.s4276.c1729 = Service.GetTotalBalancoAtivoLiquido(Balanco, "34", False)
        x.s4276.c1730 = Service.GetTotalBalancoAtivoLiquido(Balanco, "33", False)
        x.s4276.c1731 = Service.GetTotalBalancoAtivoLiquido(Balanco, "32", False)
        x.s4276.c1732 = Service.GetTotalBalancoAtivoLiquido(Balanco, "37", False)
        x.s4276.c1733 = (0)
        x.s4276.c1734 = Service.GetTotalBalancoAtivoLiquido(Balanco, "2811 + 2821", False)
        x.s4276.c1735 = Service.GetTotalBalancoAtivoLiquido(Balanco, "211", False)
        x.s4276.c1737 = Service.GetTotalBalancoAtivoLiquido(Balanco, "213", False)
        x.s4276.c1740 = Service.GetTotalBalancoAtivoLiquido(Balanco, "251", False)
        x.s4276.c1741 = Service.GetTotalBalancoAtivoLiquido(Balanco, "229", False)
        x.s4276.c1742 = Service.GetTotalBalancoAtivoLiquido(Balanco, "2619", False)
        x.s4276.c1743 = Service.GetTotalBalancoAtivoLiquido(Balanco, "24", False)
        x.s4276.c1745 = Service.GetTotalBalancoAtivoLiquido(Balanco, "151", False)
        x.s4276.c1746 = Service.GetTotalBalancoAtivoLiquido(Balanco, "152", False)
        x.s4276.c1747 = Service.GetTotalBalancoAtivoLiquido(Balanco, "153", False)
        x.s4276.c1748 = Service.GetTotalBalancoAtivoLiquido(Balanco, "159", False)
        x.s4276.c1749 = Service.GetTotalBalancoAtivoLiquido(Balanco, "18", False)
        x.s4276.c1750 = Service.GetTotalBalancoAtivoLiquido(Balanco, "13", False)
        x.s4276.c1751 = Service.GetTotalBalancoAtivoLiquido(Balanco, "12", False)
        x.s4276.c1752 = Service.GetTotalBalancoAtivoLiquido(Balanco, "11", False)
        x.s4276.c1753 = Service.GetTotalBalancoAtivoLiquido(Balanco, "271", False)
        x.s4276.c1754 = Service.GetTotalBalancoAtivoLiquido(Balanco, "272", False)
        x.s4276.c2216 = Service.GetTotalBalancoAtivoLiquido(Balanco, "26", False)
        x.s4276.c2233 = Service.GetTotalBalancoAtivoLiquido(Balanco, "212", False)
        x.s4276.c2237 = Service.GetTotalBalancoAtivoLiquido(Balanco, "214", False)
        x.s4276.c2241 = Service.GetTotalBalancoAtivoLiquido(Balanco, "218", False)


        x.s4277 = New TribunalContasDtos.m3108S4277
        ' Key 218 leads this section in c1000132, whereas in s4274 to s4276 it is the last field
        ' assigned.
        x.s4277.c1000132 = Service.GetTotalBalancoAtivoLiquido(Balanco, "218", True)


        x.s4277.c2128 = Service.GetTotalBalancoAtivoLiquido(Balanco, "451", True)
        x.s4277.c2129 = Service.GetTotalBalancoAtivoLiquido(Balanco, "452", True)
        x.s4277.c2130 = Service.GetTotalBalancoAtivoLiquido(Balanco, "453", True)
        x.s4277.c2131 = Service.GetTotalBalancoAtivoLiquido(Balanco, "454", True)
        x.s4277.c2132 = Service.GetTotalBalancoAtivoLiquido(Balanco, "455", True)
        x.s4277.c2133 = Service.GetTotalBalancoAtivoLiquido(Balanco, "459", True)
        x.s4277.c2134 = Service.GetTotalBalancoAtivoLiquido(Balanco, "445", True)
        x.s4277.c2135 = Service.GetTotalBalancoAtivoLiquido(Balanco, "446", True)
        x.s4277.c2136 = Service.GetTotalBalancoAtivoLiquido(Balanco, "431", True)
        x.s4277.c2137 = Service.GetTotalBalancoAtivoLiquido(Balanco, "432", True)
        x.s4277.c2138 = Service.GetTotalBalancoAtivoLiquido(Balanco, "433", True)
        x.s4277.c2139 = Service.GetTotalBalancoAtivoLiquido(Balanco, "443", True)
        x.s4277.c2140 = Service.GetTotalBalancoAtivoLiquido(Balanco, "449", True)
        x.s4277.c2141 = Service.GetTotalBalancoAtivoLiquido(Balanco, "421", True)
        x.s4277.c2142 = Service.GetTotalBalancoAtivoLiquido(Balanco, "422", True)
        x.s4277.c2143 = Service.GetTotalBalancoAtivoLiquido(Balanco, "423", True)
        x.s4277.c2144 = Service.GetTotalBalancoAtivoLiquido(Balanco, "424", True)
        x.s4277.c2145 = Service.GetTotalBalancoAtivoLiquido(Balanco, "425", True)
        x.s4277.c2146 = Service.GetTotalBalancoAtivoLiquido(Balanco, "426", True)
        x.s4277.c2147 = Service.GetTotalBalancoAtivoLiquido(Balanco, "427", True)
        x.s4277.c2148 = Service.GetTotalBalancoAtivoLiquido(Balanco, "429 + 435", True)
        x.s4277.c2149 = Service.GetTotalBalancoAtivoLiquido(Balanco, "442", True)
        x.s4277.c2150 = Service.GetTotalBalancoAtivoLiquido(Balanco, "448", True)
        x.s4277.c2151 = Service.GetTotalBalancoAtivoLiquido(Balanco, "411", True)
        x.s4277.c2152 = Service.GetTotalBalancoAtivoLiquido(Balanco, "412", True)
        x.s4277.c2153 = Service.GetTotalBalancoAtivoLiquido(Balanco, "414", True)
        x.s4277.c2154 = Service.GetTotalBalancoAtivoLiquido(Balanco, "415", True)
        x.s4277.c2155 = Service.GetTotalBalancoAtivoLiquido(Balanco, "441", True)
        x.s4277.c2156 = Service.GetTotalBalancoAtivoLiquido(Balanco, "447", True)
        x.s4277.c2157 = Service.GetTotalBalancoAtivoLiquido(Balanco, "36", True)
        x.s4277.c2158 = Service.GetTotalBalancoAtivoLiquido(Balanco, "35", True)
        x.s4277.c2159 = Service.GetTotalBalancoAtivoLiquido(Balanco, "34", True)
        x.s4277.c2160 = Service.GetTotalBalancoAtivoLiquido(Balanco, "33", True)
        x.s4277.c2161 = Service.GetTotalBalancoAtivoLiquido(Balanco, "32", True)
        x.s4277.c2162 = Service.GetTotalBalancoAtivoLiquido(Balanco, "37", True)
        x.s4277.c2163 = (0)
        x.s4277.c2164 = Service.GetTotalBalancoAtivoLiquido(Balanco, "2811 + 2821", True)
        x.s4277.c2165 = Service.GetTotalBalancoAtivoLiquido(Balanco, "211", True)
        x.s4277.c2167 = Service.GetTotalBalancoAtivoLiquido(Balanco, "213", True)
        x.s4277.c2170 = Service.GetTotalBalancoAtivoLiquido(Balanco, "251", True)
        x.s4277.c2171 = Service.GetTotalBalancoAtivoLiquido(Balanco, "229", True)
        x.s4277.c2172 = Service.GetTotalBalancoAtivoLiquido(Balanco, "2619", True)
        x.s4277.c2173 = Service.GetTotalBalancoAtivoLiquido(Balanco, "24", True)
        x.s4277.c2175 = Service.GetTotalBalancoAtivoLiquido(Balanco, "151", True)
        x.s4277.c2176 = Service.GetTotalBalancoAtivoLiquido(Balanco, "152", True)
        x.s4277.c2177 = Service.GetTotalBalancoAtivoLiquido(Balanco, "153", True)
        x.s4277.c2178 = Service.GetTotalBalancoAtivoLiquido(Balanco, "159", True)
        x.s4277.c2179 = Service.GetTotalBalancoAtivoLiquido(Balanco, "18", True)
        x.s4277.c2180 = Service.GetTotalBalancoAtivoLiquido(Balanco, "13", True)
        x.s4277.c2181 = Service.GetTotalBalancoAtivoLiquido(Balanco, "12", True)
        x.s4277.c2182 = Service.GetTotalBalancoAtivoLiquido(Balanco, "11", True)
        x.s4277.c2183 = Service.GetTotalBalancoAtivoLiquido(Balanco, "271", True)
        x.s4277.c2184 = Service.GetTotalBalancoAtivoLiquido(Balanco, "272", True)
        x.s4277.c2217 = Service.GetTotalBalancoAtivoLiquido(Balanco, "26", True)
        x.s4277.c2234 = Service.GetTotalBalancoAtivoLiquido(Balanco, "212", True)
        x.s4277.c2238 = Service.GetTotalBalancoAtivoLiquido(Balanco, "214", True)


        ' Serialized, closed and validated exactly as in CreateXML_MapaDemonstracaoResultados.
        Dim s As XmlSerializer = New XmlSerializer(GetType(TribunalContasDtos.Ano2017.m3108))
        Using xmlstream As StreamWriter = New StreamWriter(CaminhoFicheiro)
            s.Serialize(xmlstream, x)
        End Using

        ListaErros.Clear()
        ListaErrosComXml.Clear()
        Me.ValidaXSD_SemGlobalTypes(CaminhoFicheiro, CaminhoXSD)
        Me.Reader.Close()

        Dim StrErros As String = ""
        For i = 0 To ListaErros.Count - 1
            StrErros &= " » ERRO : " & ListaErros(i) & vbNewLine & ListaErrosComXml(i) & vbNewLine & vbNewLine
        Next

        Return StrErros
    End Function
    ''' <summary>
    ''' Writes and validates an m3109 root with two sections that read the same keys, for the
    ''' current year and the previous year, into identically named fields.
    ''' </summary>
    Public Function CreateXML_MapaBalancoPassivo(Balanco As DTOBalancoPOC, _
                                                 CaminhoFicheiro As String, _
                                                 CaminhoXSD As String, _
                                                 AnoCivil As Integer) As String
        Dim Service As New Global.ContabilidadeDAL.DAL.TribunalContasService
     
        CaminhoFicheiroXML = CaminhoFicheiro
        NumeroLinhasParaErrosXML = 10


        ' m3109 and its section types are taken from TribunalContasDtos, not from its Ano2017
        ' namespace.
        Dim x As New TribunalContasDtos.m3109

        x.s4286 = New TribunalContasDtos.m3109S4286
        x.s4286.c1536 = Service.GetTotalBalancoPassivoDoAno(Balanco, "51")
        x.s4286.c1537 = Service.GetTotalBalancoPassivoDoAno(Balanco, "55")
        x.s4286.c1538 = Service.GetTotalBalancoPassivoDoAno(Balanco, "576")
        x.s4286.c1539 = Service.GetTotalBalancoPassivoDoAno(Balanco, "577")
        x.s4286.c1540 = Service.GetTotalBalancoPassivoDoAno(Balanco, "59")
        x.s4286.c1541 = Service.GetTotalBalancoPassivoDoAno(Balanco, "88")
        x.s4286.c1543 = Service.GetTotalBalancoPassivoDoAno(Balanco, "221")
        x.s4286.c1544 = Service.GetTotalBalancoPassivoDoAno(Balanco, "228")
        x.s4286.c1545 = Service.GetTotalBalancoPassivoDoAno(Balanco, "2611")
        x.s4286.c1546 = Service.GetTotalBalancoPassivoDoAno(Balanco, "24")
        x.s4286.c1548 = Service.GetTotalBalancoPassivoDoAno(Balanco, "273")
        x.s4286.c1613 = Service.GetTotalBalancoPassivoDoAno(Balanco, "56")
        x.s4286.c1614 = Service.GetTotalBalancoPassivoDoAno(Balanco, "571")
        x.s4286.c1615 = Service.GetTotalBalancoPassivoDoAno(Balanco, "572")
        x.s4286.c1616 = Service.GetTotalBalancoPassivoDoAno(Balanco, "573")
        x.s4286.c1617 = Service.GetTotalBalancoPassivoDoAno(Balanco, "574")
        x.s4286.c1618 = Service.GetTotalBalancoPassivoDoAno(Balanco, "575")
        x.s4286.c1619 = Service.GetTotalBalancoPassivoDoAno(Balanco, "29")
        ' c1620 is a fixed 0 in both years.
        x.s4286.c1620 = 0
        ' Combined keys such as "23111 + 23211" are passed whole to the service, as in the asset
        ' map.
        x.s4286.c1621 = Service.GetTotalBalancoPassivoDoAno(Balanco, "23111 + 23211")
        x.s4286.c1622 = Service.GetTotalBalancoPassivoDoAno(Balanco, "23112 + 23212")
        x.s4286.c1623 = Service.GetTotalBalancoPassivoDoAno(Balanco, "269")
        x.s4286.c1625 = Service.GetTotalBalancoPassivoDoAno(Balanco, "2612")
        x.s4286.c1626 = Service.GetTotalBalancoPassivoDoAno(Balanco, "252")
        x.s4286.c1628 = Service.GetTotalBalancoPassivoDoAno(Balanco, "274")
        x.s4286.c2243 = Service.GetTotalBalancoPassivoDoAno(Balanco, "26")
        x.s4286.c2244 = Service.GetTotalBalancoPassivoDoAno(Balanco, "219")


        ' s4287 calls GetTotalBalancoPassivoDoAnoAnteriror, spelled as declared, with the same
        ' keys and field names as s4286; keeping both blocks in step keeps the two years
        ' comparable.
        x.s4287 = New TribunalContasDtos.m3109S4287
        x.s4287.c1536 = Service.GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "51")
        x.s4287.c1537 = Service.GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "55")
        x.s4287.c1538 = Service.GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "576")
        x.s4287.c1539 = Service.GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "577")
        x.s4287.c1540 = Service.GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "59")
        x.s4287.c1541 = Service.GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "88")
        x.s4287.c1543 = Service.GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "221")
        x.s4287.c1544 = Service.GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "228")
        x.s4287.c1545 = Service.GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "2611")
        x.s4287.c1546 = Service.GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "24")
        x.s4287.c1548 = Service.GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "273")
        x.s4287.c1613 = Service.GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "56")
        x.s4287.c1614 = Service.GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "571")
        x.s4287.c1615 = Service.GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "572")
        x.s4287.c1616 = Service.GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "573")
        x.s4287.c1617 = Service.GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "574")
        x.s4287.c1618 = Service.GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "575")
        x.s4287.c1619 = Service.GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "29")
        x.s4287.c1620 = 0
        x.s4287.c1621 = Service.GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "23111 + 23211")
        x.s4287.c1622 = Service.GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "23112 + 23212")
        x.s4287.c1623 = Service.GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "269")
        x.s4287.c1625 = Service.GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "2612")
        x.s4287.c1626 = Service.GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "252")
        x.s4287.c1628 = Service.GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "274")
        x.s4287.c2243 = Service.GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "26")
        x.s4287.c2244 = Service.GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "219")

        Dim s As XmlSerializer = New XmlSerializer(GetType(TribunalContasDtos.m3109))
        Using xmlstream As StreamWriter = New StreamWriter(CaminhoFicheiro)
            s.Serialize(xmlstream, x)
        End Using

        ListaErros.Clear()
        ListaErrosComXml.Clear()
        Me.ValidaXSD_SemGlobalTypes(CaminhoFicheiro, CaminhoXSD)
        Me.Reader.Close()

        Dim StrErros As String = ""
        For i = 0 To ListaErros.Count - 1
            StrErros &= " » ERRO : " & ListaErros(i) & vbNewLine & ListaErrosComXml(i) & vbNewLine & vbNewLine
        Next

        Return StrErros
    End Function

    ''' <summary>
    ''' Builds a lookup from each c1002485 member name, with every occurrence of "Item" removed, to
    ''' the member itself, so Item111 becomes the key "111". CreateXML_MapaRecebimentos matches
    ''' three-character fund prefixes against these keys.
    ''' </summary>
    Private Function GetFFEnumRecebimentos() As Dictionary(Of String, TribunalContasDtos.Ano2017.Recebimentos.c1002485)
        Dim DicReturn As New Dictionary(Of String, TribunalContasDtos.Ano2017.Recebimentos.c1002485)
        ' Enum.GetValues yields one entry per member; members that share a value make GetName
        ' return the same name more than once.
        For Each val As Object In [Enum].GetValues(GetType(TribunalContasDtos.Ano2017.Recebimentos.c1002485))
            ' The boxed value converts to Integer for GetName, and back to the enum type for the
            ' dictionary value.
            Dim ValorEnum As Integer = val

            Dim EnumVal = CType(CInt(val), TribunalContasDtos.Ano2017.Recebimentos.c1002485)
            Dim descriptor As String = [Enum].GetName(GetType(TribunalContasDtos.Ano2017.Recebimentos.c1002485), ValorEnum).Replace("Item", "")
            ' The ContainsKey check keeps the first member for a repeated key; Dictionary.Add
            ' would throw ArgumentException on a duplicate.
            If Not DicReturn.ContainsKey(descriptor) Then
                DicReturn.Add(descriptor, EnumVal)
            End If
        Next
        Return DicReturn
    End Function
    ''' <summary>
    ''' Same construction for the c1473 classifier enum. Its keys are codes without dots, so callers
    ''' strip the dots from ClEconomica before looking up.
    ''' </summary>
    Private Function GetClassfEnumRecebimentos() As Dictionary(Of String, TribunalContasDtos.Ano2017.Recebimentos.c1473)

        Dim DicReturn As New Dictionary(Of String, TribunalContasDtos.Ano2017.Recebimentos.c1473)
        For Each val As Object In [Enum].GetValues(GetType(TribunalContasDtos.Ano2017.Recebimentos.c1473))
            Dim ValorEnum As Integer = val

            Dim EnumVal = CType(CInt(val), TribunalContasDtos.Ano2017.Recebimentos.c1473)
            Dim descriptor As String = [Enum].GetName(GetType(TribunalContasDtos.Ano2017.Recebimentos.c1473), ValorEnum).Replace("Item", "")
            If Not DicReturn.ContainsKey(descriptor) Then
                DicReturn.Add(descriptor, EnumVal)
            End If
        Next
        Return DicReturn
    End Function

    ''' <summary>
    ''' Builds the m1000320 root from cash-flow lines: single amounts per TipoRegisto from the
    ''' service, plus records grouped by fund prefix and classifier. Lines whose fund prefix or
    ''' classifier has no enum key are left out without an error. The two GetLista...Invalidas
    ''' methods can report those codes beforehand.
    ''' </summary>
    Public Function CreateXML_MapaRecebimentos(Dados As DTOFluxosCaixa, _
                                                CaminhoFicheiro As String, _
                                                CaminhoXSD As String, _
                                                AnoCivil As Integer) As String
        Dim Service As New Global.ContabilidadeDAL.DAL.TribunalContasService
        ' Both lookups are rebuilt by reflection on each call.
        Dim DicFFRecebimentos As Dictionary(Of String, TribunalContasDtos.Ano2017.Recebimentos.c1002485) = GetFFEnumRecebimentos()
        Dim DicClassfRecebimentos As Dictionary(Of String, TribunalContasDtos.Ano2017.Recebimentos.c1473) = GetClassfEnumRecebimentos()
        ' Keeps lines with at least one numeric Valor1, Valor2 or Valor3. The grouped sums below
        ' still add Val1, and the Val0-based amounts use all lines instead of this subset.
        Dim LinhasComDados = Dados.Linhas.FindAll(Function(y) IsNumeric(y.Valor1) Or _
                                                          IsNumeric(y.Valor2) Or _
                                                          IsNumeric(y.Valor3))


        Dim x As New TribunalContasDtos.Ano2017.Recebimentos.m1000320
        CaminhoFicheiroXML = CaminhoFicheiro
        NumeroLinhasParaErrosXML = 10

        x.s271000420 = New TribunalContasDtos.Ano2017.Recebimentos.m1000320S271000420
        ' The trailing integer passed to GetValorFluxoCaixa differs by field, from 0 to 3 in this
        ' method, and goes to the service unchanged.
        x.s271000420.c174 = Service.GetValorFluxoCaixa(LinhasComDados, DTOFluxosCaixa.TipoRegisto.Rec_SaldoGerAnteriorDeReceitaDoEstado, 2)
        x.s271000420.c175 = Service.GetValorFluxoCaixa(LinhasComDados, DTOFluxosCaixa.TipoRegisto.Rec_SaldoGerAnteriorDeOperDeTesouraria, 2)
        x.s271000420.c176 = Service.GetValorFluxoCaixa(LinhasComDados, DTOFluxosCaixa.TipoRegisto.Rec_SaldoGerAnteriorDescontosVencimentosSalariosReceitaDoEstado, 2)
        ' c88 is a fixed 0.
        x.s271000420.c88 = 0

        Dim ListaRegisto2 As New List(Of TribunalContasDtos.Ano2017.Recebimentos.m1000320Registo2)

        ' Rows for this grouping need a numeric FF. The capital grouping below repeats the same
        ' steps for another TipoRegisto and appends to the same list.
        Dim ListaDadosRegisto2 = LinhasComDados.FindAll(Function(x1) x1.TipoReg = DTOFluxosCaixa.TipoRegisto.Rec_LstClassEcoFFReceitas And IsNumeric(x1.FF))
        ' The grouping key joins the first three characters of FF and the raw ClEconomica with #.
        ' Example: FF "1110" and ClEconomica "04.01.23" give "111#04.01.23".
        Dim ListaDistinctFonteFF = ListaDadosRegisto2.Select(Function(x1) Left(x1.FF, 3) & "#" & x1.ClEconomica).Distinct.ToList

        For Each valor In ListaDistinctFonteFF
            ' Splitting on # yields the prefix at index 0 and the classifier at index 1.
            Dim FonteFF = valor.Split("#")

            Dim FF = FonteFF(0)
            Dim Clf = FonteFF(1)

            ' The prefix is looked up as is and the classifier without dots, so "04.01.23" is
            ' looked up as "040123". A pair that fails either lookup produces no record.
            If DicFFRecebimentos.ContainsKey(FF) And DicClassfRecebimentos.ContainsKey(Clf.Replace(".", "")) Then
                Dim r As New TribunalContasDtos.Ano2017.Recebimentos.m1000320Registo2
                r.c1002485 = DicFFRecebimentos(FF)
                ' Sums Val1 over the rows that share the prefix and the raw classifier. Example:
                ' rows with FF 1110 and 1112, both "04.01.23", with Val1 10 and 5 share prefix 111
                ' and give 15.
                r.c1002486 = ListaDadosRegisto2.FindAll(Function(x1) Left(x1.FF, 3) = FF And x1.ClEconomica = Clf).Sum(Function(x1) CDec(x1.Val1))
                r.c1473 = DicClassfRecebimentos(Clf.Replace(".", ""))
                ListaRegisto2.Add(r)
            End If
        Next

        ' Capital rows are grouped the same way and appended to ListaRegisto2, so a prefix and
        ' classifier found under both TipoRegisto values yields two records.
        ListaDadosRegisto2 = LinhasComDados.FindAll(Function(x1) x1.TipoReg = DTOFluxosCaixa.TipoRegisto.Rec_LstClassEcoFFReceitasCapital And IsNumeric(x1.FF))
        ListaDistinctFonteFF = ListaDadosRegisto2.Select(Function(x1) Left(x1.FF, 3) & "#" & x1.ClEconomica).Distinct.ToList

        For Each valor In ListaDistinctFonteFF
            Dim FonteFF = valor.Split("#")

            Dim FF = FonteFF(0)
            Dim Clf = FonteFF(1)

            If DicFFRecebimentos.ContainsKey(FF) And DicClassfRecebimentos.ContainsKey(Clf.Replace(".", "")) Then
                Dim r As New TribunalContasDtos.Ano2017.Recebimentos.m1000320Registo2
                r.c1002485 = DicFFRecebimentos(FF)
                r.c1002486 = ListaDadosRegisto2.FindAll(Function(x1) Left(x1.FF, 3) = FF And x1.ClEconomica = Clf).Sum(Function(x1) CDec(x1.Val1))
                r.c1473 = DicClassfRecebimentos(Clf.Replace(".", ""))
                ListaRegisto2.Add(r)
            End If
        Next

        ' The list becomes the repeated record array of the root; with no matches it is an empty
        ' array.
        x.s271000421 = ListaRegisto2.ToArray()

        x.s271000422 = New TribunalContasDtos.Ano2017.Recebimentos.m1000320S271000422

        x.s271000422.c2042 = Service.GetValorFluxoCaixa(LinhasComDados, DTOFluxosCaixa.TipoRegisto.Rec_RecebidoTesouroEmContaReceitasProprias, 3)

        x.s271000423 = New TribunalContasDtos.Ano2017.Recebimentos.m1000320S271000423
        x.s271000423.c91 = Service.GetValorFluxoCaixa(LinhasComDados, DTOFluxosCaixa.TipoRegisto.Rec_ImportRetidasEntregaEstadoOutrasEntReceitasEstado, 2)
        x.s271000423.c92 = Service.GetValorFluxoCaixa(LinhasComDados, DTOFluxosCaixa.TipoRegisto.Rec_ImportRetidasEntregaEstadoOutrasEntOperTesouraria, 2)

        ' Lines with a nonzero Val0, taken from all lines regardless of Valor1 to Valor3, feed the
        ' salary-discount amounts, which use the trailing argument 0.
        Dim DadosComVal0 = Dados.Linhas.FindAll(Function(y) Not y.Val0 = 0)

        x.s271000424 = New TribunalContasDtos.Ano2017.Recebimentos.m1000320S271000424
        x.s271000424.c91 = Service.GetValorFluxoCaixa(DadosComVal0, DTOFluxosCaixa.TipoRegisto.Rec_DescontosVencSalariosReceitasEstado, 0)
        x.s271000424.c92 = Service.GetValorFluxoCaixa(DadosComVal0, DTOFluxosCaixa.TipoRegisto.Rec_DescontosVencSalariosOperTesouraria, 0)


        x.s271000425 = New TribunalContasDtos.Ano2017.Recebimentos.m1000320S271000425

        ' Filled from the service only when AnoCivil is 2016 or earlier; for AnoCivil 2017 this
        ' field is 0.
        x.s271000425.c1000128 = If(AnoCivil <= 2016, Service.GetValorFluxoCaixa(LinhasComDados, DTOFluxosCaixa.TipoRegisto.Rec_SASESaldoGerenciaAnterior, 2), 0) '0000000000000.00
        x.s271000425.c1000130 = 0 '0000000000000.00
        Dim ListaRegisto3 As New List(Of TribunalContasDtos.Ano2017.Recebimentos.m1000320Registo)

        ' A single fixed record for member Item111, carrying the service amount for
        ' Rec_SaldoGerAnteriorOE.
        Dim rg3 As New TribunalContasDtos.Ano2017.Recebimentos.m1000320Registo

        rg3.c1002485 = TribunalContasDtos.Ano2017.Recebimentos.c1002485.Item111
        rg3.c1002487 = Service.GetValorFluxoCaixa(LinhasComDados, DTOFluxosCaixa.TipoRegisto.Rec_SaldoGerAnteriorOE, 2)
        ListaRegisto3.Add(rg3)

        x.s271000465 = ListaRegisto3.ToArray()
        Dim ListaRegisto4 As New List(Of TribunalContasDtos.Ano2017.Recebimentos.m1000320Registo1)
        ' Previous-balance rows are grouped by the three-character FF prefix alone, and prefixes
        ' without a key are skipped as above.
        Dim ListaDadosRegisto4 = LinhasComDados.FindAll(Function(x1) x1.TipoReg = DTOFluxosCaixa.TipoRegisto.Rec_LstFFSaldoGerAnteriorRecPropPosseServico And IsNumeric(x1.FF))
        Dim ListaDistinctFonteFF2 = ListaDadosRegisto4.Select(Function(x1) Left(x1.FF, 3)).Distinct.ToList

        For Each valor In ListaDistinctFonteFF2
            If DicFFRecebimentos.ContainsKey(valor) Then
                Dim r As New TribunalContasDtos.Ano2017.Recebimentos.m1000320Registo1
                r.c1002485 = DicFFRecebimentos(valor)
                ' Example: rows with FF 1230 and 1239 and Val1 7 and 3 share prefix 123; if "123"
                ' is a key, they give one record with 10.
                r.c1002487 = ListaDadosRegisto4.FindAll(Function(x1) Left(x1.FF, 3) = valor).Sum(Function(x1) CDec(x1.Val1))
                ListaRegisto4.Add(r)
            End If
        Next
        x.s271000473 = ListaRegisto4.ToArray()

        Dim s As XmlSerializer = New XmlSerializer(GetType(TribunalContasDtos.Ano2017.Recebimentos.m1000320))
        Using xmlstream As StreamWriter = New StreamWriter(CaminhoFicheiro)
            s.Serialize(xmlstream, x)
        End Using

        ListaErros.Clear()
        ListaErrosComXml.Clear()
        Me.ValidaXSD_SemGlobalTypes(CaminhoFicheiro, CaminhoXSD)
        Me.Reader.Close()

        Dim StrErros As String = ""
        For i = 0 To ListaErros.Count - 1
            StrErros &= " » ERRO : " & ListaErros(i) & vbNewLine & ListaErrosComXml(i) & vbNewLine & vbNewLine
        Next

        Return StrErros
    End Function

    ''' <summary>
    ''' Same enum-name lookup as GetFFEnumRecebimentos, built on the payments enum.
    ''' </summary>
    Private Function GetFFEnumPagamentos() As Dictionary(Of String, TribunalContasDtos.Ano2017.Pagamentos.c1002485)
        Dim DicReturn As New Dictionary(Of String, TribunalContasDtos.Ano2017.Pagamentos.c1002485)
        For Each val As Object In [Enum].GetValues(GetType(TribunalContasDtos.Ano2017.Pagamentos.c1002485))
            Dim ValorEnum As Integer = val

            Dim EnumVal = CType(CInt(val), TribunalContasDtos.Ano2017.Pagamentos.c1002485)
            Dim descriptor As String = [Enum].GetName(GetType(TribunalContasDtos.Ano2017.Pagamentos.c1002485), ValorEnum).Replace("Item", "")
            If Not DicReturn.ContainsKey(descriptor) Then
                DicReturn.Add(descriptor, EnumVal)
            End If
        Next
        Return DicReturn
    End Function
    ''' <summary>
    ''' Classifier lookup for payments; CreateXML_MapaPagamentos queries it with dot-stripped codes
    ''' cut to six characters.
    ''' </summary>
    Private Function GetClassfEnumPagamentos() As Dictionary(Of String, TribunalContasDtos.Ano2017.Pagamentos.c1484)

        Dim DicReturn As New Dictionary(Of String, TribunalContasDtos.Ano2017.Pagamentos.c1484)
        For Each val As Object In [Enum].GetValues(GetType(TribunalContasDtos.Ano2017.Pagamentos.c1484))
            Dim ValorEnum As Integer = val

            Dim EnumVal = CType(CInt(val), TribunalContasDtos.Ano2017.Pagamentos.c1484)
            Dim descriptor As String = [Enum].GetName(GetType(TribunalContasDtos.Ano2017.Pagamentos.c1484), ValorEnum).Replace("Item", "")
            If Not DicReturn.ContainsKey(descriptor) Then
                DicReturn.Add(descriptor, EnumVal)
            End If
        Next
        Return DicReturn
    End Function

    ''' <summary>
    ''' Builds the m1000321 root from cash-flow lines like the receipts map. Here a payment row with
    ''' an unknown classifier is kept under a fallback member instead of being dropped; only an
    ''' unknown fund prefix drops a row.
    ''' </summary>
    Public Function CreateXML_MapaPagamentos(Dados As DTOFluxosCaixa, _
                                                   CaminhoFicheiro As String, _
                                                   CaminhoXSD As String, _
                                                   AnoCivil As Integer) As String
        Dim Service As New Global.ContabilidadeDAL.DAL.TribunalContasService

        Dim DicFFPagamentos As Dictionary(Of String, TribunalContasDtos.Ano2017.Pagamentos.c1002485) = GetFFEnumPagamentos()
        Dim DicClassfPagamentos As Dictionary(Of String, TribunalContasDtos.Ano2017.Pagamentos.c1484) = GetClassfEnumPagamentos()

        Dim x As New TribunalContasDtos.Ano2017.Pagamentos.m1000321

        CaminhoFicheiroXML = CaminhoFicheiro
        NumeroLinhasParaErrosXML = 10

        ' Same numeric-value filter as in the receipts map.
        Dim LinhasComDados = Dados.Linhas.FindAll(Function(y) IsNumeric(y.Valor1) Or _
                                                          IsNumeric(y.Valor2) Or _
                                                          IsNumeric(y.Valor3))



        '###Lista de Pagamentos####
        Dim DadosComVal0 = Dados.Linhas.FindAll(Function(y) Not y.Val0 = 0)

        '### Pagamentos campo 2 1000000426 - campos IDFF/Função
        Dim ListaRegisto2 As New List(Of TribunalContasDtos.Ano2017.Pagamentos.m1000321Registo)

        Dim ListaDadosRegisto2 = LinhasComDados.FindAll(Function(x1) x1.TipoReg = DTOFluxosCaixa.TipoRegisto.Pag_LstClassEcoFFDespesas And IsNumeric(x1.FF))
        ' The classifier part is the dot-stripped ClEconomica cut to six characters. Example: FF
        ' "1110" and "02.01.02.A0" give "111#020102"; codes that differ only after the sixth
        ' character fall into one group.
        Dim ListaDistinctFonteFF = ListaDadosRegisto2.Select(Function(x1) Left(x1.FF, 3) & "#" & Left(x1.ClEconomica.Replace(".", ""), 6)).Distinct.ToList
        ' Declared once outside the loop and assigned on both branches before each use.
        Dim RegPagE As TribunalContasDtos.Ano2017.Pagamentos.c1484

        For Each valor In ListaDistinctFonteFF
            Dim FonteFF = valor.Split("#")

            Dim FF = FonteFF(0)
            Dim Clf = FonteFF(1)


            ' An unknown FF prefix skips the pair; an unknown classifier does not.
            If DicFFPagamentos.ContainsKey(FF) Then
                If DicClassfPagamentos.ContainsKey(Clf) Then
                    RegPagE = DicClassfPagamentos(Clf)
                Else
                    ' Fallback member used when the six-character code has no key in
                    ' DicClassfPagamentos.
                    RegPagE = TribunalContasDtos.Ano2017.Pagamentos.c1484.Item060203
                End If
                Dim RG2pag As New TribunalContasDtos.Ano2017.Pagamentos.m1000321Registo
                RG2pag.c1002485 = DicFFPagamentos(FF)
                ' The sum applies the same prefix and six-character reduction, so it adds Val1 of
                ' every row folded into this group key.
                RG2pag.c1002486 = ListaDadosRegisto2.FindAll(Function(x1) Left(x1.FF, 3) = FF And Left(x1.ClEconomica.Replace(".", ""), 6) = Clf).Sum(Function(x1) CDec(x1.Val1))
                RG2pag.c1484 = RegPagE
                ListaRegisto2.Add(RG2pag)
            End If
        Next

        x.s271000426 = ListaRegisto2.ToArray()


        x.s271000427 = New TribunalContasDtos.Ano2017.Pagamentos.m1000321S271000427
        x.s271000427.c2054 = Service.GetValorFluxoCaixa(LinhasComDados, DTOFluxosCaixa.TipoRegisto.Pag_EntregaTesouroContaReceitasProprias, 3) 'Montante N 13.2 p.ex.: 0000000000000.00 011-046/[003]

        ' The salary-discount amounts read DadosComVal0 with the trailing argument 0, as in the
        ' receipts map.
        x.s271000428 = New TribunalContasDtos.Ano2017.Pagamentos.m1000321S271000428
        x.s271000428.c91 = Service.GetValorFluxoCaixa(DadosComVal0, DTOFluxosCaixa.TipoRegisto.Pag_DescontosVencSalariosReceitasEstado, 0) 'Montante N 13.2 p.ex.: 0000000000000.00 011-046/[004]
        x.s271000428.c92 = Service.GetValorFluxoCaixa(DadosComVal0, DTOFluxosCaixa.TipoRegisto.Pag_DescontosVencSalariosOperTesouraria, 0) 'Montante N 13.2

        x.s271000429 = New TribunalContasDtos.Ano2017.Pagamentos.m1000321S271000429
        x.s271000429.c91 = Service.GetValorFluxoCaixa(LinhasComDados, DTOFluxosCaixa.TipoRegisto.Pag_ImportEntreguesEstadoOutrasEntReceitasEstado, 2) 'Montante N 13.2 p.ex.: 0000000000000.00 011-046/[005]
        x.s271000429.c92 = Service.GetValorFluxoCaixa(LinhasComDados, DTOFluxosCaixa.TipoRegisto.Pag_ImportEntreguesEstadoOutrasEntOperTesouraria, 2) 'Montante N 13.2 p.ex.: 0000000000000.00 011-046/[005]

        x.s271000430 = New TribunalContasDtos.Ano2017.Pagamentos.m1000321S271000430
        x.s271000430.c174 = Service.GetValorFluxoCaixa(LinhasComDados, DTOFluxosCaixa.TipoRegisto.Pag_SaldoGerSeguinteReceitaEstado, 2) 'Montante N 13.2 p.ex.: 0000000000000.00 011-046/[001]
        x.s271000430.c175 = Service.GetValorFluxoCaixa(LinhasComDados, DTOFluxosCaixa.TipoRegisto.Pag_SaldoGerSeguinteOperTesouraria, 2) 'Montante N 13.2 p.ex.: 0000000000000.00 011-046/[002]
        x.s271000430.c176 = Service.GetValorFluxoCaixa(DadosComVal0, DTOFluxosCaixa.TipoRegisto.Pag_SaldoGerSeguinteDescontosVencSalariosReceitaEstado, 0) 'Montante N 13.2 p.ex.: 0000000000000.00
        x.s271000430.c88 = 0

        ' s271000431 and s271000432 are written with fixed zeros.
        x.s271000431 = New TribunalContasDtos.Ano2017.Pagamentos.m1000321S271000431


        x.s271000431.c1000126 = 0  'Montante N 13.2
        x.s271000431.c1000127 = 0 ' Opcional
        x.s271000432 = New TribunalContasDtos.Ano2017.Pagamentos.m1000321S271000432

        x.s271000432.c1000129 = 0 'Montante N 13.2
        x.s271000432.c1000131 = 0 'Montante N 13.2

        Dim ListaRegisto4 As New List(Of TribunalContasDtos.Ano2017.Pagamentos.m1000321Registo1)

        Dim rg4 As New TribunalContasDtos.Ano2017.Pagamentos.m1000321Registo1
        rg4.c1002485 = TribunalContasDtos.Ano2017.Pagamentos.c1002485.Item111
        ' A single fixed Item111 record carrying the service amount for
        ' Pag_SaldoGerSeguinteDotacoesOrcamentaisOE, with the trailing argument 1.
        rg4.c1002487 = Service.GetValorFluxoCaixa(LinhasComDados, DTOFluxosCaixa.TipoRegisto.Pag_SaldoGerSeguinteDotacoesOrcamentaisOE, 1)
        ListaRegisto4.Add(rg4)
        x.s271000479 = ListaRegisto4.ToArray()


        Dim ListaRegisto5 As New List(Of TribunalContasDtos.Ano2017.Pagamentos.m1000321Registo2)
        ' Following-balance rows are grouped by FF prefix only and summed on Val1; prefixes
        ' without a key are skipped.
        Dim ListaDadosRegisto5 = LinhasComDados.FindAll(Function(x1) x1.TipoReg = DTOFluxosCaixa.TipoRegisto.Pag_SaldoGerSeguinteLstFFRecPropPosseServico And IsNumeric(x1.FF))
        Dim ListaDistinctFonteFF2 = ListaDadosRegisto5.Select(Function(x1) Left(x1.FF, 3)).Distinct.ToList

        For Each valor In ListaDistinctFonteFF2
            If DicFFPagamentos.ContainsKey(valor) Then
                Dim r As New TribunalContasDtos.Ano2017.Pagamentos.m1000321Registo2
                r.c1002485 = DicFFPagamentos(valor)
                r.c1002487 = ListaDadosRegisto5.FindAll(Function(x1) Left(x1.FF, 3) = valor).Sum(Function(x1) CDec(x1.Val1))
                ListaRegisto5.Add(r)
            End If
        Next
        x.s271000481 = ListaRegisto5.ToArray()


        Dim s As XmlSerializer = New XmlSerializer(GetType(TribunalContasDtos.Ano2017.Pagamentos.m1000321))
        Using xmlstream As StreamWriter = New StreamWriter(CaminhoFicheiro)
            s.Serialize(xmlstream, x)
        End Using

        ListaErros.Clear()
        ListaErrosComXml.Clear()
        Me.ValidaXSD_SemGlobalTypes(CaminhoFicheiro, CaminhoXSD)
        Me.Reader.Close()

        Dim StrErros As String = ""
        For i = 0 To ListaErros.Count - 1
            StrErros &= " » ERRO : " & ListaErros(i) & vbNewLine & ListaErrosComXml(i) & vbNewLine & vbNewLine
        Next

        Return StrErros
    End Function
    ''' <summary>
    ''' Lists the three-character FF prefixes that the chosen map would drop. It takes every line
    ''' with a numeric FF, regardless of TipoRegisto or values; Pagamentos selects the payments enum
    ''' or the receipts enum.
    ''' </summary>
    Public Function GetListaFonteFFInvalidasParaExportacaoFluxosCaixa(Dados As DTOFluxosCaixa, Pagamentos As Boolean) As List(Of String)
        Dim Linhas = Dados.Linhas.FindAll(Function(x) IsNumeric(x.FF))
        ' Left returns the whole string when FF has fewer than three characters, so "12" is
        ' checked as "12".
        Dim ListaFonteFF As List(Of String) = Linhas.Select(Function(x) Left(x.FF, 3)).Distinct.ToList

        If Pagamentos Then
            Dim DicFFPagamentos As Dictionary(Of String, TribunalContasDtos.Ano2017.Pagamentos.c1002485) = GetFFEnumPagamentos()
            Dim ListaFFPagamentos As List(Of String) = DicFFPagamentos.Select(Function(x) x.Key).ToList
            ' Except returns the distinct prefixes that are not keys, compared case-sensitively;
            ' an empty list means every prefix maps.
            Return ListaFonteFF.Except(ListaFFPagamentos).ToList
        Else
            Dim DicFFRecebimentos As Dictionary(Of String, TribunalContasDtos.Ano2017.Recebimentos.c1002485) = GetFFEnumRecebimentos()
            Dim ListaFFRecebimentos As List(Of String) = DicFFRecebimentos.Select(Function(x) x.Key).ToList
            Return ListaFonteFF.Except(ListaFFRecebimentos).ToList
        End If
    End Function
    ''' <summary>
    ''' Lists the classifier codes that have no key in the chosen enum lookup, built from every line
    ''' with a non-empty ClEconomica.
    ''' </summary>
    Public Function GetListaClEconomicaInvalidasParaExportacaoFluxosCaixa(Dados As DTOFluxosCaixa, Pagamentos As Boolean) As List(Of String)
        ' Lines whose ClEconomica is Nothing or empty are excluded before Replace is called on it.
        Dim Linhas = Dados.Linhas.FindAll(Function(x) Not String.IsNullOrEmpty(x.ClEconomica))
        ' The classifier is checked as the dot-stripped code, cut to six characters for
        ' payments only. CreateXML_MapaPagamentos looks codes up in that same
        ' six-character form. CreateXML_MapaRecebimentos looks up the full dot-stripped code.
        Dim ListaClEconomica As List(Of String) = Linhas.Select(Function(x) If(Pagamentos, Left(x.ClEconomica.Replace(".", ""), 6), x.ClEconomica.Replace(".", ""))).Distinct.ToList

        If Pagamentos Then
            Dim DicClassfPagamentos As Dictionary(Of String, TribunalContasDtos.Ano2017.Pagamentos.c1484) = GetClassfEnumPagamentos()
            Dim ListaClassfPagamentos As List(Of String) = DicClassfPagamentos.Select(Function(x) x.Key).ToList
            ' Each code is reported once, however many lines use it; for receipts, "04.01.23" is
            ' checked as "040123".
            Return ListaClEconomica.Except(ListaClassfPagamentos).ToList
        Else
            Dim DicClassfRecebimentos As Dictionary(Of String, TribunalContasDtos.Ano2017.Recebimentos.c1473) = GetClassfEnumRecebimentos()
            Dim ListaClassfRecebimentos As List(Of String) = DicClassfRecebimentos.Select(Function(x) x.Key).ToList
            Return ListaClEconomica.Except(ListaClassfRecebimentos).ToList
        End If
    End Function
    ''' <summary>
    ''' Validates XMLPath against the schema in FichStruct and, unless validation throws, leaves the field Reader open. The
    ''' caller must close it afterwards. The handler reads Reader during validation, so it cannot be
    ''' a local variable that is disposed here.
    ''' </summary>
    Private Function ValidaXSD_SemGlobalTypes(ByVal XMLPath As String, ByVal FichStruct As String) As Boolean
        ' Reader is assigned first so that the Catch below and ValidacaoXSD can use it. Errors
        ' reported while reading the schema also reach ValidacaoXSD, at a time when Reader has not
        ' yet read any node.
        Reader = New XmlTextReader(XMLPath)
        Try
            ' The schema file has its own StreamReader, which the Finally closes even when
            ' XmlSchema.Read throws.
            Dim F2 As New StreamReader(FichStruct)
            Dim xmlSchemaParaMetodos As Schema.XmlSchema = New Schema.XmlSchema
            Dim xmlSchemaBase As Schema.XmlSchema = New Schema.XmlSchema
            Try
                ' Problems that XmlSchema.Read reports through the callback land in ListaErros
                ' like validation errors.
                xmlSchemaParaMetodos = Schema.XmlSchema.Read(F2, AddressOf ValidacaoXSD)
            Finally
                F2.Close()
            End Try
            ' Create the XmlReaderSettings object.
            Dim settings As XmlReaderSettings = New XmlReaderSettings()
            settings.ValidationType = ValidationType.Schema
            ' XmlSchemaSet.Add uses the target namespace declared by the parsed schema.
            settings.Schemas.Add(xmlSchemaParaMetodos)
            ' xmlSchemaBase is a new XmlSchema with no items, added alongside the one read from
            ' FichStruct.
            settings.Schemas.Add(xmlSchemaBase)
            ' Read and validate the XML data. 
            AddHandler settings.ValidationEventHandler, AddressOf ValidacaoXSD
            ' Wrapping Reader keeps its LineNumber in step with validation, which is how
            ' ValidacaoXSD locates each error in the file.
            Dim reader2 As XmlReader = XmlReader.Create(Reader, settings)
            ' Reading every node drives validation, and each error calls ValidacaoXSD
            ' synchronously inside Read.
            While reader2.Read()
                ' Stops after 20 recorded errors and returns False; the handler also ignores
                ' errors past the 20th, so callers never get more than 20.
                If ListaErrosComXml.Count = 20 Then
                    Return False
                End If
            End While
            ' True means the whole file was read, not that it was valid; errors below the cap
            ' still leave entries in the lists.
            Return True
        Catch ex As Exception
            ' Throw rethrows the original exception with its stack trace, after Reader is closed
            ' on this path where callers never reach their own Close.
            Reader.Close()
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Records one validation error: the message, plus an excerpt of the written file around
    ''' Reader's current line. With line number L and NumeroLinhasParaErrosXML of 10, it tries
    ''' indices L-10 to L+10, which are file lines L-9 to L+11.
    ''' </summary>
    Private Sub ValidacaoXSD(ByVal sender As Object, ByVal e As Schema.ValidationEventArgs)
        ' Ignores errors past the 20th, so both lists stop growing at the same point.
        If ListaErrosComXml.Count = 20 Then
            Exit Sub
        End If
        ListaErros.Add(e.Message)

        ' LineNumber is 1-based, while the array from ReadAllLines is 0-based; the loop compares i
        ' + 1 with it.
        Dim LinhaAtual = Reader.LineNumber
        Dim linhasInicio = 0
        ' Clamps the start to index 0 near the top of the file. Example: L = 3 gives start 0 and
        ' tries indices 0 to 13, marking index 2, the third line.
        If LinhaAtual - NumeroLinhasParaErrosXML >= 0 Then
            linhasInicio = LinhaAtual - NumeroLinhasParaErrosXML
        End If
        ' The whole file is reread for each error from the path the caller stored in
        ' CaminhoFicheiroXML.
        Dim XmlLinesFile As String() = IO.File.ReadAllLines(CaminhoFicheiroXML)

        Dim StrError As String = ""

        ' Indices past the end of the file throw IndexOutOfRangeException, which the empty Catch
        ' ignores, so near the end the excerpt is shorter.
        For i = linhasInicio To LinhaAtual + 10
            Try
                If i + 1 = LinhaAtual Then
                    StrError &= "## " & XmlLinesFile(i) & " ##" & vbNewLine
                Else
                    StrError &= XmlLinesFile(i) & vbNewLine
                End If
            Catch ex As Exception

            End Try
        Next
        ' The excerpt is added right after its message, so ListaErros and ListaErrosComXml keep
        ' equal counts whenever this method returns normally.
        ListaErrosComXml.Add(StrError)


    End Sub


End Class
End Namespace
