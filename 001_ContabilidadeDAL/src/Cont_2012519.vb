' Adds a flag column to D_Configuracao and gives the accounting menu-access model a
' Municipio-Despesas profile cloned from the Municipio profile's menu entries. The model is a JSON
' list stored in one row of the Ident database. It is read, extended in memory, and written back
' only when something was added. CriaNovoTipoUtilizadorPrograma registers the same profile name in
' the users database before the clones are added. Each step checks for existing data first, so
' rerunning adds no duplicates.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports System.Web.Script.Serialization
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DAL
Imports ServiceStack.Text


Friend Class Cont_2012519
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.519"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        CriaCampo("PermiteAcessoMunicipio", "D_Configuracao", "BIT NULL", "0")

        Dim SqlText = "SELECT Model FROM _ModelPressistence WHERE Pk_ModelPressistence='ConfigMenuContabilidade'"
        Dim dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, SqlText, SQL.EmptyParam)

        ' Without the stored model row there is nothing to extend, so neither the profile nor the
        ' clones are created.
        If dt.Rows.Count > 0 Then

            Dim Menus = DataRows.Try(Of String)(dt.Rows(0), "Model", "")
            Dim ListOP = JsonSerializer.DeserializeFromString(Of List(Of configuracaodeAcesso))(Menus)
            Dim Alterou As Boolean = False

            'Alterações dos Perfis
            Dim ListComp = ListOP.FindAll(Function(x) x.NomePerfil.ToUpper() = "MUNICIPIO")

            'Cria os perfis de acesso na Ident
            If Not ListOP.Exists(Function(x) x.NomePerfil.ToUpper() = "MUNICIPIO-DESPESAS") Then
                ' Profile names are compared in upper case here and in the users database, so an
                ' existing entry with different casing counts as present.
                CriaNovoTipoUtilizadorPrograma("Municipio-Despesas")

                ' FindAll returned ListComp as a separate list, so adding to ListOP inside this
                ' loop does not disturb the enumeration.
                For Each Elem In ListComp
                    ListOP.Add(New configuracaodeAcesso(Elem.IdSubMenu, Elem.DescSubMenu, Elem.FkMenuPai, Elem.DescMenuPai, "Municipio-Despesas", False, False, False, False, Elem.CodigoMenuSub))
                Next

                Alterou = True
            End If


            If Alterou Then
                'Cria o novo modelo
                Dim newModel = JsonSerializer.SerializeToString(Of List(Of configuracaodeAcesso))(ListOP)

                'Update de BD
                SqlText = "UPDATE _ModelPressistence SET Model=@Model WHERE Pk_ModelPressistence='ConfigMenuContabilidade'"
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, SqlText, SQL.Parameter("Model", newModel))

            End If

        End If

    End Sub


    ''' <summary>
    ''' Creates the named profile for the application whose upper-cased name matches the query
    ''' constant, then registers a manual-profile row for it; it does nothing if the profile already
    ''' exists or the application is not found.
    ''' </summary>
    Public Sub CriaNovoTipoUtilizadorPrograma(Nome As String)

        'Não existe para a aplicação então vamos criar
        Dim cn = SubSonicHelper.ConnString.SubsonicProviderHelpers.BuildConnectionUtilizadores()

        Dim SqlText As String
        SqlText = "SELECT PK_PerfilDaAplicacao "
        SqlText &= "FROM Aplicacao INNER JOIN PerfilDaAplicacao ON Aplicacao.PK_Aplicacao = PerfilDaAplicacao.FK_Aplicacao "
        SqlText &= "WHERE ({ fn UCASE(Aplicacao.Nome) } = 'CYBELIOILIDADE') AND ({ fn UCASE(PerfilDaAplicacao.Nome) } = @Nome) "
        SqlText &= "GROUP BY PK_PerfilDaAplicacao "

        Dim dt = SQL.Q(cn, SqlText, SQL.Parameter("Nome", UCase(Nome)))

        ' Both sides are upper-cased, so the existence check ignores case, even though the insert
        ' below keeps the caller's casing.
        If dt.Rows.Count = 0 Then
            'Vamos buscar o perfil da aplicação
            SqlText = "SELECT PK_Aplicacao "
            SqlText &= "FROM Aplicacao "
            SqlText &= "WHERE ({ fn UCASE(Aplicacao.Nome) } = 'CYBELIOILIDADE') "
            SqlText &= "GROUP BY PK_Aplicacao "

            Dim dt2 = SQL.Q(cn, SqlText, SQL.EmptyParam)

            ' No application row, or a null key, leaves nothing to attach the profile to, so the
            ' method returns silently.
            If dt2.Rows.Count = 0 Then Exit Sub
            If dt2.Rows(0).Item(0) Is DBNull.Value Then Exit Sub

            Dim PK_Aplicacao As Integer
            PK_Aplicacao = dt2.Rows(0).Item(0)

            SqlText = "INSERT INTO PerfilDaAplicacao (Nome, FK_Aplicacao) VALUES (@Nome, " & PK_Aplicacao & ") "
            SQL.X(cn, SqlText, SQL.Parameter("Nome", Nome))

            'Agora cria o manual
            SqlText = "SELECT PK_PerfilDaAplicacao "
            SqlText &= "FROM PerfilDaAplicacao "
            SqlText &= "WHERE Nome = @Nome and FK_Aplicacao = " & PK_Aplicacao

            ' The new key is read back by name and application; if several rows match, the first
            ' one is used.
            Dim dt3 = SQL.Q(cn, SqlText, SQL.Parameter("Nome", Nome))

            If dt3.Rows.Count = 0 Then Exit Sub
            If dt3.Rows(0).Item(0) Is DBNull.Value Then Exit Sub

            Dim PK_PerfilDaAplicacao As Integer
            PK_PerfilDaAplicacao = dt3.Rows(0).Item(0)

            SqlText = "INSERT INTO PerfisManuais (FK_PerfilDaAplicacao) VALUES (" & PK_PerfilDaAplicacao & ") "
            SQL.X(cn, SqlText, SQL.EmptyParam)

        End If

    End Sub

    Public Overrides Function Version() As String
        Return "2012.519"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2022, 10, 24, 17, 40, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
