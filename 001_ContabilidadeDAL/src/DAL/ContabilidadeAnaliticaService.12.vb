' Collects cost-origin lines for a set of accounting postings of one economic year from three
' sources: analytic distributions, structural depreciation values and staff salary hour loads. For
' each source it filters the postings by their type code, gathers their distinct keys and loads
' the matching rows of that year from the accounting database. It pairs every row with a
' cost-centre entry and a reflected-account entry. Entries are grouped by cost centre, posting
' number and reflected account, and each group yields at most one cost-centre line and one
' reflected line carrying the group's summed amount and summed column value. The three sources are
' appended to one returned list.
Imports Inovar.MOD.Protocol.Service
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports InovarServices
Imports InovarServices.Dto
Imports ContabilidadeDAL.POCE.Analitica
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab

Namespace DAL

Partial Public Class ContabilidadeAnaliticaService

    Public Function GetValoresOrigemLanc(ListaLanc As List(Of DALDTOs.DTOLancamentoContaPOC), AnoEconomico As Integer) As List(Of DTOOrigemCusto)
        'Obter todos os movimentos analiticos
        Dim ListaOrig As New List(Of DTOOrigemCusto)
        Dim Lista = ListaLanc.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ANALITICA.NomeReduzido)
        ' Distinct keeps a posting number that appears on several analytic postings from being
        ' listed twice in the IN clause.
        Dim ListNumLanc As List(Of Integer) = (From n In Lista Select n._NumeroLancamento).Distinct.ToList
        Dim Query As String = ""
        Dim Dt As New DataTable

        ' Holds both entries of each row under the key cost centre # posting number # reflected
        ' account; the second loop collapses each group into output lines.
        Dim DValAnalit As New Dictionary(Of String, List(Of DTOOrigemCusto))

        If ListNumLanc.Count > 0 Then
            Query = DB.Select().From(D_Analitica.Schema).BuildSqlStatement
            ' The posting numbers are written into the SQL text by UtilService.BuildIN in one IN
            ' clause, while the year goes in as a parameter.
            Query += "WHERE " & D_Analitica.Columns.Ano & "=@AnoEconomico AND " & D_Analitica.Columns.NumeroLancamento & " IN " & UtilService.BuildIN(ListNumLanc, "")
            Dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Query, SQL.Parameter("AnoEconomico", AnoEconomico))
            For Each r As DataRow In Dt.Rows
                Dim NumALunos As Integer = r.Try(D_Analitica.Columns.NumAlunos, 0)
                Dim CodNivel5 As String = r.Try(D_Analitica.Columns.CodNivel5, "")
                Dim Valor As Double = r.Try(D_Analitica.Columns.Valor, 0.0)
                Dim NumLanc As Integer = r.Try(D_Analitica.Columns.NumeroLancamento, 0)
                Dim ContaPOC9 As String = r.Try(D_Analitica.Columns.ContaRefletida, "")

                ' The cost-centre entry stores the amount as the debit value and the pupil count
                ' as the column value, typed NumAlunos; the final False marks it as not reflected.
                Dim Obj As New DTOOrigemCusto(CodNivel5, OrigemLancamento.ANALITICA.NomeReduzido, Valor, NumALunos, DTOOrigemCusto.TipoColuna.NumAlunos, NumLanc, False)
                Dim Key As String = CodNivel5 & "#" & NumLanc & "#" & ContaPOC9

                If Not DValAnalit.ContainsKey(Key) Then
                    DValAnalit.Add(Key, New List(Of DTOOrigemCusto))
                End If
                DValAnalit(Key).Add(Obj)

                'Devolver conta Refletida
                Dim ObjRef As New DTOOrigemCusto(ContaPOC9, OrigemLancamento.ANALITICA.NomeReduzido, Valor, NumALunos, DTOOrigemCusto.TipoColuna.NumAlunos, NumLanc, True)
                ' The same row is added again under its reflected account with the flag True, so
                ' each row adds one entry of each kind to its group.
                DValAnalit(Key).Add(ObjRef)
            Next

            ' Only the non-reflected entries are summed, and both output lines reuse those sums.
            ' For example, rows (A, posting 7, R, 100, 10 pupils) and (A, 7, R, 50, 5) share key
            ' A#7#R, hold four entries, and emit an A line and an R line, each with amount 150 and
            ' 15 pupils.
            For Each Key In DValAnalit.Keys
                Dim lst As List(Of DTOOrigemCusto) = DValAnalit(Key)
                Dim LstRefletida As List(Of DTOOrigemCusto) = lst.FindAll(Function(x) x.ContaRefletida)
                Dim LstNaoRefletida As List(Of DTOOrigemCusto) = lst.FindAll(Function(x) x.ContaRefletida = False)

                Dim Numalunos As Double = (From c In LstNaoRefletida Select c.ValorColuna).Sum
                Dim Valor As Double = (From c In LstNaoRefletida Select c.ValorDebito).Sum

                ' The first entry of each kind supplies account, origin code, column type and
                ' posting number; because every row adds one of each kind, both exist in every
                ' group.
                Dim NaoRefletidas As DTOOrigemCusto = LstNaoRefletida.FirstOrDefault
                If NaoRefletidas IsNot Nothing Then ListaOrig.Add(New DTOOrigemCusto(NaoRefletidas.ContaPOC9, NaoRefletidas.CodigoOrigemLancamento, Valor, Numalunos, NaoRefletidas.TipoCol, NaoRefletidas.NumLancamento, False))

                Dim Refletidas As DTOOrigemCusto = LstRefletida.FirstOrDefault
                If Refletidas IsNot Nothing Then ListaOrig.Add(New DTOOrigemCusto(Refletidas.ContaPOC9, Refletidas.CodigoOrigemLancamento, Valor, Numalunos, Refletidas.TipoCol, Refletidas.NumLancamento, True))
            Next
        End If
        'Obter todas as amortizações estruturais
        Lista = ListaLanc.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ANALIAMORT.NomeReduzido)
        ' Depreciation postings are keyed by their _FKAmortizacoes link rather than by posting
        ' number; the lookup built below maps each link back to its postings.
        Dim ListNumAmort As List(Of Integer) = (From n In Lista Select n._FKAmortizacoes).Distinct.ToList

        Dim DAmortEstruturais As New Dictionary(Of String, List(Of DTOOrigemCusto))
        Dim LookupAmort As ILookup(Of Integer, DTOLancamentoContaPOC) = Lista.ToLookup(Function(x) x._FKAmortizacoes)

        If ListNumAmort.Count > 0 Then
            Dim gc As New DAL.UtilService
            ' The links are queried in chunks of 2000 from GetSplittedList, one query per chunk,
            ' each adding its rows to the same dictionary, so a group can gather rows from
            ' different chunks.
            For Each Lst As List(Of Integer) In gc.GetSplittedList(Of Integer)(ListNumAmort, 2000)
                ' Joins the value lines to their depreciation header so the header's year can be
                ' filtered; only percentage, cost centre, current-month depreciation and header
                ' link are selected.
                Query = DB.Select(D_POCEAmortizacoesValores.Columns.Percentagem, D_POCEAmortizacoesValores.Columns.CodNivel5, D_POCEAmortizacoesValores.Columns.AmortMesCorrente, D_POCEAmortizacoesValores.Columns.FK_POCEAmortizacoes).From(D_POCEAmortizacoesValores.Schema).InnerJoin(D_POCEAmortizacoes.PK_POCEAmortizacoesColumn, D_POCEAmortizacoesValores.FK_POCEAmortizacoesColumn).BuildSqlStatement
                Query += "WHERE " & D_POCEAmortizacoes.Columns.Ano & "=@AnoEconomico AND " & D_POCEAmortizacoesValores.Columns.FK_POCEAmortizacoes & " IN " & UtilService.BuildIN(Lst, "")
                Dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Query, SQL.Parameter("AnoEconomico", AnoEconomico))

                For Each r As DataRow In Dt.Rows
                    Dim PercDesc As Double = r.Try(D_POCEAmortizacoesValores.Columns.Percentagem, 0.0)
                    Dim RefNivel5 As String = r.Try(D_POCEAmortizacoesValores.Columns.CodNivel5, "")
                    Dim AmortMesCorr As Double = r.Try(D_POCEAmortizacoesValores.Columns.AmortMesCorrente, 0.0)
                    Dim FKANalíticas As Integer = r.Try(D_POCEAmortizacoesValores.Columns.FK_POCEAmortizacoes, 0)
                    ' The reflected account is not read from the row but obtained from
                    ' DevContaRefletida using the cost-centre code.
                    Dim RefContaPOC9 As String = DevContaRefletida(RefNivel5, "")

                    ' Rows whose header link matches none of the given postings are skipped; when
                    ' several postings share a link, the first one's posting number is used.
                    If Not LookupAmort.Contains(FKANalíticas) Then Continue For
                    Dim NumLancamento As Integer = LookupAmort(FKANalíticas).First._NumeroLancamento

                    ' Here the debit value is the current-month depreciation and the column value
                    ' is the stored percentage, typed Percentagem.
                    Dim objPrinc As New DTOOrigemCusto(RefNivel5, OrigemLancamento.ANALIAMORT.NomeReduzido, AmortMesCorr, PercDesc, DTOOrigemCusto.TipoColuna.Percentagem, NumLancamento, False)
                    Dim KeyPrinc As String = RefNivel5 & "#" & NumLancamento & "#" & RefContaPOC9

                    If Not DAmortEstruturais.ContainsKey(KeyPrinc) Then
                        DAmortEstruturais.Add(KeyPrinc, New List(Of DTOOrigemCusto))
                    End If
                    DAmortEstruturais(KeyPrinc).Add(objPrinc)

                    Dim ObjRef As New DTOOrigemCusto(RefContaPOC9, OrigemLancamento.ANALIAMORT.NomeReduzido, AmortMesCorr, PercDesc, DTOOrigemCusto.TipoColuna.Percentagem, NumLancamento, True)
                    DAmortEstruturais(KeyPrinc).Add(ObjRef)
                Next
            Next

            For Each Key In DAmortEstruturais.Keys
                Dim lst As List(Of DTOOrigemCusto) = DAmortEstruturais(Key)
                Dim LstRefletida As List(Of DTOOrigemCusto) = lst.FindAll(Function(x) x.ContaRefletida)
                Dim Refletidas As DTOOrigemCusto = LstRefletida.FirstOrDefault

                Dim LstNaoRefletida As List(Of DTOOrigemCusto) = lst.FindAll(Function(x) x.ContaRefletida = False)
                Dim NaoRefl As DTOOrigemCusto = LstNaoRefletida.FirstOrDefault

                Dim Numalunos As Double = (From c In LstNaoRefletida Select c.ValorColuna).Sum
                Dim Valor As Double = (From c In LstNaoRefletida Select c.ValorDebito).Sum

                ' The stored percentages of the group's lines are summed into the emitted lines.
                Dim PercDesc As Double = Numalunos
                ' Each emitted line copies account, origin code, column type and posting number
                ' from the first entry of its kind, with the group totals as amount and
                ' percentage.
                If NaoRefl IsNot Nothing Then ListaOrig.Add(New DTOOrigemCusto(NaoRefl.ContaPOC9, NaoRefl.CodigoOrigemLancamento, Valor, PercDesc, NaoRefl.TipoCol, NaoRefl.NumLancamento, False))
                If Refletidas IsNot Nothing Then ListaOrig.Add(New DTOOrigemCusto(Refletidas.ContaPOC9, Refletidas.CodigoOrigemLancamento, Valor, PercDesc, Refletidas.TipoCol, Refletidas.NumLancamento, True))
            Next
        End If
        'Obter todas as Vencimentos de pessoal
        Lista = ListaLanc.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ANALIVENC.NomeReduzido)
        ' Salary postings are keyed by _FKCargaHorVenc, the link to the hour-load header; unlike
        ' the depreciation links, they all go into a single IN clause.
        Dim ListNumAmortVenc As List(Of Integer) = (From n In Lista Select n._FKCargaHorVenc).Distinct.ToList

        Dim DAmortVenc As New Dictionary(Of String, List(Of DTOOrigemCusto))
        Dim LookupVenc As ILookup(Of Integer, DTOLancamentoContaPOC) = Lista.ToLookup(Function(x) x._FKCargaHorVenc)

        If ListNumAmortVenc.Count > 0 Then
            ' Joins hour-load values to their header to filter on the header's year; all columns
            ' of the joined tables are selected.
            Query = DB.Select.From(D_POCECargaHorariaPessoalValores.Schema).InnerJoin(D_POCECargaHorariaPessoal.PK_CargaHorariaPessoalColumn, D_POCECargaHorariaPessoalValores.FK_CargaHorariaPessoalColumn).BuildSqlStatement
            Query += "WHERE " & D_POCECargaHorariaPessoal.Columns.Ano & "=@AnoEconomico "
            Query += "AND " & D_POCECargaHorariaPessoalValores.Columns.FK_CargaHorariaPessoal & " IN " & UtilService.BuildIN(ListNumAmortVenc, "")
            Dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Query, SQL.Parameter("AnoEconomico", AnoEconomico))

            For Each r As DataRow In Dt.Rows
                Dim NumALunos As Integer = r.Try(D_POCECargaHorariaPessoalValores.Columns.NumAlunos, 0)
                Dim CodNivel5 As String = r.Try(D_POCECargaHorariaPessoalValores.Columns.CodNivel5, "")
                ' The amount is fixed at 0.0 for salary rows, so every salary line carries a debit
                ' value of zero and only the hours carry a figure.
                Dim Value1 As Double = 0.0
                Dim HorasTot As Double = r.Try(D_POCECargaHorariaPessoalValores.Columns.Horas, 0.0)
                Dim FKCargaHorariaPessoal As Integer = r.Try(D_POCECargaHorariaPessoalValores.Columns.FK_CargaHorariaPessoal, 0)
                Dim ContaRefl As String = r.Try(D_POCECargaHorariaPessoalValores.Columns.ContaRefletida, "")

                ' As with depreciation, unmatched header links are skipped and the first posting
                ' with the link supplies the posting number.
                If Not LookupVenc.Contains(FKCargaHorariaPessoal) Then Continue For
                Dim NumLancamento As Integer = LookupVenc(FKCargaHorariaPessoal).First._NumeroLancamento

                Dim ObjPrinc As New DTOOrigemCusto(CodNivel5, OrigemLancamento.ANALIVENC.NomeReduzido, Value1, HorasTot, DTOOrigemCusto.TipoColuna.Horas, NumLancamento, False)
                ' As in the other two sources, the key includes the reflected account, so rows of
                ' one cost centre and posting with different reflected accounts form separate
                ' groups.
                Dim Key As String = CodNivel5 & "#" & NumLancamento & "#" & ContaRefl

                If Not DAmortVenc.ContainsKey(Key) Then
                    DAmortVenc.Add(Key, New List(Of DTOOrigemCusto))
                End If
                DAmortVenc(Key).Add(ObjPrinc)

                Dim ObjRef As New DTOOrigemCusto(ContaRefl, OrigemLancamento.ANALIVENC.NomeReduzido, Value1, HorasTot, DTOOrigemCusto.TipoColuna.Horas, NumLancamento, True)
                DAmortVenc(Key).Add(ObjRef)
            Next

            ' Emits the cost-centre and reflected lines of each group with the summed hours as
            ' column value; for example, rows of 3 and 4.5 hours under one key give two lines of
            ' 7.5 hours and amount 0.
            For Each KeyPrinc In DAmortVenc.Keys
                Dim kvp As List(Of DTOOrigemCusto) = DAmortVenc(KeyPrinc)
                Dim LstRefletida As List(Of DTOOrigemCusto) = kvp.FindAll(Function(x) x.ContaRefletida)
                Dim Refletidas As DTOOrigemCusto = LstRefletida.FirstOrDefault
                Dim LstContas As List(Of DTOOrigemCusto) = kvp.FindAll(Function(x) x.ContaRefletida = False)
                Dim Conta As DTOOrigemCusto = LstContas.FirstOrDefault

                Dim Horas As Double = (From c In LstContas Select c.ValorColuna).Sum
                Dim Valor As Double = (From c In LstContas Select c.ValorDebito).Sum

                If Conta IsNot Nothing Then ListaOrig.Add(New DTOOrigemCusto(Conta.ContaPOC9, Conta.CodigoOrigemLancamento, Valor, Horas, Conta.TipoCol, Conta.NumLancamento, False))
                If Refletidas IsNot Nothing Then ListaOrig.Add(New DTOOrigemCusto(Refletidas.ContaPOC9, Refletidas.CodigoOrigemLancamento, Valor, Horas, Refletidas.TipoCol, Refletidas.NumLancamento, True))
            Next
        End If
        ' The list holds analytic lines first, then depreciation, then salary lines; within each
        ' group the cost-centre line precedes the reflected line.
        Return ListaOrig
    End Function

End Class

End Namespace
