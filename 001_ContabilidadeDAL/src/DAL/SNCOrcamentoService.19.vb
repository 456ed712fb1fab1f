' Builds detailed expense-budget views by fetching each budget's lines through OrcamentoService
' and pairing every line with a requisitioned amount. The amount is looked up by a key from
' CriaChaveRequisicao in the dictionary returned by GetDicValoresRequisitadoOrcamento. The first
' function walks all expense budgets of a school and year, with optional progress reporting. The
' second handles one budget passed in and applies the same per-line rules. Both query lines over
' the whole calendar year of anoEconomico.
Imports ContabilidadeDAL.DALDTOs
Imports i9.Services
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Shared

Namespace DAL
    Partial Public Class SNCOrcamentoService

        ''' <summary>
        ''' Returns one DTOOrcamentoDespesaDetalhes per budget, in _NumFolio order; the pessoal flag
        ''' picks both which budgets are fetched and which line query runs.
        ''' </summary>
        Public Function GetOrcamentoDespesaDetalhes(idEscola As Integer, anoEconomico As Integer, usaASE As Boolean, pessoal As Boolean, utilizadorLog As String, Optional pBar As ProgressReporter = Nothing) As List(Of DTOOrcamentoDespesaDetalhes)
            Dim result = New List(Of DTOOrcamentoDespesaDetalhes)

            ' Progress starts on a 0–100 scale because the number of budgets is not yet known.
            If pBar IsNot Nothing Then
                pBar.SetMinMaxProgressBar(0, 100)
                pBar.ReportProgress(0, "", "A calcular...")
            End If

            Dim OrcService = New OrcamentoService()

            Dim orcsLS = OrcService.GetOrcamentosDespesa(idEscola, anoEconomico, pessoal).OrderBy(Function(x) x._NumFolio).ToList()

            ' With no budgets, progress jumps to 100, the end of the initial scale, and an empty
            ' list is returned.
            If orcsLS.Count() = 0 Then
                If pBar IsNot Nothing Then
                    pBar.ReportProgress(100, "", "")
                End If

                Return result
            End If

            ' One step beyond the budget count leaves room for the final report. For example, 4
            ' budgets give a maximum of 5, with reports 1 to 4 inside the loop and then 5 after
            ' it.
            Dim maxpb As Integer = orcsLS.Count() + 1
            If pBar IsNot Nothing Then
                pBar.SetMinMaxProgressBar(0, maxpb)
            End If

            Dim dataInicio = New Date(anoEconomico, 1, 1)
            Dim dataFim = New Date(anoEconomico, 12, 31)

            ' Requisitioned amounts are loaded once and shared by every budget in the loop.
            Dim dicReqs = GetDicValoresRequisitadoOrcamento(idEscola, anoEconomico, pessoal)

            Dim servicoContas = New ContasService()
            ' The chart of accounts is fetched once outside the loop. Only the personnel line
            ' query uses it, receiving both the account list and a map from account key to
            ' description.
            Dim plnContas = servicoContas.GetContas(idEscola, False, anoEconomico)

            Dim listaContas = plnContas.Values.ToList()
            Dim dicDesc As Dictionary(Of String, String) = plnContas.ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)

            Dim iCount = 0
            For Each orc In orcsLS

                Dim dicLinhas = New Dictionary(Of String, List(Of DTOOrcamentoLinha))()

                ' Each query returns lines grouped under string keys; the grouping is flattened
                ' below into one list per budget.
                If pessoal Then
                    dicLinhas = OrcService.GetOrcamentosDespesaLinhasPessoal(idEscola, orc, anoEconomico, dataInicio, dataFim, utilizadorLog, True, listaContas, dicDesc, Nothing)
                Else
                    dicLinhas = OrcService.GetOrcamentosDespesaLinhas(idEscola, orc, anoEconomico, dataInicio, dataFim, False, usaASE, 0, Nothing, Nothing, Nothing, True)
                End If

                Dim listaLinhasDetalhes = New List(Of DTOOrcamentoDespesaDetalhes.Linha)()

                For Each key As String In dicLinhas.Keys
                    Dim listaLinhas = dicLinhas(key)

                    For Each linha In listaLinhas

                        Dim valorReq As Double = 0.00
                        Dim chaveReq As String = ""

                        ' For personnel, the value starts from the line's _ValorPocPagamentos.
                        ' Only activity "192" adds the requisitioned amount, using a key built
                        ' from the Num_ fields, and the sum goes through UtilService.Arredonda
                        ' with 2.
                        If pessoal Then

                            valorReq = linha._ValorPocPagamentos

                            If orc.Num_Atividade = "192" Then
                                chaveReq = DTOOrcamentoDespesaDetalhes.CriaChaveRequisicao(orc.Num_FonteFinanciamento, linha.Classificacao_Economica, orc.Num_Atividade)
                                If dicReqs.ContainsKey(chaveReq) Then
                                    valorReq = UtilService.Arredonda(valorReq + dicReqs(chaveReq), 2)
                                End If
                            End If
                        Else
                            ' For non-personnel lines, the key is built from the FK_ fields. A
                            ' match replaces the initial 0 with the requisitioned amount; without
                            ' a match the value stays 0.
                            chaveReq = DTOOrcamentoDespesaDetalhes.CriaChaveRequisicao(orc.fk_FonteFinanciamento, linha.FK_ClassificacaoEconomica, orc.FK_Atividade)
                            If dicReqs.ContainsKey(chaveReq) Then
                                valorReq = dicReqs(chaveReq)
                            End If
                        End If

                        listaLinhasDetalhes.Add(New DTOOrcamentoDespesaDetalhes.Linha(valorReq, linha))
                    Next
                Next


                ' Added even when the budget has no lines, so the result has exactly one entry per
                ' fetched budget.
                result.Add(New DTOOrcamentoDespesaDetalhes(orc, listaLinhasDetalhes))

                iCount += 1
                If pBar IsNot Nothing Then
                    pBar.ReportProgress(iCount, "", "Processados {0} de {1}".FormatWith(iCount, orcsLS.Count()))
                End If
            Next

            If pBar IsNot Nothing Then
                pBar.ReportProgress(maxpb, "", "")
            End If

            Return result

        End Function

        ''' <summary>
        ''' Single-budget variant that takes the personnel choice from orcamento._Pessoal instead of
        ''' a parameter. It loads the chart of accounts only on the personnel path.
        ''' </summary>
        Public Function GetOrcamentoDespesaLinhasDetalhes(idEscola As Integer, anoEconomico As Integer, orcamento As DTOOrcamento, usaASE As Boolean, utilizadorLog As String) As List(Of DTOOrcamentoDespesaDetalhes.Linha)
            Dim result = New List(Of DTOOrcamentoDespesaDetalhes.Linha)

            Dim OrcService = New OrcamentoService()


            Dim dataInicio = New Date(anoEconomico, 1, 1)
            Dim dataFim = New Date(anoEconomico, 12, 31)

            Dim dicLinhas = New Dictionary(Of String, List(Of DTOOrcamentoLinha))()
            If orcamento._Pessoal Then
                Dim servicoContas = New ContasService()
                Dim plnContas = servicoContas.GetContas(idEscola, False, anoEconomico)

                Dim listaContas = plnContas.Values.ToList()
                Dim dicDesc As Dictionary(Of String, String) = plnContas.ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)

                dicLinhas = OrcService.GetOrcamentosDespesaLinhasPessoal(idEscola, orcamento, anoEconomico, dataInicio, dataFim, utilizadorLog, True, listaContas, dicDesc, Nothing)
            Else
                dicLinhas = OrcService.GetOrcamentosDespesaLinhas(idEscola, orcamento, anoEconomico, dataInicio, dataFim, False, usaASE, 0, Nothing, Nothing, Nothing, True)
            End If

            ' Returns before loading requisitions when the budget has no lines, avoiding that
            ' query.
            If dicLinhas.Count = 0 Then
                Return result
            End If

            Dim dicReqs = GetDicValoresRequisitadoOrcamento(idEscola, anoEconomico, orcamento._Pessoal)

            For Each key As String In dicLinhas.Keys
                Dim listaLinhas = dicLinhas(key)

                For Each linha In listaLinhas

                    Dim valorReq As Double = 0.00
                    Dim chaveReq As String = ""

                    ' Same value rules as in GetOrcamentoDespesaDetalhes; a change to one loop
                    ' needs the same change in the other, or the two results will disagree for the
                    ' same budget.
                    If orcamento._Pessoal Then

                        valorReq = linha._ValorPocPagamentos

                        If orcamento.Num_Atividade = "192" Then
                            chaveReq = DTOOrcamentoDespesaDetalhes.CriaChaveRequisicao(orcamento.Num_FonteFinanciamento, linha.Classificacao_Economica, orcamento.Num_Atividade)
                            If dicReqs.ContainsKey(chaveReq) Then
                                valorReq = UtilService.Arredonda(valorReq + dicReqs(chaveReq), 2)
                            End If
                        End If
                    Else
                        chaveReq = DTOOrcamentoDespesaDetalhes.CriaChaveRequisicao(orcamento.fk_FonteFinanciamento, linha.FK_ClassificacaoEconomica, orcamento.FK_Atividade)
                        If dicReqs.ContainsKey(chaveReq) Then
                            valorReq = dicReqs(chaveReq)
                        End If
                    End If

                    result.Add(New DTOOrcamentoDespesaDetalhes.Linha(valorReq, linha))
                Next
            Next

            Return result

        End Function

    End Class

End Namespace
