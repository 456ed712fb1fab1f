' When SaseService reports the check as true, this update step adds five requisitioner profiles to
' a JSON menu-access configuration. It also creates those profiles in the users database, copies
' user memberships into them, and then rewrites one account code in two accounting tables.
' ChildRun drives the flow: it reads the model row and gives each missing profile one access entry
' per supervisor entry. It writes the JSON back only if something was added, then calls
' AssociaUtilizadorNoPerfil, which takes target profile keys from GetDcNomePerfisIds.
' CriaNovoTipoUtilizadorPrograma runs first so the target profiles exist before links are
' inserted, and the account code rewrite runs on both branches of ChildRun.
Imports MilaLia.Core
Imports Rows = MilaLia.Core.Extensions.Data.DataRows
Imports ContabilidadeDAL.DAL

Friend Class Cont_2012187
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
        ' When this check fails only the account code rewrite runs before the step returns.
        If TemASE() = False Then
            AtualizaContasRefletidasInvalidas()
            Exit Sub
        End If
        Dim strSQL As String

        strSQL = "SELECT Model FROM _ModelPressistence WHERE Pk_ModelPressistence='ConfigMenuContabilidade'"
        ' The model row is read through the Ident connection, while the profile and user tables
        ' further down go through BuildConnectionUtilizadores.
        Dim dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, strSQL, SQL.EmptyParam)


        ' With no model row, no profile is created or linked; only the account code rewrite below
        ' runs.
        If dt.Rows.Count > 0 Then
            Dim STRjson = Rows.Try(dt.Rows(0), "Model", "")
            ' The whole access list is held in memory and written back as one JSON string, so
            ' entries not touched here survive unchanged.
            Dim ConfigAcessoActual As List(Of DALDTOs.configuracaodeAcesso) = ServiceStack.Text.JsonSerializer.DeserializeFromString(Of List(Of DALDTOs.configuracaodeAcesso))(STRjson)

            Dim FlagGuardar As Boolean = False
            ' Supervisor entries, matched case-insensitively, are the template: each new profile
            ' gets one entry per supervisor entry with the same submenu and menu ids and
            ' CodigoMenuSub.
            Dim TiposDeUtilizadores = ConfigAcessoActual.FindAll(Function(x) x.NomePerfil.ToUpper = "SUPERVISOR")
            Dim ListaNovosTiposDeUtilizadoresASER As New List(Of String)() From {
                   "Requisitante-AED",
                   "Requisitante-Bufete",
                   "Requisitante-Leite Escolar",
                   "Requisitante-Papelaria",
                   "Requisitante-Refeitório"}

            For Each NovoTipoUtilizador As String In ListaNovosTiposDeUtilizadoresASER

                ' Profiles already present in the JSON are skipped entirely, including creation in
                ' the users database, so a rerun adds nothing twice.
                If ConfigAcessoActual.Exists(Function(x) x.NomePerfil.ToUpper = NovoTipoUtilizador.ToUpper) = False Then

                    'Adicionar Novo Tipo de Utilizador do Programa
                    CriaNovoTipoUtilizadorPrograma(NovoTipoUtilizador)


                    For Each TipoDeutilizador As DALDTOs.configuracaodeAcesso In TiposDeUtilizadores
                        ' Only the Movimentos / RN/Cabimento submenu gets the first three flags
                        ' True; every other copied entry gets all four False. Example: 12
                        ' supervisor entries add 12 entries per missing profile, 60 for all five.
                        If TipoDeutilizador.DescMenuPai = "Movimentos" And TipoDeutilizador.DescSubMenu = "RN/Cabimento" Then
                            ConfigAcessoActual.Add(New DALDTOs.configuracaodeAcesso(TipoDeutilizador.IdSubMenu, TipoDeutilizador.DescSubMenu, TipoDeutilizador.FkMenuPai, TipoDeutilizador.DescMenuPai, NovoTipoUtilizador, True, True, True, False, TipoDeutilizador.CodigoMenuSub))
                        Else
                            ConfigAcessoActual.Add(New DALDTOs.configuracaodeAcesso(TipoDeutilizador.IdSubMenu, TipoDeutilizador.DescSubMenu, TipoDeutilizador.FkMenuPai, TipoDeutilizador.DescMenuPai, NovoTipoUtilizador, False, False, False, False, TipoDeutilizador.CodigoMenuSub))
                        End If

                    Next
                    FlagGuardar = True

                End If
            Next

            ' The JSON is rewritten only when at least one profile was added, but the membership
            ' copy after this block runs either way.
            If FlagGuardar Then
                Dim JsonModel As String = ServiceStack.Text.JsonSerializer.SerializeToString(ConfigAcessoActual)
                ' Single quotes in the JSON are doubled so the whole string fits inside the SQL
                ' literal.
                strSQL = "UPDATE _ModelPressistence SET Model='" & Replace(JsonModel, "'", "''") & "' WHERE Pk_ModelPressistence='ConfigMenuContabilidade'"
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, strSQL, SQL.EmptyParam)
            End If

            'Associar Utilizador no Perfil

            AssociaUtilizadorNoPerfil(ListaNovosTiposDeUtilizadoresASER)
        End If

        ' Reached only when the check is true; the early exit at the top covers the false case, so
        ' the rewrite happens on both paths.
        AtualizaContasRefletidasInvalidas()
    End Sub

    Public Function TemASE() As Boolean
        ' A new SaseService is created per call and its checkTemInovarASE result is returned
        ' unchanged.
        Dim DalCont As New DAL.SaseService
        Return DalCont.checkTemInovarASE
    End Function
    ''' <summary>
    ''' Creates the named profile for CYBELIOILIDADE plus its PerfisManuais row. Does nothing
    ''' if a profile of that name already exists (upper-case match) or the application row is
    ''' missing.
    ''' </summary>
    Public Sub CriaNovoTipoUtilizadorPrograma(Nome As String)
        Dim Connstring = SubSonicHelper.ConnString.SubsonicProviderHelpers.BuildConnectionUtilizadores()
        Dim strSql As String
        strSql = "SELECT PK_PerfilDaAplicacao "
        strSql &= "FROM Aplicacao INNER JOIN PerfilDaAplicacao ON Aplicacao.PK_Aplicacao = PerfilDaAplicacao.FK_Aplicacao "
        ' The name is upper-cased and its quotes doubled to match the UCASE comparison on both
        ' names; GROUP BY yields at most one row per profile key.
        strSql &= "WHERE ({ fn UCASE(Aplicacao.Nome) } = 'CYBELIOILIDADE') AND ({ fn UCASE(PerfilDaAplicacao.Nome) } = '" & UCase(Replace(Nome, "'", "''")) & "') "
        strSql &= "GROUP BY PK_PerfilDaAplicacao "
        Dim dtResult = SQL.Q(Connstring, strSql, SQL.EmptyParam)

        If dtResult.Rows.Count = 0 Then
            'Inserir Perfil Aplicação
            strSql = "SELECT PK_Aplicacao "
            strSql &= "FROM Aplicacao "
            strSql &= "WHERE ({ fn UCASE(Aplicacao.Nome) } = 'CYBELIOILIDADE') "
            strSql &= "GROUP BY PK_Aplicacao "
            Dim dtResult2 = SQL.Q(Connstring, strSql, SQL.EmptyParam)

            If dtResult2.Rows.Count <> 0 Then

                ' The key is converted implicitly to Integer after the DBNull check.
                If dtResult2.Rows(0)(0) IsNot DBNull.Value Then
                    Dim PK_Aplicacao As Integer = dtResult2.Rows(0)(0)

                    strSql = "INSERT INTO PerfilDaAplicacao (Nome, FK_Aplicacao) VALUES (" & "'" & Replace(Nome, "'", "''") & "', " & PK_Aplicacao & ") "

                    SQL.X(Connstring, strSql, SQL.EmptyParam)

                    ' inserir Perfil Manual
                    strSql = "SELECT PK_PerfilDaAplicacao "
                    strSql &= "FROM PerfilDaAplicacao "
                    ' The new key is read back by exact name and application key; if several rows
                    ' match, the first one returned is used.
                    strSql &= "WHERE Nome = '" & Replace(Nome, "'", "''") & "' and FK_Aplicacao = " & PK_Aplicacao

                    Dim dtResult3 = SQL.Q(Connstring, strSql, SQL.EmptyParam)

                    If dtResult3.Rows.Count <> 0 Then
                        If dtResult3.Rows(0)(0) IsNot DBNull.Value Then

                            Dim PK_PerfilDaAplicacao As Integer = dtResult3.Rows(0)(0)

                            ' Only profiles created in this call get a PerfisManuais row; one that
                            ' already existed gets none here.
                            strSql = "INSERT INTO PerfisManuais (FK_PerfilDaAplicacao) VALUES (" & PK_PerfilDaAplicacao & ") "

                            SQL.X(Connstring, strSql, SQL.EmptyParam)

                        End If
                    End If

                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies each user's membership of the listed profiles from InovarSase to the same-named
    ''' CybeLioilidade profile, keeping PodeApagar. An empty list returns before any query
    ''' runs.
    ''' </summary>
    Public Sub AssociaUtilizadorNoPerfil(ListaNomesPerfis As List(Of String))
        Dim Connstring = SubSonicHelper.ConnString.SubsonicProviderHelpers.BuildConnectionUtilizadores()

        If ListaNomesPerfis.Count = 0 Then Exit Sub

        Dim strSql As String

        strSql = "SELECT DISTINCT Aplicacao.PK_Aplicacao,PerfilDaAplicacao.PK_PerfilDaAplicacao,UtilizadorNoPerfil.FK_Utilizador,UtilizadorNoPerfil.PodeApagar,PerfilDaAplicacao.Nome "
        strSql &= "FROM Aplicacao inner join PerfilDaAplicacao "
        strSql &= "ON PerfilDaAplicacao.FK_Aplicacao=Aplicacao.PK_Aplicacao "
        strSql &= "INNER JOIN UtilizadorNoPerfil ON UtilizadorNoPerfil.FK_PerfilDaAplicacao=PerfilDaAplicacao.PK_PerfilDaAplicacao "
        strSql &= "WHERE Aplicacao.Nome='InovarSase' "
        ' Source rows are every user link to the listed profile names under InovarSase; BuildIN
        ' turns the name list into the IN clause.
        strSql &= "AND PerfilDaAplicacao.Nome IN " & UtilService.BuildIN(ListaNomesPerfis)

        Dim dtPerfilDoAdmin = SQL.Q(Connstring, strSql, SQL.EmptyParam)

        ' Same shape as the source query, but for CybeLioilidade, so links that already exist
        ' there can be detected.
        strSql = "SELECT DISTINCT Aplicacao.PK_Aplicacao,PerfilDaAplicacao.PK_PerfilDaAplicacao,UtilizadorNoPerfil.FK_Utilizador,UtilizadorNoPerfil.PodeApagar,PerfilDaAplicacao.Nome "
        strSql &= "FROM Aplicacao inner join PerfilDaAplicacao "
        strSql &= "ON PerfilDaAplicacao.FK_Aplicacao=Aplicacao.PK_Aplicacao "
        strSql &= "INNER JOIN UtilizadorNoPerfil ON UtilizadorNoPerfil.FK_PerfilDaAplicacao=PerfilDaAplicacao.PK_PerfilDaAplicacao "
        strSql &= "WHERE Aplicacao.Nome='CybeLioilidade' "
        strSql &= "AND PerfilDaAplicacao.Nome IN " & UtilService.BuildIN(ListaNomesPerfis)

        Dim dtPerfilQueQueremos = SQL.Q(Connstring, strSql, SQL.EmptyParam)


        Dim dcPerfisQueQueremos As New Dictionary(Of String, Integer)
        Dim dcNomePerfisIds As Dictionary(Of String, Integer) = GetDcNomePerfisIds(ListaNomesPerfis)

        For Each row As DataRow In dtPerfilQueQueremos.Rows
            Dim FK_Utilizador = Rows.Try(row, "FK_Utilizador")
            Dim PK_PerfilDaAplicacao = Rows.Try(row, "PK_PerfilDaAplicacao", 0)
            Dim Nome As String = Rows.Try(row, "Nome", "")

            ' The key joins user and profile name with '#', e.g. user 42 in "Requisitante-Bufete"
            ' gives "42#Requisitante-Bufete"; only its presence is checked later, not the stored
            ' key.
            Dim ChavedcPerfisQueQueremos As String = FK_Utilizador & "#" & Nome

            If dcPerfisQueQueremos.ContainsKey(ChavedcPerfisQueQueremos) = False Then
                dcPerfisQueQueremos.Add(ChavedcPerfisQueQueremos, PK_PerfilDaAplicacao)
            End If
        Next row

        For Each row As DataRow In dtPerfilDoAdmin.Rows
            Dim FK_Utilizador = Rows.Try(row, "FK_Utilizador")
            ' PodeApagar becomes 1 or 0 so it can be written straight into the INSERT values.
            Dim PodeApagar As Integer = If(Rows.Try(row, "PodeApagar", False), 1, 0)
            Dim Nome As String = Rows.Try(row, "Nome", "")

            Dim ChavedcPerfisQueQueremos As String = FK_Utilizador & "#" & Nome

            ' A source link whose user#name key already exists on the target side is skipped, so
            ' reruns do not duplicate memberships.
            If dcPerfisQueQueremos.ContainsKey(ChavedcPerfisQueQueremos) Then Continue For

            ' A user is linked only when the target profile exists for CybeLioilidade;
            ' otherwise the row is ignored.
            If dcNomePerfisIds.ContainsKey(Nome) Then
                Dim PK_PerfilDaAplicacao As Integer = dcNomePerfisIds(Nome)
                Dim strSqlInsert As String = "INSERT INTO UtilizadorNoPerfil (FK_Utilizador,FK_PerfilDaAplicacao,PodeApagar) "
                ' The user key and profile key are concatenated unquoted into the VALUES list.
                strSqlInsert &= "VALUES (" & FK_Utilizador & "," & PK_PerfilDaAplicacao & "," & PodeApagar & ")"
                SQL.X(Connstring, strSqlInsert, SQL.EmptyParam)

            End If

        Next row

    End Sub
    ''' <summary>
    ''' Maps profile name to key for CybeLioilidade; with duplicate names the first row read is
    ''' kept.
    ''' </summary>
    Function GetDcNomePerfisIds(ListaNomesPerfis As List(Of String)) As Dictionary(Of String, Integer)
        Dim Connstring = SubSonicHelper.ConnString.SubsonicProviderHelpers.BuildConnectionUtilizadores()
        Dim strSql As String

        strSql = "SELECT DISTINCT PerfilDaAplicacao.PK_PerfilDaAplicacao,PerfilDaAplicacao.Nome "
        strSql &= "FROM Aplicacao INNER JOIN PerfilDaAplicacao "
        strSql &= "ON PerfilDaAplicacao.FK_Aplicacao=Aplicacao.PK_Aplicacao "
        strSql &= "WHERE Aplicacao.Nome='CybeLioilidade' "
        strSql &= "AND PerfilDaAplicacao.Nome IN " & UtilService.BuildIN(ListaNomesPerfis)

        Dim dtPerfilDoAdmin = SQL.Q(Connstring, strSql, SQL.EmptyParam)

        Dim dcPerfisExistente As New Dictionary(Of String, Integer)

        For Each row As DataRow In dtPerfilDoAdmin.Rows
            Dim PK_PerfilDaAplicacao As Integer = Rows.Try(row, "PK_PerfilDaAplicacao", 0)
            Dim Nome As String = Rows.Try(row, "Nome", "")

            If dcPerfisExistente.ContainsKey(Nome) = False Then
                dcPerfisExistente.Add(Nome, PK_PerfilDaAplicacao)
            End If
        Next row
        Return dcPerfisExistente
    End Function

    Private Sub AtualizaContasRefletidasInvalidas()
        ' Neither UPDATE has a year or other filter, so every row holding '9015' changes; a second
        ' run matches nothing more because those rows now hold '90153'.
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, "UPDATE D_Analitica set ContaRefletida='90153' where ContaRefletida='9015'", SQL.EmptyParam)
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, "UPDATE M_LancamentoPOC set ContaPOC='90153' where ContaPOC='9015'", SQL.EmptyParam)
    End Sub

    Public Overrides Function Version() As String
        Return "2012.187"
    End Function

    Public ReadOnly Property CreatedOn As DateTime Implements IUpdateBD.CreatedOn
        Get
            Return New DateTime(2017, 01, 05, 14, 00, 00)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        ' pkEscola is handed to the inherited MotherRun; ChildRun never reads it.
        MotherRun(pkEscola)
    End Sub

End Class
