' Sets up report grouping in four steps: three tables for groups, reports and the links between
' them, then four fixed groups, then the report list, then its group links through
' UpdateReportsHelper. Groups are seeded only when D_GrupoReport is empty, so a rerun keeps
' existing groups. The associations pass the numbers 1 and 2, which are the CodigoInterno values
' given to Diário and Conselho Administrativo in the seed.
Imports MilaLia.Core
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeDAL.DAL

Class Cont_2012358
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.358"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        Dim Campos As New Dictionary(Of String, String)

        Campos.Add("Grupo", "VARCHAR(100)")
        Campos.Add("CodigoInterno", "INT")
        Campos.Add("GrupoOficial", "BIT")
        Campos.Add("GrupoAtivo", "BIT")
        UtilService.CriaTabela("D_GrupoReport", Campos, "PK_GrupoReport")
        ' A new dictionary per table, so the next table starts with no columns from the previous
        ' one.
        Campos = New Dictionary(Of String, String)

        Campos.Add("Codigo", "VARCHAR(50)")
        Campos.Add("Descricao", "VARCHAR(255)")
        Campos.Add("DescricaoAlternativa", "VARCHAR(255)")
        Campos.Add("ReportAtivo", "BIT")
        Campos.Add("Ordem", "INT")
        UtilService.CriaTabela("D_Report", Campos, "PK_Report")
        Campos = New Dictionary(Of String, String)

        Campos.Add("FK_GrupoReport", "INT")
        Campos.Add("FK_Report", "INT")
        UtilService.CriaTabela("D_GrupoReportReport", Campos, "PK_GrupoReportReport")

        ' Any row at all counts as already seeded; the check does not look at which groups exist.
        Dim query As String = "SELECT PK_GrupoReport FROM D_GrupoReport GROUP BY PK_GrupoReport"
        Dim dtCheck = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

        If dtCheck.Rows.Count = 0 Then

            ' Four inserts sent as one batch. CodigoInterno runs 1 to 4, and both the Created and
            ' Modified stamps carry _LogVersao.
            query = "INSERT INTO D_GrupoReport (Grupo, CodigoInterno, GrupoOficial, GrupoAtivo, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES ('Diário', 1, 1, 1, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "'); "
            query &= "INSERT INTO D_GrupoReport (Grupo, CodigoInterno, GrupoOficial, GrupoAtivo, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES ('Conselho Administrativo', 2, 1, 1, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "'); "
            query &= "INSERT INTO D_GrupoReport (Grupo, CodigoInterno, GrupoOficial, GrupoAtivo, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES ('Conta de Gerência', 3, 1, 1, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "'); "
            query &= "INSERT INTO D_GrupoReport (Grupo, CodigoInterno, GrupoOficial, GrupoAtivo, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES ('Outro', 4, 1, 1, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "'); "
            SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.EmptyParam)

        End If

        Dim helper As New UpdateReportsHelper

        ' Called before the associations that name report codes.
        helper.InsertListagemReports(_LogVersao)

        'diário
        helper.AssociateReportToGrupo("C005", 1, _LogVersao)
        helper.AssociateReportToGrupo("C022", 1, _LogVersao)
        helper.AssociateReportToGrupo("C022c", 1, _LogVersao)
        helper.AssociateReportToGrupo("POCE038", 1, _LogVersao)

        'conselho administrativo
        helper.AssociateReportToGrupo("C015", 2, _LogVersao)
        helper.AssociateReportToGrupo("C048", 2, _LogVersao)
        helper.AssociateReportToGrupo("POCE002", 2, _LogVersao)
        helper.AssociateReportToGrupo("C059", 2, _LogVersao)
        helper.AssociateReportToGrupo("C060", 2, _LogVersao)
        helper.AssociateReportToGrupo("C054", 2, _LogVersao)
        helper.AssociateReportToGrupo("C037", 2, _LogVersao)
        helper.AssociateReportToGrupo("C012", 2, _LogVersao)
        helper.AssociateReportToGrupo("C044b", 2, _LogVersao)
        helper.AssociateReportToGrupo("C044c", 2, _LogVersao)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.358"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2018, 10, 12, 9, 5, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
