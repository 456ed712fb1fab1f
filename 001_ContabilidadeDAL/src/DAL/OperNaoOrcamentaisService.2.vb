' Loads depreciation data from the accounting database and calls a REST service at a
' caller-supplied CIBE endpoint to check depreciation and asset figures against the books. The two
' database readers build SQL text with the query builder, append hand-written WHERE clauses, run
' them through Q on the Contabilidade connection and group the rows into dictionaries of DTOs.
' Every REST method follows the same pattern: a blank endpoint returns Nothing, otherwise a
' synchronous GET runs and its outcome is rewrapped in a new APIResponse whose Dados is filled
' only when the call fully succeeded. ComparaAmortizacoesComContabilidadeNoMes uses
' GetAmortizacoesCorrentesDoMes and matches its per-inventory amounts against a list the caller
' supplies, returning one readable message per mismatch.
Imports MilaLia.Core.SQL
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Collections

Namespace DAL
Partial Public Class OperNaoOrcamentaisService


    ''' <summary>
    ''' Groups the discipline rows of the given depreciation ids into lists of DTODisciplina, keyed
    ''' by FK_POCEAmortizacoesValores rather than by the ids passed in, so callers look up by
    ''' value-row id.
    ''' </summary>
    Public Function CarregaDcDisciplinasAmortizacoes(ByVal LstFkAmortizacoes As List(Of Integer)) As Dictionary(Of Integer, List(Of DALDTOs.DTODisciplina))
        Dim SQL As String

        Dim dc As New Dictionary(Of Integer, List(Of DALDTOs.DTODisciplina))
        ' An empty input returns an empty dictionary before any SQL is built, so the IN clause
        ' never receives an empty list.
        If LstFkAmortizacoes.Count = 0 Then Return dc
        ' BuildSqlStatement gives a SELECT without a filter, and the WHERE text is appended by
        ' hand; the appended clause has to begin with a space-separated keyword for the
        ' concatenation to stay valid.
        SQL = DALContab.DB.Select().From(DALContab.D_POCEAmortizacoesDisciplinas.Schema).BuildSqlStatement
        SQL &= "WHERE " & DALContab.D_POCEAmortizacoesDisciplinas.Columns.FK_POCEAmortizacoes & " " &
               "IN " & UtilService.BuildIN(LstFkAmortizacoes, "")

        Dim dt As DataTable
        ' The ids are already written into the SQL text through UtilService.BuildIN, so no
        ' parameters are passed.
        dt = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, EmptyParam)
        For Each r As DataRow In dt.Rows
            Dim IdDisciplina As Integer
            Dim FkPOCEAmortizacoesValores As Integer
            Dim IdEscola As Integer
            Dim Disciplina As String
            Dim PkAmortizacoesDisciplinas As Integer

            ' Each column is read with DataRows.Try, whose last argument is the fallback value (0
            ' or empty string) used in place of the column.
            IdDisciplina = DataRows.Try(r, DALContab.D_POCEAmortizacoesDisciplinas.Columns.IdDisciplina, 0)
            FkPOCEAmortizacoesValores = DataRows.Try(r, DALContab.D_POCEAmortizacoesDisciplinas.Columns.FK_POCEAmortizacoesValores, 0)
            IdEscola = DataRows.Try(r, DALContab.D_POCEAmortizacoesDisciplinas.Columns.IdEscola, 0)
            Disciplina = DataRows.Try(Of String)(r, DALContab.D_POCEAmortizacoesDisciplinas.Columns.Disciplina, "")
            PkAmortizacoesDisciplinas = DataRows.Try(r, DALContab.D_POCEAmortizacoesDisciplinas.Columns.PK_AmortizacoesDisciplinas, 0)

            ' Creates the list the first time a key appears, so several discipline rows for one
            ' value-row end up in the same list in the order the query returned them.
            If dc.ContainsKey(FkPOCEAmortizacoesValores) = False Then
                dc.Add(FkPOCEAmortizacoesValores, New List(Of DALDTOs.DTODisciplina))
            End If
            dc.Item(FkPOCEAmortizacoesValores).Add(New DALDTOs.DTODisciplina(PkAmortizacoesDisciplinas, IdDisciplina, IdEscola, Disciplina))
        Next
        Return dc
    End Function

    ''' <summary>
    ''' Reads every depreciation value row for a month range, joined to its header for Ano and Mes,
    ''' enriches each with account names, school and teaching-level data, and groups the DTOs under
    ''' a composite string key.
    ''' </summary>
    Public Function CarregaAmortizacaoValoresPeriodo(ByVal AnoInicial As Integer, ByVal MesInicial As Integer, ByVal AnoFinal As Integer, ByVal MesFinal As Integer) As Dictionary(Of String, List(Of DALDTOs.DTOAmortCentroCustos))
        Dim dc As New Dictionary(Of String, List(Of DALDTOs.DTOAmortCentroCustos))
        Dim SQL As String
        Dim Where As String
        ' Single-year filter: with AnoInicial 2021, MesInicial 3 and MesFinal 6 the clause keeps
        ' months 3 to 6 of 2021, and AnoFinal is not used in it.
        Where = "WHERE " & DALContab.D_POCEAmortizacoes.Columns.Ano & "=" & AnoInicial & " AND " & DALContab.D_POCEAmortizacoes.Columns.Mes & " >= " & MesInicial & " AND " & DALContab.D_POCEAmortizacoes.Columns.Mes & "<=" & MesFinal & " "

        ' When the period crosses a year, this filter keeps AnoInicial from MesInicial onwards,
        ' and the UNION below adds AnoFinal up to MesFinal inclusive. For example, 2020/10 to 2021/3
        ' reads months 10 to 12 of 2020 and months 1 to 3 of 2021.
        If AnoFinal > AnoInicial Then
            Where = "WHERE " & DALContab.D_POCEAmortizacoes.Columns.Ano & "=" & AnoInicial & " AND " & DALContab.D_POCEAmortizacoes.Columns.Mes & " >= " & MesInicial & " "
        End If

        ' The inner join to the header table drops value rows without a matching header and adds
        ' the header Ano and Mes columns to each row.
        SQL = DALContab.DB.Select(DALContab.Tables.D_POCEAmortizacoesValores & ".*", DALContab.D_POCEAmortizacoes.Columns.Ano, DALContab.D_POCEAmortizacoes.Columns.Mes).From(DALContab.D_POCEAmortizacoesValores.Schema).InnerJoin(DALContab.D_POCEAmortizacoes.PK_POCEAmortizacoesColumn, DALContab.D_POCEAmortizacoesValores.FK_POCEAmortizacoesColumn).BuildSqlStatement
        SQL &= Where
        If (AnoFinal > AnoInicial) Then
            SQL &= "UNION "
            SQL &= DALContab.DB.Select(DALContab.Tables.D_POCEAmortizacoesValores & ".*", DALContab.D_POCEAmortizacoes.Columns.Ano, DALContab.D_POCEAmortizacoes.Columns.Mes).From(DALContab.D_POCEAmortizacoesValores.Schema).InnerJoin(DALContab.D_POCEAmortizacoes.PK_POCEAmortizacoesColumn, DALContab.D_POCEAmortizacoesValores.FK_POCEAmortizacoesColumn).BuildSqlStatement
            ' Only this second SELECT uses parameters; the first part has its year and months
            ' written straight into the SQL text.
            SQL &= "WHERE " & DALContab.D_POCEAmortizacoes.Columns.Ano & "=@AnoFinal AND " &
                              DALContab.D_POCEAmortizacoes.Columns.Mes & " <= @MesFinal "
        End If

        Dim dt As DataTable

        ' Both parameters are always passed, but they are referenced by the SQL only when the
        ' UNION branch was added.
        dt = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, Parameter(Of Integer)("AnoFinal", AnoFinal), Parameter(Of Integer)("MesFinal", MesFinal))
        Dim LstFkAmortizacoes As List(Of Integer) = DataTables.Distinct(dt, "FK_POCEAmortizacoes").ToList
        Dim ServiceCAnalitica As New ContabilidadeAnaliticaService

        ' These lookups are loaded once before the loop and reused for every row; DcContas turns
        ' level codes C1 to C4 into the strings stored in Naz1 to Naz4.
        Dim DcContas As Dictionary(Of String, String) = MapeadorPOC_Oficial.GetDcContasAnalitica
        Dim DcEscolas As Dictionary(Of Integer, DALDTOs.DTOPOCEEscola) = ServiceCAnalitica.DevDcIdsEscolas
        Dim ServiceEns As New EnsinoService
        Dim LstNiveis As List(Of DALDTOs.DTOPOCENiveisEnsino) = ServiceEns.GetNiveis
        ' ToDictionary throws if two teaching levels share the same _PKNivelEnsino, so the levels
        ' returned by GetNiveis must have unique keys.
        Dim DcNiveis As Dictionary(Of Integer, String) = LstNiveis.ToDictionary(Of Integer, String)(Function(x) x._PKNivelEnsino, Function(y) y._NomeNivelEnsino)

        Dim CodConta5 As String
        For Each r As DataRow In dt.Rows
            ' CodConta5 holds the CustoAmort column, while ContaEsq and C5 both hold CodNivel5;
            ' the key and the DTO rely on this distinction.
            CodConta5 = DataRows.Try(Of String)(r, DALContab.D_POCEAmortizacoesValores.Columns.CustoAmort, "")
            Dim FkPOCEAmortizacoes As Integer
            Dim ContaEsq As String

            FkPOCEAmortizacoes = DataRows.Try(r, DALContab.D_POCEAmortizacoesValores.Columns.FK_POCEAmortizacoes, 0)
            ContaEsq = DataRows.Try(Of String)(r, DALContab.D_POCEAmortizacoesValores.Columns.CodNivel5, "")
            ' Composite key built from the header id, CustoAmort and CodNivel5 with a fixed middle
            ' part; for example header 7, CustoAmort "621" and CodNivel5 "9115" give
            ' "7#621#000_000_9115".
            Dim PlaceHolderKey As String = FkPOCEAmortizacoes & "#" & CodConta5 & "#000_000_" & ContaEsq
            If dc.ContainsKey(PlaceHolderKey) = False Then
                dc.Add(PlaceHolderKey, New List(Of DALDTOs.DTOAmortCentroCustos))
            End If


            Dim AmortCorrente As Double = DataRows.Try(Of Double)(r, DALContab.D_POCEAmortizacoesValores.Columns.AmortMesCorrente, 0)
            Dim ContaAmort, ClPatri As String
            ContaAmort = DataRows.Try(Of String)(r, DALContab.D_POCEAmortizacoesValores.Columns.ContaAmort, "")
            ClPatri = DataRows.Try(Of String)(r, DALContab.D_POCEAmortizacoesValores.Columns.ClPatrimonial, "")

            Dim C1, C2, C3, C4, C5 As String
            C1 = DataRows.Try(Of String)(r, DALContab.D_POCEAmortizacoesValores.Columns.CodNivel1, "")
            C2 = DataRows.Try(Of String)(r, DALContab.D_POCEAmortizacoesValores.Columns.CodNivel2, "")
            C3 = DataRows.Try(Of String)(r, DALContab.D_POCEAmortizacoesValores.Columns.CodNivel3, "")
            C4 = DataRows.Try(Of String)(r, DALContab.D_POCEAmortizacoesValores.Columns.CodNivel4, "")
            C5 = DataRows.Try(Of String)(r, DALContab.D_POCEAmortizacoesValores.Columns.CodNivel5, "")
            Dim Naz1, Naz2, Naz3, Naz4 As String

            ' Codes missing from DcContas give an empty string rather than an error.
            Naz1 = Dictionaries.Try(DcContas, C1, "")
            Naz2 = Dictionaries.Try(DcContas, C2, "")
            Naz3 = Dictionaries.Try(DcContas, C3, "")
            Naz4 = Dictionaries.Try(DcContas, C4, "")
            ' Every row gets the same fixed NazEsc and, below, the same CodEns of "4"; only NazEns
            ' and CodEscola vary, derived from C5.
            Dim NazEsc As String = "Amortizações"
            Dim NazEns As String = ""
            Dim CodEscola As String = ""
            Dim CodEns As String = ""


            Dim NivelEnsino As Integer = DataRows.Try(r, DALContab.D_POCEAmortizacoesValores.Columns.NivelEnsino, 0)
            ' The teaching type, its description, the school code and the mirrored account all
            ' come from C5 through ContabilidadeAnaliticaService.
            Dim Tipo As ContabilidadeAnaliticaService.TipoEnsino = ContabilidadeAnaliticaService.GetTipoEnsinoCodigoConta(C5)
            NazEns = ServiceCAnalitica.ConvertTipoEnsinoDescricao(Tipo)
            CodEns = "4"
            Dim IdAgrupamento As Integer = DataRows.Try(r, DALContab.D_POCEAmortizacoesValores.Columns.FK_Agrupamento, 0)
            CodEscola = ServiceCAnalitica.DevCodEscolaPorContaPOC9(C5)
            Dim ContaReflet As String = ContabilidadeAnaliticaService.DevContaRefletida(C5)
            Dim PkAmort As Integer = DataRows.Try(r, DALContab.D_POCEAmortizacoesValores.Columns.PK_POCEAmortizacoesValores, 0)
            Dim Percent As Double = DataRows.Try(Of Double)(r, DALContab.D_POCEAmortizacoesValores.Columns.Percentagem, 0)
            Dim NumInv As Integer = DataRows.Try(r, DALContab.D_POCEAmortizacoesValores.Columns.NumInventario, 0)
            Dim FkInv As Integer = DataRows.Try(r, DALContab.D_POCEAmortizacoesValores.Columns.FkInventario, 0)
            Dim AnoAm As Integer = DataRows.Try(r, DALContab.D_POCEAmortizacoes.Columns.Ano, 0)
            Dim MesAm As Integer = DataRows.Try(r, DALContab.D_POCEAmortizacoes.Columns.Mes, 0)
            ' AmortMesCorr is a copy of AmortCorrente, and both are passed to the DTO constructor.
            Dim AmortMesCorr As Double = AmortCorrente
            Dim AmortAnoAnterior As Double = DataRows.Try(Of Double)(r, DALContab.D_POCEAmortizacoesValores.Columns.AmortAnoAnterior, 0)
            Dim AmortMesAnterior As Double = DataRows.Try(Of Double)(r, DALContab.D_POCEAmortizacoesValores.Columns.AmortMesAnterior, 0)

            Dim ContaSNC As String

            ' The names are only overridden when the row has a positive group id that
            ' DevDcIdsEscolas knows; otherwise Naz3 and Naz4 keep the DcContas lookups.
            If IdAgrupamento > 0 And DcEscolas.ContainsKey(IdAgrupamento) Then
                Dim Esc As String = DcEscolas(IdAgrupamento)._NomeEscola
                ' For C1 "91" the school name goes to Naz3 and the teaching-type description to
                ' Naz4; for "941" or "942" the order flips, with the school in Naz4 and the
                ' teaching-level name from DcNiveis in Naz3 (empty if NivelEnsino is unknown).
                If C1 = "91" Then
                    Naz3 = Esc
                    Naz4 = NazEns
                End If
                If C1 = "941" Or C1 = "942" Then
                    Naz4 = Esc
                    Naz3 = Dictionaries.Try(DcNiveis, NivelEnsino, "")
                End If
            End If

            ContaSNC = DataRows.Try(Of String)(r, DALContab.D_POCEAmortizacoesValores.Columns.ContaSNC, "")

            ' Argument order must match the DTOAmortCentroCustos constructor exactly, since most
            ' values are strings or numbers of the same type and a swap would not be caught by the
            ' compiler.
            Dim Dd As New DALDTOs.DTOAmortCentroCustos(PkAmort, FkPOCEAmortizacoes, AmortCorrente, FkInv, CodConta5, ContaAmort,
                                                ClPatri, AmortAnoAnterior, AmortMesAnterior, AmortMesCorr, "",
                                                C1, C2, C3, C4, C5, ContaReflet,
                                                Naz1, Naz2, Naz3, Naz4, NazEsc, IdAgrupamento, CodEns,
                                                NazEns, CodEscola, NivelEnsino, 0, NumInv, Percent, AnoAm, MesAm, ContaSNC)
            ' Rows sharing a key are appended in query order, so one key can hold several DTOs.
            dc.Item(PlaceHolderKey).Add(Dd)
        Next
        Return dc
    End Function

    ''' <summary>
    ''' devolve os id internos dos bens sem centro de custo com Inventário inválido
    ''' </summary>
    Public Function DevBensSemCentroCustosInventarioInvalidos(Ano As Integer, Mes As Integer, DataLancamento As Date, EndPointCIBE As String) As DALDTOs.APIResponse(Of Dictionary(Of Integer, String))
        ' A blank endpoint returns Nothing instead of an APIResponse, so callers must test for
        ' Nothing before reading Success.
        If String.IsNullOrWhiteSpace(EndPointCIBE) Then

            Return Nothing
        End If
        ' A new RestClient is built per call with the endpoint as base URL, and the relative route
        ' below is resolved against it.
        Dim client As New RestSharp.RestClient(EndPointCIBE)

        ' Year and month go into the route, while only the month of DataLancamento is sent, as the
        ' mesLancamento query parameter.
        Dim Request As New RestSharp.RestRequest($"api/amortizacoes/bens/centrocustos/naoatribuidos/{Ano}/{Mes}", RestSharp.Method.GET)
        Request.AddParameter("mesLancamento", DataLancamento.Month)
        Request.RequestFormat = RestSharp.DataFormat.Json
        ' RestSharp runs the GET synchronously and deserializes the JSON body into Data; when the
        ' request never gets a usable answer, Data stays Nothing and ErrorMessage describes the
        ' failure.
        Dim response As RestSharp.IRestResponse(Of DALDTOs.APIResponse(Of Dictionary(Of Integer, String))) = client.Execute(Of DALDTOs.APIResponse(Of Dictionary(Of Integer, String)))(Request)
        ' A 200 status with no body or no Dados is handled as a failure too, so the success return
        ' below can rely on response.Data.Dados being set.
        If response.StatusCode <> Net.HttpStatusCode.OK _
            OrElse response.Data Is Nothing _
            OrElse response.Data.Dados Is Nothing Then
            'se response.Data é nulo, então, nunca se ligou à API do CIBE
            If response.Data IsNot Nothing Then
                ' The service answered with a body, so its Success, Message, Details and Status
                ' are passed through unchanged while Dados is forced to Nothing.
                Return New DALDTOs.APIResponse(Of Dictionary(Of Integer, String))(Nothing,
                                                                                  response.Data.Success,
                                                                                  response.Data.Message,
                                                                                  response.Data.Details,
                                                                                  response.Data.Status)
            Else

                ' Without a body the result is built locally: Success False, the transport error
                ' message, empty Details and the HTTP status code as Status.
                Return New DALDTOs.APIResponse(Of Dictionary(Of Integer, String))(Nothing,
                                                                                  False,
                                                                                  response.ErrorMessage,
                                                                                  "",
                                                                                  response.StatusCode)
            End If
        End If

        'salva-se a lista se a lista tem registos... senão fica logo a lista vazia.... tb pode conter o exception de quando falha

        Return New DALDTOs.APIResponse(Of Dictionary(Of Integer, String))(response.Data.Dados,
                                                                                  response.Data.Success,
                                                                                  response.Data.Message,
                                                                                  response.Data.Details,
                                                                                  response.Data.Status)
    End Function


    ''' <summary>
    ''' devolve os id internos dos bens sem centro de custo com Inventário inválidos 
    ''' </summary>
    Public Function DevBensSemCentroCustosInventarioInvalidos(Ano As Integer, MesInicial As Integer, MesFinal As Integer, EndPointCIBE As String) As DALDTOs.APIResponse(Of Dictionary(Of Integer, String))
        ' Overload for a month range within one year; it differs from the one above by taking an
        ' Integer MesFinal instead of a Date, and it calls the "/p/" route with no query
        ' parameter.
        If String.IsNullOrWhiteSpace(EndPointCIBE) Then

            Return Nothing
        End If
        Dim client As New RestSharp.RestClient(EndPointCIBE)

        ' Ano, MesInicial and MesFinal go straight into the route path, so their order here has to
        ' match the route the service exposes.
        Dim Request As New RestSharp.RestRequest($"api/amortizacoes/bens/centrocustos/naoatribuidos/p/{Ano}/{MesInicial}/{MesFinal}", RestSharp.Method.GET)
        Request.RequestFormat = RestSharp.DataFormat.Json
        Dim response As RestSharp.IRestResponse(Of DALDTOs.APIResponse(Of Dictionary(Of Integer, String))) = client.Execute(Of DALDTOs.APIResponse(Of Dictionary(Of Integer, String)))(Request)
        ' Same three failure conditions and the same two failure shapes as the single-month
        ' overload.
        If response.StatusCode <> Net.HttpStatusCode.OK _
                OrElse response.Data Is Nothing _
                OrElse response.Data.Dados Is Nothing Then
            'se response.Data é nulo, então, nunca se ligou à API do CIBE
            If response.Data IsNot Nothing Then
                Return New DALDTOs.APIResponse(Of Dictionary(Of Integer, String))(Nothing,
                                                                                      response.Data.Success,
                                                                                      response.Data.Message,
                                                                                      response.Data.Details,
                                                                                      response.Data.Status)
            Else

                Return New DALDTOs.APIResponse(Of Dictionary(Of Integer, String))(Nothing,
                                                                                      False,
                                                                                      response.ErrorMessage,
                                                                                      "",
                                                                                      response.StatusCode)
            End If
        End If

        'salva-se a lista se a lista tem registos... senão fica logo a lista vazia.... tb pode conter o exception de quando falha

        Return New DALDTOs.APIResponse(Of Dictionary(Of Integer, String))(response.Data.Dados,
                                                                                      response.Data.Success,
                                                                                      response.Data.Message,
                                                                                      response.Data.Details,
                                                                                      response.Data.Status)
    End Function
    ''' <summary>
    ''' Asks the service to check acquisition values for a year and returns its list of messages,
    ''' handling the response like the methods above.
    ''' </summary>
    Public Function ComparaValorAquisicaoComPOC(Ano As Integer, EndPointCIBE As String) As DALDTOs.APIResponse(Of List(Of String))
        If String.IsNullOrWhiteSpace(EndPointCIBE) Then

            Return Nothing
        End If
        Dim client As New RestSharp.RestClient(EndPointCIBE)


        ' The year is the only input and goes into the route path.
        Dim Request As New RestSharp.RestRequest($"api/contabilidade/aquisicaobens/validapoc/{Ano}", RestSharp.Method.GET)
        Request.RequestFormat = RestSharp.DataFormat.Json
        Dim response As RestSharp.IRestResponse(Of DALDTOs.APIResponse(Of List(Of String))) = client.Execute(Of DALDTOs.APIResponse(Of List(Of String)))(Request)
        ' A list result is returned only on status 200 with a body and a non-null Dados; anything
        ' else follows one of the two failure paths.
        If response.StatusCode <> Net.HttpStatusCode.OK _
            OrElse response.Data Is Nothing _
            OrElse response.Data.Dados Is Nothing Then

            'se response.Data é nulo, então, nunca se ligou à API do CIBE
            If response.Data IsNot Nothing Then
                Return New DALDTOs.APIResponse(Of List(Of String))(Nothing,
                                                                        response.Data.Success,
                                                                        response.Data.Message,
                                                                        response.Data.Details,
                                                                        response.Data.Status)
            Else
                Return New DALDTOs.APIResponse(Of List(Of String))(Nothing,
                                                                        False,
                                                                        response.ErrorMessage,
                                                                        "",
                                                                        response.StatusCode)
            End If
        End If
        Return New DALDTOs.APIResponse(Of List(Of String))(response.Data.Dados,
                                                            response.Data.Success,
                                                            response.Data.Message,
                                                            response.Data.Details,
                                                            response.Data.Status)
    End Function
    ''' <summary>
    ''' Fetches the current-month depreciation per inventory item from the service;
    ''' ComparaAmortizacoesComContabilidadeNoMes uses this as its reference side.
    ''' </summary>
    Public Function GetAmortizacoesCorrentesDoMes(ByVal Ano As Integer, ByVal Mes As Integer, ByVal EndPointCIBE As String) As DALDTOs.APIResponse(Of List(Of AmortizacaoCorrente))

        If String.IsNullOrWhiteSpace(EndPointCIBE) Then

            Return Nothing
        End If
        Dim client As New RestSharp.RestClient(EndPointCIBE)

        ' Ano and Mes go into the route path; no query parameters are added.
        Dim Request As New RestSharp.RestRequest($"api/contabilidade/amortizacoesmes/{Ano}/{Mes}", RestSharp.Method.GET)
        Request.RequestFormat = RestSharp.DataFormat.Json
        Dim response As RestSharp.IRestResponse(Of DALDTOs.APIResponse(Of List(Of AmortizacaoCorrente))) = client.Execute(Of DALDTOs.APIResponse(Of List(Of AmortizacaoCorrente)))(Request)
        ' Failure handling matches the other service calls: Nothing for Dados, with the service's
        ' own fields when a body came back, or Success False and the transport error when it did
        ' not.
        If response.StatusCode <> Net.HttpStatusCode.OK _
                OrElse response.Data Is Nothing _
                OrElse response.Data.Dados Is Nothing Then

            'se response.Data é nulo, então, nunca se ligou à API do CIBE
            If response.Data IsNot Nothing Then
                Return New DALDTOs.APIResponse(Of List(Of AmortizacaoCorrente))(Nothing,
                                                                      response.Data.Success,
                                                                      response.Data.Message,
                                                                      response.Data.Details,
                                                                      response.Data.Status)
            Else
                Return New DALDTOs.APIResponse(Of List(Of AmortizacaoCorrente))(Nothing,
                                                                      False,
                                                                      response.ErrorMessage,
                                                                      "",
                                                                      response.StatusCode)
            End If
        End If

        'salva-se a lista se a lista tem registos... senão fica logo a lista vazia.... tb pode conter o exception de quando falha

        Return New DALDTOs.APIResponse(Of List(Of AmortizacaoCorrente))(response.Data.Dados,
                                                            response.Data.Success,
                                                            response.Data.Message,
                                                            response.Data.Details,
                                                            response.Data.Status)

    End Function
    ''' <summary>
    ''' Asks the service to validate depreciation against the books for a month range and returns
    ''' its messages, handling the response like the other calls.
    ''' </summary>
    Public Function ComparaAmortizacoesComContabilidade(ByVal Ano As Integer, ByVal MesInicial As Integer, ByVal MesFinal As Integer, ByVal EndPointCIBE As String) As DALDTOs.APIResponse(Of List(Of String))


        If String.IsNullOrWhiteSpace(EndPointCIBE) Then

            Return Nothing
        End If
        Dim client As New RestSharp.RestClient(EndPointCIBE)


        ' Year, first and last month are all route segments, in that order.
        Dim Request As New RestSharp.RestRequest($"api/contabilidade/amortizacoesmes/validar/{Ano}/{MesInicial}/{MesFinal}", RestSharp.Method.GET)
        Request.RequestFormat = RestSharp.DataFormat.Json
        Dim response As RestSharp.IRestResponse(Of DALDTOs.APIResponse(Of List(Of String))) = client.Execute(Of DALDTOs.APIResponse(Of List(Of String)))(Request)
        ' A non-200 status, a missing body or a null Dados all lead to the failure paths below.
        If response.StatusCode <> Net.HttpStatusCode.OK _
            OrElse response.Data Is Nothing _
            OrElse response.Data.Dados Is Nothing Then

            'se response.Data é nulo, então, nunca se ligou à API do CIBE
            If response.Data IsNot Nothing Then
                Return New DALDTOs.APIResponse(Of List(Of String))(Nothing,
                                                                        response.Data.Success,
                                                                        response.Data.Message,
                                                                        response.Data.Details,
                                                                        response.Data.Status)
            Else
                Return New DALDTOs.APIResponse(Of List(Of String))(Nothing,
                                                                        False,
                                                                        response.ErrorMessage,
                                                                        "",
                                                                        response.StatusCode)
            End If
        End If
        Return New DALDTOs.APIResponse(Of List(Of String))(response.Data.Dados,
                                                            response.Data.Success,
                                                            response.Data.Message,
                                                            response.Data.Details,
                                                            response.Data.Status)
    End Function
    ''' <summary>
    ''' Compares, per inventory id, the month's depreciation from the service with the amounts in
    ''' ListaDados and returns one message per mismatch; an empty list means everything matched.
    ''' </summary>
    Public Function ComparaAmortizacoesComContabilidadeNoMes(AnoEconomico As Integer, Mes As Integer, ListaDados As List(Of DALDTOs.DTOAmortCentroCustos), EndPointCIBE As String) As List(Of String)
        ' From economic year 2017 onward the whole comparison is handed to SNCInventarioService,
        ' and the code below only runs for earlier years.
        If AnoEconomico >= 2017 Then

            Return New SNCInventarioService().ComparaAmortizacoesComContabilidadeNoMes(AnoEconomico, Mes, ListaDados, EndPointCIBE)
        End If

        Dim Lista As New List(Of String)
        Dim ApiC As DALDTOs.APIResponse(Of List(Of AmortizacaoCorrente)) = GetAmortizacoesCorrentesDoMes(AnoEconomico, Mes, EndPointCIBE)
        ' Nothing comes back only for a blank endpoint, and it is passed on unchanged.
        If ApiC Is Nothing Then Return Nothing
        ' A failed call produces a single "Status: Message" entry instead of comparison results.
        If ApiC.Success = False Then
            Lista.Add(ApiC.Status.ToString & ": " & ApiC.Message)

            Return Lista
        End If

        Dim dados As List(Of AmortizacaoCorrente) = ApiC.Dados
        ' A successful response can still carry no Dados; it is treated as empty, so every local
        ' item with a nonzero amount is reported.
        If dados Is Nothing Then dados = New List(Of AmortizacaoCorrente)
        Dim DcAmort As New Dictionary(Of Integer, AmortizacaoCorrente)
        Dim lstInvetntarios As New List(Of Integer)

        For Each inv In dados
            ' Duplicate ids from the service keep only the first entry, while duplicate ids in
            ' ListaDados are summed further down.
            If DcAmort.ContainsKey(inv.IdInv) = False Then
                DcAmort.Add(inv.IdInv, inv)
                lstInvetntarios.Add(inv.IdInv)
            End If
        Next

        ' Builds the local side: one AmortizacaoCorrente per IdInv, created from the first DTO,
        ' with later DTOs of the same id only adding their AmMesCorr.
        Dim DcListaAtual As New Dictionary(Of Integer, AmortizacaoCorrente)
        For Each d In ListaDados
            Dim Existe As Boolean = False
            ' Existe is set from the first DTO of each id only, since later ones just add to the
            ' amount.
            If d.AmMesCorr > 0 Then Existe = True
            If DcListaAtual.ContainsKey(d.IdInv) = False Then
                DcListaAtual.Add(d.IdInv, New AmortizacaoCorrente(d.IdInv, d.NInv, d.AmMesCorr, Existe, AnoEconomico, Mes, d.Cl42, d.ContaSNC))
                ' Ids found only locally are appended after the service ids, so the report lists
                ' service-order ids first, then local-only ones in list order.
                If DcAmort.ContainsKey(d.IdInv) = False Then
                    lstInvetntarios.Add(d.IdInv)
                End If
            Else
                ' Summing handles items split over several centre-of-cost rows; for example
                ' amounts 3.25 and 1.75 for the same id give 5.00.
                DcListaAtual(d.IdInv).AmortCor += CDec(d.AmMesCorr)
            End If
        Next

        Dim Dif As Decimal
        Dim VAtual, VAntigo As Double
        Dim N As Integer
        Dim ClPatri As String
        ' Each id is compared once; a side that does not have it contributes 0.
        For Each Id In lstInvetntarios
            VAtual = 0
            VAntigo = 0
            N = 0
            ClPatri = ""
            If DcListaAtual.ContainsKey(Id) Then
                VAtual = DcListaAtual(Id).AmortCor
                N = DcListaAtual(Id).NumInv
            End If
            ' When both sides have the id, the service's inventory number wins, and the
            ' patrimonial class is empty for local-only ids.
            If DcAmort.ContainsKey(Id) Then
                VAntigo = DcAmort(Id).AmortCor
                N = DcAmort(Id).NumInv
                ClPatri = DcAmort(Id).Clpat
            End If
            ' Differences up to 0.001 are treated as rounding: local 10.5 against service 10.4995
            ' gives 0.0005 and is skipped, while against 10.498 it gives 0.002 and is reported.
            Dif = CDec(Math.Abs(VAtual - VAntigo))
            If Dif > 0.001 Then
                ' The service amount is printed as the depreciation value and the local amount as
                ' the accounting value, both with four decimals.
                Lista.Add("Nº Inv. " & N & ", ano " & AnoEconomico & ", mês " & Mes & ", Cl. Patri: " & ClPatri & ", tem valor amortiz. " & VAntigo.ToString("0.0000") & ", e na contabilidade está como " & VAtual.ToString("0.0000"))
            End If
        Next
        Return Lista
    End Function
End Class
End Namespace
