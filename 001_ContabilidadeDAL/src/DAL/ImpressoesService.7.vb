' Builds the DataTables behind two printed maps, C.023-a and C022, for a partial ImpressoesService
' class. ImprimirMapaC023a loads a budget, asks OrcamentoService for its expense lines grouped by
' block key, and flattens them into a fixed seven-column table. The C022 functions query fund
' requests and their rubric lines for one school and economic year through SubSonic. They come in
' pairs: one joins accounting rubrics, and a 2023 variant joins economic classifications but
' aliases that key as FK_RubricaContabilidade, so both return the same column names. The grouped
' query can also merge in budget combinations that have no fund requests, checking each one
' against the rows it already grouped.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports SubSonic
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core

Namespace DAL
Partial Public Class ImpressoesService

#Region "Imprimir Mapa C.023-a"

    ''' <summary>
    ''' Returns one row per budget line across every block, in the order the returned dictionary
    ''' enumerates its keys.
    ''' </summary>
    Public Function ImprimirMapaC023a(ByVal PKOrc As Integer) As DataTable
        Dim OrcamentoService As New OrcamentoService
        Dim dtRes As New DataTable

        ' Column order matters: the Rows.Add call inside the loop fills these seven columns by
        ' position, not by name.
        dtRes.Columns.Add("Bloco", GetType(String))
        dtRes.Columns.Add("ClassificacaoEconomica", GetType(String))
        dtRes.Columns.Add("Descricao", GetType(String))
        dtRes.Columns.Add("Valor", GetType(Double))
        dtRes.Columns.Add("ValorGasto", GetType(Double))
        dtRes.Columns.Add("ValorPercent", GetType(Double))
        dtRes.Columns.Add("ValorAGastar", GetType(Double))
        dtRes.AcceptChanges()

        ' The budget's AnoEconomico sets everything that follows: the 1 January to 31 December
        ' window, the account list, and whether classification codes get dots.
        Dim OrcamentoSemEncargo As New ContabilidadeDAL.DALContab.E_Orcamento(PKOrc)
        Dim DataInicio As New DateTime(OrcamentoSemEncargo.AnoEconomico, 1, 1)
        Dim DataFim As New DateTime(OrcamentoSemEncargo.AnoEconomico, 12, 31)
        Dim dtolAtual As DTOOrcamento = OrcamentoService.GetOrcamentosDespesa(PKOrc)
        ' tmp maps each account key to its _DescricaoConta. It is passed together with the full
        ' account list to the line query.
        Dim dicContas As Dictionary(Of String, DTOContas) = New ContasService().GetContas(1, False, OrcamentoSemEncargo.AnoEconomico)
        Dim ltContas As List(Of DTOContas) = dicContas.Values.ToList
        Dim tmp As Dictionary(Of String, String) = dicContas.ToDictionary(Of String, String)(
            Function(x) x.Key,
            Function(y) y.Value._DescricaoConta)
        Dim dicdtolPessoal As New Dictionary(Of String, List(Of DTOOrcamentoLinha))
        ' Each key of the result is a block label that becomes the Bloco column, and each value
        ' holds that block's budget lines.
        dicdtolPessoal = OrcamentoService.GetOrcamentosDespesaLinhasPessoal(OrcamentoSemEncargo.FK_Escola, dtolAtual, OrcamentoSemEncargo.AnoEconomico,
                                                                            DataInicio, DataFim, "", True, ltContas, tmp, Nothing)

        For Each kvpdtolTmp In dicdtolPessoal
            Dim strKey As String = kvpdtolTmp.Key
            Dim strBloco As String = strKey
            Dim ltdtol As List(Of DTOOrcamentoLinha) = kvpdtolTmp.Value

            For Each dtol As DTOOrcamentoLinha In ltdtol
                Dim ClassificaoEconomica As String = dtol.Classificacao_Economica
                'Criar pontos na classificação económica para cada sub alinea
                If OrcamentoSemEncargo.AnoEconomico >= 2023 Then
                    ' Only codes of six or more characters are reformatted, and only from 2023 on.
                    ' The second insert uses index 5 because the first dot has already shifted the
                    ' text, so "020101" becomes "02.0101" and then "02.01.01". Shorter codes and
                    ' earlier years pass through unchanged.
                    If ClassificaoEconomica.Length >= 6 Then
                        ClassificaoEconomica = ClassificaoEconomica.Insert(2, ".")
                        ClassificaoEconomica = ClassificaoEconomica.Insert(5, ".")
                        ' Spaces are stripped only after the dots are placed, and only inside this
                        ' branch, so dot positions are counted with any spaces still present.
                        ClassificaoEconomica = ClassificaoEconomica.Replace(" ", "")
                    End If
                End If

                ' Every "S/B" in the block key is replaced with "H", so "S/B1" prints as "H1". The
                ' amount fields of the line fill Valor, ValorGasto, ValorPercent and ValorAGastar
                ' in that order.
                dtRes.Rows.Add(Replace(strBloco, "S/B", "H"), ClassificaoEconomica, dtol.Classif_Descricao, dtol.Valor_Orcamentado, dtol.Encargos_Assumidos, dtol.Percentagem_Utilizado, dtol.Valor_PorGastar)
            Next
            ' Accepting changes after each block leaves the returned table with no rows pending as
            ' Added.
            dtRes.AcceptChanges()
        Next

        Return dtRes
    End Function

#End Region

#Region "Imprimir Mapa de execução de investimento (C022)"

    ''' <summary>
    ''' Returns one row per fund-request rubric line for the school and year. The inner joins drop
    ''' any line whose activity, funding source or accounting rubric has no matching row. The
    ''' activity and funding-source ids come from the joined tables' keys under the aliases
    ''' FK_Atividade and FK_FonteFinanciamento, and the join makes them equal to the line's own
    ''' foreign keys.
    ''' </summary>
    Public Function GetReqFundosMapaC022(ByVal idEscola As Integer, ByVal anoEconomico As Integer) As DataTable
        Dim dtReqFundosRubricas As DataTable = DB.Select _
                (
                    D_Atividade.PK_AtividadeColumn.QualifiedName + " AS FK_Atividade",
                    D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName + " AS FK_FonteFinanciamento ",
                    M_RequisicaoFundosRubricas.Columns.FK_RubricaContabilidade,
                    M_RequisicaoFundosRubricas.Columns.Valor,
                    M_RequisicaoFundosRubricas.Columns.DataPagamento
                ).
                From(M_RequisicaoFundos.Schema).
                InnerJoin(M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn, M_RequisicaoFundos.PK_RequisicaoFundosColumn).
                InnerJoin(D_Atividade.PK_AtividadeColumn, M_RequisicaoFundosRubricas.FK_AtividadeColumn).
                InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn).
                InnerJoin(D_RubricasContabilidade.PK_RubricasContabilidadeColumn, M_RequisicaoFundosRubricas.FK_RubricaContabilidadeColumn).
                Where(M_RequisicaoFundos.Columns.FK_Escola).IsEqualTo(idEscola).
                And(M_RequisicaoFundos.Columns.AnoEconomico).IsEqualTo(anoEconomico).
                ExecuteDataSet().Tables(0)

        Return dtReqFundosRubricas
    End Function

    ''' <summary>
    ''' Same rows as GetReqFundosMapaC022, but lines are joined on economic classification instead
    ''' of accounting rubric. Fk_ClEconomica is aliased as FK_RubricaContabilidade, so the result
    ''' has the same column names as the older variant.
    ''' </summary>
    Public Function GetReqFundosMapaC022_2023(ByVal idEscola As Integer, ByVal anoEconomico As Integer) As DataTable
        Dim dtReqFundosRubricas As DataTable = DB.Select _
                (
                    M_RequisicaoFundosRubricas.Columns.FK_Atividade,
                    M_RequisicaoFundosRubricas.Columns.FK_FonteFinanciamento,
                    M_RequisicaoFundosRubricas.Columns.Fk_ClEconomica + " AS FK_RubricaContabilidade",
                    M_RequisicaoFundosRubricas.Columns.Valor,
                    M_RequisicaoFundosRubricas.Columns.DataPagamento
                ).
                From(M_RequisicaoFundos.Schema).
                InnerJoin(M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn, M_RequisicaoFundos.PK_RequisicaoFundosColumn).
                InnerJoin(D_Atividade.PK_AtividadeColumn, M_RequisicaoFundosRubricas.FK_AtividadeColumn).
                InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn).
                InnerJoin(D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, M_RequisicaoFundosRubricas.Fk_ClEconomicaColumn).
                Where(M_RequisicaoFundos.Columns.FK_Escola).IsEqualTo(idEscola).
                And(M_RequisicaoFundos.Columns.AnoEconomico).IsEqualTo(anoEconomico).
                ExecuteDataSet().Tables(0)

        Return dtReqFundosRubricas
    End Function

    ''' <summary>
    ''' Adds the line's own key and the uncollected-revenue fields FK_SetorASE and MontanteCobrado.
    ''' The left outer join keeps lines that have no such record, with those two columns null. A
    ''' line with several matching records appears once per record.
    ''' </summary>
    Private Function GetReqFundosMapaC022_b(ByVal idEscola As Integer, ByVal anoEconomico As Integer) As DataTable
        Dim dtReqFundosRubricas As DataTable = DB.Select _
                (
                    D_Atividade.PK_AtividadeColumn.QualifiedName + " AS FK_Atividade",
                    D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName + " AS FK_FonteFinanciamento ",
                    M_RequisicaoFundosRubricas.Columns.PK_RequisicaoFundosRubrica,
                    M_RequisicaoFundosRubricas.Columns.FK_RubricaContabilidade,
                    M_RequisicaoFundosRubricas.Columns.Valor,
                    M_RequisicaoFundosRubricas.Columns.DataPagamento,
                    M_ReceitasNaoCobradas.Columns.FK_SetorASE,
                    M_ReceitasNaoCobradas.Columns.MontanteCobrado
                ).
                From(M_RequisicaoFundos.Schema).
                InnerJoin(M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn, M_RequisicaoFundos.PK_RequisicaoFundosColumn).
                InnerJoin(D_Atividade.PK_AtividadeColumn, M_RequisicaoFundosRubricas.FK_AtividadeColumn).
                InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn).
                InnerJoin(D_RubricasContabilidade.PK_RubricasContabilidadeColumn, M_RequisicaoFundosRubricas.FK_RubricaContabilidadeColumn).
                LeftOuterJoin(M_ReceitasNaoCobradas.FK_RequisicaoFundosRubricaColumn, M_RequisicaoFundosRubricas.PK_RequisicaoFundosRubricaColumn).
                Where(M_RequisicaoFundos.Columns.FK_Escola).IsEqualTo(idEscola).
                And(M_RequisicaoFundos.Columns.AnoEconomico).IsEqualTo(anoEconomico).
                ExecuteDataSet().Tables(0)

        Return dtReqFundosRubricas
    End Function

    ''' <summary>
    ''' The 2023 counterpart of GetReqFundosMapaC022_b: economic classification replaces the
    ''' accounting rubric, under the same FK_RubricaContabilidade alias.
    ''' </summary>
    Private Function GetReqFundosMapaC022_b2023(ByVal idEscola As Integer, ByVal anoEconomico As Integer) As DataTable
        Dim dtReqFundosRubricas As DataTable = DB.Select _
                (
                    M_RequisicaoFundosRubricas.Columns.FK_Atividade,
                    M_RequisicaoFundosRubricas.Columns.FK_FonteFinanciamento,
                    M_RequisicaoFundosRubricas.Columns.PK_RequisicaoFundosRubrica,
                    M_RequisicaoFundosRubricas.Columns.Fk_ClEconomica + " AS FK_RubricaContabilidade",
                    M_RequisicaoFundosRubricas.Columns.Valor,
                    M_RequisicaoFundosRubricas.Columns.DataPagamento,
                    M_ReceitasNaoCobradas.Columns.FK_SetorASE,
                    M_ReceitasNaoCobradas.Columns.MontanteCobrado
                ).
                From(M_RequisicaoFundos.Schema).
                InnerJoin(M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn, M_RequisicaoFundos.PK_RequisicaoFundosColumn).
                InnerJoin(D_Atividade.PK_AtividadeColumn, M_RequisicaoFundosRubricas.FK_AtividadeColumn).
                InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn).
                InnerJoin(D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, M_RequisicaoFundosRubricas.Fk_ClEconomicaColumn).
                LeftOuterJoin(M_ReceitasNaoCobradas.FK_RequisicaoFundosRubricaColumn, M_RequisicaoFundosRubricas.PK_RequisicaoFundosRubricaColumn).
                Where(M_RequisicaoFundos.Columns.FK_Escola).IsEqualTo(idEscola).
                And(M_RequisicaoFundos.Columns.AnoEconomico).IsEqualTo(anoEconomico).
                ExecuteDataSet().Tables(0)

        Return dtReqFundosRubricas
    End Function

    ''' <summary>
    ''' Every selected column is grouped, so the query returns each distinct activity, funding
    ''' source and rubric combination with its display numbers. Rows are sorted by rubric, then
    ''' funding-source number, then activity number. The column order IDAtividade, IDFF, IDRubrica,
    ''' Atividade, FF, Rubrica, SubAlinea must match the positional Rows.Add further down.
    ''' </summary>
    Private Function GetReqFundosMapaC022Agrupado(ByVal idEscola As Integer, ByVal anoEconomico As Integer, ByVal todasFFOrcamento As Boolean) As DataTable
        Dim dtReqFundosAgrupadoEscola As DataTable = DB.Select _
                (
                    New Aggregate(D_Atividade.PK_AtividadeColumn, "IDAtividade", AggregateFunction.GroupBy),
                    New Aggregate(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, "IDFF", AggregateFunction.GroupBy),
                    New Aggregate(M_RequisicaoFundosRubricas.FK_RubricaContabilidadeColumn, "IDRubrica", AggregateFunction.GroupBy),
                    New Aggregate(D_Atividade.NumAtividadeColumn, "Atividade", AggregateFunction.GroupBy),
                    New Aggregate(D_FonteFinanciamento.NumFonteFinanciamentoColumn, "FF", AggregateFunction.GroupBy),
                    New Aggregate(D_RubricasContabilidade.RubricaColumn, "Rubrica", AggregateFunction.GroupBy),
                    New Aggregate(D_RubricasContabilidade.SubAlineaColumn, "SubAlinea", AggregateFunction.GroupBy)
                ).
                From(M_RequisicaoFundos.Schema).
                InnerJoin(M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn, M_RequisicaoFundos.PK_RequisicaoFundosColumn).
                InnerJoin(D_Atividade.PK_AtividadeColumn, M_RequisicaoFundosRubricas.FK_AtividadeColumn).
                InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn).
                InnerJoin(D_RubricasContabilidade.PK_RubricasContabilidadeColumn, M_RequisicaoFundosRubricas.FK_RubricaContabilidadeColumn).
                Where(M_RequisicaoFundos.Columns.FK_Escola).IsEqualTo(idEscola).
                And(M_RequisicaoFundos.Columns.AnoEconomico).IsEqualTo(anoEconomico).
                OrderAsc(D_RubricasContabilidade.Columns.Rubrica).
                OrderAsc(D_FonteFinanciamento.Columns.NumFonteFinanciamento).
                OrderAsc(D_Atividade.Columns.NumAtividade).
                ExecuteDataSet().Tables(0)
        ' When requested, combinations that appear in the school's budget rows for the year but
        ' have no fund request are appended. Appended rows go at the end, outside the query's sort
        ' order.
        If todasFFOrcamento = True Then
            ' The row reads below use the bare column names FK_Atividade, FK_FonteFinanciamento,
            ' FK_RubricaDaContabilidade, NumAtividade, NumFonteFinanciamento, Rubrica and
            ' SubAlinea. The SELECT list must therefore keep these columns unaliased.
            Dim _sql As String = "SELECT DISTINCT " & E_Orcamento.FK_AtividadeColumn.QualifiedName & ", " & E_Orcamento.FK_FonteFinanciamentoColumn.QualifiedName & ", " &
                                 D_Folio.FK_RubricaDaContabilidadeColumn.QualifiedName & ", "

            _sql &= D_RubricasContabilidade.RubricaColumn.QualifiedName & ", " & D_RubricasContabilidade.SubAlineaColumn.QualifiedName & ", " & D_Atividade.NumAtividadeColumn.QualifiedName & ", " &
                    D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " "
            _sql &= "FROM " & Tables.E_Orcamento & " INNER JOIN "
            _sql &=
                Tables.D_Folio & " ON " & E_Orcamento.Fk_FolioColumn.QualifiedName & " = " & D_Folio.PK_FolioColumn.QualifiedName & " INNER JOIN "
            _sql &=
                Tables.D_RubricasContabilidade & " ON " & D_Folio.FK_RubricaDaContabilidadeColumn.QualifiedName & " = " & D_RubricasContabilidade.PK_RubricasContabilidadeColumn.QualifiedName & " INNER JOIN "
            _sql &=
                Tables.D_Atividade & " ON " & D_Folio.FK_AtividadeColumn.QualifiedName & " = " & D_Atividade.PK_AtividadeColumn.QualifiedName & " INNER JOIN "
            _sql &=
                Tables.D_FonteFinanciamento & " ON " & D_Folio.FK_FonteFinanciamentoColumn.QualifiedName & " = " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " "
            ' A null Pessoal counts as 0, so budgets with no personnel flag are included. The
            ' budget rows are filtered by school and economic year.
            _sql &= "WHERE (" & E_Orcamento.AnoEconomicoColumn.QualifiedName & " = @anoEconomico) AND (" & E_Orcamento.FK_EscolaColumn.QualifiedName & " = @idEscola) AND (ISNULL(" & E_Orcamento.PessoalColumn.QualifiedName & ", 0) = 0) "
            ' Only the school and year are bound as parameters. The rest of the statement is built
            ' from schema column and table names.
            Dim dt As DataTable = MilaLia.Core.SQL.Q(SubsonicProviderHelpers.Contabilidade, _sql, MilaLia.Core.SQL.Parameter("anoEconomico", anoEconomico), MilaLia.Core.SQL.Parameter("idEscola", idEscola))
            For Each dr As DataRow In dt.Rows
                Dim FK_Atividade = dr.Try("FK_Atividade", 0)
                Dim FK_FonteFinanciamento = dr.Try("FK_FonteFinanciamento", 0)
                Dim FK_RubricaDaContabilidade = dr.Try("FK_RubricaDaContabilidade", 0)
                ' Builds a DataTable.Select filter on the grouped ids. With ids 12, 3 and 45 it
                ' reads "IDAtividade = 12 AND IDFF = 3 AND IDRubrica = 45".
                Dim FiltroVerificaSeExisteLinhas = "IDAtividade = " & FK_Atividade & " AND IDFF = " & FK_FonteFinanciamento & " AND IDRubrica = " & FK_RubricaDaContabilidade & ""
                Dim rows = dtReqFundosAgrupadoEscola.Select(FiltroVerificaSeExisteLinhas)
                ' A combination is added only when no grouped or earlier appended row already has
                ' the same three ids, which keeps the table free of duplicate combinations.
                If rows Is Nothing OrElse rows.Count = 0 Then
                    ' Values go in by position to match the grouped columns. NumAtividade is read
                    ' with a numeric default, while the funding-source number, rubric and
                    ' sub-alinea are read as strings.
                    dtReqFundosAgrupadoEscola.Rows.Add(FK_Atividade, FK_FonteFinanciamento, FK_RubricaDaContabilidade, dr.Try("NumAtividade", 0),
                                                       dr.Try(Of String)("NumFonteFinanciamento", "0"), dr.Try(Of String)("Rubrica", ""), dr.Try(Of String)("SubAlinea", ""))
                    dtReqFundosAgrupadoEscola.AcceptChanges()
                End If
            Next
        End If

        ' Without the flag, the result is just the grouped query. With it, any budget-only
        ' combinations follow after the sorted rows.
        Return dtReqFundosAgrupadoEscola
    End Function

#End Region

End Class
End Namespace
