' Builds the row sets behind grouped funds-requisition maps for one school and budget year. Each
' row set is a table of distinct activity, funding-source and rubric combinations taken from
' requisition lines. Every aggregate is a GroupBy, so the SubSonic queries return one row per
' distinct combination and compute no sums. GetReqFundosMapaC022Agrupado2023 can widen its result
' with combinations that have budget allocations or expenses but no requisition, and it appends
' those after the sorted query rows. The two C022b functions add the uncollected-revenue sector to
' the key. They differ only in whether the rubric comes from the accounting-rubric table or the
' economic-classification table.
Imports Ionic.Zip
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports ContabilidadeDAL.DALContab
Imports System.Data.Common
Imports Xceed.Words.NET
Imports Xceed.Drawing
Imports Xceed.Document.NET
Imports System.Data.SqlClient
Imports Ionic.Zlib
Imports SubSonic
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class ImpressoesService

    ''' <summary>
    ''' Returns eight columns in this order: IDAtividade, IDFF, IDRubrica, Atividade, FF, Rubrica,
    ''' SubAlinea, Alinea. The Rows.Add calls below fill rows by position, so they depend on this
    ''' exact order. When todasFFOrcamento is False, only requisition combinations come back.
    ''' </summary>
    Private Function GetReqFundosMapaC022Agrupado2023(ByVal idEscola As Integer, ByVal anoEconomico As Integer, ByVal todasFFOrcamento As Boolean) As DataTable
        ' The inner joins drop any requisition line whose activity, funding source or economic
        ' classification has no matching row. Rows are sorted by funding-source number, then
        ' activity number, then classification.
        Dim dt As DataTable = DALContab.DB.Select(
             New Aggregate(DALContab.M_RequisicaoFundosRubricas.FK_AtividadeColumn, "IDAtividade", AggregateFunction.GroupBy),
             New Aggregate(DALContab.M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn, "IDFF", AggregateFunction.GroupBy),
             New Aggregate(DALContab.M_RequisicaoFundosRubricas.Fk_ClEconomicaColumn, "IDRubrica", AggregateFunction.GroupBy),
             New Aggregate(DALContab.D_Atividade.NumAtividadeColumn, "Atividade", AggregateFunction.GroupBy),
             New Aggregate(DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn, "FF", AggregateFunction.GroupBy),
             New Aggregate(DALContab.D_ClassificacaoEconomica.ClassificacaoColumn, "Rubrica", AggregateFunction.GroupBy),
             New Aggregate(DALContab.D_ClassificacaoEconomica.SubAlineaColumn, "SubAlinea", AggregateFunction.GroupBy),
             New Aggregate(DALContab.D_ClassificacaoEconomica.AlineaColumn, "Alinea", AggregateFunction.GroupBy)
         ).From(DALContab.M_RequisicaoFundos.Schema) _
             .InnerJoin(DALContab.M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn, DALContab.M_RequisicaoFundos.PK_RequisicaoFundosColumn) _
             .InnerJoin(DALContab.D_Atividade.PK_AtividadeColumn, DALContab.M_RequisicaoFundosRubricas.FK_AtividadeColumn) _
             .InnerJoin(DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn, DALContab.M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn) _
             .InnerJoin(DALContab.D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, DALContab.M_RequisicaoFundosRubricas.Fk_ClEconomicaColumn) _
             .Where(DALContab.M_RequisicaoFundos.Columns.FK_Escola).IsEqualTo(idEscola) _
             .And(DALContab.M_RequisicaoFundos.Columns.AnoEconomico).IsEqualTo(anoEconomico) _
             .OrderAsc(DALContab.D_FonteFinanciamento.Columns.NumFonteFinanciamento) _
             .OrderAsc(DALContab.D_Atividade.Columns.NumAtividade) _
             .OrderAsc(DALContab.D_ClassificacaoEconomica.Columns.Classificacao) _
             .ExecuteDataSet().Tables(0)


        '- Adicionar as dotações aprovadas no orçamento para as FF's que não têm requisições registadas
        If todasFFOrcamento Then
            '--- as DOTAÇÕES
            Dim sqlOrcamento As String
            ' The budget query keeps only budgets that are not flagged Pessoal, with a null flag
            ' counting as not flagged. It also keeps only allocations with a non-zero value. The
            ' aliases match the column names read in the loop below.
            sqlOrcamento = "SELECT DISTINCT E_Orcamento.FK_Atividade, E_Orcamento.FK_FonteFinanciamento, E_OrcamentoValores.FK_ClassificacaoEconomica AS FK_RubricaDaContabilidade, "
            sqlOrcamento &= "D_ClassificacaoEconomica.Classificacao AS Rubrica, D_ClassificacaoEconomica.SubAlinea, D_Atividade.NumAtividade, D_FonteFinanciamento.NumFonteFinanciamento, D_ClassificacaoEconomica.Alinea "
            sqlOrcamento &= "FROM E_Orcamento INNER JOIN "
            sqlOrcamento &= "E_OrcamentoValores ON E_Orcamento.PK_Orcamento = E_OrcamentoValores.FK_Orcamento INNER JOIN "
            sqlOrcamento &= "D_ClassificacaoEconomica ON E_OrcamentoValores.FK_ClassificacaoEconomica = D_ClassificacaoEconomica.PK_ClassificacaoEconomica INNER JOIN "
            sqlOrcamento &= "D_Atividade ON E_Orcamento.FK_Atividade = D_Atividade.PK_Atividade INNER JOIN "
            sqlOrcamento &= "D_FonteFinanciamento ON E_Orcamento.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento "
            sqlOrcamento &= "WHERE (E_Orcamento.AnoEconomico = @anoEconomico) AND (E_Orcamento.FK_Escola = @idEscola) AND (ISNULL(E_Orcamento.Pessoal, 0) = 0) AND (E_OrcamentoValores.Valor <> 0) "

            ' The school and year are passed as named parameters rather than concatenated into the
            ' text.
            Dim dtGrupoFundos As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlOrcamento,
                                                SQL.Parameter("anoEconomico", anoEconomico), SQL.Parameter("idEscola", idEscola)
                                              )

            ' Each budget combination is added only if the same activity, funding source and
            ' rubric IDs are not already in dt.
            For Each row As DataRow In dtGrupoFundos.Rows
                Dim idAtividade As Integer = row.Try("FK_Atividade", 0)
                Dim idFF As Integer = row.Try("FK_FonteFinanciamento", 0)
                Dim idRubrica As Integer = row.Try("FK_RubricaDaContabilidade", 0)
                Dim alinea As String = row.Try("Alinea", "")

                ' The filter is built from Integer values, so no quoting is needed. The key is the
                ' three IDs only; differing display numbers or names never cause a second row.
                Dim es As DataRow() = dt.Select("IDAtividade = " & idAtividade & " AND IDFF = " & idFF & " AND IDRubrica = " & idRubrica)

                ' For example, if the requisitions hold (5,2,30) and the budget holds (5,2,30) and
                ' (5,3,30), only (5,3,30) is appended.
                If es Is Nothing OrElse es.Count = 0 Then
                    ' The values go in positionally to match the eight query columns. The
                    ' funding-source number is read as text and the activity number as an integer.
                    dt.Rows.Add(idAtividade, idFF, idRubrica, row.Try("NumAtividade", 0), row.Try("NumFonteFinanciamento", "0"), row.Try("Rubrica", ""), row.Try("SubAlinea", ""), alinea)
                    ' Commits each added row at once, so the returned table carries no pending
                    ' Added rows.
                    dt.AcceptChanges()
                End If
            Next

            ' The second source is expenses. Activity and funding source come from the linked
            ' folio, and the classification comes from the expense itself. BuildSqlStatement
            ' yields only the SELECT, FROM and JOIN text, so the filter is appended by hand to use
            ' the same named parameters.
            Dim sql2 As String
            sql2 = DALContab.DB.Select(New String() {
                    "DISTINCT " + DALContab.D_Folio.FK_AtividadeColumn.QualifiedName,
                    DALContab.D_Folio.FK_FonteFinanciamentoColumn.QualifiedName,
                    DALContab.M_Encargo.FK_ClassificacaoEconomicaColumn.QualifiedName + " AS FK_RubricaDaContabilidade",
                    DALContab.D_ClassificacaoEconomica.ClassificacaoColumn.QualifiedName + " AS Rubrica",
                    DALContab.D_ClassificacaoEconomica.SubAlineaColumn.QualifiedName,
                    DALContab.D_Atividade.NumAtividadeColumn.QualifiedName,
                    DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName,
                    DALContab.D_ClassificacaoEconomica.AlineaColumn.QualifiedName
                                        }) _
                                       .From(DALContab.M_Encargo.Schema) _
                                       .InnerJoin(DALContab.D_Folio.PK_FolioColumn, DALContab.M_Encargo.FK_FolioColumn) _
                                       .InnerJoin(DALContab.D_Atividade.PK_AtividadeColumn, DALContab.D_Folio.FK_AtividadeColumn) _
                                       .InnerJoin(DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn, DALContab.D_Folio.FK_FonteFinanciamentoColumn) _
                                       .InnerJoin(DALContab.D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, DALContab.M_Encargo.FK_ClassificacaoEconomicaColumn) _
                                       .BuildSqlStatement()
            ' Keeps expenses of the given school and year whose total including VAT is non-zero.
            sql2 += "WHERE " + DALContab.M_Encargo.AnoEconomicoColumn.QualifiedName + " = @anoEconomico AND " + DALContab.M_Encargo.FK_EscolaColumn.QualifiedName + " = @idEscola AND " + DALContab.M_Encargo.ValorTotalComIvaColumn.QualifiedName + "<>0"
            Dim dtDespesas As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sql2, SQL.Parameter("anoEconomico", anoEconomico), SQL.Parameter("idEscola", idEscola))

            ' This loop runs after the budget loop, so dt already holds the budget rows. A
            ' combination that appears in requisitions, budget or expenses ends up in dt only
            ' once.
            For Each row As DataRow In dtDespesas.Rows
                Dim idAtividade As Integer = row.Try(DALContab.D_Folio.Columns.FK_Atividade, 0)
                Dim idFF As Integer = row.Try(DALContab.D_Folio.Columns.FK_FonteFinanciamento, 0)
                Dim idRubrica As Integer = row.Try("FK_RubricaDaContabilidade", 0)
                ' The same fallbacks as the budget loop apply: "0" for the funding-source number,
                ' empty text for the sub-alinea and alinea, and 0 for the activity number.
                Dim numFF As String = row.Try(DALContab.D_FonteFinanciamento.Columns.NumFonteFinanciamento, "0")
                Dim subAline As String = row.Try(DALContab.D_ClassificacaoEconomica.Columns.SubAlinea, "")
                Dim alinea As String = row.Try(DALContab.D_ClassificacaoEconomica.Columns.Alinea, "")
                Dim numAtividade As Integer = row.Try(DALContab.D_Atividade.Columns.NumAtividade, 0)

                Dim es As DataRow() = dt.Select("IDAtividade = " & idAtividade & " AND IDFF = " & idFF & " AND IDRubrica = " & idRubrica)

                If es Is Nothing OrElse es.Count = 0 Then
                    dt.Rows.Add(idAtividade, idFF, idRubrica, numAtividade, numFF, row.Try("Rubrica", ""), subAline, alinea)
                    dt.AcceptChanges()
                End If
            Next
        End If

        ' Rows appended from budget and expenses follow the query's sorted rows, so only the
        ' requisition part is ordered.
        Return dt
    End Function

    ''' <summary>
    ''' Groups requisition lines by activity, funding source, accounting rubric and
    ''' uncollected-revenue sector, ordered by rubric, then funding source, activity and sector.
    ''' Nothing is added from budget or expenses.
    ''' </summary>
    Private Function GetReqFundosMapaC022b_Agrupado(ByVal idEscola As Integer, ByVal anoEconomico As Integer) As DataTable
        ' The left join keeps lines that have no uncollected-revenue record; for them FK_SetorASE
        ' is null. A line whose records fall in sectors 1 and 2 yields two rows, one per sector.
        Dim dt As DataTable = DALContab.DB.Select(
         New Aggregate(DALContab.M_RequisicaoFundosRubricas.FK_AtividadeColumn, "IDAtividade", AggregateFunction.GroupBy),
         New Aggregate(DALContab.M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn, "IDFF", AggregateFunction.GroupBy),
         New Aggregate(DALContab.M_RequisicaoFundosRubricas.FK_RubricaContabilidadeColumn, "IDRubrica", AggregateFunction.GroupBy),
         New Aggregate(DALContab.D_Atividade.NumAtividadeColumn, "Atividade", AggregateFunction.GroupBy),
         New Aggregate(DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn, "FF", AggregateFunction.GroupBy),
         New Aggregate(DALContab.D_RubricasContabilidade.RubricaColumn, "Rubrica", AggregateFunction.GroupBy),
         New Aggregate(DALContab.D_RubricasContabilidade.SubAlineaColumn, "SubAlinea", AggregateFunction.GroupBy),
         New Aggregate(DALContab.M_ReceitasNaoCobradas.FK_SetorASEColumn, "FK_SetorASE", AggregateFunction.GroupBy)
     ).From(DALContab.M_RequisicaoFundos.Schema) _
         .InnerJoin(DALContab.M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn, DALContab.M_RequisicaoFundos.PK_RequisicaoFundosColumn) _
         .InnerJoin(DALContab.D_Atividade.PK_AtividadeColumn, DALContab.M_RequisicaoFundosRubricas.FK_AtividadeColumn) _
         .InnerJoin(DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn, DALContab.M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn) _
         .InnerJoin(DALContab.D_RubricasContabilidade.PK_RubricasContabilidadeColumn, DALContab.M_RequisicaoFundosRubricas.FK_RubricaContabilidadeColumn) _
         .LeftOuterJoin(DALContab.M_ReceitasNaoCobradas.FK_RequisicaoFundosRubricaColumn, DALContab.M_RequisicaoFundosRubricas.PK_RequisicaoFundosRubricaColumn) _
         .Where(DALContab.M_RequisicaoFundos.Columns.FK_Escola).IsEqualTo(idEscola) _
         .And(DALContab.M_RequisicaoFundos.Columns.AnoEconomico).IsEqualTo(anoEconomico) _
         .OrderAsc(DALContab.D_RubricasContabilidade.Columns.Rubrica) _
         .OrderAsc(DALContab.D_FonteFinanciamento.Columns.NumFonteFinanciamento) _
         .OrderAsc(DALContab.D_Atividade.Columns.NumAtividade) _
         .OrderAsc(DALContab.M_ReceitasNaoCobradas.Columns.FK_SetorASE) _
         .ExecuteDataSet().Tables(0)

        Return dt
    End Function

    ''' <summary>
    ''' Same shape and column names as GetReqFundosMapaC022b_Agrupado, so a caller can read either
    ''' result the same way. The difference is that IDRubrica and Rubrica come from the economic
    ''' classification through Fk_ClEconomica, not from the accounting-rubric table.
    ''' </summary>
    Private Function GetReqFundosMapaC022b_Agrupado2023(ByVal idEscola As Integer, ByVal anoEconomico As Integer) As DataTable
        Dim dt As DataTable = DALContab.DB.Select(
         New Aggregate(DALContab.M_RequisicaoFundosRubricas.FK_AtividadeColumn, "IDAtividade", AggregateFunction.GroupBy),
         New Aggregate(DALContab.M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn, "IDFF", AggregateFunction.GroupBy),
         New Aggregate(DALContab.M_RequisicaoFundosRubricas.Fk_ClEconomicaColumn, "IDRubrica", AggregateFunction.GroupBy),
         New Aggregate(DALContab.D_Atividade.NumAtividadeColumn, "Atividade", AggregateFunction.GroupBy),
         New Aggregate(DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn, "FF", AggregateFunction.GroupBy),
         New Aggregate(DALContab.D_ClassificacaoEconomica.ClassificacaoColumn, "Rubrica", AggregateFunction.GroupBy),
         New Aggregate(DALContab.D_ClassificacaoEconomica.SubAlineaColumn, "SubAlinea", AggregateFunction.GroupBy),
         New Aggregate(DALContab.M_ReceitasNaoCobradas.FK_SetorASEColumn, "FK_SetorASE", AggregateFunction.GroupBy)
     ).From(DALContab.M_RequisicaoFundos.Schema) _
         .InnerJoin(DALContab.M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn, DALContab.M_RequisicaoFundos.PK_RequisicaoFundosColumn) _
         .InnerJoin(DALContab.D_Atividade.PK_AtividadeColumn, DALContab.M_RequisicaoFundosRubricas.FK_AtividadeColumn) _
         .InnerJoin(DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn, DALContab.M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn) _
         .InnerJoin(DALContab.D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, DALContab.M_RequisicaoFundosRubricas.Fk_ClEconomicaColumn) _
         .LeftOuterJoin(DALContab.M_ReceitasNaoCobradas.FK_RequisicaoFundosRubricaColumn, DALContab.M_RequisicaoFundosRubricas.PK_RequisicaoFundosRubricaColumn) _
         .Where(DALContab.M_RequisicaoFundos.Columns.FK_Escola).IsEqualTo(idEscola) _
         .And(DALContab.M_RequisicaoFundos.Columns.AnoEconomico).IsEqualTo(anoEconomico) _
         .OrderAsc(DALContab.D_ClassificacaoEconomica.Columns.Classificacao) _
         .OrderAsc(DALContab.D_FonteFinanciamento.Columns.NumFonteFinanciamento) _
         .OrderAsc(DALContab.D_Atividade.Columns.NumAtividade) _
         .OrderAsc(DALContab.M_ReceitasNaoCobradas.Columns.FK_SetorASE) _
         .ExecuteDataSet().Tables(0)

        ' The sort puts classification before funding source and activity, unlike
        ' GetReqFundosMapaC022Agrupado2023, which sorts by funding source first.
        Return dt
    End Function

End Class
End Namespace
