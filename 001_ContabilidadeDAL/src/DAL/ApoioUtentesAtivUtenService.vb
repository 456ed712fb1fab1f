' Builds and saves the account setup for user-support activities: a fixed list of second-level
' activity codes, the teaching levels in use in a school year, the schools offering each level,
' and five fixed cost types per school. Each public Get method merges a fixed or queried list with
' rows already saved for the same second-level code and year. Where a match exists it takes the
' saved key and code, and otherwise key 0. AtribuirCodigosContas walks that merged tree for one
' level: it saves the missing level row first, then the school rows under its key, then the cost
' rows under each school key. EscolaServ supplies the per-school levels in use that decide which
' levels and schools appear. RetirarEscola, the log query and the NIPC region work directly on the
' saved school and cost tables.
Imports ContabilidadeDAL.DALContab
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.SQL

Namespace DAL
    Public Class ApoioUtentesAtivUtenService

        ''' <summary>
        ''' Holds one EscolaService per instance. GetNiveisDisponiveisNoAno,
        ''' CheckEscolasNaoAtivasEmUso and GetCustUtenTipoEnsEscolaDisponiveisNoAno all use it to
        ''' get the teaching-level IDs in use in a year, keyed by school.
        ''' </summary>
        Private EscolaServ As New EscolaService

        ''' <summary>
        ''' Returns twelve fixed name/code pairs in a fixed order, with nothing read from the
        ''' database. A new list is built on every call, so a caller can change it without affecting
        ''' later calls.
        ''' </summary>
        Public Function GetSegundoNivel() As List(Of DALDTOs.DTOPOCEAnaliticaSegundoNivel)
            Dim L As New List(Of DALDTOs.DTOPOCEAnaliticaSegundoNivel)
            L.Add(New DALDTOs.DTOPOCEAnaliticaSegundoNivel("Bufete", "94201"))
            L.Add(New DALDTOs.DTOPOCEAnaliticaSegundoNivel("Refeitório", "94202"))
            L.Add(New DALDTOs.DTOPOCEAnaliticaSegundoNivel("Papelaria", "94203"))
            L.Add(New DALDTOs.DTOPOCEAnaliticaSegundoNivel("Biblioteca", "94204"))
            L.Add(New DALDTOs.DTOPOCEAnaliticaSegundoNivel("Reprografia", "94205"))
            L.Add(New DALDTOs.DTOPOCEAnaliticaSegundoNivel("Serviços de Psicologia e Orientação", "94206"))
            L.Add(New DALDTOs.DTOPOCEAnaliticaSegundoNivel("Serviços de Apoio Educativo", "94207"))
            L.Add(New DALDTOs.DTOPOCEAnaliticaSegundoNivel("Gabinete Médico e de Enfermagem", "94208"))
            L.Add(New DALDTOs.DTOPOCEAnaliticaSegundoNivel("Associação de Pais e EE", "94209"))
            L.Add(New DALDTOs.DTOPOCEAnaliticaSegundoNivel("Associação de Estudantes", "94210"))
            L.Add(New DALDTOs.DTOPOCEAnaliticaSegundoNivel("Gabinete de Apoio ao Aluno", "94211"))
            L.Add(New DALDTOs.DTOPOCEAnaliticaSegundoNivel("Outras Atividades de Apoio a Utentes", "94299"))
            Return L
        End Function

        ''' <summary>
        ''' Fixed catalogue of the five teaching levels, with keys 1 to 5 and an account code equal
        ''' to the key as text (level 3 has code "3"). A new list is built on each call, and
        ''' GetNiveisDisponiveisNoAno relies on that because it removes items from the result.
        ''' </summary>
        Private Function GetNiveis() As List(Of DALDTOs.DTOPOCENiveisEnsino)
            Dim L As New List(Of DALDTOs.DTOPOCENiveisEnsino)

            L.Add(New DALDTOs.DTOPOCENiveisEnsino(1, "Ensino Pré-Escolar", "1"))
            L.Add(New DALDTOs.DTOPOCENiveisEnsino(2, "1º Ciclo do Ensino Básico", "2"))
            L.Add(New DALDTOs.DTOPOCENiveisEnsino(3, "2º Ciclo do Ensino Básico", "3"))
            L.Add(New DALDTOs.DTOPOCENiveisEnsino(4, "3º Ciclo do Ensino Básico", "4"))
            L.Add(New DALDTOs.DTOPOCENiveisEnsino(5, "Ensino Secundário", "5"))
            Return L
        End Function

        ''' <summary>
        ''' Keeps only the catalogue levels whose key is in NiveisAIncluir, in catalogue order. With
        ''' no set given, it uses the distinct union of every school's in-use levels for the year:
        ''' {10: [1,2], 11: [2,5]} gives {1,2,5}, so the result holds pre-school, 1º ciclo and
        ''' secundário. An empty set yields an empty list.
        ''' </summary>
        Public Function GetNiveisDisponiveisNoAno(AnoLectivo As Integer, TemAlunos As Boolean, TemProfissional As Boolean, TemRecorrente As Boolean, TemEFA As Boolean, Optional NiveisAIncluir As IEnumerable(Of Integer) = Nothing) As System.Collections.Generic.List(Of DALDTOs.DTOPOCENiveisEnsino)
            If IsNothing(NiveisAIncluir) Then
                Dim LNiveis = EscolaServ.DaNiveisEnsinoEmUsoNoAno(AnoLectivo, True, TemAlunos, TemProfissional, TemRecorrente, TemEFA)
                NiveisAIncluir = LNiveis.Values.SelectMany(Function(x) x).Distinct
            End If
            Dim LN = GetNiveis()
            ' RemoveAll filters in place and calls Contains once per level, so a lazy sequence
            ' such as the Distinct result is enumerated again each time.
            LN.RemoveAll(Function(x) Not NiveisAIncluir.Contains(x._PKNivelEnsino))
            Return LN
        End Function

        ''' <summary>
        ''' Produces one entry per level available in the year, overlaid with the saved row for the
        ''' same second-level code and year. An unsaved level gets key 0, an empty grouping account
        ''' and its catalogue code, so an unsaved level 3 becomes (0, 3, "2º Ciclo do Ensino
        ''' Básico", "", "3"). AtribuirCodigosContas treats key 0 as the signal to insert the level
        ''' row.
        ''' </summary>
        Public Function GetCustUtenTipoEnsino(CodigoPocSegundoNivel As String, AnoLetivo As Integer, TemAlunos As Boolean, TemProfissional As Boolean, TemRecorrente As Boolean, TemEFA As Boolean) As List(Of DALDTOs.DTOPOCECustUtenTipoEnsino)
            Dim L As New List(Of DALDTOs.DTOPOCECustUtenTipoEnsino)
            Dim LGravadas = GetCustUtenTipoEnsinoGravados(CodigoPocSegundoNivel, AnoLetivo)
            Dim numero As Integer = 1
            For Each Nivel In GetNiveisDisponiveisNoAno(AnoLetivo, TemAlunos, TemProfissional, TemRecorrente, TemEFA)
                Dim PK As Integer = 0
                Dim ContaAgrupamento As String = ""
                Dim CodigoConta As String = Nivel._CodigoConta
                'se está gravado completo objecto com codigo e descricao
                Dim OBJGravadas = LGravadas.FirstOrDefault(Function(x) x._FKNivelEnsino = Nivel._PKNivelEnsino)
                If OBJGravadas IsNot Nothing Then
                    PK = OBJGravadas._PKPOCECustAuxTipoEnsino
                    ContaAgrupamento = OBJGravadas._CodigoConta
                    CodigoConta = OBJGravadas._CodigoContaProvisorio
                End If
                L.Add(New DALDTOs.DTOPOCECustUtenTipoEnsino(PK, Nivel._PKNivelEnsino, Nivel._NomeNivelEnsino, ContaAgrupamento, CodigoConta))
                numero += 1
            Next

            Return L
        End Function

        ''' <summary>
        ''' Reads the saved level rows for one second-level code and year. The CodigoPOCTipoEnsino
        ''' value is passed for both code arguments of each DTO.
        ''' </summary>
        Private Function GetCustUtenTipoEnsinoGravados(CodigoPocSegundoNivel As String, AnoLetivo As Integer) As System.Collections.Generic.List(Of DALDTOs.DTOPOCECustUtenTipoEnsino)
            Dim L As New List(Of DALDTOs.DTOPOCECustUtenTipoEnsino)
            Dim Data = DB.Select().
                From(D_POCECustUtenteTipoEnsino.Schema).
                Where(D_POCECustUtenteTipoEnsino.Columns.CodigoPOCESeguncoNivel).IsEqualTo(CodigoPocSegundoNivel).
                And(D_POCECustUtenteTipoEnsino.Columns.AnoLetivo).IsEqualTo(AnoLetivo).ExecuteDataSet
            ' Only the first table of the returned data set is read.
            For Each CustUtenTipoEnsino As DataRow In Data.Tables(0).Rows
                L.Add(New DALDTOs.DTOPOCECustUtenTipoEnsino(CustUtenTipoEnsino.Try("PK_PoceCustUtenteTipoEnsino", 0),
                CustUtenTipoEnsino.Try("NivelEnsino", 0),
                CustUtenTipoEnsino.Try("DescricaoTipoEnsino", ""),
                CustUtenTipoEnsino.Try("CodigoPOCTipoEnsino", ""),
                CustUtenTipoEnsino.Try("CodigoPOCTipoEnsino", "")))
            Next
            Return L
        End Function

        ''' <summary>
        ''' Lists the schools that offer one level, ordered by school name, each merged with its
        ''' saved row under the given second-level code and year. Schools in use elsewhere are then
        ''' appended by CheckEscolasNaoAtivasEmUso. A school with no saved row and Activa false is
        ''' dropped, but a saved one is kept even if inactive, so AtribuirCodigosContas can still
        ''' update or remove it.
        ''' </summary>
        Public Function GetCustUtenTipoEnsEscola(CodigoPocSegundoNivel As String, IDNivelEnsino As Integer, AnoLetivo As Integer,
                                                 TemInovarAlunos As Boolean, TemInovarProfissional As Boolean, TemEFA As Boolean, TemRecorrente As Boolean) As List(Of DALDTOs.DTOPOCECustUtenTipoEnsEscola)
            Dim L As New List(Of DALDTOs.DTOPOCECustUtenTipoEnsEscola)
            Dim sqlQuery As String = ""
            Dim LGravadas = GetCustUtenTipoEnsEscolaGravadas(CodigoPocSegundoNivel, IDNivelEnsino, AnoLetivo)

            ' Matches schools whose link row offers the requested level with Oferecido non-zero.
            ' The level ID is a bound parameter, not concatenated text.
            sqlQuery = "SELECT D_EscolasAgrupamento.PK_EscolaAgrupamento, D_EscolasAgrupamento.CodigoEscolaMISI, D_EscolasAgrupamento.NomeEscola,D_EscolasAgrupamento.Activa "
            sqlQuery += "FROM D_EscolasAgrupamento INNER JOIN "
            sqlQuery += "D_EscolasAgrupamentoNivelEnsino ON D_EscolasAgrupamento.PK_EscolaAgrupamento = D_EscolasAgrupamentoNivelEnsino.FK_EscolaAgrupamento "
            sqlQuery += "WHERE (D_EscolasAgrupamentoNivelEnsino.FK_NivelEnsino = @IDNivelEnsino) AND (D_EscolasAgrupamentoNivelEnsino.Oferecido <> 0) "
            sqlQuery += "ORDER BY D_EscolasAgrupamento.NomeEscola "
            Dim t As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Ident, sqlQuery, SQL.Parameter(Of Integer)("IDNivelEnsino", IDNivelEnsino))

            ' EscolasEmUso collects the school IDs counted as in use. It starts with every school
            ' from the query above and may be extended from other sources below.
            Dim EscolasEmUso As New DataTable
            EscolasEmUso.Columns.Add("FK_Escola", GetType(Integer))
            EscolasEmUso.AcceptChanges()

            For Each dr As DataRow In t.Rows
                EscolasEmUso.Rows.Add(dr.Try("PK_EscolaAgrupamento", 0))
            Next
            EscolasEmUso.AcceptChanges()

            Dim ServPlanoAnalit As New PlanoAnaliticoService
            ' Only when this configuration check returns True are the extra sources consulted, and
            ' only for level 5, which GetNiveis labels Ensino Secundário.
            Dim PreencherEscolasSNC = ServPlanoAnalit.VerConfiguracaoCentroCustosEmOutrasAplicacoes(1, AnoLetivo, False)
            If PreencherEscolasSNC Then
                ' Any exception escaping the inner blocks returns the result list, which is still
                ' empty at this point, so the caller gets no schools at all rather than a partial
                ' list.
                Try

                    ' se ensino profissional
                    If IDNivelEnsino = 5 AndAlso TemInovarProfissional Then
                        ' The column is aliased FK_Escola so DataTable.Merge puts these IDs into
                        ' the existing column. A different name would add a new column and leave
                        ' FK_Escola empty in the merged rows.
                        sqlQuery = "SELECT DISTINCT FK_EscolaAgrupamento AS FK_Escola "
                        sqlQuery += "FROM M_Turma "
                        sqlQuery += "WHERE (AnoLectivo = @AnoLetivo) AND (FK_Ano IN (14, 15, 16)) "

                        ' A failure reading this source is swallowed, and the list is built from
                        ' the remaining sources.
                        Try
                            Dim tProfissional As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Profissional, sqlQuery, SQL.Parameter(Of Integer)("AnoLetivo", AnoLetivo))
                            EscolasEmUso.Merge(tProfissional)
                        Catch ex As Exception
                        End Try

                    End If

                    ' se ensino EFA
                    If IDNivelEnsino = 5 AndAlso TemEFA Then
                        ' This query has no year filter and no parameters, so every school that
                        ' appears in this source's M_Turma is merged.
                        sqlQuery = "SELECT DISTINCT FK_Escola "
                        sqlQuery += "FROM M_Turma "

                        Try
                            Dim tEFA As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.EFA, sqlQuery, SQL.EmptyParam)
                            EscolasEmUso.Merge(tEFA)
                        Catch ex As Exception
                        End Try

                    End If
                Catch exx As Exception
                    Return L
                End Try
            End If

            ' Result rows come only from the school query above; IDs merged from the other sources
            ' produce no row of their own here.
            For Each dr As DataRow In t.Rows

                Dim FKEscolaAgrupamento As Integer = DataRows.Try(Of Integer)(dr, "PK_EscolaAgrupamento", 0)

                Dim DescricaoEscola As String = DataRows.Try(Of String)(dr, "NomeEscola", "")

                ' Select builds a filter expression from the integer key; a school absent from
                ' EscolasEmUso is skipped.
                Dim LineEscolaGravada = EscolasEmUso.Select("FK_Escola = " & FKEscolaAgrupamento & "")
                If LineEscolaGravada Is Nothing OrElse LineEscolaGravada.Count = 0 Then
                    Continue For
                Else
                    Dim PK As Integer = 0
                    Dim CodigoPOC As String = ""
                    ' se está gravado completo objecto com codigo e descricao
                    Dim OBJGravadas = LGravadas.FirstOrDefault(Function(x) x._FKEscolaAgrupamento = FKEscolaAgrupamento)
                    If OBJGravadas IsNot Nothing Then
                        PK = OBJGravadas._PKPOCECustoUtenTipoEnsEscola
                        CodigoPOC = OBJGravadas._CodigoConta
                    End If
                    ' Example: an inactive school with no saved row (PK 0) is skipped, while the
                    ' same school with saved key 42 is listed with its saved code.
                    If PK = 0 AndAlso DataRows.Try(Of Boolean)(dr, "Activa", False) = False Then
                        Continue For
                    End If

                    L.Add(New DALDTOs.DTOPOCECustUtenTipoEnsEscola(PK, FKEscolaAgrupamento,
                    DescricaoEscola,
                    CodigoPOC,
                    DataRows.Try(Of String)(dr, "CodigoEscolaMISI", "")))
                End If

            Next

            ' Runs last, so schools already in the list are recognised and not added twice.
            CheckEscolasNaoAtivasEmUso(AnoLetivo, IDNivelEnsino, L, LGravadas, TemInovarAlunos, TemInovarProfissional, TemRecorrente, TemEFA)

            Return L
        End Function

        ''' <summary>
        ''' Appends to escolas every school that EscolaServ reports as using IDNivelEnsino in the
        ''' year but that is not yet listed. A saved row is reused when one exists. Otherwise the
        ''' school record is loaded by key and added with key 0 and an empty code; a key that loads
        ''' as new is skipped.
        ''' </summary>
        Private Sub CheckEscolasNaoAtivasEmUso(AnoLetivo As Integer, IDNivelEnsino As Integer, ByRef escolas As System.Collections.Generic.List(Of DALDTOs.DTOPOCECustUtenTipoEnsEscola),
                                               LGravadas As System.Collections.Generic.List(Of DALDTOs.DTOPOCECustUtenTipoEnsEscola),
                                                TemAlunos As Boolean, TemInovarProfissional As Boolean, TemRecorrente As Boolean, TemEFA As Boolean)
            Dim LNiveis = EscolaServ.DaNiveisEnsinoEmUsoNoAno(AnoLetivo, True, TemAlunos, TemInovarProfissional, TemRecorrente, TemEFA)

            For Each IDEscola In LNiveis.Keys
                'se já está adicionado à lista, não importa, continuamos
                If escolas.Exists(Function(x) x._FKEscolaAgrupamento = IDEscola) Then Continue For
                'é preciso adicionar mesmo que a escola esteja inativa e não usando centro de custos, porque se não existisse no sistema não teria sido criada
                ' a escola existe no Inovar-Ident, mas não usa para atividades de utentes 
                Dim contains As Boolean = LNiveis(IDEscola).Contains(IDNivelEnsino)
                ' A school whose in-use levels lack IDNivelEnsino is not added.
                If contains Then
                    ' A saved row is added with its saved key and code, so AtribuirCodigosContas
                    ' handles it like any other saved school.
                    Dim DB As DALDTOs.DTOPOCECustUtenTipoEnsEscola = LGravadas.Find(Function(x) x._FKEscolaAgrupamento = IDEscola)
                    If DB Is Nothing Then
                        ' vai buscar à BD para ter o nome da escola
                        Dim DBB As New InovarDal.DALIDENT.EscolasAgrupamento(IDEscola)
                        ' IsNew means no school record loaded for this key, so nothing is added.
                        If Not DBB.IsNew Then
                            DB = New DALDTOs.DTOPOCECustUtenTipoEnsEscola(0, IDEscola, DBB.NomeEscola, "", DBB.CodigoEscolaMISI)
                            escolas.Add(DB)
                        End If
                    Else
                        escolas.Add(DB)
                    End If

                End If
            Next
        End Sub

        ''' <summary>
        ''' Narrows GetCustUtenTipoEnsEscola to the schools in EscolasAIncluir. Without that
        ''' argument, the set is every school whose in-use levels include IDNivelEnsino: {10: [1,2],
        ''' 11: [2,5]} with level 5 gives {11}. The query is lazy, so each Contains in RemoveAll
        ''' evaluates it again over the same dictionary.
        ''' </summary>
        Public Function GetCustUtenTipoEnsEscolaDisponiveisNoAno(CodigoPocSegundoNivel As String, IDNivelEnsino As Integer, AnoLetivo As Integer, TemAlunos As Boolean, TemProfissional As Boolean, TemRecorrente As Boolean, TemEFA As Boolean, Optional EscolasAIncluir As IEnumerable(Of Integer) = Nothing) As List(Of DALDTOs.DTOPOCECustUtenTipoEnsEscola)
            If IsNothing(EscolasAIncluir) Then
                Dim LNiveis = EscolaServ.DaNiveisEnsinoEmUsoNoAno(AnoLetivo, True, TemAlunos, TemProfissional, TemRecorrente, TemEFA)

                EscolasAIncluir = (From KVP In LNiveis
                                   Where KVP.Value.Contains(IDNivelEnsino)
                                    Select KVP.Key)
            End If
            ' TemEFA and TemRecorrente are passed in the order GetCustUtenTipoEnsEscola declares
            ' them, which differs from this method's own parameter order.
            Dim L = GetCustUtenTipoEnsEscola(CodigoPocSegundoNivel, IDNivelEnsino, AnoLetivo, TemAlunos, TemProfissional, TemEFA, TemRecorrente)
            L.RemoveAll(Function(x) Not EscolasAIncluir.Contains(x._FKEscolaAgrupamento))
            Return L
        End Function

        ''' <summary>
        ''' Reads saved school rows whose parent level row matches the level, year and second-level
        ''' code, so the same school's rows under other levels or codes are not returned. The
        ''' CodigoPOCTipoEnsEscola value is passed for both code arguments.
        ''' </summary>
        Private Function GetCustUtenTipoEnsEscolaGravadas(CodigoPocSegundoNivel As String, IDNivelEnsino As Integer, AnoLetivo As Integer) As System.Collections.Generic.List(Of DALDTOs.DTOPOCECustUtenTipoEnsEscola)
            Dim L As New List(Of DALDTOs.DTOPOCECustUtenTipoEnsEscola)
            Dim Data = DB.Select(D_POCECustUteTipoEnsEscola.Columns.PK_PoceCustUteTipoEnsEscola,
                                       D_POCECustUteTipoEnsEscola.Columns.FK_EscolaAgrupamento,
                                       D_POCECustUteTipoEnsEscola.Columns.NomeEscola,
                                       D_POCECustUteTipoEnsEscola.Columns.CodigoEscola,
                                       D_POCECustUteTipoEnsEscola.Columns.CodigoPOCTipoEnsEscola).
                From(D_POCECustUteTipoEnsEscola.Schema).
                InnerJoin(D_POCECustUtenteTipoEnsino.PK_PoceCustUtenteTipoEnsinoColumn, D_POCECustUteTipoEnsEscola.FK_PoceCustUtenteTipoEnsinoColumn).
                Where(D_POCECustUtenteTipoEnsino.Columns.NivelEnsino).IsEqualTo(IDNivelEnsino).
                And(D_POCECustUtenteTipoEnsino.Columns.AnoLetivo).IsEqualTo(AnoLetivo).
                And(D_POCECustUtenteTipoEnsino.Columns.CodigoPOCESeguncoNivel).IsEqualTo(CodigoPocSegundoNivel).
                ExecuteDataSet
            For Each Escola As DataRow In Data.Tables(0).Rows
                L.Add(New DALDTOs.DTOPOCECustUtenTipoEnsEscola(Escola.Try("PK_PoceCustUteTipoEnsEscola", 0),
                                                               Escola.Try("FK_EscolaAgrupamento", 0),
                                                               Escola.Try("NomeEscola", ""),
                                                               Escola.Try("CodigoPOCTipoEnsEscola", ""),
                                                               Escola.Try("CodigoPOCTipoEnsEscola", "")))
            Next
            Return L
        End Function

        ''' <summary>
        ''' Always returns five entries, one per fixed cost type "1" to "5", each overlaid with the
        ''' saved cost row of that type for this school, level, year and second-level code. Unsaved
        ''' types get key 0 and an empty code: type "3" with nothing saved becomes (0, "3",
        ''' "Funcionamento", "", "3").
        ''' </summary>
        Public Function GetCustUtenTipoEnsEscolaCustos(CodigoPocSegundoNivel As String, IDNivelEnsino As Integer, IDEscolaAgrup As Integer, AnoLetivo As Integer) As List(Of DALDTOs.DTOPOCETipoEnsinoCustos)
            Dim L As New List(Of DALDTOs.DTOPOCETipoEnsinoCustos)

            Dim LGravadas = GetCustUtenTipoEnsEscolaCustosGravados(CodigoPocSegundoNivel, IDNivelEnsino, IDEscolaAgrup, AnoLetivo)
            Dim Tipos As New Dictionary(Of String, Tuple(Of String, String))
            Tipos.Add("1", Tuple.Create(Of String, String)("Pessoal Docente", "1"))
            Tipos.Add("2", Tuple.Create(Of String, String)("Pessoal N/ Docente", "2"))
            Tipos.Add("3", Tuple.Create(Of String, String)("Funcionamento", "3"))
            Tipos.Add("4", Tuple.Create(Of String, String)("Amortizações", "4"))
            Tipos.Add("5", Tuple.Create(Of String, String)("Outros", "5"))

            For Each CodTpCusto In Tipos.Keys
                Dim PK As Integer = 0
                Dim CodigoConta As String = ""
                ' se está gravado completo objecto com codigo e descricao
                Dim OBJGravadas = LGravadas.FirstOrDefault(Function(x) x._TipoCusto = CodTpCusto)
                If OBJGravadas IsNot Nothing Then
                    PK = OBJGravadas._PKPOCECusto
                    CodigoConta = OBJGravadas._CodigoConta
                End If

                L.Add(New DALDTOs.DTOPOCETipoEnsinoCustos(PK, CodTpCusto, Tipos(CodTpCusto).Item1, CodigoConta, Tipos(CodTpCusto).Item2))

            Next

            Return L
        End Function

        ''' <summary>
        ''' Two joins walk from cost row to school row to level row. This lets one filter combine
        ''' the level row's level, year and second-level code with the school row's school key. The
        ''' CodigoPOCCusto value is passed for both code arguments.
        ''' </summary>
        Private Function GetCustUtenTipoEnsEscolaCustosGravados(CodigoPocSegundoNivel As String, IDNivelEnsino As Integer, IDEscolaAgrup As Integer, AnoLetivo As Integer) As System.Collections.Generic.List(Of DALDTOs.DTOPOCETipoEnsinoCustos)
            Dim L As New List(Of DALDTOs.DTOPOCETipoEnsinoCustos)
            Dim Data = DB.Select(D_POCECustUteTipoEnsEscolaCusto.Columns.PK_PoceCustUteTipoEnsEscolaCusto,
                                       D_POCECustUteTipoEnsEscolaCusto.Columns.TipoCusto,
                                       D_POCECustUteTipoEnsEscolaCusto.Columns.NomeCusto,
                                       D_POCECustUteTipoEnsEscolaCusto.Columns.CodigoPOCCusto).
                From(D_POCECustUteTipoEnsEscolaCusto.Schema).
                InnerJoin(D_POCECustUteTipoEnsEscola.PK_PoceCustUteTipoEnsEscolaColumn, D_POCECustUteTipoEnsEscolaCusto.FK_PoceCustUteTipoEnsEscolaColumn).
                InnerJoin(D_POCECustUtenteTipoEnsino.PK_PoceCustUtenteTipoEnsinoColumn, D_POCECustUteTipoEnsEscola.FK_PoceCustUtenteTipoEnsinoColumn).
                Where(D_POCECustUtenteTipoEnsino.Columns.NivelEnsino).IsEqualTo(IDNivelEnsino).
                And(D_POCECustUtenteTipoEnsino.Columns.AnoLetivo).IsEqualTo(AnoLetivo).
                And(D_POCECustUtenteTipoEnsino.Columns.CodigoPOCESeguncoNivel).IsEqualTo(CodigoPocSegundoNivel).
                And(D_POCECustUteTipoEnsEscola.Columns.FK_EscolaAgrupamento).IsEqualTo(IDEscolaAgrup).
                ExecuteDataSet
            For Each Custo As DataRow In Data.Tables(0).Rows
                L.Add(New DALDTOs.DTOPOCETipoEnsinoCustos(Custo.Try("PK_PoceCustUteTipoEnsEscolaCusto", 0),
                                                          Custo.Try("TipoCusto", ""),
                                                          Custo.Try("NomeCusto", ""),
                                                          Custo.Try("CodigoPOCCusto", ""),
                                                          Custo.Try("CodigoPOCCusto", "")))
            Next
            Return L
        End Function


        ''' <summary>
        ''' Writes every column of the level row from the arguments and returns the row key after
        ''' Save. AtribuirCodigosContas passes 0 for a new row and uses the returned key as the
        ''' parent of its school rows.
        ''' </summary>
        Private Function SavePOCECustUtenTipoEnsino(PK As Integer,
                                                   AnoLetivo As Integer,
                                                   CodigoPocSegundoNivel As String,
                                                   NivelEnsino As Integer,
                                                   DescricaoTipoEnsino As String,
                                                   CodigoConta As String,
                                                   UtilizadorLOG As String) As Integer
            Dim DB As New D_POCECustUtenteTipoEnsino(PK)
            DB.AnoLetivo = AnoLetivo
            DB.CodigoPOCESeguncoNivel = CodigoPocSegundoNivel
            DB.NivelEnsino = NivelEnsino
            DB.CodigoPOCTipoEnsino = CodigoConta
            DB.DescricaoTipoEnsino = DescricaoTipoEnsino
            DB.Save(UtilizadorLOG)
            Return DB.PK_PoceCustUtenteTipoEnsino
        End Function

        ''' <summary>
        ''' Same pattern for a school row: FKPoceCustAuxTipoEnsino links it to its level row, and
        ''' the returned key becomes the parent key of the school's cost rows.
        ''' </summary>
        Private Function SavePOCECustUtenTipoEnsinoEscola(PK As Integer,
                                                         FKPoceCustAuxTipoEnsino As Integer,
                                                         FKEscolaAgrupamento As Integer,
                                                         CodigoEscola As String,
                                                         CodigoPOCTipoEnsEscola As String,
                                                         NomeEscola As String,
                                                         UtilizadorLOG As String) As Integer
            Dim DB As New D_POCECustUteTipoEnsEscola(PK)
            DB.FK_PoceCustUtenteTipoEnsino = FKPoceCustAuxTipoEnsino
            DB.FK_EscolaAgrupamento = FKEscolaAgrupamento
            DB.CodigoEscola = CodigoEscola
            DB.CodigoPOCTipoEnsEscola = CodigoPOCTipoEnsEscola
            DB.NomeEscola = NomeEscola
            DB.Save(UtilizadorLOG)
            Return DB.PK_PoceCustUteTipoEnsEscola
        End Function

        ''' <summary>
        ''' Saves one cost row under the school row FKPoceCustUtenTipoEnsEscola. Unlike the other
        ''' two savers it returns nothing, since no rows hang below a cost.
        ''' </summary>
        Private Sub SavePOCECustUtenTipoEnsinoEscolaCusto(PK As Integer,
                                                         FKPoceCustUtenTipoEnsEscola As Integer,
                                                         TipoCusto As String,
                                                         NomeCusto As String,
                                                         CodigoPOCCusto As String,
                                                         UtilizadorLOG As String)
            Dim DB As New D_POCECustUteTipoEnsEscolaCusto(PK)
            DB.FK_PoceCustUteTipoEnsEscola = FKPoceCustUtenTipoEnsEscola
            DB.TipoCusto = TipoCusto
            DB.NomeCusto = NomeCusto
            DB.CodigoPOCCusto = CodigoPOCCusto
            DB.Save(UtilizadorLOG)
        End Sub

        ''' <summary>
        ''' Persists the merged tree for one level in parent-before-child order, because each school
        ''' row needs its level row's key and each cost row needs its school row's key. LEscolas is
        ''' read once, before any save, so school keys and codes reflect the state at the start of
        ''' the call. If IDNivelEnsino is not among the year's available levels, the outer loop
        ''' never runs and nothing is written.
        ''' </summary>
        Public Sub AtribuirCodigosContas(CodigoPocSegundoNivel As String, AnoLetivo As Integer, IDNivelEnsino As Integer, UtilizadorLog As String,
                                         TemInovarAlunos As Boolean, TemInovarProfissional As Boolean, TemEFA As Boolean, TemRecorrente As Boolean)
            Dim LEscolas = GetCustUtenTipoEnsEscola(CodigoPocSegundoNivel, IDNivelEnsino, AnoLetivo,
                                                    TemInovarAlunos, TemInovarProfissional, TemEFA, TemRecorrente)
            ' GetNiveis has one entry per level, so this filter yields at most one level entry.
            For Each TipoEnsino In GetCustUtenTipoEnsino(CodigoPocSegundoNivel, AnoLetivo,
                                                         TemInovarAlunos, TemInovarProfissional, TemRecorrente, TemEFA).Where(
                                                            Function(x) x._FKNivelEnsino = IDNivelEnsino)
                Dim PK As Integer = TipoEnsino._PKPOCECustAuxTipoEnsino
                ' Key 0 means no saved level row yet, so one is inserted with the catalogue
                ' description and code, and its new key is used for the schools below.
                If PK = 0 Then
                    PK = SavePOCECustUtenTipoEnsino(0,
                                        AnoLetivo,
                                        CodigoPocSegundoNivel,
                                        IDNivelEnsino,
                                        TipoEnsino._DescricaoTipoEnsino,
                                        TipoEnsino._CodigoContaProvisorio,
                                        UtilizadorLog)
                End If
                For Each Escola In LEscolas
                    ' A school whose working code starts with "1" is never saved: unsaved ones are
                    ' skipped, and saved ones are removed together with their cost rows. An empty
                    ' code does not start with "1", so such a school is still saved, with empty
                    ' codes.
                    If Left(Escola._CodigoContaProvisorio, 1) = "1" And Escola._PKPOCECustoUtenTipoEnsEscola = 0 Then Continue For
                    If Left(Escola._CodigoContaProvisorio, 1) = "1" And Escola._PKPOCECustoUtenTipoEnsEscola > 0 Then
                        RetirarEscola(Escola._PKPOCECustoUtenTipoEnsEscola)
                        Continue For
                    End If
                    ' New school rows store the working code both as CodigoEscola and as
                    ' CodigoPOCTipoEnsEscola.
                    Dim PK2 = Escola._PKPOCECustoUtenTipoEnsEscola
                    If PK2 = 0 Then
                        PK2 = SavePOCECustUtenTipoEnsinoEscola(0,
                                    PK,
                                    Escola._FKEscolaAgrupamento,
                                    Escola._CodigoContaProvisorio,
                                    Escola._CodigoContaProvisorio,
                                    Escola._NomeEscola,
                                    UtilizadorLog)
                    ElseIf Escola._CodigoConta <> Escola._CodigoContaProvisorio And Escola._CodigoContaProvisorio <> "" Then
                        ' A saved school is rewritten only when its working code is non-empty and
                        ' differs from the saved one. The DTO is updated to match what is stored.
                        ' When the codes are equal, PK2 keeps the saved key and nothing is
                        ' written.
                        Escola._CodigoConta = Escola._CodigoContaProvisorio
                        PK2 = SavePOCECustUtenTipoEnsinoEscola(PK2,
                                PK,
                                Escola._FKEscolaAgrupamento,
                                Escola._CodigoContaProvisorio,
                                Escola._CodigoContaProvisorio,
                                Escola._NomeEscola,
                                UtilizadorLog)
                    End If

                    ' Costs are read after the school row is saved, so the join finds cost rows
                    ' already stored under it. Only types still at key 0 are inserted; saved cost
                    ' codes are never overwritten here.
                    For Each Custo In GetCustUtenTipoEnsEscolaCustos(CodigoPocSegundoNivel, IDNivelEnsino,
                                                             Escola._FKEscolaAgrupamento, AnoLetivo)
                        Dim PK3 = Custo._PKPOCECusto
                        If PK3 = 0 Then
                            SavePOCECustUtenTipoEnsinoEscolaCusto(0,
                                                                  PK2,
                                                                  Custo._TipoCusto,
                                                                  Custo._NomeCusto,
                                                                  Custo._CodigoContaProvisorio,
                                                                  UtilizadorLog)
                        End If
                    Next
                Next
            Next
        End Sub

        ''' <summary>
        ''' Removes one saved school row and all its cost rows; key 0 means nothing was saved, so it
        ''' returns at once.
        ''' </summary>
        Public Sub RetirarEscola(PKPOCECustoUtenTipoEnsEscola As Integer)
            If PKPOCECustoUtenTipoEnsEscola = 0 Then Exit Sub

            D_POCECustUteTipoEnsEscola.Delete(PKPOCECustoUtenTipoEnsEscola)

            ' Cost rows are matched by the school key value passed in, so deleting the parent
            ' first does not stop them from being found. The key is a bound parameter; only table
            ' and column names are concatenated.
            Dim strSQL = "DELETE FROM " & Tables.D_POCECustUteTipoEnsEscolaCusto & _
                        " WHERE " & D_POCECustUteTipoEnsEscolaCusto.Columns.FK_PoceCustUteTipoEnsEscola & " = @PKPOCECustoUtenTipoEnsEscola "
            X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
              strSQL,
              Parameter(Of Integer)("PKPOCECustoUtenTipoEnsEscola", PKPOCECustoUtenTipoEnsEscola))


        End Sub

        ''' <summary>
        ''' Returns a caption with the latest ModifiedOn among cost rows of any school and level in
        ''' the year, or an empty string when there is no such value.
        ''' </summary>
        Public Function getLogCustUtenTipoEnsEscolaCustos(AnoLetivo As Integer) As String
            Dim Data = DB.Select(New String() {"MAX (" & D_POCECustUteTipoEnsEscolaCusto.ModifiedOnColumn.QualifiedName & ") AS Ultimo "}).
               From(D_POCECustUteTipoEnsEscolaCusto.Schema).
                InnerJoin(D_POCECustUteTipoEnsEscola.PK_PoceCustUteTipoEnsEscolaColumn, D_POCECustUteTipoEnsEscolaCusto.FK_PoceCustUteTipoEnsEscolaColumn).
                InnerJoin(D_POCECustUtenteTipoEnsino.PK_PoceCustUtenteTipoEnsinoColumn, D_POCECustUteTipoEnsEscola.FK_PoceCustUtenteTipoEnsinoColumn).
                Where(D_POCECustUtenteTipoEnsino.Columns.AnoLetivo).IsEqualTo(AnoLetivo).
                ExecuteDataSet
            If Data.Tables(0).Rows.Count = 0 Then Return ""
            ' MAX over no matching rows still yields one row holding NULL, so this test is what
            ' handles a year without costs.
            If Data.Tables(0).Rows(0)(0) Is DBNull.Value Then
                Return ""
            End If

            Return "Ultima atualização em " & DataRows.Try(Of DateTime)(Data.Tables(0).Rows(0), "Ultimo", #01/01/1900#)
        End Function

#Region "NIPC"

        ''' <summary>
        ''' Replaces both stored codes with CodigoNovo on every row for this school in the year,
        ''' across all levels and second-level codes, and then writes a log entry. CodigoAntigo
        ''' appears only in the log text, so rows are updated whatever code they held.
        ''' </summary>
        Public Sub UpdateCodigoEscolaApoioUtentesAtivUten(FKEscolaAgrup As Integer, AnoLetivo As Integer, CodigoAntigo As String, CodigoNovo As String, UtilizadorLOG As String)
            Dim Data = DB.Select(D_POCECustUteTipoEnsEscola.Columns.PK_PoceCustUteTipoEnsEscola).
                From(D_POCECustUteTipoEnsEscola.Schema).
                InnerJoin(D_POCECustUtenteTipoEnsino.PK_PoceCustUtenteTipoEnsinoColumn, D_POCECustUteTipoEnsEscola.FK_PoceCustUtenteTipoEnsinoColumn).
                Where(D_POCECustUtenteTipoEnsino.Columns.AnoLetivo).IsEqualTo(AnoLetivo).
                And(D_POCECustUteTipoEnsEscola.Columns.FK_EscolaAgrupamento).IsEqualTo(FKEscolaAgrup).
                ExecuteDataSet

            For Each row As DataRow In Data.Tables(0).Rows

                Dim PK As Integer = DataRows.Try(row, "PK_PoceCustUteTipoEnsEscola", 0)
                Dim DB As New D_POCECustUteTipoEnsEscola(PK)

                ' Rows whose key loads as new are not saved.
                If Not DB.IsNew Then
                    DB.CodigoEscola = CodigoNovo
                    DB.CodigoPOCTipoEnsEscola = CodigoNovo
                    DB.Save(UtilizadorLOG)
                End If
            Next
            ' The log entry is written even when no school row matched.
            Dim UtilSer As New UtilService
            UtilSer.SaveRegistoLOG(AnoLetivo, "ALTEROU CODIGO ESCOLA CONTA POCE - ATIVIDADES UTENTES", "Alterou FKEscolaAgrup:" & FKEscolaAgrup & ", AnoLetivo:" & AnoLetivo & ", CodigoAntigo:" & CodigoAntigo & ", CodigoNovo:" & CodigoNovo & "", Nothing, UtilizadorLOG)

        End Sub
#End Region


    End Class
End Namespace
