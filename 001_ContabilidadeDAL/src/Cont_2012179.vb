' Runs a database update in two parts: it first rescales IVA values in D_IVA on the accounting
' connection, then edits the access list stored as JSON under the key ConfigMenuContabilidade. The
' JSON list is loaded once and changed in memory by two submenu renames and by copies of the
' supervisor entries for two new profiles. It is written back only if the Alterado flag was
' raised. Each new profile is first created in the users database through
' CriaNovoTipoUtilizadorPrograma before its entries are added to the list.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Friend Class Cont_2012179
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)

        ' Runs before the access-list edit and on a different connection; the two steps share no
        ' data.
        CorrigeIVA()

        Dim strSql As String = "SELECT Model FROM _ModelPressistence WHERE Pk_ModelPressistence='ConfigMenuContabilidade'"
        ' No row for this key means there is no stored list, and the whole access-list part is
        ' skipped.
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, strSql, SQL.EmptyParam)
        If dt.Rows.Count > 0 Then
            Dim Model As String = DataRows.Try(dt.Rows(0), "Model", "")
            Dim listaAcessos As List(Of DALDTOs.configuracaodeAcesso) = ServiceStack.Text.JsonSerializer.DeserializeFromString(Of List(Of DALDTOs.configuracaodeAcesso))(Model)

            Dim Alterado As Boolean = False

            ' Both lists are taken before any edit, so one rename cannot feed into the other;
            ' empty lists leave Alterado unchanged.
            Dim listaAcessos_RN = listaAcessos.FindAll(Function(x) x.DescMenuPai = "Movimentos" And x.DescSubMenu = "Relação Necessidades")
            Dim listaAcessos_RNC = listaAcessos.FindAll(Function(x) x.DescMenuPai = "Movimentos" And x.DescSubMenu = "Receitas Não Cobradas")

            'Submenus - RN/Cabimento e Liquidação
            For Each acesso In listaAcessos_RN
                acesso.DescSubMenu = "RN/Cabimento"
                Alterado = True
            Next
            For Each acesso In listaAcessos_RNC
                acesso.DescSubMenu = "Liquidação"
                Alterado = True
            Next

            'Supervisor - Municipio
            Dim listaAcessos_Supervisor = listaAcessos.FindAll(Function(x) x.NomePerfil.ToUpper = "SUPERVISOR")

            ' The supervisor list was captured before any profile is added, so both new profiles
            ' copy only entries whose profile name is SUPERVISOR in any letter case; the existence
            ' test means a rerun finds the Municipio entries and adds nothing.
            If Not listaAcessos.Exists(Function(x) x.NomePerfil.ToUpper = "MUNICIPIO") Then
                CriaNovoTipoUtilizadorPrograma("Municipio")
                For Each acesso In listaAcessos_Supervisor
                    ' Each copy keeps the supervisor's menu identifiers and names and changes only
                    ' the profile name and the four flags, here False, False, False, True.
                    listaAcessos.Add(New DALDTOs.configuracaodeAcesso(acesso.IdSubMenu, acesso.DescSubMenu, acesso.FkMenuPai, acesso.DescMenuPai, "Municipio", False, False, False, True, acesso.CodigoMenuSub))
                Next
                Alterado = True
            End If

            'Contabilidade ASE
            If Not listaAcessos.Exists(Function(x) x.NomePerfil.ToUpper = "CONTABILIDADE ASE") Then
                CriaNovoTipoUtilizadorPrograma("Contabilidade ASE")
                For Each acesso In listaAcessos_Supervisor
                    ' The test uses the new name 'RN/Cabimento', so it relies on the rename loop
                    ' having run first; under Movimentos, Compromissos and RN/Cabimento get True,
                    ' True, True, False and every other entry gets four False values.
                    If acesso.DescMenuPai = "Movimentos" And (acesso.DescSubMenu = "Compromissos" Or acesso.DescSubMenu = "RN/Cabimento") Then
                        listaAcessos.Add(New DALDTOs.configuracaodeAcesso(acesso.IdSubMenu, acesso.DescSubMenu, acesso.FkMenuPai, acesso.DescMenuPai, "Contabilidade ASE", True, True, True, False, acesso.CodigoMenuSub))
                    Else
                        listaAcessos.Add(New DALDTOs.configuracaodeAcesso(acesso.IdSubMenu, acesso.DescSubMenu, acesso.FkMenuPai, acesso.DescMenuPai, "Contabilidade ASE", False, False, False, False, acesso.CodigoMenuSub))
                    End If
                Next
                Alterado = True
            End If

            ' When nothing matched, the stored list is not rewritten.
            If Alterado Then
                'Actualizar modelo
                Model = ServiceStack.Text.JsonSerializer.SerializeToString(listaAcessos)
                ' Single quotes in the JSON are doubled so the whole text stays one SQL string
                ' literal.
                Dim updateSql = "UPDATE _ModelPressistence SET Model='" & Replace(Model, "'", "''") & "' WHERE Pk_ModelPressistence='ConfigMenuContabilidade'"
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, updateSql, SQL.EmptyParam)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Adds a profile for CYBELIOILIDADE in the users database only once. A name match that
    ''' ignores case ends it early, as does a missing or null application key. The new key is read
    ''' back by name and application, then registered in PerfisManuais.
    ''' </summary>
    Public Sub CriaNovoTipoUtilizadorPrograma(ByVal Nome As String)

        Dim conn As String = SubSonicHelper.ConnString.SubsonicProviderHelpers.BuildConnectionUtilizadores()
        ' Quotes are doubled once here and the escaped name is reused in each statement below.
        Dim nomeSql As String = Replace(Nome, "'", "''")

        Dim strSql As String = "SELECT PK_PerfilDaAplicacao "
        strSql += "FROM Aplicacao INNER JOIN PerfilDaAplicacao ON Aplicacao.PK_Aplicacao = PerfilDaAplicacao.FK_Aplicacao "
        strSql += "WHERE ({ fn UCASE(Aplicacao.Nome) } = 'CYBELIOILIDADE') AND ({ fn UCASE(PerfilDaAplicacao.Nome) } = '" & UCase(nomeSql) & "') "
        strSql += "GROUP BY PK_PerfilDaAplicacao "

        Dim dtPerfil As DataTable = SQL.Q(conn, strSql, SQL.EmptyParam)

        If dtPerfil.Rows.Count = 0 Then

            strSql = "SELECT PK_Aplicacao "
            strSql += "FROM Aplicacao "
            strSql += "WHERE ({ fn UCASE(Aplicacao.Nome) } = 'CYBELIOILIDADE') "
            strSql += "GROUP BY PK_Aplicacao "
            Dim dt As DataTable = SQL.Q(conn, strSql, SQL.EmptyParam)
            If dt.Rows.Count = 0 Then Exit Sub
            If dt.Rows(0)(0) Is DBNull.Value Then Exit Sub

            ' Only the first key is used if several applications share the name.
            Dim fk_aplicacao As Integer = dt.Rows(0)(0)

            strSql = "INSERT INTO PerfilDaAplicacao (Nome, FK_Aplicacao) VALUES ('" & nomeSql & "', " & fk_aplicacao & ") "
            SQL.X(conn, strSql, SQL.EmptyParam)

            strSql = "SELECT PK_PerfilDaAplicacao "
            strSql += "FROM PerfilDaAplicacao "
            strSql += "WHERE Nome = '" & nomeSql & "' and FK_Aplicacao = " & fk_aplicacao
            Dim dtPerfilApp As DataTable = SQL.Q(conn, strSql, SQL.EmptyParam)
            If dtPerfilApp.Rows.Count = 0 Then Exit Sub
            If dtPerfilApp.Rows(0)(0) Is DBNull.Value Then Exit Sub

            Dim fk_perfilaplicacao As Integer = dtPerfilApp.Rows(0)(0)

            strSql = "INSERT INTO PerfisManuais (FK_PerfilDaAplicacao) VALUES (" & fk_perfilaplicacao & ") "
            SQL.X(conn, strSql, SQL.EmptyParam)

        End If

    End Sub

    Private Sub CorrigeIVA()

        ' Only values above 1 change, so a rerun changes nothing: 23 becomes 0.23 because 2300 >
        ' 100, while 0.23 stays because 23 is not above 100; a value of exactly 1 is also left
        ' alone.
        Dim strSql As String = "UPDATE D_IVA SET IVA = IVA / 100 WHERE (IVA * 100 > 100)"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.179"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2016, 12, 16, 18, 30, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        ' Entry point required by IUpdateBD; it passes the school key straight to the inherited
        ' MotherRun.
        Me.MotherRun(pkEscola)
    End Sub

End Class
