' Reads the SIGE web service address from the Config table of the Pessoal database, checks that
' the service answers, and fetches sales and top-up totals for a date range as lists of small DTO
' rows. Each service method builds its own SOAP client from the URL the caller passes in, such as
' the one returned by GetEnderecoWebServiceSIGE. The two fetch methods catch exceptions raised
' inside their Try blocks and return a tuple of error text (empty on success) plus the rows built
' so far. When a ProgressReporter is given, they report three steps. The product check reads the
' school's configuration and then queries the InovarAse database.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Public Class ComunicacaoSIGEservice

    Public Function GetEnderecoWebServiceSIGE() As String

        ' Returns an empty string when the Pessoal database cannot be reached, the same result as
        ' an unset address or a failed query, so callers cannot tell these cases apart.
        If SQL.CanConnectTo(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal) = False Then Return ""

        Try

            ' GROUP BY collapses duplicate addresses across Config rows; only the first distinct
            ' value returned is used.
            Dim query = "SELECT WebServerSige3 FROM Config GROUP BY WebServerSige3 "
            Dim dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, query, SQL.EmptyParam)
            If dt.Rows.Count = 0 Then Return ""

            ' A null or missing column falls back to the empty string, and surrounding spaces are
            ' trimmed.
            Return Trim(dt.Rows(0).Try("WebServerSige3", ""))

        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Connectivity is judged only by whether the version request succeeds; the version string
    ''' itself is discarded. On failure, Item2 holds the full exception text.
    ''' </summary>
    Public Function CheckTemLigacaoSIGE(Sige3WebServiceUrl As String) As Tuple(Of Boolean, String)

        Try

            Dim ps3conn As InovarServices.Sige3ws36.SIGE3WebServiceSoapClient = (New InovarServices.SIGE3WebServiceConn.Sige3Connection).OpenConnection(Sige3WebServiceUrl)
            Dim Sige3service As New InovarServices.SASE.Sige3Service
            Dim versao As String = Sige3service.GetVersaoSIGE(ps3conn)

            Return Tuple.Create(True, "")

        Catch ex As Exception
            Return Tuple.Create(False, ex.ToString)
        End Try

    End Function

    Public Function GetVendasSige(Sige3WebServiceUrl As String, DataInicio As Date, DataFim As Date, PBar As MilaLia.Core.[Shared].ProgressReporter) As Tuple(Of String, List(Of DTOVendasSIGE))

        Dim LstVendasSige As New List(Of DTOVendasSIGE)
        Dim TextoErro As String = ""

        If PBar IsNot Nothing Then
            ' The progress bar runs from 1 to 3: connect, fetch, then process.
            PBar.SetMinMaxProgressBar(1, 3)
            PBar.ReportProgress(1, "", "A comunicar com o SIGE (1 de 3)")
        End If

        Try

            Dim ps3conn As InovarServices.Sige3ws36.SIGE3WebServiceSoapClient = (New InovarServices.SIGE3WebServiceConn.Sige3Connection).OpenConnection(Sige3WebServiceUrl)

            If PBar IsNot Nothing Then PBar.ReportProgress(2, "", "A recolher dados do SIGE (2 de 3)")

            Dim ArrRefeicoes As InovarServices.Sige3ws36.InovarMovimentosPorFamilia() = ps3conn.InovarMovimentosPorFamilia(DataInicio, DataFim)
            Dim OutroRefeitorio As InovarServices.Sige3ws36.InovarReceitasRefeitorioPorSubsidio = ps3conn.InovarReceitasRefeitorioTotal(DataInicio, DataFim)

            If PBar IsNot Nothing Then PBar.ReportProgress(3, "", "A processar valores (3 de 3)")

            ' Families are sorted by name, and any family whose upper-cased name matches one of
            ' the four refectory spellings (with or without accents) is skipped. The refectory
            ' values are instead added below from the second call, split into meals and fines.
            For Each Familia In ArrRefeicoes.OrderBy(Function(x) x.Nome)
                If Not Familia.Nome.ToUpper = "REFEIÇÕES" AndAlso Not Familia.Nome.ToUpper = "REFEIÇOES" AndAlso Not Familia.Nome.ToUpper = "REFEITÓRIO" AndAlso Not Familia.Nome.ToUpper = "REFEITORIO" Then
                    LstVendasSige.Add(New DTOVendasSIGE(Familia.Nome, Familia.Total))
                End If
            Next

            ' Zero totals are left out; for example, TotalRefeicoes 0 and TotalMultas 12.5 add
            ' only the "Refeitório - Multas" row with 12.5.
            If OutroRefeitorio IsNot Nothing Then
                If OutroRefeitorio.TotalRefeicoes <> 0 Then
                    LstVendasSige.Add(New DTOVendasSIGE("Refeitório - Refeições", OutroRefeitorio.TotalRefeicoes))
                End If
                If OutroRefeitorio.TotalMultas <> 0 Then
                    LstVendasSige.Add(New DTOVendasSIGE("Refeitório - Multas", OutroRefeitorio.TotalMultas))
                End If
            End If

        Catch ex As Exception
            ' On failure, any rows already added stay in the list and are returned with the error
            ' text.
            TextoErro = ex.ToString
        End Try

        Return Tuple.Create(TextoErro, LstVendasSige)

    End Function

    Public Function GetCarregamentosSige(Sige3WebServiceUrl As String, DataInicio As Date, DataFim As Date, PBar As MilaLia.Core.[Shared].ProgressReporter) As Tuple(Of String, List(Of DTOCarregamentosSIGE))

        Dim carregamentosNCaixa As New List(Of DTOCarregamentosSIGE)
        Dim textoErro As String = ""

        If PBar IsNot Nothing Then
            PBar.SetMinMaxProgressBar(1, 3)
            PBar.ReportProgress(1, "", "A comunicar com o SIGE (1 de 3)")
        End If

        Try

            Dim ps3conn As InovarServices.Sige3ws36.SIGE3WebServiceSoapClient = (New InovarServices.SIGE3WebServiceConn.Sige3Connection).OpenConnection(Sige3WebServiceUrl)

            If PBar IsNot Nothing Then PBar.ReportProgress(2, "", "A recolher dados do SIGE (2 de 3)")

            ' Overall top-up total for the period, independent of the per-posto cash closings
            ' gathered next.
            Dim valorCarregamentos As Decimal = ps3conn.InovarCarregamentosTotal(DataInicio, DataFim)
            Dim dictCarregamentosNCaixa As New Dictionary(Of Long, List(Of InovarServices.Sige3ws36.WSFechoCaixa))

            Dim lstPosto As List(Of InovarServices.Sige3ws36.WSPosto) = ps3conn.GetAllPosto.ToList

            If lstPosto.Count > 0 Then
                ' Distinct IDs ensure each posto is queried once; a posto with no cash closings in
                ' the range is not added to the dictionary.
                For Each idPosto As Long In lstPosto.Select(Function(x) x.ID).Distinct.ToList
                    Dim lstFechoCaixa As List(Of InovarServices.Sige3ws36.WSFechoCaixa) = ps3conn.GetFechoCaixaByDatasPosto(DataInicio, DataFim, idPosto).ToList
                    If lstFechoCaixa.Count > 0 Then
                        dictCarregamentosNCaixa.Add(idPosto, lstFechoCaixa)
                    End If
                Next
            End If

            If PBar IsNot Nothing Then PBar.ReportProgress(3, "", "A processar valores (3 de 3)")

            If valorCarregamentos <> 0 Then
                ' A total of zero adds no row; otherwise the total is rounded to 2 places and
                ' marked as integrated.
                carregamentosNCaixa.Add(New DTOCarregamentosSIGE("", "", "Total de Carregamentos", UtilService.Arredonda(valorCarregamentos, 2), True))
            End If

            If dictCarregamentosNCaixa.Count > 0 Then
                ' A header row with "-99" markers, value 0 and Integrado False is added only when
                ' at least one posto has closings; it separates the overall total from the
                ' per-posto rows.
                carregamentosNCaixa.Add(New DTOCarregamentosSIGE("-99", "-99", " » Fecho de Caixa por Posto:", CDbl(0), False))
            End If

            For Each Key In dictCarregamentosNCaixa.Keys
                Dim objCarregamentos As List(Of InovarServices.Sige3ws36.WSFechoCaixa) = dictCarregamentosNCaixa.Item(Key)
                ' Sums ValorRetirado over the posto's closings; for example, 10.255 and 4.5 give
                ' 14.755, which is passed to Arredonda with 2 places. FirstOrDefault always finds
                ' an item here, because only non-empty lists were stored.
                Dim ValorTotPosto As Decimal = objCarregamentos.Sum(Function(x) x.ValorRetirado)
                carregamentosNCaixa.Add(New DTOCarregamentosSIGE("", "", objCarregamentos.FirstOrDefault.PostoNome, UtilService.Arredonda(CDbl(ValorTotPosto), 2), True))
            Next

        Catch ex As Exception
            textoErro = ex.ToString
        End Try

        Return Tuple.Create(textoErro, carregamentosNCaixa)

    End Function


    Public Function UsaSige2(idEscola As Integer) As Boolean

        ' Loads the configuration row whose Fk_Escola equals idEscola.
        Dim config As New InovarDal.DALSASE.Configuraco(InovarDal.DALSASE.Configuraco.Columns.Fk_Escola, idEscola)

        Return config.UsaSige2

    End Function

    Public Function GetProdutos_SemCodigoExterno(lstIdsProduto As List(Of Integer), idEscola As Integer) As List(Of Integer)

        ' An empty input list returns at once, without touching either database.
        If lstIdsProduto.Count = 0 Then Return New List(Of Integer)

        Dim config As New InovarDal.DALSASE.Configuraco(InovarDal.DALSASE.Configuraco.Columns.Fk_Escola, idEscola)

        ' Schools that use neither SIGE2 nor SIGE3 get an empty list.
        If Not config.UsaSige2 AndAlso Not config.UsaSige3 Then Return New List(Of Integer)

        Dim query = InovarDal.DALSASE.DB.Select(InovarDal.DALSASE.Produto.Columns.Pk_Produto).From(InovarDal.DALSASE.Produto.Schema).BuildSqlStatement
        ' Appends the filter to the generated SELECT, keeping only the requested products whose
        ' Fk_ProdutoOutroPrograma is null or 0.
        query &= "WHERE " & InovarDal.DALSASE.Produto.Columns.Pk_Produto & " IN " & UtilService.BuildIN(lstIdsProduto, "") & " AND ISNULL(" & InovarDal.DALSASE.Produto.Columns.Fk_ProdutoOutroPrograma & ",0)=0"

        Dim dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, query, SQL.EmptyParam)

        ' Distinct removes repeated IDs from the result.
        Return CType(dt.ColumnAsList(InovarDal.DALSASE.Produto.Columns.Pk_Produto), IEnumerable(Of Integer)).Distinct.ToList()

    End Function

End Class


''' <summary>
''' One sales row: a family name or refectory label, with its value.
''' </summary>
Public Class DTOVendasSIGE

    Public Property _Familia As String
    Public Property _Valor As Double

    Public Sub New(Familia As String, Valor As Double)
        _Familia = Familia
        _Valor = Valor
    End Sub

End Class

''' <summary>
''' One top-up row; the rows built above fill only Posto, Valor and Integrado, with FechoCaixa and
''' Operador set to "" or, for the header row, "-99".
''' </summary>
Public Class DTOCarregamentosSIGE

    Public Property _FechoCaixa As String
    Public Property _Operador As String
    Public Property _Posto As String
    Public Property _Valor As Double
    Public Property _Integrado As Boolean

    Public Sub New(FechoCaixa As String, Operador As String, Posto As String, Valor As Double, Integrado As Boolean)
        _FechoCaixa = FechoCaixa
        _Operador = Operador
        _Posto = Posto
        _Valor = Valor
        _Integrado = Integrado
    End Sub

End Class
End Namespace
