' Sends yearly municipal expense maps for school 1 to a remote endpoint, at most once a day and
' only in the 23:00 hour. The endpoint and app key come from the school record and the school code
' from EscolaService. MapaMunicipiosService performs each send, once per map type. Each send's
' message is stored under its type and year; any non-blank message, or any exception, makes the
' run end with HasError, a log entry and the Exception property set.
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALDTOs
Imports InovarServices

Namespace Tasks
    Friend Class EnvioMapaMunicipios_Task
        Inherits iTask

        Protected Friend Overrides ReadOnly Property Active() As Boolean
            Get
                Return True
            End Get
        End Property

        Protected Friend Overrides ReadOnly Property ID() As String
            Get
                Return "7A96382C-A5B9-4249-B296-8D70386BEC0F"

            End Get
        End Property

        Protected Friend Overrides ReadOnly Property TaskDescription() As String
            Get
                Return "Envio de mapa municipios"

            End Get

        End Property


        Friend Overrides Function CanRun() As Boolean
            Dim errors As New Dictionary(Of String, Boolean)
            If MyBase.CanRun() Then
                Dim lastRun = Preferences.GetLastDate()
                ' Blocks a second run on the same day: a last-run date at or after today's
                ' midnight counts as already done.
                errors("Esta tarefa já foi executada hoje") = lastRun >= Date.Today
                ' Blocks every hour except 23, so with the rule above the task fires at most once,
                ' late in the day.
                errors("Esta tarefa só é executada das 23:00 às 23:59") = Not (Now.Hour = 23)
                Return CanRun(errors)
            End If

            Return False

        End Function

        Protected Overrides Function Run() As Status

            Dim Mensagens = New Dictionary(Of String, String)

            Try

                Dim endpoint As String = ""
                Dim token As String = ""

                Dim escola As New InovarDal.DALIDENT.Escola(1)

                endpoint = escola.EndpointCentralMatriculas
                token = escola.AppKey


                Dim TemSase As Boolean = SubSistema.TemSase()

                Dim Descricao = TaskDescription


                Dim DAL_E As New EscolaService
                Dim dadosEscola As DTODadosEscola = DAL_E.GetValoresDTODadosEscola(1, TaskDescription)

                Dim ano As Integer = Date.Now.Year
                Dim DAL As New MapaMunicipiosService

                ' In January the previous year is sent again as well, months 1 to 12. Example:
                ' with ano = N in January, four sends fill keys for N-1 and N under both types; in
                ' any other month only the two N keys exist.
                If Date.Now.Month = 1 Then
                    ' Arithmetic binds tighter than &, so the key ends with the previous year's
                    ' number, not the text "N-1".
                    Mensagens("DespesaPaga_" & ano - 1) = DAL.EnviarMapaMunicipios(1, ano - 1, 1, 12, endpoint, "api/DespesasMunicipais/MapasAproximar", DTOMunicipoDespesa.Tipo.DespesaPaga, TemSase, dadosEscola.CodigoEscola, token).Message
                    Mensagens("CompromissosAssumidos_" & ano - 1) = DAL.EnviarMapaMunicipios(1, ano - 1, 1, 12, endpoint, "api/DespesasMunicipais/MapasAproximar", DTOMunicipoDespesa.Tipo.CompromissosAssumidos, TemSase, dadosEscola.CodigoEscola, token).Message
                End If

                Mensagens("DespesaPaga_" & ano) = DAL.EnviarMapaMunicipios(1, ano, 1, 12, endpoint, "api/DespesasMunicipais/MapasAproximar", DTOMunicipoDespesa.Tipo.DespesaPaga, TemSase, dadosEscola.CodigoEscola, token).Message
                Mensagens("CompromissosAssumidos_" & ano) = DAL.EnviarMapaMunicipios(1, ano, 1, 12, endpoint, "api/DespesasMunicipais/MapasAproximar", DTOMunicipoDespesa.Tipo.CompromissosAssumidos, TemSase, dadosEscola.CodigoEscola, token).Message

            Catch ex As Exception
                Dim serviceUtil As New UtilService
                serviceUtil.SaveRegistoLOG(Date.Now.Year, "ERRO AO ENVIAR MAPAS APROXIMAR MUNICIPIO", ex.ToString, Nothing, "EnvioMapaMunicipios_TestTask")
                Exception = ex
                Return Status.HasError
            End Try


            ' A blank or whitespace message counts as success; each non-blank one becomes a "key:
            ' message" line under the heading, so the log and the Exception show which type and
            ' year failed.
            If Mensagens.Values.Any(Function(x) Not String.IsNullOrWhiteSpace(x)) Then
                Dim msgErrorSend As String = ""
                msgErrorSend = "Não foi possível enviar todos os dados:"
                For Each item In Mensagens.Where(Function(x) Not String.IsNullOrWhiteSpace(x.Value))
                    msgErrorSend = msgErrorSend & Environment.NewLine & item.Key & ": " & item.Value
                Next

                Dim serviceUtil As New UtilService
                serviceUtil.SaveRegistoLOG(Date.Now.Year, "ERRO AO ENVIAR MAPAS APROXIMAR MUNICIPIO", msgErrorSend, Nothing, "EnvioMapaMunicipios_TestTask")


                Exception = New Exception(msgErrorSend)
                Return Status.HasError
            End If

            Return Status.Finished

        End Function

    End Class
End Namespace
