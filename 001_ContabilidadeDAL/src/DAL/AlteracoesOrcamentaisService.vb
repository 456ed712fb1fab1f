' Builds budget-change reports for revenue and expense: a grouped summary over a date range, and
' per-entry monthly listings. Budget lines come from OrcamentoService and have their posted
' records trimmed in place to the requested dates. Their entry numbers are then looked up once in
' LancPocExtraService to get budget-change numbers. For the summary, lines are matched to the
' codes of a classification mapper, summed into detail rows under group rows, and passed through
' DTOAlteracoesOrcamentais helpers for totals and cleanup. The monthly path turns each record list
' into one row per entry number, tagged with its change type, and sorts the rows by change number.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions.Collections

Namespace DAL
''' <summary>
''' Has no fields. Every public method creates the services it needs on each call and returns a
''' newly built list.
''' </summary>
Public Class AlteracoesOrcamentaisService

    ''' <summary>
    ''' Result order: a "Receita corrente" header, then for each mapper key a group row followed by
    ''' its detail rows, with a "Receita de capital" header placed where the mapper's order reaches
    ''' it. Rows whose TemValores is false are dropped at the end. When preencheObs is true, each
    ''' detail row also carries the comma-joined change numbers of its entries.
    ''' </summary>
    Public Function GetAlteracoesOrcamentaisReceita(IdEscola As Integer, AnoEconomico As Integer, FkFonteFinanciamento As Integer, DataInicio As Date, DataFim As Date, preencheObs As Boolean) As List(Of DTOAlteracoesOrcamentais)
        Dim listAlteracoesOrcamentais As New List(Of DTOAlteracoesOrcamentais)

        ' The mapper's key order sets the row order. Each entry's LstCE lists the revenue rubric
        ' codes that are compared with _RubricaReceitaEstado of the budget lines.
        Dim dictCorrReceitaClassif = SNCOrcamentoService.GetMapeadorOrcReceitaClassif(IdEscola, AnoEconomico, False)
        Dim ServiceOrcamento As New OrcamentoService
        Dim lstLinhasOrcamento = ServiceOrcamento.GetLinhasOrcamentoReceita(IdEscola, FkFonteFinanciamento, DataInicio, DataFim, True, AnoEconomico)

        Dim dictLinhasOrcamento As New Dictionary(Of String, List(Of DTOOrcamentoReceitaLinha))
        Dim hashNumerosLancamentos As New HashSet(Of Integer)
        ' Several budget lines can share one rubric. They are gathered into a list under that
        ' rubric so their amounts are summed together later.
        For Each linhaOrc In lstLinhasOrcamento
            ' Filtering changes the record lists of the line itself. It has to run before the sums
            ' and entry-number collection below, or records outside the range would be counted.
            filtraLancamentosOrcamento(DataInicio, DataFim, linhaOrc)

            ' Entry numbers are only collected when observations are requested. Otherwise the
            ' lookup below is skipped and every detail row gets an empty change-number string.
            If preencheObs Then hashNumerosLancamentos.UnionWith(GetNumerosLancamentosOrcamento(linhaOrc))

            If Not dictLinhasOrcamento.ContainsKey(linhaOrc._RubricaReceitaEstado) Then dictLinhasOrcamento.Add(linhaOrc._RubricaReceitaEstado, New List(Of DTOOrcamentoReceitaLinha))
            dictLinhasOrcamento(linhaOrc._RubricaReceitaEstado).Add(linhaOrc)
        Next

        Dim dictNumerosAlteracaoOrca As New Dictionary(Of Integer, Integer)
        ' A single lookup covers all collected entry numbers and maps each entry number to its
        ' budget-change number. With no entries, the dictionary stays empty and
        ' GetNumerosAlteracoesOrcReceita returns "" straight away.
        If preencheObs AndAlso hashNumerosLancamentos.Count > 0 Then dictNumerosAlteracaoOrca = New LancPocExtraService().GetNumerosALteracaoOrcamental(IdEscola, AnoEconomico, hashNumerosLancamentos.ToList())

        listAlteracoesOrcamentais.Add(New DTOAlteracoesOrcamentais("", "Receita corrente", 0, 0, 0, 0, "", "", New DTOAlteracoesOrcamentais.Formatacao(True, 3), False, "", DTOAlteracoesOrcamentais.TipoMapa.Recebimento, SNCOrcamentoService.TipoReceitaDespesa.Nenhum))
        Dim ultimoGrupo As String = ""
        For Each kpCodReceita In dictCorrReceitaClassif.Keys
            Dim corrReceita = dictCorrReceitaClassif(kpCodReceita)

            ' The capital header goes in front of the group that comes right after key "R7" in the
            ' mapper's enumeration order. If "R7" is the last key, no capital header is added.
            If ultimoGrupo = "R7" Then
                listAlteracoesOrcamentais.Add(New DTOAlteracoesOrcamentais("", "Receita de capital", 0, 0, 0, 0, "", "", New DTOAlteracoesOrcamentais.Formatacao(True, 3), False, "", DTOAlteracoesOrcamentais.TipoMapa.Recebimento, SNCOrcamentoService.TipoReceitaDespesa.Nenhum))
            End If
            ultimoGrupo = kpCodReceita

            ' The group row starts with zero amounts. Its totals are filled in from its detail
            ' rows by SomaTotaisLinha once the inner loop is done.
            Dim linhaGrupo = New DTOAlteracoesOrcamentais(corrReceita.Codigo, corrReceita.Codigo + " " + corrReceita.Descricao, 0, 0, 0, 0, "", "", DTOAlteracoesOrcamentais.Formatacao.GetDefault(), corrReceita.LinhaPrincipal, "", DTOAlteracoesOrcamentais.TipoMapa.Recebimento, corrReceita.Tipo)
            Dim numIdentacoes As Integer = 0
            If Not corrReceita.LinhaPrincipal Then
                ' Sub-groups are indented by code length minus two, so "R5.1.1" gets 4 levels and
                ' its detail rows get 5. Principal lines stay at 0.
                numIdentacoes = corrReceita.Codigo.Length - 2
                If numIdentacoes < 0 Then numIdentacoes = 0
            End If
            linhaGrupo.AplicaFormatacao(False, numIdentacoes)

            Dim listSubLinhas As New List(Of DTOAlteracoesOrcamentais)
            For Each ClassifEc In corrReceita.LstCE
                ' Rubrics in the mapper with no budget line in this financing source add no detail
                ' row.
                If Not dictLinhasOrcamento.ContainsKey(ClassifEc) Then Continue For

                Dim listLinhas = dictLinhasOrcamento(ClassifEc)
                If listLinhas.Count = 0 Then Continue For

                ' The description is taken from the first line of the rubric. The amounts are
                ' summed over every line of the rubric.
                Dim rr = listLinhas(0)._DescricaoReceitaEstado
                Dim valOrcInicial = UtilService.Arredonda(listLinhas.Sum(Function(x) x._ValorOrcamentoInicial), 2)
                ' Each amount flattens one record category across all lines of the rubric and nets
                ' it against the single account code given. Reinforcement and special credits are
                ' debit minus credit; annulment is credit minus debit.
                Dim valOrcReforco = DTOAlteracoesOrcamentais.CalculaValorDebitoMenosCreditoContas(listLinhas.SelectMany(Function(x) x._RegistoPOCReforco).ToList(), New List(Of String) From {"01311"})
                Dim valOrcAnulacao = DTOAlteracoesOrcamentais.CalculaValorCreditoMenosDebitoContas(listLinhas.SelectMany(Function(x) x._RegistoPOCAnulacao).ToList(), New List(Of String) From {"01321"})
                Dim valCefecOrcReforco = DTOAlteracoesOrcamentais.CalculaValorDebitoMenosCreditoContas(listLinhas.SelectMany(Function(x) x._RegistoPOCCreditosEspeciais).ToList(), New List(Of String) From {"01331"})
                Dim numLancamentos = GetNumerosAlteracoesOrcReceita(listLinhas, dictNumerosAlteracaoOrca)


                ' From AnoEconomico 2018 on, some rubric codes are shown under another code for
                ' the listed mapper keys. Only the displayed text changes: ClassifEc is still
                ' passed as the row's RubricaCLE.
                Dim rubricaCLE = ClassifEc
                If AnoEconomico >= 2018 Then
                    If kpCodReceita.IsIn({"R9.1.1", "R9.1.1.1"}) AndAlso ClassifEc.StartsWith("11") Then
                        ' The search text includes the trailing space, so only a code prefix
                        ' followed by that separator is replaced. Any other occurrence stays
                        ' unchanged.
                        rubricaCLE = ClassifEc.Replace("11.02.00 ", "10.03.01 ")
                    ElseIf kpCodReceita.IsIn({"R5.1.1", "R5.1.1.1", "R5.3", "R5.1.3"}) AndAlso ClassifEc.StartsWith("06.02.03") Then
                        rubricaCLE = ClassifEc.Replace("06.02.03 ", "06.03.01 ")
                    End If
                End If
                Dim linhaReceita As New DTOAlteracoesOrcamentais(corrReceita.Codigo, rubricaCLE + " " + rr, valOrcInicial, valCefecOrcReforco, valOrcReforco, valOrcAnulacao, numLancamentos, "", DTOAlteracoesOrcamentais.Formatacao.GetDefault(), False, ClassifEc, DTOAlteracoesOrcamentais.TipoMapa.Recebimento, corrReceita.Tipo)
                ' Detail rows without values are skipped before they reach the group totals or the
                ' output.
                If Not linhaReceita.TemValores Then Continue For

                linhaReceita.AplicaFormatacao(False, numIdentacoes + 1)
                listSubLinhas.Add(linhaReceita)
            Next

            ' The group row is appended before its detail rows, so each group directly precedes
            ' its details in the result.
            DTOAlteracoesOrcamentais.SomaTotaisLinha(linhaGrupo, listSubLinhas)
            listAlteracoesOrcamentais.Add(linhaGrupo)
            listAlteracoesOrcamentais.AddRange(listSubLinhas)

            listSubLinhas.Clear()
        Next

        ' Totals of principal lines and type descriptions are worked out on the complete list.
        ' Empty rows are removed only afterwards, so the totals still see every group row.
        DTOAlteracoesOrcamentais.AtualizaTotaisLinhasPrincipais(listAlteracoesOrcamentais)
        DTOAlteracoesOrcamentais.AtualizaDescricaoTipo(listAlteracoesOrcamentais)

        listAlteracoesOrcamentais.RemoveAll(Function(x) Not x.TemValores())

        Dim D_Ff As New D_FonteFinanciamento(FkFonteFinanciamento)
        ' Renaming of rubrics happens last and only affects rows that are still in the list.
        TrataRubricasReceita2019(listAlteracoesOrcamentais, AnoEconomico, D_Ff.NumFonteFinanciamento)

        Return listAlteracoesOrcamentais
    End Function

    ''' <summary>
    ''' From AnoEconomico 2019 on, swaps each row's RubricaCLE for the display rubric returned by
    ''' UtilsSNCService, both in the code field and inside the description. The rows are changed in
    ''' place. It returns early when the year is earlier or the configured list for the year is
    ''' empty.
    ''' </summary>
    Private Sub TrataRubricasReceita2019(ByRef Lst As List(Of DTOAlteracoesOrcamentais), AnoEconomico As Integer, FF As String)
        If AnoEconomico < 2019 Then Exit Sub

        Dim ASSER As New AnoEconomicoConfService2
        Dim Lst2019 = ASSER.GetListaRubricasReceita2019(AnoEconomico)
        If Lst2019.Count = 0 Then Exit Sub


        Dim US As New UtilsSNCService


        For Each l In Lst
            ' Header and group rows carry an empty RubricaCLE and are left as they are.
            If l.RubricaCLE = "" Then Continue For

            Dim novaRubrica = US.GetRubricaReceitaParaVisualizacao(l.RubricaCLE, Lst2019, AnoEconomico, FF)
            ' The description must be updated before RubricaCLE is overwritten, because the
            ' replacement searches for the old code.
            l.Descricao = l.Descricao.Replace(l.RubricaCLE, novaRubrica)
            l.RubricaCLE = novaRubrica
        Next
    End Sub

    ''' <summary>
    ''' Trims each record list of an expense budget line to records dated within
    ''' dataInicio..dataFim, inclusive at both ends. A range from 1 January to 31 December of the
    ''' same year is left untouched. A range from 1 January of one year to 31 December of the next
    ''' is still filtered, because the years differ.
    ''' </summary>
    Private Sub filtraLancamentosOrcamento(dataInicio As Date, dataFim As Date, ByRef linhaOrc As DTOOrcamentoLinha)
        If dataInicio.Year = dataFim.Year AndAlso dataInicio.Day = 1 AndAlso dataInicio.Month = 1 AndAlso dataFim.Day = 31 AndAlso dataFim.Month = 12 Then Exit Sub
        linhaOrc._RegistosPOCInicial.RemoveAll(Function(x) x._DataLancamento < dataInicio OrElse x._DataLancamento > dataFim)
        linhaOrc._RegistoPOCReforco.RemoveAll(Function(x) x._DataLancamento < dataInicio OrElse x._DataLancamento > dataFim)
        linhaOrc._RegistoPOCAnulacao.RemoveAll(Function(x) x._DataLancamento < dataInicio OrElse x._DataLancamento > dataFim)
        linhaOrc._RegistoPOCCreditosEspeciais.RemoveAll(Function(x) x._DataLancamento < dataInicio OrElse x._DataLancamento > dataFim)
        linhaOrc._RegistoPOCDotacoesRetCativos.RemoveAll(Function(x) x._DataLancamento < dataInicio OrElse x._DataLancamento > dataFim)
        linhaOrc._RegistoPOCDotacoesRetDescativos.RemoveAll(Function(x) x._DataLancamento < dataInicio OrElse x._DataLancamento > dataFim)
    End Sub

    ''' <summary>
    ''' Revenue version of the trim. The initial, reinforcement, annulment and special-credit lists
    ''' are always trimmed. The liquidation and receipt lists can be Nothing, so they are only
    ''' trimmed when present.
    ''' </summary>
    Private Sub filtraLancamentosOrcamento(dataInicio As Date, dataFim As Date, ByRef linhaOrc As DTOOrcamentoReceitaLinha)
        If dataInicio.Year = dataFim.Year AndAlso dataInicio.Day = 1 AndAlso dataInicio.Month = 1 AndAlso dataFim.Day = 31 AndAlso dataFim.Month = 12 Then Exit Sub

        linhaOrc._RegistosPOCInicial.RemoveAll(Function(x) x._DataLancamento < dataInicio OrElse x._DataLancamento > dataFim)
        linhaOrc._RegistoPOCReforco.RemoveAll(Function(x) x._DataLancamento < dataInicio OrElse x._DataLancamento > dataFim)
        linhaOrc._RegistoPOCAnulacao.RemoveAll(Function(x) x._DataLancamento < dataInicio OrElse x._DataLancamento > dataFim)
        linhaOrc._RegistoPOCCreditosEspeciais.RemoveAll(Function(x) x._DataLancamento < dataInicio OrElse x._DataLancamento > dataFim)

        If linhaOrc._RegistosPOCLiquidacao IsNot Nothing Then linhaOrc._RegistosPOCLiquidacao.RemoveAll(Function(x) x._DataLancamento < dataInicio OrElse x._DataLancamento > dataFim)
        If linhaOrc._RegistosPOCRecebimentos IsNot Nothing Then linhaOrc._RegistosPOCRecebimentos.RemoveAll(Function(x) x._DataLancamento < dataInicio OrElse x._DataLancamento > dataFim)
    End Sub

    ''' <summary>
    ''' Gathers the distinct entry numbers from all six record categories of an expense line. An
    ''' entry that appears in several categories is counted once.
    ''' </summary>
    Private Function GetNumerosLancamentosOrcamento(linhaOrc As DTOOrcamentoLinha) As HashSet(Of Integer)
        Dim numerosLancamentos As New HashSet(Of Integer)

        numerosLancamentos.UnionWith(linhaOrc._RegistosPOCInicial.Select(Function(x) x._NumeroLancamento))
        numerosLancamentos.UnionWith(linhaOrc._RegistoPOCReforco.Select(Function(x) x._NumeroLancamento))
        numerosLancamentos.UnionWith(linhaOrc._RegistoPOCAnulacao.Select(Function(x) x._NumeroLancamento))
        numerosLancamentos.UnionWith(linhaOrc._RegistoPOCCreditosEspeciais.Select(Function(x) x._NumeroLancamento))
        numerosLancamentos.UnionWith(linhaOrc._RegistoPOCDotacoesRetCativos.Select(Function(x) x._NumeroLancamento))
        numerosLancamentos.UnionWith(linhaOrc._RegistoPOCDotacoesRetDescativos.Select(Function(x) x._NumeroLancamento))

        Return numerosLancamentos
    End Function

    ''' <summary>
    ''' Revenue version. The receipt and liquidation lists add their entry numbers only when they
    ''' are not Nothing.
    ''' </summary>
    Private Function GetNumerosLancamentosOrcamento(linhaOrc As DTOOrcamentoReceitaLinha) As HashSet(Of Integer)
        Dim numerosLancamentos As New HashSet(Of Integer)

        numerosLancamentos.UnionWith(linhaOrc._RegistosPOCInicial.Select(Function(x) x._NumeroLancamento))
        numerosLancamentos.UnionWith(linhaOrc._RegistoPOCReforco.Select(Function(x) x._NumeroLancamento))
        numerosLancamentos.UnionWith(linhaOrc._RegistoPOCAnulacao.Select(Function(x) x._NumeroLancamento))
        numerosLancamentos.UnionWith(linhaOrc._RegistoPOCCreditosEspeciais.Select(Function(x) x._NumeroLancamento))
        If linhaOrc._RegistosPOCRecebimentos IsNot Nothing Then numerosLancamentos.UnionWith(linhaOrc._RegistosPOCRecebimentos.Select(Function(x) x._NumeroLancamento))
        If linhaOrc._RegistosPOCLiquidacao IsNot Nothing Then numerosLancamentos.UnionWith(linhaOrc._RegistosPOCLiquidacao.Select(Function(x) x._NumeroLancamento))

        Return numerosLancamentos
    End Function

    ''' <summary>
    ''' Turns each record's entry number into its budget-change number and joins the distinct change
    ''' numbers with commas. For example, entries 10 and 11 mapping to change 3 and entry 12 mapping
    ''' to change 5 give the two values 3 and 5 once each. Entries with no mapping add nothing.
    ''' </summary>
    Private Function GetNumerosAlteracoesOrc(linhaOrc As DTOOrcamentoLinha, ByVal dictNumerosAlteracaoOrca As Dictionary(Of Integer, Integer)) As String
        If dictNumerosAlteracaoOrca.Count = 0 Then Return ""

        Dim numAlteracaoSet As New HashSet(Of Integer)

        For Each reg In linhaOrc._RegistosPOCInicial
            If dictNumerosAlteracaoOrca.ContainsKey(reg._NumeroLancamento) Then numAlteracaoSet.Add(dictNumerosAlteracaoOrca(reg._NumeroLancamento))
        Next

        For Each reg In linhaOrc._RegistoPOCReforco
            If dictNumerosAlteracaoOrca.ContainsKey(reg._NumeroLancamento) Then numAlteracaoSet.Add(dictNumerosAlteracaoOrca(reg._NumeroLancamento))
        Next

        For Each reg In linhaOrc._RegistoPOCAnulacao
            If dictNumerosAlteracaoOrca.ContainsKey(reg._NumeroLancamento) Then numAlteracaoSet.Add(dictNumerosAlteracaoOrca(reg._NumeroLancamento))
        Next

        For Each reg In linhaOrc._RegistoPOCCreditosEspeciais
            If dictNumerosAlteracaoOrca.ContainsKey(reg._NumeroLancamento) Then numAlteracaoSet.Add(dictNumerosAlteracaoOrca(reg._NumeroLancamento))
        Next

        For Each reg In linhaOrc._RegistoPOCDotacoesRetCativos
            If dictNumerosAlteracaoOrca.ContainsKey(reg._NumeroLancamento) Then numAlteracaoSet.Add(dictNumerosAlteracaoOrca(reg._NumeroLancamento))
        Next

        For Each reg In linhaOrc._RegistoPOCDotacoesRetDescativos
            If dictNumerosAlteracaoOrca.ContainsKey(reg._NumeroLancamento) Then numAlteracaoSet.Add(dictNumerosAlteracaoOrca(reg._NumeroLancamento))
        Next

        Return String.Join(",", numAlteracaoSet)
    End Function

    ''' <summary>
    ''' Same join as GetNumerosAlteracoesOrc, but across every line in the list, so a rubric made of
    ''' several budget lines shows one combined set of change numbers. Optional record lists are
    ''' skipped when Nothing.
    ''' </summary>
    Private Function GetNumerosAlteracoesOrcReceita(lstLinhaOrc As List(Of DTOOrcamentoReceitaLinha), ByVal dictNumerosAlteracaoOrca As Dictionary(Of Integer, Integer)) As String
        If dictNumerosAlteracaoOrca.Count = 0 Then Return ""

        Dim numAlteracaoSet As New HashSet(Of Integer)

        For Each linhaOrc In lstLinhaOrc
            For Each reg In linhaOrc._RegistosPOCInicial
                If dictNumerosAlteracaoOrca.ContainsKey(reg._NumeroLancamento) Then numAlteracaoSet.Add(dictNumerosAlteracaoOrca(reg._NumeroLancamento))
            Next

            For Each reg In linhaOrc._RegistoPOCReforco
                If dictNumerosAlteracaoOrca.ContainsKey(reg._NumeroLancamento) Then numAlteracaoSet.Add(dictNumerosAlteracaoOrca(reg._NumeroLancamento))
            Next

            For Each reg In linhaOrc._RegistoPOCAnulacao
                If dictNumerosAlteracaoOrca.ContainsKey(reg._NumeroLancamento) Then numAlteracaoSet.Add(dictNumerosAlteracaoOrca(reg._NumeroLancamento))
            Next

            For Each reg In linhaOrc._RegistoPOCCreditosEspeciais
                If dictNumerosAlteracaoOrca.ContainsKey(reg._NumeroLancamento) Then numAlteracaoSet.Add(dictNumerosAlteracaoOrca(reg._NumeroLancamento))
            Next

            If linhaOrc._RegistosPOCRecebimentos IsNot Nothing Then
                For Each reg In linhaOrc._RegistosPOCRecebimentos
                    If dictNumerosAlteracaoOrca.ContainsKey(reg._NumeroLancamento) Then numAlteracaoSet.Add(dictNumerosAlteracaoOrca(reg._NumeroLancamento))
                Next
            End If

            If linhaOrc._RegistosPOCLiquidacao IsNot Nothing Then
                For Each reg In linhaOrc._RegistosPOCLiquidacao
                    If dictNumerosAlteracaoOrca.ContainsKey(reg._NumeroLancamento) Then numAlteracaoSet.Add(dictNumerosAlteracaoOrca(reg._NumeroLancamento))
                Next
            End If
        Next

        Return String.Join(",", numAlteracaoSet)
    End Function

    ''' <summary>
    ''' Revenue single-line version. Unlike GetNumerosAlteracoesOrcReceita, it walks the liquidation
    ''' and receipt lists without checking them for Nothing first.
    ''' </summary>
    Private Function GetNumerosAlteracoesOrc(linhaOrc As DTOOrcamentoReceitaLinha, ByVal dictNumerosAlteracaoOrca As Dictionary(Of Integer, Integer)) As String
        If dictNumerosAlteracaoOrca.Count = 0 Then Return ""

        Dim numAlteracaoSet As New HashSet(Of Integer)

        For Each reg In linhaOrc._RegistosPOCInicial
            If dictNumerosAlteracaoOrca.ContainsKey(reg._NumeroLancamento) Then numAlteracaoSet.Add(dictNumerosAlteracaoOrca(reg._NumeroLancamento))
        Next
        For Each reg In linhaOrc._RegistoPOCReforco
            If dictNumerosAlteracaoOrca.ContainsKey(reg._NumeroLancamento) Then numAlteracaoSet.Add(dictNumerosAlteracaoOrca(reg._NumeroLancamento))
        Next
        For Each reg In linhaOrc._RegistoPOCAnulacao
            If dictNumerosAlteracaoOrca.ContainsKey(reg._NumeroLancamento) Then numAlteracaoSet.Add(dictNumerosAlteracaoOrca(reg._NumeroLancamento))
        Next
        For Each reg In linhaOrc._RegistoPOCCreditosEspeciais
            If dictNumerosAlteracaoOrca.ContainsKey(reg._NumeroLancamento) Then numAlteracaoSet.Add(dictNumerosAlteracaoOrca(reg._NumeroLancamento))
        Next
        For Each reg In linhaOrc._RegistosPOCLiquidacao
            If dictNumerosAlteracaoOrca.ContainsKey(reg._NumeroLancamento) Then numAlteracaoSet.Add(dictNumerosAlteracaoOrca(reg._NumeroLancamento))
        Next
        For Each reg In linhaOrc._RegistosPOCRecebimentos
            If dictNumerosAlteracaoOrca.ContainsKey(reg._NumeroLancamento) Then numAlteracaoSet.Add(dictNumerosAlteracaoOrca(reg._NumeroLancamento))
        Next

        Return String.Join(",", numAlteracaoSet)
    End Function

    ''' <summary>
    ''' Expense counterpart of the revenue summary for one budget. It uses "Despesa corrente" and
    ''' "Despesa de capital" headers and builds a different matching key for personnel budgets
    ''' (OrcamentoPessoal) and other budgets.
    ''' </summary>
    Public Function GetAlteracoesOrcamentaisDespesa(IdEscola As Integer, AnoEconomico As Integer, IdOrcamento As Integer, UsaASE As Boolean, OrcamentoPessoal As Boolean, DataInicio As Date, DataFim As Date, preencheObs As Boolean) As List(Of DTOAlteracoesOrcamentais)
        Dim listAlteracoesOrcamentais As New List(Of DTOAlteracoesOrcamentais)

        Dim ServiceOrcamento As New OrcamentoService
        Dim dictCorrDespClassif = SNCOrcamentoService.GetMapeadorOrcDespesaClassif(IdEscola, AnoEconomico, False)
        Dim SSncOrc As New SNCOrcamentoService

        Dim orcamento = ServiceOrcamento.GetOrcamentosDespesa(IdOrcamento)
        Dim dictLinhasOrcamento As New Dictionary(Of String, List(Of DTOOrcamentoLinha))
        ' Personnel budgets load their lines through the account list of the given year, passed
        ' both as values and as a key-to-description map. Other budgets use the general line query
        ' with the UsaASE flag.
        If OrcamentoPessoal Then
            Dim lstContas = New ContasService().GetContas(1, False, AnoEconomico)
            Dim lstContasValores = lstContas.Values.ToList()
            Dim dictContas = lstContas.ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)
            dictLinhasOrcamento = ServiceOrcamento.GetOrcamentosDespesaLinhasPessoal(IdEscola, orcamento, AnoEconomico, DataInicio, DataFim, "", True, lstContasValores, dictContas, Nothing)
        Else
            dictLinhasOrcamento = ServiceOrcamento.GetOrcamentosDespesaLinhas(IdEscola, orcamento, AnoEconomico, DataInicio, DataFim, False, UsaASE, 0, Nothing, Nothing, Nothing, True)
        End If
        ' The grouping returned by the service is flattened. The lines are re-keyed below by the
        ' classification key this method needs.
        Dim lstLinhasOrcamento = dictLinhasOrcamento.Values.SelectMany(Function(x) x).ToList()

        Dim dictLinhasOrcamentoNova As New Dictionary(Of String, DTOOrcamentoLinha)
        Dim hashNumerosLancamentos As New HashSet(Of Integer)
        For Each linhaOrc In lstLinhasOrcamento
            filtraLancamentosOrcamento(DataInicio, DataFim, linhaOrc)

            If preencheObs Then hashNumerosLancamentos.UnionWith(GetNumerosLancamentosOrcamento(linhaOrc))

            Dim clasificEc = ""
            If OrcamentoPessoal Then
                clasificEc = linhaOrc.Classificacao_Economica
            Else
                ' Non-personnel key: the first eight characters of the classification plus article
                ' and sub-article, right-padded with "0" to 12 characters. For example, "02.01.08"
                ' with article "A" and no sub-article gives "02.01.08A000".
                clasificEc = (Left(linhaOrc.Classificacao_Economica, 8) + linhaOrc.Classif_Alinea + linhaOrc.Classif_SubAlinea).PadRight(12, "0")
            End If
            ' Only the first line found for a key is kept. Later lines with the same key are not
            ' used in the amounts below.
            If Not dictLinhasOrcamentoNova.ContainsKey(clasificEc) Then dictLinhasOrcamentoNova.Add(clasificEc, linhaOrc)
        Next

        Dim dictNumerosAlteracaoOrca As New Dictionary(Of Integer, Integer)
        If preencheObs AndAlso hashNumerosLancamentos.Count > 0 Then dictNumerosAlteracaoOrca = New LancPocExtraService().GetNumerosALteracaoOrcamental(IdEscola, AnoEconomico, hashNumerosLancamentos.ToList())

        Dim ultimoGrupo As String = ""
        listAlteracoesOrcamentais.Add(New DTOAlteracoesOrcamentais("", "Despesa corrente", 0, 0, 0, 0, "", "", New DTOAlteracoesOrcamentais.Formatacao(True, 3), False, "", DTOAlteracoesOrcamentais.TipoMapa.Pagamento, SNCOrcamentoService.TipoReceitaDespesa.Nenhum))
        For Each kpCodDesp In dictCorrDespClassif.Keys
            Dim corrDespesa As DTOCorrespondenciaDespesaCE = dictCorrDespClassif(kpCodDesp)

            ' The capital header goes in front of the group that follows key "D6" in the mapper's
            ' enumeration order.
            If ultimoGrupo = "D6" Then
                listAlteracoesOrcamentais.Add(New DTOAlteracoesOrcamentais("", "Despesa de capital", 0, 0, 0, 0, "", "", New DTOAlteracoesOrcamentais.Formatacao(True, 3), False, "", DTOAlteracoesOrcamentais.TipoMapa.Pagamento, SNCOrcamentoService.TipoReceitaDespesa.Nenhum))
            End If
            ultimoGrupo = kpCodDesp

            Dim linhaGrupo = New DTOAlteracoesOrcamentais(corrDespesa.Codigo, corrDespesa.Codigo + " " + corrDespesa.Descricao, 0, 0, 0, 0, "", "", DTOAlteracoesOrcamentais.Formatacao.GetDefault(), corrDespesa.LinhaPrincipal, "", DTOAlteracoesOrcamentais.TipoMapa.Pagamento, corrDespesa.Tipo)
            Dim numIdentacoes As Integer = 0
            If Not corrDespesa.LinhaPrincipal Then
                numIdentacoes = corrDespesa.Codigo.Length - 2
                If numIdentacoes < 0 Then numIdentacoes = 0
            End If
            linhaGrupo.AplicaFormatacao(False, numIdentacoes)

            Dim listSubLinhas As New List(Of DTOAlteracoesOrcamentais)
            For Each classifEco In corrDespesa.LstCE
                ' classif is the lookup key and has to be built exactly like the keys in
                ' dictLinhasOrcamentoNova. classificNova is only the text shown in the
                ' description.
                Dim classif = ""
                Dim classificNova = classif

                If OrcamentoPessoal Then
                    ' Personnel key: parts one and two, the first two characters of part three, a
                    ' space, article and sub-article, right-padded with "0" to 11 characters. For
                    ' example, "01","01","03","A","B" gives "010103 AB00". It is compared with the
                    ' line's Classificacao_Economica as stored.
                    classif = (classifEco.Classif_1Parte + classifEco.Classif_2Parte + Left(classifEco.Classif_3Parte, 2) + " " + classifEco.Classif_Alinea + classifEco.Classif_SubAlinea).PadRight(11, "0")
                    classificNova = classif
                    ' From AnoEconomico 2023 on, personnel rows show a dotted format. The lookup
                    ' key is not changed.
                    If AnoEconomico >= 2023 Then classificNova = classifEco.ToDotFormat_C1C2C3ALSA()
                Else
                    ' Built with the same layout as the non-personnel key, so the "02.01.08A000"
                    ' example matches here as well.
                    classif = (classifEco.Classif_1Parte + "." + classifEco.Classif_2Parte + "." + Left(classifEco.Classif_3Parte, 2) + classifEco.Classif_Alinea + classifEco.Classif_SubAlinea).PadRight(12, "0")
                    classificNova = classif
                End If

                If Not dictLinhasOrcamentoNova.ContainsKey(classif) Then Continue For

                Dim linhaOrc = dictLinhasOrcamentoNova(classif)

                Dim numLancamentos = GetNumerosAlteracoesOrc(linhaOrc, dictNumerosAlteracaoOrca)

                ' The initial amount is taken from the line's value and not summed from the
                ' filtered initial records.
                Dim valOrcInicial = linhaOrc._ValorPocOrcamentoInicial

                ' Net reinforcement is credit minus debit on one account code, less debit minus
                ' credit on a second code from the same reinforcement records, rounded to 2
                ' places. For example, 500 less 120 gives 380.
                Dim valOrcReforco = DTOAlteracoesOrcamentais.CalculaValorCreditoMenosDebitoContas(linhaOrc._RegistoPOCReforco, New List(Of String) From {"02311"})
                Dim valCrCefec = DTOAlteracoesOrcamentais.CalculaValorDebitoMenosCreditoContas(linhaOrc._RegistoPOCReforco, New List(Of String) From {"02342"})
                Dim valorOrcReforco = UtilService.Arredonda(valOrcReforco - valCrCefec, 2)

                ' Net annulment is debit minus credit on one code, less credit minus debit on
                ' another code from the annulment records, rounded to 2 places.
                Dim valOrcAnulacao = DTOAlteracoesOrcamentais.CalculaValorDebitoMenosCreditoContas(linhaOrc._RegistoPOCAnulacao, New List(Of String) From {"02321"})
                Dim valCrCefecAnulacao = DTOAlteracoesOrcamentais.CalculaValorCreditoMenosDebitoContas(linhaOrc._RegistoPOCAnulacao, New List(Of String) From {"02351"})
                Dim valorOrcAnulacao = UtilService.Arredonda(valOrcAnulacao - valCrCefecAnulacao, 2)

                Dim valCefecOrcReforco = DTOAlteracoesOrcamentais.CalculaValorCreditoMenosDebitoContas(linhaOrc._RegistoPOCCreditosEspeciais, New List(Of String) From {"02331"})

                ' RubricaCLE receives the raw Classificacao_Economica of the mapper entry, while
                ' the description uses the key-derived or dotted text.
                Dim linhaDesp As New DTOAlteracoesOrcamentais(corrDespesa.Codigo, classificNova + " " + classifEco.Classif_Descricao, valOrcInicial, valCefecOrcReforco, valorOrcReforco, valorOrcAnulacao, numLancamentos, "", DTOAlteracoesOrcamentais.Formatacao.GetDefault(), False, classifEco.Classificacao_Economica, DTOAlteracoesOrcamentais.TipoMapa.Pagamento, corrDespesa.Tipo)
                If Not linhaDesp.TemValores Then Continue For

                linhaDesp.AplicaFormatacao(False, numIdentacoes + 1)
                listSubLinhas.Add(linhaDesp)
            Next

            DTOAlteracoesOrcamentais.SomaTotaisLinha(linhaGrupo, listSubLinhas)
            listAlteracoesOrcamentais.Add(linhaGrupo)
            listAlteracoesOrcamentais.AddRange(listSubLinhas)

            listSubLinhas.Clear()
        Next

        DTOAlteracoesOrcamentais.AtualizaTotaisLinhasPrincipais(listAlteracoesOrcamentais)
        DTOAlteracoesOrcamentais.AtualizaDescricaoTipo(listAlteracoesOrcamentais)
        ' Unlike the revenue path, no rubric renaming step follows.
        listAlteracoesOrcamentais.RemoveAll(Function(x) Not x.TemValores())

        Return listAlteracoesOrcamentais
    End Function

    ''' <summary>
    ''' Maps each revenue summary code to the matching member of the c1003196 enum: dots become
    ''' underscores, so "R5.1.1" maps to R5_1_1. Dictionary.Add throws if a key is added twice, so
    ''' every code may appear only once.
    ''' </summary>
    Public Function GetDcEquivalenciaCodigosReceita() As Dictionary(Of String, TribunalContasModels.Ano2018.c1003196)
        Dim descodReceita As New Dictionary(Of String, TribunalContasModels.Ano2018.c1003196)

        descodReceita.Add("R1", TribunalContasModels.Ano2018.c1003196.R1)
        descodReceita.Add("R1.1", TribunalContasModels.Ano2018.c1003196.R1_1)
        descodReceita.Add("R1.2", TribunalContasModels.Ano2018.c1003196.R1_2)
        descodReceita.Add("R2", TribunalContasModels.Ano2018.c1003196.R2)
        descodReceita.Add("R3", TribunalContasModels.Ano2018.c1003196.R3)
        descodReceita.Add("R4", TribunalContasModels.Ano2018.c1003196.R4)
        descodReceita.Add("R5", TribunalContasModels.Ano2018.c1003196.R5)
        descodReceita.Add("R5.1", TribunalContasModels.Ano2018.c1003196.R5_1)
        descodReceita.Add("R5.1.1", TribunalContasModels.Ano2018.c1003196.R5_1_1)
        descodReceita.Add("R5.1.2", TribunalContasModels.Ano2018.c1003196.R5_1_2)
        descodReceita.Add("R5.1.3", TribunalContasModels.Ano2018.c1003196.R5_1_3)
        descodReceita.Add("R5.1.4", TribunalContasModels.Ano2018.c1003196.R5_1_4)
        descodReceita.Add("R5.1.5", TribunalContasModels.Ano2018.c1003196.R5_1_5)
        descodReceita.Add("R5.2", TribunalContasModels.Ano2018.c1003196.R5_2)
        descodReceita.Add("R5.3", TribunalContasModels.Ano2018.c1003196.R5_3)
        descodReceita.Add("R6", TribunalContasModels.Ano2018.c1003196.R6)
        descodReceita.Add("R7", TribunalContasModels.Ano2018.c1003196.R7)
        descodReceita.Add("R8", TribunalContasModels.Ano2018.c1003196.R8)
        descodReceita.Add("R9", TribunalContasModels.Ano2018.c1003196.R9)
        descodReceita.Add("R9.1", TribunalContasModels.Ano2018.c1003196.R9_1)
        descodReceita.Add("R9.1.1", TribunalContasModels.Ano2018.c1003196.R9_1_1)
        descodReceita.Add("R9.1.2", TribunalContasModels.Ano2018.c1003196.R9_1_2)
        descodReceita.Add("R9.1.3", TribunalContasModels.Ano2018.c1003196.R9_1_3)
        descodReceita.Add("R9.1.4", TribunalContasModels.Ano2018.c1003196.R9_1_4)
        descodReceita.Add("R9.1.5", TribunalContasModels.Ano2018.c1003196.R9_1_5)
        descodReceita.Add("R9.2", TribunalContasModels.Ano2018.c1003196.R9_2)
        descodReceita.Add("R9.3", TribunalContasModels.Ano2018.c1003196.R9_3)
        descodReceita.Add("R10", TribunalContasModels.Ano2018.c1003196.R10)
        descodReceita.Add("R11", TribunalContasModels.Ano2018.c1003196.R11)
        descodReceita.Add("R12", TribunalContasModels.Ano2018.c1003196.R12)
        descodReceita.Add("R13", TribunalContasModels.Ano2018.c1003196.R13)
        descodReceita.Add("R14", TribunalContasModels.Ano2018.c1003196.R14)

        Return descodReceita
    End Function

    ''' <summary>
    ''' Expense counterpart: maps "D" codes to c1003204 members in the same way, with dots turned
    ''' into underscores.
    ''' </summary>
    Public Function GetDcEquivalenciaCodigosDespesa() As Dictionary(Of String, TribunalContasModels.Ano2018.AltOrcDespesa.c1003204)
        Dim descodDespesa As New Dictionary(Of String, TribunalContasModels.Ano2018.AltOrcDespesa.c1003204)

        descodDespesa.Add("D1", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D1)
        descodDespesa.Add("D1.1", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D1_1)
        descodDespesa.Add("D1.2", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D1_2)
        descodDespesa.Add("D1.3", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D1_3)
        descodDespesa.Add("D2", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D2)
        descodDespesa.Add("D3", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D3)
        descodDespesa.Add("D4", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D4)
        descodDespesa.Add("D4.1", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D4_1)
        descodDespesa.Add("D4.1.1", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D4_1_1)
        descodDespesa.Add("D4.1.2", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D4_1_2)
        descodDespesa.Add("D4.1.3", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D4_1_3)
        descodDespesa.Add("D4.1.4", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D4_1_4)
        descodDespesa.Add("D4.1.5", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D4_1_5)
        descodDespesa.Add("D4.2", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D4_2)
        descodDespesa.Add("D4.3", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D4_3)
        descodDespesa.Add("D4.4", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D4_4)
        descodDespesa.Add("D5", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D5)
        descodDespesa.Add("D6", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D6)
        descodDespesa.Add("D7", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D7)
        descodDespesa.Add("D8", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D8)
        descodDespesa.Add("D8.1", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D8_1)
        descodDespesa.Add("D8.1.1", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D8_1_1)
        descodDespesa.Add("D8.1.2", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D8_1_2)
        descodDespesa.Add("D8.1.3", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D8_1_3)
        descodDespesa.Add("D8.1.4", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D8_1_4)
        descodDespesa.Add("D8.1.5", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D8_1_5)
        descodDespesa.Add("D8.2", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D8_2)
        descodDespesa.Add("D8.3", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D8_3)
        descodDespesa.Add("D8.4", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D8_4)
        descodDespesa.Add("D9", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D9)
        descodDespesa.Add("D10", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D10)
        descodDespesa.Add("D11", TribunalContasModels.Ano2018.AltOrcDespesa.c1003204.D11)

        Return descodDespesa
    End Function

    ''' <summary>
    ''' Concatenates the revenue summary of every financing source for the year. Each source adds
    ''' its own header and group rows, so headers repeat once per source.
    ''' </summary>
    Public Function GetAllAlteracoesOrcamentaisReceita(IdEscola As Integer, AnoEconomico As Integer, DataInicio As Date, DataFim As Date, preencheObs As Boolean) As List(Of DTOAlteracoesOrcamentais)
        Dim listAlteracoes As New List(Of DTOAlteracoesOrcamentais)

        Dim ST As New TabelasService
        Dim lstFF = ST.GetListaFontesFinanciamento(AnoEconomico, False)
        For Each ff In lstFF
            listAlteracoes.AddRange(GetAlteracoesOrcamentaisReceita(IdEscola, AnoEconomico, ff.PK_FonteFinanciamento, DataInicio, DataFim, preencheObs))
        Next

        Return listAlteracoes
    End Function

    ''' <summary>
    ''' Concatenates expense summaries for all non-personnel budgets of the year, then all personnel
    ''' budgets. Each budget brings its own headers.
    ''' </summary>
    Public Function GetAllAteracoesOrcamentaisDespesa(IdEscola As Integer, AnoEconomico As Integer, UsaASE As Boolean, DataInicio As Date, DataFim As Date, preencheObs As Boolean) As List(Of DTOAlteracoesOrcamentais)
        Dim lstAlteracoes As New List(Of DTOAlteracoesOrcamentais)

        Dim ServiceOrcamento As New OrcamentoService
        Dim lstOrcsPlano = ServiceOrcamento.GetOrcamentosDespesa(IdEscola, AnoEconomico, False)
        Dim lstOrcsPessoal = ServiceOrcamento.GetOrcamentosDespesa(IdEscola, AnoEconomico, True)
        For Each orc In lstOrcsPlano
            lstAlteracoes.AddRange(GetAlteracoesOrcamentaisDespesa(IdEscola, AnoEconomico, orc.PK_Orcamento, UsaASE, False, DataInicio, DataFim, preencheObs))
        Next
        For Each orc In lstOrcsPessoal
            lstAlteracoes.AddRange(GetAlteracoesOrcamentaisDespesa(IdEscola, AnoEconomico, orc.PK_Orcamento, UsaASE, True, DataInicio, DataFim, preencheObs))
        Next

        Return lstAlteracoes
    End Function

#Region "Mapas dos Orçamentos mensais reportados ao Tribunal de Contas"


    ''' <summary>
    ''' Monthly expense listing for one budget: one row per entry number and record category, for a
    ''' single month of anoEconomico. Rows are sorted by change number.
    ''' </summary>
    Public Function GetAlteracoesOrcamentaisDespesa(idEscola As Integer, anoEconomico As Integer, idOrcamento As Integer, usaASE As Boolean, orcamentoPessoal As Boolean, mes As Integer) As List(Of DTOAlteracaoOrcamentalMensal)
        Dim linhasAOMensais As New List(Of DTOAlteracaoOrcamentalMensal)
        ' The range covers the whole month. For mes = 2, DaysInMonth gives 28 or 29. An
        ' out-of-range mes makes the Date constructor throw.
        Dim dataInicio As New Date(anoEconomico, mes, 1)
        Dim dataFim As New Date(anoEconomico, mes, Date.DaysInMonth(anoEconomico, mes))

        Dim ServiceOrcamento As New OrcamentoService

        Dim orcamento = ServiceOrcamento.GetOrcamentosDespesa(idOrcamento)
        Dim dictLinhasOrcamento As New Dictionary(Of String, List(Of DTOOrcamentoLinha))
        If orcamentoPessoal Then
            Dim lstContas = New ContasService().GetContas(1, False, anoEconomico)
            Dim lstContasValores = lstContas.Values.ToList()
            Dim dictContas = lstContas.ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)
            dictLinhasOrcamento = ServiceOrcamento.GetOrcamentosDespesaLinhasPessoal(idEscola, orcamento, anoEconomico, dataInicio, dataFim, "", True, lstContasValores, dictContas, Nothing)
        Else
            dictLinhasOrcamento = ServiceOrcamento.GetOrcamentosDespesaLinhas(idEscola, orcamento, anoEconomico, dataInicio, dataFim, False, usaASE, 0, Nothing, Nothing, Nothing, True)
        End If

        Dim lstLinhasOrcamento = dictLinhasOrcamento.Values.SelectMany(Function(x) x).ToList()

        Dim hashNumerosLancamentos As New HashSet(Of Integer)
        For Each linhaOrc In lstLinhasOrcamento
            ' The month range never runs from 1 January to 31 December, so the full-year shortcut
            ' never applies and filtering always happens here.
            filtraLancamentosOrcamento(dataInicio, dataFim, linhaOrc)
            ' Entry numbers are always collected, because every monthly row shows its change
            ' number.
            hashNumerosLancamentos.UnionWith(GetNumerosLancamentosOrcamento(linhaOrc))
        Next

        Dim dictNumerosAlteracaoOrca As New Dictionary(Of Integer, Integer)
        If hashNumerosLancamentos.Count > 0 Then dictNumerosAlteracaoOrca = New LancPocExtraService().GetNumerosALteracaoOrcamental(idEscola, anoEconomico, hashNumerosLancamentos.ToList())

        For Each linhaOrc In lstLinhasOrcamento
            ' Activity and financing source come from the budget itself, so they are the same for
            ' every row of this call.
            Dim atividade = orcamento.Num_Atividade.ToString()
            Dim ff = orcamento.Num_FonteFinanciamento.ToString()
            Dim classificacao As String = linhaOrc.Classificacao_Economica
            If anoEconomico >= 2023 Then classificacao = linhaOrc.Classificacao_Economica.CLEconomicaToDotFormat_C1C2C3ALSA(linhaOrc.Classif_Alinea, linhaOrc.Classif_SubAlinea)
            ' Each record category is listed separately with its own type label. An entry posted
            ' in two categories therefore yields two rows.
            linhasAOMensais.AddRange(GetLinhasAlteracoesOrcamMensal(linhaOrc._RegistosPOCInicial, "Inicial", ff, atividade, classificacao, dictNumerosAlteracaoOrca))
            linhasAOMensais.AddRange(GetLinhasAlteracoesOrcamMensal(linhaOrc._RegistoPOCReforco, "Reforço", ff, atividade, classificacao, dictNumerosAlteracaoOrca))
            linhasAOMensais.AddRange(GetLinhasAlteracoesOrcamMensal(linhaOrc._RegistoPOCAnulacao, "Anulação", ff, atividade, classificacao, dictNumerosAlteracaoOrca))
            linhasAOMensais.AddRange(GetLinhasAlteracoesOrcamMensal(linhaOrc._RegistoPOCCreditosEspeciais, "Créd. especiais", ff, atividade, classificacao, dictNumerosAlteracaoOrca))
            linhasAOMensais.AddRange(GetLinhasAlteracoesOrcamMensal(linhaOrc._RegistoPOCDotacoesRetCativos, "Cativos", ff, atividade, classificacao, dictNumerosAlteracaoOrca))
            linhasAOMensais.AddRange(GetLinhasAlteracoesOrcamMensal(linhaOrc._RegistoPOCDotacoesRetDescativos, "Descativos", ff, atividade, classificacao, dictNumerosAlteracaoOrca))
        Next

        ' Change numbers are strings. Left-padding to 8 digits makes "12" ("00000012") sort before
        ' "103" ("00000103"). Rows without a change number pad to "00000000" and come first.
        linhasAOMensais = linhasAOMensais.OrderBy(Function(x) x.NumAO.PadLeft(8, "0")).ToList()

        Return linhasAOMensais
    End Function

    ''' <summary>
    ''' Monthly revenue listing for one financing source. It uses the four revenue record
    ''' categories, an empty activity, and the rubric of the line as its classification.
    ''' </summary>
    Public Function GetAlteracoesOrcamentaisReceita(idEscola As Integer, anoEconomico As Integer, fkFonteFinanciamento As Integer, mes As Integer) As List(Of DTOAlteracaoOrcamentalMensal)
        Dim linhasAOMensais As New List(Of DTOAlteracaoOrcamentalMensal)
        Dim dataInicio As New Date(anoEconomico, mes, 1)
        Dim dataFim As New Date(anoEconomico, mes, Date.DaysInMonth(anoEconomico, mes))

        Dim ServiceOrcamento As New OrcamentoService
        Dim lstLinhasOrcamento = ServiceOrcamento.GetLinhasOrcamentoReceita(idEscola, fkFonteFinanciamento, dataInicio, dataFim, True, anoEconomico)

        Dim hashNumerosLancamentos As New HashSet(Of Integer)
        For Each linhaOrc In lstLinhasOrcamento
            filtraLancamentosOrcamento(dataInicio, dataFim, linhaOrc)
            hashNumerosLancamentos.UnionWith(GetNumerosLancamentosOrcamento(linhaOrc))
        Next

        Dim dictNumerosAlteracaoOrca As New Dictionary(Of Integer, Integer)
        If hashNumerosLancamentos.Count > 0 Then dictNumerosAlteracaoOrca = New LancPocExtraService().GetNumerosALteracaoOrcamental(idEscola, anoEconomico, hashNumerosLancamentos.ToList())

        Dim D_Ff As New D_FonteFinanciamento(fkFonteFinanciamento)
        For Each linhaOrc In lstLinhasOrcamento
            Dim atividade As String = ""
            ' For revenue, the description of the financing source is shown, whereas the expense
            ' listing shows the number.
            Dim ff As String = D_Ff.Descricao
            Dim rubricaEstado As String = linhaOrc._RubricaReceitaEstado
            linhasAOMensais.AddRange(GetLinhasAlteracoesOrcamMensal(linhaOrc._RegistosPOCInicial, "Inicial", ff, atividade, rubricaEstado, dictNumerosAlteracaoOrca))
            linhasAOMensais.AddRange(GetLinhasAlteracoesOrcamMensal(linhaOrc._RegistoPOCReforco, "Reforço", ff, atividade, rubricaEstado, dictNumerosAlteracaoOrca))
            linhasAOMensais.AddRange(GetLinhasAlteracoesOrcamMensal(linhaOrc._RegistoPOCAnulacao, "Anulação", ff, atividade, rubricaEstado, dictNumerosAlteracaoOrca))
            linhasAOMensais.AddRange(GetLinhasAlteracoesOrcamMensal(linhaOrc._RegistoPOCCreditosEspeciais, "Créd. especiais", ff, atividade, rubricaEstado, dictNumerosAlteracaoOrca))
        Next

        linhasAOMensais = linhasAOMensais.OrderBy(Function(x) x.NumAO.PadLeft(8, "0")).ToList()

        Return linhasAOMensais
    End Function

    ''' <summary>
    ''' Merges records that share an entry number into a single row. The row's amount is the
    ''' absolute debit-minus-credit of the first record with a nonzero side, rounded to 2 places.
    ''' Later records of the same entry only add their account codes to the debit or credit sets.
    ''' </summary>
    Private Function GetLinhasAlteracoesOrcamMensal(lancamentos As List(Of DTOLancamentoContaPOC), tipoAO As String, ff As String, atividade As String, classificacao As String, ByVal dictNumerosAlteracaoOrca As Dictionary(Of Integer, Integer)) As List(Of DTOAlteracaoOrcamentalMensal)
        If lancamentos Is Nothing OrElse lancamentos.Count = 0 Then Return New List(Of DTOAlteracaoOrcamentalMensal)

        Dim dictLancamentos As New Dictionary(Of Integer, DTOAlteracaoOrcamentalMensal)
        For Each lanc In lancamentos
            ' The account is reduced to the text before the first "#" with the dots removed, so
            ' "AB.C.D#E" becomes "ABCD".
            Dim contaPOC = lanc._ContaPOC.Split("#")(0).Replace(".", "")
            Dim contaDeb = ""
            Dim contaCred = ""
            ' A record with a positive debit is filed as a debit even if its credit is also
            ' positive.
            If lanc._ValorDebito > 0 Then
                contaDeb = contaPOC
            ElseIf lanc._ValorCredito > 0 Then
                contaCred = contaPOC
            End If

            ' Records with neither a positive debit nor a positive credit add nothing, not even a
            ' row.
            If contaCred = "" AndAlso contaDeb = "" Then Continue For

            Dim valor = UtilService.Arredonda(Math.Abs(lanc._ValorDebito - lanc._ValorCredito), 2)
            If Not dictLancamentos.ContainsKey(lanc._NumeroLancamento) Then
                Dim numerAlteracao As String = ""
                ' If an entry has no mapping in the lookup, its change number stays empty. Such
                ' rows sort first in the callers.
                If dictNumerosAlteracaoOrca.ContainsKey(lanc._NumeroLancamento) Then numerAlteracao = dictNumerosAlteracaoOrca(lanc._NumeroLancamento).ToString()
                Dim linhaAOMensal As New DTOAlteracaoOrcamentalMensal(numerAlteracao, lanc._NumeroLancamento, lanc._DataLancamento, ff, atividade, classificacao, tipoAO, New HashSet(Of String), New HashSet(Of String), valor)
                dictLancamentos.Add(lanc._NumeroLancamento, linhaAOMensal)
                If contaDeb <> "" Then dictLancamentos(lanc._NumeroLancamento).ContaDeb.Add(contaDeb)
                If contaCred <> "" Then dictLancamentos(lanc._NumeroLancamento).contaCred.Add(contaCred)
            Else
                If contaDeb <> "" Then dictLancamentos(lanc._NumeroLancamento).ContaDeb.Add(contaDeb)
                If contaCred <> "" Then dictLancamentos(lanc._NumeroLancamento).contaCred.Add(contaCred)
            End If
        Next

        Return dictLancamentos.Values.ToList()
    End Function

#End Region

End Class
End Namespace
