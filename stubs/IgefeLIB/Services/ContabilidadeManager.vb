' Stands in for the other product's client of the remote IGEFE service (REST): sends the export files and reads budgets, slips and available funds.
Imports System.Configuration
Imports System.IO
Imports IgefeLIB.Models
Imports RestSharp

Namespace IgefeLIB.Services

    ''' <summary>
    ''' The service's address is read from appSettings: "IGEFE.Url", and "IGEFE.UrlTestes" for the
    ''' calls made to the test service. Each file is sent to the resource named by its type.
    ''' </summary>
    Public Class ContabilidadeManager

        Private Const ChaveUrl As String = "IGEFE.Url"
        Private Const ChaveUrlTestes As String = "IGEFE.UrlTestes"

        Private Shared Function Cliente(testes As Boolean) As RestClient
            Dim chave As String = If(testes, ChaveUrlTestes, ChaveUrl)
            Dim url As String = ConfigurationManager.AppSettings(chave)
            If String.IsNullOrEmpty(url) Then
                Throw New ConfigurationErrorsException("No address of the IGEFE service is configured (appSettings '" & chave & "').")
            End If
            Return New RestClient(url)
        End Function

        Private Shared Function Mensagem(tipo As String, resposta As IRestResponse) As String
            If resposta.IsSuccessful Then Return tipo & ": " & resposta.Content
            If resposta.ErrorException IsNot Nothing Then Return tipo & ": " & resposta.ErrorMessage
            Return tipo & ": " & CInt(resposta.StatusCode) & " " & resposta.StatusDescription & " " & resposta.Content
        End Function

        ''' <summary>Posts the JSON file to the resource tipo; msg gets the service's answer or the error.</summary>
        Private Shared Sub EnviarFicheiro(ficheiro As String, tipo As String, ByRef msg As String)
            Dim pedido As New RestRequest(tipo, Method.POST)
            pedido.AddParameter("application/json", File.ReadAllText(ficheiro), ParameterType.RequestBody)
            msg = Mensagem(tipo, Cliente(False).Execute(pedido))
        End Sub

        Public Sub EnviarBalAnalitico(ficheiro As String, tipo As String, ByRef msg As String)
            EnviarFicheiro(ficheiro, tipo, msg)
        End Sub

        Public Sub EnviarBalFinanceiro(ficheiro As String, tipo As String, ByRef msg As String)
            EnviarFicheiro(ficheiro, tipo, msg)
        End Sub

        Public Sub EnviarBalOrcamental(ficheiro As String, tipo As String, ByRef msg As String)
            EnviarFicheiro(ficheiro, tipo, msg)
        End Sub

        Public Sub EnviarFundosDisponiveis(ficheiro As String, tipo As String, ByRef msg As String)
            EnviarFicheiro(ficheiro, tipo, msg)
        End Sub

        Public Sub EnviarGuiasDeposito(ficheiro As String, tipo As String, ByRef msg As String)
            EnviarFicheiro(ficheiro, tipo, msg)
        End Sub

        Public Sub EnviarMovimentos(ficheiro As String, tipo As String, ByRef msg As String)
            EnviarFicheiro(ficheiro, tipo, msg)
        End Sub

        Public Sub EnviarObrigacoesPorPagar(ficheiro As String, tipo As String, ByRef msg As String)
            EnviarFicheiro(ficheiro, tipo, msg)
        End Sub

        Public Sub EnviarPagamentosAtraso(ficheiro As String, tipo As String, ByRef msg As String)
            EnviarFicheiro(ficheiro, tipo, msg)
        End Sub

        Public Sub EnviarRecLiqCobrar(ficheiro As String, tipo As String, ByRef msg As String)
            EnviarFicheiro(ficheiro, tipo, msg)
        End Sub

        Public Sub EnviarRequisicaoFundos(ficheiro As String, tipo As String, ByRef msg As String)
            EnviarFicheiro(ficheiro, tipo, msg)
        End Sub

        Public Sub EnviarRequisicaoFundosDetalhes(ficheiro As String, tipo As String, ByRef msg As String)
            EnviarFicheiro(ficheiro, tipo, msg)
        End Sub

        Public Sub EnvioPropostaOrcamento(ficheiro As String, tipo As String, ByRef msg As String)
            EnviarFicheiro(ficheiro, tipo, msg)
        End Sub

        Public Sub EnvioPropostaOrcamentoAuxiliar(ficheiro As String, tipo As String, ByRef msg As String)
            EnviarFicheiro(ficheiro, tipo, msg)
        End Sub

        ''' <summary>Sends the bank reconciliation as JSON; Msg holds the service's answer or the error.</summary>
        Public Function EnviaReconciliacaoBancaria(dados As ReconcBancaria, testes As Boolean) As RespostaEnvio
            Dim pedido As New RestRequest("ReconciliacaoBancaria", Method.POST)
            pedido.AddJsonBody(dados)
            Return New RespostaEnvio With {.Msg = Mensagem("ReconciliacaoBancaria", Cliente(testes).Execute(pedido))}
        End Function

        ''' <summary>The budget assigned to the unit uo in ano; on failure msgErr gets the error and the list is empty.</summary>
        Public Function ConsultaOrcamentoAtribuido(ano As Integer, uo As String, producao As Boolean, ByRef msgErr As String) As List(Of OrcamentoAtribuido)
            Dim pedido As New RestRequest("OrcamentoAtribuido", Method.GET)
            pedido.AddQueryParameter("ano", CStr(ano))
            pedido.AddQueryParameter("uo", uo)
            Dim resposta As IRestResponse(Of List(Of OrcamentoAtribuido)) = Cliente(Not producao).Execute(Of List(Of OrcamentoAtribuido))(pedido)
            If Not resposta.IsSuccessful Then
                msgErr = Mensagem("OrcamentoAtribuido", resposta)
                Return New List(Of OrcamentoAtribuido)
            End If
            Return If(resposta.Data, New List(Of OrcamentoAtribuido))
        End Function

        ''' <summary>The service's receipt document of the slip nGuia.</summary>
        Public Function GetDocumentoReceita(uo As String, ano As Integer, nif As String, nGuia As String) As Resultado(Of DocumentoReceita)
            Dim pedido As New RestRequest("DocumentoReceita", Method.GET)
            pedido.AddQueryParameter("uo", uo)
            pedido.AddQueryParameter("ano", CStr(ano))
            pedido.AddQueryParameter("nif", nif)
            pedido.AddQueryParameter("n_doc", nGuia)
            Return Ler(Of DocumentoReceita)(pedido, "DocumentoReceita", False)
        End Function

        ''' <summary>The available funds of the unit uo for ano and mes, of the module modulo.</summary>
        Public Function GetDisponibilidades(uo As String, ano As Integer, mes As Integer, nif As Integer, modulo As ModuloDisponibilidades, testes As Boolean) As Resultado(Of DadosDisponibilidades)
            Dim pedido As New RestRequest("Disponibilidades", Method.GET)
            pedido.AddQueryParameter("uo", uo)
            pedido.AddQueryParameter("ano", CStr(ano))
            pedido.AddQueryParameter("mes", CStr(mes))
            pedido.AddQueryParameter("nif", CStr(nif))
            pedido.AddQueryParameter("modulo", modulo.ToString())
            Return Ler(Of DadosDisponibilidades)(pedido, "Disponibilidades", testes)
        End Function

        ''' <summary>The commitment requests of the unit uo for the school year anoLetivo.</summary>
        Public Function GetPedidosCompromissos(uo As String, nif As String, anoLetivo As Integer, testes As Boolean) As Resultado(Of PedidosCompromissos)
            Dim pedido As New RestRequest("PedidosCompromissos", Method.GET)
            pedido.AddQueryParameter("uo", uo)
            pedido.AddQueryParameter("nif", nif)
            pedido.AddQueryParameter("ano_letivo", CStr(anoLetivo))
            Return Ler(Of PedidosCompromissos)(pedido, "PedidosCompromissos", testes)
        End Function

        Private Shared Function Ler(Of T As New)(pedido As RestRequest, tipo As String, testes As Boolean) As Resultado(Of T)
            Dim res As New Resultado(Of T)
            Dim resposta As IRestResponse(Of T) = Cliente(testes).Execute(Of T)(pedido)
            res.Success = resposta.IsSuccessful
            If resposta.IsSuccessful Then
                res.Dados = resposta.Data
                res.Msg = ""
            Else
                res.Dados = New T
                res.Msg = Mensagem(tipo, resposta)
            End If
            Return res
        End Function

    End Class

End Namespace
