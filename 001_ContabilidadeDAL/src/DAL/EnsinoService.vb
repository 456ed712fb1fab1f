' Builds and stores, per school year, a tree of account codes in the accounting database: school
' per education level, then teaching types for that school, then cost kinds for each type. The
' read methods merge fixed catalogues or school-registry queries with rows already saved in
' D_POCEEscola, D_POCEEscolaTipoEnsino and D_POCEEscolaTipoEnsinoCustos, so each returned item
' carries its saved primary key or 0 when nothing is stored yet. The "DisponiveisNoAno" variants
' narrow those lists to what EscolaService or TurmasDisciplinasService report as in use for the
' year. AtribuirCodigosContas does the writing under a lock shared by all instances: it reads the
' lists, then creates, updates or removes school rows and adds missing type and cost rows beneath
' them. RetirarEscola removes a school together with its children.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports System.Data.SqlClient
Imports MilaLia.Core
Imports MilaLia.Core.SQL
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Collections
Imports D_EscolasAgrupamento = InovarDal.DALIDENT.EscolasAgrupamento

Namespace DAL
    Public Class EnsinoService

#Region "Declarações"

        ''' <summary>
        ''' Source of DaNiveisEnsinoEmUsoNoAno, which returns a dictionary from school id to the
        ''' list of level ids in use in a year; three methods here read it that way.
        ''' </summary>
        Private EscolaServ As EscolaService
        ''' <summary>
        ''' Shared, so AtribuirCodigosContas runs one call at a time across every instance of the
        ''' class, not just per object.
        ''' </summary>
        Private Shared _semaforo As New Object
#End Region
#Region "Construtores"

        ''' <summary>
        ''' Each instance gets its own EscolaService; no other state is set, so instances are cheap
        ''' and independent apart from the shared lock.
        ''' </summary>
        Sub New()
            EscolaServ = New EscolaService
        End Sub

#End Region
#Region "Functions"

#Region "GET"

        ''' <summary>
        ''' Devolve uma lista com todos os niveis de ensino possiveis
        ''' </summary>
        ''' <returns></returns>
        Public Function GetNiveis() As List(Of DTOPOCENiveisEnsino)
            ' Fixed catalogue of the five levels with ids 1 to 5; these ids are the IDNivelEnsino
            ' values every other method here switches on, so adding or renumbering a level means
            ' updating GetListaAnosDoNivel, GetTipoEnsino and the level-5 checks in GetEscolas
            ' too.
            Dim LTipos As New List(Of DTOPOCENiveisEnsino)
            LTipos.Add(New DTOPOCENiveisEnsino(1, "Ensino Pré-Escolar", "911"))
            LTipos.Add(New DTOPOCENiveisEnsino(2, "1º Ciclo do Ensino Básico", "912"))
            LTipos.Add(New DTOPOCENiveisEnsino(3, "2º Ciclo do Ensino Básico", "913"))
            LTipos.Add(New DTOPOCENiveisEnsino(4, "3º Ciclo do Ensino Básico", "914"))
            LTipos.Add(New DTOPOCENiveisEnsino(5, "Ensino Secundário", "915"))
            Return LTipos

        End Function


        ''' <summary>
        ''' Returns the catalogue levels whose id appears in NiveisAIncluir; when no list is passed
        ''' it works out the levels in use for the year from the flags given.
        ''' </summary>
        Public Function GetNiveisDisponiveisNoAno(AnoLectivo As Integer, TemAlunos As Boolean, TemProfissional As Boolean, TemRecorrente As Boolean, TemEFA As Boolean, Optional NiveisAIncluir As IEnumerable(Of Integer) = Nothing) As List(Of DTOPOCENiveisEnsino)

            'Se não foi passada lista, todos niveis com alunos
            If IsNothing(NiveisAIncluir) Then
                ' The call returns school id mapped to that school's levels in use for the year,
                ' filtered by the four flags.
                Dim DcEscolasPorNivel = EscolaServ.DaNiveisEnsinoEmUsoNoAno(AnoLectivo, True, TemAlunos, TemProfissional, TemRecorrente, TemEFA)
                ' Flattens every school's levels into one set; for example {10: [1, 2], 11: [2,
                ' 5]} becomes {1, 2, 5}.
                NiveisAIncluir = DcEscolasPorNivel.Values.SelectMany(Function(x) x).Distinct
            End If

            Dim LNiveis = GetNiveis()

            ' Continuing the example, levels 3 and 4 are removed and the list keeps ids 1, 2 and 5
            ' in catalogue order. An empty NiveisAIncluir gives an empty result.
            LNiveis.RemoveAll(Function(x) Not NiveisAIncluir.Contains(x._PKNivelEnsino))
            Return LNiveis
        End Function

        ''' <summary>
        ''' Devolve uma lista de inteiros (anos devolstos) de acordo com o nivel de ensino
        ''' </summary>
        ''' <param name="IDNivel"></param>
        ''' <returns></returns>
        Public Function GetListaAnosDoNivel(IDNivel As Integer) As List(Of Integer)
            ' Maps a level id to the internal year ids of that level; the ranges follow on with no
            ' gaps from 1 to 16, e.g. level 3 gives {9, 10}.
            Dim LAnos As New List(Of Integer)
            Select Case IDNivel
                Case 1
                    LAnos = {1, 2, 3, 4}.ToList
                Case 2
                    LAnos = {5, 6, 7, 8}.ToList
                Case 3
                    LAnos = {9, 10}.ToList
                Case 4
                    LAnos = {11, 12, 13}.ToList
                Case 5
                    LAnos = {14, 15, 16}.ToList
            End Select
            ' Any id outside 1 to 5 falls through the Select and returns an empty list.
            Return LAnos
        End Function

        ''' <summary>
        ''' Devolve o PK de uma POCEEscola especifica
        ''' </summary>
        ''' <param name="IDNivelEnsino"></param>
        ''' <param name="IDEscolaAgrup"></param>
        ''' <param name="AnoLetivo"></param>
        ''' <returns></returns>
        Private Function GetPKPOCEEscola(IDNivelEnsino As Integer, IDEscolaAgrup As Integer, AnoLetivo As Integer) As Integer
            ' Looks up the saved school row for a level, school and year.
            Dim DS = DB.Select(D_POCEEscola.Columns.PK_PoceEscola).From(D_POCEEscola.Schema) _
                          .Where(D_POCEEscola.Columns.NivelEnsino).IsEqualTo(IDNivelEnsino) _
                          .And(D_POCEEscola.Columns.FK_EscolaAgrupamento).IsEqualTo(IDEscolaAgrup) _
                          .And(D_POCEEscola.Columns.AnoLetivo).IsEqualTo(AnoLetivo).ExecuteDataSet

            ' Only the first row is read if more than one matches.
            If DS.Tables(0).Rows.Count > 0 Then
                Return DataRows.Try(DS.Tables(0).Rows(0), D_POCEEscola.Columns.PK_PoceEscola, 0)
            Else
                ' Nothing converts to 0 for an Integer return, so callers see 0 for "not saved",
                ' the same value the rest of the class uses for a missing key.
                Return Nothing
            End If


        End Function

        ''' <summary>
        ''' Devolve as escolas já gravadas
        ''' </summary>
        ''' <param name="IDNivelEnsino"></param>
        ''' <param name="AnoLetivo"></param>
        ''' <returns></returns>
        Private Function GetEscolasGravadas(IDNivelEnsino As Integer, AnoLetivo As Integer, DcEscolasAtivo As Dictionary(Of Integer, Boolean)) As List(Of DTOPOCEEscola)
            ' Reads every school already saved for this level and year, whether or not the school
            ' still offers the level.
            Dim LRes As New List(Of DTOPOCEEscola)
            Dim DS = DB.Select(D_POCEEscola.Columns.PK_PoceEscola,
                                         D_POCEEscola.Columns.FK_EscolaAgrupamento,
                                         D_POCEEscola.Columns.NomeEscola,
                                         D_POCEEscola.Columns.CodigoPOCEscola).From(D_POCEEscola.Schema) _
                         .Where(D_POCEEscola.Columns.NivelEnsino).IsEqualTo(IDNivelEnsino) _
                         .And(D_POCEEscola.Columns.AnoLetivo).IsEqualTo(AnoLetivo).ExecuteDataSet

            ' Rows are not sorted here; the order is whatever the database returns.
            For Each DR As DataRow In DS.Tables(0).Rows
                Dim IDEscola = DataRows.Try(DR, D_POCEEscola.Columns.FK_EscolaAgrupamento, 0)
                ' Active state comes from the registry lookup built in GetEscolas; a saved school
                ' that no longer offers the level is absent from that dictionary and counts as
                ' inactive.
                Dim Ativa As Boolean = Dictionaries.Try(DcEscolasAtivo, IDEscola, False)
                ' The stored CodigoPOCEscola fills both code arguments, so a freshly read saved
                ' school has its current and provisional codes equal until the caller edits one.
                LRes.Add(New DTOPOCEEscola(DataRows.Try(DR, D_POCEEscola.Columns.PK_PoceEscola, 0),
                                           IDEscola,
                            DataRows.Try(DR, D_POCEEscola.Columns.NomeEscola, ""),
                            DataRows.Try(DR, D_POCEEscola.Columns.CodigoPOCEscola, ""),
                            DataRows.Try(DR, D_POCEEscola.Columns.CodigoPOCEscola, ""),
                            Ativa))
            Next
            Return LRes
        End Function


        ''' <summary>
        ''' Devolve as escolas com ensino oferecido para o ano letivo ou que já estejam no POCE
        ''' </summary>
        ''' <param name="IDNivelEnsino"></param>
        ''' <param name="AnoLetivo"></param>
        ''' <param name="TemInovarProfissional"></param>
        ''' <returns></returns>
        Public Function GetEscolas(IDNivelEnsino As Integer, AnoLetivo As Integer, TemInovarProfissional As Boolean, TemEFA As Boolean, TemAlunos As Boolean, TemRecorrente As Boolean) As List(Of DTOPOCEEscola)

            ' LRes is returned empty if the outer Try below catches an exception, so callers
            ' cannot tell a failure from a level with no schools.
            Dim LRes As New List(Of DTOPOCEEscola)
            Dim SQL As String = ""

            Dim DTEscolas As New DataTable
            ' Registry schools flagged as offering this level (Oferecido not zero), ordered by
            ' name; this order carries into the result for these schools.
            SQL = "SELECT D_EscolasAgrupamento.PK_EscolaAgrupamento, D_EscolasAgrupamento.CodigoEscolaMISI, D_EscolasAgrupamento.NomeEscola, D_EscolasAgrupamento.Activa "
            SQL += "FROM D_EscolasAgrupamento INNER JOIN "
            SQL += "D_EscolasAgrupamentoNivelEnsino ON D_EscolasAgrupamento.PK_EscolaAgrupamento = D_EscolasAgrupamentoNivelEnsino.FK_EscolaAgrupamento "
            SQL += "WHERE (D_EscolasAgrupamentoNivelEnsino.FK_NivelEnsino = @IDNivelEnsino) AND (D_EscolasAgrupamentoNivelEnsino.Oferecido <> 0) "
            SQL += "ORDER BY D_EscolasAgrupamento.NomeEscola "

            ' DTEnsino is the working list of candidate schools; the blocks below append to it,
            ' and its column order (PK, MISI code, name, active) is what the later Rows.Add calls
            ' rely on.
            Dim DTEnsino = Q(SubsonicProviderHelpers.Ident, SQL, Parameter("IDNivelEnsino", IDNivelEnsino))
            'Ver se já estão no POCE
            Dim DcEscolasAtivo As New Dictionary(Of Integer, Boolean)
            ' A school could appear more than once through the join, so only its first active flag
            ' is kept.
            For Each DR As DataRow In DTEnsino.Rows
                Dim IDEscola = DataRows.Try(DR, D_EscolasAgrupamento.Columns.PK_EscolaAgrupamento, 0)
                Dim IsAtivo As Boolean = DataRows.Try(DR, D_EscolasAgrupamento.Columns.Activa, False)
                If Not DcEscolasAtivo.ContainsKey(IDEscola) Then DcEscolasAtivo.Add(IDEscola, IsAtivo)
            Next

            ' Saved rows are read once here and reused both to attach saved keys and codes in the
            ' loop below and by CheckEscolasNaoAtivasEmUso.
            Dim LGravadas = GetEscolasGravadas(IDNivelEnsino, AnoLetivo, DcEscolasAtivo)

            Dim acanalitica As New PlanoAnaliticoService
            ' The extra schools from the professional and EFA sources are added only when this
            ' configuration check returns True.
            Dim temescola = acanalitica.VerConfiguracaoCentroCustosEmOutrasAplicacoes(1, AnoLetivo, False)
            ' DTEscolas receives a copy of the current candidate rows; every school appended to
            ' DTEnsino later is also imported into DTEscolas so the lookup in the final loop still
            ' finds it.
            DTEscolas.Merge(DTEnsino)

            If temescola = True Then
                Try
                    'Nivel de EFA
                    If (IDNivelEnsino = 5 And TemInovarProfissional = True) Then
                        ' Schools with classes in year ids 14 to 16 for this school year, which
                        ' are the level-5 years from GetListaAnosDoNivel, read from the
                        ' professional database.
                        SQL = "SELECT DISTINCT FK_EscolaAgrupamento AS FK_Escola "
                        SQL += "FROM M_Turma "
                        SQL += "WHERE (AnoLectivo = @AnoLetivo) AND (FK_Ano IN (14, 15, 16)) "

                        Try
                            Dim DTEscolasEFA = Q(SubsonicProviderHelpers.Profissional, SQL,
                                                Parameter("AnoLetivo", AnoLetivo))

                            For Each DR As DataRow In DTEscolasEFA.Rows
                                Dim IDEscola = DataRows.Try(DR, "FK_Escola", 0)

                                ' The filter is built from an integer, so the string is a plain
                                ' numeric comparison; no match means the school is not yet a
                                ' candidate.
                                Dim DRS = DTEnsino.Select("PK_EscolaAgrupamento=" & IDEscola)

                                'Se a escola não está aceite e existe, carrega-a
                                If DRS.Count = 0 Then
                                    SQL = "SELECT PK_EscolaAgrupamento, CodigoEscolaMISI, NomeEscola, Activa "
                                    SQL += "FROM D_EscolasAgrupamento WHERE PK_EscolaAgrupamento = @FK_EscolaAgrupamento "

                                    Dim DTEscolaComReporting = Q(SubsonicProviderHelpers.Ident, SQL, Parameter("FK_EscolaAgrupamento", IDEscola))

                                    If DTEscolaComReporting.Rows.Count > 0 Then
                                        ' Only schools that exist in the registry are added; an id
                                        ' with no registry row is skipped. Any exception in this
                                        ' block is caught and ignored, keeping the schools
                                        ' collected so far.
                                        DTEscolas.ImportRow(DTEscolaComReporting.Rows(0))

                                        Dim COD = DataRows.Try(DTEscolaComReporting.Rows(0), "CodigoEscolaMISI", "")
                                        Dim NOME = DataRows.Try(DTEscolaComReporting.Rows(0), "NomeEscola", "")
                                        Dim ACTIVA = DataRows.Try(DTEscolaComReporting.Rows(0), "Activa", False)

                                        ' Values are given in the column order of the first query
                                        ' so the appended row lines up with the offered schools.
                                        DTEnsino.Rows.Add(IDEscola, COD, NOME, ACTIVA)
                                    End If
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                    End If


                    'Nivel de EFA
                    If (IDNivelEnsino = 5 And TemEFA = True) Then
                        ' Unlike the professional query, this one has no year filter, so every
                        ' school with any class in the EFA source is considered.
                        SQL = "SELECT DISTINCT FK_Escola "
                        SQL += "FROM M_Turma "

                        Try
                            ' Same merge as the block above: unknown schools are loaded from the
                            ' registry and appended to both tables, and exceptions here are
                            ' swallowed.
                            Dim DTEscolasEFA = Q(SubsonicProviderHelpers.EFA, SQL, EmptyParam)

                            For Each DR As DataRow In DTEscolasEFA.Rows
                                Dim IDEscola = DataRows.Try(DR, "FK_Escola", 0)

                                Dim DRS = DTEnsino.Select("PK_EscolaAgrupamento=" & IDEscola)

                                'Se a escola não está aceite e existe, carrega-a
                                If DRS.Count = 0 Then
                                    SQL = "SELECT PK_EscolaAgrupamento, CodigoEscolaMISI, NomeEscola, Activa "
                                    SQL += "FROM D_EscolasAgrupamento WHERE PK_EscolaAgrupamento = @FK_EscolaAgrupamento "

                                    Dim DTEscolaComReporting = Q(SubsonicProviderHelpers.Ident, SQL, Parameter("FK_EscolaAgrupamento", IDEscola))

                                    If DTEscolaComReporting.Rows.Count > 0 Then
                                        DTEscolas.ImportRow(DTEscolaComReporting.Rows(0))

                                        Dim COD = DataRows.Try(DTEscolaComReporting.Rows(0), "CodigoEscolaMISI", "")
                                        Dim NOME = DataRows.Try(DTEscolaComReporting.Rows(0), "NomeEscola", "")
                                        Dim ACTIVA = DataRows.Try(DTEscolaComReporting.Rows(0), "Activa", False)

                                        DTEnsino.Rows.Add(IDEscola, COD, NOME, ACTIVA)
                                    End If
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                    End If
                Catch ex As Exception
                    ' Reached only for exceptions that escape the inner Try blocks, and discards
                    ' everything gathered so far.
                    Return LRes
                End Try

            End If


            ' Builds the result from the candidates in table order: offered schools by name first,
            ' then schools appended from the professional and EFA sources.
            For Each DR As DataRow In DTEnsino.Rows
                Dim IDEscola = DataRows.Try(DR, D_EscolasAgrupamento.Columns.PK_EscolaAgrupamento, 0)
                ' A school appended from both sources would appear twice in DTEnsino; this check
                ' keeps only its first occurrence.
                If LRes.Exists(Function(x) x._FKEscolaAgrupamento = IDEscola) Then Continue For
                Dim Nome As String = DataRows.Try(DR, D_EscolasAgrupamento.Columns.NomeEscola, "")
                Dim ACTIVA As Boolean = DataRows.Try(DR, D_EscolasAgrupamento.Columns.Activa, False)

                'Ver se tem anos corretos no ano letivo
                Dim DRS = DTEscolas.Select("PK_EscolaAgrupamento=" & IDEscola)
                ' A candidate with no matching row in DTEscolas is left out of the result.
                If IsNothing(DRS) OrElse DRS.Count = 0 Then
                Else
                    Dim IDPOCE As Integer = 0
                    Dim CTACTB As String = ""
                    ' Attaches the saved key and account code when the school is already stored
                    ' for this level and year; otherwise both stay at 0 and "".
                    Dim ESCH = LGravadas.FirstOrDefault(Function(x) x._FKEscolaAgrupamento = IDEscola)

                    If Not ESCH Is Nothing Then
                        IDPOCE = ESCH._PKEscolaPOCE
                        CTACTB = ESCH._CodigoConta

                    End If


                    'A escola está na vista, mas não está gravada no POCE, ignoramos porque é uma escola inativa
                    If IDPOCE = 0 AndAlso DataRows.Try(DR, D_EscolasAgrupamento.Columns.Activa, False) = False Then
                        'Do nothing
                    Else
                        ' Reached when the school is saved or active. For example, an inactive
                        ' school saved with key 42 and code "3" is still listed with key 42, while
                        ' an inactive unsaved school is dropped.
                        LRes.Add(New DTOPOCEEscola(IDPOCE,
                       IDEscola,
                       Nome,
                       CTACTB,
                      DataRows.Try(DR, D_EscolasAgrupamento.Columns.CodigoEscolaMISI, ""), ACTIVA))
                    End If
                End If
            Next


            ' Adds, in place, schools that are in use at this level but were not listed yet, so
            ' the caller sees them too.
            CheckEscolasNaoAtivasEmUso(AnoLetivo, IDNivelEnsino, LRes, LGravadas, TemAlunos, TemInovarProfissional, TemRecorrente, TemEFA)
            Return LRes
        End Function

        ''' <summary>
        ''' Devolve as escolas com ensino oferecido para o ano letivo ou que já estejam no POCE
        ''' </summary>
        ''' <param name="IDNivelEnsino"></param>
        ''' <param name="AnoLetivo"></param>
        ''' <param name="EscolasAIncluir">Lista das escolas gravadas para não serem removidas</param>
        ''' <returns></returns>
        Public Function GetEscolasDisponiveisNoAno(IDNivelEnsino As Integer, AnoLetivo As Integer, TemAlunos As Boolean, TemProfissional As Boolean, TemRecorrente As Boolean, TemEFA As Boolean, Optional EscolasAIncluir As IEnumerable(Of Integer) = Nothing) As List(Of DTOPOCEEscola)

            ' Returns GetEscolas filtered to the given school ids; without a list, the schools
            ' whose in-use levels include this level are used.
            Dim DcEscolasPorNivel As New Dictionary(Of Integer, List(Of Integer))
            'Se nao foi passada lista, todos niveis com alunos
            If IsNothing(EscolasAIncluir) Then
                DcEscolasPorNivel = EscolaServ.DaNiveisEnsinoEmUsoNoAno(AnoLetivo, True, TemAlunos, TemProfissional, TemRecorrente, TemEFA)
                ' For example, with {10: [1, 2], 11: [5]} and level 2 this yields {10}.
                EscolasAIncluir = From CN In DcEscolasPorNivel Where CN.Value.Contains(IDNivelEnsino) Select CN.Key
            End If

            ' The three optional flags are passed on with TemProfissional in the
            ' TemInovarProfissional position that GetEscolas expects.
            Dim LEscolas = GetEscolas(IDNivelEnsino, AnoLetivo, TemProfissional, TemEFA, TemAlunos, TemRecorrente)
            ' Schools added by GetEscolas from the professional and EFA sources or by
            ' CheckEscolasNaoAtivasEmUso are also removed here unless their id is in
            ' EscolasAIncluir.
            LEscolas.RemoveAll(Function(x) Not EscolasAIncluir.Contains(x._FKEscolaAgrupamento))
            Return LEscolas

        End Function

        ''' <summary>
        ''' Verifica se as escolas sem oferta de ensino estão em uso e se sim adiciona a tabela para que sejam removidas do POCE
        ''' </summary>
        ''' <param name="AnoLetivo"></param>
        ''' <param name="IDNivelEnsino"></param>
        ''' <param name="escolas">Tabela para alteração</param>
        ''' <param name="LGravadas">Lista de escolas já gravadas</param>
        Private Sub CheckEscolasNaoAtivasEmUso(ByVal AnoLetivo As Integer, IDNivelEnsino As Integer, ByRef escolas As List(Of DTOPOCEEscola), LGravadas As List(Of DTOPOCEEscola), TemAlunos As Boolean, TemInovarProfissional As Boolean, TemRecorrente As Boolean, TemEFA As Boolean)

            ' The in-use map is read again with the same flags, so each school checked is one
            ' reported in use for the year.
            Dim DcEscolas = EscolaServ.DaNiveisEnsinoEmUsoNoAno(AnoLetivo, True, TemAlunos, TemInovarProfissional, TemRecorrente, TemEFA)

            ' Keys are visited in dictionary order, so schools added here come after the offered
            ' and appended ones.
            For Each IDEscola In DcEscolas.Keys
                ' Schools already in the list are left untouched; a school is added at most once.
                If escolas.Exists(Function(x) x._FKEscolaAgrupamento = IDEscola) Then Continue For
                Dim LNiveis = DcEscolas(IDEscola)
                Dim HasCurso = LNiveis.Contains(IDNivelEnsino)

                If HasCurso Then
                    'Verificar se existe nas gravadas, se tiver com HasCurso a FALSE tem de ser apagada
                    Dim ESCH = LGravadas.Find(Function(x) x._FKEscolaAgrupamento = IDEscola)
                    If ESCH Is Nothing Then
                        ' No saved row exists, so the school is loaded from the registry to build
                        ' an unsaved item with key 0 and an empty code.
                        Dim E As New InovarDal.DALIDENT.EscolasAgrupamento(IDEscola)
                        ' A registry record that reports IsNew was not found, and the school is
                        ' skipped.
                        If Not E.IsNew Then

                            ESCH = New DTOPOCEEscola(0,
                                    IDEscola,
                                    E.NomeEscola, "",
                                    E.CodigoEscolaMISI, E.Activa)
                            escolas.Add(ESCH)

                        End If
                    Else
                        ' The saved item from GetEscolasGravadas is added as is, keeping its key,
                        ' codes and active state.
                        escolas.Add(ESCH)
                    End If
                End If

            Next
        End Sub


        ''' <summary>
        ''' Devolve uma lista com os tipos de ensino possiveis
        ''' </summary>
        ''' <param name="IDNivelEnsino"></param>
        ''' <param name="IDEscolaAgrup"></param>
        ''' <param name="AnoLetivo"></param>
        ''' <returns></returns>
        Public Function GetTipoEnsino(IDNivelEnsino As Integer, IDEscolaAgrup As Integer, AnoLetivo As Integer) As List(Of DTOPOCETipoEnsino)
            ' Returns the fixed teaching types for the level, each filled with its saved key and
            ' code for this school and year, or 0 and "" when not saved.
            Dim LRes As New List(Of DTOPOCETipoEnsino)
            Dim LGravadas = GetTipoEnsinoGravados(IDNivelEnsino, IDEscolaAgrup, AnoLetivo)

            ' The key is both the value stored in TipoEnsino and the text matched against saved
            ' rows, so renaming a key orphans rows saved under the old text. An unknown level
            ' leaves the dictionary empty and the result empty.
            Dim DcTipoEnsino As New Dictionary(Of String, Tuple(Of String, String)) '1o Item da Tupla a descrição e no 2o o código
            Select Case IDNivelEnsino
                Case 1
                    DcTipoEnsino.Add("Geral", Tuple.Create("Geral", "1"))
                    DcTipoEnsino.Add("NEE", Tuple.Create("NEE", "2"))
                Case 2
                    DcTipoEnsino.Add("Básico Geral", Tuple.Create("Básico Geral", "1"))
                    DcTipoEnsino.Add("NEE", Tuple.Create("NEE", "2"))
                    DcTipoEnsino.Add("AEC", Tuple.Create("AEC", "3"))
                Case 3
                    DcTipoEnsino.Add("Básico Geral", Tuple.Create("Básico Geral", "1"))
                    DcTipoEnsino.Add("NEE", Tuple.Create("NEE", "2"))
                    DcTipoEnsino.Add("Artístico Especializado", Tuple.Create("Artístico Especializado", "3"))
                    DcTipoEnsino.Add("Ensino Vocacional", Tuple.Create("Ensino Vocacional", "4"))
                    DcTipoEnsino.Add("Ensino Recorrente", Tuple.Create("Ensino Recorrente", "5"))
                    DcTipoEnsino.Add("PIEF", Tuple.Create("PIEF", "6"))
                    DcTipoEnsino.Add("CEF", Tuple.Create("CEF", "7"))
                    DcTipoEnsino.Add("EFA", Tuple.Create("EFA", "8"))
                    DcTipoEnsino.Add("Outros não Especificados", Tuple.Create("Outros não Especificados", "9"))
                Case 4
                    DcTipoEnsino.Add("Básico Geral", Tuple.Create("Básico Geral", "1"))
                    DcTipoEnsino.Add("NEE", Tuple.Create("NEE", "2"))
                    DcTipoEnsino.Add("Artístico Especializado", Tuple.Create("Artístico Especializado", "3"))
                    DcTipoEnsino.Add("Ensino Vocacional", Tuple.Create("Ensino Vocacional", "4"))
                    DcTipoEnsino.Add("Ensino Recorrente", Tuple.Create("Ensino Recorrente", "5"))
                    DcTipoEnsino.Add("PIEF", Tuple.Create("PIEF", "6"))
                    DcTipoEnsino.Add("CEF", Tuple.Create("CEF", "7"))
                    DcTipoEnsino.Add("EFA", Tuple.Create("EFA", "8"))
                    DcTipoEnsino.Add("Outros não Especificados", Tuple.Create("Outros não Especificados", "9"))
                Case 5
                    DcTipoEnsino.Add("Cientifico-humanístico", Tuple.Create("Cientifico-humanístico", "1"))
                    DcTipoEnsino.Add("NEE", Tuple.Create("NEE", "2"))
                    DcTipoEnsino.Add("Artístico Especializado", Tuple.Create("Artístico Especializado", "3"))
                    DcTipoEnsino.Add("Ensino Vocacional", Tuple.Create("Ensino Vocacional", "4"))
                    DcTipoEnsino.Add("Ensino Recorrente", Tuple.Create("Ensino Recorrente", "5"))
                    DcTipoEnsino.Add("PIEF", Tuple.Create("PIEF", "6"))
                    DcTipoEnsino.Add("Profissionais", Tuple.Create("Profissionais", "7"))
                    DcTipoEnsino.Add("EFA", Tuple.Create("EFA", "8"))
                    DcTipoEnsino.Add("Outros não Especificados", Tuple.Create("Outros não Especificados", "9"))
            End Select

            ' Iterates in insertion order, so the result follows the order written in the Select
            ' above.
            For Each T As String In DcTipoEnsino.Keys
                Dim IDTipo As Integer = 0
                Dim CTACTB As String = ""

                ' Matching is by exact text of the type name; the first saved row with that name
                ' wins.
                Dim T1 = LGravadas.FirstOrDefault(Function(x) x._TipoEnsino = T)

                If Not T1 Is Nothing Then
                    IDTipo = T1._PKPOCETipoEnsino
                    CTACTB = T1._CodigoConta

                End If

                ' The key is passed as type and Item1 as description; Item2 is the fixed position
                ' code of the type within its level.
                LRes.Add(New DTOPOCETipoEnsino(IDTipo, IDNivelEnsino, IDEscolaAgrup, T, DcTipoEnsino(T).Item1, CTACTB, DcTipoEnsino(T).Item2))
            Next
            Return LRes
        End Function

        ''' <summary>
        ''' Devolve os Tipos de ensino disponíveis de acordo com as ofertas e a utilizacao de anos
        ''' </summary>
        ''' <param name="IDNivelEnsino"></param>
        ''' <param name="IDEscolaAgrup"></param>
        ''' <param name="AnoLetivo"></param>
        ''' <param name="TiposDisponivies"></param>
        ''' <returns></returns>
        Public Function GetTipoEnsinoDisponiveisNoAno(IDNivelEnsino As Integer, IDEscolaAgrup As Integer, AnoLetivo As Integer, TemAlunos As Boolean, TemProfissional As Boolean, TemRecorrente As Boolean, TemEFA As Boolean, Optional TiposDisponivies As List(Of ContabilidadeAnaliticaService.TipoEnsino) = Nothing) As List(Of DTOPOCETipoEnsino)
            ' Returns the types for the level that TurmasDisciplinasService reports for this
            ' school and year, or the subset given in TiposDisponivies.
            Dim Acana As New ContabilidadeAnaliticaService

            Dim Ltipologias As New List(Of Tuple(Of ContabilidadeAnaliticaService.TipoEnsino, String))
            Dim LTipos As New List(Of DTOPOCETipoEnsino)

            ' Levels missing from the tipology map return an empty list without reading the
            ' database.
            If ContabilidadeAnaliticaService.GetDcTipologiasEnsino().TryGetValue(IDNivelEnsino, Ltipologias) = True Then
                Dim LGravados As List(Of DTOPOCETipoEnsino) = GetTipoEnsinoGravados(IDNivelEnsino, IDEscolaAgrup, AnoLetivo)

                'Carregar as tipologias disponiveis através do ano letivo 
                If IsNothing(TiposDisponivies) Then
                    ' Types in use come from a dictionary keyed by (school, level); a missing key
                    ' or a Nothing list becomes an empty list, which yields no types.
                    Dim TurmasDisc = New TurmasDisciplinasService(False)
                    Dim DcTipEsc = TurmasDisc.GetTiposEnsino(AnoLetivo, TemAlunos, TemProfissional, TemRecorrente, TemEFA)
                    If Not DcTipEsc.TryGetValue(Tuple.Create(IDEscolaAgrup, IDNivelEnsino), TiposDisponivies) OrElse IsNothing(TiposDisponivies) Then
                        TiposDisponivies = New List(Of ContabilidadeAnaliticaService.TipoEnsino)
                    End If
                End If

                ' Keeps the map's order and its code strings; only tipologies present in the
                ' available list pass.
                For Each T In Ltipologias.Where(Function(x) TiposDisponivies.Contains(x.Item1))
                    ' The converted text is used as the type name, as the description and as the
                    ' key for matching saved rows, so it must equal what was stored in TipoEnsino.
                    Dim CodigoTipo As String = Acana.ConvertTipoEnsinoDescricao(T.Item1)
                    Dim IDTipo As Integer = 0
                    Dim CTACTB As String = ""

                    Dim T1 = LGravados.FirstOrDefault(Function(x) x._TipoEnsino = CodigoTipo)
                    If Not T1 Is Nothing Then
                        IDTipo = T1._PKPOCETipoEnsino
                        CTACTB = T1._CodigoConta

                    End If
                    ' A saved row's key and account code are carried over; otherwise 0 and "".
                    LTipos.Add(New DTOPOCETipoEnsino(IDTipo, IDNivelEnsino, IDEscolaAgrup, CodigoTipo, CodigoTipo, CTACTB, T.Item2))

                Next
            End If
            Return LTipos
        End Function

        ''' <summary>
        ''' O tipo de ensino que já estão gravados na tabela
        ''' </summary>
        ''' <param name="IDNivelEnsino"></param>
        ''' <param name="IDEscolaAgrup"></param>
        ''' <param name="AnoLetivo"></param>
        ''' <returns></returns>
        Private Function GetTipoEnsinoGravados(IDNivelEnsino As Integer, IDEscolaAgrup As Integer, AnoLetivo As Integer) As List(Of DTOPOCETipoEnsino)

            ' Reads the saved teaching types under the saved school row matching level, school and
            ' year.
            Dim LRes As New List(Of DTOPOCETipoEnsino)

            ' Joined through D_POCEEscola because type rows only hold the key of their school row,
            ' not level, school or year.
            Dim DS = DB.Select(D_POCEEscolaTipoEnsino.Columns.PK_PoceEscolaTipoEnsino, D_POCEEscolaTipoEnsino.Columns.TipoEnsino, D_POCEEscolaTipoEnsino.Columns.DescricaoTipoEnsino, D_POCEEscolaTipoEnsino.Columns.CodigoPOCTipoEnsino).From(D_POCEEscolaTipoEnsino.Schema) _
                                 .InnerJoin(D_POCEEscola.PK_PoceEscolaColumn, D_POCEEscolaTipoEnsino.FK_POCEEscolaColumn) _
                                 .Where(D_POCEEscola.Columns.NivelEnsino).IsEqualTo(IDNivelEnsino) _
                                 .And(D_POCEEscola.Columns.FK_EscolaAgrupamento).IsEqualTo(IDEscolaAgrup) _
                                 .And(D_POCEEscola.Columns.AnoLetivo).IsEqualTo(AnoLetivo).ExecuteDataSet


            For Each DR As DataRow In DS.Tables(0).Rows
                ' The stored CodigoPOCTipoEnsino fills both code arguments, as in
                ' GetEscolasGravadas.
                LRes.Add(New DTOPOCETipoEnsino(DataRows.Try(DR, D_POCEEscolaTipoEnsino.Columns.PK_PoceEscolaTipoEnsino, 0),
                                           IDNivelEnsino,
                                           IDEscolaAgrup,
                                           DataRows.Try(DR, D_POCEEscolaTipoEnsino.Columns.TipoEnsino, ""),
                                           DataRows.Try(DR, D_POCEEscolaTipoEnsino.Columns.DescricaoTipoEnsino, ""),
                                           DataRows.Try(DR, D_POCEEscolaTipoEnsino.Columns.CodigoPOCTipoEnsino, ""),
                                           DataRows.Try(DR, D_POCEEscolaTipoEnsino.Columns.CodigoPOCTipoEnsino, "")))
            Next
            Return LRes
        End Function

        ''' <summary>
        ''' Devolve uma lista de possiveis custos para o tipo de ensino
        ''' </summary>
        ''' <param name="IDNivelEnsino"></param>
        ''' <param name="IDEscolaAgrup"></param>
        ''' <param name="AnoLetivo"></param>
        ''' <param name="TipoEnsino"></param>
        ''' <returns></returns>
        Public Function GetTipoEnsinoCustos(IDNivelEnsino As Integer, IDEscolaAgrup As Integer, AnoLetivo As Integer, TipoEnsino As String) As List(Of DTOPOCETipoEnsinoCustos)
            ' Returns the five fixed cost kinds for a teaching type, each with its saved key and
            ' code when a row exists.
            Dim LRes As New List(Of DTOPOCETipoEnsinoCustos)

            Dim LGravadas = GetTipoEnsinoCustosGravados(IDNivelEnsino, IDEscolaAgrup, AnoLetivo, TipoEnsino)

            ' Keys "1" to "5" are the values stored in TipoCusto and matched against saved rows;
            ' Item1 is the display name and Item2 the code.
            Dim DcTipoEnsinoCustos As New Dictionary(Of String, Tuple(Of String, String)) '1o Item da Tupla a descrição e no 2o o código
            DcTipoEnsinoCustos.Add("1", Tuple.Create("Pessoal Docente", "1"))
            DcTipoEnsinoCustos.Add("2", Tuple.Create("Pessoal N/ Docente", "2"))
            DcTipoEnsinoCustos.Add("3", Tuple.Create("Funcionamento", "3"))
            DcTipoEnsinoCustos.Add("4", Tuple.Create("Amortizações", "4"))
            DcTipoEnsinoCustos.Add("5", Tuple.Create("Outros", "5"))

            For Each T As String In DcTipoEnsinoCustos.Keys
                Dim IDTipo As Integer = 0
                Dim CTACTB As String = ""

                ' Matching is by the stored TipoCusto text, so a saved row with any other value is
                ' ignored here.
                Dim T1 = LGravadas.FirstOrDefault(Function(x) x._TipoCusto = T)
                If Not T1 Is Nothing Then
                    IDTipo = T1._PKPOCECusto
                    CTACTB = T1._CodigoConta

                End If
                ' Result order follows insertion order, "1" to "5".
                LRes.Add(New DTOPOCETipoEnsinoCustos(IDTipo, T, DcTipoEnsinoCustos(T).Item1, CTACTB, DcTipoEnsinoCustos(T).Item2))
            Next
            Return LRes
        End Function

        ''' <summary>
        ''' Reads saved cost rows through two joins, down from the school row (level, school, year)
        ''' to the type row (TipoEnsino) to its costs.
        ''' </summary>
        Private Function GetTipoEnsinoCustosGravados(IDNivelEnsino As Integer, IDEscolaAgrup As Integer, AnoLetivo As Integer, TipoEnsino As String) As List(Of DTOPOCETipoEnsinoCustos)

            Dim LRes As New List(Of DTOPOCETipoEnsinoCustos)

            ' TipoEnsino is compared as exact text, the same names that GetTipoEnsino uses as
            ' keys.
            Dim DS = DB.Select(D_POCEEscolaTipoEnsinoCustos.Columns.PK_POCEEscolaTipoEnsinoCusto, D_POCEEscolaTipoEnsinoCustos.Columns.TipoCusto, D_POCEEscolaTipoEnsinoCustos.Columns.NomeCusto, D_POCEEscolaTipoEnsinoCustos.Columns.CodigoPOCCusto).From(D_POCEEscolaTipoEnsinoCustos.Schema) _
                                 .InnerJoin(D_POCEEscolaTipoEnsino.PK_PoceEscolaTipoEnsinoColumn, D_POCEEscolaTipoEnsinoCustos.FK_POCEEscolaTipoEnsinoColumn) _
                                .InnerJoin(D_POCEEscola.PK_PoceEscolaColumn, D_POCEEscolaTipoEnsino.FK_POCEEscolaColumn) _
                                 .Where(D_POCEEscola.Columns.NivelEnsino).IsEqualTo(IDNivelEnsino) _
                                 .And(D_POCEEscola.Columns.FK_EscolaAgrupamento).IsEqualTo(IDEscolaAgrup) _
                                 .And(D_POCEEscola.Columns.AnoLetivo).IsEqualTo(AnoLetivo) _
                                 .And(D_POCEEscolaTipoEnsino.Columns.TipoEnsino).IsEqualTo(TipoEnsino) _
                                 .ExecuteDataSet


            For Each DR As DataRow In DS.Tables(0).Rows
                LRes.Add(New DTOPOCETipoEnsinoCustos(DataRows.Try(DR, D_POCEEscolaTipoEnsinoCustos.Columns.PK_POCEEscolaTipoEnsinoCusto, 0),
                                           DataRows.Try(DR, D_POCEEscolaTipoEnsinoCustos.Columns.TipoCusto, ""),
                                           DataRows.Try(DR, D_POCEEscolaTipoEnsinoCustos.Columns.NomeCusto, ""),
                                           DataRows.Try(DR, D_POCEEscolaTipoEnsinoCustos.Columns.CodigoPOCCusto, ""),
                                           DataRows.Try(DR, D_POCEEscolaTipoEnsinoCustos.Columns.CodigoPOCCusto, "")))
            Next
            Return LRes
        End Function

#End Region

#Region "Save"
        ''' <summary>
        ''' Grava uma escola do POCE
        ''' </summary>
        ''' <param name="PK"></param>
        ''' <param name="IDNivelEnsino"></param>
        ''' <returns></returns>
        Private Function SavePOCEEscolas(PK As Integer, IDNivelEnsino As Integer, IDEscolaAgrup As Integer, NomeEscola As String, AnoLetivo As Integer, CodigoConta As String, UtilizadorLOG As String) As Integer
            ' A PK of 0 (Nothing) creates a new row; any other value loads and updates that row.
            Dim P As New DALContab.D_POCEEscola(PK)

            P.FK_EscolaAgrupamento = IDEscolaAgrup
            P.NivelEnsino = IDNivelEnsino
            P.NomeEscola = NomeEscola
            P.AnoLetivo = AnoLetivo

            ' CodigoConta must be numeric text, since CInt throws on text such as "" or letters
            ' and no row is saved then.
            P.CodigoEscola = CInt(CodigoConta)
            P.CodigoPOCEscola = CodigoConta

            ' Returns the key, which after a save is the new key for a created row; callers use it
            ' as the parent for type rows.
            P.Save(UtilizadorLOG)
            Return P.PK_PoceEscola

        End Function

        ''' <summary>
        ''' Grava o tipo de ensino
        ''' </summary>
        ''' <param name="PK"></param>
        ''' <returns></returns>
        Private Function SavePOCETipoEnsino(PK As Integer, FKPOCEscola As Integer, TipoEnsino As String, DescricaoTipoEnsino As String, CodigoConta As String, UtilizadorLOG As String) As Integer
            ' Same create-or-update rule by PK as the school save; the returned key becomes the
            ' parent of cost rows.
            Dim P As New DALContab.D_POCEEscolaTipoEnsino(PK)

            P.FK_POCEEscola = FKPOCEscola
            P.TipoEnsino = TipoEnsino
            P.DescricaoTipoEnsino = DescricaoTipoEnsino
            P.CodigoPOCTipoEnsino = CodigoConta
            P.Save(UtilizadorLOG)
            Return P.PK_PoceEscolaTipoEnsino

        End Function


        ''' <summary>
        ''' Grava os custos do tipo de ensino
        ''' </summary>
        ''' <param name="PK"></param>
        Private Sub SavePOCETipoEnsinoCustos(PK As Integer, FKPOCETipoEnsino As Integer, TipoCusto As String, NomeCusto As String, CodigoConta As String, UtilizadorLOG As String)
            ' Same create-or-update rule by PK; nothing is returned because cost rows have no
            ' children here.
            Dim P As New DALContab.D_POCEEscolaTipoEnsinoCustos(PK)
            P.FK_POCEEscolaTipoEnsino = FKPOCETipoEnsino
            P.TipoCusto = TipoCusto
            P.NomeCusto = NomeCusto
            P.CodigoPOCCusto = CodigoConta
            P.Save(UtilizadorLOG)
        End Sub


#End Region

#Region "Delete"


        ''' <summary>
        ''' Retira uma escola do POCE e todos os anos e subanos associados a ela
        ''' </summary>
        ''' <param name="PKPOCEEscola"></param>
        Public Sub RetirarEscola(PKPOCEEscola As Integer)
            ' 0 means "not saved" throughout this class, so there is nothing to remove.
            If PKPOCEEscola = Nothing Then Exit Sub
            ' Type keys are collected before the school row is deleted, because the deletes below
            ' go by these keys rather than by the school key.
            Dim DT As DataTable = DB.Select(D_POCEEscolaTipoEnsino.Columns.PK_PoceEscolaTipoEnsino).From(D_POCEEscolaTipoEnsino.Schema) _
                        .Where(D_POCEEscolaTipoEnsino.Columns.FK_POCEEscola).IsEqualTo(PKPOCEEscola).ExecuteDataSet.Tables(0)

            Dim ILTEnsino As New List(Of Integer)
            For Each R As DataRow In DT.Rows
                ILTEnsino.Add(DataRows.Try(R, D_POCEEscolaTipoEnsino.Columns.PK_PoceEscolaTipoEnsino, 0))
            Next

            ' The school row is deleted first; the type and cost rows are then deleted from the
            ' keys already held in memory.
            SubSonic.ActiveRecord(Of D_POCEEscola).Delete(PKPOCEEscola)

            Dim SQL As String

            ' With no type rows there are also no cost rows reachable from this school, so the
            ' method stops.
            If ILTEnsino.Count = 0 Then Exit Sub
            ' Deletes the type rows by their own keys.
            SQL = "DELETE FROM " & Tables.D_POCEEscolaTipoEnsino &
                " WHERE " & D_POCEEscolaTipoEnsino.Columns.PK_PoceEscolaTipoEnsino & " IN " & UtilService.BuildIN(ILTEnsino)
            X(SubsonicProviderHelpers.Contabilidade, SQL, EmptyParam)

            ' Deletes the cost rows by their parent type key; this works after the types are gone
            ' because the keys are taken from the list, not from a join.
            SQL = "DELETE FROM " & Tables.D_POCEEscolaTipoEnsinoCustos &
                " WHERE " & D_POCEEscolaTipoEnsinoCustos.Columns.FK_POCEEscolaTipoEnsino & " IN " & UtilService.BuildIN(ILTEnsino)
            X(SubsonicProviderHelpers.Contabilidade, SQL, EmptyParam)

        End Sub

#End Region

        ''' <summary>
        ''' Verifica se todas as contas já estão certas, todas as não certas tem que ir buscar o seu  Codigo Item
        ''' </summary>
        ''' <param name="IDNivelEnsino"></param>
        ''' <param name="AnoLetivo"></param>
        Public Sub AtribuirCodigosContas(IDNivelEnsino As Integer, AnoLetivo As Integer, IDEscolaAgrup As Integer, UtilizadorLog As String, TemInovarProfissional As Boolean,
                                         TemEFA As Boolean, TemAlunos As Boolean, TemRecorrente As Boolean)

            ' The teaching type list is read inside the lock, so types saved by another thread
            ' are seen here.

            SyncLock _semaforo
                ' The type list, with its saved keys, is read once before the schools are
                ' processed; types created in this call are written without updating this list.
                Dim LTipoEnsino As List(Of DTOPOCETipoEnsino) = GetTipoEnsino(IDNivelEnsino, IDEscolaAgrup, AnoLetivo)

                ' The full school list for the level is rebuilt, then only the entry for
                ' IDEscolaAgrup is processed.
                Dim LEscolas As List(Of DTOPOCEEscola) = GetEscolas(IDNivelEnsino, AnoLetivo, TemInovarProfissional, TemEFA, TemAlunos, TemRecorrente)

                ' Usually yields at most one item, since GetEscolas adds a school only once.
                For Each E In From ESC As DTOPOCEEscola In LEscolas Where ESC._FKEscolaAgrupamento = IDEscolaAgrup


                    ' A provisional code starting with "1" means the school is to be left out: an
                    ' unsaved one is skipped, and a saved one is removed with its types and costs.
                    If Left(E._CodigoContaProvisorio, 1) = "1" And E._PKEscolaPOCE = 0 Then
                        Continue For
                    ElseIf Left(E._CodigoContaProvisorio, 1) = "1" And E._PKEscolaPOCE > 0 Then
                        'Está marcada e já tem na BD
                        RetirarEscola(E._PKEscolaPOCE)
                        Continue For
                    Else
                        'Verificar ano provisorio(OU ORIGINAL)
                        '------------------------------------------
                        Dim PKEscola As Integer = E._PKEscolaPOCE

                        ' An unsaved school is created with its provisional code, which must be
                        ' numeric for the save to succeed.
                        If PKEscola = Nothing Then
                            'Poupar aos processadores andarem a gravar todas as escolas, só se gravam se tiverem conteúdo
                            PKEscola = SavePOCEEscolas(Nothing, IDNivelEnsino, IDEscolaAgrup, E._NomeEscola, AnoLetivo, E._CodigoContaProvisorio, UtilizadorLog)
                        ElseIf E._CodigoConta <> E._CodigoContaProvisorio And E._CodigoContaProvisorio <> "" Then
                            'Atualiza-se entao aqui para gravar o codigo item
                            E._CodigoConta = E._CodigoContaProvisorio
                            ' A saved school whose provisional code is non-empty and differs from
                            ' the stored one is updated to the new code.
                            PKEscola = SavePOCEEscolas(PKEscola, IDNivelEnsino, IDEscolaAgrup, E._NomeEscola, AnoLetivo, E._CodigoContaProvisorio, UtilizadorLog)
                        Else


                            'Esta desmarcada, tirar a escola ao ano letivo caso exista
                            '----------------------------------------------------------
                            If Not E._Ativa Then
                                ' A saved school with no code change that is inactive is removed;
                                ' an active one keeps its row and goes on to the type check.
                                RetirarEscola(PKEscola)
                                Continue For
                            End If

                        End If

                        ' Every teaching type of the level is ensured under the school; existing
                        ' type rows are left unchanged.
                        For Each TE As DTOPOCETipoEnsino In LTipoEnsino
                            Dim PKTEnsino As Integer = TE._PKPOCETipoEnsino
                            ' Types saved earlier keep their key, so their existing rows are
                            ' reused as parents for costs.
                            If PKTEnsino = Nothing Then
                                PKTEnsino = SavePOCETipoEnsino(Nothing, PKEscola, TE._TipoEnsino, TE._DescricaoTipoEnsino, TE._CodigoContaProvisorio, UtilizadorLog)
                            End If

                            ' Saved costs are read per type, so cost kinds already present are not
                            ' duplicated.
                            For Each TC In GetTipoEnsinoCustos(IDNivelEnsino, IDEscolaAgrup, AnoLetivo, TE._TipoEnsino)

                                Dim PKTCustos As Integer = TC._PKPOCECusto
                                ' Only missing cost kinds are created; existing cost rows are
                                ' never updated here.
                                If PKTCustos = Nothing Then
                                    SavePOCETipoEnsinoCustos(Nothing, PKTEnsino, TC._TipoCusto, TC._NomeCusto, TC._CodigoContaProvisorio, UtilizadorLog)
                                End If

                            Next

                        Next
                    End If
                Next
            End SyncLock

        End Sub

        ''' <summary>
        ''' Returns a text with the latest change time of any cost row saved for the school year, or
        ''' "" when none exists.
        ''' </summary>
        Public Function getLogEscolasEnsinoCustos(AnoLetivo As Integer) As String

            ' MAX over the join returns one row even when no rows match, with a null value in that
            ' case.
            Dim DS = DB.Select("MAX (" & D_POCEEscolaTipoEnsinoCustos.ModifiedOnColumn.QualifiedName & ") AS Ultimo ").From(D_POCEEscolaTipoEnsinoCustos.Schema) _
                  .InnerJoin(D_POCEEscolaTipoEnsino.PK_PoceEscolaTipoEnsinoColumn, D_POCEEscolaTipoEnsinoCustos.FK_POCEEscolaTipoEnsinoColumn) _
                                 .InnerJoin(D_POCEEscola.PK_PoceEscolaColumn, D_POCEEscolaTipoEnsino.FK_POCEEscolaColumn) _
                                 .Where(D_POCEEscola.Columns.AnoLetivo).IsEqualTo(AnoLetivo).ExecuteDataSet
            ' Either no row or a null maximum yields "".
            If DS.Tables(0).Rows.Count = 0 Then
                Return ""
            ElseIf DS.Tables(0).Rows(0)(0) Is DBNull.Value Then
                Return ""
            Else
                ' The date is turned into text by string concatenation, so its format follows the
                ' current culture.
                Return "Ultima atualização em " & DataRows.Try(Of DateTime)(DS.Tables(0).Rows(0), "Ultimo", New DateTime(1900, 1, 1))
            End If


        End Function

        ''' <summary>
        ''' Atualizar o código da escola nas POCEs
        ''' </summary>
        ''' <param name="FKEscolaAgrup"></param>
        ''' <param name="AnoLetivo"></param>
        ''' <param name="CodigoAntigo"></param>
        ''' <param name="CodigoNovo"></param>
        ''' <param name="UtilizadorLOG"></param>
        Public Sub UpdateCodigoEscola(FKEscolaAgrup As Integer, AnoLetivo As Integer, CodigoAntigo As String, CodigoNovo As String, UtilizadorLOG As String)
            ' Changes the code of the school in every saved row for the year, across all levels,
            ' since no level filter is applied.
            Dim SQL As String = ""
            ' Both code columns get the same new value, keeping CodigoEscola and CodigoPOCEscola
            ' in step as SavePOCEEscolas does.
            SQL = "UPDATE " & Tables.D_POCEEscola & " SET CodigoEscola = @CodigoNovo, CodigoPOCEscola = @CodigoNovo "
            SQL += "WHERE (" & D_POCEEscola.FK_EscolaAgrupamentoColumn.QualifiedName & " = @FKEscolaAgrup) AND (" & D_POCEEscola.AnoLetivoColumn.QualifiedName & " = @AnoLetivo) "

            ' Parameters carry the values; only the table and column names are concatenated into
            ' the SQL text.
            X(SubsonicProviderHelpers.Contabilidade, SQL, Parameter("FKEscolaAgrup", FKEscolaAgrup), Parameter("AnoLetivo", AnoLetivo), Parameter("CodigoNovo", CodigoNovo))

            ' The log entry is written after the update, recording old and new codes, school and
            ' year.
            Dim SERV As New UtilService
            SERV.SaveRegistoLOG(AnoLetivo, "ALTEROU CODIGO ESCOLA CONTA POCE - ENSINO",
                                "Alterou FKEscolaAgrup:" & FKEscolaAgrup & ", AnoLetivo:" & AnoLetivo & ", CodigoAntigo:" & CodigoAntigo & ", CodigoNovo:" & CodigoNovo & "", Nothing, UtilizadorLOG)
        End Sub


#End Region

    End Class

End Namespace
