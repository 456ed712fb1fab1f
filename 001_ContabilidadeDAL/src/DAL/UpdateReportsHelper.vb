' Seeds report data in the accounting database. One method inserts the reports listed in an
' embedded CSV that are not yet present, and the other links one report to one group by their
' codes. Both look rows up by code before writing and insert only what is missing, so a repeated
' run does not add rows that are already stored.
Imports GalmelioDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Public Class UpdateReportsHelper

        Public Sub InsertListagemReports(ByVal UtilizadorLOG As String)
            ' The embedded text is split into lines on CRLF; each line holds code, description,
            ' active flag and order, separated by semicolons.
            Dim LinhasCSV() As String = Split(EmbededResourceLoader.LoadEmbeddedText("ListaReports.csv", System.Text.Encoding.Default), vbCrLf)
            ' Existing codes are loaded once and then checked in memory for each CSV line.
            Dim Query = "SELECT Codigo FROM D_Report "
            Dim Dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Query, SQL.EmptyParam)
            Dim SqlInsert As String = ""

            For i As Integer = 0 To UBound(LinhasCSV)
                If Trim(LinhasCSV(i)) <> "" Then
                    Dim Linha() As String = Split(LinhasCSV(i), ";")
                    Dim Codigo As String = Replace(Linha(0), "'", "")

                    ' Lines whose code starts with ## are skipped.
                    If Codigo.StartsWith("##") Then Continue For

                    ' Já existe não insere:
                    If Dt.Select("Codigo = '" & Codigo & "'").Length > 0 Then Continue For

                    Dim Descricao As String = Replace(Linha(1), "'", "")
                    ' Quotes are stripped and the text is converted to Integer; a non-numeric
                    ' field throws.
                    Dim Ativo As Integer = Replace(Linha(2), "'", "")
                    Dim Ordem As Integer = Replace(Linha(3), "'", "")

                    ' Descricao fills both Descricao and DescricaoAlternativa. All inserts are
                    ' joined into one batch that runs once at the end and shares the
                    ' @UtilizadorLOG parameter.
                    SqlInsert &= "INSERT INTO D_Report (Codigo, Descricao, DescricaoAlternativa, ReportAtivo, Ordem, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " &
                    "VALUES ('" & Codigo & "', '" & Descricao & "', '" & Descricao & "', " & Ativo & ", " & Ordem & ", GETDATE(), @UtilizadorLOG, GETDATE(), @UtilizadorLOG); "
                End If
            Next

            ' When the file has nothing new, no statement is sent.
            If Trim(SqlInsert) <> "" Then
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlInsert, SQL.Parameter("UtilizadorLOG", UtilizadorLOG))
            End If
        End Sub

        ''' <summary>
        ''' Resolves the group by CodigoInterno and the report by Codigo and returns silently if
        ''' either is not found; it then inserts the link only when one does not already exist.
        ''' </summary>
        Public Sub AssociateReportToGrupo(CodigoReport As String, CodigoInternoGrupo As Integer, UtilizadorLOG As String)
            Dim FKReport As Integer = 0
            Dim FKGrupo As Integer = 0

            Dim Query As String = "SELECT PK_GrupoReport FROM D_GrupoReport WHERE (CodigoInterno = @CodigoInternoGrupo) GROUP BY PK_GrupoReport"
            Dim Dt As DataTable = SQL.Q(
                SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
                Query,
                SQL.Parameter("CodigoInternoGrupo", CodigoInternoGrupo))

            If Dt.Rows.Count <> 0 Then
                FKGrupo = Dt.Rows(0).Try("PK_GrupoReport", 0)
            End If

            If FKGrupo = 0 Then Exit Sub

            Query = "SELECT PK_Report FROM D_Report WHERE (Codigo = @CodigoReport) GROUP BY PK_Report"
            Dt = SQL.Q(
                SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
                Query,
                SQL.Parameter("CodigoReport", CodigoReport))

            If Dt.Rows.Count <> 0 Then
                FKReport = Dt.Rows(0).Try("PK_Report", 0)
            End If

            If FKReport = 0 Then Exit Sub

            Query = "SELECT PK_GrupoReportReport FROM D_GrupoReportReport WHERE (FK_GrupoReport = @PKGrupo) AND (FK_Report = @PKReport) GROUP BY PK_GrupoReportReport"
            Dt = SQL.Q(
                SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
                Query,
                SQL.Parameter("PKGrupo", FKGrupo),
                New SqlClient.SqlParameter() {SQL.Parameter("PKReport", FKReport)})

            ' Links removed by ReportsService have negated keys, so they do not count as existing
            ' here and a new link row is inserted.
            If Dt.Rows.Count = 0 Then
                ' Não existe insere:
                Query = "INSERT INTO D_GrupoReportReport (FK_GrupoReport, FK_Report, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " &
                    "VALUES (" & FKGrupo & ", " & FKReport & ", GETDATE(), @UtilizadorLOG, GETDATE(), @UtilizadorLOG)"
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Query, SQL.Parameter("UtilizadorLOG", UtilizadorLOG))
            End If

        End Sub
    End Class
End Namespace
