' Reads report groups and active reports from the accounting database, and keeps the links between
' reports and groups in step with a list the caller has edited. GetReports loads active reports
' and then makes one extra query through GetGruposDoReport to attach each report's active groups.
' SaveReportsGrupoReports reloads that same view, inserts links that are new and removes links the
' caller dropped. It uses GETPKReportGrupoReport to find each link row and
' DeleteReportGruposReport to mark it deleted. A removed link keeps its row but gets negated keys,
' so the positive-key joins and lookups in this class no longer match it.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALDTOs
Imports GalmelioDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Collections

Namespace DAL
    Public Class ReportsService

        ''' <summary>Obtém a listagem de Grupos de Reports</summary>
        Public Function GetGruposReport(ByVal SoAtivos As Boolean) As List(Of DTOGrupoReport)
            Dim Ret As New List(Of DTOGrupoReport)

            ' Only groups not marked deleted are returned, ordered by CodigoInterno; with
            ' SoAtivos, only groups whose GrupoAtivo is non-null and non-zero are kept.
            Dim Query As String = "SELECT " & DALContab.D_GrupoReport.PK_GrupoReportColumn.QualifiedName & ", " &
                                            DALContab.D_GrupoReport.GrupoColumn.QualifiedName & ", " &
                                            DALContab.D_GrupoReport.CodigoInternoColumn.QualifiedName & ", "
            Query &= DALContab.D_GrupoReport.GrupoOficialColumn.QualifiedName & ", " &
                                            DALContab.D_GrupoReport.GrupoAtivoColumn.QualifiedName & " "
            Query &= "FROM " & DALContab.Tables.D_GrupoReport & " "
            Query &= "WHERE (" & DALContab.D_GrupoReport.DeletedOnColumn.QualifiedName & " IS NULL)"
            If SoAtivos Then Query &= "AND (ISNULL(" & DALContab.D_GrupoReport.GrupoAtivoColumn.QualifiedName & " ,0) <> 0)"
            Query &= "ORDER BY " & DALContab.D_GrupoReport.CodigoInternoColumn.QualifiedName
            Dim Dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Query, SQL.EmptyParam)

            For Each DR As DataRow In Dt.Rows
                Ret.Add(New DTOGrupoReport(DR.Try("PK_GrupoReport", 0), DR.Try("Grupo", ""), DR.Try("GrupoOficial", False),
                                           DR.Try("GrupoAtivo", False), DR.Try("CodigoInterno", 0)))
            Next

            Return Ret
        End Function


        ''' <summary>Obtem a listagem de Reports existentes</summary>
        Public Function GetReports() As List(Of DTOReport)
            Dim Ret As New List(Of DTOReport)

            ' Only active reports are returned, ordered by Ordem; a null ReportAtivo counts as
            ' inactive.
            Dim Query As String = "SELECT * "
            Query &= "FROM " & DALContab.Tables.D_Report & " "
            Query &= "WHERE (ISNULL(" & DALContab.D_Report.ReportAtivoColumn.QualifiedName & ",0) <> 0) "
            Query &= "ORDER BY " & DALContab.D_Report.OrdemColumn.QualifiedName
            Dim Dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Query, SQL.EmptyParam)

            ' The keys of all loaded reports are gathered so that their groups come from a single
            ' query instead of one query per report.
            Dim LPKReports As List(Of Integer) = Dt.Distinct("PK_Report").ToList
            Dim DictPKReportsGrupos As Dictionary(Of Integer, List(Of DTOGrupoReport)) = GetGruposDoReport(LPKReports)

            For Each DR As DataRow In Dt.Rows
                Dim LGrupos As New List(Of DTOGrupoReport)
                Dim PKReport As Integer = DR.Try("PK_Report", 0)

                ' A report with no entry in the map keeps an empty group list rather than Nothing.
                If DictPKReportsGrupos.ContainsKey(PKReport) Then
                    LGrupos = DictPKReportsGrupos.Item(PKReport)
                End If
                Ret.Add(New DTOReport(PKReport, DR.Try("Codigo", ""), DR.Try("Descricao", ""), DR.Try("DescricaoAlternativa", ""), DR.Try("ReportAtivo", False), LGrupos))
            Next

            Return Ret
        End Function

        ''' <summary>Obtem a listagem de Reports do respetivo Grupo</summary>
        Public Function GetReportsDoGrupo(ByVal PKGrupo As Integer) As List(Of DTOReport)
            ' Zero means no group filter: every active report is returned, with its groups filled
            ' in.
            If PKGrupo = 0 Then
                Return GetReports()
            End If

            Dim Ret As New List(Of DTOReport)

            ' Selects only active reports linked to the given group through D_GrupoReportReport,
            ' ordered by Ordem.
            Dim Query As String = "SELECT " & DALContab.Tables.D_Report & ".* "
            Query &= "FROM " & DALContab.Tables.D_Report & " INNER JOIN "
            Query &= DALContab.Tables.D_GrupoReportReport & " ON " & DALContab.D_GrupoReportReport.FK_ReportColumn.QualifiedName & " = " & DALContab.D_Report.PK_ReportColumn.QualifiedName & " "
            Query &= "WHERE (ISNULL(" & DALContab.D_Report.ReportAtivoColumn.QualifiedName & ",0) <> 0) AND (" & DALContab.D_GrupoReportReport.FK_GrupoReportColumn.QualifiedName & " = @PKGrupo) "
            Query &= "ORDER BY " & DALContab.D_Report.OrdemColumn.QualifiedName

            Dim Dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Query, SQL.Parameter("PKGrupo", PKGrupo))

            For Each DR As DataRow In Dt.Rows
                ' Reports built here carry an empty group list; only the zero-key path above fills
                ' in groups.
                Dim LGrupos As New List(Of DTOGrupoReport)
                Dim PKReport As Integer = DR.Try("PK_Report", 0)

                Ret.Add(New DTOReport(PKReport, DR.Try("Codigo", ""), DR.Try("Descricao", ""), DR.Try("DescricaoAlternativa", ""), DR.Try("ReportAtivo", False), LGrupos))
            Next

            Return Ret
        End Function

        ''' <summary>
        ''' Maps each requested report key to its active groups, sorted by CodigoInterno.
        ''' </summary>
        Private Function GetGruposDoReport(ByVal LPKReport As List(Of Integer)) As Dictionary(Of Integer, List(Of DTOGrupoReport))
            Dim Ret As New Dictionary(Of Integer, List(Of DTOGrupoReport))

            ' With no keys there is no query, and the caller gets an empty map.
            If LPKReport.Count = 0 Then Return Ret

            Dim Query As String = "SELECT " & DALContab.D_GrupoReport.PK_GrupoReportColumn.QualifiedName & ", " &
                                            DALContab.D_GrupoReport.GrupoColumn.QualifiedName & ", " &
                                            DALContab.D_GrupoReport.CodigoInternoColumn.QualifiedName & ", "
            Query &= DALContab.D_GrupoReport.GrupoOficialColumn.QualifiedName & ", " &
                                            DALContab.D_GrupoReport.GrupoAtivoColumn.QualifiedName & ", " &
                                            DALContab.D_GrupoReportReport.FK_ReportColumn.QualifiedName & " "
            Query &= "FROM " & DALContab.Tables.D_GrupoReportReport & " INNER JOIN "
            Query &= DALContab.Tables.D_GrupoReport & " ON " & DALContab.D_GrupoReportReport.FK_GrupoReportColumn.QualifiedName & " = " & DALContab.D_GrupoReport.PK_GrupoReportColumn.QualifiedName & " "
            ' UtilService.BuildIN turns the key list into the IN clause. Because the join is on
            ' the positive group key, links removed by DeleteReportGruposReport (which have
            ' negated keys) drop out here.
            Query &= "WHERE (" & DALContab.D_GrupoReportReport.FK_ReportColumn.QualifiedName & " IN " & UtilService.BuildIN(LPKReport, "") & ") AND (ISNULL(" & DALContab.D_GrupoReport.GrupoAtivoColumn.QualifiedName & ",0) <> 0) "

            Dim Dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Query, SQL.EmptyParam)

            For Each PKReport As Integer In LPKReport
                Dim LGrupos As New List(Of DTOGrupoReport)

                ' Rows are split per report in memory with DataTable.Select, so every requested
                ' key gets an entry, which is empty when the report has no active group.
                For Each DR As DataRow In Dt.Select("FK_Report = " & PKReport, "CodigoInterno ASC")
                    LGrupos.Add(New DTOGrupoReport(DR.Try("PK_GrupoReport", 0), DR.Try("Grupo", ""), DR.Try("GrupoOficial", False),
                                           DR.Try("GrupoAtivo", False), DR.Try("CodigoInterno", 0)))
                Next
                ' Guards against duplicate keys in the input, where Add would throw.
                If Not Ret.ContainsKey(PKReport) Then
                    Ret.Add(PKReport, LGrupos)
                End If

            Next

            Return Ret
        End Function

        ''' <summary>
        ''' Only reports present in the current active list are processed. For each one, the
        ''' alternative description is saved when it has changed, and the group links are compared
        ''' with the database. Example: stored groups {1,2,3} and submitted {2,4} lead to a new link
        ''' for 4 and the removal of the links for 1 and 3.
        ''' </summary>
        Public Sub SaveReportsGrupoReports(ByVal LReport As List(Of DTOReport), ByVal UtilizadorLOG As String)
            ' Obtem a lista atual de reports
            Dim LReports As List(Of DTOReport) = GetReports()

            For Each r As DTOReport In LReport
                Dim rik As Integer = r._PKReport

                ' Obtem o correspondente report da lista para obter os grupos associados
                ' Não deverá acontecer fica aqui só para diagnostico em caso de bug!
                Dim ReportInBD As DTOReport = LReports.FirstOrDefault(Function(x) x._PKReport = rik)

                ' Reports that are inactive in the database, or whose keys are unknown, are
                ' skipped without error.
                If ReportInBD Is Nothing Then Continue For

                ' A descrição pode ser alterada

                If Not r._DescricaoAlternativa = ReportInBD._DescricaoAlternativa Then
                    ' Loads the report row by key, changes only DescricaoAlternativa and saves it
                    ' with UtilizadorLOG.
                    Dim d As New DALContab.D_Report(rik)
                    d.DescricaoAlternativa = r._DescricaoAlternativa
                    d.Save(UtilizadorLOG)
                End If

                ' Obter os grupos associados - lista de PKGrupos para eliminar
                Dim LPKGruposInBD As List(Of Integer) =
                    ReportInBD._ListaGrupos.Distinct(Function(x) x._PKGrupo).ToList

                ' Every submitted group is added here, new or not, so the Except below keeps only
                ' the groups the caller dropped.
                Dim LPKGruposSaved As New List(Of Integer)

                ' Gravar os que não estavam associados:
                For Each grupo As DTOGrupoReport In r._ListaGrupos
                    Dim PKGrupo As Integer = grupo._PKGrupo

                    If Not LPKGruposInBD.Contains(PKGrupo) Then
                        Dim o As New DALContab.D_GrupoReportReport
                        o.FK_Report = rik
                        o.FK_GrupoReport = PKGrupo
                        o.Save(UtilizadorLOG)
                    End If

                    LPKGruposSaved.Add(PKGrupo)
                Next

                ' Elimina os que tem que ser removidos
                Dim LPKtoRemove As List(Of Integer) = LPKGruposInBD.Except(LPKGruposSaved).ToList

                If LPKtoRemove.Count > 0 Then
                    DeleteReportGruposReport(rik, LPKtoRemove, UtilizadorLOG)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Removal is a soft delete: each link row stays in place, but both foreign keys are
        ''' negated and DeletedOn/DeletedBy are set. For example, report 7 and group 3 become -7 and
        ''' -3, so later lookups with positive keys ignore the row.
        ''' </summary>
        Private Sub DeleteReportGruposReport(ByVal PKReport As Integer, ByVal LGruposRemover As List(Of Integer), ByVal UtilizadorLOG As String)
            Dim Sql As String = ""

            For Each PKGrupo As Integer In LGruposRemover
                Dim PKGrupoReportReport As Integer = GETPKReportGrupoReport(PKReport, PKGrupo)

                ' A result of 0 means no matching link row exists, so there is nothing to delete
                ' for that group.
                If PKGrupoReportReport = 0 Then Continue For

                Dim Obj As New DALContab.D_GrupoReportReport(PKGrupoReportReport)

                Obj.FK_GrupoReport = -1 * Obj.FK_GrupoReport
                Obj.FK_Report = -1 * Obj.FK_Report
                Obj.DeletedOn = Date.Now
                Obj.DeletedBy = UtilizadorLOG
                Obj.Save(UtilizadorLOG)
            Next
        End Sub
        ''' <summary>
        ''' Returns the key of the link row for this report and group, the first one if there are
        ''' several, or 0 when none exists.
        ''' </summary>
        Private Function GETPKReportGrupoReport(ByVal FKReport As Integer, ByVal FKGrupo As Integer) As Integer
            Dim Query As String = "SELECT " & DALContab.D_GrupoReportReport.PK_GrupoReportReportColumn.QualifiedName & " "

            Query &= "FROM " & DALContab.Tables.D_GrupoReportReport & " "
            Query &= "WHERE (" & DALContab.D_GrupoReportReport.FK_ReportColumn.QualifiedName & " = @FKReport) AND (" & DALContab.D_GrupoReportReport.FK_GrupoReportColumn.QualifiedName & " = @FKGrupo) "
            Query &= "GROUP BY " & DALContab.D_GrupoReportReport.PK_GrupoReportReportColumn.QualifiedName & " "

            Dim Dt As DataTable = SQL.Q(
                SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
                Query,
                SQL.Parameter("FKReport", FKReport),
                New SqlParameter() {SQL.Parameter("FKGrupo", FKGrupo)}
            )

            If Dt.Rows.Count > 0 Then
                Return Dt.Rows(0).Try("PK_GrupoReportReport", 0)
            Else
                Return 0
            End If

        End Function
    End Class
End Namespace
