' Builds lookup dictionaries and workload lines from database queries for the staff workload
' feature. The main routine joins positions that carry a teaching-load reduction with per-position
' template lines and the analytic plan, producing workload lines grouped by the person's CF. The
' smaller routines map school years to teaching levels, list schools by teaching level or code,
' and map teacher ids to tax numbers. Two further helpers copy the previous month's stored
' workload so it can serve a new month, and split a line's hours across classes in proportion to
' student counts.
Imports Galmelio.MilaLia.BL.Base

Imports ContabilidadeDAL.DALDTOs
Imports Galmelio.MilaLia.Business.SE.Modelos
Imports ContabilidadeDAL.DAL
Imports System.Data.Odbc
Imports Galmelio.MilaLia.BL.Municipios
Imports Galmelio.MilaLia.BL.BaseGalmelio
Imports ContabilidadeDAL.DALDTOs.DTOCargaHoraria
Imports ContabilidadeDAL.DALDTOs.DTOCargaHoraria.Linha
Imports System.Drawing.Imaging
Imports ContabilidadeDAL.DALDTOs.CargaHoraria
Imports QRCoder
Imports ContabilidadeDAL.DALDTOs.Balancete
Imports System.Drawing.Printing
Imports System.Web.UI
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Shared
Imports MilaLia.Core.Models
Imports ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers
Imports ContabilidadeDAL.Modelos
Imports GalmelioServices.Pessoal.Cargos
Imports ContabilidadeDAL.DALDTOs.Mapas
Imports ContabilidadeDAL.DALDTOs.DTOsExportacoesPOCE

Namespace DAL


    Partial Public Class ContabilidadeAnaliticaService
#Region "Carga Horaria"

        ''' <summary>
        ''' Devolve um dicionário com as linhas de carga horária dos cargos de cada funcionário (por CF)
        ''' </summary>
        ''' <param name="AnoEconomico"></param>
        ''' <returns></returns>
        Public Function DevDcHorasCargosFuncionario(ByVal AnoLetivo As Integer, ByVal Mes As Integer, ByVal AnoEconomico As Integer) As Dictionary(Of String, List(Of DTOCargaHoraria.Linha))
            ' Works in two phases. Template lines per position and person are loaded first, but
            ' only for AnoLetivo of 2021 or later. Each position row with a reduction is then
            ' either expanded into one line per template line found in the analytic plan, or,
            ' failing that, reduced to a single generic "Cargo" line.
            Dim ServicoPessoal = New InovarServices.Pessoal.PessoalService
            Dim Dic_HorasxFuncionario As New Dictionary(Of String, List(Of DTOCargaHoraria.Linha))
            ' Keyed by "FkCargo,FkPessoal"; for example, position 7 held by person 42 gives
            ' "7,42". Phase two rebuilds the same key to find a row's template lines.
            Dim Dic_IdCargoIdPessoal_LancamentoTpXLinhas As New Dictionary(Of String, List(Of DTOLancamentoTipo.Linha))
            Dim Dic_PlanoAnalitico As New Dictionary(Of String, DTOPlanoAnalitico)

            ' For years below 2021 both this map and the plan map stay empty, so every position
            ' row later falls through to the generic line.
            If AnoLetivo >= 2021 Then
                Dim LstLancamentosTipoAnLetivo = LancamentosTipoService.GetCargosLancamentosTipo(AnoLetivo)
                If LstLancamentosTipoAnLetivo.Count > 0 Then
                    ' The plan is only loaded when template lines exist. It is keyed by the plan
                    ' code that the level-4/level-5 lookup below uses.
                    Dic_PlanoAnalitico = New PlanoAnaliticoService().GetDicContaPlanoAnalitico(1, AnoLetivo, False, False, False, False, True, True)
                    For Each rw In LstLancamentosTipoAnLetivo
                        ' Entries missing any of the three foreign keys, or having no lines, would
                        ' produce nothing usable and are skipped.
                        If rw.FkCargo = 0 OrElse rw.FkPessoal = 0 OrElse rw.FkLancamentoTipo = 0 Then Continue For
                        If rw.Linhas.Count = 0 Then Continue For

                        Dim Chave As String = rw.FkCargo & "," & rw.FkPessoal
                        ' When the same position and person appear more than once, only the first
                        ' entry's lines are kept.
                        If Not Dic_IdCargoIdPessoal_LancamentoTpXLinhas.ContainsKey(Chave) Then
                            Dic_IdCargoIdPessoal_LancamentoTpXLinhas.Add(Chave, rw.Linhas)
                        End If
                    Next

                End If
            End If


            ' Any exception ends reading and is passed on to the caller.
            Try
                ' Reads every position with a positive reduction for staff whose CF is above zero,
                ' restricted to the civil year given by AnoLetivo.
                Dim query = "SELECT FK_Pessoal,ReducaoCL,HorasCargo,Pessoal.CF,Pessoal.Docente,Pessoal.NOME,FK_Cargo "
                query &= $"FROM PessoalCargos INNER JOIN Pessoal on Pessoal.PK_Pessoal=PessoalCargos.FK_Pessoal "

                query &= $"WHERE ReducaoCL>0 AND Pessoal.CF > 0 AND AnoCivil=@AnoLetivo "

                Dim dt = SQL.Q(Pessoal, query, SQL.Parameter("AnoLetivo", AnoLetivo))
                For Each rw As DataRow In dt.Rows
                    ' Missing or null columns fall back to the defaults given to Try: 0, "N", 0
                    ' and empty strings.
                    Dim FK_Pessoal = rw.Try("FK_Pessoal", 0)
                    Dim Docente As String = rw.Try(Of String)("Docente", "N").Trim
                    Dim ReducaoCargaLetiva = rw.Try(Of Double)("ReducaoCL", 0)

                    Dim CF As String = rw.Try(Of String)("CF", "")
                    Dim NomeFuncionario As String = rw.Try(Of String)("NOME", "")

                    ' CF is the dictionary key, so rows with CF "0" or a non-numeric CF are
                    ' dropped before any list is created for them.
                    If CF = "0" Then
                        Continue For
                    End If

                    If Not IsNumeric(CF) Then
                        Continue For
                    End If
                    Dim FK_Cargo As Integer = rw.Try("FK_Cargo", 0)

                    ' One list per CF. A person holding several positions accumulates the lines of
                    ' all of them in the same list.
                    If Not Dic_HorasxFuncionario.ContainsKey(CF) Then
                        Dic_HorasxFuncionario.Add(CF, New List(Of DTOCargaHoraria.Linha))
                    End If


                    Dim ChaveF As String = FK_Cargo & "," & FK_Pessoal
                    If Dic_IdCargoIdPessoal_LancamentoTpXLinhas.ContainsKey(ChaveF) Then
                        Dim Lista_LinhasCargosxFoncionario = Dic_IdCargoIdPessoal_LancamentoTpXLinhas(ChaveF)
                        Dim AdicinouLinhaHoraria As Boolean = False
                        For Each rw_LinhasCargosxFoncionario In Lista_LinhasCargosxFoncionario
                            ' The plan lookup uses the level-4 code and falls back to the level-5
                            ' code only when level 4 is empty. Template lines whose code is not in
                            ' the plan are ignored.
                            Dim KeyPlano = rw_LinhasCargosxFoncionario.CodNivel4
                            If rw_LinhasCargosxFoncionario.CodNivel4 = "" Then KeyPlano = rw_LinhasCargosxFoncionario.CodNivel5

                            If Not Dic_PlanoAnalitico.ContainsKey(KeyPlano) Then
                                Continue For
                            End If
                            ' The fifth-level description comes from a separate lookup on the
                            ' level-5 code and is empty when that code is not in the plan.
                            Dim QuintoNivel As String = If(Dic_PlanoAnalitico.ContainsKey(rw_LinhasCargosxFoncionario.CodNivel5), Dic_PlanoAnalitico(rw_LinhasCargosxFoncionario.CodNivel5).QuintoNivel, "")

                            ' Set as soon as any template line maps to the plan. If none map, the
                            ' row still receives the generic line below.
                            AdicinouLinhaHoraria = True
                            Dim Linha_Horaria = Dic_PlanoAnalitico(KeyPlano)
                            ' The same ReducaoCargaLetiva value is passed to every line built for
                            ' this position. The plan entry supplies the level descriptions and
                            ' the school, teaching-level and teaching-type ids.
                            Dim linha = New DTOCargaHoraria.Linha(0, 0, Mes, AnoEconomico,
                                                                  Linha_Horaria.PrimeiroNivel,
                                                                  Linha_Horaria.SegundoNivel,
                                                                  Linha_Horaria.TerceiroNivel,
                                                                  Linha_Horaria.QuartoNivel,
                                                                  QuintoNivel,
                                                                  rw_LinhasCargosxFoncionario.CodNivel1,
                                                                  rw_LinhasCargosxFoncionario.CodNivel2,
                                                                  rw_LinhasCargosxFoncionario.CodNivel3,
                                                                  rw_LinhasCargosxFoncionario.CodNivel4,
                                                                  rw_LinhasCargosxFoncionario.CodNivel5,
                                                                  rw_LinhasCargosxFoncionario.ContaRefletida,
                                                                  ReducaoCargaLetiva,
                                                                  0, rw_LinhasCargosxFoncionario.NumAlunos, "",
                                                                  Linha_Horaria.Tipo.IdEscola,
                                                                  Linha_Horaria.Tipo.IdNivelEnsino,
                                                                  Linha_Horaria.Tipo.TipoEnsino,
                                                                  NomeFuncionario, CF,
                                                                  If(Docente = "S", True, False),
                                                                  FK_Cargo
                                                                  )
                            ' Only lines with level-1 code "91" and a level-5 code not ending in
                            ' "4" get a class and subject selection. Their student count is then
                            ' replaced by the count of that selection.
                            If rw_LinhasCargosxFoncionario.CodNivel1 = "91" AndAlso Not rw_LinhasCargosxFoncionario.CodNivel5.EndsWith("4") Then
                                Dim FitroLidsTurmas As List(Of Integer) = rw_LinhasCargosxFoncionario.LidsTurmas
                                Dim FitroLidsDisc As List(Of Integer) = rw_LinhasCargosxFoncionario.LidsDisc

                                ' An empty id filter accepts everything, and only planned entries
                                ' pass. For example, with no class ids and subject ids {5}, every
                                ' planned class holding subject 5 is kept.
                                Dim whe = Linha_Horaria.Tipo.LstTurmasDisciplinas.FindAll(Function(x)
                                                                                              Return (FitroLidsTurmas.Count = 0 OrElse FitroLidsTurmas.Contains(x.IdTurma)) AndAlso (FitroLidsDisc.Count = 0 OrElse x.LstDisciplinhas.Exists(Function(d) FitroLidsDisc.Contains(d.IdDisciplina))) _
                                                                                                           AndAlso x.Planificado
                                                                                          End Function)
                                Dim turmasEdisciplinas = DTORelacaoTurmasDisciplinas.ToDTOturmaDisciplina(whe)
                                linha.ListaTurmasSel = turmasEdisciplinas.ListaTurmas
                                ' Subjects are filtered again because a matching class can also
                                ' carry subjects that are outside the subject filter.
                                linha.ListaDisciplinasSel = turmasEdisciplinas.ListaDisciplinas.FindAll(Function(x)
                                                                                                            Return (FitroLidsDisc.Count = 0 OrElse FitroLidsDisc.Contains(x.PkTabela)) AndAlso x.Planificado
                                                                                                        End Function)
                                linha.NumAlunos = turmasEdisciplinas.NumAlunos

                            End If

                            ' Sixty minutes per period makes ConverteTemposEmHoras return 1, so
                            ' the proportional split leaves the hour unit unchanged.
                            linha.NumMinutosUmTempo = 60
                            Dic_HorasxFuncionario(CF).Add(linha)
                        Next
                        ' Skips the generic line when at least one template line was added for
                        ' this row.
                        If AdicinouLinhaHoraria Then
                            Continue For
                        End If
                    End If

                    ' Fallback line labelled "Cargo", with empty codes and zero school, level and
                    ' type ids, so that the reduction is still recorded under the person's CF.
                    Dic_HorasxFuncionario(CF).Add(
                  New DTOCargaHoraria.Linha(0, 0, Mes, AnoEconomico, "Cargo", "", "", "", "", "", "", "", "", "", ReducaoCargaLetiva, 0, 0, "", 0, 0, 0, NomeFuncionario, CF,
                                            If(Docente = "S", True, False),
                                            FK_Cargo
                                            ) With {
                     .NumMinutosUmTempo = 60
                     }
                                                 )
                Next


            Catch ex As Exception
                ' A bare Throw rethrows the exception with its original stack trace.
                Throw

            End Try


            ' Keys are CF strings. The dictionary is empty when the query returns no rows.
            Return Dic_HorasxFuncionario

        End Function

#End Region

#Region "Nivel de Ensino"
        ''' <summary>
        '''retorna o Nível de ensino associado a um dado ano escolar
        ''' </summary>
        ''' <returns></returns>
        Public Function DevDcNivelEnsinoPorIdAnoEscolar() As Dictionary(Of Integer, Integer)
            ' Maps each school-year id to its teaching-level id. A null level becomes 0, and a
            ' repeated school-year id keeps its first level.
            Dim dic_Aux As New Dictionary(Of Integer, Integer)
            Dim query = "SELECT PK_NomeAnoEscolar,FK_NivelEnsino FROM D_NomeAnoEscolar"
            Dim dt = SQL.Q(Ident, query, SQL.EmptyParam)
            For Each rw As DataRow In dt.Rows
                Dim ID = rw.Try("PK_NomeAnoEscolar", 0)
                Dim FK_NivelEnsino = rw.Try("FK_NivelEnsino", 0)
                If Not dic_Aux.ContainsKey(ID) Then
                    dic_Aux.Add(ID, FK_NivelEnsino)
                End If
            Next
            Return dic_Aux
        End Function
#End Region


#Region "Escolas"
        ''' <summary>
        ''' retorna a informça das Escolas que sao do Agrupamento
        ''' </summary>
        ''' <returns></returns>
        Public Function DevDcIdsEscolas() As Dictionary(Of Integer, DTOPOCEEscola)
            ' Returns every school of the grouping, active or not, keyed by its primary key. Add
            ' is called without a check, so a repeated key would raise an exception.
            Dim dic_Aux As New Dictionary(Of Integer, DTOPOCEEscola)

            Dim query = "SELECT PK_EscolaAgrupamento, CodigoEscolaMISI, NomeEscola,Activa "
            query &= "FROM D_EscolasAgrupamento "
            Dim dt = SQL.Q(BdItem.Ident, query, SQL.EmptyParam)

            For Each rw As DataRow In dt.Rows
                Dim ID = rw.Try("PK_EscolaAgrupamento", 0)
                Dim Descricao = rw.Try(Of String)("NomeEscola", "")
                Dim CodigoMISI = rw.Try(Of String)("CodigoEscolaMISI", "")
                Dim Activa = rw.Try(Of Boolean)("Activa", False)
                ' The MISI code is passed to the constructor twice, and the first argument is
                ' always 0.
                dic_Aux.Add(ID, New DTOPOCEEscola(0, ID, Descricao, CodigoMISI, CodigoMISI, Activa))
            Next

            Return dic_Aux
        End Function

        Public Function DevDcCodigoMISI_IdsEscolas() As Dictionary(Of String, Integer)
            ' Reverse lookup from MISI code to school id. Schools sharing a code keep the id of
            ' the first row read.
            Dim dic_Aux As New Dictionary(Of String, Integer)

            Dim query = "SELECT PK_EscolaAgrupamento, CodigoEscolaMISI, NomeEscola "
            query &= "FROM D_EscolasAgrupamento "
            Dim dt = SQL.Q(Ident, query, SQL.EmptyParam)

            For Each rw As DataRow In dt.Rows
                Dim ID = rw.Try("PK_EscolaAgrupamento", 0)
                Dim Descricao = rw.Try(Of String)("NomeEscola", "")

                Dim CodigoMISI = rw.Try(Of String)("CodigoEscolaMISI", "")
                If Not dic_Aux.ContainsKey(CodigoMISI) Then
                    dic_Aux.Add(CodigoMISI, ID)
                End If
            Next

            Return dic_Aux
        End Function

        ''' <summary>
        ''' Retorna as escolas que este NivelEnsino se encontra activo
        ''' </summary>
        ''' <param name="IDNivelEnsino"></param>
        ''' <returns></returns>
        Public Function GetEscolas(ByVal IDNivelEnsino As Integer) As List(Of DTOPOCEEscola)
            ' Lists only the schools where the given teaching level is offered (Oferecido
            ' non-zero), ordered by school name. The list is empty when none match.
            Dim lista As New List(Of DTOPOCEEscola)

            Dim query = "SELECT D_EscolasAgrupamento.PK_EscolaAgrupamento, D_EscolasAgrupamento.CodigoEscolaMISI, D_EscolasAgrupamento.NomeEscola, D_EscolasAgrupamento.Activa "
            query &= "FROM D_EscolasAgrupamento INNER JOIN "
            query &= "D_EscolasAgrupamentoNivelEnsino ON D_EscolasAgrupamento.PK_EscolaAgrupamento = D_EscolasAgrupamentoNivelEnsino.FK_EscolaAgrupamento "
            query &= "WHERE (D_EscolasAgrupamentoNivelEnsino.FK_NivelEnsino = @IDNivelEnsino) AND (D_EscolasAgrupamentoNivelEnsino.Oferecido <> 0) "
            query &= "ORDER BY D_EscolasAgrupamento.NomeEscola "
            Dim dt = SQL.Q(Ident, query, SQL.Parameter("IDNivelEnsino", IDNivelEnsino))

            For Each rw As DataRow In dt.Rows
                Dim ID = rw.Try("PK_EscolaAgrupamento", 0)
                Dim Descricao = rw.Try(Of String)("NomeEscola", "")
                Dim CodigoMISI = rw.Try(Of String)("CodigoEscolaMISI", "")
                Dim Activa = rw.Try(Of Boolean)("Activa", False)
                lista.Add(New DTOPOCEEscola(0, ID, Descricao, CodigoMISI, CodigoMISI, Activa))
            Next

            Return lista
        End Function

        ''' <summary>
        ''' Devolve dicionario com o nivel de ensino da escola
        ''' </summary>
        ''' <param name="MostrarApenasComNivelEnsino">se TRUE devolve apenas as esoclas que têm nivel de ensino associado</param>
        ''' <returns></returns>
        Public Function GetDcIdNivelEscolas(ByVal MostrarApenasComNivelEnsino As Boolean) As Dictionary(Of Integer, List(Of DTOPOCEEscola))
            ' Groups schools by teaching-level id.
            Dim dic_Aux As New Dictionary(Of Integer, List(Of DTOPOCEEscola))

            Dim query = "SELECT D_EscolasAgrupamento.PK_EscolaAgrupamento, D_EscolasAgrupamento.CodigoEscolaMISI, D_EscolasAgrupamento.NomeEscola, D_EscolasAgrupamento.Activa,D_EscolasAgrupamentoNivelEnsino.FK_NivelEnsino "
            ' With the flag set, an inner join with the Oferecido filter keeps only offered
            ' levels. Without it, a left join keeps every school and every link, including links
            ' that are not offered.
            If MostrarApenasComNivelEnsino Then
                query &= "FROM D_EscolasAgrupamento INNER JOIN "
            Else
                query &= "FROM D_EscolasAgrupamento LEFT OUTER JOIN "
            End If
            query &= "D_EscolasAgrupamentoNivelEnsino ON D_EscolasAgrupamento.PK_EscolaAgrupamento = D_EscolasAgrupamentoNivelEnsino.FK_EscolaAgrupamento "
            If MostrarApenasComNivelEnsino Then
                query &= "WHERE (D_EscolasAgrupamentoNivelEnsino.Oferecido <> 0) "
            End If
            query &= "ORDER BY D_EscolasAgrupamento.NomeEscola "
            Dim dt = SQL.Q(Ident, query, SQL.EmptyParam)

            For Each rw As DataRow In dt.Rows
                Dim ID As Integer = rw.Try("PK_EscolaAgrupamento", 0)
                Dim Descricao = rw.Try(Of String)("NomeEscola", "")
                Dim CodigoMISI = rw.Try(Of String)("CodigoEscolaMISI", "")
                Dim Activa = rw.Try(Of Boolean)("Activa", False)
                ' Schools with no level link have a null FK_NivelEnsino and are grouped under key
                ' 0. A school linked to several levels appears in each of those lists.
                Dim FKNivelEnsino = rw.Try("FK_NivelEnsino", 0)
                If Not dic_Aux.ContainsKey(FKNivelEnsino) Then
                    dic_Aux.Add(FKNivelEnsino, New List(Of DTOPOCEEscola))
                End If
                dic_Aux(FKNivelEnsino).Add(New DTOPOCEEscola(0, ID, Descricao, CodigoMISI, CodigoMISI, Activa))
            Next

            Return dic_Aux
        End Function
#End Region

#Region "Tipo de Ensino"
        ''' <summary>
        ''' Devolve a descrição do tipo de ensino (vazia para Todos)
        ''' </summary>
        ''' <param name="Tipo"></param>
        ''' <returns></returns>
        Public Function ConvertTipoEnsinoDescricao(ByVal Tipo As TipoEnsino) As String
            Dim Descricao As String = ""
            If Tipo <> TipoEnsino.Todos Then Descricao = Tipo.GetDescription()
            Return Descricao
        End Function
#End Region

#Region "Professores"
        ''' <summary>
        ''' devolve uma Dic com os Id de Cada Professor p/NIF
        ''' </summary>

        Public Function DevDcNifsProfessores() As Dictionary(Of Integer, String)
            ' Maps the ids of teachers that are not deleted to their tax number. Rows with id 0 or
            ' a non-numeric number are skipped, and Add relies on PK_Professor being unique.
            Dim dic_Aux As New Dictionary(Of Integer, String)

            Dim query = "SELECT PK_Professor,NumeroContribuinte FROM D_Professor WHERE Apagado=0"
            Dim dt = SQL.Q(Ident, query, SQL.EmptyParam)
            For Each rw As DataRow In dt.Rows
                Dim ID = rw.Try("PK_Professor", 0)
                If ID = 0 Then
                    Continue For
                Else
                    Dim NIF As String = rw.Try(Of String)("NumeroContribuinte", "")
                    If Not IsNumeric(NIF) Then Continue For
                    dic_Aux.Add(ID, NIF)
                End If
            Next

            Return dic_Aux
        End Function
#End Region

#Region "PlanoAnalitico"
        ''' <summary>
        ''' Método Privado da Carga Horaria do Funcionario: Carrega valores da Ultima CH anterior
        ''' </summary>
        ''' <param name="AnoEconomico"></param>
        ''' <param name="Mes"></param>
        ''' <returns></returns>

        Private Function DevDcCargaHorariaFuncionarioAnteriorAoMes(ByVal AnoEconomico As Integer, ByVal Mes As Integer) As Dictionary(Of String, DTOCargaHoraria)
            ' Finds the month before the requested one and, when a stored workload exists for it,
            ' returns its per-person entries restamped for the requested month.
            Dim Dic_HorasxFuncionario As New Dictionary(Of String, DTOCargaHoraria)

            Dim MesAnterior As Integer = Mes - 1
            Dim AnoEconomicoAnterior As Integer = AnoEconomico
            ' January rolls back to month 12 of the previous year; for example, Mes 1 of year Y
            ' looks up month 12 of year Y-1.
            If MesAnterior = 0 Then
                AnoEconomicoAnterior = AnoEconomico - 1
                MesAnterior = 12
            End If
            Dim IdCHPessoal = DevIdCargaHorariaPessoal(AnoEconomicoAnterior, MesAnterior)
            ' When no earlier workload id is found (0 or less), an empty dictionary is returned.
            If IdCHPessoal > 0 Then
                Dic_HorasxFuncionario = CarregaCargaHorariaPessoalValores(IdCHPessoal)
                For Each chave In Dic_HorasxFuncionario.Keys
                    Dim CH = Dic_HorasxFuncionario(chave)
                    ' Primary and foreign keys are zeroed on the entry, its lines and their
                    ' selected subjects and classes. Year and month are set to the requested ones,
                    ' so the copies carry no link to the source records.
                    CH.Pk_CargaHorariaPessoal = 0
                    CH.Ano = AnoEconomico
                    CH.Mes = Mes

                    For Each Linha In CH.ListaCargaHoraria
                        Linha.PkValores = 0
                        Linha.Fk_CargaHorariaPessoal = 0
                        Linha.Ano = AnoEconomico
                        Linha.Mes = Mes
                        For Each disc In Linha.ListaDisciplinasSel
                            disc.PkTabela = 0
                        Next
                        For Each turma In Linha.ListaTurmasSel
                            turma.PkTabela = 0
                        Next
                    Next

                Next


            Else

            End If


            Return Dic_HorasxFuncionario
        End Function

        ''' <summary>
        ''' The argument is the number of minutes in one period. Both 50 and 60 count as one full
        ''' hour; any other value is divided by 60, so 45 gives 0.75 and 0 gives 0.
        ''' </summary>
        Private Function ConverteTemposEmHoras(ByVal Tempos As Integer) As Double

            If Tempos = 50 Or Tempos = 60 Then
                Return 1
            Else
                Return Tempos / 60
            End If

        End Function

        ''' <summary>
        ''' Calcula numero de Tempos Proporcionais a Atribuir as Turmas: segundo o nr de alunos da Turma/Nr Total de Alunos para a Escola Selecionada
        ''' </summary>
        ''' <param name="Linhas"></param>
        ''' <remarks>Retorna atraves do ByRef o Valor em Tempos na var Linhas</remarks>
        Public Sub AtualizaHorasProporcionaisAsTurmas(ByRef Linhas As List(Of DTOCargaHoraria.Linha))
            ' First pass: sums NumAlunos over all lines that share a class, school and subject
            ' key, for example "12#3#7".
            Dim Dc_IdTurma_IdEscola_IdDisciplina_Alunos As New Dictionary(Of String, Integer)

            For Each rwLinha In Linhas
                Dim Chave = rwLinha.IdTurma & "#" & rwLinha.IdEscola & "#" & rwLinha.IdDisciplina

                If Not Dc_IdTurma_IdEscola_IdDisciplina_Alunos.ContainsKey(Chave) Then
                    Dc_IdTurma_IdEscola_IdDisciplina_Alunos.Add(Chave, rwLinha.NumAlunos)
                Else
                    Dc_IdTurma_IdEscola_IdDisciplina_Alunos(Chave) += rwLinha.NumAlunos
                End If

            Next

            ' Second pass: each line's Horas becomes its share of those students times the hour
            ' factor times its current Horas.
            For Each rwLinha In Linhas
                Dim Chave = rwLinha.IdTurma & "#" & rwLinha.IdEscola & "#" & rwLinha.IdDisciplina

                If Dc_IdTurma_IdEscola_IdDisciplina_Alunos.ContainsKey(Chave) Then
                    Dim TotalAlunos = Dc_IdTurma_IdEscola_IdDisciplina_Alunos(Chave)
                    If TotalAlunos > 0 Then
                        ' Example: two lines share a key with 20 and 10 students, Horas 3 and
                        ' 60-minute periods. The total is 30, so they get 20/30*1*3 = 2 and
                        ' 10/30*1*3 = 1. A total of 0 leaves Horas as it was.
                        rwLinha.Horas = rwLinha.NumAlunos / TotalAlunos * (ConverteTemposEmHoras(rwLinha.NumMinutosUmTempo) * rwLinha.Horas)
                    End If
                End If

            Next

        End Sub
#End Region

    End Class
End Namespace
