' Builds the revenue budget lines for one school, funding source and economic year, each with
' budgeted amount, initial value, adjustments, executed totals, execution rate and the ledger
' entries behind them. Sources whose number matches one of the FF_111 variants are handed to a
' separate routine. All other sources are handled here by merging the cached revenue-state
' catalogue with the stored budget values, so each catalogue heading for the source yields a line
' even when nothing was saved for it. Execution totals come from a liquidation/receipt entry pair
' filtered by heading, and budget movements from budget ledger entries matched on the budget-value
' key.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class SNCOrcamentoService


    ''' <summary>
    ''' Loaded on the first call and kept for the life of this instance; reloaded when a later
    ''' call asks for a different AnoEconomico.
    ''' </summary>
    Dim ldesc As D_ReceitasEstadoCollection
    ''' <summary>
    ''' Year that ldesc was loaded for; checked together with ldesc before reuse, so calls
    ''' alternating between years reload the catalogue each time.
    ''' </summary>
    Dim ldescAno As Integer

    ''' <summary>
    ''' DataInicio and DataFim bound which entries count, compared on the date part only, so both
    ''' ends are inclusive. From 2019 onward the result is sorted by heading; before that it keeps
    ''' the order in which lines were added.
    ''' </summary>
    Public Function GetLinhasOrcamentoReceita_2018(FKEscola As Integer, FKFonteFinanc As Integer, DataInicio As Date, DataFim As Date, AnoEconomico As Integer) As List(Of DTOOrcamentoReceitaLinha)


        Dim linhas As New List(Of DTOOrcamentoReceitaLinha)
        Dim ContasService As New ContasOrcamentoService
        Dim recnaocobrada As New ReceitaNaoCobradaService
        Dim oservice As New OrcamentoService
        Dim utilsService As New UtilsSNCService


        Dim f As New D_FonteFinanciamento(FKFonteFinanc)
        ' A result of 0 is treated below as meaning no budget, and it selects the placeholder path
        ' when the start year is at most 2019.
        Dim FK_Orcamento As Integer = oservice.GetPKOrcamentoReceita(FKEscola, AnoEconomico, FKFonteFinanc)

        ' The source number is compared against three FF_111 variants, built with an empty suffix
        ' and with "095" and "096".
        If {FFService.GetFF_111(AnoEconomico, ""), FFService.GetFF_111(AnoEconomico, "095"), FFService.GetFF_111(AnoEconomico, "096")}.Contains(f.NumFonteFinanciamento) Then

            Return GetLinhasOrcamentoReceita_FF111_2018(FKEscola, DataInicio, DataFim, FKFonteFinanc, FK_Orcamento, AnoEconomico)

        Else

            If ldesc Is Nothing OrElse ldescAno <> AnoEconomico Then
                ldesc = New D_ReceitasEstadoCollection().Where(D_ReceitasEstado.Columns.AnoEconomico, AnoEconomico).Load()
                ldescAno = AnoEconomico
            End If

            Dim lRubricas2019 As List(Of DTORubricasReceita2019) = Nothing
            ' Loaded only from 2023; the filter inside the loop needs it to drop unsaved
            ' zero-value headings that are not in this year's list.
            If AnoEconomico >= 2023 Then
                lRubricas2019 = New AnoEconomicoConfService2().GetListaRubricasReceita2019(AnoEconomico)
            End If


            ' With no budget and a start year up to 2019, each catalogue row of this source
            ' becomes an all-zero line. When there is no budget but the start year is later, the
            ' other branch runs and queries with key 0.
            If FK_Orcamento = 0 AndAlso DataInicio.Year <= 2019 Then

                For Each dr As D_ReceitasEstado In ldesc

                    Dim lancamentosRececitaEfetiva As New List(Of DTOLancamentoContaPOC)
                    Dim lancamentosVirtual As New List(Of DTOLancamentoContaPOC)

                    Dim lancamentosAumento As New List(Of DTOLancamentoContaPOC)
                    Dim lancamentosDiminuição As New List(Of DTOLancamentoContaPOC)

                    Dim pksOrcamentosRec As New List(Of Integer)

                    If dr.FK_FonteFinanciamento <> FKFonteFinanc Then
                        Continue For
                    End If

                    ' Each placeholder receives its own new empty lists, created inside the loop.
                    linhas.Add(New DTOOrcamentoReceitaLinha(0, dr.PK_ReceitaEstado, dr.Rubrica, dr.Designacao, 0, 0, 0, 0, 0, 0, 0, lancamentosRececitaEfetiva, lancamentosVirtual, lancamentosAumento, lancamentosDiminuição, Nothing, Nothing, Nothing))
                Next

            Else

                Dim GuiasService As New GuiasService
                Dim ContasService2 As New ContasOrcamentoService

                Dim lancamentos As New List(Of DTOLancamentoContaPOC)

                ' All budget ledger entries of the year, before any date filter. The next step
                ' must read this unfiltered list, because the line after it narrows lRec.
                Dim lRec As List(Of DTOLancamentoContaPOC) = ContasService.GetLancamentosPOCOrcamentoReceitas(AnoEconomico, FK_Orcamento, False)
                If lRec.Count > 0 Then
                    ' lancamentos stays empty when the year has no entries. Otherwise it holds
                    ' only non-cancelled debit-nature entries inside the date range.
                    lancamentos = ContasService.GetLancamentosSemAnulacoes(lRec).FindAll(Function(x) x.DataLancamento.Date >= DataInicio AndAlso x.DataLancamento.Date <= DataFim AndAlso x._Natureza = "D")
                End If

                ' Entries whose type contains "Redução" are kept whatever their date. All other
                ' entries must fall inside the range.
                lRec = lRec.FindAll(Function(x) (x.DataLancamento.Date >= DataInicio AndAlso x.DataLancamento.Date <= DataFim) OrElse x.TipoLancamento.Contains("Redução"))


                ' One row per stored budget value, with columns in the order Rows.Add relies on
                ' below: key, budget, catalogue key, heading, description, value.
                Dim ds As DataSet = DB.Select(E_OrcamentoReceitaValores.Columns.PK_OrcamentoReceitaValor,
                          E_OrcamentoReceitaValores.Columns.FK_OrcamentoReceita, E_OrcamentoReceitaValores.Columns.FK_ReceitaEstado,
                          E_OrcamentoReceitaValores.Columns.Rubrica, E_OrcamentoReceitaValores.Columns.Descricao, E_OrcamentoReceitaValores.Columns.ValorOrcamentado) _
                          .From(E_OrcamentoReceitaValores.Schema).Where(E_OrcamentoReceitaValores.Columns.FK_OrcamentoReceita).IsEqualTo(FK_Orcamento).OrderAsc(E_OrcamentoReceitaValores.Columns.Rubrica).ExecuteDataSet()

                Dim lRubricas As List(Of Integer) = DataTables.Distinct(ds.Tables(0), E_OrcamentoReceitaValores.Columns.FK_ReceitaEstado).ToList

                ' Catalogue headings of this source that have no stored value are appended with
                ' key 0 and value 0. As a result, every heading of the source reaches the main
                ' loop.
                For Each dr As D_ReceitasEstado In ldesc.Where(Function(x) x.FK_FonteFinanciamento = FKFonteFinanc And Not lRubricas.Contains(x.PK_ReceitaEstado))
                    ds.Tables(0).Rows.Add(0, FK_Orcamento, dr.PK_ReceitaEstado, dr.Rubrica, dr.Designacao, 0)
                Next
                ' Marks the appended rows as unchanged, so the table does not report them as
                ' pending additions.
                ds.AcceptChanges()


                ' Item1 feeds the liquidation totals and Item2 the receipt totals.
                Dim liqui As Tuple(Of List(Of DTOLancamentoContaPOC), List(Of DTOLancamentoContaPOC)) = GetLancSNCOrcReceitas_Liquidacao_Recebim(FK_Orcamento, AnoEconomico, f.NumFonteFinanciamento)

                '##### apenas em 2018, durante a integração contabilística
                If DataFim.Date <> New Date(UtilService.GetAnoCivilCorreto(AnoEconomico), 12, 31).Date Then
                    ' The lists returned by the call are changed in place. For example, with
                    ' DataFim on 30 June, entries from July onward are removed, while a year-end
                    ' DataFim keeps them all.
                    liqui.Item1.RemoveAll(Function(x) x.DataLancamento.Date > DataFim)
                    liqui.Item2.RemoveAll(Function(x) x.DataLancamento.Date > DataFim)
                End If

                ' Rows with catalogue key 0 are skipped. Stored and appended rows are visited
                ' together in heading order.
                For Each dr As DataRow In ds.Tables(0).Select("FK_ReceitaEstado <> 0", E_OrcamentoReceitaValores.Columns.Rubrica)

                    Dim taxaExecucao As Double = 0

                    ' Missing or null columns fall back to 0 or an empty string.
                    Dim FKOrcamentoReceitaValor As Integer = dr.Try(E_OrcamentoReceitaValores.Columns.PK_OrcamentoReceitaValor, 0)
                    Dim FK_ReceitaEstado As Integer = dr.Try(E_OrcamentoReceitaValores.Columns.FK_ReceitaEstado, 0)
                    Dim val As Double = dr.Try(Of Double)(E_OrcamentoReceitaValores.Columns.ValorOrcamentado, 0)
                    Dim Rubrica As String = dr.Try(Of String)(E_OrcamentoReceitaValores.Columns.Rubrica, "")
                    Dim Designacao As String = dr.Try(Of String)(E_OrcamentoReceitaValores.Columns.Descricao, "")

                    ' From 2023, an appended row (key 0, value 0) is dropped when its catalogue
                    ' key is absent from that year's heading list.
                    If AnoEconomico >= 2023 _
                        AndAlso FKOrcamentoReceitaValor = 0 _
                        AndAlso val = 0 _
                        AndAlso lRubricas2019 IsNot Nothing _
                        AndAlso Not lRubricas2019.Exists(Function(x) x.FKReceitaEstado = FK_ReceitaEstado) Then
                        Continue For
                    End If

                    Dim lLancamentosReceita As New List(Of DTOLancamentoContaPOC)
                    Dim lLancamentosIntegracao As New List(Of DTOLancamentoContaPOC)

                    Dim totExecLiq As Double = 0
                    Dim totExecIntegr As Double = 0

                    ' Headings flagged as personnel take execution from funding requests instead
                    ' of ledger entries, and the liquidated and received totals are set equal.
                    If ContasService.CheckRubricaOrcamentoReceitaPessoal(AnoEconomico, f.NumFonteFinanciamento, FK_ReceitaEstado, Rubrica) Then

                        totExecLiq = New VencimentosService().GetValorTotalReqFundosParaOrcamentoReceita(FKEscola, AnoEconomico, f.NumFonteFinanciamento, DataInicio, DataFim, True)
                        totExecIntegr = totExecLiq

                    Else

                        Dim lRubricasUse As List(Of String) = {Rubrica}.ToList

                        If AnoEconomico >= 2019 Then
                            ' These heading prefixes are replaced by one fixed heading for the
                            ' lookups. For example, 16.01.03.CS.x resolves to 16.01.03.01.10 in
                            ' 2019 and to 16.01.03.01.13 in 2020 or later.
                            If Rubrica.StartsWith("16.01.03.CS.") OrElse Rubrica.StartsWith("16.01.03.CT.") Then
                                Select Case AnoEconomico
                                    Case 2019

                                        lRubricasUse = {"16.01.03.01.10"}.ToList

                                    Case Else

                                        lRubricasUse = {"16.01.03.01.13"}.ToList

                                End Select
                            End If
                        End If

                        ' From 2020 this branch always runs. In 2019 it runs unless the heading
                        ' starts with 16.01.03. and the upper-cased description contains " -
                        ' CORRENTES". The alternative branch looks up the heading itself,
                        ' discarding any CS/CT mapping.
                        If AnoEconomico >= 2020 OrElse Not (AnoEconomico >= 2019 AndAlso Rubrica.StartsWith("16.01.03.") AndAlso Designacao.ToUpper.Contains(" - CORRENTES")) Then
                            'ou então não é 2019 ou Então não é uma rebica especial... 

                            lLancamentosReceita = GetOrcReceitas_Liquidacao(liqui.Item1, lRubricasUse, f.NumFonteFinanciamento, AnoEconomico)
                            ' The liquidated total is summed from the entries matched to the
                            ' headings in use.
                            totExecLiq = GetOrcReceitas_Liquidacao_Recebimento(lLancamentosReceita)

                            lLancamentosIntegracao = GetOrcReceitas_Recebimento(liqui.Item2, lRubricasUse, f.NumFonteFinanciamento, AnoEconomico)
                            totExecIntegr = GetOrcReceitas_Liquidacao_Recebimento(lLancamentosIntegracao)

                        Else

                            'é 2019 criamos exceções... 
                            lRubricasUse = {Rubrica}.ToList

                            lLancamentosReceita = GetOrcReceitas_Liquidacao(liqui.Item1, lRubricasUse, f.NumFonteFinanciamento, AnoEconomico)
                            totExecLiq = GetOrcReceitas_Liquidacao_Recebimento(lLancamentosReceita)

                            lLancamentosIntegracao = GetOrcReceitas_Recebimento(liqui.Item2, lRubricasUse, f.NumFonteFinanciamento, AnoEconomico)
                            totExecIntegr = GetOrcReceitas_Liquidacao_Recebimento(lLancamentosIntegracao)
                        End If

                    End If

                    If val = 0 Then
                        'sem valor orçamentado não se calcula a taxa (evita a divisão por 0)
                    Else
                        ' The rate is based on the received total. For example, a budget of 1000
                        ' with 250 received gives 25.
                        taxaExecucao = UtilService.Arredonda((totExecIntegr / val) * 100, 2)
                    End If

                    ' Can be negative when receipts exceed the budget. For example, 1000 budgeted
                    ' with 1200 received gives -200.
                    Dim semExecucao As Double = UtilService.Arredonda((val - totExecIntegr), 2)

                    ' Matching uses the budget-value key, so appended rows with key 0 pick up
                    ' entries whose key is also 0.
                    Dim lRecibos = lRec.FindAll(Function(x) x._FKOrcReceitaEstado = FKOrcamentoReceitaValor)

                    ' The four lists split the dated budget entries by movement type and are
                    ' attached to the line for display.
                    Dim iniciais As List(Of DTOLancamentoContaPOC) = lRecibos.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCRECINIC.NomeReduzido)
                    Dim reforco As List(Of DTOLancamentoContaPOC) = lRecibos.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCRECREF.NomeReduzido)
                    Dim reducao As List(Of DTOLancamentoContaPOC) = lRecibos.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCRECANUL.NomeReduzido)
                    Dim transf As List(Of DTOLancamentoContaPOC) = lRecibos.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCRECCRED.NomeReduzido)

                    Dim lLancRubrica As IEnumerable(Of DTOLancamentoContaPOC) = lancamentos.Where(Function(x) x._FKOrcReceitaEstado = FKOrcamentoReceitaValor)

                    '2016-10-28 -> Permite Reposições Abatidas se utilizarem LançamentosIniciais
                    Dim lAnulacoes As IEnumerable(Of DTOLancamentoContaPOC) = lLancRubrica.Where(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCRECINIC.NomeReduzido And x._AnulacaoDePK = 0)
                    ' Uncancelled initial entries count by credit, and cancelling ones count by
                    ' debit. For example, credits of 500 and a cancellation debit of 100 give an
                    ' initial value of 400.
                    Dim lDebito As Double = lAnulacoes.Sum(Function(x) x._ValorCredito)
                    Dim lAnulacoesCred As IEnumerable(Of DTOLancamentoContaPOC) = lLancRubrica.Where(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCRECINIC.NomeReduzido And x._AnulacaoDePK <> 0)
                    Dim lCred As Double = lAnulacoesCred.Sum(Function(x) x._ValorDebito)
                    Dim ValorInicial As Double = UtilService.Arredonda(lDebito - lCred, 2)


                    'aqui entram a titulo de '(+) Reforço de Orçamento'
                    Dim lForco As IEnumerable(Of DTOLancamentoContaPOC) = lLancRubrica.Where(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCRECREF.NomeReduzido)
                    Dim lAumento As Double = lForco.Sum(Function(x) x._ValorCredito)

                    Dim lDiminuir As IEnumerable(Of DTOLancamentoContaPOC) = lLancRubrica.Where(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCRECANUL.NomeReduzido)
                    Dim lDev As Double = lDiminuir.Sum(Function(x) x._ValorDebito)

                    Dim lCreditos As IEnumerable(Of DTOLancamentoContaPOC) = lLancRubrica.Where(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCRECCRED.NomeReduzido)
                    Dim lTransf As Double = lCreditos.Sum(Function(x) x._ValorDebito)

                    ' Net adjustment is reinforcements plus ORCRECCRED debits minus ORCRECANUL
                    ' debits. For example, 200 + 50 - 30 gives 220.
                    Dim OutrosDescontos As Double = UtilService.Arredonda(lAumento + lTransf - lDev, 2)


                    ' The description is read from the row again here, with the same fallback as
                    ' Designacao.
                    linhas.Add(New DTOOrcamentoReceitaLinha(FKOrcamentoReceitaValor,
                                                            FK_ReceitaEstado,
                                                            Rubrica,
                                                            dr.Try(Of String)(E_OrcamentoReceitaValores.Columns.Descricao, ""),
                                                            val,
                                                            ValorInicial,
                                                            OutrosDescontos,
                                                            UtilService.Arredonda(totExecLiq, 2),
                                                            UtilService.Arredonda(totExecIntegr, 2),
                                                            taxaExecucao, semExecucao,
                                                            iniciais,
                                                            reforco,
                                                            reducao,
                                                            transf, Nothing, lLancamentosReceita, lLancamentosIntegracao))

                Next

            End If

            If AnoEconomico < 2019 Then
                ' Before 2019, the FF_243 source always gets a zero line with key -1007, unless a
                ' line with that key is already present.
                If f.NumFonteFinanciamento = FFService.GetFF_243(AnoEconomico, "") AndAlso Not linhas.Exists(Function(x) x._FKReceitaEstado = -1007) Then

                    linhas.Add(New DTOOrcamentoReceitaLinha(0, -1007, "08.02.09.01.10", "Subsídios - Segurança Social (Pessoal)", 0, 0, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC)(), New List(Of DTOLancamentoContaPOC)(), New List(Of DTOLancamentoContaPOC)(), New List(Of DTOLancamentoContaPOC)(), Nothing, Nothing, Nothing))

                End If
            End If

            ' Before 2019 no sort is applied, so any added -1007 line stays last, after the
            ' heading-ordered rows or the catalogue order.
            If AnoEconomico >= 2019 Then
                Return linhas.OrderBy(Function(x) x._RubricaReceitaEstado).ToList
            Else
                Return linhas
            End If

        End If

    End Function

End Class
End Namespace
