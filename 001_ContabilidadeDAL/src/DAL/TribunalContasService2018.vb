' Produces three XML reports and writes each to a caller-given path: treasury operations, revenue
' budget changes and expense budget changes. Each method gathers rows from other services and
' filters them; the two budget methods also sum rows by code and order them. The rows are mapped
' onto serializable record arrays, written with XmlSerializer, and the file is then passed to
' GetErrosValidacao with the XSD path. Before anything is written, each method sets
' CaminhoFicheiroXML and NumeroLinhasParaErrosXML. The returned string is either a no-records or
' invalid-code message or whatever GetErrosValidacao returns.
Imports TribunalContasModels.Ano2018
Imports System.Xml
Imports System.Xml.Serialization
Imports ContabilidadeDAL.DALDTOs
Imports System.IO
Imports InovarServices
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports TribunalContasModels
Imports ICSharpCode.SharpZipLib.Zip
Imports InovarUpdater.API

Namespace DAL
Partial Public Class TribunalContasService2018

    Private Reader As XmlTextReader
    ''' <summary>
    ''' Each CreateXML method on this instance overwrites this value and NumeroLinhasParaErrosXML,
    ''' so two exports running at once on one instance would clobber each other's values.
    ''' </summary>
    Private CaminhoFicheiroXML As String = ""
    Private ListaErros As New List(Of String)
    Private ListaErrosComXml As New List(Of String)
    Private NumeroLinhasParaErrosXML As Integer = 0

    Private PlanoContasLocal As String = "SNC-AP"
    Private Programa As String = "011"
    Private Projeto As String = "00000"

    ''' <summary>
    ''' Shared fields belong to the process rather than to an instance, so every
    ''' TribunalContasService2018 sees the same list and year.
    ''' </summary>
    Public Shared LstPlanoContasCentral As List(Of ContaPlanoCentral)
    Private Shared AnoPlanoContasCentral As Integer

    Public Const MAXERROS As Integer = 20

    ''' <summary>
    ''' The "0.00" pattern has no group separator, so the only comma it can produce is a decimal
    ''' separator; under a comma-decimal culture, 1234.5 becomes "1234,50" and then "1234.50".
    ''' </summary>
    Public Shared Function CriaValorParaXML(Valor As Decimal) As String
        Return Valor.ToString("0.00").Replace(",", ".")
    End Function

    ''' <summary>
    ''' A Nothing list is loaded from SNCMapasService for the given school, year and date range; a
    ''' supplied list is used as is, and the dates are then ignored.
    ''' </summary>
    Public Function CreateXML_OperacoesTesouraria(IdEscola As Integer, AnoEconomico As Integer, Lista As List(Of DTOOperacoesTesouraria), CaminhoFicheiro As String, CaminhoXSD As String, DataInicio As Date, DataFim As Date) As String
        If Lista Is Nothing Then
            Dim Mapas As New SNCMapasService
            Lista = Mapas.GetOperacoesTesouraria(IdEscola, AnoEconomico, DataInicio, DataFim)
        End If

        ' An empty list returns here before the path fields are set or any file is touched.
        If Lista.Count = 0 Then
            Return "Não há registos."
        End If

        CaminhoFicheiroXML = CaminhoFicheiro
        NumeroLinhasParaErrosXML = 10

        Dim m As New m1000488
        Dim Lst As New List(Of m1000488Registo)

        Dim Contas = DTOOperacoesTesouraria.TC.GetDicDadosXML(AnoEconomico)
        ' Drops rows whose account ends in "00" (for example "1101.00"), rows whose account starts
        ' with "2", and the two listed 8111 accounts; every other row becomes one record.
        Dim LstOperacoes = Lista.FindAll(Function(x) Not x.Conta.EndsWith("00") And Not x.Conta.StartsWith("2") And Not x.Conta.Equals("8111.01.02.00.00") And Not x.Conta.Equals("8111.01.03.00.00"))

        For Each Linha In LstOperacoes
            Dim xLinha As New m1000488Registo
            ' All four amounts are rounded to two decimals through UtilService.Arredonda before
            ' being stored.
            xLinha.c1003151 = UtilService.Arredonda(Linha.SaldoInicial, 2)
            xLinha.c1003152 = UtilService.Arredonda(Linha.Recebimentos, 2)
            xLinha.c1003153 = UtilService.Arredonda(Linha.Pagamentos, 2)
            xLinha.c1003154 = UtilService.Arredonda(Linha.SaldoFinal, 2)
            xLinha.c1003535 = Contas(Linha.Conta).Tipo.Value

            Lst.Add(xLinha)
        Next

        ' The Using block closes the StreamWriter before validation runs, so GetErrosValidacao
        ' reads a complete file; the writer replaces any existing file at that path.
        m.s271000827 = Lst.ToArray
        Dim xmls As XmlSerializer = New XmlSerializer(GetType(m1000488))
        Using Writer As StreamWriter = New StreamWriter(CaminhoFicheiro)
            xmls.Serialize(Writer, m)
        End Using

        Return GetErrosValidacao(CaminhoFicheiro, CaminhoXSD, Nothing)

    End Function

    ''' <summary>
    ''' Loads revenue changes for each funding source over the full economic year, sums them by code
    ''' and writes one record per code.
    ''' </summary>
    Public Function CreateXML_AlteracoesOrcamentaisReceita(IdEscola As Integer, AnoEconomico As Integer, CaminhoFicheiro As String, CaminhoXSD As String) As String
        CaminhoFicheiroXML = CaminhoFicheiro
        NumeroLinhasParaErrosXML = 10

        Dim msg As String

        Dim TabelasBLL As New TabelasService
        Dim lstTrfs = TabelasBLL.GetListaFontesFinanciamento(AnoEconomico, False)
        Dim AlteracoesBLL As New AlteracoesOrcamentaisService
        Dim Dic As New Dictionary(Of String, DTOAlteracoesOrcamentais)

        Dim DcEquivalenciaRubrica = AlteracoesBLL.GetDcEquivalenciaCodigosReceita
        For Each f In lstTrfs
            ' The range is fixed to 1 January through 31 December of AnoEconomico.
            Dim Lista = AlteracoesBLL.GetAlteracoesOrcamentaisReceita(IdEscola, AnoEconomico, f.PK_FonteFinanciamento, New DateTime(AnoEconomico, 1, 1), New DateTime(AnoEconomico, 12, 31), False)

            ' Only principal lines with an empty RubricaCLE are kept, so sub-lines are not counted
            ' twice.
            Lista = Lista.FindAll(Function(x) x.RubricaCLE = "" And x.LinhaPrincipal)
            For Each Lin In Lista
                ' The first row for a code is stored; later rows with that code from other funding
                ' sources add their five amounts into the stored row. For example, Iniciais of 100
                ' and 50 from two sources give 150.
                If Not Dic.ContainsKey(Lin.Codigo) Then
                    Dic.Add(Lin.Codigo, Lin.DeepClone)
                Else
                    Dim Lin2 = Dic.Item(Lin.Codigo)
                    Lin2.Iniciais += Lin.Iniciais
                    Lin2.Reforcos += Lin.Reforcos
                    Lin2.Anulacoes += Lin.Anulacoes
                    Lin2.CreditosEspeciais += Lin.CreditosEspeciais
                    Lin2.Corrigidas += Lin.Corrigidas
                End If
            Next
        Next

        If Dic.Count = 0 Then
            msg = "Não há registos."
        Else

            ' The dictionary is rebuilt from its entries ordered by code, and the loop below walks
            ' its keys to build the records.
            Dim Lista As Dictionary(Of String, DTOAlteracoesOrcamentais) = (From d In Dic
                            Order By d.Key
                            Select d).ToDictionary(Function(p) p.Key, Function(q) q.Value)

            Dim m As New m1000485
            Dim Lst As New List(Of m1000485Registo)

            msg = ""
            For Each Lin In Lista.Keys
                Dim Linha = Lista(Lin)

                ' A single code missing from the equivalence table ends the loop with a message
                ' naming that code.
                If Not DcEquivalenciaRubrica.ContainsKey(Linha.Codigo) Then
                    msg = "O código " & Linha.Codigo & " não é válido para o ficheiro"
                    Exit For
                End If

                Dim xLinha As New m1000485Registo
                xLinha.c1003196 = DcEquivalenciaRubrica.Item(Linha.Codigo)
                ' Type "P" is used when initial and corrected amounts are equal, and "M"
                ' otherwise; Iniciais 1000 with Corrigidas 1200 gives "M".
                Select Case If(Linha.Iniciais = Linha.Corrigidas, "P", "M")
                    Case "M" : xLinha.c1003197 = c1003197.M
                    Case Else : xLinha.c1003197 = c1003197.P
                End Select
                xLinha.c1003198 = UtilService.Arredonda(Linha.Iniciais, 2)
                xLinha.c1003199 = UtilService.Arredonda(Linha.Reforcos, 2)
                xLinha.c1003200 = UtilService.Arredonda(Linha.Anulacoes, 2)
                xLinha.c1003201 = UtilService.Arredonda(Linha.CreditosEspeciais, 2)
                xLinha.c1003202 = UtilService.Arredonda(Linha.Corrigidas, 2)
                xLinha.c1003203 = Linha.Obs

                Lst.Add(xLinha)
            Next

            ' Returning here means no XML is written when any code failed the equivalence check.
            If msg <> "" Then
                Return msg
            End If

            m.s271000836 = Lst.ToArray
            Dim xmls As XmlSerializer = New XmlSerializer(GetType(m1000485))
            Using Writer As StreamWriter = New StreamWriter(CaminhoFicheiro)
                xmls.Serialize(Writer, m)
            End Using

            msg = GetErrosValidacao(CaminhoFicheiro, CaminhoXSD, Nothing)

        End If

        Return msg
    End Function

    ''' <summary>
    ''' Same flow as the revenue export, but for expense budgets; UsaAse is passed through to every
    ''' query.
    ''' </summary>
    Public Function CreateXML_AlteracoesOrcamentaisDespesa(IdEscola As Integer, AnoEconomico As Integer, CaminhoFicheiro As String, CaminhoXSD As String, UsaAse As Boolean) As String
        CaminhoFicheiroXML = CaminhoFicheiro
        NumeroLinhasParaErrosXML = 10

        Dim msg As String

        Dim OrcamentoService As New OrcamentoService
        ' Budgets are fetched twice, with the third argument False and then True, and each set is
        ' queried below with the matching flag.
        Dim LstOrcamento1 As List(Of DTOOrcamento) = OrcamentoService.GetOrcamentosDespesa(IdEscola, AnoEconomico, False)

        Dim LstOrcamento2 As List(Of DTOOrcamento) = OrcamentoService.GetOrcamentosDespesa(IdEscola, AnoEconomico, True)
        Dim AlteracoesBLL As New AlteracoesOrcamentaisService

        Dim Dic As New Dictionary(Of String, DTOAlteracoesOrcamentais)

        Dim DcEquivalenciaRubrica = AlteracoesBLL.GetDcEquivalenciaCodigosDespesa
        For Each o In LstOrcamento1
            Dim Lista = AlteracoesBLL.GetAlteracoesOrcamentaisDespesa(IdEscola, AnoEconomico, o.PK_Orcamento, UsaAse, False, New DateTime(AnoEconomico, 1, 1), New DateTime(AnoEconomico, 12, 31), False)
            Lista = Lista.FindAll(Function(x) x.RubricaCLE = "" And x.LinhaPrincipal)
            For Each Lin In Lista
                If Not Dic.ContainsKey(Lin.Codigo) Then
                    Dic.Add(Lin.Codigo, Lin.DeepClone)
                Else
                    Dim Lin2 = Dic.Item(Lin.Codigo)
                    Lin2.Iniciais += Lin.Iniciais
                    Lin2.Reforcos += Lin.Reforcos
                    Lin2.Anulacoes += Lin.Anulacoes
                    Lin2.CreditosEspeciais += Lin.CreditosEspeciais
                    Lin2.Corrigidas += Lin.Corrigidas
                End If
            Next
        Next

        ' Rows from this second budget set go into the same dictionary, so a code that appears in
        ' both sets is summed into one record.
        For Each o In LstOrcamento2
            Dim Lista = AlteracoesBLL.GetAlteracoesOrcamentaisDespesa(IdEscola, AnoEconomico, o.PK_Orcamento, UsaAse, True, New DateTime(AnoEconomico, 1, 1), New DateTime(AnoEconomico, 12, 31), False)
            Lista = Lista.FindAll(Function(x) x.RubricaCLE = "" And x.LinhaPrincipal)
            For Each Lin In Lista
                If Not Dic.ContainsKey(Lin.Codigo) Then
                    Dic.Add(Lin.Codigo, Lin)
                Else
                    Dim Lin2 = Dic.Item(Lin.Codigo)
                    Lin2.Iniciais += Lin.Iniciais
                    Lin2.Reforcos += Lin.Reforcos
                    Lin2.Anulacoes += Lin.Anulacoes
                    Lin2.CreditosEspeciais += Lin.CreditosEspeciais
                    Lin2.Corrigidas += Lin.Corrigidas
                End If
            Next
        Next

        If Dic.Count = 0 Then
            msg = "Não há registos."
        Else

            Dim Lista As Dictionary(Of String, DTOAlteracoesOrcamentais) = (From d In Dic
                            Order By d.Key
                            Select d).ToDictionary(Function(p) p.Key, Function(q) q.Value)

            Dim m As New AltOrcDespesa.m1000486
            Dim Lst As New List(Of AltOrcDespesa.m1000486Registo)

            msg = ""
            For Each Lin In Lista.Keys
                Dim Linha = Lista(Lin)

                ' As in the revenue export, an unmapped code stops the loop and prevents the file
                ' from being written.
                If Not DcEquivalenciaRubrica.ContainsKey(Linha.Codigo) Then
                    msg = "O código " & Linha.Codigo & " não é válido para o ficheiro"
                    Exit For
                End If

                Dim xLinha As New AltOrcDespesa.m1000486Registo
                ' The type is decided by the same rule as the revenue export, but the enum comes
                ' from the AltOrcDespesa namespace.
                Select Case If(Linha.Iniciais = Linha.Corrigidas, "P", "M")
                    Case "M" : xLinha.c1003197 = AltOrcDespesa.c1003197.M
                    Case Else : xLinha.c1003197 = AltOrcDespesa.c1003197.P
                End Select

                xLinha.c1003203 = Linha.Obs
                xLinha.c1003204 = DcEquivalenciaRubrica.Item(Linha.Codigo)
                xLinha.c1003205 = UtilService.Arredonda(Linha.Iniciais, 2)
                xLinha.c1003206 = UtilService.Arredonda(Linha.Reforcos, 2)
                xLinha.c1003207 = UtilService.Arredonda(Linha.Anulacoes, 2)
                xLinha.c1003208 = UtilService.Arredonda(Linha.CreditosEspeciais, 2)
                xLinha.c1003209 = UtilService.Arredonda(Linha.Corrigidas, 2)

                Lst.Add(xLinha)
            Next

            If msg <> "" Then
                Return msg
            End If

            m.s271000840 = Lst.ToArray
            ' The serializer is built for the AltOrcDespesa root type, so the element and field
            ' names in the output come from that namespace's classes rather than from the revenue
            ' ones.
            Dim xmls As XmlSerializer = New XmlSerializer(GetType(AltOrcDespesa.m1000486))
            Using Writer As StreamWriter = New StreamWriter(CaminhoFicheiro)
                xmls.Serialize(Writer, m)
            End Using

            msg = GetErrosValidacao(CaminhoFicheiro, CaminhoXSD, Nothing)

        End If

        Return msg
    End Function

End Class
End Namespace
