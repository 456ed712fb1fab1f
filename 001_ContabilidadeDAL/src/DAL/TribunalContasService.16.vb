' Builds a Tribunal de Contas XML file from a DTOBalancoPOC for civil years before 2017, validates
' it against an XSD and returns the validation errors as text. It also provides helpers that map
' enum names to enum values and sum cash-flow columns. CreateXML_MapaBalancoPassivo either hands
' off to the Ano2017 service, or fills two sections of an m3109 object: one from current-year
' totals and one from prior-year totals. It then serializes the object to the target path and
' validates that file. It shares state with the rest of the partial class through
' CaminhoFicheiroXML, NumeroLinhasParaErrosXML, ListaErros, ListaErrosComXml and Reader, so the
' file must be written and the lists cleared before validation runs.
Imports System.IO
Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports ContabilidadeDAL.TribunalContasDtos
Imports ContabilidadeDAL.DALDTOs
Imports InovarServices
Imports ContabilidadeDAL.ORM.ContabilidadeTableAdapters
Imports ContabilidadeDAL.ORM
Imports System.Text.Encoding

Namespace DAL
Partial Public Class TribunalContasService

#Region "-`-`-FICHEIRO DE RESPONSABILIDADE PESSOAL"


#Region "CRIAR XML COM OBJETOS DO VISUAL STUDIO"


    ''' <summary>
    ''' Cria o XML do Tribunal de Contas do Mapa do Balanço (Passivo) com os dados enviados por parâmetro
    ''' O XML é gerado a partir da estrutura simples, sem objetos GlobalTypes
    ''' </summary>
    ''' <param name="Balanco">Dados do Balanço do POC</param>
    ''' <param name="CaminhoFicheiro">Caminho para guardar o ficheiro</param>
    ''' <param name="CaminhoXSD">Caminho do XSD para validar o XML</param>
    ''' <param name="AnoCivil">Ano civil do mapa</param>
    ''' <returns>Erros da validação do XML</returns>
    Public Function CreateXML_MapaBalancoPassivo(ByVal Balanco As DTOBalancoPOC, ByVal CaminhoFicheiro As String, ByVal CaminhoXSD As String, ByVal AnoCivil As Integer) As String

        ' Years from 2017 on are built entirely by the Ano2017 service with the same arguments.
        ' For example, AnoCivil 2016 continues below, while 2017 or 2021 return whatever that
        ' service produces, and none of the shared fields set below are touched.
        If AnoCivil >= 2017 Then
            Dim Objeto As New ExportacaoTribunalContas.Ano2017.TribunalContasService
            Return Objeto.CreateXML_MapaBalancoPassivo(Balanco, CaminhoFicheiro, CaminhoXSD, AnoCivil)
        End If

        'Configurar atributos globais 
        CaminhoFicheiroXML = CaminhoFicheiro
        ' These class-level settings are assigned before the XML is built, for use by the
        ' validation helpers elsewhere in the partial class.
        NumeroLinhasParaErrosXML = 10
        'Criar objeto XML do Processo
        Dim m3109 As New m3109

        ' The section object must exist before its fields are assigned, otherwise the assignments
        ' below would fail on Nothing.
        m3109.s4286 = New m3109S4286()

        ' Each field takes the current-year total that GetTotalBalancoPassivoDoAno returns for the
        ' given code string. The same field-to-string pairs are repeated for the prior year below,
        ' so any change here must be mirrored there.
        m3109.s4286.c1536 = GetTotalBalancoPassivoDoAno(Balanco, "51")
        m3109.s4286.c1537 = GetTotalBalancoPassivoDoAno(Balanco, "55")
        m3109.s4286.c1538 = GetTotalBalancoPassivoDoAno(Balanco, "576")
        m3109.s4286.c1539 = GetTotalBalancoPassivoDoAno(Balanco, "577")
        m3109.s4286.c1540 = GetTotalBalancoPassivoDoAno(Balanco, "59")
        m3109.s4286.c1541 = GetTotalBalancoPassivoDoAno(Balanco, "88")
        m3109.s4286.c1543 = GetTotalBalancoPassivoDoAno(Balanco, "221") 'ALTERADO #21474
        m3109.s4286.c1544 = GetTotalBalancoPassivoDoAno(Balanco, "228")
        m3109.s4286.c1545 = GetTotalBalancoPassivoDoAno(Balanco, "2611")
        m3109.s4286.c1546 = GetTotalBalancoPassivoDoAno(Balanco, "24")
        m3109.s4286.c1548 = GetTotalBalancoPassivoDoAno(Balanco, "273")
        m3109.s4286.c1613 = GetTotalBalancoPassivoDoAno(Balanco, "56")
        m3109.s4286.c1614 = GetTotalBalancoPassivoDoAno(Balanco, "571")
        m3109.s4286.c1615 = GetTotalBalancoPassivoDoAno(Balanco, "572")
        m3109.s4286.c1616 = GetTotalBalancoPassivoDoAno(Balanco, "573")
        m3109.s4286.c1617 = GetTotalBalancoPassivoDoAno(Balanco, "574")
        m3109.s4286.c1618 = GetTotalBalancoPassivoDoAno(Balanco, "575")
        m3109.s4286.c1619 = GetTotalBalancoPassivoDoAno(Balanco, "29")
        ' c1620 is fixed at zero in both sections rather than read from Balanco.
        m3109.s4286.c1620 = 0
        ' Some selectors join two codes with " + "; how they are combined is left to
        ' GetTotalBalancoPassivoDoAno.
        m3109.s4286.c1621 = GetTotalBalancoPassivoDoAno(Balanco, "23111 + 23211")
        m3109.s4286.c1622 = GetTotalBalancoPassivoDoAno(Balanco, "23112 + 23212")
        m3109.s4286.c1623 = GetTotalBalancoPassivoDoAno(Balanco, "269")
        m3109.s4286.c1625 = GetTotalBalancoPassivoDoAno(Balanco, "2612")
        m3109.s4286.c1626 = GetTotalBalancoPassivoDoAno(Balanco, "252")
        m3109.s4286.c1628 = GetTotalBalancoPassivoDoAno(Balanco, "274")
        m3109.s4286.c2243 = GetTotalBalancoPassivoDoAno(Balanco, "26")
        m3109.s4286.c2244 = GetTotalBalancoPassivoDoAno(Balanco, "219")

        'Pode aumentar esta linha, caso tenha de atribuir outros valores
        m3109.s4287 = New m3109S4287()

        ' Same field-to-string mapping as s4286, but read through
        ' GetTotalBalancoPassivoDoAnoAnteriror, so the file carries both years side by side.
        m3109.s4287.c1536 = GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "51")
        m3109.s4287.c1537 = GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "55")
        m3109.s4287.c1538 = GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "576")
        m3109.s4287.c1539 = GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "577")
        m3109.s4287.c1540 = GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "59")
        m3109.s4287.c1541 = GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "88")
        m3109.s4287.c1543 = GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "221") 'ALTERADO #21474
        m3109.s4287.c1544 = GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "228")
        m3109.s4287.c1545 = GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "2611")
        m3109.s4287.c1546 = GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "24")
        m3109.s4287.c1548 = GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "273")
        m3109.s4287.c1613 = GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "56")
        m3109.s4287.c1614 = GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "571")
        m3109.s4287.c1615 = GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "572")
        m3109.s4287.c1616 = GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "573")
        m3109.s4287.c1617 = GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "574")
        m3109.s4287.c1618 = GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "575")
        m3109.s4287.c1619 = GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "29")
        m3109.s4287.c1620 = 0
        m3109.s4287.c1621 = GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "23111 + 23211")
        m3109.s4287.c1622 = GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "23112 + 23212")
        m3109.s4287.c1623 = GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "269")
        m3109.s4287.c1625 = GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "2612")
        m3109.s4287.c1626 = GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "252")
        m3109.s4287.c1628 = GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "274")
        m3109.s4287.c2243 = GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "26")
        m3109.s4287.c2244 = GetTotalBalancoPassivoDoAnoAnteriror(Balanco, "219")

        'criar o serializer
        Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(m3109))
        'instanciar o stream
        Using writer As New StreamWriter(CaminhoFicheiro)
            ' The Using block closes the writer, which overwrites any existing file, so the
            ' complete document is on disk before its path is handed to validation.
            serializer.Serialize(writer, m3109)
        End Using
        'Validar o XML gerado
        ListaErros.Clear()
        ' Both lists are cleared together so errors from an earlier run do not leak into this
        ' result.
        ListaErrosComXml.Clear()

        ' Validation reads the file just written from disk, not the in-memory object.
        ValidaXSD_SemGlobalTypes(CaminhoFicheiro, CaminhoXSD)

        ' Reader is a class-level field closed right after validation, so it must be set by this
        ' point.
        Reader.Close()

        Dim Erros As String = ""
        ' ListaErros and ListaErrosComXml are read at the same index, so they must stay parallel,
        ' with the second at least as long as the first. With two errors the text is " » ERRO :
        ' msg1", a newline, its XML excerpt and a blank line, followed by the same for msg2.
        For i As Integer = 0 To ListaErros.Count - 1
            Erros &= " » ERRO : " & ListaErros(i) & vbNewLine & ListaErrosComXml(i) & vbNewLine & vbNewLine
        Next
        ' An empty string means the XML passed validation.
        Return Erros

    End Function


#End Region


#Region "RECEBIMENTOS ENUMS"

    ''' <summary>
    ''' Builds a lookup from each enum member name, with every "Item" substring removed, to the enum
    ''' value. For example, a member ItemX becomes key "X".
    ''' </summary>
    Private Function GetFFEnumRecebimentos() As Dictionary(Of String, Recebimentos.c1002485)
        Dim Resultado As New Dictionary(Of String, Recebimentos.c1002485)
        For Each oEnumItem In [Enum].GetValues(GetType(Recebimentos.c1002485))
            Dim ValorNumero As Integer = CInt(oEnumItem)
            Dim ENumType As Recebimentos.c1002485 = CType(oEnumItem, Recebimentos.c1002485)

            ' GetName is called with the numeric value, so members that share a value all resolve
            ' to the same name. The ContainsKey check then drops the repeats instead of letting
            ' Add throw.
            Dim NameEnumerador = [Enum].GetName(GetType(Recebimentos.c1002485), ValorNumero).Replace("Item", "")

            If Not Resultado.ContainsKey(NameEnumerador) Then
                Resultado.Add(NameEnumerador, ENumType)
            End If

        Next
        Return Resultado
    End Function

    ''' <summary>
    ''' Same lookup as above for c1473, with the same handling of "Item" and repeated values.
    ''' </summary>
    Private Function GetClassfEnumRecebimentos() As Dictionary(Of String, Recebimentos.c1473)
        Dim Resultado As New Dictionary(Of String, Recebimentos.c1473)
        For Each oEnumItem In [Enum].GetValues(GetType(Recebimentos.c1473))
            Dim ValorNumero As Integer = CInt(oEnumItem)
            Dim ENumType As Recebimentos.c1473 = CType(oEnumItem, Recebimentos.c1473)

            Dim NameEnumerador = [Enum].GetName(GetType(Recebimentos.c1473), ValorNumero).Replace("Item", "")

            If Not Resultado.ContainsKey(NameEnumerador) Then
                Resultado.Add(NameEnumerador, ENumType)
            End If

        Next
        Return Resultado
    End Function




#End Region


#Region "DESPESA ENUMS"

#Region "TOTAIS"

#End Region

#End Region


#Region "ENUMERADORES"

#Region "GLOBAIS"

#End Region


#Region "ENUMERADORES RECEBIMENTOS"

#End Region


#Region "ESTRUTURAS PLATS - (A ALTERAR TUDO)"




#End Region

#End Region


#Region "Estrutura Orgânica"

#End Region


#End Region


#Region "FUNÇÕES PRIVADAS"


#End Region



#Region "FUNÇOES AUXILIARES MAPAS ESPECIFICOS"
    'Obtem numa lista de objeto DTOFluxosCaixa.Linha e num tipo de registo e numa coluna (0 até 3)
    'obtem o Valor correspondente
    ''' <summary>
    ''' Obtem numa lista de objeto DTOFluxosCaixa.Linha e num tipo de registo e numa coluna (0 até 3) obtem o Valor correspondente
    ''' </summary>
    ''' <param name="Dados">Linhas dos fluxos de caixa</param>
    ''' <param name="TipoReg">Tipo de registo a somar</param>
    ''' <param name="NumColuna">Coluna (0 até 3)</param>
    ''' <returns>Soma da coluna para o tipo de registo</returns>
    Public Function GetValorFluxoCaixa(ByVal Dados As List(Of DTOFluxosCaixa.Linha), ByVal TipoReg As DTOFluxosCaixa.TipoRegisto, ByVal NumColuna As Integer) As Decimal

        ' Filters the lines by Tipo and sums the chosen column, converting each value with CDec. A
        ' list with no matching lines gives 0.
        If NumColuna = 0 Then
            Return Dados.FindAll(Function(x) x.Tipo = TipoReg).Sum(Function(y) CDec(y.Val0))
        ElseIf NumColuna = 1 Then
            Return Dados.FindAll(Function(x) x.Tipo = TipoReg).Sum(Function(y) CDec(y.Val1))
        ElseIf NumColuna = 2 Then
            Return Dados.FindAll(Function(x) x.Tipo = TipoReg).Sum(Function(y) CDec(y.Val2))
        ElseIf NumColuna = 3 Then
            Return Dados.FindAll(Function(x) x.Tipo = TipoReg).Sum(Function(y) CDec(y.Val3))
        End If

        ' A column number outside 0 to 3 returns 0 rather than raising an error.
        Return 0
    End Function

#End Region

End Class
End Namespace
