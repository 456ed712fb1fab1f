' Reads and writes user accounts, their links to application profiles, requester records, access
' types and access history. Most methods build parameterized SQL against the users connection from
' SubsonicProviderHelpers, and a few use generated record classes instead. Application and profile
' keys are looked up by upper-cased name, and 0 means not found. CheckUtilizadorRequisitante saves
' the local requester record and then calls CheckRequisitanteASE, which goes on only when
' AssociaPerfilRequisitanteUtilizadorAplicacaoSase has inserted a new profile link.
' CreateUtilizador creates the membership account first, because the name row and profile links it
' writes next all use the key that account returns.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports i9.Services.MembershipProvider
Imports System.Web.Security
Imports GalmelioServices
Imports ContabilidadeDAL.DAL.DALController
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALIMAGENS
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Namespace DAL
''' <summary>
''' Declares no fields, so each method's result depends only on its arguments and on what is in the
''' database at call time.
''' </summary>
Public Class UtilizadoresService

#Region "UTILIZADORES"

    ''' <summary>
    ''' Returns the login for a user key, or "" when no row matches or the value is NULL. The GROUP
    ''' BY folds duplicate logins into one row, so only row 0 is read. The object is returned to a
    ''' String result by implicit conversion.
    ''' </summary>
    Public Function GetLoginUtilizador(ByVal PKUtil As Integer) As String
        Dim strSQL As String = ""
        Dim DS As DataTable

        strSQL = "SELECT Login FROM Utilizador " & _
                 "WHERE (PK_Utilizador = @PKUtil) " & _
                 "GROUP BY Login"

        DS = SQL.Q(SubsonicProviderHelpers.BuildConnectionUtilizadores, strSQL, SQL.Parameter("PKUtil", PKUtil))
        If DS.Rows.Count = 0 Then
            Return ""
        Else
            If DS.Rows(0).Item(0) Is DBNull.Value Then
                Return ""
            Else
                Return DS.Rows(0).Item(0)
            End If
        End If
    End Function

    ''' <summary>
    ''' Reverse of GetLoginUtilizador. Returns 0 both when the login is unknown and when the key is
    ''' NULL, so callers cannot tell those cases apart.
    ''' </summary>
    Public Function GetPKUtilizadorFromLogin(ByVal Login As String) As Integer
        Dim strSQL As String = ""
        Dim DS As DataTable

        strSQL = "SELECT PK_Utilizador FROM Utilizador " & _
                 "WHERE (Login = @Login) " & _
                 "GROUP BY PK_Utilizador"

        DS = SQL.Q(SubsonicProviderHelpers.BuildConnectionUtilizadores, strSQL, SQL.Parameter("Login", Login))
        If DS.Rows.Count = 0 Then
            Return 0
        Else
            If DS.Rows(0).Item(0) Is DBNull.Value Then
                Return 0
            Else
                Return DS.Rows(0).Item(0)
            End If
        End If
    End Function

#End Region

    ''' <summary>
    ''' Finds the application key by name without regard to case and returns 0 when it is absent.
    ''' The same shape is used by GetPKAplicacaoCybeLioilidade below.
    ''' </summary>
    Private Function GetPKAplicacaoGalmelioPessoal() As Integer
        Dim strSQL As String = ""
        Dim DS As DataTable
        ' The constant is upper-cased so it can be compared with UCASE(Nome) in the query. For
        ' example, a stored "gestpessoalacores" still matches.
        Dim nome As String = UCase("GestPessoalAcores")

        strSQL = "SELECT PK_Aplicacao FROM Aplicacao " & _
                 "WHERE ({ fn UCASE(Nome) } = @NomeAplicacao) " & _
                 "GROUP BY PK_Aplicacao"

        DS = SQL.Q(SubsonicProviderHelpers.BuildConnectionUtilizadores, strSQL, SQL.Parameter("NomeAplicacao", nome))
        If DS.Rows.Count = 0 Then
            Return 0
        Else
            If DS.Rows(0).Item(0) Is DBNull.Value Then
                Return 0
            Else
                Return DS.Rows(0).Item(0)
            End If
        End If
    End Function

    Private Function GetPKAplicacaoCybeLioilidade() As Integer
        Dim strSQL As String = ""
        Dim DS As DataTable
        Dim nome As String = UCase("CybeLioilidade")

        strSQL = "SELECT PK_Aplicacao FROM Aplicacao " & _
                 "WHERE ({ fn UCASE(Nome) } = @NomeAplicacao) " & _
                 "GROUP BY PK_Aplicacao"

        DS = SQL.Q(SubsonicProviderHelpers.BuildConnectionUtilizadores, strSQL, SQL.Parameter("NomeAplicacao", nome))
        If DS.Rows.Count = 0 Then
            Return 0
        Else
            If DS.Rows(0).Item(0) Is DBNull.Value Then
                Return 0
            Else
                Return DS.Rows(0).Item(0)
            End If
        End If
    End Function

    ''' <summary>
    ''' Get-or-create for a profile of the given application. It looks the profile up by its
    ''' upper-cased name and, if no row matches, inserts it and looks it up again. For example,
    ''' "Pessoal Docente" is searched as "PESSOAL DOCENTE", and when it is missing it is inserted
    ''' with its original casing. The result is 0 only if the second lookup also finds nothing.
    ''' </summary>
    Private Function GetPKPerfilCybeLioilidade(ByVal IDAplicacao As Integer, ByVal NomePerfil As String) As Integer
        Dim strSQL As String = ""
        Dim strSQL2 As String = ""
        Dim DS As DataTable

        strSQL = "SELECT PK_PerfilDaAplicacao "
        strSQL += "FROM PerfilDaAplicacao "
        strSQL += "WHERE (FK_Aplicacao = @IDAplicacao) AND ({ fn UCASE(Nome) } = @NomePerfil) "
        strSQL += "GROUP BY PK_PerfilDaAplicacao"

        DS = SQL.Q(SubsonicProviderHelpers.BuildConnectionUtilizadores, strSQL, SQL.Parameter("IDAplicacao", IDAplicacao), SQL.Parameter("NomePerfil", UCase(NomePerfil)))
        If DS.Rows.Count = 0 Then

            strSQL2 = "INSERT INTO PerfilDaAplicacao " & _
                      "(Nome, FK_Aplicacao) VALUES (@NomePerfil, @IDAplicacao)"

            ' The insert keeps the caller's casing for Nome. The second query reuses strSQL, so
            ' the new row is found by the same case-insensitive match.
            SQL.X(SubsonicProviderHelpers.BuildConnectionUtilizadores, strSQL2, SQL.Parameter("NomePerfil", NomePerfil), SQL.Parameter("IDAplicacao", IDAplicacao))

            DS = SQL.Q(SubsonicProviderHelpers.BuildConnectionUtilizadores, strSQL, SQL.Parameter("IDAplicacao", IDAplicacao), SQL.Parameter("NomePerfil", UCase(NomePerfil)))
            If DS.Rows.Count = 0 Then
                Return 0
            Else
                If DS.Rows(0).Item(0) Is DBNull.Value Then
                    Return 0
                Else
                    Return DS.Rows(0).Item(0)
                End If
            End If
        Else
            If DS.Rows(0).Item(0) Is DBNull.Value Then
                Return 0
            Else
                Return DS.Rows(0).Item(0)
            End If
        End If
    End Function

    ''' <summary>
    ''' Unlike GetPKPerfilCybeLioilidade, this lookup never inserts. A missing profile gives 0.
    ''' </summary>
    Private Function GetPKPerfilGalmelioPessoal(ByVal IDAplicacao As Integer, ByVal NomePerfil As String) As Integer
        Dim strSQL As String = ""
        Dim strSQL2 As String = ""
        Dim DS As DataTable

        strSQL = "SELECT PK_PerfilDaAplicacao "
        strSQL += "FROM PerfilDaAplicacao "
        strSQL += "WHERE (FK_Aplicacao = @IDAplicacao) AND ({ fn UCASE(Nome) } = @NomePerfil) "
        strSQL += "GROUP BY PK_PerfilDaAplicacao"

        DS = SQL.Q(SubsonicProviderHelpers.BuildConnectionUtilizadores, strSQL, SQL.Parameter("IDAplicacao", IDAplicacao), SQL.Parameter("NomePerfil", UCase(NomePerfil)))
        If DS.Rows.Count = 0 Then
            Return 0
        Else
            If DS.Rows(0).Item(0) Is DBNull.Value Then
                Return 0
            Else
                Return DS.Rows(0).Item(0)
            End If
        End If
    End Function

    ''' <summary>
    ''' The two profiles on the receiving side are created if missing before anything is copied, so
    ''' the copy statements always have a target profile key. The source profiles are only looked
    ''' up. Docente and Não Docente users are then copied in two separate passes.
    ''' </summary>
    Public Sub CheckUtilizadoresPessoalParaContabilidade()
        Dim PKAplicacaoContabilidade As Integer = GetPKAplicacaoCybeLioilidade()
        Dim PKPerfilDocenteContabilidade As Integer = GetPKPerfilCybeLioilidade(PKAplicacaoContabilidade, "Pessoal Docente")
        Dim PKPerfilNaoDocenteContabilidade As Integer = GetPKPerfilCybeLioilidade(PKAplicacaoContabilidade, "Pessoal N/ Docente")

        Dim PKAplicacaoPessoal As Integer = GetPKAplicacaoGalmelioPessoal()
        Dim PKPerfilDocente As Integer = GetPKPerfilGalmelioPessoal(PKAplicacaoPessoal, "Docente")
        Dim PKPerfilNaoDocente As Integer = GetPKPerfilGalmelioPessoal(PKAplicacaoPessoal, "Não Docente")

        CheckPerfilJaAssociado(PKAplicacaoContabilidade, PKPerfilDocenteContabilidade, PKPerfilDocente)
        CheckPerfilJaAssociado(PKAplicacaoContabilidade, PKPerfilNaoDocenteContabilidade, PKPerfilNaoDocente)
    End Sub

    ''' <summary>
    ''' Copies every user of the source profile into the target profile and keeps each user's
    ''' PodeApagar value. A user is skipped if they already hold any profile of the target
    ''' application, not only this one. For example, a user in source profile 10 with no profile in
    ''' application 3 gets a new row with profile 20. A user who already has some other profile of
    ''' application 3 gets nothing.
    ''' </summary>
    Private Sub CheckPerfilJaAssociado(IDAplicacaoContabilidade As Integer, IDPerfilCybeLioilidade As Integer, IDPerfilGalmelioPessoal As Integer)
        Dim strSQL As String = ""

        strSQL = "INSERT INTO UtilizadorNoPerfil (FK_Utilizador, FK_PerfilDaAplicacao, PodeApagar) "
        strSQL += "SELECT FK_Utilizador, @IDPerfilCybeLioilidade AS FK_PerfilDaAplicacao, PodeApagar "
        strSQL += "FROM UtilizadorNoPerfil "
        strSQL += "WHERE (FK_PerfilDaAplicacao = @IDPerfilGalmelioPessoal) AND (FK_Utilizador NOT IN "
        strSQL += "(SELECT UtilizadorNoPerfil.FK_Utilizador "
        strSQL += "FROM UtilizadorNoPerfil INNER JOIN "
        strSQL += "PerfilDaAplicacao ON UtilizadorNoPerfil.FK_PerfilDaAplicacao = PerfilDaAplicacao.PK_PerfilDaAplicacao "
        strSQL += "WHERE (PerfilDaAplicacao.FK_Aplicacao = @IDAplicacaoContabilidade))) "

        SQL.X(SubsonicProviderHelpers.BuildConnectionUtilizadores, strSQL, SQL.Parameter("IDPerfilCybeLioilidade", IDPerfilCybeLioilidade), _
            SQL.Parameter("IDPerfilGalmelioPessoal", IDPerfilGalmelioPessoal), _
            SQL.Parameter("IDAplicacaoContabilidade", IDAplicacaoContabilidade))
    End Sub

    ''' <summary>
    ''' Keeps the local requester record for a user in step with the Requisitante flag, then always
    ''' goes on to the second application check, whatever the flag says.
    ''' </summary>
    Public Sub CheckUtilizadorRequisitante(ByVal IDEscola As Integer, ByVal IDUtilizador As Integer, ByVal NomeRequisitante As String, ByVal TipoRequisitante As String, ByVal Requisitante As Boolean, LogUtilizadorIP As String)
        Dim _Req As New D_Requisitante(D_Requisitante.Columns.FK_Utilizador, IDUtilizador)

        ' The record was loaded by FK_Utilizador, and IsNew shows that no row was found. For an
        ' existing requester only the active flag changes. The school, type and name passed in are
        ' not written.
        If Not _Req.IsNew Then
            ' USER JÁ É REQUISITANTE
            If Requisitante Then
                ' Activar Requisitante
                _Req.RequisitanteAtivo = True
                _Req.Save(LogUtilizadorIP)
            Else
                ' Não é Requisitante, por isso desactiva-o
                _Req.RequisitanteAtivo = False
                _Req.Save(LogUtilizadorIP)
            End If

        Else
            ' USER AINDA NÃO É REQUISITANTE
            If Requisitante Then
                ' metemos como ativo
                _Req.FK_Escola = IDEscola
                _Req.TipoRequisitante = TipoRequisitante
                _Req.NomeRequisitante = NomeRequisitante
                _Req.RequisitanteAtivo = True
                _Req.FK_Utilizador = IDUtilizador
                _Req.Save(LogUtilizadorIP)
            End If

        End If

        'CHECK SE FOI CRIADO USER PARA SASE... TEM DE SER CRIADO SE O USER TIVER ACESSO AOS MENUS DA CONTABILIDADE
        CheckRequisitanteASE(IDEscola, IDUtilizador, NomeRequisitante, TipoRequisitante, LogUtilizadorIP)
    End Sub

    ''' <summary>
    ''' Goes on only when a new profile link was inserted in this call. If the user was already
    ''' linked, or has no matching role, the requester record of the other application is left
    ''' unchanged. Any exception inside is caught and discarded, so the caller never sees a failure
    ''' from this step.
    ''' </summary>
    Private Sub CheckRequisitanteASE(ByVal IDEscola As Integer, ByVal IDUtilizador As Integer, ByVal NomeRequisitante As String, ByVal TipoRequisitante As String, ByVal LogUtilizadorIP As String)
        Try
            Dim associouPerfilSaseAoUtilizador As Boolean = AssociaPerfilRequisitanteUtilizadorAplicacaoSase(IDUtilizador)
            If Not associouPerfilSaseAoUtilizador Then Return

            Dim _Req As New InovarDal.DALSASE.Requisitante(InovarDal.DALSASE.Requisitante.Columns.Fk_Utilizador, IDUtilizador)

            ' School, type, name and user are set only on a new record. An existing record keeps
            ' its values and only has Activo set to True below.
            If _Req.IsNew Then
                ' USER AINDA NÃO É REQUISITANTE
                _Req.Fk_Escola = IDEscola
                _Req.TipoRequisitante = TipoRequisitante
                _Req.Nome = NomeRequisitante
                _Req.Fk_Utilizador = IDUtilizador
            End If

            _Req.Activo = True
            _Req.Save(LogUtilizadorIP)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when at least one new link was inserted. It returns False for a user with
    ''' no login, no role starting with "REQUISITANTE", no GalmelioSase application, or when every
    ''' matching profile is already linked.
    ''' </summary>
    Public Function AssociaPerfilRequisitanteUtilizadorAplicacaoSase(ByVal idUtilizador As Integer) As Boolean
        Dim NomeUtilizador As String = GetLoginUtilizador(idUtilizador)

        If String.IsNullOrEmpty(NomeUtilizador) Then Return False

        ' The roles come from the role provider configured for System.Web.Security, keyed by login
        ' name rather than by the numeric key.
        Dim lstPerfisUtilizador As List(Of String) = Roles.GetRolesForUser(NomeUtilizador).ToList

        ' Keeps only the roles that start with "REQUISITANTE", ignoring case. For example,
        ' {"Requisitante Escola", "Admin"} leaves only "Requisitante Escola".
        lstPerfisUtilizador.RemoveAll(Function(x) Not x.ToUpper.StartsWith("REQUISITANTE"))

        If lstPerfisUtilizador.Count = 0 Then Return False

        Dim servicoUtilizadores As New InovarServices.SASE.UtilizadoresService
        Dim idAplicacao As Integer = servicoUtilizadores.DaIDAplicacao("GalmelioSase")

        If idAplicacao = 0 Then Return False

        Dim connectionString = SubSonicHelper.ConnString.SubsonicProviderHelpers.BuildConnectionUtilizadores

        Dim strSQL As String
        Dim algumPerfilAssociado As Boolean = False

        For Each p As String In lstPerfisUtilizador
            ' Each kept role name is resolved to a profile of the GalmelioSase application. Roles
            ' with no such profile (key 0) are skipped and do not affect the result.
            Dim idPerfil As Integer = servicoUtilizadores.DaIDPerfilDaAplicacao(p, idAplicacao)

            If idPerfil = 0 Then Continue For

            'VERIFICA SE JA ESTA ASSOCIADO
            strSQL = "SELECT TOP 1 FK_PerfilDaAplicacao FROM UtilizadorNoPerfil WHERE FK_Utilizador=@idUtilizador AND FK_PerfilDaAplicacao=@IDPerfilAplicacao"
            Dim dtUser As DataTable = SQL.Q(connectionString, strSQL, SQL.Parameter("idUtilizador", idUtilizador), SQL.Parameter("IDPerfilAplicacao", idPerfil))
            ' The existence check comes before the insert, so calling this again for the same user
            ' adds no duplicate link and returns False.
            If dtUser.Rows.Count > 0 Then Continue For

            ' New links are written with PodeApagar 0. CreateUtilizador writes its links with 1.
            strSQL = "INSERT INTO UtilizadorNoPerfil (FK_Utilizador, FK_PerfilDaAplicacao, PodeApagar) VALUES (@idUtilizador, @IDPerfilAplicacao, 0)"
            SQL.X(connectionString, strSQL, SQL.Parameter("idUtilizador", idUtilizador), SQL.Parameter("IDPerfilAplicacao", idPerfil))
            algumPerfilAssociado = True

        Next

        Return algumPerfilAssociado

    End Function

    ''' <summary>
    ''' True when the user has a row in NomesUtilizadores, which CreateUtilizador writes for every
    ''' user it creates.
    ''' </summary>
    Public Function CheckUtilizadorCriadoManual(ByVal IDUtilizador As Integer) As Boolean
        Dim strSQL As String = ""
        Dim DS As DataTable

        strSQL = "SELECT FK_Utilizador "
        strSQL += "FROM NomesUtilizadores "
        strSQL += "WHERE (FK_Utilizador = @IDUtilizador) "
        strSQL += "GROUP BY FK_Utilizador"

        DS = SQL.Q(SubsonicProviderHelpers.BuildConnectionUtilizadores, strSQL, SQL.Parameter("IDUtilizador", IDUtilizador))
        Return DS.Rows.Count > 0

    End Function

    ''' <summary>
    ''' Creates the membership account, a name row, and one link per profile name in ListaPerfis.
    ''' Profiles that do not exist yet are created through GetPKPerfilCybeLioilidade. Returns the
    ''' new user key, or 0 when the provider key is 0, in which case nothing else is written.
    ''' </summary>
    Public Function CreateUtilizador(ByVal Login As String, ByVal Passw As String, ByVal NomeUtilizador As String, ByVal Email As String, ByVal ListaPerfis As List(Of String), ByVal UtilizadorLog As String) As Integer
        Dim PKAplicacaoContabilidade As Integer = GetPKAplicacaoCybeLioilidade()
        Dim ConnString As String = SubSonicHelper.ConnString.SubsonicProviderHelpers.BuildConnectionUtilizadores
        Dim UtilService As New UtilService
        Dim strSQL As String = ""
        Dim DS As New DataSet

        ' This overload of Membership.CreateUser throws MembershipCreateUserException when the
        ' account cannot be created. In that case no row is written here.
        Dim memberShipUtilizador As MembershipUser = Membership.CreateUser(Login, Passw, Email)
        Dim IDUtilizador As Integer = memberShipUtilizador.ProviderUserKey

        If IDUtilizador = 0 Then
            Return 0
        End If

        ' IDUtilizador is an Integer, so it is written into the text directly. A Nothing name is
        ' stored as "", and the same log user fills both CreatedBy and ModifiedBy.
        strSQL = "INSERT INTO NomesUtilizadores (FK_Utilizador, Nome, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (" & IDUtilizador & ", @NomeUtilizador, GETDATE(), @UtilizadorLog, GETDATE(), @UtilizadorLog)"
        SQL.X(ConnString, strSQL, SQL.Parameter("NomeUtilizador", If(NomeUtilizador, "")), SQL.Parameter("UtilizadorLog", UtilizadorLog))

        ' An empty list creates the user with no profile links. Each link is written with
        ' PodeApagar 1.
        For i = 0 To ListaPerfis.Count - 1
            Dim IDPerfilCybeLioilidade As Integer = GetPKPerfilCybeLioilidade(PKAplicacaoContabilidade, ListaPerfis(i))
            strSQL = "INSERT INTO UtilizadorNoPerfil (FK_Utilizador, FK_PerfilDaAplicacao, PodeApagar) VALUES (" & IDUtilizador & ", " & IDPerfilCybeLioilidade & ", 1)"
            SQL.X(ConnString, strSQL, SQL.EmptyParam)
        Next

        ' The log entry is filed under the current year and records both the display name and the
        ' login.
        UtilService.SaveRegistoLOG(Date.Now.Year, "CRIOU NOVO UTILIZADOR", "CRIOU UTILIZADOR NOME:'" + NomeUtilizador + "' LOGIN:'" + Login + "'", Nothing, UtilizadorLog)

        Return IDUtilizador
    End Function

    ''' <summary>
    ''' Only updates an existing NomesUtilizadores row. For a user without one, no row is created. A
    ''' Nothing name is stored as "".
    ''' </summary>
    Public Sub UpdateNomeUtilizadorCriadoManual(ByVal IDUtilizador As Integer, ByVal Nome As String)
        Dim strSQL As String = ""
        Dim ConnString As String = SubSonicHelper.ConnString.SubsonicProviderHelpers.BuildConnectionUtilizadores

        strSQL = "UPDATE NomesUtilizadores SET Nome = @Nome WHERE (FK_Utilizador = @IDUtilizador) "
        SQL.X(ConnString, strSQL, SQL.Parameter("Nome", If(Nome, "")), SQL.Parameter("IDUtilizador", IDUtilizador))
    End Sub

    ''' <summary>
    ''' Maps each user key to its name. Duplicate keys would make Dictionary.Add throw, so the
    ''' ContainsKey check keeps the first row read and skips the rest.
    ''' </summary>
    Public Function GetListaNomesUtilizadoresInseridoManual() As Dictionary(Of Integer, String)
        Dim strSQL As String = ""
        Dim resultDic As New Dictionary(Of Integer, String)
        Dim DS As DataTable

        strSQL = "SELECT FK_Utilizador, Nome FROM NomesUtilizadores"

        DS = SQL.Q(SubsonicProviderHelpers.BuildConnectionUtilizadores, strSQL, SQL.EmptyParam)
        For Each drr As DataRow In DS.Rows
            If resultDic.ContainsKey(drr.Try("FK_Utilizador", 0)) Then Continue For

            resultDic.Add(drr.Try("FK_Utilizador", 0), drr.Try("Nome"))
        Next

        Return resultDic
    End Function

    ''' <summary>
    ''' Returns "" when the user has no name row. Otherwise it returns the name from the first row.
    ''' </summary>
    Public Function GetNomeUtilizador(ByVal pkUtilizador As Integer) As String
        Dim strSQL As String = "SELECT FK_Utilizador, Nome FROM NomesUtilizadores WHERE FK_Utilizador=@pkUtilizador "
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.BuildConnectionUtilizadores, strSQL, SQL.Parameter("pkUtilizador", pkUtilizador))

        If dt.Rows.Count = 0 Then
            Return ""
        End If

        Return dt.Rows(0).Try("Nome", "")

    End Function

    ''' <summary>
    ''' True only when a row with that exact Versao value exists. Any exception, such as a missing
    ''' table, is turned into False rather than passed up.
    ''' </summary>
    Public Function VerificaIncriptacao() As Boolean
        Try
            Dim Dt As DataTable = SQL.Q(SubsonicProviderHelpers.BuildConnectionUtilizadores, "SELECT * FROM Versao WHERE Versao = '2014.001'", SQL.EmptyParam)

            Return (Dt.Rows.Count > 0)
        Catch ex As Exception
            Return False
        End Try
    End Function

#Region "TIPOS ACESSOS"

    ''' <summary>
    ''' Reads every access type, with no filter or order, into DTOs holding key, code and
    ''' description.
    ''' </summary>
    Public Function GetTipoAcessos() As List(Of DTOTipoAcessoUtilizador)
        Dim lst As New List(Of DTOTipoAcessoUtilizador)

        Dim dt As DataTable = DALContab.DB.Select(D_TipoAcesso.Columns.PK_TipoAcesso, D_TipoAcesso.Columns.Codigo, D_TipoAcesso.Columns.Descricao) _
                               .From(D_TipoAcesso.Schema) _
                               .ExecuteDataSet.Tables(0)

        For Each r As DataRow In dt.Rows

            Dim idTipoAcesso As Integer = r.Try(D_TipoAcesso.Columns.PK_TipoAcesso, 0)
            Dim codigo As String = r.Try(D_TipoAcesso.Columns.Codigo, "")
            Dim descricao As String = r.Try(D_TipoAcesso.Columns.Descricao, "")

            lst.Add(New DTOTipoAcessoUtilizador(idTipoAcesso, codigo, descricao))
        Next
        Return lst
    End Function

    ''' <summary>
    ''' Returns the distinct access-type keys linked to the user. A user with no links gets a new
    ''' empty list.
    ''' </summary>
    Public Function GetLstPkTipoAcessosUtilizador(ByVal IdUtilizador As Integer) As List(Of Integer)
        Dim dt As DataTable = DALContab.DB.Select(D_TipoAcessoUtilizador.Columns.Fk_TipoAcesso) _
                                .From(D_TipoAcessoUtilizador.Schema) _
                                .Where(D_TipoAcessoUtilizador.Fk_UtilizadorColumn.QualifiedName).IsEqualTo(IdUtilizador) _
                                .ExecuteDataSet.Tables(0)

        If dt.Rows.Count = 0 Then
            Return New List(Of Integer)
        Else
            Return dt.Distinct(D_TipoAcessoUtilizador.Columns.Fk_TipoAcesso).ToList
        End If

    End Function

    ''' <summary>
    ''' A key of 0 is ignored, so this call can never delete the links of unsaved users.
    ''' </summary>
    Public Sub ApagaTiposAcessoUtilizador(ByVal IdUtilizador As Integer)
        If IdUtilizador = 0 Then Return
        D_TipoAcessoUtilizador.Delete(D_TipoAcessoUtilizador.Columns.Fk_Utilizador, IdUtilizador)
    End Sub

    ''' <summary>
    ''' Replaces the user's access types rather than adding to them. All existing links are deleted
    ''' first and one record is saved per key in the list, so an empty list leaves the user with
    ''' none. Duplicate keys in the list are each saved.
    ''' </summary>
    Public Sub GravaTiposAcessoUtilizador(ByVal IdUtilizador As Integer, ByVal LstPkTipoAcesso As List(Of Integer), ByVal UtilizadorLOG As String)
        If IdUtilizador = 0 Then Return

        'APAGA TIPOS ACESSO QUE NÃO INTERESSAM
        ApagaTiposAcessoUtilizador(IdUtilizador)

        For Each IdTipoAcesso In LstPkTipoAcesso
            Dim TipoAcUtil As New D_TipoAcessoUtilizador

            With TipoAcUtil
                .Fk_TipoAcesso = IdTipoAcesso
                .Fk_Utilizador = IdUtilizador
                .Save(UtilizadorLOG)
            End With
        Next

    End Sub

    ''' <summary>
    ''' Shared, so no instance is needed. Checks whether the user holds the access type whose code
    ''' matches TipoAc.Codigo. The SELECT and JOIN come from the query builder, and the WHERE is
    ''' added as text so it can use parameters. The query runs on the Contabilidade connection, not
    ''' on the users one.
    ''' </summary>
    Public Shared Function TemAcessoTipoMenu(ByVal IdUtilizador As Integer, ByVal TipoAc As TipoAcesso) As Boolean
        Dim sqlQuery As String = DALContab.DB.Select("TOP 1 " & D_TipoAcessoUtilizador.Columns.Fk_TipoAcesso) _
                               .From(D_TipoAcessoUtilizador.Schema) _
                               .InnerJoin(D_TipoAcesso.PK_TipoAcessoColumn, D_TipoAcessoUtilizador.Fk_TipoAcessoColumn) _
                               .BuildSqlStatement

        sqlQuery &= "WHERE " & D_TipoAcessoUtilizador.Fk_UtilizadorColumn.QualifiedName & "=@IdUtilizador "
        sqlQuery &= "AND " & D_TipoAcesso.CodigoColumn.QualifiedName & "=@CodigoTipoAcesso"

        ' A Nothing code is sent as "", which matches only an access type stored with an empty
        ' code.
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlQuery, SQL.Parameter("IdUtilizador", IdUtilizador), SQL.Parameter("CodigoTipoAcesso", If(TipoAc.Codigo, "")))
        Return (dt.Rows.Count > 0)
    End Function

#End Region

#Region "CONTROLO ACESSOS"

    ''' <summary>
    ''' Returns the latest entry time for the user, leaving out the current session's entry
    ''' IdEntradaAtual. It returns "" for user 0 or when there is no earlier entry. For example,
    ''' with entries 5 and 9 and IdEntradaAtual 9, only entry 5's time is considered.
    ''' </summary>
    Public Function GetUltimoAcessoUtilizador(ByVal FKUtilizador As Integer, ByVal IdEntradaAtual As Integer) As String
        Dim strSQL As String = ""

        If FKUtilizador = 0 Then Return ""

        ' MAX without GROUP BY always yields exactly one row. When nothing matches, its Data value
        ' is NULL, and that is the case the DBNull check below turns into "".
        strSQL = "SELECT MAX(" + DALIMAGENS.ControloAcessosContabilidade.DataEntradaColumn.QualifiedName + ") AS Data "
        strSQL += "FROM ControloAcessosContabilidade "
        strSQL += "WHERE (" + DALIMAGENS.ControloAcessosContabilidade.Fk_UtilizadorColumn.QualifiedName + " = @FKUtilizador) " & _
               "AND (" & DALIMAGENS.ControloAcessosContabilidade.Pk_ControloAcessosContabilidadeColumn.QualifiedName & " <> @IdEntradaAtual) "

        Dim Dt As DataTable = SQL.Q(SubsonicProviderHelpers.Imagens, strSQL, SQL.Parameter("FKUtilizador", FKUtilizador), SQL.Parameter("IdEntradaAtual", IdEntradaAtual))

        If Dt.Rows.Count > 0 Then
            If Not Dt.Rows(0).Item("Data") Is DBNull.Value Then
                ' The date in column Data is passed to To_ddmmyyyyhhmmss, which gives the returned
                ' string.
                Return Dt.Rows(0).Try("Data", New Date(1900, 1, 1, 0, 0, 0)).To_ddmmyyyyhhmmss
            Else
                Return ""
            End If
        Else
            Return ""
        End If

    End Function

#End Region

End Class
End Namespace
