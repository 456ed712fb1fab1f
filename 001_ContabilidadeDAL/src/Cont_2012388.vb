' Adds three reports to D_Report and links ten report codes to the report group whose
' CodigoInterno is 3. Both helpers look up primary keys by code first and write only when the
' needed rows exist and the target row does not, so running the update again inserts nothing
' twice. InsertReport runs first so that C060a, C068a and C081 exist when UpdateStatusReport links
' them.
Option Explicit On

Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Friend Class Cont_2012388
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.388"
    Public Overrides Sub ChildRun(pkEscola As Integer)

        ' These inserts must come before the link calls below. Otherwise the new codes would not
        ' be found and their links would be skipped.
        InsertReport(3, "C060a", "Demonstração de execução orçamental da despesa (Pessoal)", 435)
        InsertReport(3, "C068a", "Alterações orçamentais (Pessoal)", 515)
        InsertReport(3, "C081", "Tribunal de contas", 525)
        ' Codes that already belong to the group are left as they are. Only missing links are
        ' added.
        UpdateStatusReport(3, "C016")
        UpdateStatusReport(3, "C060")
        UpdateStatusReport(3, "C060a")
        UpdateStatusReport(3, "C062")
        UpdateStatusReport(3, "C066")
        UpdateStatusReport(3, "C067")
        UpdateStatusReport(3, "C068")
        UpdateStatusReport(3, "C068a")
        UpdateStatusReport(3, "C069")
        UpdateStatusReport(3, "C081")

    End Sub

    ''' <summary>
    ''' Resolves the group key from its CodigoInterno and the report key from its Codigo, then
    ''' inserts a D_GrupoReportReport row joining them. Nothing is written if either key is missing
    ''' or the pair is already linked.
    ''' </summary>
    Private Sub UpdateStatusReport(CodigoGrupo As Integer, CodigoReport As String)

        Dim sSQL As String
        Dim dtReportGrupo As DataTable
        Dim dtReport As DataTable

        Dim PK_GrupoReport As Integer = 0
        Dim PK_Report As Integer = 0

        sSQL = "SELECT PK_GrupoReport FROM D_GrupoReport WHERE (CodigoInterno = " & CodigoGrupo & ") "
        dtReportGrupo = SQL.Q(Contabilidade, sSQL, SQL.EmptyParam)

        If dtReportGrupo.Rows.Count > 0 Then
            ' When the column value cannot be read, the lookup falls back to 0, and 0 then means
            ' "not found".
            PK_GrupoReport = dtReportGrupo.Rows(0).Try("PK_GrupoReport", 0)
        End If

        sSQL = "SELECT PK_Report FROM D_Report WHERE (Codigo = '" & CodigoReport & "') "
        dtReport = SQL.Q(Contabilidade, sSQL, SQL.EmptyParam)

        If dtReport.Rows.Count > 0 Then PK_Report = dtReport.Rows(0).Try("PK_Report", 0)


        ' If the group or the report does not exist, no link is written, so no half-resolved pair
        ' is inserted.
        If PK_GrupoReport = 0 OrElse PK_Report = 0 Then Return

        sSQL = "SELECT PK_GrupoReportReport "
        sSQL &= "FROM D_GrupoReportReport "
        sSQL &= "WHERE (FK_GrupoReport = " & PK_GrupoReport & ") AND (FK_Report = " & PK_Report & ") "
        ' The GROUP BY does not change the result. Only whether any row comes back matters.
        sSQL &= "GROUP BY PK_GrupoReportReport "

        dtReport = SQL.Q(Contabilidade, sSQL, SQL.EmptyParam)

        ' An existing link ends the method, which keeps repeated runs from adding duplicate rows.
        If dtReport.Rows.Count > 0 Then Return

        sSQL = "INSERT INTO D_GrupoReportReport (FK_GrupoReport, FK_Report, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
        sSQL &= "VALUES (" & PK_GrupoReport & ", " & PK_Report & ", GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "')"

        SQL.X(Contabilidade, sSQL, SQL.EmptyParam)

    End Sub

    ''' <summary>
    ''' Adds an active report (ReportAtivo = 1) whose description is used for both Descricao and
    ''' DescricaoAlternativa, with Ordem taken as given.
    ''' </summary>
    Private Sub InsertReport(CodigoGrupo As Integer, CodigoReport As String, DescricaoReport As String, Ordem As Integer)

        Dim sSQL As String

        Dim dtReportGrupo As DataTable
        Dim dtReport As DataTable

        Dim PK_GrupoReport As Integer = 0
        Dim PK_Report As Integer = 0

        sSQL = "SELECT PK_GrupoReport FROM D_GrupoReport WHERE (CodigoInterno = " & CodigoGrupo & ") "
        dtReportGrupo = SQL.Q(Contabilidade, sSQL, SQL.EmptyParam)

        If dtReportGrupo.Rows.Count > 0 Then
            PK_GrupoReport = dtReportGrupo.Rows(0).Try("PK_GrupoReport", 0)
        End If

        ' The new report row does not reference the group. Even so, no report is inserted when
        ' group 3 is missing.
        If PK_GrupoReport = 0 Then Return

        sSQL = "SELECT PK_Report FROM D_Report WHERE (Codigo = '" & CodigoReport & "') "
        dtReport = SQL.Q(Contabilidade, sSQL, SQL.EmptyParam)

        If dtReport.Rows.Count > 0 Then PK_Report = dtReport.Rows(0).Try("PK_Report", 0)


        ' If the code is already present, the method stops. The existing description and Ordem are
        ' not updated.
        If PK_Report <> 0 Then Return

        sSQL = "INSERT INTO D_Report (Codigo, Descricao, DescricaoAlternativa, ReportAtivo, Ordem, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
        sSQL &= "VALUES ('" & CodigoReport & "', '" & DescricaoReport & "', '" & DescricaoReport & "', 1, " & Ordem & ", GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "')"
        SQL.X(Contabilidade, sSQL, SQL.EmptyParam)

    End Sub

    Public Overrides Function Version() As String

        Return "2012.388"

    End Function

    Public ReadOnly Property CreatedOn() As Date Implements IUpdateBD.CreatedOn
        Get
            Return #2/18/2019 2:16:00 PM#
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
