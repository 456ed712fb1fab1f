' Scheduled task that fetches commitment requests for this school from the integration service and
' saves them. CanRun first applies the base checks and then two daily-window conditions. Run
' records a timestamp and calls GetPedidosCompromissos, which gets the school code, queries the
' service from 2019 onward and stores what comes back under one integration user name.
Imports Common.LogManager
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DAL

Namespace Tasks
    Friend Class PedidosCompromissosTask
        Inherits iTask


#Region "Contrutor e Invalidate"

#End Region


#Region "Métodos não alteráveis"

        Protected Friend Overrides ReadOnly Property Active As Boolean
            Get
                Return True
            End Get
        End Property

        Protected Friend Overrides ReadOnly Property ID As String
            Get
                Return "31BF2437-8FBD-4A31-8539-AA89A87BD125"
            End Get
        End Property


        Protected Friend Overrides ReadOnly Property TaskDescription As String
            Get
                Return "Pedido compromissos MEGA"
            End Get
        End Property

        Protected Friend Overrides ReadOnly Property Order As UInteger
            Get
                Return UInteger.MaxValue - 1
            End Get
        End Property

#End Region

#Region "Métodos Alteráveis"

        Friend Overrides Function CanRun() As Boolean
            Dim dicionario As New Generic.Dictionary(Of String, Boolean)

            If MyBase.CanRun() Then
                ' Each dictionary value is True in the case its message describes. Here that is a
                ' run already logged today, or the current hour being anything other than 23, so
                ' 23:15 gives False.
                Dim lastLogDate As DateTime = Preferences.GetLastDate()
                'testar se já foi completa hoje
                dicionario("Esta tarefa já foi executada hoje") = lastLogDate >= Today
                'testar se é antes das 23.00 e depois das 23.59
                dicionario("Esta tarefa só é executada das 23:00 às 23:59") = Now.Hour <> 23
                Return CanRun(dicionario)
            End If


            Return False
        End Function


        Protected Overrides Function Run() As Status
            ' The timestamp is set before the fetch, so it records when the run started.
            Observations = $"Tarefa executada às {Now.ToString("HH:mm:ss")}"
            GetPedidosCompromissos()
            Return Status.Finished
        End Function

        Private Sub GetPedidosCompromissos()

            Dim anoInicio As Integer = 2019
            Dim anoFim As Integer = Now.Year

            'dados escola
            Dim versaoModuloAssistencia As String = "CybeLioilidade 3.0 (" & CommonData.PrettyPrintVersionWRevision & ")"
            Dim serviceEscola As New EscolaService
            Dim dtoDadosEscola As DTODadosEscola = serviceEscola.GetValoresDTODadosEscola(1, "")
            Dim nomeEscola As String = dtoDadosEscola.CodigoEscola
            Dim urlEscola As String = CommonData.UrlSite
            Dim NIF As String = CommonData.NIFEscola

            Dim codigoEscola As Integer = 0

            ' A school code such as "0123" becomes 123. A non-numeric code leaves the value at 0,
            ' so the method returns without calling the service.
            If IsNumeric(nomeEscola) Then
                codigoEscola = CInt(nomeEscola)
            End If

            If codigoEscola = 0 Then
                Return
            End If


            ' Mid keeps at most the first 50 characters of the composed name.
            Dim UtilizadorIntegracao As String = Mid("P.A.C. IGEFE (" & TaskDescription & ")", 1, 50)

            Dim service As New IntegracaoMEGAService()

            Dim List As List(Of DTOIntegracaoMEGA) = service.GetPedidosCompromissosIGEFE(CommonData.IDEscola, codigoEscola, NIF, versaoModuloAssistencia, urlEscola, anoInicio, UtilizadorIntegracao, False)

            ' The saved list is stored under the same user name that was used to request it.
            service.SaveIntegracaoMEGA(CommonData.IDEscola, List, UtilizadorIntegracao)


        End Sub

#End Region


    End Class
End Namespace
