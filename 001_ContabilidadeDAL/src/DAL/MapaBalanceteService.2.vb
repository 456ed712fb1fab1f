' Builds a school's monthly trial balance (balancete) for economic years before 2018 and hands
' later years to a separate routine. Account descriptions, initial balances and the previous
' month's balance lines are first gathered into dictionaries keyed by account code. Each posting
' row then becomes a line whose previous-month and final balances come from two chained calls to
' CalculaSaldoFinal_Dec. Accounts that have an initial or accumulated balance but no posting this
' month are added with zero movement. Selected 2016/2017 months then go through
' RepairBalanceteJulho2017, and subtotal lines are appended before the list is sorted by code.
Imports ContabilidadeDAL.DALDTOs
Imports SubSonic
Imports System.Data.SqlClient

Namespace DAL
Partial Public Class MapaBalanceteService
    Inherits BaseService


    ''' <summary>
    ''' Returns detail lines plus subtotal lines, all ordered by account code; the optional dates
    ''' are only forwarded to the posting query and to the 2018 routine.
    ''' </summary>
    Public Function GenerateBalanceteNovo(IDEscola As Integer, AnoEconomico As Integer, Mes As Integer, TemProgramaASE As Boolean, Optional DataInicio As Date? = Nothing, Optional DataFim As Date? = Nothing) As List(Of DTOBalancetePOC)

        'A Partir de 2018 a tabela auxiliar vai utilizar o ID do ContasRefletidas na tabela ContasSaldoIniciais
        If AnoEconomico >= 2018 Then
            ' The early return means every line below runs only for years up to 2017.
            Return GenerateBalanceteAPartir2018(IDEscola, AnoEconomico, Mes, TemProgramaASE, DataInicio, DataFim)
        End If

        Dim oBalancete As New List(Of DTOBalancetePOC)
        Dim oContasSaldoFinalService As New ContasSaldoFinalService
        Dim oContasService As New ContasService

        'Montar Dicionários
        Dim dcContas As Dictionary(Of String, DTOContas) = oContasService.GetContas(IDEscola, False, AnoEconomico)
        Dim lstContas As List(Of DTOContas) = dcContas.Values.ToList
        ' dcDescricao covers every account and feeds all description lookups; ToDictionary on
        ' _CodigoConta in the two lines below throws if two accounts share a code.
        Dim dcDescricao As Dictionary(Of String, String) = dcContas.ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)
        Dim dcDescricaoInativas As Dictionary(Of String, String) = lstContas.FindAll(Function(x) x._ContaAtiva = False).ToDictionary(Function(x) x._CodigoConta, Function(y) y._DescricaoConta)
        Dim dcDescricaoAtivas As Dictionary(Of String, String) = lstContas.FindAll(Function(x) x._ContaAtiva = True).ToDictionary(Function(x) x._CodigoConta, Function(y) y._DescricaoConta)

        Dim oAnoEconomicoService As New AnoEconomicoConfService
        Dim oContaAnaliticaService As New ContabilidadeAnaliticaService
        Dim dcDescricaoAnaliticos As Dictionary(Of String, String) = oContaAnaliticaService.GetDescricaoContasAnalitica(AnoEconomico)
        ' The supplier list is used only to resolve descriptions through GetDescricaoContaPOCE.
        Dim lstFornecedores As List(Of DTOFornecedor) = oContasService.GetFornecedoresParaDescricaoContas(IDEscola, TemProgramaASE)
        Dim AnoReferencia As Integer = AnoEconomico
        ' Months up to 8 use the previous year for the reflected accounts, so month 5 of 2017
        ' reads 2016 and month 9 reads 2017.
        If Mes <= 8 Then
            AnoReferencia = AnoEconomico - 1
        End If
        ' Non-active reflected accounts join dcDescricaoInativas, but only where the code is not
        ' already there, so existing account descriptions win.
        Dim lstContasRef As List(Of ContabilidadeAnaliticaService.InfoNivel) = oContaAnaliticaService.DevContasRefletidasNaoAtivas(AnoReferencia)

        ' IDAnoEconomico is needed both for the initial balances and for finding the previous
        ' month's stored balance.
        Dim IDAnoEconomico As Integer = oAnoEconomicoService.GetPKAnoEconomico(IDEscola, AnoEconomico)

        For Each oC In lstContasRef
            If Not dcDescricaoInativas.ContainsKey(oC.CodigoConta) Then
                dcDescricaoInativas.Add(oC.CodigoConta, oC.Descricao)
            End If
        Next

        'Montar Saldos Iniciais
        Dim AutoCalculaSaldos As Boolean = AnoEconomico >= 2017
        ' Initial balances keyed by code; _SaldoDebito and _SaldoCredito are read from these
        ' entries as the opening debit and credit.
        Dim dcSaldosIniciais As Dictionary(Of String, DTOBalancetePOC) = GetDcContaSaldosIniciais(AnoEconomico, IDEscola, IDAnoEconomico, Mes, AutoCalculaSaldos, TemProgramaASE)

        'Juntar Meses de Acumulo 
        Dim dcMesesAcumulo As New Dictionary(Of String, DTOBalancetePOC)
        ' Month 1 has no previous month, so dcMesesAcumulo stays empty and every accumulated value
        ' below is zero.
        If Mes > 1 Then
            ' A result of 0 means no stored balance exists for the previous month, and
            ' accumulation is skipped.
            Dim IDBalancete As Integer = GetPKBalancete(IDEscola, IDAnoEconomico, Mes - 1, Nothing, Nothing)
            If IDBalancete <> 0 Then
                Dim lstBal As List(Of DTOBalancetePOC) = GetBalancetePOC(IDBalancete, AnoEconomico, True)
                For Each o As DTOBalancetePOC In lstBal
                    If AnoEconomico = 2018 And Mes = 9 Then
                        If o._ContaPoc = "951031" Then
                            o._ContaPoc = "9510311"
                        ElseIf o._ContaPoc = "951041" Then
                            o._ContaPoc = "9510411"
                        End If
                    End If
                    ' If the previous balance holds a code twice, only the first line is kept.
                    If Not dcMesesAcumulo.ContainsKey(o._ContaPoc) Then dcMesesAcumulo.Add(o._ContaPoc, o)
                Next

                If AutoCalculaSaldos Then
                    ' When auto-calculating, the stored initial balances are replaced by the
                    ' prior-year figures carried on the previous month's lines; lines where both
                    ' are zero are left out.
                    dcSaldosIniciais.Clear()
                    For Each o As DTOBalancetePOC In dcMesesAcumulo.Values.Where(Function(x) x._AnoAnteriorDebito <> 0 OrElse x._AnoAnteriorCredito <> 0).ToList
                        If Not dcSaldosIniciais.ContainsKey(o._ContaPoc) Then
                            ' The prior-year debit and credit go in the constructor positions that
                            ' the new lines below fill with the final balance, and they are later
                            ' read back as _SaldoDebito and _SaldoCredito.
                            dcSaldosIniciais.Add(o._ContaPoc, New DTOBalancetePOC(0, o._ContaPoc, o._DescricaoContaPOC, 0, 0, 0, 0, 0, 0, 0, 0, o._AnoAnteriorDebito, o._AnoAnteriorCredito, False, True))
                        End If
                    Next
                End If
            End If
        End If

        'Carregar Lançamentos
        Dim drLancamentos() As DataRow = GetDataTableLancamentosParaBalancete(IDEscola, AnoEconomico, Mes, DataInicio, DataFim).Select

        'Criar Linhas DTO
        For Each o As DataRow In drLancamentos
            Dim tContaPoc As String = MilaLia.Core.Extensions.Data.DataRows.Try(Of String)(o, "Conta", "")
            ' Codes in dcDescricaoInativas become subtotal lines at the end, so no detail line is
            ' created for a posting on them.
            If (dcDescricaoInativas.ContainsKey(tContaPoc) = False) Then
                If tContaPoc.StartsWith("9") And oContaAnaliticaService.ContaAtiva(tContaPoc) = False Then
                    Continue For
                End If
                ' One balance line is produced per kept posting row.
                Dim tDescPOC As String = oContasService.GetDescricaoContaPOCE(dcDescricao, tContaPoc, dcDescricaoAnaliticos, lstFornecedores)
                Dim tValorD As Decimal = MilaLia.Core.Extensions.Data.DataRows.Try(Of Decimal)(o, "ValorDebito", 0)
                Dim tValorC As Decimal = MilaLia.Core.Extensions.Data.DataRows.Try(Of Decimal)(o, "ValorCredito", 0)

                Dim tSISaldoDebito As Decimal = 0
                Dim tSISaldoCredito As Decimal = 0
                If dcSaldosIniciais.ContainsKey(tContaPoc) Then
                    tSISaldoDebito = dcSaldosIniciais(tContaPoc)._SaldoDebito
                    tSISaldoCredito = dcSaldosIniciais(tContaPoc)._SaldoCredito
                End If

                Dim tAcumDebito As Decimal = 0
                Dim tAcumCredito As Decimal = 0
                If dcMesesAcumulo.ContainsKey(tContaPoc) Then
                    Dim BalAcumulVelho As DTOBalancetePOC = dcMesesAcumulo(tContaPoc)
                    ' Accumulated to date is the previous month's accumulated plus its own
                    ' movement, e.g. 300 accumulated + 40 that month gives 340.
                    tAcumDebito = CDec(BalAcumulVelho._AcumuladoDebito) + CDec(BalAcumulVelho._AtualDebito)
                    tAcumCredito = CDec(BalAcumulVelho._AcumuladoCredito) + CDec(BalAcumulVelho._AtualCredito)
                End If

                ' First call folds the initial balance with the accumulated movement to give the
                ' balance at the end of the previous month.
                Dim tSaldoMesAnterior As Tuple(Of Decimal, Decimal, Boolean) = oContasSaldoFinalService.CalculaSaldoFinal_Dec(tContaPoc, tSISaldoDebito, tSISaldoCredito, tAcumDebito, tAcumCredito)
                ' Second call folds this month's debit and credit onto that result to give the
                ' final balance.
                Dim tSaldoFinal As Tuple(Of Decimal, Decimal, Boolean) = oContasSaldoFinalService.CalculaSaldoFinal_Dec(tContaPoc, tSaldoMesAnterior.Item1, tSaldoMesAnterior.Item2, tValorD, tValorC)

                Dim BalNovo As New DTOBalancetePOC(0, tContaPoc, tDescPOC, tSISaldoDebito, tSISaldoCredito, tAcumDebito, tAcumCredito, tSaldoMesAnterior.Item1, tSaldoMesAnterior.Item2, tValorD, tValorC, tSaldoFinal.Item1, tSaldoFinal.Item2, False, True)
                oBalancete.Add(BalNovo)
            End If
        Next

        'Verifica se existe alguma conta refletida sem lançamento para o mês
        Dim lstContasSemLancamentoParaMes As List(Of String) = oBalancete.Select(Function(x) x._ContaPoc).Distinct.ToList
        Dim lstTodasContasRefletidas As List(Of String) = dcSaldosIniciais.Select(Function(x) x.Key).ToList
        ' Codes with an initial balance but no posting this month.
        Dim lstContasSemLancamento As List(Of String) = lstTodasContasRefletidas.Except(lstContasSemLancamentoParaMes).ToList
        If lstContasSemLancamento.Count > 0 Then
            Dim lstSemLancamento As List(Of DTOBalancetePOC) = dcSaldosIniciais.Where(Function(x) lstContasSemLancamento.Contains(x.Key)).Select(Function(x) x.Value).ToList
            For Each o As DTOBalancetePOC In lstSemLancamento
                If dcDescricaoInativas.ContainsKey(o._ContaPoc) Then
                    Continue For
                End If

                ' Same exclusions as for posting rows: subtotal codes and inactive analytic codes
                ' starting with 9 get no line.
                If o._ContaPoc.StartsWith("9") And oContaAnaliticaService.ContaAtiva(o._ContaPoc) = False Then
                    Continue For
                End If
                Dim tAcumDebito As Decimal = 0
                Dim tAcumCredito As Decimal = 0
                If dcMesesAcumulo.ContainsKey(o._ContaPoc) Then
                    Dim BalAcumulVelho As DTOBalancetePOC = dcMesesAcumulo(o._ContaPoc)
                    tAcumDebito = CDec(BalAcumulVelho._AcumuladoDebito) + CDec(BalAcumulVelho._AtualDebito)
                    tAcumCredito = CDec(BalAcumulVelho._AcumuladoCredito) + CDec(BalAcumulVelho._AtualCredito)
                End If
                ' Initial-balance entries built from the previous month may carry an empty
                ' description, so it is looked up here.
                If o._DescricaoContaPOC = "" Then o._DescricaoContaPOC = oContasService.GetDescricaoContaPOCE(dcDescricao, o._ContaPoc, dcDescricaoAnaliticos, lstFornecedores)
                Dim tSaldoMesAnterior As Tuple(Of Decimal, Decimal, Boolean) = oContasSaldoFinalService.CalculaSaldoFinal_Dec(o._ContaPoc, o._SaldoDebito, o._SaldoCredito, tAcumDebito, tAcumCredito)
                ' Zero movement for the month, so the final balance is the previous-month balance
                ' passed through the same calculation.
                Dim tSaldoFinal As Tuple(Of Decimal, Decimal, Boolean) = oContasSaldoFinalService.CalculaSaldoFinal_Dec(o._ContaPoc, tSaldoMesAnterior.Item1, tSaldoMesAnterior.Item2, 0, 0)
                Dim BalSemMov As New DTOBalancetePOC(0, o._ContaPoc, o._DescricaoContaPOC, o._SaldoDebito, o._SaldoCredito, tAcumDebito, tAcumCredito, tSaldoMesAnterior.Item1, tSaldoMesAnterior.Item2, 0, 0, tSaldoFinal.Item1, tSaldoFinal.Item2, False, True)
                oBalancete.Add(BalSemMov)
            Next
        End If

        'Verifica se existe alguma conta nos meses acumulados que não foi refletida no Relatório
        Dim lstContasSemLancamentoNaSI As List(Of String) = dcMesesAcumulo.Select(Function(x) x.Key).ToList
        ' Recomputed after the previous block so accounts just added from the initial balances are
        ' not added again.
        lstContasSemLancamentoParaMes = oBalancete.Select(Function(x) x._ContaPoc).Distinct.ToList
        ' Codes that were in last month's balance but have neither a posting nor an
        ' initial-balance line yet.
        Dim lstContasNaoRefletidas As List(Of String) = lstContasSemLancamentoNaSI.Except(lstContasSemLancamentoParaMes).ToList
        If lstContasNaoRefletidas.Count > 0 Then
            Dim lstSemLancamento As List(Of DTOBalancetePOC) = dcMesesAcumulo.Where(Function(x) lstContasNaoRefletidas.Contains(x.Key)).Select(Function(x) x.Value).ToList
            For Each o As DTOBalancetePOC In lstSemLancamento
                If dcDescricaoInativas.ContainsKey(o._ContaPoc) Then
                    Continue For
                End If
                If o._ContaPoc.StartsWith("9") And oContaAnaliticaService.ContaAtiva(o._ContaPoc) = False Then
                    Continue For
                End If
                Dim tSIDebito As Decimal = 0
                Dim tSICredito As Decimal = 0
                If dcSaldosIniciais.ContainsKey(o._ContaPoc) Then
                    tSIDebito = dcSaldosIniciais(o._ContaPoc)._SaldoDebito
                    tSICredito = dcSaldosIniciais(o._ContaPoc)._SaldoCredito
                End If
                ' The accumulated total is taken from the previous month's line itself, adding its
                ' accumulated and current movement.
                Dim tAcumDebito As Decimal = CDec(o._AcumuladoDebito) + CDec(o._AtualDebito)
                Dim tAcumCredito As Decimal = CDec(o._AcumuladoCredito) + CDec(o._AtualCredito)
                If o._DescricaoContaPOC = "" Then o._DescricaoContaPOC = oContasService.GetDescricaoContaPOCE(dcDescricao, o._ContaPoc, dcDescricaoAnaliticos, lstFornecedores)
                Dim tSaldoMesAnterior As Tuple(Of Decimal, Decimal, Boolean) = oContasSaldoFinalService.CalculaSaldoFinal_Dec(o._ContaPoc, tSIDebito, tSICredito, tAcumDebito, tAcumCredito)
                Dim tSaldoFinal As Tuple(Of Decimal, Decimal, Boolean) = oContasSaldoFinalService.CalculaSaldoFinal_Dec(o._ContaPoc, tSaldoMesAnterior.Item1, tSaldoMesAnterior.Item2, 0, 0)
                Dim BalSemMov As New DTOBalancetePOC(0, o._ContaPoc, o._DescricaoContaPOC, tSIDebito, tSICredito, tAcumDebito, tAcumCredito, tSaldoMesAnterior.Item1, tSaldoMesAnterior.Item2, 0, 0, tSaldoFinal.Item1, tSaldoFinal.Item2, False, True)
                oBalancete.Add(BalSemMov)
            Next

        End If

        ' For these year and month pairs, the list being built is passed to
        ' RepairBalanceteJulho2017 with a range from 1 January to the last day of the previous
        ' month, e.g. month 8 of 2017 uses 1 January to 31 July.
        If AnoEconomico = 2017 Then
            If Mes = 7 Then
                RepairBalanceteJulho2017(IDEscola, oBalancete, dcDescricao, dcDescricaoAnaliticos, lstFornecedores, dcDescricaoInativas, New Date(2017, 1, 1).Date, New Date(2017, 6, 30).Date, Mes)
            ElseIf Mes = 8 Then
                RepairBalanceteJulho2017(IDEscola, oBalancete, dcDescricao, dcDescricaoAnaliticos, lstFornecedores, dcDescricaoInativas, New Date(2017, 1, 1).Date, New Date(2017, 7, 31).Date, Mes)
            ElseIf Mes = 11 Then
                RepairBalanceteJulho2017(IDEscola, oBalancete, dcDescricao, dcDescricaoAnaliticos, lstFornecedores, dcDescricaoInativas, New Date(2017, 1, 1).Date, New Date(2017, 10, 31).Date, Mes)
            ElseIf Mes = 12 Then
                RepairBalanceteJulho2017(IDEscola, oBalancete, dcDescricao, dcDescricaoAnaliticos, lstFornecedores, dcDescricaoInativas, New Date(2017, 1, 1).Date, New Date(2017, 11, 30).Date, Mes)
            End If
        ElseIf AnoEconomico = 2018 Then
            If Mes = 13 Then
                RepairBalanceteJulho2017(IDEscola, oBalancete, dcDescricao, dcDescricaoAnaliticos, lstFornecedores, dcDescricaoInativas, New Date(2018, 1, 1).Date, New Date(2018, 12, 31).Date, Mes)

            End If
        Else
            If AnoEconomico = 2016 And Mes = 12 Then
                RepairBalanceteJulho2017(IDEscola, oBalancete, dcDescricao, dcDescricaoAnaliticos, lstFornecedores, dcDescricaoInativas, New Date(2016, 1, 1).Date, New Date(2016, 11, 30).Date, Mes)

            End If
        End If


        ' Taken after the repair step so subtotals see whatever lines it left in the list.
        Dim lstTodasContasRef As List(Of String) = oBalancete.Select(Function(x) x._ContaPoc).Distinct.ToList
        Dim lstTotais As New List(Of DTOBalancetePOC)


        For Each s As String In dcDescricaoInativas.Keys
            ' A subtotal is made only when a line whose code starts with this code is already in
            ' the balance. It then sums every line whose code starts with it, e.g. code 62 sums 62,
            ' 621 and 6221.
            If Not lstTodasContasRef.Exists(Function(x) x.StartsWith(s)) Then
                Continue For
            End If
            Dim tDesc As String = dcDescricaoInativas(s)
            If tDesc = "" Then tDesc = oContasService.GetDescricaoContaPOCE(dcDescricao, s, dcDescricaoAnaliticos, lstFornecedores)
            ' Only detail lines are summed, because subtotals stay in lstTotais until the loop
            ' ends and so never count each other.
            Dim lstLinhas As List(Of DTOBalancetePOC) = oBalancete.FindAll(Function(x) x._ContaPoc.StartsWith(s))
            Dim UltimaLinha As DTOBalancetePOC = DTOBalancetePOC.CalculaTotaisLinhaPorLista(lstLinhas)
            ' The summed line takes the subtotal's own code and description in place of whatever
            ' the summing produced.
            UltimaLinha._ContaPoc = s
            UltimaLinha._DescricaoContaPOC = tDesc
            lstTotais.Add(UltimaLinha)
        Next

        oBalancete.AddRange(lstTotais)

        ' Sorting by code string puts each subtotal directly above its detail lines, e.g. 62
        ' before 621 before 6221.
        oBalancete = oBalancete.OrderBy(Function(x) x._ContaPoc).ToList

        Return oBalancete

    End Function

End Class
End Namespace
