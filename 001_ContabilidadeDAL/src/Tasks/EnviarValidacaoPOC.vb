Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.Services

Imports GALMELIO
Imports GALMELIO.MensagensSistema

Imports i9.Services.Rest
Imports GALMELIO.SubSistema

Namespace Tasks

    ''' <summary>
    ''' Scheduled task that sends POC validation data once a day. CanRun gates it by the last run
    ''' date and the hour, and Run checks the recorded startup tasks again before sending.
    ''' </summary>
    Friend Class EnviarValidacaoPOC
        Inherits iTask

        ''' <summary>
        ''' Returning True keeps the task enabled unconditionally, so only CanRun decides whether it
        ''' runs.
        ''' </summary>
        Protected Friend Overrides ReadOnly Property Active() As Boolean
            Get
                Return True
            End Get
        End Property

        Protected Friend Overrides ReadOnly Property ID() As String
            Get
                Return "DA2551C2-881D-43B6-984D-66A280D7B840"
            End Get
        End Property

        Protected Friend Overrides ReadOnly Property TaskDescription() As String
            Get
                Return "Envio da validação POC para magic"
            End Get
        End Property


        Protected Friend Overrides ReadOnly Property Order() As UInteger
            Get
                Return 1
            End Get
        End Property

        ''' <summary>
        ''' Runs at most once a day, and only during the 04:00 hour.
        ''' </summary>
        Friend Overrides Function CanRun() As Boolean
            ' Each entry maps a message to True when that condition blocks the run, and the
            ' overloaded CanRun(errors) receives the whole map.
            Dim errors As New Dictionary(Of String, Boolean)
            If MyBase.CanRun() Then
                Dim lastRun = Preferences.GetLastDate()
                ' If the last run was yesterday at 04:10 this is False; if it was at any time
                ' today it is True, so a second run on the same day is refused.
                errors("Esta tarefa já foi executada hoje") = lastRun >= Date.Today
                ' Now.Hour = 4 holds from 04:00 through 04:59, so at 03:59 or 05:00 this entry is
                ' True.
                errors("Esta tarefa é executada às 04:00") = Not (Now.Hour = 4)
                Return CanRun(errors)
            End If

            ' When the base check fails, the date and hour checks are never evaluated.
            Return False
        End Function

        Protected Overrides Function Run() As Status

            ' Both services are created before the Try, so a failure in their constructors is not
            ' caught by the handler below.
            Dim servicevalidadorNEW As New ValidacaoServiceNew()
            Dim serviceAuxiliosPOC As New AuxiliosService()

            Try
                Dim versao = CommonData.PrettyPrintVersion
                Dim urlSite = CommonData.UrlSite

                Dim serviceConfig As New ConfiguracoesService
                ' Configuration 1 supplies _EndPointCIBE, which becomes the endpoint argument of
                ' the send.
                Dim configs = serviceConfig.GetConfiguracoes(1)

                ' These course-type flags are passed through to the validation send unchanged.
                Dim temRegular As Boolean = Services.ApplicationHelper.TemRegular()
                Dim temEFA As Boolean = Services.ApplicationHelper.TemEfa()
                Dim temProf As Boolean = Services.ApplicationHelper.TemProfissional()
                Dim temRecorr As Boolean = Services.ApplicationHelper.TemRecorrente()

                Dim serviceSase As New SaseService()
                Dim usaSase As Boolean = serviceSase.checkTemGalmelioASE()

                Dim dadosTaskCorridaNovaPOC As String = "VALIDADORPOC-ENVIOENDPOINT"

                ' Second guard: if a run tagged "VALIDADORPOC-ENVIOENDPOINT" is already recorded
                ' for today, the send is skipped. This literal must stay equal to
                ' dadosTaskCorridaNovaPOC.
                Dim poJaCorrido_ValidadorPOC As Boolean = serviceAuxiliosPOC.CheckTarefasCorridasArranque("VALIDADORPOC-ENVIOENDPOINT", Date.Today)

                If (Not poJaCorrido_ValidadorPOC) Then
                    ' Sends the NIF as text, with the school year fixed at 2017, plus today's
                    ' month and date.
                    servicevalidadorNEW.EnviarValidacaoDadosPOC(CStr(CommonData.NIFEscola), CommonData.NomeEscola, versao, 1, 2017, dadosTaskCorridaNovaPOC, configs._EndPointCIBE, usaSase, Date.Today.Month, True, temRegular, temProf, temRecorr, temEFA, Date.Today, urlSite)
                End If

            Catch ex As Exception
                ' Any exception, from reading configuration to the send itself, still reports
                ' Finished, so the caller cannot tell a failed send from a completed one.
                Return Status.Finished
            End Try


            ' Also reached when the send was skipped because today's run was already recorded.
            Return Status.Finished
        End Function

    End Class


End Namespace
