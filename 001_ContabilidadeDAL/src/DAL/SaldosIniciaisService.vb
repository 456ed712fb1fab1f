' Opening balances service (SaldosIniciaisService), written from its caller in ValidacaoService.21.
Imports System.Net
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports RestSharp

Namespace DAL
Public Class SaldosIniciaisService

    ''' <summary>
    ''' Os valores dos saldos iniciais gravados do ano (D_SaldosIniciais/D_SaldosIniciaisValores), um DTOSaldosIniciais por linha
    ''' com o seu Tipo (código de OrigemLancamento).
    ''' </summary>
    Public Function GetValoresSaldoInicial(AnoEconomico As Integer, IdEscola As Integer, EndPointCIBE As String) As List(Of DTOSaldosIniciais)
        Dim Lista As New List(Of DTOSaldosIniciais)
        Dim StrSql As String = DB.Select(Tables.D_SaldosIniciaisValores & ".*").From(D_SaldosIniciaisValores.Schema) _
            .InnerJoin(D_SaldosIniciais.PK_SaldosIniciaisColumn, D_SaldosIniciaisValores.Fk_SaldosIniciaisColumn).BuildSqlStatement()
        StrSql &= " WHERE " & D_SaldosIniciais.AnoEconomicoColumn.QualifiedName & "=@AnoEconomico"
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.Parameter("AnoEconomico", AnoEconomico))
        For Each r As DataRow In dt.Rows
            Lista.Add(New DTOSaldosIniciais(DataRows.Try(r, "PK_SaldosIniciaisValores", 0), AnoEconomico, DataRows.Try(r, "Fk_SaldosIniciais", 0),
                                            DataRows.Try(Of Double)(r, "Valor", 0), DataRows.Try(Of String)(r, "FF", ""), DataRows.Try(Of String)(r, "Atividade", ""),
                                            DataRows.Try(Of String)(r, "DescricaoConta", ""), DataRows.Try(Of String)(r, "CodigoConta", ""),
                                            DataRows.Try(Of Double)(r, "ValorAmortizacao", 0), DataRows.Try(Of String)(r, "Tipo", "")))
        Next
        Return Lista
    End Function

    ''' <summary>
    ''' Os saldos iniciais do imobilizado no inventário (API dos Serviços do CIBE, api/saldosiniciais/{Ano}), por id do bem; vazio se
    ''' não houver EndPoint ou a API falhar. Segue o padrão de OperNaoOrcamentaisService.DevBensSemCentroCustosInventarioInvalidos.
    ''' </summary>
    Public Function DevSaldosIniciaisInventario(AnoEconomico As Integer, EndPointCIBE As String) As Dictionary(Of Integer, DTOSaldosIniciais)
        Dim dc As New Dictionary(Of Integer, DTOSaldosIniciais)
        If String.IsNullOrWhiteSpace(EndPointCIBE) Then Return dc
        Dim client As New RestClient(EndPointCIBE)
        Dim Request As New RestRequest($"api/saldosiniciais/{AnoEconomico}", Method.GET)
        Request.RequestFormat = DataFormat.Json
        Dim response As IRestResponse(Of APIResponse(Of Dictionary(Of Integer, DTOSaldosIniciais))) = client.Execute(Of APIResponse(Of Dictionary(Of Integer, DTOSaldosIniciais)))(Request)
        If response.StatusCode <> HttpStatusCode.OK OrElse response.Data Is Nothing OrElse response.Data.Dados Is Nothing Then Return dc
        Return response.Data.Dados
    End Function

End Class
End Namespace
