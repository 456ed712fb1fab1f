' Reads funding-requisition rubric lines for a school and maps each row into a
' DTORequisicaoFundosRubrica. The payment query fetches unpaid, non-zero lines for one requisition
' number and trims the rows in memory by economic year and by the sign of the number. It returns
' them keyed by requisition id. The trial-balance query combines a SubSonic select with
' hand-written WHERE and ORDER BY text and runs it with parameters, returning lines paid in a
' given month or month range. Both methods share the same row-to-DTO mapping, and they share no
' state between calls.
Imports System.Data.SqlClient
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core
Imports ContabilidadeDAL.DALContab
Imports TribunalContasModels
Imports SubSonic

Namespace DAL
Partial Public Class RequisicaoFundosService

#Region "Consulta Rubricas"
    ''' <summary>
    ''' Returns a dictionary with exactly one entry: the key is the FK_RequisicaoFundos of the last
    ''' row mapped, and the value holds all the rubric lines kept. If no row survives the filters,
    ''' the key stays 0 and the list is empty.
    ''' </summary>
    Public Function GetRequisicaoFundosRubricasParaPagamento(NumeroReq As Integer, IDEscola As Integer, Ano As Integer) As Dictionary(Of Integer, List(Of DALDTOs.DTORequisicaoFundosRubrica))
        Dim TabServ As New TabelasService
        Dim DTOs As New Dictionary(Of Integer, List(Of DALDTOs.DTORequisicaoFundosRubrica))
        Dim DTORequisicaoFundosRubricas As New List(Of DALDTOs.DTORequisicaoFundosRubrica)
        Dim IDRequisicaoFundos As Integer = 0
        ' Both the number and its negation are queried, so the positive and negative forms of a
        ' requisition are fetched together. The pruning below then decides which one is kept.
        Dim ListaReq As List(Of Integer) = {NumeroReq, -1 * NumeroReq}.ToList
        ' The SQL filters only by school, requisition number, unpaid status (DataPagamento null)
        ' and non-zero Valor. The economic year is not filtered here; it is removed in memory
        ' afterwards, and rows come back ordered by Rubrica then SubAlinea.
        Dim dt As DataSet = DALContab.DB.Select(DALContab.M_RequisicaoFundosRubricas.Columns.PK_RequisicaoFundosRubrica,
                                       DALContab.M_RequisicaoFundosRubricas.Columns.FK_RequisicaoFundos,
                                       DALContab.M_RequisicaoFundosRubricas.Columns.FK_RubricaContabilidade,
                                       DALContab.D_RubricasContabilidade.Columns.Rubrica,
                                       DALContab.D_RubricasContabilidade.Columns.SubAlinea,
                                       DALContab.M_RequisicaoFundosRubricas.Columns.FK_FonteFinanciamento,
                                       DALContab.D_FonteFinanciamento.Columns.NumFonteFinanciamento,
                                       DALContab.M_RequisicaoFundosRubricas.Columns.FK_Atividade,
                                       DALContab.D_Atividade.Columns.NumAtividade,
                                       DALContab.M_RequisicaoFundosRubricas.Columns.Valor,
                                       DALContab.M_RequisicaoFundosRubricas.Columns.RequisitadoAcumulado,
                                       DALContab.M_RequisicaoFundosRubricas.Columns.EncLiquidadosAcumulados,
                                       DALContab.M_RequisicaoFundosRubricas.Columns.Saldo,
                                       DALContab.M_RequisicaoFundosRubricas.Columns.EncargosLiquidar,
                                       DALContab.M_RequisicaoFundosRubricas.Columns.AplicacaoDasImportancias,
                                       DALContab.M_RequisicaoFundosRubricas.Columns.DataPagamento,
                                       DALContab.M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & " AS AnoEconomico ",
                                       DALContab.M_RequisicaoFundos.NumeroRequisicaoColumn.QualifiedName,
                                       DALContab.M_RequisicaoFundosRubricas.Columns.Compromisssos,
                                       DALContab.M_RequisicaoFundosRubricas.Columns.SaldoComp,
                                       DALContab.M_RequisicaoFundosRubricas.Columns.Fk_ClEconomica).
               From(DALContab.M_RequisicaoFundosRubricas.Schema).
               InnerJoin(DALContab.M_RequisicaoFundos.PK_RequisicaoFundosColumn, DALContab.M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn).
               InnerJoin(DALContab.D_RubricasContabilidade.PK_RubricasContabilidadeColumn, DALContab.M_RequisicaoFundosRubricas.FK_RubricaContabilidadeColumn).
               InnerJoin(DALContab.D_Atividade.PK_AtividadeColumn, DALContab.M_RequisicaoFundosRubricas.FK_AtividadeColumn).
               InnerJoin(DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn, DALContab.M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn).
               Where(DALContab.M_RequisicaoFundos.Columns.FK_Escola).IsEqualTo(IDEscola).
                                And(DALContab.M_RequisicaoFundos.Columns.NumeroRequisicao).In(ListaReq).
                                And(DALContab.M_RequisicaoFundosRubricas.Columns.DataPagamento).IsNull.
                                And(DALContab.M_RequisicaoFundosRubricas.Columns.Valor).IsNotEqualTo(0).
                                OrderAsc(DALContab.D_RubricasContabilidade.Columns.Rubrica).OrderAsc(DALContab.D_RubricasContabilidade.Columns.SubAlinea).ExecuteDataSet()

        ' Select returns a snapshot array, so the rows can be removed from the table while that
        ' array is being iterated. Ano is an Integer, so the filter expression becomes something
        ' like "AnoEconomico <> 2024".
        Dim ArrayRemover = dt.Tables(0).Select("AnoEconomico <> " & Ano)

        For Each DR As DataRow In ArrayRemover
            dt.Tables(0).Rows.Remove(DR)
        Next
        dt.Tables(0).AcceptChanges()

        ' When rows for both forms of the number survive, the lower number is dropped. For
        ' example, NumeroReq 7 gives Reqs {7, -7}, so the -7 rows are removed and the 7 rows are
        ' kept. If only one form exists, as with NumeroReq 0 where the list is {0, 0}, nothing is
        ' removed.
        Dim Reqs As List(Of Integer) = DataTables.Distinct(dt.Tables(0), "NumeroRequisicao").ToList
        If Reqs.Count > 1 Then
            Dim ReqRem As Integer = Reqs.OrderBy(Function(x) x).First
            Dim ArrayRemover2 = dt.Tables(0).Select("NumeroRequisicao = " & ReqRem & "")
            For Each DR As DataRow In ArrayRemover2
                dt.Tables(0).Rows.Remove(DR)
            Next
            dt.Tables(0).AcceptChanges()
        End If

        ' Every remaining row already has AnoEconomico equal to Ano after the pruning above, so
        ' the check inside this loop only guards the mapping.
        For Each DR As DataRow In dt.Tables(0).Rows
            Dim IDFonteFinanciamento As Integer = 0
            Dim IDAtividade As Integer = 0
            Dim DataPagamento As String = ""

            If CInt(DR("AnoEconomico")) <> Ano Then
                Continue For
            Else

                ' DataPagamento stays an empty string when the column is DBNull. Given the IsNull
                ' filter in the query, that is the expected case here.
                If DR("DataPagamento") IsNot DBNull.Value Then DataPagamento = CStr(DR("DataPagamento"))
                ' This value is overwritten on every row, so the dictionary key ends up being the
                ' requisition of the last row mapped.
                IDRequisicaoFundos = CInt(DR("FK_RequisicaoFundos"))

                IDFonteFinanciamento = CInt(DR("FK_FonteFinanciamento"))

                IDAtividade = CInt(DR("FK_Atividade"))

                Dim dcompromisso As Double = DR.Try(Of Double)(DALContab.M_RequisicaoFundosRubricas.Columns.Compromisssos, 0.0)
                Dim dSaldoCompromisso As Double = DR.Try(Of Double)(DALContab.M_RequisicaoFundosRubricas.Columns.SaldoComp, 0.0)
                Dim IDEconomica = DR.Try(DALContab.M_RequisicaoFundosRubricas.Columns.Fk_ClEconomica, 0)
                ' The fourth constructor argument, the alinea, is passed as an empty string
                ' because this query does not select RubricaAlinea. The argument after
                ' DataPagamento is Nothing.
                DTORequisicaoFundosRubricas.Add(New DALDTOs.DTORequisicaoFundosRubrica(
                                                   DR.Try(Of Integer)("PK_RequisicaoFundosRubrica", 0),
                                                   DR.Try(Of Integer)("FK_RubricaContabilidade", 0),
                                                    DR.Try(Of String)("Rubrica", ""),
                                                    "",
                                                    DR.Try(Of String)("SubAlinea", ""),
                                                    IDFonteFinanciamento,
                                                    DR.Try(Of String)("NumFonteFinanciamento", ""),
                                                    IDAtividade, DR.Try(Of String)("NumAtividade", ""),
                                                    DR.Try(Of Double)("Valor", 0.0),
                                                    DR.Try(Of Double)("RequisitadoAcumulado", 0.0),
                                                    DR.Try(Of Double)("EncLiquidadosAcumulados", 0.0),
                                                    DR.Try(Of Double)("Saldo", 0.0),
                                                    DR.Try(Of Double)("EncargosLiquidar", 0.0),
                                                    DR.Try(Of Double)("AplicacaoDasImportancias", 0.0), DataPagamento, Nothing,
                                                    dcompromisso, dSaldoCompromisso, IDEconomica))
            End If
        Next
        DTOs.Add(IDRequisicaoFundos, DTORequisicaoFundosRubricas)

        Return DTOs
    End Function

    ''' <summary>
    ''' Lista de Rubricas de Requisições de Fundos para um Intervalo de Meses de um Ano
    ''' </summary>
    Public Function GetRequisicaoFundosRubricasParaBalancete(IDEscola As Integer, Ano As Integer, MesInicio As Integer, MesFim As Integer, ValoresParaContaGerencia As Boolean) As List(Of DALDTOs.DTORequisicaoFundosRubrica)
        ' Selects rubric lines whose payment date falls in the given year and months and whose
        ' economic year also equals Ano. Both conditions must hold. For example, a line from
        ' economic year 2022 paid in January 2023 is dropped when Ano is 2023.
        Dim TabServ As New TabelasService
        Dim DTORequisicaoFundosRubricas As New List(Of DALDTOs.DTORequisicaoFundosRubrica)
        Dim IDRequisicaoFundos As Integer = 0

        Dim query As SqlQuery
        ' From 2023 on, the rubric code, sub-alinea and alinea come from D_ClassificacaoEconomica,
        ' joined through Fk_ClEconomica. They are aliased as Rubrica, SubAlinea and RubricaAlinea,
        ' so the mapping loop reads the same column names for both branches.
        If Ano >= 2023 Then
            query = DALContab.DB.Select(DALContab.M_RequisicaoFundosRubricas.Columns.PK_RequisicaoFundosRubrica, DALContab.M_RequisicaoFundosRubricas.Columns.FK_RequisicaoFundos, DALContab.M_RequisicaoFundosRubricas.Columns.FK_RubricaContabilidade,
                               DALContab.D_ClassificacaoEconomica.Columns.Classificacao & " AS Rubrica",
                               DALContab.D_ClassificacaoEconomica.Columns.SubAlinea & " AS SubAlinea",
                                        DALContab.M_RequisicaoFundosRubricas.Columns.FK_FonteFinanciamento, DALContab.D_FonteFinanciamento.Columns.NumFonteFinanciamento, DALContab.M_RequisicaoFundosRubricas.Columns.FK_Atividade, DALContab.D_Atividade.Columns.NumAtividade,
                                        DALContab.M_RequisicaoFundosRubricas.Columns.Valor, DALContab.M_RequisicaoFundosRubricas.Columns.RequisitadoAcumulado, DALContab.M_RequisicaoFundosRubricas.Columns.EncLiquidadosAcumulados, DALContab.M_RequisicaoFundosRubricas.Columns.Saldo,
                                        DALContab.M_RequisicaoFundosRubricas.Columns.EncargosLiquidar, DALContab.M_RequisicaoFundosRubricas.Columns.AplicacaoDasImportancias, DALContab.M_RequisicaoFundosRubricas.Columns.DataPagamento,
                                        DALContab.M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & " AS AnoEconomico ",
                                        DALContab.D_ClassificacaoEconomica.Columns.Alinea & " AS RubricaAlinea",
                                        DALContab.M_RequisicaoFundosRubricas.Columns.Compromisssos, DALContab.M_RequisicaoFundosRubricas.Columns.SaldoComp, DALContab.M_RequisicaoFundosRubricas.Columns.Fk_ClEconomica).
                   From(DALContab.M_RequisicaoFundosRubricas.Schema).
                   InnerJoin(DALContab.M_RequisicaoFundos.PK_RequisicaoFundosColumn, DALContab.M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn).
                   InnerJoin(DALContab.D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, DALContab.M_RequisicaoFundosRubricas.Fk_ClEconomicaColumn)

        Else
            ' For years before 2023, the rubric text comes from D_RubricasContabilidade, joined
            ' through FK_RubricaContabilidade.
            query = DALContab.DB.Select(DALContab.M_RequisicaoFundosRubricas.Columns.PK_RequisicaoFundosRubrica, DALContab.M_RequisicaoFundosRubricas.Columns.FK_RequisicaoFundos, DALContab.M_RequisicaoFundosRubricas.Columns.FK_RubricaContabilidade,
                                DALContab.D_RubricasContabilidade.Columns.Rubrica,
                                DALContab.D_RubricasContabilidade.Columns.SubAlinea,
                             DALContab.M_RequisicaoFundosRubricas.Columns.FK_FonteFinanciamento, DALContab.D_FonteFinanciamento.Columns.NumFonteFinanciamento, DALContab.M_RequisicaoFundosRubricas.Columns.FK_Atividade, DALContab.D_Atividade.Columns.NumAtividade,
                             DALContab.M_RequisicaoFundosRubricas.Columns.Valor, DALContab.M_RequisicaoFundosRubricas.Columns.RequisitadoAcumulado, DALContab.M_RequisicaoFundosRubricas.Columns.EncLiquidadosAcumulados, DALContab.M_RequisicaoFundosRubricas.Columns.Saldo,
                             DALContab.M_RequisicaoFundosRubricas.Columns.EncargosLiquidar, DALContab.M_RequisicaoFundosRubricas.Columns.AplicacaoDasImportancias, DALContab.M_RequisicaoFundosRubricas.Columns.DataPagamento,
                             DALContab.M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & " AS AnoEconomico ",
                             DALContab.D_RubricasContabilidade.Columns.RubricaAlinea,
                             DALContab.M_RequisicaoFundosRubricas.Columns.Compromisssos, DALContab.M_RequisicaoFundosRubricas.Columns.SaldoComp, DALContab.M_RequisicaoFundosRubricas.Columns.Fk_ClEconomica).
                   From(DALContab.M_RequisicaoFundosRubricas.Schema).
                   InnerJoin(DALContab.M_RequisicaoFundos.PK_RequisicaoFundosColumn, DALContab.M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn).
                   InnerJoin(DALContab.D_RubricasContabilidade.PK_RubricasContabilidadeColumn, DALContab.M_RequisicaoFundosRubricas.FK_RubricaContabilidadeColumn)

        End If
        ' The activity and funding-source joins are added after the branch because they are common
        ' to both queries.
        query.InnerJoin(DALContab.D_Atividade.PK_AtividadeColumn, DALContab.M_RequisicaoFundosRubricas.FK_AtividadeColumn)
        query.InnerJoin(DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn, DALContab.M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn)
        ' The WHERE text is appended directly onto the built statement with no leading space, so
        ' it depends on that statement ending in whitespace.
        Dim strSql As String = query.BuildSqlStatement()
        ' YEAR of a null DataPagamento is null, so only lines that have a payment date can match.
        strSql &= "WHERE (" & DALContab.M_RequisicaoFundos.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (YEAR(" & DALContab.M_RequisicaoFundosRubricas.Columns.DataPagamento & ") = @Ano) "
        ' For the management account, the range runs from MesInicio to MesFim inclusive; for
        ' example, 1 and 3 select January to March. MesInicio is inserted into the text as a
        ' literal, while MesFim is bound as a parameter.
        If ValoresParaContaGerencia Then
            strSql &= " AND (MONTH(" & DALContab.M_RequisicaoFundosRubricas.Columns.DataPagamento & ") >= " & MesInicio & ") AND (MONTH(" & DALContab.M_RequisicaoFundosRubricas.Columns.DataPagamento & ") <= @MesFim) "
        Else
            ' Otherwise only the single month MesFim is taken; for example, MesFim 3 gives March
            ' only.
            strSql &= "AND (MONTH(" & DALContab.M_RequisicaoFundosRubricas.Columns.DataPagamento & ") = @MesFim) "
        End If
        ' The ORDER BY must follow the same table choice as the select, ordering by classification
        ' then sub-alinea from 2023 on, and by rubric then sub-alinea before that.
        If Ano >= 2023 Then
            strSql &= "ORDER BY " & DALContab.D_ClassificacaoEconomica.Columns.Classificacao & ", " & DALContab.D_ClassificacaoEconomica.Columns.SubAlinea & " "

        Else
            strSql &= "ORDER BY " & DALContab.D_RubricasContabilidade.Columns.Rubrica & ", " & DALContab.D_RubricasContabilidade.Columns.SubAlinea & " "

        End If
        ' The three parameters, @IDEscola, @Ano and @MesFim, match the placeholders written into
        ' strSql above.
        Dim dt As DataTable = MilaLia.Core.SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("IDEscola", IDEscola), New SqlParameter() {SQL.Parameter("Ano", Ano), SQL.Parameter("MesFim", MesFim)})

        For Each DR As DataRow In dt.Rows
            Dim IDFonteFinanciamento As Integer = 0
            Dim IDAtividade As Integer = 0
            Dim DataPagamento As String = ""
            Dim Rubrica As String = ""
            Dim SubAlinea As String = ""

            ' This economic-year check is the only filter on AnoEconomico in this method, because
            ' the SQL filters by the payment year only.
            If CInt(DR("AnoEconomico")) <> Ano Then
                Continue For
            Else
                ' Null Rubrica and SubAlinea values become empty strings, so the DTO never
                ' receives DBNull for them.
                If DR("Rubrica") IsNot DBNull.Value Then Rubrica = CStr(DR("Rubrica"))
                Dim RubricaAlinea As String = DR.Try(Of String)("RubricaAlinea", "")
                If DR("SubAlinea") IsNot DBNull.Value Then SubAlinea = CStr(DR("SubAlinea"))
                If DR("DataPagamento") IsNot DBNull.Value Then DataPagamento = CStr(DR("DataPagamento"))
                IDRequisicaoFundos = CInt(DR("FK_RequisicaoFundos"))

                IDFonteFinanciamento = CInt(DR("FK_FonteFinanciamento"))

                IDAtividade = CInt(DR("FK_Atividade"))
                Dim dSaldoCompromisso As Double = DR.Try(Of Double)(DALContab.M_RequisicaoFundosRubricas.Columns.SaldoComp, 0.0)

                Dim dcompromisso As Double = DR.Try(Of Double)(DALContab.M_RequisicaoFundosRubricas.Columns.Compromisssos, 0.0)
                Dim IDEconomica = DR.Try(DALContab.M_RequisicaoFundosRubricas.Columns.Fk_ClEconomica, 0)
                ' Unlike the payment method, this one passes the real RubricaAlinea value instead
                ' of an empty string.
                DTORequisicaoFundosRubricas.Add(New DALDTOs.DTORequisicaoFundosRubrica(
                                                   DR.Try(Of Integer)("PK_RequisicaoFundosRubrica", 0),
                                                   DR.Try(Of Integer)("FK_RubricaContabilidade", 0),
                                                    Rubrica, RubricaAlinea, SubAlinea,
                                                   IDFonteFinanciamento,
                                                   DR.Try(Of String)("NumFonteFinanciamento", ""),
                                                   IDAtividade, DR.Try(Of String)("NumAtividade", ""),
                                                   DR.Try(Of Double)("Valor", 0.0),
                                                   DR.Try(Of Double)("RequisitadoAcumulado", 0.0),
                                                   DR.Try(Of Double)("EncLiquidadosAcumulados", 0.0),
                                                   DR.Try(Of Double)("Saldo", 0.0),
                                                   DR.Try(Of Double)("EncargosLiquidar", 0.0),
                                                   DR.Try(Of Double)("AplicacaoDasImportancias", 0.0), DataPagamento, Nothing, dcompromisso, dSaldoCompromisso, IDEconomica))
            End If
        Next

        ' Rows come back in the SQL ORDER BY sequence, minus the rows skipped for a different
        ' economic year. An empty list is returned when nothing matches.
        Return DTORequisicaoFundosRubricas
    End Function

#End Region
End Class
End Namespace
