' Generates the monthly IGEFE export zip for a school as a scheduled task. CanRun allows one run
' per calendar month, from 01h00 on the 16th, and skips one fixed school NIF. Run derives the
' economic year and the previous month from the clock and builds the list of months to export. For
' each month it first calls MudaEstadoExportacoes to set the export flags and then
' EnviaFicheirosIGEFE, which reads those flags, so that order must be kept. Each month's result
' text is appended to Observations, and ModoSimulacao, set only through ForceRun, suppresses the
' start and end log entries.
Imports System.Collections.Concurrent
Imports System.Threading
Imports ContabilidadeDAL.DAL

Namespace Tasks
    Friend Class EnvioIGEFE_Task
        Inherits iTask
        ''' <summary>
        ''' Built in Run from CommonData's version text and passed to GerarZip.
        ''' </summary>
        Private versaoSoftware As String

        ''' <summary>
        ''' Log user label, cut to 50 characters in Run.
        ''' </summary>
        Private LogUtilizadorIP As String
        Private anoLetivoText As String
        Private idEscola As Integer
        ''' <summary>
        ''' Filled from the export data's school code in EnviaFicheirosIGEFE.
        ''' </summary>
        Private codigoEscola As Integer
        ''' <summary>
        ''' Economic year of the export, set in Run and read by EnviaFicheirosIGEFE.
        ''' </summary>
        Private anoEconomico As Integer
        ''' <summary>
        ''' Moment the run started; also handed to GerarZip as the export date.
        ''' </summary>
        Private dataExp As Date
        ''' <summary>
        ''' These flags choose which files belong to the current month's export;
        ''' MudaEstadoExportacoes resets and sets them, and GerarZip, GravaExportacaoLOG_TudoOK and
        ''' ApagaFicheiros read them.
        ''' </summary>
        Private BalanceteAnalitico As Boolean
        Private BalanceteFinanceiro As Boolean
        Private BalanceteOrcamental As Boolean
        Private FundosDisponiveis As Boolean
        Private Guias As Boolean
        Private Movimentos As Boolean
        Private ObrigacoesPorPagar As Boolean
        Private PagamentosAtraso As Boolean
        Private ReceitaLiquidaPCobrar As Boolean
        Private RequisicaoFundosPessoal As Boolean
        Private RequisicaoFundosMaterial As Boolean
        Private TemProgramaASE As Boolean
        ''' <summary>
        ''' Only ForceRun changes this, and the value stays on the instance for later Run calls.
        ''' </summary>
        Private ModoSimulacao As Boolean = False
        ''' <summary>
        ''' Always True, so the runner includes this task in every pass.
        ''' </summary>
        Protected Friend Overrides ReadOnly Property Active As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' Also serves as the log identifier for this task's SaveRegistoLOG entries.
        ''' </summary>
        Protected Friend Overrides ReadOnly Property ID As String
            Get
                Return "655E1FD3-268B-4F4E-BB7E-2097BA59E22F"
            End Get
        End Property

        Protected Friend Overrides ReadOnly Property TaskDescription As String
            Get
                Return "Envio de ficheiros IGEFE"
            End Get
        End Property

        Friend Overrides Function CanRun() As Boolean
            ' Each entry maps a reason to a Boolean that is True when it applies; the base CanRun
            ' overload receives the whole dictionary.
            Dim errors As New Dictionary(Of String, Boolean)
            If MyBase.CanRun Then
                Dim lastDate = Preferences.GetLastDate
                ' Blocks a second run in the same month: a last run in month 5 of this year with
                ' today in month 5 gives True, a last run in an earlier year gives False, and
                ' MinValue means never run.
                errors("Esta tarefa já foi executada este mês") = (lastDate > Date.MinValue AndAlso lastDate.Year = Today.Year AndAlso lastDate.Month >= Today.Month)
                ' On the 16th at 00:40 this is True; at 01:05 it is False, as on any later day.
                errors("Esta tarefa só é executada a partir das 01h00 do dia 16") = (Today.Day < 16 OrElse (Today.Day = 16 AndAlso Now.Hour < 1))
                ' One fixed school NIF never exports.
                errors("Vila Exemplo, não exporta") = (CommonData.NIFEscola = 600070093)

                Return CanRun(errors)
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Calls Run directly and skips CanRun, so the date and month rules do not apply.
        ''' </summary>
        Friend Function ForceRun(Simulated As Boolean) As Status
            Me.ModoSimulacao = Simulated

            Return Run()
        End Function

        Protected Overrides Function Run() As Status
            Dim igefeDal As New IGEFEService
            Dim utilDal As New UtilService
            Dim result = Status.Finished
            versaoSoftware = "CybeLioilidade 3.0 (" & CommonData.PrettyPrintVersionWRevision & ")"
            idEscola = CommonData.IDEscola
            dataExp = Now
            ' Exports cover the previous month: in March mesInt is 2 and the year stays; in
            ' January mesInt is 0 and the year steps back one, with month 12 handled in the branch
            ' below.
            anoEconomico = dataExp.Year
            Dim mesInt = dataExp.Month - 1
            If dataExp.Month = 1 Then
                anoEconomico = anoEconomico - 1
            End If
            ' Read once per run and passed to GerarZip for every month.
            TemProgramaASE = InovarServices.SubSistema.TemSase()
            ' Mid keeps at most the first 50 characters of the label.
            LogUtilizadorIP = Mid("Exportação Automática IGEFE (" & TaskDescription & ")", 1, 50)

            If ModoSimulacao = False Then
                utilDal.SaveRegistoLOG(anoEconomico, Me.ID, "Inicio exportação automática IGEFE", Nothing, LogUtilizadorIP)
            End If

            ' In January the list starts as {12}; from economic year 2019 on, 0 is put in front,
            ' giving {0, 12}.
            If dataExp.Month = 1 Then
                Me.Observations = ""
                Dim exportacoesParaFazer As List(Of Integer) = New List(Of Integer)
                exportacoesParaFazer.Add(12)
                If anoEconomico >= 2019 Then
                    ' Nothing becomes 0 for an Integer, so this inserts month 0, which
                    ' MudaEstadoExportacoes limits to balances and movements and
                    ' EnviaFicheirosIGEFE sends without the movements check.
                    exportacoesParaFazer.Insert(0, Nothing)

                End If

                For Each idx As Integer In exportacoesParaFazer
                    ' Flags must be set before EnviaFicheirosIGEFE reads them for the same month.
                    Me.MudaEstadoExportacoes(anoEconomico, idx)
                    Me.Observations = Me.Observations & Me.EnviaFicheirosIGEFE(idx) & vbCrLf & vbCrLf
                Next
            Else
                'verificar que mês a exportar
                Me.Observations = ""
                ' Months returned by the service plus the previous month: for mesInt 5 and a
                ' returned {3}, the list becomes {3, 5}, then {0, 3, 5} from 2019 on.
                Dim exportacoesParaFazer As List(Of Integer) = igefeDal.GetListaMesesDesbloqParaExportar(anoEconomico, mesInt)
                If exportacoesParaFazer.Contains(mesInt) = False Then
                    exportacoesParaFazer.Add(mesInt)
                End If
                ' Contains(Nothing) tests for 0, so month 0 is not added twice.
                If anoEconomico >= 2019 AndAlso exportacoesParaFazer.Contains(Nothing) = False Then
                    exportacoesParaFazer.Insert(0, Nothing)

                End If
                For Each idx In exportacoesParaFazer
                    Me.MudaEstadoExportacoes(anoEconomico, idx)
                    Me.Observations = Me.Observations & Me.EnviaFicheirosIGEFE(idx) & vbCrLf & vbCrLf
                Next

            End If
            ' Drops the blank-line separator left after the last month.
            Me.Observations = Me.Observations.TrimEnd(vbCrLf.ToCharArray())
            If ModoSimulacao = False Then
                utilDal.SaveRegistoLOG(anoEconomico, Me.ID, "Fim exportação automática IGEFE", Nothing, LogUtilizadorIP)
            End If

            ' Finished is returned whenever Run completes; an exception leaves Run without a
            ' status and goes to the caller.
            Return result
        End Function


        Private Function EnviaFicheirosIGEFE(mes As Integer) As String
            Dim igefeDal As New IGEFEService
            Dim resString As String
            ' Month 0 skips the movements check and goes straight to the export data.
            If mes > 0 Then
                If igefeDal.checkTemMovimentosParaEnviar(idEscola, anoEconomico, mes) = False Then
                    resString = String.Format("Resultados da exportação do mês {0} para o IGEFE:" & vbCrLf & "Não existem dados para enviar", mes)
                    Return resString
                End If
            End If
            Dim dadosExp = igefeDal.DaDadosExportacaoIGEFE(idEscola, anoEconomico, mes, True)

            ' VB's string = treats Nothing as equal to "", so a missing or empty school code ends
            ' this month here whatever mes is.
            If (mes > 0 AndAlso dadosExp.Codigo_EscolaAgrup Is Nothing) OrElse dadosExp.Codigo_EscolaAgrup = "" Then
                resString = String.Format("Resultados da exportação do mês {0} para o IGEFE:" & vbCrLf & "Não existe código de escola", mes)
                Return resString
            End If
            codigoEscola = dadosExp.Codigo_EscolaAgrup

            'onde é que vai guardar tudo?
            Dim destinoPath As String
            ' Without a site path the folder goes under the system temp path; the last folder
            ' joins mes and the year with a hyphen, so month 5 gives 5- followed by the year.
            If String.IsNullOrWhiteSpace(CommonData.SiteFilePath) = True Then
                destinoPath = IO.Path.Combine(System.IO.Path.GetTempPath, "INOVAR", "EnvioIGEFE", mes & "-" & anoEconomico)
            Else
                destinoPath = IO.Path.Combine(CommonData.SiteFilePath, "FICHEIROS_IGEFE", mes & "-" & anoEconomico)
            End If

            ' Creates the month folder when it does not exist yet.
            If My.Computer.FileSystem.DirectoryExists(destinoPath) = False Then
                My.Computer.FileSystem.CreateDirectory(destinoPath)
            End If

            Dim ficheiroZip As String = "F" & mes & anoEconomico & dadosExp.Codigo_EscolaAgrup & "IGEFE.zip"

            ' The flags passed here are the ones MudaEstadoExportacoes just set for this same mes,
            ' which is also given twice.
            AgregadorExportacaoIgefe.GerarZip(CommonData.IDEscola, dataExp, versaoSoftware, codigoEscola, anoEconomico, mes, mes, dadosExp.AnoEscolar_Exportacao, BalanceteAnalitico, BalanceteFinanceiro, BalanceteOrcamental, FundosDisponiveis, Guias, Movimentos, ObrigacoesPorPagar, PagamentosAtraso, ReceitaLiquidaPCobrar, RequisicaoFundosPessoal, RequisicaoFundosMaterial, CommonData.NIFEscola, LogUtilizadorIP, TemProgramaASE, False, "", "")

            resString = "TESTE OK"

            Return String.Format("Resultados da exportação do mês {0} para o IGEFE:" & vbCrLf & "{1}", mes, resString)
        End Function

        ''' <summary>
        ''' Every flag is cleared first, so nothing from the previous month carries over.
        ''' </summary>
        Private Sub MudaEstadoExportacoes(ano As Integer, mes As Integer)
            BalanceteAnalitico = False
            BalanceteFinanceiro = False
            BalanceteOrcamental = False
            FundosDisponiveis = False
            Guias = False
            Movimentos = False
            ObrigacoesPorPagar = False
            PagamentosAtraso = False
            ReceitaLiquidaPCobrar = False
            RequisicaoFundosPessoal = False
            RequisicaoFundosMaterial = False
            Select Case (mes)
                ' Case Nothing matches mes 0: only the three balances and movements.
                Case Nothing
                    BalanceteAnalitico = True
                    BalanceteFinanceiro = True
                    BalanceteOrcamental = True
                    Movimentos = True
                ' Month 13 gets the same four flags only when ChekBalanceteGravado returns True;
                ' otherwise all stay False.
                Case 13
                    Dim mapaDal As New DAL.MapaBalanceteService
                    Dim conseguiuGravar As Boolean = mapaDal.ChekBalanceteGravado(CommonData.IDEscola, ano, mes)
                    If conseguiuGravar = True Then
                        BalanceteAnalitico = True
                        BalanceteFinanceiro = True
                        BalanceteOrcamental = True
                        Movimentos = True
                    End If
                ' Any other month enables all files except the two requisition flags, which stay
                ' False in every case.
                Case Else
                    BalanceteAnalitico = True
                    BalanceteFinanceiro = True
                    BalanceteOrcamental = True
                    FundosDisponiveis = True
                    Guias = True
                    Movimentos = True
                    ObrigacoesPorPagar = True
                    PagamentosAtraso = True
                    ReceitaLiquidaPCobrar = True
                    RequisicaoFundosPessoal = False
                    RequisicaoFundosMaterial = False
            End Select

        End Sub
        ''' <summary>
        ''' Reads the whole zip from CaminhoFicheiroZIP into memory and stores it with the log and
        ''' the current flags; a missing file makes ReadAllBytes throw.
        ''' </summary>
        Private Sub GravaExportacaoLOG_TudoOK(IDExportacao As Integer, VersaoSoftware As String, EnviouFicheiro As Boolean, EnvioSucesso As Boolean, RelatorioEnvio As Byte(), RelatorioEnvioFicheiro As String, CaminhoFicheiroZIP As String, NomeFicheiroZIP As String, Utilizador As String, Ip As String, UtilizadorLog As String)
            Dim igefeDal As New IGEFEService
            Dim dadosZip As Byte() = IO.File.ReadAllBytes(CaminhoFicheiroZIP)
            Dim resGrav = igefeDal.GravaExportacaoIGEFELOG(IDExportacao, VersaoSoftware, EnviouFicheiro, EnvioSucesso, RelatorioEnvio, RelatorioEnvioFicheiro, dadosZip, NomeFicheiroZIP, Ip, Utilizador, UtilizadorLog, BalanceteAnalitico, BalanceteFinanceiro, BalanceteOrcamental, FundosDisponiveis, Guias, Movimentos, ObrigacoesPorPagar, PagamentosAtraso, ReceitaLiquidaPCobrar, RequisicaoFundosMaterial, RequisicaoFundosPessoal)

        End Sub

        ''' <summary>
        ''' Deletes the JSON file of each enabled flag under CaminhoF; a single
        ''' RequisicaoFundos.json serves both requisition flags, and any error, such as a missing
        ''' folder, is swallowed by the empty Catch.
        ''' </summary>
        Private Sub ApagaFicheiros(CaminhoF As String)
            Try
                If BalanceteAnalitico = True Then
                    IO.File.Delete(CaminhoF & "\BalanceteAnalitico.json")
                End If
                If BalanceteFinanceiro = True Then
                    IO.File.Delete(CaminhoF & "\BalanceteFinanceiro.json")
                End If
                If BalanceteOrcamental = True Then
                    IO.File.Delete(CaminhoF & "\BalanceteOrcamental.json")
                End If
                If FundosDisponiveis = True Then
                    IO.File.Delete(CaminhoF & "\FundosDisponiveis.json")
                End If
                If Guias = True Then
                    IO.File.Delete(CaminhoF & "\GuiasDepositoReceitasPropriasTesouro.json")
                End If
                If Movimentos = True Then
                    IO.File.Delete(CaminhoF & "\Movimentos.json")
                End If
                If ObrigacoesPorPagar = True Then
                    IO.File.Delete(CaminhoF & "\ObrigacoesPorPagar.json")
                End If
                If PagamentosAtraso = True Then
                    IO.File.Delete(CaminhoF & "\PagamentosEmAtraso.json")
                End If
                If ReceitaLiquidaPCobrar = True Then
                    IO.File.Delete(CaminhoF & "\ReceitaLiquidaPorCobrar.json")
                End If
                If RequisicaoFundosMaterial = True OrElse RequisicaoFundosPessoal = True Then
                    IO.File.Delete(CaminhoF & "\RequisicaoFundos.json")
                End If
            Catch ex As Exception
                'não deixar apanhar erro aqui
            End Try

            Return
        End Sub

    End Class
End Namespace
