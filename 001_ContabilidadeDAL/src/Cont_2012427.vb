' Creates the D_PortalBASE and D_ASEContaSetorEscola tables, then registers report C088 and links
' it to report group 4 in the Contabilidade database. InsertReport adds the D_Report row and
' UpdateStatusReport adds the D_GrupoReportReport link. Each looks its keys up again by code and
' writes only when its row is missing, so a rerun inserts no duplicates. The order matters, since
' the link step exits when the report key is not found.
Imports System.Data
Imports System.Data.SqlClient
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012427
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.427"
    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        Dim _ListColunas As New Dictionary(Of String, String)
        _ListColunas.Add("FK_Escola", "INT")
        _ListColunas.Add("AnoEconomico", "INT")
        _ListColunas.Add("IdProcedimento", "BIGINT")
        _ListColunas.Add("IdEncargo", "INT")
        _ListColunas.Add("RegistoDoASE", "BIT")
        _ListColunas.Add("IdRelacao", "INT")
        _ListColunas.Add("Mes", "INT")
        CriaTabela("D_PortalBASE", _ListColunas, "")
        ' Clear reuses the same map, so the second table gets only the three columns added after
        ' this point.
        _ListColunas.Clear()

        _ListColunas.Add("AnoLetivo", "INT")
        _ListColunas.Add("Conta", "VARCHAR(50)")
        _ListColunas.Add("Fk_EscolaAgrup", "INT")
        CriaTabela("D_ASEContaSetorEscola", _ListColunas, "")

        ' Runs first. When group 4 is missing it writes nothing, and the link step then exits as
        ' well.
        InsertReport(4, "C088", "Plano de contas da contabilidade de gestão - classe 9", 526)
        UpdateStatusReport(4, "C088")

    End Sub
    ''' <summary>
    ''' Resolves the group and report keys by their codes. A missing row or a zero from Try leaves
    ''' the key at 0, which ends the method without writing.
    ''' </summary>
    Private Sub UpdateStatusReport(ByVal CodigoGrupo As Integer, ByVal CodigoReport As String)
        Dim _Sql As String = ""
        Dim dtResult As New DataTable
        Dim _FKGrupoReport As Integer = 0
        Dim _FKReport As Integer = 0

        _Sql = "SELECT PK_GrupoReport FROM D_GrupoReport WHERE (CodigoInterno = " & CodigoGrupo & ") "
        dtResult = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, _Sql, SQL.EmptyParam)
        If dtResult.Rows.Count > 0 Then
            _FKGrupoReport = dtResult.Rows(0).Try("PK_GrupoReport", 0)
        End If

        ' Single quotes in the code are doubled so the value stays inside the SQL string literal.
        _Sql = "SELECT PK_Report FROM D_Report WHERE (Codigo = '" & Replace(CodigoReport, "'", "''") & "') "
        dtResult = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, _Sql, SQL.EmptyParam)
        If dtResult.Rows.Count > 0 Then
            _FKReport = dtResult.Rows(0).Try("PK_Report", 0)
        End If

        If _FKGrupoReport = 0 OrElse _FKReport = 0 Then Exit Sub

        _Sql = "SELECT PK_GrupoReportReport "
        _Sql &= "FROM D_GrupoReportReport "
        _Sql &= "WHERE (FK_GrupoReport = " & _FKGrupoReport & ") AND (FK_Report = " & _FKReport & ") "
        _Sql &= "GROUP BY PK_GrupoReportReport "
        dtResult = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, _Sql, SQL.EmptyParam)
        If dtResult.Rows.Count > 0 Then Exit Sub

        _Sql = "INSERT INTO D_GrupoReportReport (FK_GrupoReport, FK_Report, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
        ' The log tag is stored as CreatedBy and ModifiedBy, marking the rows written by this
        ' step.
        _Sql &= "VALUES (" & _FKGrupoReport & ", " & _FKReport & ", GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "')"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, _Sql, SQL.EmptyParam)

    End Sub

    ''' <summary>
    ''' Unlike UpdateStatusReport, it stops as soon as the group is missing. It also stops when a
    ''' report with this code already exists, so an existing report keeps its description and order.
    ''' </summary>
    Private Sub InsertReport(ByVal CodigoGrupo As Integer, ByVal CodigoReport As String, ByVal DescricaoReport As String, ByVal Ordem As Integer)
        Dim _Sql As String = ""
        Dim dtResult As New DataTable
        Dim _FKGrupoReport As Integer = 0
        Dim _FKReport As Integer = 0

        _Sql = "SELECT PK_GrupoReport FROM D_GrupoReport WHERE (CodigoInterno = " & CodigoGrupo & ") "
        dtResult = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, _Sql, SQL.EmptyParam)
        If dtResult.Rows.Count > 0 Then
            _FKGrupoReport = dtResult.Rows(0).Try("PK_GrupoReport", 0)
        End If

        If _FKGrupoReport = 0 Then Exit Sub

        _Sql = "SELECT PK_Report FROM D_Report WHERE (Codigo = '" & Replace(CodigoReport, "'", "''") & "') "
        dtResult = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, _Sql, SQL.EmptyParam)
        If dtResult.Rows.Count > 0 Then
            _FKReport = dtResult.Rows(0).Try("PK_Report", 0)
        End If

        If _FKReport <> 0 Then Exit Sub

        _Sql = "INSERT INTO D_Report (Codigo, Descricao, DescricaoAlternativa, ReportAtivo, Ordem, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
        ' The description is written to both Descricao and DescricaoAlternativa, and the report is
        ' stored as active (ReportAtivo = 1) with the given order, 526 for C088.
        _Sql &= "VALUES ('" & Replace(CodigoReport, "'", "''") & "', '" & Replace(DescricaoReport, "'", "''") & "', '" & Replace(DescricaoReport, "'", "''") & "', 1, " & Ordem & ", GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "')"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, _Sql, SQL.EmptyParam)

    End Sub

#Region "Metodos de Update"
    Public Overrides Function Version() As String
        Return "2012.427"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2019, 9, 26, 17, 20, 0)
        End Get
    End Property

    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
#End Region
End Class
