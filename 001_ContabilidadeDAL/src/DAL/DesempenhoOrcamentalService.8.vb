' Collects figures for budget performance reporting. GetValoresDesempOrcamPeloOrcamentoDesp goes
' through every expense budget of a school and year, then each budget line and each payment
' posting on it, and adds debit and credit per account number.
' GetGuiasRepSaldosReqFundosSemDataPagamento takes guias that have a payment and a funds
' requisition, follows their requisition links, and returns those whose requisition rubrics for
' the same funding source have no payment date. GetGuiasDoAnoAteriorRecebidasNoAno adds up
' previous-year guias of three kinds that are linked to requisitions of the given year, keyed by
' the first three characters of the funding source. TotaisLinha holds five totals for display.
Imports ContabilidadeDAL.DALDTOs
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.Linq
Imports Inovar.Enums
Imports Inovar.InovarDAL.DALS
Imports Inovar.InovarDAL.DALDTOs
Imports Microsoft.VisualBasic
Imports System.Runtime.CompilerServices
Imports MilaLia.Core
Imports MilaLia.Core.Enums
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Namespace DAL

    Partial Public Class DesempenhoOrcamentalService


        ''' <summary>
        ''' Builds one ValoresConta per account number, with debit and credit summed over all
        ''' non-annulled payment postings of every expense budget line. The account chosen for the
        ''' first posting of a number is the one kept for that number.
        ''' </summary>
        Private Function GetValoresDesempOrcamPeloOrcamentoDesp(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal UsaASE As Boolean, ByVal Pessoal As Boolean) As List(Of DTODesempenhoOrcamental.ValoresConta)
            Dim dicMovimentosConta As New Dictionary(Of String, DTODesempenhoOrcamental.ValoresConta)
            Dim res As New List(Of DTODesempenhoOrcamental.ValoresConta)

            ' The map is keyed by account number without dots. It holds a list because one number
            ' can have several entries that differ by funding source.
            Dim dicDTOContas = MapeadorPOC_Oficial.GetDicContaDadosConta(AnoEconomico)

            Dim sOrcamentoService As New OrcamentoService
            Dim lOrcamentos As List(Of DTOOrcamento) = sOrcamentoService.GetOrcamentosDespesa(IdEscola, AnoEconomico, Pessoal)

            Dim sContasService As New ContasService
            ' The period runs from 1 January to 31 December of the economic year. It is passed to
            ' both line loaders below.
            Dim dc As Date = New Date(AnoEconomico, 1, 1)
            Dim df As Date = New Date(AnoEconomico, 12, 31)
            Dim dicPlanoContas As Dictionary(Of String, DTOContas) = sContasService.GetContas(IdEscola, False, AnoEconomico)
            Dim lPlanoContas = dicPlanoContas.Values.ToList
            Dim dicPlanoContasDesc As Dictionary(Of String, String) = dicPlanoContas.ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)

            Dim lClassificacoesEconomicasPE As List(Of Integer) = New ClassificacaoEconomicaService().GetPkClassifEconomicaParqueEscolar

            ' This posting table is fetched once, before the budget loop, for the listed origins.
            ' It is reused for every budget, but only the non-personnel branch uses it.
            Dim tabLancamentosUE As DataTable = New ContasOrcamentoService().GetLancamentoContaPOC_ParaOrcamentos(New List(Of String) From {OrigemLancamento.RELNEC.NomeReduzido, OrigemLancamento.RELNECENCERR.NomeReduzido, OrigemLancamento.RDFRELNEC.NomeReduzido, OrigemLancamento.RDF.NomeReduzido, OrigemLancamento.RDFAUT.NomeReduzido, OrigemLancamento.FCPRDF.NomeReduzido}, dc, df, AnoEconomico)

            For Each Orcamento In lOrcamentos
                Dim dicOrcamentoLinhas As New Dictionary(Of String, List(Of DTOOrcamentoLinha))
                ' Personnel budgets use their own line loader. The Parque Escolar classifications
                ' and the posting table are passed only to the other branch.
                If Pessoal = True Then
                    dicOrcamentoLinhas = sOrcamentoService.GetOrcamentosDespesaLinhasPessoal(IdEscola, Orcamento, AnoEconomico, dc, df, "", True, lPlanoContas, dicPlanoContasDesc, Nothing)
                Else
                    dicOrcamentoLinhas = sOrcamentoService.GetOrcamentosDespesaLinhas(IdEscola, Orcamento, AnoEconomico, dc, df, False, UsaASE, 0, lClassificacoesEconomicasPE, tabLancamentosUE, Nothing, True)
                End If
                ' All line groups are flattened into one list. Lines are not de-duplicated here,
                ' so each occurrence adds its own postings.
                Dim lOrcamentoLinhas = dicOrcamentoLinhas.SelectMany(Function(x) x.Value).ToList()
                For Each orcamentoLinha As DTOOrcamentoLinha In lOrcamentoLinhas ' Pode estar repetido
                    Dim lancamentos As List(Of DTOLancamentoContaPOC) = orcamentoLinha._RegistosPOCPagamentos
                    ' Annulled postings are removed before anything is summed.
                    lancamentos = ContasService.GetLancamentosSemAnulacoes(lancamentos)
                    For Each l In lancamentos
                        Dim infoConta As String = l._ContaPOC
                        ' _ContaPOC holds the account before '#', then an optional part with
                        ' '_'-separated segments. Dots are stripped to match the map keys. For
                        ' example, "6.2.1#a_b_X" gives CNumero "621" and FFConta "X".
                        Dim partesConta As String() = infoConta.Split("#"c)
                        Dim CNumero As String = partesConta(0).Replace(".", "")
                        Dim DTOContaLancamento As DTOContas
                        If dicDTOContas.ContainsKey(CNumero) Then
                            Dim partidasContas As List(Of DTOContas) = dicDTOContas(CNumero)
                            ' An empty candidate list gets a placeholder account that carries only
                            ' the number. It is added to the list held in dicDTOContas, so later
                            ' postings of that number find it there.
                            If partidasContas.Count = 0 Then
                                partidasContas.Add(New DTOContas(0, CNumero, "", True, False, "", "", "", "", 0, "", "", "", False, "", False))
                            End If
                            Dim FFConta As String = ""
                            If partesConta.Length > 1 Then
                                Dim partesFF As String() = partesConta(1).Split("_"c)
                                ' The third segment is read as the funding source, so the part
                                ' after '#' must have at least three segments.
                                FFConta = partesFF(2)
                            End If
                            DTOContaLancamento = partidasContas.First

                            ' A candidate is picked by funding source only when there are several
                            ' and the first one's classification prefix is not "06", "10" or
                            ' empty. If none matches FFConta, the first candidate is kept.
                            If partidasContas.Count > 1 AndAlso Not MilaLia.Core.Extensions.Collections.Lists.IsIn(Left(DTOContaLancamento._Classificacao, 2), "06", "10", "") Then
                                Dim temp = partidasContas.Find(Function(x) x._FonteFinanc = FFConta)
                                If temp IsNot Nothing Then
                                    DTOContaLancamento = temp
                                End If
                            Else
                                DTOContaLancamento = partidasContas.First
                            End If
                        Else
                            ' "Virtual"
                            DTOContaLancamento = New DTOContas(0, CNumero, "", True, False, "", "", "", "", 0, "", "", "", False, "", False)
                        End If

                        ' Only the first posting of an account number decides the DTOContas
                        ' stored. Later postings of that number just add their amounts, even if
                        ' they would resolve to another candidate.
                        If Not dicMovimentosConta.ContainsKey(CNumero) Then
                            Dim U = DTOContaLancamento

                            ' When the funding source equals FF_111 and the classification is
                            ' "06.03.01.OD.00", the account is deep-cloned before it is
                            ' reclassified. This keeps the change from reaching the shared object
                            ' in dicDTOContas. The And here evaluates both sides.
                            If U._FonteFinanc = FFService.GetFF_111(AnoEconomico, "") And DTOContaLancamento._Classificacao = "06.03.01.OD.00" Then
                                U = DTOContaLancamento.DeepClone
                                U._Classificacao = "06.02.03 0000"
                            End If

                            ' The entry starts with this posting's own debit and credit,
                            ' unrounded.
                            dicMovimentosConta.Add(CNumero, New DTODesempenhoOrcamental.ValoresConta(l._ValorDebito, l._ValorCredito, U))
                        Else
                            Dim temp = dicMovimentosConta(CNumero)
                            temp.ValorDebito += l._ValorDebito
                            ' Each sum is rounded to two decimals after every addition, so
                            ' floating-point drift does not build up. For example, 0.1 + 0.2 is
                            ' stored as 0.3.
                            temp.ValorDebito = UtilService.Arredonda(temp.ValorDebito, 2)
                            temp.ValorCredito += l._ValorCredito
                            temp.ValorCredito = UtilService.Arredonda(temp.ValorCredito, 2)
                        End If
                    Next
                Next
            Next
            ' The result has one entry per distinct account number.
            res = dicMovimentosConta.Values.ToList
            Return res
        End Function

        ''' <summary>
        ''' Returns guias that have a payment date and a funds requisition where at least one
        ''' requisition rubric of the guia's funding source, with a non-zero value, lacks a payment
        ''' date. A null or empty input list is replaced by the RP guias of the year.
        ''' </summary>
        Public Function GetGuiasRepSaldosReqFundosSemDataPagamento(ByVal Lguias As List(Of DTOGuias), ByVal AnoEconomico As Integer) As List(Of DTOGuias)
            Dim res As New List(Of DTOGuias)
            If Lguias Is Nothing OrElse Lguias.Count = 0 Then
                Dim DalGuias As New GuiasService
                Lguias = DalGuias.GetListaGuiasRP(AnoEconomico)
            End If
            '---
            Dim guias As List(Of DTOGuias) = (From c In Lguias
                                             Where IsDate(c.Pagamento) = True _
                                             And c.NReqFundos > 0).ToList

            ' These ids feed the IN clause of the first query. An empty set returns an empty
            ' result before any SQL is built.
            Dim Lng As List(Of Integer) = (From e In guias
                                           Select e.PK_NGuia).ToList
            If Lng.Count = 0 Then Return res
            ' The first query gets the requisition linked to each selected guia. The integer ids
            ' are inlined with BuildIN, and the query runs with no parameters.
            Dim STR As String = ContabilidadeDAL.DALContab.DB.Select(ContabilidadeDAL.DALContab.M_RequisicaoFundosGuias.Columns.FK_RequisicaoFundos, ContabilidadeDAL.DALContab.M_RequisicaoFundosGuias.Columns.FK_GuiaRepSaldos) _
                .From(ContabilidadeDAL.DALContab.M_RequisicaoFundos.Schema) _
                .InnerJoin(ContabilidadeDAL.DALContab.M_RequisicaoFundosGuias.FK_RequisicaoFundosColumn, ContabilidadeDAL.DALContab.M_RequisicaoFundos.PK_RequisicaoFundosColumn) _
                .BuildSqlStatement()
            STR = STR & "WHERE " & ContabilidadeDAL.DALContab.M_RequisicaoFundosGuias.FK_GuiaRepSaldosColumn.QualifiedName & " IN " & UtilService.BuildIN(Lng, "") & " "
            STR = STR & "AND " & ContabilidadeDAL.DALContab.M_RequisicaoFundosGuias.Columns.FK_RequisicaoFundos & " >0 "
            Dim tabEscolas As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, STR, SQL.EmptyParam)
            If tabEscolas.Rows.Count = 0 Then Return res
            ' Requisition ids can repeat when several guias share a requisition. That repetition
            ' only lengthens the IN list below.
            Dim rf As List(Of Integer) = tabEscolas.ColumnAsList(Of Integer)(ContabilidadeDAL.DALContab.M_RequisicaoFundosGuias.Columns.FK_RequisicaoFundos)

            ' The second query loads funding source, payment date and requisition for rubrics with
            ' a non-zero value, ISNULL treating null as zero. If no rows come back, the result is
            ' empty.
            STR = ContabilidadeDAL.DALContab.DB.Select(ContabilidadeDAL.DALContab.M_RequisicaoFundosRubricas.Columns.FK_FonteFinanciamento, ContabilidadeDAL.DALContab.M_RequisicaoFundosRubricas.Columns.DataPagamento, ContabilidadeDAL.DALContab.M_RequisicaoFundosRubricas.Columns.FK_RequisicaoFundos) _
                .From(ContabilidadeDAL.DALContab.M_RequisicaoFundosRubricas.Schema) _
                .BuildSqlStatement()

            STR = STR & "WHERE " & ContabilidadeDAL.DALContab.M_RequisicaoFundosRubricas.Columns.FK_RequisicaoFundos & " IN " & UtilService.BuildIN(rf, "") & " "
            STR = STR & "AND ISNULL(" & ContabilidadeDAL.DALContab.M_RequisicaoFundosRubricas.Columns.Valor & ",0)<>0 "
            Dim tabEscolasRubricas As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, STR, SQL.EmptyParam)
            If tabEscolasRubricas.Rows.Count = 0 Then Return res

            ' The loop walks the full input list, not the filtered one. Guias left out by the
            ' filter have no rows in tabEscolas, so they stay out of the result.
            For Each guia As DTOGuias In Lguias
                With guia
                    Dim rowGuiasLinha() As DataRow = tabEscolas.Select(ContabilidadeDAL.DALContab.M_RequisicaoFundosGuias.Columns.FK_GuiaRepSaldos & "=" & .PK_NGuia)
                    ' encontrou starts True and turns False at the first matching rubric with no
                    ' payment date. That exits both inner loops. A guia with links but no matching
                    ' rubrics is not returned.
                    Dim encontrou As Boolean = True

                    For Each row In rowGuiasLinha
                        Dim idRf As Integer = row.Try(ContabilidadeDAL.DALContab.M_RequisicaoFundosGuias.Columns.FK_RequisicaoFundos, 0)
                        ' Rubrics must belong to the linked requisition and share the guia's
                        ' funding source FK_FF.
                        Dim rubricas() As DataRow = tabEscolasRubricas.Select(ContabilidadeDAL.DALContab.M_RequisicaoFundosRubricas.Columns.FK_RequisicaoFundos & "=" & idRf & " AND " & ContabilidadeDAL.DALContab.M_RequisicaoFundosRubricas.Columns.FK_FonteFinanciamento & "=" & .FK_FF)
                        For Each rubrica In rubricas
                            ' A missing DataPagamento comes back as Nothing, which for Date is the
                            ' default value. The comparison below tests for that default.
                            Dim dp As Date = rubrica.Try(Of Date)(ContabilidadeDAL.DALContab.M_RequisicaoFundosRubricas.Columns.DataPagamento, Nothing)
                            If dp = Nothing Then
                                encontrou = False
                                Exit For
                            End If
                        Next
                        If encontrou = False Then
                            Exit For
                        End If
                    Next

                    If encontrou = False Then
                        res.Add(guia)
                    End If
                End With
            Next

            Return res
        End Function

        ''' <summary>
        ''' Sums, per three-character funding source prefix, the values of previous-year guias
        ''' linked to requisitions of AnoEconomico. The three kinds are GuiaCompRec and
        ''' GuiaRepSaldos, both with a payment, and GuiaReceita.
        ''' </summary>
        Public Function GetGuiasDoAnoAteriorRecebidasNoAno(ByVal AnoEconomico As Integer) As Dictionary(Of String, Double)
            Dim res As New Dictionary(Of String, Double)
            ' For AnoEconomico 2021 this is 2020, and it is bound to @AnoAnterior.
            Dim AnoAnterior As Integer = AnoEconomico - 1

            ' The first branch takes GuiaCompRec, with the funding source number from
            ' D_FonteFinanciamento cut to its first three characters.
            Dim STR As String = ContabilidadeDAL.DALContab.DB.Select("SUM(" & ContabilidadeDAL.DALContab.G_GuiaCompRec.ValorColumn.QualifiedName & ") AS ValorGuia", "LEFT(" & ContabilidadeDAL.DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ",3) AS FF ") _
                .From(ContabilidadeDAL.DALContab.M_RequisicaoFundosGuias.Schema) _
                .InnerJoin(ContabilidadeDAL.DALContab.M_RequisicaoFundos.PK_RequisicaoFundosColumn, ContabilidadeDAL.DALContab.M_RequisicaoFundosGuias.FK_RequisicaoFundosColumn) _
                .InnerJoin(ContabilidadeDAL.DALContab.G_GuiaCompRec.PK_GuiaCompRecColumn, ContabilidadeDAL.DALContab.M_RequisicaoFundosGuias.FK_GuiaCompRecColumn) _
                .InnerJoin(ContabilidadeDAL.DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn, ContabilidadeDAL.DALContab.G_GuiaCompRec.FK_FonteFinanciamentoColumn) _
                .BuildSqlStatement()
            ' UNION ALL keeps one grouped row per prefix from each branch, so one prefix can come
            ' back up to three times. The loop below merges those rows.
            STR = STR & "WHERE " & ContabilidadeDAL.DALContab.M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & "=@AnoEconomico AND " & ContabilidadeDAL.DALContab.G_GuiaCompRec.PagamentoColumn.QualifiedName & " IS NOT NULL AND " & ContabilidadeDAL.DALContab.G_GuiaCompRec.AnoEconomicoColumn.QualifiedName & "=@AnoAnterior GROUP BY LEFT(" & ContabilidadeDAL.DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ",3) UNION ALL " _
                & ContabilidadeDAL.DALContab.DB.Select("SUM(" & ContabilidadeDAL.DALContab.G_GuiaRepSaldos.ValorColumn.QualifiedName & ") AS ValorGuia", "LEFT(" & ContabilidadeDAL.DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ",3) AS FF") _
                .From(ContabilidadeDAL.DALContab.M_RequisicaoFundosGuias.Schema) _
                .InnerJoin(ContabilidadeDAL.DALContab.M_RequisicaoFundos.PK_RequisicaoFundosColumn, ContabilidadeDAL.DALContab.M_RequisicaoFundosGuias.FK_RequisicaoFundosColumn) _
                .InnerJoin(ContabilidadeDAL.DALContab.G_GuiaRepSaldos.PK_GuiaRepSaldosColumn, ContabilidadeDAL.DALContab.M_RequisicaoFundosGuias.FK_GuiaRepSaldosColumn) _
                .InnerJoin(ContabilidadeDAL.DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn, ContabilidadeDAL.DALContab.G_GuiaRepSaldos.FK_FonteFinanciamentoColumn) _
                .BuildSqlStatement()
            STR = STR & "WHERE " & ContabilidadeDAL.DALContab.M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & "=@AnoEconomico AND " & ContabilidadeDAL.DALContab.G_GuiaRepSaldos.PagamentoColumn.QualifiedName & " IS NOT NULL AND " & ContabilidadeDAL.DALContab.G_GuiaRepSaldos.AnoEconomicoColumn.QualifiedName & "=@AnoAnterior GROUP BY LEFT(" & ContabilidadeDAL.DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ",3) UNION ALL " _
                & ContabilidadeDAL.DALContab.DB.Select("SUM(" & ContabilidadeDAL.DALContab.G_GuiaReceita.ValorColumn.QualifiedName & ") AS ValorGuia", "LEFT(" & ContabilidadeDAL.DALContab.G_GuiaReceita.FonteFinanciamentoColumn.QualifiedName & ",3) AS FF") _
                .From(ContabilidadeDAL.DALContab.M_RequisicaoFundosGuias.Schema) _
                .InnerJoin(ContabilidadeDAL.DALContab.M_RequisicaoFundos.PK_RequisicaoFundosColumn, ContabilidadeDAL.DALContab.M_RequisicaoFundosGuias.FK_RequisicaoFundosColumn) _
                .InnerJoin(ContabilidadeDAL.DALContab.G_GuiaReceita.PK_GuiaReceitaColumn, ContabilidadeDAL.DALContab.M_RequisicaoFundosGuias.FK_GuiaReceitaColumn) _
                .BuildSqlStatement()
            ' The GuiaReceita branch has no payment filter. It reads the funding source from its
            ' own column, with no join to D_FonteFinanciamento.
            STR = STR & "WHERE " & ContabilidadeDAL.DALContab.M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & "=@AnoEconomico AND " & ContabilidadeDAL.DALContab.G_GuiaReceita.AnoEconomicoColumn.QualifiedName & "=@AnoAnterior GROUP BY LEFT(" & ContabilidadeDAL.DALContab.G_GuiaReceita.FonteFinanciamentoColumn.QualifiedName & ",3)"

            ' Both years are passed as SQL parameters, not inlined.
            Dim tabEscolas As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, STR, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico), New SqlParameter() {SQL.Parameter(Of Integer)("AnoAnterior", AnoAnterior)})
            For Each row As DataRow In tabEscolas.Rows
                Dim valorGuia As Double = row.Try(Of Double)("ValorGuia", 0)
                Dim FF As String = row.Try("FF", 0)
                ' Rows with the same prefix are added together. For example, ("111", 100) and
                ' ("111", 50) give 150.
                If Not res.ContainsKey(FF) Then
                    res.Add(FF, valorGuia)
                Else
                    res(FF) += valorGuia
                End If
            Next

            Return res
        End Function


        'Totais para exibição
        Public Class TotaisLinha
            ''' <summary>
            ''' Stores the five totals given, with no checks or rounding.
            ''' </summary>
            Public Sub New(ByVal totalRP As Double, ByVal totalRG As Double, ByVal totalUE As Double, totalFundosA As Double, ByVal totalAnt As Double)
                Me.TotalRP = totalRP
                Me.TotalRG = totalRG
                Me.TotalUE = totalUE
                Me.TotalFundosA = totalFundosA
                Me.TotalAnt = totalAnt
            End Sub

            Public Property TotalRP As Double
            Public Property TotalRG As Double
            Public Property TotalUE As Double
            Public Property TotalFundosA As Double
            Public Property TotalAnt As Double
        End Class

        Partial Public Structure CodRubrica

        End Structure

    End Class

End Namespace
