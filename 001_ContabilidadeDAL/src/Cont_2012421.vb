' Update step 2012.421 registers report C058 through InsertReport. InsertReport adds a D_Report
' row only when no row with that Codigo exists yet, so rerunning the step inserts nothing new. A
' group code of 0 skips the group lookup. A nonzero group code must resolve to a D_GrupoReport
' row, or the method returns before inserting.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Class Cont_2012421
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.421"

    Public Overrides Sub ChildRun(pkEscola As Integer)
        ' Novos Reports

        InsertReport(0, "C058", "Ficha Histórico do Produto", 415)

    End Sub

    Private Sub InsertReport(CodigoGrupo As Integer, CodigoReport As String, DescricaoReport As String, Ordem As Integer)
        Dim StrSql As String = ""
        Dim Dt As New DataTable
        Dim PkgrupoReport As Integer = 0
        Dim PkReport As Integer = 0

        ' With CodigoGrupo 0, as in the single call above, no D_GrupoReport query is made.
        If CodigoGrupo <> 0 Then
            StrSql = "SELECT PK_GrupoReport FROM D_GrupoReport WHERE (CodigoInterno = " & CodigoGrupo & ") "

            Dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)

            If Dt.Rows.Count > 0 Then
                PkgrupoReport = DataRows.Try(Dt.Rows(0), "PK_GrupoReport", 0)
            End If

            If PkgrupoReport = 0 Then
                'O grupo de reports tem de existir!
                Exit Sub
            End If
        End If

        ' Single quotes are doubled, so a code such as O'X becomes O''X inside the SQL literal.
        StrSql = "SELECT PK_Report FROM D_Report WHERE (Codigo = '" + Replace(CodigoReport, "'", "''") + "') "

        Dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)

        If Dt.Rows.Count > 0 Then
            PkReport = DataRows.Try(Dt.Rows(0), "PK_Report", 0)
        End If

        ' A PK_Report of 0, whether from no row or from DataRows.Try's default, counts as absent
        ' and lets the insert go ahead.
        If PkReport <> 0 Then
            'O report já existe
            Exit Sub
        End If
        StrSql = "INSERT INTO D_Report " +
                 "(Codigo, Descricao, DescricaoAlternativa, ReportAtivo, Ordem, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
        ' Descricao and DescricaoAlternativa both receive DescricaoReport. ReportAtivo is 1, Ordem
        ' is written as a bare number (415 here), and the created and modified stamps both use
        ' GETDATE() and _LogVersao.
        StrSql += "VALUES ('" & Replace(CodigoReport, "'", "''") & "', '" & Replace(DescricaoReport, "'", "''") & "', '" & Replace(DescricaoReport, "'", "''") & "', 1, " & Ordem & ", GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "')"

        SQL.X(SubsonicProviderHelpers.Contabilidade, StrSql, SQL.EmptyParam)
    End Sub
    Public Overrides Function Version() As String
        Return "2012.421"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2019, 08, 28, 15, 50, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
