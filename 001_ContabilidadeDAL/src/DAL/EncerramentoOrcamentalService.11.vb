' Runs the year-end closing stages for months 13 and 14 of a school's economic year and rebuilds
' the stored trial balances (balancetes) for months 12, 13 and 14. Every method shown reports to
' the same ProgressReporter and resets its range before each stage. Failures are returned as a
' list of strings instead of being thrown, and an empty list means success.
' ProcessaEncerramentoFinalMes13_14 chains month 13 and then month 14, and month 14 finishes by
' recomputing its own balance. Each balance method repeats a delete, recompute and save sequence
' for each month key, with extra management keys for years from 2021 on.
Imports ContabilidadeDAL.DALDTOs

Imports System.Runtime.CompilerServices

Imports i9.Services.Base
Imports InovarServices.DALDTOsSASE
Imports MilaLia.Core.Extensions
Imports ContabilidadeDAL.DALDTOs.AberturaEncerramento
Imports MilaLia.Core.Shared

Namespace DAL

    Partial Public Class EncerramentoOrcamentalService

#Region "Fecho e Resumo para contas - PROCESSAMENTO"

        ''' <summary>
        ''' Runs six stages in a fixed order: accounts that settle against each other, budget
        ''' closing, budget performance, treasury operations, result-determination entries and the
        ''' month-14 balance. The first failing stage jumps to abortaTarefa, so later stages are
        ''' skipped. dataFim is passed twice to each Encerra call, once as the closing date and once
        ''' as the period end.
        ''' </summary>
        Public Function ProcessaEncerramentoMes14(idEscola As Integer, anoEconomico As Integer, dataInicio As Date, dataFim As Date, dataMovimento As Date, utilizadorLOG As String,
                                                  temASE As Boolean, temAlunos As Boolean, temProfissional As Boolean, temEFA As Boolean, temRecorrente As Boolean, pBar As ProgressReporter) As List(Of String)

            Dim errosProcessamento As New List(Of String)

            pBar.SetMinMaxProgressBar(0, 100)
            pBar.ReportProgress(0, "", "Contas que saldam entre si")
            Try
                ' The list is replaced by the returned one, not appended to, so a non-empty result
                ' skips all later stages. If the call throws, the original empty list is kept and
                ' the catch adds its two entries to it.
                errosProcessamento = EncerraContasSaldamEntreSi(idEscola, anoEconomico, dataFim, pBar, dataInicio, dataFim)
                If errosProcessamento.Count > 0 Then GoTo abortaTarefa
            Catch ex As Exception
                ' Each catch adds a stage label and then the full exception text, so every caught
                ' failure produces exactly two entries.
                errosProcessamento.Add("Erro: Contas que saldam entre si")
                errosProcessamento.Add(ex.ToString)
                GoTo abortaTarefa
            End Try

            pBar.SetMinMaxProgressBar(0, 100)
            pBar.ReportProgress(0, "", "Encerrar orçamento")
            Try
                ' This stage and the next two return nothing that is checked here, so only an
                ' exception stops the sequence at these points.
                EncerraOrcamento(idEscola, anoEconomico, dataFim, pBar, dataInicio, dataFim)
            Catch ex As Exception
                errosProcessamento.Add("Erro: Encerrar orçamento")
                errosProcessamento.Add(ex.ToString)
                GoTo abortaTarefa
            End Try

            pBar.SetMinMaxProgressBar(0, 100)
            pBar.ReportProgress(0, "", "Apurar o desempenho orçamental")
            Try
                EncerraApuramentoDesempenhoOrcamental(idEscola, anoEconomico, dataFim, pBar, dataInicio, dataFim)
            Catch ex As Exception
                errosProcessamento.Add("Erro: Apurar o desempenho orçamental")
                errosProcessamento.Add(ex.ToString)
                GoTo abortaTarefa
            End Try

            pBar.SetMinMaxProgressBar(0, 100)
            pBar.ReportProgress(0, "", "Operações de tesouraria")
            Try
                EncerraOperacoesTesouraria(idEscola, anoEconomico, dataFim, pBar, dataInicio, dataFim)
            Catch ex As Exception
                errosProcessamento.Add("Erro: Operações de tesouraria")
                errosProcessamento.Add(ex.ToString)
                GoTo abortaTarefa
            End Try

            pBar.SetMinMaxProgressBar(0, 100)
            pBar.ReportProgress(0, "", "Apuramentos de resultados")
            Try
                Dim SVCContas As New ContasEncerramentoOrcamentalService
                ' The new entries are computed before the previous result-determination entries
                ' for the same period are annulled. An exception during the calculation therefore
                ' leaves the existing entries untouched.
                Dim lancamentosBase = SVCContas.ProcessaLancamentosApuramentoResultados(idEscola, anoEconomico, dataMovimento, dataInicio, dataFim)

                Dim SVCContas0 As New ContasService

                SVCContas.AnulaLancamentosApuramentoApuramentoResultados(idEscola, anoEconomico, dataMovimento, utilizadorLOG, dataInicio, dataFim)

                ' The progress reporter is reset to a 0 to 100 range before this stage, so 50
                ' marks the point between annulling the old entries and saving the new ones, and
                ' 100 marks the end of the save.
                pBar.ReportProgress(50, "", "")
                SVCContas0.SaveLancamentoContasPOC(idEscola, anoEconomico, lancamentosBase, True, utilizadorLOG, Nothing)
                pBar.ReportProgress(100, "", "")
            Catch ex As Exception
                errosProcessamento.Add("Erro: Apuramentos de resultados")
                errosProcessamento.Add(ex.ToString)
                GoTo abortaTarefa
            End Try

            pBar.SetMinMaxProgressBar(0, 100)
            pBar.ReportProgress(0, "", "Recalcular balancete de contas do mês 14")
            ' Replacing the list here loses nothing, because execution reaches this line only when
            ' every earlier stage left it empty.
            errosProcessamento = ProcessaMes14Balancete(idEscola, anoEconomico, dataInicio, dataFim, temAlunos, temASE, temProfissional, temEFA, utilizadorLOG, pBar)
            If errosProcessamento.Count > 0 Then
                ' The label is inserted at index 0 so that it comes before the bare exception text
                ' returned by ProcessaMes14Balancete, which adds no label of its own.
                errosProcessamento.Insert(0, "Erro: Recalcular balancete de contas do mês 14")
                GoTo abortaTarefa
            End If

' This label is reached both after an abort and by falling through after the last stage, so both
' paths return the same list.
abortaTarefa:

            Return errosProcessamento
        End Function

        ''' <summary>
        ''' Both months run with the same school, year, dates, closing movement date and flags.
        ''' dataMovimentoEncerr becomes the movement date for month 14.
        ''' </summary>
        Public Function ProcessaEncerramentoFinalMes13_14(idEscola As Integer, anoEconomico As Integer,
                                               dataInicio As Date, dataFim As Date, dataMovimentoEncerr As Date,
                                               temASE As Boolean, temAlunos As Boolean, temProfissional As Boolean, temEFA As Boolean, temRecorrente As Boolean,
                                               utilizadorLog As String, pBar As ProgressReporter) As List(Of String)

            Dim errosProcessamento As New List(Of String)

            ' ProcessaEncerramentoMes14 runs only when month 13 returned no errors; otherwise
            ' month 13's errors are returned alone.
            errosProcessamento.AddRange(ProcessaEncerramentoMes13(idEscola, anoEconomico,
                                               dataInicio, dataFim, dataMovimentoEncerr,
                                               temASE, temAlunos, temProfissional, temEFA, temRecorrente,
                                               utilizadorLog, pBar))
            If errosProcessamento.Count > 0 Then Return errosProcessamento

            ' ProcessaEncerramentoMes14 expects the user name right after the movement date and
            ' before the flags, so its arguments are given in a different order than in the
            ' month-13 call.
            errosProcessamento.AddRange(ProcessaEncerramentoMes14(idEscola, anoEconomico,
                                               dataInicio, dataFim, dataMovimentoEncerr, utilizadorLog,
                                               temASE, temAlunos, temProfissional, temEFA, temRecorrente,
                                               pBar))

            Return errosProcessamento
        End Function


        ''' <summary>
        ''' Rebuilds the month-12 balance. For years from 2021 on, it also rebuilds the management
        ''' balance for month zero and the management balance that originates from month 12. Each
        ''' key is deleted, recomputed with GetBalancetePOC and saved again, so a rerun replaces the
        ''' rows instead of adding to them. An exception stops the remaining steps.
        ''' </summary>
        Public Function ProcessaMes12Balancete(idEscola As Integer, anoEconomico As Integer, dataInicio As Date, dataFim As Date,
                                               temAlunos As Boolean, temASE As Boolean, temProfissional As Boolean, temEFA As Boolean, utilizadorLog As String, pBar As ProgressReporter) As List(Of String)

            Dim errosProcessamento As New List(Of String)

            ' The total counts the progress reports plus the final one. For 2021 there are reports
            ' 1 to 12 and a final 13; for 2020 there are reports 1 to 4 and a final 5.
            Dim qtTotalProcessamentos As Integer = If(anoEconomico >= 2021, 13, 5)
            pBar.SetMinMaxProgressBar(1, qtTotalProcessamentos)
            Try
                Dim SVCBalancete As New MapaBalanceteService

                ' idContaOC is the economic-year key from AnoEconomicoConfService. Together with
                ' idEscola, it scopes every delete, get and save below.
                Dim idContaOC = New AnoEconomicoConfService().GetPKAnoEconomico(idEscola, anoEconomico)

                pBar.ReportProgress(1, "", "Processados 1 de " & qtTotalProcessamentos)
                ' The existing rows are removed before the recomputation so that the save that
                ' follows replaces them instead of duplicating them.
                SVCBalancete.DeleteBalancetePOC(idEscola, idContaOC, anoEconomico, 12, utilizadorLog)

                pBar.ReportProgress(2, "", "Processados 2 de " & qtTotalProcessamentos)
                Dim balancete = SVCBalancete.GetBalancetePOC(idEscola, idContaOC, 12, temASE, temAlunos, temProfissional, temEFA)
                pBar.ReportProgress(3, "", "Processados 3 de " & qtTotalProcessamentos)
                SVCBalancete.SaveBalancetePOC(idEscola, idContaOC, 12, balancete, utilizadorLog)
                pBar.ReportProgress(4, "", "Processados 4 de " & qtTotalProcessamentos)

                '' MAPA BALANCETE DO MÊS ZERO
                If anoEconomico >= 2021 Then
                    ' The month-zero key is derived from dataInicio. The management keys use the
                    ' Delete, Get and Save calls that take dataInicio and dataFim, while the plain
                    ' month-12 calls above do not pass the dates.
                    Dim idMesNaTabelaBal = DTOContaGerenciaDados.DaMesZeroParaBalancete(dataInicio)
                    pBar.ReportProgress(5, "", "Bal. gerência (mês 0) - Processados 5 de " & qtTotalProcessamentos)
                    SVCBalancete.DeleteBalancetePOC(idEscola, idContaOC, anoEconomico, idMesNaTabelaBal, utilizadorLog, dataInicio, dataFim)
                    pBar.ReportProgress(6, "", "Bal. gerência (mês 0) - Processados 6 de " & qtTotalProcessamentos)
                    ' The empty argument position leaves that optional parameter of
                    ' GetBalancetePOC at its default value.
                    balancete = SVCBalancete.GetBalancetePOC(idEscola, idContaOC, idMesNaTabelaBal, temASE, temAlunos, temProfissional, temEFA, , dataInicio, dataFim)
                    pBar.ReportProgress(7, "", "Bal. gerência (mês 0) - Processados 7 de " & qtTotalProcessamentos)
                    SVCBalancete.SaveBalancetePOC(idEscola, idContaOC, idMesNaTabelaBal, balancete, utilizadorLog, dataInicio, dataFim)
                    pBar.ReportProgress(8, "", "Bal. gerência (mês 0) - Processados 8 de " & qtTotalProcessamentos)

                    ''MAPA BALANCETE DO MÊS ORIGEM
                    Dim idMesNaTabelaBal2 = DTOContaGerenciaDados.DaMesParaBalancete(dataInicio, 12)
                    pBar.ReportProgress(9, "", "Bal. gerência - Processados 9 de " & qtTotalProcessamentos)
                    SVCBalancete.DeleteBalancetePOC(idEscola, idContaOC, anoEconomico, idMesNaTabelaBal2, utilizadorLog, dataInicio, dataFim)

                    pBar.ReportProgress(10, "", "Bal. gerência - Processados 10 de " & qtTotalProcessamentos)
                    balancete = SVCBalancete.GetBalancetePOC(idEscola, idContaOC, idMesNaTabelaBal2, temASE, temAlunos, temProfissional, temEFA, , dataInicio, dataFim)
                    pBar.ReportProgress(11, "", "Bal. gerência - Processados 11 de " & qtTotalProcessamentos)
                    SVCBalancete.SaveBalancetePOC(idEscola, idContaOC, idMesNaTabelaBal2, balancete, utilizadorLog, dataInicio, dataFim)
                    pBar.ReportProgress(12, "", "Bal. gerência - Processados 12 de " & qtTotalProcessamentos)

                End If

            Catch ex As Exception
                ' Only the exception text is recorded, with no stage label. A caller that wants
                ' context must add its own label, as ProcessaEncerramentoMes14 does.
                errosProcessamento.Add(ex.ToString)
            End Try

            ' This final report is sent even after an exception, so the progress bar reaches its
            ' maximum on both paths.
            pBar.ReportProgress(qtTotalProcessamentos, "", "")
            Return errosProcessamento
        End Function


        ''' <summary>
        ''' Rebuilds the month-13 balance under the fixed key 13. For years from 2021 on, it also
        ''' rebuilds the management key returned by DaMes13ParaBalancete for dataInicio. Progress
        ''' runs from 1 to 9 for those years (reports 1 to 8 and a final 9) and from 1 to 5
        ''' otherwise. Errors are returned in the same way as for month 12.
        ''' </summary>
        Public Function ProcessaMes13Balancete(idEscola As Integer, anoEconomico As Integer, dataInicio As Date, dataFim As Date,
                                               temAlunos As Boolean, temASE As Boolean, temProfissional As Boolean, temEFA As Boolean, utilizadorLog As String, pBar As ProgressReporter) As List(Of String)

            Dim errosProcessamento As New List(Of String)

            Dim qtTotalProcessamentos As Integer = If(anoEconomico >= 2021, 9, 5)
            pBar.SetMinMaxProgressBar(1, qtTotalProcessamentos)
            Try

                ' The plain month-13 balance uses the literal key 13 with no date bounds, while
                ' the management key below depends on dataInicio.
                Dim idMesNaTabelaBal13 = 13
                Dim SVCBalancete As New MapaBalanceteService
                Dim idContaOC = New AnoEconomicoConfService().GetPKAnoEconomico(idEscola, anoEconomico)

                pBar.ReportProgress(1, "", "Processados 1 de " & qtTotalProcessamentos)
                SVCBalancete.DeleteBalancetePOC(idEscola, idContaOC, anoEconomico, idMesNaTabelaBal13, utilizadorLog)

                pBar.ReportProgress(2, "", "Processados 2 de " & qtTotalProcessamentos)
                Dim balancete = SVCBalancete.GetBalancetePOC(idEscola, idContaOC, idMesNaTabelaBal13, temASE, temAlunos, temProfissional, temEFA)
                pBar.ReportProgress(3, "", "Processados 3 de " & qtTotalProcessamentos)
                SVCBalancete.SaveBalancetePOC(idEscola, idContaOC, idMesNaTabelaBal13, balancete, utilizadorLog)
                pBar.ReportProgress(4, "", "Processados 4 de " & qtTotalProcessamentos)

                '' MAPA BALANCETE DO MÊS ORIGEM
                If anoEconomico >= 2021 Then
                    Dim idMesNaTabelaBal2 = DTOContaGerenciaDados.DaMes13ParaBalancete(dataInicio)
                    pBar.ReportProgress(5, "", "Processados 5 de " & qtTotalProcessamentos)
                    ' Only the management key is deleted and saved with dataInicio and dataFim,
                    ' which matches the way month 12 handles its management keys.
                    SVCBalancete.DeleteBalancetePOC(idEscola, idContaOC, anoEconomico, idMesNaTabelaBal2, utilizadorLog, dataInicio, dataFim)

                    pBar.ReportProgress(6, "", "Processados 6 de " & qtTotalProcessamentos)
                    balancete = SVCBalancete.GetBalancetePOC(idEscola, idContaOC, idMesNaTabelaBal2, temASE, temAlunos, temProfissional, temEFA, , dataInicio, dataFim)
                    pBar.ReportProgress(7, "", "Processados 7 de " & qtTotalProcessamentos)
                    SVCBalancete.SaveBalancetePOC(idEscola, idContaOC, idMesNaTabelaBal2, balancete, utilizadorLog, dataInicio, dataFim)
                    pBar.ReportProgress(8, "", "Processados 8 de " & qtTotalProcessamentos)

                End If

            Catch ex As Exception
                errosProcessamento.Add(ex.ToString)
            End Try

            pBar.ReportProgress(qtTotalProcessamentos, "", "")
            Return errosProcessamento
        End Function


        ''' <summary>
        ''' Rebuilds a single balance key, given by DaMes14ParaBalancete for dataInicio. It always
        ''' uses the dated Delete, Get and Save calls, whatever the year. ProcessaEncerramentoMes14
        ''' calls it as its last stage. Progress is fixed at 1 to 5.
        ''' </summary>
        Public Function ProcessaMes14Balancete(idEscola As Integer, anoEconomico As Integer, dataInicio As Date, dataFim As Date,
                                               temAlunos As Boolean, temASE As Boolean, temProfissional As Boolean, temEFA As Boolean, utilizadorLog As String, pBar As ProgressReporter) As List(Of String)

            Dim errosProcessamento As New List(Of String)

            pBar.SetMinMaxProgressBar(1, 5)
            Try
                ' DADOS DO MÊS 14
                Dim idMesNaTabelaBal14 = DTOContaGerenciaDados.DaMes14ParaBalancete(dataInicio)

                Dim SVCBalancete As New MapaBalanceteService
                Dim idContaOC = New AnoEconomicoConfService().GetPKAnoEconomico(idEscola, anoEconomico)

                pBar.ReportProgress(1, "", "Processados 1 de 5")
                ' The old month-14 rows are deleted first so that the save below replaces them
                ' when the closing is run again.
                SVCBalancete.DeleteBalancetePOC(idEscola, idContaOC, anoEconomico, idMesNaTabelaBal14, utilizadorLog, dataInicio, dataFim)

                pBar.ReportProgress(2, "", "Processados 2 de 5")
                Dim balancete = SVCBalancete.GetBalancetePOC(idEscola, idContaOC, idMesNaTabelaBal14, temASE, temAlunos, temProfissional, temEFA, , dataInicio, dataFim)
                pBar.ReportProgress(3, "", "Processados 3 de 5")
                SVCBalancete.SaveBalancetePOC(idEscola, idContaOC, idMesNaTabelaBal14, balancete, utilizadorLog, dataInicio, dataFim)
                pBar.ReportProgress(4, "", "Processados 4 de 5")

            Catch ex As Exception
                errosProcessamento.Add(ex.ToString)
            End Try

            ' The progress bar is set to its maximum of 5 whether or not an exception was caught
            ' above.
            pBar.ReportProgress(5, "", "")
            Return errosProcessamento
        End Function

#End Region

    End Class

End Namespace
