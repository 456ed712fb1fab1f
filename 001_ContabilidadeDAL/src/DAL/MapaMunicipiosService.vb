' Stands in for the missing MapaMunicipiosService: builds and sends the municipality expense map (EnvioMapaMunicipios_Task).
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Public Class MapaMunicipiosService

        ''' <summary>
        ''' Mapa da despesa dos fólios do programa Aproximar (FolioService.GetFoliosProgramaAproximar) da escola no ano, uma linha por fólio
        ''' com o valor de cada mês entre MesInicio e MesFim: pago (mês da DataPagamento) ou comprometido (mês da DataCompromisso) dos
        ''' compromissos (M_Encargo) do fólio; sem TemSase ficam de fora os compromissos da ação social (FK_EncargoSASE), com TemSase vão
        ''' em linhas à parte (SetorASE). Envia-o em JSON por POST a Endpoint/Rota com o token (cabeçalho RequestAppKey, como PAAService).
        ''' A Message da resposta fica vazia quando o envio correu bem.
        ''' </summary>
        Public Function EnviarMapaMunicipios(IdEscola As Integer, Ano As Integer, MesInicio As Integer, MesFim As Integer, Endpoint As String, Rota As String,
                                             Tipo As DTOMunicipoDespesa.Tipo, TemSase As Boolean, CodigoEscola As String, Token As String) As APIResponse(Of String)
            Try
                Dim Mapa = GetMapaMunicipios(IdEscola, Ano, MesInicio, MesFim, Tipo, TemSase)

                Dim client As New RestSharp.RestClient(Endpoint)
                Dim request As New RestSharp.RestRequest(Rota, RestSharp.Method.POST)
                request.RequestFormat = RestSharp.DataFormat.Json
                request.AddHeader("RequestAppKey", Token)
                request.AddJsonBody(New With {.CodigoEscola = CodigoEscola, .Tipo = Tipo.ToString, .Mapa = Mapa})

                Dim response = client.Execute(request)
                If response.IsSuccessful Then
                    Return New APIResponse(Of String)(response.Content, True, "", "", response.StatusCode)
                End If
                Dim Msg As String = If(String.IsNullOrWhiteSpace(response.ErrorMessage), CInt(response.StatusCode) & " " & response.StatusDescription, response.ErrorMessage)
                Return New APIResponse(Of String)(response.Content, False, Msg, response.Content, response.StatusCode)
            Catch ex As Exception
                Return New APIResponse(Of String)(Nothing, False, ex.Message, ex.ToString, Net.HttpStatusCode.BadRequest)
            End Try
        End Function

        ''' <summary>
        ''' As linhas do mapa (ver EnviarMapaMunicipios), com os subtotais calculados.
        ''' </summary>
        Private Function GetMapaMunicipios(IdEscola As Integer, Ano As Integer, MesInicio As Integer, MesFim As Integer, Tipo As DTOMunicipoDespesa.Tipo, TemSase As Boolean) As DTOMunicipoDespesa
            Dim Mapa As New DTOMunicipoDespesa(Ano, MesInicio, MesFim, "")
            Dim Folios = New FolioService().GetFoliosProgramaAproximar(IdEscola, Ano)
            If Folios.Count = 0 Then
                Mapa.AtualizaSubTotal()
                Return Mapa
            End If

            Dim ColunaData As String = If(Tipo = DTOMunicipoDespesa.Tipo.DespesaPaga, M_Encargo.Columns.DataPagamento, M_Encargo.Columns.DataCompromisso)
            Dim sSQL As String = "SELECT " & M_Encargo.Columns.FK_Folio & " AS Folio, MONTH(" & ColunaData & ") AS Mes, "
            sSQL &= "CAST(CASE WHEN ISNULL(" & M_Encargo.Columns.FK_EncargoSASE & ", 0) = 0 THEN 0 ELSE 1 END AS BIT) AS SASE, SUM(" & M_Encargo.Columns.ValorTotalComIva & ") AS Valor "
            sSQL &= "FROM " & Tables.M_Encargo & " "
            sSQL &= "WHERE " & M_Encargo.Columns.FK_Escola & " = @IdEscola AND " & M_Encargo.Columns.AnoEconomico & " = @Ano AND " & ColunaData & " IS NOT NULL "
            sSQL &= "AND MONTH(" & ColunaData & ") BETWEEN @MesInicio AND @MesFim "
            If Not TemSase Then sSQL &= "AND ISNULL(" & M_Encargo.Columns.FK_EncargoSASE & ", 0) = 0 "
            sSQL &= "GROUP BY " & M_Encargo.Columns.FK_Folio & ", MONTH(" & ColunaData & "), CASE WHEN ISNULL(" & M_Encargo.Columns.FK_EncargoSASE & ", 0) = 0 THEN 0 ELSE 1 END"
            Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("Ano", Ano),
                                        SQL.Parameter("MesInicio", MesInicio), SQL.Parameter("MesFim", MesFim))

            For Each Folio In Folios
                Dim PKFolio As Integer = Folio.PK_Folio
                For Each SetorASE In {False, True}
                    Dim Sase As Boolean = SetorASE
                    Dim Linhas = (From r As DataRow In dt.Rows Where r.Try("Folio", 0) = PKFolio AndAlso r.Try("SASE", False) = Sase).ToList
                    If SetorASE AndAlso Linhas.Count = 0 Then Continue For
                    Dim Classif As String = Folio.Classificacao_Folio & Folio.ClassifAlinea_Folio & Folio.ClassifSubAlinea_Folio
                    Dim Linha As New DTOMunicipoDespesaLinha(Folio.Descricao_Folio, "", Classif, Folio.Descricao_Atividade, "", 0, 0, 0, False, SetorASE)
                    For Each r In Linhas
                        Dim Mes As Integer = r.Try("Mes", 0)
                        Linha.AtualizaValoresMes(Mes, UtilService.Arredonda(Linha.GetValorMes(Mes) + r.Try("Valor", 0.0), 2))
                    Next
                    Mapa.Linhas.Add(Linha)
                Next
            Next
            Mapa.AtualizaSubTotal()
            Return Mapa
        End Function

    End Class
End Namespace
