' Sums the values of fund requisition lines for one school, economic year and funding source, over
' a range of months. Each function builds the same month list from the two dates and turns it into
' an IN clause. It then concatenates a SELECT over the requisition lines joined to their
' requisition header, runs it through SQL.Q with bound integer parameters, and converts the
' result. Two overloads return a single total rounded to two decimals. The other two return totals
' grouped by rubric code or by economic classification key, as dictionaries. The functions share
' no state and can be called in any order.
Imports ContabilidadeDAL.DALContab
Imports SubSonic
Imports System.Data.SqlClient
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core

Namespace DAL
    Partial Public Class RequisicaoFundosService

#Region "Get - Valor Total das Requisições por Código Rubrica"
        ''' <summary>
        ''' Total for one funding source, split by economic classification: a classification whose
        ''' first two characters are '07' counts as capital, and any other counts as current. With
        ''' both flags false nothing could match, so it returns 0 without querying.
        ''' </summary>
        Public Function GetValorTotalRequisicoesRubrica(FKFonteFinac As Integer, IDEscola As Integer, AnoEconomico As Integer, DataInicio As Date, DataFim As Date, correntes As Boolean, capital As Boolean) As Double
            If correntes = False AndAlso capital = False Then
                Return 0
            End If

            Dim sqlQuery = ""
            ' Only the month parts of DataInicio and DataFim are used; their years are ignored. If
            ' DataInicio's month is later than DataFim's, the loop never runs and the list stays
            ' empty.
            Dim ListaMesesPermitidos As New List(Of Integer)
            Dim DestaDescricao As DataTable

            'Adiciona a lista apenas os meses selecionados na Data Inicio e Data Fim 
            For m As Integer = DataInicio.Month To DataFim.Month
                ' Each month m adds m itself plus m prefixed with every number from 2 to 20, each
                ' concatenated string being converted to Integer on Add. For m = 3 that gives 3,
                ' 23, 33, … 203; for m = 11 it gives 11, 211, 311, … 2011. The Mes column is
                ' matched against all of these codes.
                ListaMesesPermitidos.Add(m)
                ListaMesesPermitidos.Add("2" & m)
                ListaMesesPermitidos.Add("3" & m)
                ListaMesesPermitidos.Add("4" & m)
                ListaMesesPermitidos.Add("5" & m)
                ListaMesesPermitidos.Add("6" & m)
                ListaMesesPermitidos.Add("7" & m)
                ListaMesesPermitidos.Add("8" & m)
                ListaMesesPermitidos.Add("9" & m)
                ListaMesesPermitidos.Add("10" & m)
                ListaMesesPermitidos.Add("11" & m)
                ListaMesesPermitidos.Add("12" & m)
                ListaMesesPermitidos.Add("13" & m)
                ListaMesesPermitidos.Add("14" & m)
                ListaMesesPermitidos.Add("15" & m)
                ListaMesesPermitidos.Add("16" & m)
                ListaMesesPermitidos.Add("17" & m)
                ListaMesesPermitidos.Add("18" & m)
                ListaMesesPermitidos.Add("19" & m)
                ListaMesesPermitidos.Add("20" & m)
            Next


            ' SUM without GROUP BY returns exactly one row, whose Total is NULL when no line
            ' matches.
            sqlQuery = "SELECT SUM(" & M_RequisicaoFundosRubricas.ValorColumn.QualifiedName & ") AS Total "
            sqlQuery += "FROM " & Tables.M_RequisicaoFundosRubricas & " INNER JOIN "
            sqlQuery += Tables.M_RequisicaoFundos & " ON " & M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn.QualifiedName & " = " & M_RequisicaoFundos.PK_RequisicaoFundosColumn.QualifiedName & " "
            ' This join serves only the current/capital split below; lines with no matching
            ' classification drop out even when both flags are set.
            sqlQuery += "INNER JOIN " & Tables.D_ClassificacaoEconomica & " ON " & D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn.QualifiedName & " = " & M_RequisicaoFundosRubricas.Fk_ClEconomicaColumn.QualifiedName & " "
            sqlQuery += "WHERE (" & M_RequisicaoFundos.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) "
            ' BuildIN turns the month list into the list for IN, and those values are written into
            ' the SQL text. School, year and source go in as parameters instead.
            sqlQuery += "AND (" & M_RequisicaoFundos.MesColumn.QualifiedName & " IN " & UtilService.BuildIN(ListaMesesPermitidos, "") & ") "
            sqlQuery += "AND (" & M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn.QualifiedName & " = @FKFonteFinac) "

            ' With both flags set the classification is left unfiltered. The both-false case has
            ' already returned above, so exactly one of these branches applies.
            If correntes AndAlso capital Then
                'Incluir todas as correntes e capital
            ElseIf correntes Then
                'Apenas correntes
                sqlQuery += "AND LEFT(" & D_ClassificacaoEconomica.ClassificacaoColumn.QualifiedName & " , 2) <> '07' "
            ElseIf capital Then
                'Apenas capital
                sqlQuery += "AND LEFT(" & D_ClassificacaoEconomica.ClassificacaoColumn.QualifiedName & " , 2) = '07' "
            End If

            ' The paid-only rule depends on the requisition year, not on the dates passed in: for
            ' 2020 unpaid lines still count, and for 2021 they do not.
            If AnoEconomico >= 2021 Then
                ' A partir de 2021 apenas requisições pagas
                sqlQuery += "AND (" & M_RequisicaoFundosRubricas.DataPagamentoColumn.QualifiedName & " IS NOT NULL) "
            End If

            ' Each @ placeholder in the text needs a parameter of the same name here; adding a
            ' placeholder to the query means adding its parameter too.
            DestaDescricao = SQL.Q(
                SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
                sqlQuery,
                SQL.Parameter(Of Integer)("IDEscola", IDEscola),
                SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico),
                SQL.Parameter(Of Integer)("FKFonteFinac", FKFonteFinac)
            )

            ' Guard for an empty result; with the ungrouped SUM the table normally holds one row.
            If DestaDescricao.Rows.Count = 0 Then
                Return 0
            End If

            ' The 0 passed to Try is the value used when Total is NULL, as it is when nothing
            ' matched. The sum is then rounded to two decimals by Arredonda.
            Return UtilService.Arredonda(DestaDescricao.Rows(0).Try(Of Double)("Total", 0), 2)
        End Function

        ''' <summary>
        ''' Overload narrowed to one accounting rubric and one activity. It has no classification
        ''' join and no payment filter for any year, so unpaid lines always count here.
        ''' </summary>
        Public Function GetValorTotalRequisicoesRubrica(FKRubricaContabilidade As Integer, FKFonteFinac As Integer, FKAtividade As Integer, IDEscola As Integer, AnoEconomico As Integer, DataInicio As Date, DataFim As Date) As Double
            Dim sqlQuery = ""
            Dim ListaMesesPermitidos As New List(Of Integer)
            Dim DestaDescricao As DataTable

            'Adiciona a lista apenas os meses selecionados na Data Inicio e Data Fim 
            For m As Integer = DataInicio.Month To DataFim.Month
                ListaMesesPermitidos.Add(m)
                ListaMesesPermitidos.Add("2" & m)
                ListaMesesPermitidos.Add("3" & m)
                ListaMesesPermitidos.Add("4" & m)
                ListaMesesPermitidos.Add("5" & m)
                ListaMesesPermitidos.Add("6" & m)
                ListaMesesPermitidos.Add("7" & m)
                ListaMesesPermitidos.Add("8" & m)
                ListaMesesPermitidos.Add("9" & m)
                ListaMesesPermitidos.Add("10" & m)
                ListaMesesPermitidos.Add("11" & m)
                ListaMesesPermitidos.Add("12" & m)
                ListaMesesPermitidos.Add("13" & m)
                ListaMesesPermitidos.Add("14" & m)
                ListaMesesPermitidos.Add("15" & m)
                ListaMesesPermitidos.Add("16" & m)
                ListaMesesPermitidos.Add("17" & m)
                ListaMesesPermitidos.Add("18" & m)
                ListaMesesPermitidos.Add("19" & m)
                ListaMesesPermitidos.Add("20" & m)
            Next


            sqlQuery = "SELECT SUM(" & M_RequisicaoFundosRubricas.ValorColumn.QualifiedName & ") AS Total "
            sqlQuery += "FROM " & Tables.M_RequisicaoFundosRubricas & " INNER JOIN "
            sqlQuery += Tables.M_RequisicaoFundos & " ON " & M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn.QualifiedName & " = " & M_RequisicaoFundos.PK_RequisicaoFundosColumn.QualifiedName & " "
            sqlQuery += "WHERE (" & M_RequisicaoFundos.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) "
            ' FKAtividade is concatenated into the text as a number rather than bound, so only
            ' four parameters follow in the SQL.Q call.
            sqlQuery += "AND (" & M_RequisicaoFundos.MesColumn.QualifiedName & " IN " & UtilService.BuildIN(ListaMesesPermitidos, "") & ") AND (" & M_RequisicaoFundosRubricas.FK_AtividadeColumn.QualifiedName & " = " & FKAtividade & ")  "
            sqlQuery += "AND (" & M_RequisicaoFundosRubricas.FK_RubricaContabilidadeColumn.QualifiedName & " = @FKRubricaContabilidade) AND (" & M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn.QualifiedName & " = @FKFonteFinac) "

            DestaDescricao = SQL.Q(
                SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
                sqlQuery,
                SQL.Parameter(Of Integer)("IDEscola", IDEscola),
                SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico),
                SQL.Parameter(Of Integer)("FKRubricaContabilidade", FKRubricaContabilidade),
                SQL.Parameter(Of Integer)("FKFonteFinac", FKFonteFinac)
            )

            If DestaDescricao.Rows.Count = 0 Then
                Return 0
            End If

            ' Same single-row SUM read as in the first overload: a NULL Total becomes 0, and the
            ' result is rounded to two decimals.
            Return UtilService.Arredonda(DestaDescricao.Rows(0).Try(Of Double)("Total", 0), 2)
        End Function

        ''' <summary>
        ''' Returns one total per rubric code for an activity and funding source. Keys are the
        ''' rubric text with every dot removed, so two rubrics whose codes differ only in dots are
        ''' merged into one entry. GROUP BY on the same expression keeps the keys unique, so the
        ''' dictionary conversion meets no duplicates.
        ''' </summary>
        Public Function GetValorTotalRequisicoesPorRubrica(FKFonteFinac As Integer, FKAtividade As Integer, IDEscola As Integer, AnoEconomico As Integer, DataInicio As Date, DataFim As Date, ValidarPagamento As Boolean) As Dictionary(Of String, Double)
            Dim sqlQuery = ""
            Dim ListaMesesPermitidos As New List(Of Integer)
            Dim DestaDescricao As DataTable

            'Adiciona a lista apenas os meses selecionados na Data Inicio e Data Fim 
            For m As Integer = DataInicio.Month To DataFim.Month
                ListaMesesPermitidos.Add(m)
                ListaMesesPermitidos.Add("2" & m)
                ListaMesesPermitidos.Add("3" & m)
                ListaMesesPermitidos.Add("4" & m)
                ListaMesesPermitidos.Add("5" & m)
                ListaMesesPermitidos.Add("6" & m)
                ListaMesesPermitidos.Add("7" & m)
                ListaMesesPermitidos.Add("8" & m)
                ListaMesesPermitidos.Add("9" & m)
                ListaMesesPermitidos.Add("10" & m)
                ListaMesesPermitidos.Add("11" & m)
                ListaMesesPermitidos.Add("12" & m)
                ListaMesesPermitidos.Add("13" & m)
                ListaMesesPermitidos.Add("14" & m)
                ListaMesesPermitidos.Add("15" & m)
                ListaMesesPermitidos.Add("16" & m)
                ListaMesesPermitidos.Add("17" & m)
                ListaMesesPermitidos.Add("18" & m)
                ListaMesesPermitidos.Add("19" & m)
                ListaMesesPermitidos.Add("20" & m)
            Next


            ' The REPLACE expression here must stay identical to the one in GROUP BY; otherwise
            ' SQL Server rejects the selected column as neither grouped nor aggregated.
            sqlQuery = "SELECT REPLACE(" & D_RubricasContabilidade.RubricaColumn.QualifiedName & ",'.','') AS Rubrica, SUM(" & M_RequisicaoFundosRubricas.ValorColumn.QualifiedName & ") AS Total "
            sqlQuery += "FROM " & Tables.M_RequisicaoFundosRubricas & " INNER JOIN "
            sqlQuery += Tables.M_RequisicaoFundos & " ON " & M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn.QualifiedName & " = " & M_RequisicaoFundos.PK_RequisicaoFundosColumn.QualifiedName & " INNER JOIN "
            sqlQuery += Tables.D_RubricasContabilidade & " ON " & M_RequisicaoFundosRubricas.FK_RubricaContabilidadeColumn.QualifiedName & " = " & D_RubricasContabilidade.PK_RubricasContabilidadeColumn.QualifiedName & " "
            sqlQuery += "WHERE (" & M_RequisicaoFundos.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) "
            sqlQuery += "AND (" & M_RequisicaoFundos.MesColumn.QualifiedName & " IN " & UtilService.BuildIN(ListaMesesPermitidos, "") & ") "
            sqlQuery += "AND (" & M_RequisicaoFundosRubricas.FK_AtividadeColumn.QualifiedName & " = @FKAtividade) AND (" & M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn.QualifiedName & " = @FKFonteFinac) "
            ' With ValidarPagamento set, only lines whose payment month is no later than DataFim's
            ' month count. MONTH of a NULL DataPagamento is NULL, so unpaid lines drop out as
            ' well. The payment year is not compared: with DataFim in March, a line paid in
            ' February passes whatever year it was paid in.
            If ValidarPagamento = True Then
                sqlQuery += "And (MONTH(" & M_RequisicaoFundosRubricas.DataPagamentoColumn.QualifiedName & ") <= " & DataFim.Month & ") "

            End If
            sqlQuery += "GROUP BY REPLACE(" & D_RubricasContabilidade.RubricaColumn.QualifiedName & ",'.','')"

            DestaDescricao = SQL.Q(
                SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
                sqlQuery,
                SQL.Parameter(Of Integer)("IDEscola", IDEscola),
                SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico),
                SQL.Parameter(Of Integer)("FKAtividade", FKAtividade),
                SQL.Parameter(Of Integer)("FKFonteFinac", FKFonteFinac)
            )

            ' UnNullify is applied to the whole table before ToDictionary reads the Rubrica and
            ' Total columns.
            DestaDescricao.UnNullify()
            ' With no matching lines the grouped query returns no rows, so the dictionary is built
            ' from an empty table.
            Return DestaDescricao.ToDictionary(Of String, Double)("Rubrica", "Total")
        End Function

        ''' <summary>
        ''' Same grouping as GetValorTotalRequisicoesPorRubrica, but keyed by each line's economic
        ''' classification foreign key, so no join to the rubric table is needed.
        ''' </summary>
        Public Function GetValorTotalRequisicoesPorPkClassificacao(FKFonteFinac As Integer, FKAtividade As Integer, IDEscola As Integer, AnoEconomico As Integer, DataInicio As Date, DataFim As Date, ValidarPagamento As Boolean) As Dictionary(Of Integer, Double)
            Dim sqlQuery = ""
            Dim ListaMesesPermitidos As New List(Of Integer)
            Dim DestaDescricao As DataTable

            'Adiciona a lista apenas os meses selecionados na Data Inicio e Data Fim 
            For m As Integer = DataInicio.Month To DataFim.Month
                ListaMesesPermitidos.Add(m)
                ListaMesesPermitidos.Add("2" & m)
                ListaMesesPermitidos.Add("3" & m)
                ListaMesesPermitidos.Add("4" & m)
                ListaMesesPermitidos.Add("5" & m)
                ListaMesesPermitidos.Add("6" & m)
                ListaMesesPermitidos.Add("7" & m)
                ListaMesesPermitidos.Add("8" & m)
                ListaMesesPermitidos.Add("9" & m)
                ListaMesesPermitidos.Add("10" & m)
                ListaMesesPermitidos.Add("11" & m)
                ListaMesesPermitidos.Add("12" & m)
                ListaMesesPermitidos.Add("13" & m)
                ListaMesesPermitidos.Add("14" & m)
                ListaMesesPermitidos.Add("15" & m)
                ListaMesesPermitidos.Add("16" & m)
                ListaMesesPermitidos.Add("17" & m)
                ListaMesesPermitidos.Add("18" & m)
                ListaMesesPermitidos.Add("19" & m)
                ListaMesesPermitidos.Add("20" & m)
            Next


            ' The key column is selected without an alias. That is why ToDictionary reads it below
            ' through Columns.Fk_ClEconomica rather than through a name like Total.
            sqlQuery = "SELECT " & M_RequisicaoFundosRubricas.Fk_ClEconomicaColumn.QualifiedName & ", SUM(" & M_RequisicaoFundosRubricas.ValorColumn.QualifiedName & ") AS Total "
            sqlQuery += "FROM " & Tables.M_RequisicaoFundosRubricas & " INNER JOIN "
            sqlQuery += Tables.M_RequisicaoFundos & " ON " & M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn.QualifiedName & " = " & M_RequisicaoFundos.PK_RequisicaoFundosColumn.QualifiedName & " "
            sqlQuery += "WHERE (" & M_RequisicaoFundos.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) "
            sqlQuery += "AND (" & M_RequisicaoFundos.MesColumn.QualifiedName & " IN " & UtilService.BuildIN(ListaMesesPermitidos, "") & ") "
            sqlQuery += "AND (" & M_RequisicaoFundosRubricas.FK_AtividadeColumn.QualifiedName & " = @FKAtividade) AND (" & M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn.QualifiedName & " = @FKFonteFinac) "
            ' Same payment-month filter as in the rubric grouping, with the same effect: unpaid
            ' lines and lines paid after DataFim's month are excluded.
            If ValidarPagamento = True Then
                sqlQuery += "And (MONTH(" & M_RequisicaoFundosRubricas.DataPagamentoColumn.QualifiedName & ") <= " & DataFim.Month & ") "

            End If
            ' Grouping on the key column alone makes each classification key appear once, which
            ' the dictionary conversion below relies on.
            sqlQuery += "GROUP BY " & M_RequisicaoFundosRubricas.Fk_ClEconomicaColumn.QualifiedName

            DestaDescricao = SQL.Q(
                SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
                sqlQuery,
                SQL.Parameter(Of Integer)("IDEscola", IDEscola),
                SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico),
                SQL.Parameter(Of Integer)("FKAtividade", FKAtividade),
                SQL.Parameter(Of Integer)("FKFonteFinac", FKFonteFinac)
            )

            DestaDescricao.UnNullify()
            ' The key is read as Integer and the total as Double; a NULL key cell is left to
            ' UnNullify and the conversion to handle.
            Return DestaDescricao.ToDictionary(Of Integer, Double)(M_RequisicaoFundosRubricas.Columns.Fk_ClEconomica, "Total")
        End Function
#End Region
    End Class

End Namespace
