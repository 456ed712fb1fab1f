' Registers report C090 under report group 4 and links them, using the same check-then-insert pair
' of helpers as the report steps elsewhere. It then marks sector availability rows as available in
' the InovarAse database. The report helpers only write when the looked-up keys show the row is
' absent. InsertReport must precede UpdateStatusReport because linking needs the report key. The
' availability update touches only rows of a fixed year whose sector has subsector 10#04 or 10#08.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012428
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.428"
    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        ' Runs first so that the report key exists when UpdateStatusReport looks it up.
        InsertReport(4, "C090", "Receitas", 530)
        UpdateStatusReport(4, "C090")

        Try
            Dim strSQL As String
            ' The LEFT(ModifiedBy,14) test skips any row whose ModifiedBy starts with 'Atualizacao
            ' 20', which includes rows stamped by this step, so a rerun leaves already-updated
            ' rows untouched. Rows with a NULL ModifiedBy also fail the <> test and are left
            ' alone.
            strSQL = "UPDATE E_DisponibilidadeSectorAnoEconomico " & _
                "SET disponivel=1," & _
                    "ModifiedOn=GETDATE()," & _
                    "ModifiedBy='" & _LogVersao & "' " & _
                "WHERE AnoEconomico=2019 " & _
                    "AND LEFT(E_DisponibilidadeSectorAnoEconomico.ModifiedBy,14)<>'Atualizacao 20' " & _
                    "AND FK_Sector IN " & _
                        "(SELECT PK_Sector FROM E_Sector WHERE subsector IN('10#04','10#08'))"
            ' This statement targets the InovarAse connection, unlike the report helpers, which
            ' use Contabilidade.
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, strSQL, SQL.EmptyParam)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Needs both keys to be non-zero. A group or report that cannot be found, or an existing link
    ''' for the pair, ends the method with no write.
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


        ' Doubling single quotes keeps the code inside the SQL literal.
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
        _Sql &= "VALUES (" & _FKGrupoReport & ", " & _FKReport & ", GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "')"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, _Sql, SQL.EmptyParam)

    End Sub

    ''' <summary>
    ''' Returns early when group 4 is absent or when a report with this code already exists, so an
    ''' existing row keeps its description and Ordem. Otherwise it inserts the report as active,
    ''' with the description in both description columns.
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
        _Sql &= "VALUES ('" & Replace(CodigoReport, "'", "''") & "', '" & Replace(DescricaoReport, "'", "''") & "', '" & Replace(DescricaoReport, "'", "''") & "', 1, " & Ordem & ", GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "')"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, _Sql, SQL.EmptyParam)

    End Sub

#Region "Metodos de Update"
    Public Overrides Function Version() As String
        Return "2012.428"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2019, 10, 8, 18, 25, 0)
        End Get
    End Property

    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
#End Region
End Class
