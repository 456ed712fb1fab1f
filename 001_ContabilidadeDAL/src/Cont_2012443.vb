' Registers report 'SAS10' with description 'Mapa Análise Financeira (7A)' and order 740, then
' links it to the report group whose internal code is 2. InsertReport must run first, because
' UpdateStatusReport returns without linking when the report row does not exist yet. Both steps
' check before writing, so running the update again adds neither a second report nor a second
' group link.
Imports MilaLia.Core.SQL
Imports MilaLia.Core.Extensions.Data

Class Cont_2012443
	Inherits AtualizacaoHelper
	Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.443"
    Public Overrides Sub ChildRun(pkEscola As Integer)

        'Estes relatorios sao disponibilizados a todas as escolas
        InsertReport(2, "SAS10", "Mapa Análise Financeira (7A)", 740)
        UpdateStatusReport(2, "SAS10")

    End Sub

    ''' <summary>
    ''' Creates the D_Report row only when the group with internal code CodigoGrupo exists and no
    ''' report already has code CodigoReport. The inserted row holds no group key, and the
    ''' description is stored as both Descricao and DescricaoAlternativa.
    ''' </summary>
    Private Sub InsertReport(CodigoGrupo As Integer, CodigoReport As String, DescricaoReport As String, Ordem As Integer)

        Dim _sql As String = ""
        Dim _dt As New DataTable
        Dim _PK_GrupoReport As Integer = 0
        Dim _PK_Report As Integer = 0

        _sql = "SELECT PK_GrupoReport FROM D_GrupoReport WHERE (CodigoInterno = " & CodigoGrupo & ") "
        _dt = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, _sql, EmptyParam)
        ' Only the first matching row is read, and a NULL key is read as 0 and treated like a
        ' missing group.
        If _dt.Rows.Count > 0 Then _PK_GrupoReport = _dt.Rows(0).Try("PK_GrupoReport", 0)

        If _PK_GrupoReport = 0 Then Exit Sub '--Erro sem codigo do report assoc.

        ' Single quotes are doubled so a code containing one stays inside the SQL literal; for
        ' example, O'X becomes 'O''X'.
        _sql = "SELECT PK_Report FROM D_Report WHERE (Codigo = '" & Replace(CodigoReport, "'", "''") & "') "
        _dt = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, _sql, EmptyParam)
        If _dt.Rows.Count > 0 Then _PK_Report = _dt.Rows(0).Try("PK_Report", 0)

        If _PK_Report <> 0 Then Exit Sub '--Report já existe

        _sql = "INSERT INTO D_Report (Codigo, Descricao, DescricaoAlternativa, ReportAtivo, Ordem, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
        _sql &= "VALUES ('" & Replace(CodigoReport, "'", "''") & "', '" & Replace(DescricaoReport, "'", "''") & "', '" & Replace(DescricaoReport, "'", "''") & "', 1, " & Ordem & ", GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "')"

        X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, _sql, EmptyParam)

    End Sub

    ''' <summary>
    ''' Links an existing report to an existing group in D_GrupoReportReport. Both keys are resolved
    ''' again from their codes, and the method stops when either key is 0 or the pair is already
    ''' linked.
    ''' </summary>
    Private Sub UpdateStatusReport(CodigoGrupo As Integer, CodigoReport As String)

        Dim _sql As String = ""
        Dim _dt As New DataTable
        Dim _PK_GrupoReport As Integer = 0
        Dim _PK_Report As Integer = 0

        _sql = "SELECT PK_GrupoReport FROM D_GrupoReport WHERE (CodigoInterno = " & CodigoGrupo & ") "
        _dt = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, _sql, EmptyParam)
        If _dt.Rows.Count > 0 Then _PK_GrupoReport = _dt.Rows(0).Try("PK_GrupoReport", 0)

        _sql = "SELECT PK_Report FROM D_Report WHERE (Codigo = '" & Replace(CodigoReport, "'", "''") & "') "
        _dt = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, _sql, EmptyParam)
        If _dt.Rows.Count > 0 Then _PK_Report = _dt.Rows(0).Try("PK_Report", 0)

        If _PK_GrupoReport = 0 OrElse _PK_Report = 0 Then Exit Sub '--Erro sem codigo do report assoc.

        _sql = "SELECT PK_GrupoReportReport "
        _sql &= "FROM D_GrupoReportReport "
        _sql &= "WHERE (FK_GrupoReport = " & _PK_GrupoReport & ") AND (FK_Report = " & _PK_Report & ") "
        _sql &= "GROUP BY PK_GrupoReportReport "

        _dt = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, _sql, EmptyParam)
        If _dt.Rows.Count > 0 Then Exit Sub '--Ja esta associado ao mapa

        _sql = "INSERT INTO D_GrupoReportReport (FK_GrupoReport, FK_Report, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
        _sql &= "VALUES (" & _PK_GrupoReport & ", " & _PK_Report & ", GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "')"

        X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, _sql, EmptyParam)

    End Sub

    Public Overrides Function Version() As String
		Return "2012.443"
	End Function

	Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
		Get
			Return New Date(2020, 2, 19, 11, 0, 0)
		End Get
	End Property

	Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
		MotherRun(pkEscola)
    End Sub


End Class
