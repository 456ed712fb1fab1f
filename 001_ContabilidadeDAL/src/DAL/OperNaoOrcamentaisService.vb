Imports System.IO.Compression
Imports System.Net
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Collections
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Shared
Imports GalmelioServices.GLOBAL_
Imports RestSharp

Namespace DAL
Partial Public Class OperNaoOrcamentaisService
    Private Shared _semaforo As New Object


    ''' <summary>
    ''' Devolve o último mês gravado para um determinado ano.
    ''' </summary>
    ''' <param name="AnoEconomico">O ano para o qual se pretende saber o último mês</param>
    ''' <returns>Caso exista um registo gravado devolve o número do último mês, caso contrário devolve 0.</returns>
    Public Function GetUltimoMesGravadoAmortizacoes(AnoEconomico As Integer) As Integer
        Dim dt As DataTable = DB.Select($"MAX({D_POCEAmortizacoes.Columns.Mes}) AS Mes").From(D_POCEAmortizacoes.Schema).
            Where(D_POCEAmortizacoes.Columns.Ano).IsEqualTo(AnoEconomico).ExecuteDataSet().Tables(0)

        If dt.Rows.Count = 0 Then Return 0
        ' An aggregate without GROUP BY always returns one row, with a NULL Mes when the year has
        ' nothing saved. An empty year therefore reaches this line rather than the row-count check
        ' above.
        Return DataRows.Try(dt.Rows(0), "Mes", 0)
    End Function


    ''' <summary>
    ''' Devolve o ID do registo das amortizações para o ano e mês definidos
    ''' </summary>
    ''' <param name="Ano">Ano dos registos a devolver</param>
    ''' <param name="Mes">Mês dos registos a devolver</param>
    ''' <returns></returns>
    Public Function DevIdAmortizacoes(Ano As Integer, Mes As Integer) As Integer

        Dim dtTabPOCEAmortizacoes As DataTable = DB.Select(D_POCEAmortizacoes.Columns.PK_POCEAmortizacoes).From(D_POCEAmortizacoes.Schema).
            Where(D_POCEAmortizacoes.Columns.Ano).IsEqualTo(Ano).
            And(D_POCEAmortizacoes.Columns.Mes).IsEqualTo(Mes).
            ExecuteDataSet().Tables(0)

        ' No header for the year and month gives 0, which GravaAmortizacoes treats as "create a
        ' new header". If several headers match, only the first row is used.
        If dtTabPOCEAmortizacoes.Rows.Count = 0 Then Return 0

        Return DataRows.Try(dtTabPOCEAmortizacoes.Rows(0), D_POCEAmortizacoes.Columns.PK_POCEAmortizacoes, 0)

    End Function


    ''' <summary>
    ''' Devolve uma tuplo com o registo das datas de criação e alteração de um processo das amortizações.
    ''' </summary>
    ''' <param name="Ano">O ano do processo de amortizações.</param>
    ''' <param name="Mes">O mês do processo de amortizações.</param>
    ''' <returns>Uma tuplo com a data de criação e a data da última alteração.</returns>
    Public Function DevDataGravacaoAlteracaoAmortizacoes(Ano As Integer, Mes As Integer) As Tuple(Of Date, Date)
        Dim IdPOCEAmortizacoes As Integer = DevIdAmortizacoes(Ano, Mes)
        ' When no header exists the key passed here is 0, so the returned dates come from an
        ' entity built with key 0.
        Dim tbPOCEAmortizacoes As New D_POCEAmortizacoes(IdPOCEAmortizacoes)

        Dim DataGravacao As Date = tbPOCEAmortizacoes.CreatedOn
        Dim DataAlteracao As Date = tbPOCEAmortizacoes.ModifiedOn

        Return New Tuple(Of Date, Date)(DataGravacao, DataAlteracao)
    End Function


    ''' <summary>
    ''' Devolve uma lista com os valores da Amortizações por Centro de Custos
    ''' </summary>
    ''' <param name="FkAmortizacoes">O ID das amortizações para as quais se quer obter os valores</param>
    ''' <returns>Uma lista com os valores da Amortizações por Centro de Custos</returns>
    Public Function CarregaAmortizacaoValores(FkAmortizacoes As Integer) As List(Of DTOAmortCentroCustos)
        Dim ListaAmortizacoes As New List(Of DTOAmortCentroCustos)

        Dim SvcAna As New ContabilidadeAnaliticaService

        ' The join to the header table is only there to bring Ano and Mes onto each value row.
        Dim dtTabAmortValores As DataTable = DB.Select(Tables.D_POCEAmortizacoesValores & ".*", D_POCEAmortizacoes.Columns.Ano, D_POCEAmortizacoes.Columns.Mes).
            From(D_POCEAmortizacoesValores.Schema).
            InnerJoin(D_POCEAmortizacoes.PK_POCEAmortizacoesColumn, D_POCEAmortizacoesValores.FK_POCEAmortizacoesColumn).
            Where(D_POCEAmortizacoesValores.Columns.FK_POCEAmortizacoes).IsEqualTo(FkAmortizacoes).
            ExecuteDataSet.Tables(0)

        'Obter dicionário das Descrições para os Códs de Contas POC9
        Dim dcContas As Dictionary(Of String, String) = MapeadorPOC_Oficial.GetDcContasAnalitica
        'Obter dicionário dos Centro de Custos - Nome para Cod Origem
        Dim dcIdsEscola As Dictionary(Of Integer, DTOPOCEEscola) = SvcAna.DevDcIdsEscolas

        'Dicionário do Código do Nível de Ensino da Conta e o seu nome
        Dim SvcEnsino As New EnsinoService
        Dim lstNiveisEnsino As List(Of DTOPOCENiveisEnsino) = SvcEnsino.GetNiveis
        ' ToDictionary throws if two teaching levels share the same key.
        Dim dcNiveisEnsino As Dictionary(Of Integer, String) = lstNiveisEnsino.ToDictionary(Function(x) x._PKNivelEnsino, Function(y) y._NomeNivelEnsino)

        For Each dr As DataRow In dtTabAmortValores.Rows
            Dim Ano As Integer = DataRows.Try(dr, D_POCEAmortizacoes.Columns.Ano, 0)
            Dim Mes As Integer = DataRows.Try(dr, D_POCEAmortizacoes.Columns.Mes, 0)

            'Descrição da Conta Analítica no POC9
            Dim FkAmortValores As Integer = DataRows.Try(dr, D_POCEAmortizacoesValores.Columns.FK_POCEAmortizacoes, 0)
            Dim PkAmortValores As Integer = DataRows.Try(dr, D_POCEAmortizacoesValores.Columns.PK_POCEAmortizacoesValores, 0)
            Dim VlAmortizacao As Double = DataRows.Try(dr, D_POCEAmortizacoesValores.Columns.Valor, 0.0)
            Dim CstAmortizacao As String = DataRows.Try(dr, D_POCEAmortizacoesValores.Columns.CustoAmort, "")
            Dim CtAmortizacao As String = DataRows.Try(dr, D_POCEAmortizacoesValores.Columns.ContaAmort, "")
            Dim ClPatrimonial As String = DataRows.Try(dr, D_POCEAmortizacoesValores.Columns.ClPatrimonial, "")
            Dim AmortAnoAnterior As Double = DataRows.Try(dr, D_POCEAmortizacoesValores.Columns.AmortAnoAnterior, 0.0)
            Dim AmortMesAnterior As Double = DataRows.Try(dr, D_POCEAmortizacoesValores.Columns.AmortMesAnterior, 0.0)
            Dim AmortMesCorrente As Double = DataRows.Try(dr, D_POCEAmortizacoesValores.Columns.AmortMesCorrente, 0.0)
            Dim CodConta1 As String = DataRows.Try(dr, D_POCEAmortizacoesValores.Columns.CodNivel1, "")
            Dim CodConta2 As String = DataRows.Try(dr, D_POCEAmortizacoesValores.Columns.CodNivel2, "")
            Dim CodConta3 As String = DataRows.Try(dr, D_POCEAmortizacoesValores.Columns.CodNivel3, "")
            Dim CodConta4 As String = DataRows.Try(dr, D_POCEAmortizacoesValores.Columns.CodNivel4, "")
            Dim CodConta5 As String = DataRows.Try(dr, D_POCEAmortizacoesValores.Columns.CodNivel5, "")

            Dim DescConta1 As String = Dictionaries.Try(dcContas, CodConta1, "")
            Dim DescConta2 As String = Dictionaries.Try(dcContas, CodConta2, "")
            Dim DescConta3 As String = Dictionaries.Try(dcContas, CodConta3, "")
            Dim DescConta4 As String = Dictionaries.Try(dcContas, CodConta4, "")
            Dim DescTabela As String = "Amortizações"
            ' This holds the NivelEnsino column. It is used as the teaching-level key in
            ' dcNiveisEnsino below, not as a school id.
            Dim IdEscola As Integer = DataRows.Try(dr, D_POCEAmortizacoesValores.Columns.NivelEnsino, 0)

            'Definição do Nível de Ensino de acordo com o Cód. da Conta 
            Dim tipoEnsino As ContabilidadeAnaliticaService.TipoEnsino = ContabilidadeAnaliticaService.GetTipoEnsinoCodigoConta(CodConta5)
            Dim NovoNomeNvlEns As String = SvcAna.ConvertTipoEnsinoDescricao(tipoEnsino)
            ' The level code is always "4". The level name, by contrast, is derived from
            ' CodConta5.
            Dim NovoCodigoNvlEns As String = "4"
            Dim idCCustos As Integer = DataRows.Try(dr, D_POCEAmortizacoesValores.Columns.FK_Agrupamento, 0)
            Dim CodEscola As String = SvcAna.DevCodEscolaPorContaPOC9(CodConta5)
            Dim ContaRefletida As String = ContabilidadeAnaliticaService.DevContaRefletida(CodConta5)
            Dim Percentagem As Double = DataRows.Try(dr, D_POCEAmortizacoesValores.Columns.Percentagem, 0.0)
            Dim NumInventario As Integer = DataRows.Try(dr, D_POCEAmortizacoesValores.Columns.NumInventario, 0)
            Dim FkInventario As Integer = DataRows.Try(dr, D_POCEAmortizacoesValores.Columns.FkInventario, 0)

            'Descrição do Centro de Custos 
            If idCCustos > 0 And dcIdsEscola.ContainsKey(idCCustos) Then
                Dim NomeCentroCustos As String = dcIdsEscola(idCCustos)._NomeEscola
                ' For accounts "91", level 3 becomes the cost-centre name and level 4 the level
                ' name derived from CodConta5.
                If CodConta1 = "91" Then
                    DescConta3 = NomeCentroCustos
                    DescConta4 = NovoNomeNvlEns
                End If
                ' For "941" and "942" the roles swap. Level 4 becomes the cost centre and level 3
                ' the stored teaching level's name, which is empty when the level is unknown.
                If CodConta1 = "941" Or CodConta1 = "942" Then DescConta4 = NomeCentroCustos : DescConta3 = Dictionaries.Try(dcNiveisEnsino, IdEscola, "")
            End If
            Dim ContaSNC As String = DataRows.Try(dr, D_POCEAmortizacoesValores.Columns.ContaSNC, "")

            Dim NovoDTO As New DTOAmortCentroCustos(PkAmortValores, FkAmortizacoes, VlAmortizacao, FkInventario,
                                              CstAmortizacao, CtAmortizacao, ClPatrimonial, AmortAnoAnterior,
                                              AmortMesAnterior, AmortMesCorrente, "", CodConta1,
                                              CodConta2, CodConta3, CodConta4, CodConta5, ContaRefletida,
                                              DescConta1, DescConta2, DescConta3, DescConta4, DescTabela,
                                              idCCustos, NovoCodigoNvlEns, NovoNomeNvlEns, CodEscola, IdEscola,
                                              0, NumInventario, Percentagem,
                                              Ano, Mes, ContaSNC)
            ListaAmortizacoes.Add(NovoDTO)
        Next

        Return ListaAmortizacoes

    End Function


    ''' <summary>
    ''' Devolve uma lista de Amortizações e os respetivos valores através da API dos Serviços do CIBE.
    ''' </summary>
    ''' <param name="Ano">O ano para o qual se pretende obter os registos.</param>
    ''' <param name="Mes">O mês para o qual se pretende obter os registos.</param>
    ''' <param name="DataPOC">Data do POC que está a ser usada.</param>
    ''' <param name="EndPointCIBE">O EndPoint dos Serviços da CIBE (neste caso a API é chamada a partir dos Serviços e não diretamente do Plugin por questões de segurança).</param>
    ''' <returns>Um objecto da classe APIResponse com uma lista de Amortizacoes e os respetivos valores.</returns>
    Public Function DevAmortizacoesCentroCustosInventario(Ano As Integer, Mes As Integer, DataPOC As Date, EndPointCIBE As String) As APIResponse(Of List(Of DTOAmortCentroCustos))
        ' A blank endpoint returns Nothing rather than an APIResponse, so callers must check for
        ' Nothing as well as for Success.
        If String.IsNullOrWhiteSpace(EndPointCIBE) Then Return Nothing
        Try
            'Inject the URL to the API:
            Dim ClientAPI As New RestClient(EndPointCIBE)
            'Set the API RestRequest:
            Dim Request As New RestRequest($"api/amortizacoes/{Ano}", Method.GET)
            'Add any params that we may need for this particular api:
            Request.AddParameter("mes", Mes)
            'O lançamento para a contabilidade é feito com um mês de diferença face aos dados efetivamente a aplicar.
            Request.AddParameter("mesLancamento", DataPOC.Month)
            Request.RequestFormat = DataFormat.Json
            Request.AddHeader("apikey", "YOUR_API_KEY")

            'Get me the response from the server:
            Dim res As IRestResponse(Of APIResponse(Of List(Of Byte))) = ClientAPI.Execute(Of APIResponse(Of List(Of Byte)))(Request)

            ' Failure means a non-OK status or a missing body or Dados. If a body was parsed, its
            ' own Success, Message, Details and Status are passed on. Otherwise the transport
            ' error message and HTTP status are returned.
            If ((res.StatusCode = HttpStatusCode.OK) AndAlso (res.Data IsNot Nothing) AndAlso (res.Data.Dados IsNot Nothing)) = False Then
                If res.Data IsNot Nothing Then
                    Return New APIResponse(Of List(Of DTOAmortCentroCustos))(Nothing, res.Data.Success, res.Data.Message, res.Data.Details, res.Data.Status)
                Else
                    Return New APIResponse(Of List(Of DTOAmortCentroCustos))(Nothing, False, res.ErrorMessage, "", res.StatusCode)
                End If
            End If
            Dim x As Byte() = res.Data.Dados.ToArray()
            Dim Json As String = Unzip(x)
            Dim Dados As List(Of DTOAmortCentroCustos) = ServiceStack.Text.JsonSerializer.DeserializeFromString(Of List(Of DTOAmortCentroCustos))(Json)
            Dim Resultado As New APIResponse(Of List(Of DTOAmortCentroCustos))(Dados, res.Data.Success, res.Data.Message, res.Data.Details, res.Data.Status)
            'Return the Final Method Result:
            Return Resultado
        Catch ex As Exception
            ' Any exception, including one from Unzip or the JSON parsing, is reported as
            ' BadRequest with the full exception text in Details.
            Return New APIResponse(Of List(Of DTOAmortCentroCustos))(Nothing, False, ex.Message, ex.ToString, HttpStatusCode.BadRequest)
        End Try
    End Function


    ''' <summary>
    ''' Devolve uma lista de valores da Contabilidade de amortizações de um período através da API dos Serviços do CIBE.
    ''' </summary>
    ''' <param name="Ano">O ano para o qual se pretende obter os registos.</param>
    ''' <param name="MesInicial">O primeiro mês, do período, para o qual se pretende obter os registos.</param>
    ''' <param name="MesFinal">O último mês, do período, para o qual se pretende obter os registos.</param>
    ''' <param name="EndPointCIBE">O EndPoint dos Serviços da CIBE (neste caso a API é chamada a partir dos Serviços e não diretamente do Plugin por questões de segurança).</param>
    ''' <returns>Um objecto da classe APIResponse com uma lista de valores da Contabilidade de amortizações.</returns>
    Public Function DevAmortizacoesCentroCustosInventario(Ano As Integer, MesInicial As Integer, MesFinal As Integer, EndPointCIBE As String) As APIResponse(Of List(Of DTOAmortCentroCustosReduzido))
        ' A blank endpoint returns Nothing here too.
        If String.IsNullOrWhiteSpace(EndPointCIBE) Then Return Nothing
        Try
            'Inject the URL to the API:
            Dim ClientAPI As New RestClient(EndPointCIBE)
            Dim ListaResultados As List(Of DTOAmortCentroCustosReduzido) = Nothing
            Dim ResultadoErro As APIResponse(Of List(Of DTOAmortCentroCustosReduzido)) = Nothing
            Dim Success As Boolean = False
            Dim Message As String = ""
            Dim Details As String = ""
            Dim Status As HttpStatusCode
            'obter os dados período a período
            For iMes As Integer = MesInicial To MesFinal
                'Set the API RestRequest:
                Dim Request As New RestRequest($"api/amortizacoes/{Ano}/{iMes}/{iMes}", Method.GET)
                Request.RequestFormat = DataFormat.Json

                'Get me the response from the server:
                Dim res As IRestResponse(Of APIResponse(Of List(Of Byte))) = ClientAPI.Execute(Of APIResponse(Of List(Of Byte)))(Request)

                If ((res.StatusCode = HttpStatusCode.OK) AndAlso (res.Data IsNot Nothing) AndAlso (res.Data.Dados IsNot Nothing)) = False Then
                    If res.Data IsNot Nothing Then
                        ResultadoErro = New APIResponse(Of List(Of DTOAmortCentroCustosReduzido))(Nothing, res.Data.Success, res.Data.Message, res.Data.Details, res.Data.Status)
                    Else
                        ResultadoErro = New APIResponse(Of List(Of DTOAmortCentroCustosReduzido))(Nothing, False, res.ErrorMessage, "", res.StatusCode)
                    End If
                    Exit For
                End If
                Dim x As Byte() = res.Data.Dados.ToArray()
                Dim Json As String = Unzip(x)
                Dim Dados As List(Of DTOAmortCentroCustosReduzido) = ServiceStack.Text.JsonSerializer.DeserializeFromString(Of List(Of DTOAmortCentroCustosReduzido))(Json)
                'Adicionar à lista de gravação final
                If Dados IsNot Nothing Then
                    ' The list stays Nothing if no month returned data. If MesInicial is greater
                    ' than MesFinal, no request is made and the result carries a Nothing list,
                    ' Success False and Status 0.
                    If ListaResultados Is Nothing Then ListaResultados = New List(Of DTOAmortCentroCustosReduzido)
                    ListaResultados.AddRange(Dados)
                End If

                ' Status, Success, Message and Details reflect only the last month that succeeded.
                Status = res.Data.Status
                Success = res.Data.Success
                Message = res.Data.Message
                Details = res.Data.Details
            Next
            If ResultadoErro IsNot Nothing Then Return ResultadoErro
            Dim Resultado As New APIResponse(Of List(Of DTOAmortCentroCustosReduzido))(ListaResultados, Success, Message, Details, Status)
            'Return the Final Method Result:
            Return Resultado
        Catch ex As Exception
            Return New APIResponse(Of List(Of DTOAmortCentroCustosReduzido))(Nothing, False, ex.Message, ex.ToString, HttpStatusCode.BadRequest)
        End Try
    End Function


    ''' <summary>
    ''' Devolve lista de validações das Amortizações através da API dos Serviços do CIBE.
    ''' </summary>
    ''' <param name="Ano">O ano para o qual se pretende obter os registos.</param>
    ''' <param name="MesInicial">O mês inicial para o qual se pretendem obter os registos.</param>
    ''' <param name="MesFinal">O mês final para o qual se pretendem obter os registos.</param>
    ''' <param name="EndPointCIBE">O EndPoint dos Serviços da CIBE (neste caso a API é chamada a partir dos Serviços e não diretamente do Plugin por questões de segurança).</param>
    ''' <returns>Um objecto da classe APIResponse com uma lista de Validações.</returns>
    Public Function ValidaAmortizacoesContabilidade(Ano As Integer, MesInicial As Integer, MesFinal As Integer,
                                                    EndPointCIBE As String) As APIResponse(Of List(Of DTOValidadorDadosGerais))
        If String.IsNullOrWhiteSpace(EndPointCIBE) Then Return Nothing
        ' This result starts with an empty list, so a range with no months returns an empty list
        ' rather than Nothing.
        Dim ResultadoFINAL As New APIResponse(Of List(Of DTOValidadorDadosGerais)) : ResultadoFINAL.Dados = New List(Of DTOValidadorDadosGerais)

        'obter os dados período a período
        For iMes As Integer = MesInicial To MesFinal

            Try
                'Inject the URL to the API:
                Dim ClientAPI As New RestClient(EndPointCIBE)
                'Set the API RestRequest:
                Dim Request As New RestRequest($"api/amortizacoes/validacao/contabilidade/{Ano}/{iMes}/{iMes}", Method.GET)
                Request.RequestFormat = DataFormat.Json

                'Get me the response from the server:
                Dim res As IRestResponse(Of APIResponse(Of List(Of DTOValidadorDadosGerais))) = ClientAPI.Execute(Of APIResponse(Of List(Of DTOValidadorDadosGerais)))(Request)

                If ((res.StatusCode = HttpStatusCode.OK) AndAlso (res.Data IsNot Nothing) AndAlso (res.Data.Dados IsNot Nothing)) = False Then
                    If res.Data IsNot Nothing Then
                        ' On a failed month the list gathered so far is replaced by Nothing, and
                        ' only that month's error is returned.
                        ResultadoFINAL = New APIResponse(Of List(Of DTOValidadorDadosGerais))(Nothing, res.Data.Success, res.Data.Message, res.Data.Details, res.Data.Status)
                    Else
                        ResultadoFINAL = New APIResponse(Of List(Of DTOValidadorDadosGerais))(Nothing, False, res.ErrorMessage, "", res.StatusCode)
                    End If
                    Exit For
                End If

                'Adicionar à lista de gravação final
                ResultadoFINAL.Dados.AddRange(res.Data.Dados)

                ' Only the last successful month's Success, Message, Details and Status survive.
                ResultadoFINAL.Success = res.Data.Success
                ResultadoFINAL.Message = res.Data.Message
                ResultadoFINAL.Details = res.Data.Details
                ResultadoFINAL.Status = res.Data.Status

            Catch ex As Exception
                ' Exceptions are caught per month but still end the loop, discarding earlier
                ' months.
                ResultadoFINAL = New APIResponse(Of List(Of DTOValidadorDadosGerais))(Nothing, False, ex.Message, ex.ToString, HttpStatusCode.BadRequest)
                Exit For
            End Try

        Next

        'Return the Final Method Result:
        Return ResultadoFINAL
    End Function

    ''' <summary>
    ''' This removes the turmas, disciplinas and valores rows tied to the header. The header row
    ''' itself is kept.
    ''' </summary>
    Public Sub ApagaAmortizacoesValores(FkAmorticacoes As Integer)
        D_POCEAmortizacoesTurmas.Delete(D_POCEAmortizacoesTurmas.Columns.FK_POCEAmortizacoes, FkAmorticacoes)
        D_POCEAmortizacoesDisciplinas.Delete(D_POCEAmortizacoesDisciplinas.Columns.FK_POCEAmortizacoes, FkAmorticacoes)
        D_POCEAmortizacoesValores.Delete(D_POCEAmortizacoesValores.Columns.FK_POCEAmortizacoes, FkAmorticacoes)
    End Sub
    ''' <summary>
    ''' Grava Amortizações detidas em Memória 
    ''' </summary>
    ''' <param name="IdEscola">O ID da Escola para a qual se deseja Gravar as Amortizações</param>
    ''' <param name="Ano">O Ano das de Amortizações a Gravar</param>
    ''' <param name="Mes">O Mês das de Amortizações a Gravar</param>
    ''' <param name="Lst">A lista de Amortizações a Gravar</param>
    ''' <param name="PBar">Objeto para análise do progresso da gravação</param> 
    ''' <param name="Utilizador">Nome do Utilizador</param>
    Public Function GravaAmortizacoes(IdEscola As Integer, Ano As Integer, Mes As Integer, Lst As List(Of DTOAmortCentroCustos),
                                   Utilizador As String, PBar As ProgressReporter) As Integer
        ' The lock object is Shared, so only one save runs at a time within this process. The
        ' header lookup, the deletion of its rows and the re-insert cannot interleave with another
        ' save here.
        SyncLock _semaforo
            ' The deletion of the old rows, the header and every insert block run in one
            ' transaction, so a failure part way leaves the month as it was. ReadCommitted is the
            ' isolation each statement had on its own, and the longest timeout allowed lets a large
            ' month finish.
            Dim opcoes As New System.Transactions.TransactionOptions With {.IsolationLevel = System.Transactions.IsolationLevel.ReadCommitted, .Timeout = System.Transactions.TransactionManager.MaximumTimeout}
            Using transacao As New System.Transactions.TransactionScope(System.Transactions.TransactionScopeOption.Required, opcoes)
                Dim IdAmortiz As Integer = DevIdAmortizacoes(Ano, Mes)
                Dim tbAmortiz As New D_POCEAmortizacoes(IdAmortiz)
                ' The header's existing child rows are removed before the new list is inserted, so a
                ' save replaces the whole month rather than adding to it.
                ApagaAmortizacoesValores(IdAmortiz)
                tbAmortiz.Ano = Ano
                tbAmortiz.Mes = Mes
                tbAmortiz.FK_Escola = IdEscola
                ' An existing header keeps its original CreatedOn and CreatedBy and gets the current
                ' time and user as the modification. A new header is saved instead, which supplies the
                ' key read on the next line.
                If IdAmortiz > 0 Then
                    D_POCEAmortizacoes.Update(IdAmortiz, tbAmortiz.FK_Escola, tbAmortiz.Ano, tbAmortiz.Mes, tbAmortiz.CreatedOn, tbAmortiz.CreatedBy, Date.Now, Utilizador)
                Else
                    tbAmortiz.Save(Utilizador)
                End If
                ' Every item's Fk_Amortizacoes is overwritten with this key, so whatever FK the
                ' incoming list carried is ignored.
                IdAmortiz = tbAmortiz.PK_POCEAmortizacoes

                Dim lstInsert As New List(Of String)
                For Each item As DTOAmortCentroCustos In Lst
                    item.Fk_Amortizacoes = IdAmortiz
                    lstInsert.Add(item.GetInsertSQL(Utilizador))
                Next

                Dim SvcUtil As New UtilService
                ' Statements are grouped in blocks of 200. For example, 450 items give three blocks of
                ' 200, 200 and 50, so there are three round trips.
                Dim BulkInsertList = SvcUtil.GetSplittedList(lstInsert, 200)

                ' The range is 1 to count + 1 while reports go from 1 to count. With three blocks the
                ' range is 1..4 and the reports are 1, 2 and 3.
                If PBar IsNot Nothing Then PBar.SetMinMaxProgressBar(1, BulkInsertList.Count + 1)

                Dim i As Integer = 0
                For Each item In BulkInsertList
                    ' All statements of a block are joined with line breaks and sent as a single
                    ' command.
                    Dim sqlBloco As String = String.Join(vbCrLf, item)
                    SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sqlBloco, SQL.EmptyParam)
                    i += 1
                    If PBar IsNot Nothing Then PBar.ReportProgress(i, "", $"Registo {i} de {BulkInsertList.Count}")
                Next

                transacao.Complete()
                Return tbAmortiz.PK_POCEAmortizacoes

            End Using

        End SyncLock

    End Function

End Class
End Namespace
