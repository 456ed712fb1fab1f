' Builds a school year's analytic cost-centre chart as DTODadosAnalitica rows, each with up to
' five nested account codes and descriptions, and saves it as a plan. Before 2019 the rows come
' from six queries over the per-area POCE tables (groups 91, 941, 942, 95, 96, 99). From 2019
' GetContasAnalticaAtivas rebuilds them from the stored plan. GetContasAnalticaGeral adds the
' reflected 90xx accounts and filters rows by the year's school, level and teaching-type
' combinations. GravaPlanoAnalitico2019_x expands that result per level, replaces the stored plan
' in chunks and rewrites the ASE sector–school links, while separate methods gather classes and
' subjects from enrolments and replace the year's class relations.
Imports System.Data
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALDTOs.FiltrosAvancadosSearch
Imports ContabilidadeDAL.DAL
Imports Galmelio.DAL
Imports System.Web
Imports SubSonic
Imports galnevex.Services
Imports System.Threading.Thread
Imports TribunalContasModels
Imports InovarServices.GLOBAL_
Imports Xceed.Words.NET
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Collections
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports TribunalContasModels.[Enum]

Namespace DAL
    ''' <summary>
    ''' Holds no fields; every method creates the helper services it needs, and the shared query
    ''' methods can be called without an instance.
    ''' </summary>
    Public Class DadosAnaliticaService
        ''' <summary>
        ''' Returns every candidate account for the year without any school or teaching-type
        ''' filtering. Before 2019 the six legacy lists are concatenated in group order 91, 941,
        ''' 942, 95, 96, 99 with no de-duplication, so a code produced twice appears twice. From
        ''' 2019 the values of the active plan accounts for IdEscola 1 are returned instead.
        ''' </summary>
        Public Shared Function GetListaDadosAnaliticaCodigoTodos(AnoLectivo As Integer) As IEnumerable(Of DTODadosAnalitica)
            Dim Lista As New List(Of DTODadosAnalitica)
            If AnoLectivo < 2019 Then
                Lista.AddRange(GetListaDadosAnaliticaCodigo91(AnoLectivo))
                Lista.AddRange(GetListaDadosAnaliticaCodigo941(AnoLectivo))
                Lista.AddRange(GetListaDadosAnaliticaCodigo942(AnoLectivo))
                ' Passing False keeps the ASE sector code at level 3. The correction could not
                ' apply here anyway, because this branch only runs for years below 2019.
                Lista.AddRange(GetListaDadosAnaliticaCodigo95(AnoLectivo, False))
                Lista.AddRange(GetListaDadosAnaliticaCodigo96(AnoLectivo))
                Lista.AddRange(GetListaDadosAnaliticaCodigo99(AnoLectivo))
            Else
                Dim Servico As New DadosAnaliticaService
                ' School id 1 is fixed here, and the dictionary's values are returned directly, in
                ' the dictionary's own order, so Lista stays empty on this path.
                Dim Dc = Servico.GetContasAnalticaAtivas(1, AnoLectivo)
                Return Dc.Values
            End If

            Return Lista
        End Function

        ''' <summary>
        ''' Reads group 91 (main teaching activity). The school, teaching-type and cost tables are
        ''' inner-joined for the year, so a school without types, or a type without costs, yields no
        ''' rows. Codes are concatenated level by level: level 1, school code "01", type code "2"
        ''' and cost code "3" give "911", "91101", "911012" and "9110123". DISTINCT applies to the
        ''' whole selected column list.
        ''' </summary>
        Public Shared Function GetListaDadosAnaliticaCodigo91(AnoLectivo As Integer) As IEnumerable(Of DTODadosAnalitica)
            Dim Dt = DB.Select("DISTINCT " & D_POCEEscola.Columns.FK_EscolaAgrupamento, D_POCEEscola.Columns.NivelEnsino, D_POCEEscola.Columns.AnoLetivo, D_POCEEscola.Columns.NomeEscola, D_POCEEscola.Columns.CodigoPOCEscola,
                               D_POCEEscolaTipoEnsino.Columns.TipoEnsino, D_POCEEscolaTipoEnsino.Columns.DescricaoTipoEnsino, D_POCEEscolaTipoEnsino.Columns.CodigoPOCTipoEnsino,
                               D_POCEEscolaTipoEnsinoCustos.Columns.TipoCusto, D_POCEEscolaTipoEnsinoCustos.Columns.NomeCusto, D_POCEEscolaTipoEnsinoCustos.Columns.CodigoPOCCusto).
                From(D_POCEEscola.Schema).
                InnerJoin(D_POCEEscolaTipoEnsino.FK_POCEEscolaColumn, D_POCEEscola.PK_PoceEscolaColumn).
                InnerJoin(D_POCEEscolaTipoEnsinoCustos.FK_POCEEscolaTipoEnsinoColumn, D_POCEEscolaTipoEnsino.PK_PoceEscolaTipoEnsinoColumn).
                Where(D_POCEEscola.Columns.AnoLetivo).IsEqualTo(AnoLectivo).ExecuteDataSet.Tables(0)
            Dim Lista As New List(Of DTODadosAnalitica)
            If Dt.Rows.Count > 0 Then
                ' Built once per call, and only when the query returned rows. It is keyed by the
                ' level's primary key, so IdNivel indexes it directly.
                Dim DcNiveis = GetNiveisEnsinoDictionary() 'Dicionário dos níveis
                Dim Dto As DTODadosAnalitica
                For Each Registo As DataRow In Dt.Rows
                    Dto = New DTODadosAnalitica()
                    ' Both ids use 0 as the default when the row gives no value, and the next
                    ' check treats 0 as unusable.
                    Dto.IdNivel = Registo.Try(D_POCEEscola.Columns.NivelEnsino, 0)
                    Dto.IdEscola = Registo.Try(D_POCEEscola.Columns.FK_EscolaAgrupamento, 0)
                    ' Rows lacking a level or a school are dropped, because GetContasAnalticaGeral
                    ' matches group 91 rows by their (school, level) pair.
                    If Dto.IdNivel = 0 OrElse Dto.IdEscola = 0 Then
                        Continue For
                    End If
                    ' The teaching type is derived from the stored type text.
                    ' GetContasAnalticaGeral later requires it to be among the teaching types of
                    ' the row's school and level.
                    Dto.TipoEnsino = ContabilidadeAnaliticaService.GetTipoEnsinoDescricao(Registo.Try(D_POCEEscolaTipoEnsino.Columns.TipoEnsino, ""))
                    Dto.CodNivel1 = "91"
                    Dto.Nivel1 = "Atividade Principal Ensino"
                    ' The level segment is the raw NivelEnsino value as text, so level 3 gives
                    ' "913".
                    Dto.CodNivel2 = Dto.CodNivel1 & Registo.Try(D_POCEEscola.Columns.NivelEnsino, "")
                    ' A level missing from the dictionary leaves an empty description instead of
                    ' raising KeyNotFoundException.
                    Dto.Nivel2 = If(DcNiveis.ContainsKey(Dto.IdNivel), DcNiveis(Dto.IdNivel)._NomeNivelEnsino, "")
                    Dto.CodNivel3 = Dto.CodNivel2 & Registo.Try(D_POCEEscola.Columns.CodigoPOCEscola, "")
                    Dto.Nivel3 = Registo.Try(D_POCEEscola.Columns.NomeEscola, "")
                    Dto.CodNivel4 = Dto.CodNivel3 & Registo.Try(D_POCEEscolaTipoEnsino.Columns.CodigoPOCTipoEnsino, "")
                    Dto.Nivel4 = Registo.Try(D_POCEEscolaTipoEnsino.Columns.DescricaoTipoEnsino, "")
                    Dto.CodNivel5 = Dto.CodNivel4 & Registo.Try(D_POCEEscolaTipoEnsinoCustos.Columns.CodigoPOCCusto, "")
                    Dto.Nivel5 = Registo.Try(D_POCEEscolaTipoEnsinoCustos.Columns.NomeCusto, "")
                    ' The reflected account is derived from the full level-5 code, so it can only
                    ' be computed after every segment has been appended.
                    Dto.ContaRefletida = ContabilidadeAnaliticaService.DevContaRefletida(Dto.CodNivel5)
                    Lista.Add(Dto)
                Next
            End If
            Return Lista
        End Function

        ''' <summary>
        ''' Reads group 941 (auxiliary activities) from inner-joined teaching-type, school and cost
        ''' tables for the year. Unlike group 91, the level-2 code is taken whole from the table
        ''' rather than built from "941", and level 3 appends the numeric level id. For example,
        ''' level-2 code "94101", level 2, school-type code "05" and cost "1" give "941012",
        ''' "94101205" and "941012051".
        ''' </summary>
        Public Shared Function GetListaDadosAnaliticaCodigo941(AnoLectivo As Integer) As IEnumerable(Of DTODadosAnalitica)
            Dim Dt = DB.Select("DISTINCT " & D_POCECustAuxTipoEnsino.Columns.AnoLetivo, D_POCECustAuxTipoEnsino.Columns.CodigoPOCESeguncoNivel, D_POCECustAuxTipoEnsino.Columns.NivelEnsino, D_POCECustAuxTipoEnsino.Columns.DescricaoTipoEnsino,
                               D_POCECustAuxTipoEnsEscola.Columns.FK_EscolaAgrupamento, D_POCECustAuxTipoEnsEscola.Columns.CodigoEscola, D_POCECustAuxTipoEnsEscola.Columns.NomeEscola, D_POCECustAuxTipoEnsEscola.Columns.CodigoPOCTipoEnsEscola,
                               D_POCECustAuxTipoEnsEscolaCusto.Columns.TipoCusto, D_POCECustAuxTipoEnsEscolaCusto.Columns.NomeCusto, D_POCECustAuxTipoEnsEscolaCusto.Columns.CodigoPOCCusto).
                From(D_POCECustAuxTipoEnsino.Schema).
                InnerJoin(D_POCECustAuxTipoEnsEscola.FK_PoceCustAuxTipoEnsinoColumn, D_POCECustAuxTipoEnsino.PK_PoceCustAuxTipoEnsinoColumn).
                InnerJoin(D_POCECustAuxTipoEnsEscolaCusto.FK_PoceCustAuxTipoEnsEscolaColumn, D_POCECustAuxTipoEnsEscola.PK_PoceCustAuxTipoEnsEscolaColumn).
                Where(D_POCECustAuxTipoEnsino.Columns.AnoLetivo).IsEqualTo(AnoLectivo).ExecuteDataSet.Tables(0)
            Dim Lista As New List(Of DTODadosAnalitica)
            If Dt.Rows.Count > 0 Then
                ' Descriptions for the level-2 codes, keyed by account code text.
                Dim DcNiveis = GetSegundoNivelConta941() 'Dicionário dos níveis
                Dim Dto As DTODadosAnalitica
                For Each Registo As DataRow In Dt.Rows
                    Dto = New DTODadosAnalitica()
                    Dto.IdNivel = Registo.Try(D_POCECustAuxTipoEnsino.Columns.NivelEnsino, 0)
                    Dto.IdEscola = Registo.Try(D_POCECustAuxTipoEnsEscola.Columns.FK_EscolaAgrupamento, 0)
                    If Dto.IdNivel = 0 OrElse Dto.IdEscola = 0 Then
                        Continue For
                    End If

                    ' Every 941 row is marked for all teaching types, so GetContasAnalticaGeral
                    ' filters these rows by school and level only.
                    Dto.TipoEnsino = ContabilidadeAnaliticaService.TipoEnsino.Todos
                    Dto.CodNivel1 = "941"
                    Dto.Nivel1 = "Apoio aos utentes - Custos das atividades auxiliares"
                    Dto.CodNivel2 = Registo.Try(D_POCECustAuxTipoEnsino.Columns.CodigoPOCESeguncoNivel, "")
                    ' An unknown level-2 code gets an empty description.
                    Dto.Nivel2 = If(DcNiveis.ContainsKey(Dto.CodNivel2), DcNiveis(Dto.CodNivel2)._DescricaoNivel, "")
                    ' Concatenating the integer id converts it to its decimal text, so level 2
                    ' simply appends "2".
                    Dto.CodNivel3 = Dto.CodNivel2 & Dto.IdNivel
                    Dto.Nivel3 = Registo.Try(D_POCECustAuxTipoEnsino.Columns.DescricaoTipoEnsino, "")

                    Dto.CodNivel4 = Dto.CodNivel3 & Registo.Try(D_POCECustAuxTipoEnsEscola.Columns.CodigoPOCTipoEnsEscola, "")
                    Dto.Nivel4 = Registo.Try(D_POCECustAuxTipoEnsEscola.Columns.NomeEscola, "")
                    Dto.CodNivel5 = Dto.CodNivel4 & Registo.Try(D_POCECustAuxTipoEnsEscolaCusto.Columns.CodigoPOCCusto, "")
                    Dto.Nivel5 = Registo.Try(D_POCECustAuxTipoEnsEscolaCusto.Columns.NomeCusto, "")
                    Dto.ContaRefletida = ContabilidadeAnaliticaService.DevContaRefletida(Dto.CodNivel5)

                    Lista.Add(Dto)
                Next

            End If
            Return Lista
        End Function

        ''' <summary>
        ''' Reads group 942 (user support centre) the same way as group 941. The difference is that
        ''' level 3 appends the stored teaching-type code instead of the level id, so here the level
        ''' id is used only for the skip check and the later filtering.
        ''' </summary>
        Public Shared Function GetListaDadosAnaliticaCodigo942(AnoLectivo As Integer) As IEnumerable(Of DTODadosAnalitica)
            Dim Dt = DB.Select("DISTINCT " & D_POCECustUtenteTipoEnsino.Columns.CodigoPOCESeguncoNivel, D_POCECustUtenteTipoEnsino.Columns.NivelEnsino, D_POCECustUtenteTipoEnsino.Columns.DescricaoTipoEnsino, D_POCECustUtenteTipoEnsino.Columns.CodigoPOCTipoEnsino,
                               D_POCECustUteTipoEnsEscola.Columns.FK_EscolaAgrupamento, D_POCECustUteTipoEnsEscola.Columns.CodigoEscola, D_POCECustUteTipoEnsEscola.Columns.NomeEscola, D_POCECustUteTipoEnsEscola.Columns.CodigoPOCTipoEnsEscola,
                               D_POCECustUteTipoEnsEscolaCusto.Columns.TipoCusto, D_POCECustUteTipoEnsEscolaCusto.Columns.NomeCusto, D_POCECustUteTipoEnsEscolaCusto.Columns.CodigoPOCCusto).
                From(D_POCECustUtenteTipoEnsino.Schema).
                InnerJoin(D_POCECustUteTipoEnsEscola.FK_PoceCustUtenteTipoEnsinoColumn, D_POCECustUtenteTipoEnsino.PK_PoceCustUtenteTipoEnsinoColumn).
                InnerJoin(D_POCECustUteTipoEnsEscolaCusto.FK_PoceCustUteTipoEnsEscolaColumn, D_POCECustUteTipoEnsEscola.PK_PoceCustUteTipoEnsEscolaColumn).
                Where(D_POCECustUtenteTipoEnsino.Columns.AnoLetivo).IsEqualTo(AnoLectivo).ExecuteDataSet.Tables(0)
            Dim Lista As New List(Of DTODadosAnalitica)
            If Dt.Rows.Count > 0 Then
                ' Level-2 descriptions come from the user-support service, keyed by account code
                ' text.
                Dim DcNiveis = GetSegundoNivelConta942() 'Dicionário dos níveis
                Dim Dto As DTODadosAnalitica
                For Each Registo As DataRow In Dt.Rows
                    Dto = New DTODadosAnalitica()
                    Dto.IdNivel = Registo.Try(D_POCECustUtenteTipoEnsino.Columns.NivelEnsino, 0)
                    Dto.IdEscola = Registo.Try(D_POCECustUteTipoEnsEscola.Columns.FK_EscolaAgrupamento, 0)
                    ' Same skip rule as group 941: both the level and the school must be non-zero.
                    If Dto.IdNivel = 0 OrElse Dto.IdEscola = 0 Then
                        Continue For
                    End If
                    Dto.TipoEnsino = ContabilidadeAnaliticaService.TipoEnsino.Todos
                    Dto.CodNivel1 = "942"
                    Dto.Nivel1 = "Apoio ao utentes - centro das atividades de apoio aos utentes"
                    Dto.CodNivel2 = Registo.Try(D_POCECustUtenteTipoEnsino.Columns.CodigoPOCESeguncoNivel, "")
                    Dto.Nivel2 = If(DcNiveis.ContainsKey(Dto.CodNivel2), DcNiveis(Dto.CodNivel2)._DescricaoNivel, "")
                    ' For example, level-2 code "94201" plus type code "3" gives "942013".
                    Dto.CodNivel3 = Dto.CodNivel2 & Registo.Try(D_POCECustUtenteTipoEnsino.Columns.CodigoPOCTipoEnsino, "")
                    Dto.Nivel3 = Registo.Try(D_POCECustUtenteTipoEnsino.Columns.DescricaoTipoEnsino, "")

                    Dto.CodNivel4 = Dto.CodNivel3 & Registo.Try(D_POCECustUteTipoEnsEscola.Columns.CodigoPOCTipoEnsEscola, "")
                    Dto.Nivel4 = Registo.Try(D_POCECustUteTipoEnsEscola.Columns.NomeEscola, "")
                    Dto.CodNivel5 = Dto.CodNivel4 & Registo.Try(D_POCECustUteTipoEnsEscolaCusto.Columns.CodigoPOCCusto, "")
                    Dto.Nivel5 = Registo.Try(D_POCECustUteTipoEnsEscolaCusto.Columns.NomeCusto, "")
                    Dto.ContaRefletida = ContabilidadeAnaliticaService.DevContaRefletida(Dto.CodNivel5)

                    Lista.Add(Dto)

                Next
            End If
            Return Lista
        End Function

        ''' <summary>
        ''' Reads group 95 (ASE sectors) from the sector and sector-cost tables only. The rows carry
        ''' no school or level, so none are skipped, and GetContasAnalticaGeral keeps them all.
        ''' Level 4 stays empty unless the correction flag reshapes the sector code.
        ''' </summary>
        Public Shared Function GetListaDadosAnaliticaCodigo95(AnoLectivo As Integer, CorrigirNivel3Ase As Boolean) As IEnumerable(Of DTODadosAnalitica)
            Dim Dt = DB.Select("DISTINCT " & D_POCEASESetor.Columns.AnoLetivo, D_POCEASESetor.Columns.CodigoPOCESeguncoNivel, D_POCEASESetor.Columns.CodigoPOCSetor, D_POCEASESetor.Columns.DescricaoSetor, D_POCEASESetor.Columns.Setor,
                               D_POCEASESetorCusto.Columns.TipoCusto, D_POCEASESetorCusto.Columns.NomeCusto, D_POCEASESetorCusto.Columns.CodigoPOCCusto).
                    From(D_POCEASESetor.Schema).
                    InnerJoin(D_POCEASESetorCusto.FK_PoceAseSetorColumn, D_POCEASESetor.PK_PoceAseSetorColumn).
                    Where(D_POCEASESetor.Columns.AnoLetivo).IsEqualTo(AnoLectivo).
                    ExecuteDataSet.Tables(0)
            Dim Lista As New List(Of DTODadosAnalitica)
            If Dt.Rows.Count > 0 Then
                Dim Dto As DTODadosAnalitica
                For Each Registo As DataRow In Dt.Rows
                    Dto = New DTODadosAnalitica()
                    ' Zero ids here are not a skip signal; they mark the account as tied to no
                    ' school or level.
                    Dto.IdNivel = 0
                    Dto.IdEscola = 0
                    Dto.TipoEnsino = ContabilidadeAnaliticaService.TipoEnsino.Todos
                    Dto.CodNivel1 = "95"
                    Dto.Nivel1 = "ASE - setores e programas"
                    Dto.CodNivel2 = Registo.Try(D_POCEASESetor.Columns.CodigoPOCESeguncoNivel, "")
                    Dto.Nivel2 = "ASE - setores e programas"
                    Dto.CodNivel3 = Registo.Try(D_POCEASESetor.Columns.CodigoPOCSetor, "")
                    ' The level-5 code is built from this original sector code, so the correction
                    ' below changes levels 3 and 4 but never the leaf code.
                    Dim CodNivel3Antigo = Dto.CodNivel3
                    Dto.Nivel3 = Registo.Try(D_POCEASESetor.Columns.DescricaoSetor, "")
                    Dto.CodNivel4 = ""
                    Dto.Nivel4 = ""
                    ' From 2019, with the flag set, the sector becomes level 4 and its code minus
                    ' the last character becomes level 3. Sector "95103" gives level 4 "95103" and
                    ' level 3 "9510", and both levels keep the sector description. The sector code
                    ' must be non-empty, because Left rejects a negative length.
                    If AnoLectivo >= 2019 AndAlso CorrigirNivel3Ase Then
                        Dto.CodNivel4 = Dto.CodNivel3
                        Dto.Nivel4 = Dto.Nivel3
                        Dto.CodNivel3 = Left(Dto.CodNivel3, Dto.CodNivel3.Length - 1)
                    End If
                    ' Sector "95103" and cost "2" give "951032" whether or not the correction ran.
                    Dto.CodNivel5 = CodNivel3Antigo & Registo.Try(D_POCEASESetorCusto.Columns.CodigoPOCCusto, "")
                    Dto.Nivel5 = Registo.Try(D_POCEASESetorCusto.Columns.NomeCusto, "")

                    Dto.ContaRefletida = ContabilidadeAnaliticaService.DevContaRefletida(Dto.CodNivel5)

                    Lista.Add(Dto)
                Next
            End If
            Return Lista
        End Function

        ''' <summary>
        ''' Reads group 96 (projects and other activities) from the activity, per-level and cost
        ''' tables joined for the year. Rows are tied to a level but not to a school. Codes
        ''' concatenate the level-2 code, the activity code, the per-level code and the cost code.
        ''' </summary>
        Public Shared Function GetListaDadosAnaliticaCodigo96(AnoLectivo As Integer) As IEnumerable(Of DTODadosAnalitica)
            Dim Dt = DB.Select("DISTINCT " & D_POCEOutrasAtiv.Columns.CodigoPOCESeguncoNivel, D_POCEOutrasAtiv.Columns.DescricaoAtividade, D_POCEOutrasAtiv.Columns.CodigoPOCAtividade,
                               D_POCEOutrasAtivTipoEnsino.Columns.FK_NivelEnsino, D_POCEOutrasAtivTipoEnsino.Columns.CodigoPOCOutraAtivTipoEns, D_POCEOutrasAtivTipoEnsino.Columns.NomeNivelEnsino,
                               D_POCEOutrasAtivTipoEnsCusto.Columns.NomeCusto, D_POCEOutrasAtivTipoEnsCusto.Columns.TipoCusto, D_POCEOutrasAtivTipoEnsCusto.Columns.CodigoPOCCusto).
                    From(D_POCEOutrasAtiv.Schema).
                    InnerJoin(D_POCEOutrasAtivTipoEnsino.FK_PoceOutraAtivColumn, D_POCEOutrasAtiv.PK_PoceOutraAtivColumn).
                    InnerJoin(D_POCEOutrasAtivTipoEnsCusto.FK_PoceOutraAtivTipoEnsinoColumn, D_POCEOutrasAtivTipoEnsino.PK_PoceOutraAtivTipoEnsinoColumn).
                    Where(D_POCEOutrasAtiv.Columns.AnoLetivo).IsEqualTo(AnoLectivo).
                    ExecuteDataSet.Tables(0)
            Dim Lista As New List(Of DTODadosAnalitica)
            If Dt.Rows.Count > 0 Then
                Dim Dto As DTODadosAnalitica
                For Each Registo As DataRow In Dt.Rows
                    Dto = New DTODadosAnalitica()
                    Dto.IdNivel = Registo.Try(D_POCEOutrasAtivTipoEnsino.Columns.FK_NivelEnsino, 0)
                    ' No school applies to this group, so only a missing level skips the row.
                    Dto.IdEscola = 0
                    ' GetContasAnalticaGeral filters group 96 rows by level alone, so a row
                    ' without a level could never be matched.
                    If Dto.IdNivel = 0 Then
                        Continue For
                    End If

                    Dto.TipoEnsino = ContabilidadeAnaliticaService.TipoEnsino.Todos
                    Dto.CodNivel1 = "96"
                    Dto.Nivel1 = "Custos de projetos e outras atividades"
                    Dto.CodNivel2 = Registo.Try(D_POCEOutrasAtiv.Columns.CodigoPOCESeguncoNivel, "")
                    Dto.Nivel2 = "Projetos e outras atividades"
                    Dto.CodNivel3 = Dto.CodNivel2 & Registo.Try(D_POCEOutrasAtiv.Columns.CodigoPOCAtividade, "")
                    Dto.Nivel3 = Registo.Try(D_POCEOutrasAtiv.Columns.DescricaoAtividade, "")
                    ' For example, "9610" plus activity "1", per-level code "2" and cost "4" gives
                    ' levels "96101", "961012" and "9610124".
                    Dto.CodNivel4 = Dto.CodNivel3 & Registo.Try(D_POCEOutrasAtivTipoEnsino.Columns.CodigoPOCOutraAtivTipoEns, "")
                    Dto.Nivel4 = Registo.Try(D_POCEOutrasAtivTipoEnsino.Columns.NomeNivelEnsino, "")
                    Dto.CodNivel5 = Dto.CodNivel4 & Registo.Try(D_POCEOutrasAtivTipoEnsCusto.Columns.CodigoPOCCusto, "")
                    Dto.Nivel5 = Registo.Try(D_POCEOutrasAtivTipoEnsCusto.Columns.NomeCusto, "")
                    Dto.ContaRefletida = ContabilidadeAnaliticaService.DevContaRefletida(Dto.CodNivel5)

                    Lista.Add(Dto)
                Next
            End If
            Return Lista
        End Function

        ''' <summary>
        ''' Reads group 99 (non-attributed costs) the same way as group 96: the cost-type, per-level
        ''' and cost tables are joined, rows without a level are skipped, and the school stays 0.
        ''' </summary>
        Public Shared Function GetListaDadosAnaliticaCodigo99(AnoLectivo As Integer) As IEnumerable(Of DTODadosAnalitica)
            Dim Dt = DB.Select("DISTINCT " & D_POCECustosNaoImput.Columns.CodigoPOCESeguncoNivel, D_POCECustosNaoImput.Columns.CodigoPOCTipoCusto, D_POCECustosNaoImput.Columns.DescricaoTipoCusto,
                               D_POCECustosNaoImputTipoEnsino.Columns.CodigoPOCCustoNaoImputTipoEns, D_POCECustosNaoImputTipoEnsino.Columns.NomeNivelEnsino, D_POCECustosNaoImputTipoEnsino.Columns.FK_NivelEnsino,
                               D_POCECustosNaoImputTipoEnsCusto.Columns.CodigoPOCCusto, D_POCECustosNaoImputTipoEnsCusto.Columns.NomeCusto, D_POCECustosNaoImputTipoEnsCusto.Columns.TipoCusto).
                    From(D_POCECustosNaoImput.Schema).
                    InnerJoin(D_POCECustosNaoImputTipoEnsino.FK_PoceCustoNaoImputadoColumn, D_POCECustosNaoImput.PK_PoceCustoNaoImputadoColumn).
                    InnerJoin(D_POCECustosNaoImputTipoEnsCusto.FK_PoceCustosNaoImputTipoEnsinoColumn, D_POCECustosNaoImputTipoEnsino.PK_PoceCustosNaoImputTipoEnsinoColumn).
                    Where(D_POCECustosNaoImput.Columns.AnoLetivo).IsEqualTo(AnoLectivo).
                    ExecuteDataSet.Tables(0)
            Dim Lista As New List(Of DTODadosAnalitica)
            If Dt.Rows.Count > 0 Then
                Dim Dto As DTODadosAnalitica
                For Each Registo As DataRow In Dt.Rows
                    Dto = New DTODadosAnalitica()
                    Dto.IdNivel = Registo.Try(D_POCECustosNaoImputTipoEnsino.Columns.FK_NivelEnsino, 0)
                    Dto.IdEscola = 0
                    If Dto.IdNivel = 0 Then
                        Continue For
                    End If

                    Dto.TipoEnsino = ContabilidadeAnaliticaService.TipoEnsino.Todos
                    Dto.CodNivel1 = "99"
                    Dto.Nivel1 = "Custos não imputados"
                    Dto.CodNivel2 = Registo.Try(D_POCECustosNaoImput.Columns.CodigoPOCESeguncoNivel, "")
                    Dto.Nivel2 = "Custos não imputados"
                    ' Level 3 is the level-2 code plus the cost-type code. GetContasAnalticaGeral
                    ' treats level-3 "9912" rows specially by filtering them on the level.
                    Dto.CodNivel3 = Dto.CodNivel2 & Registo.Try(D_POCECustosNaoImput.Columns.CodigoPOCTipoCusto, "")
                    Dto.Nivel3 = Registo.Try(D_POCECustosNaoImput.Columns.DescricaoTipoCusto, "")
                    Dto.CodNivel4 = Dto.CodNivel3 & Registo.Try(D_POCECustosNaoImputTipoEnsino.Columns.CodigoPOCCustoNaoImputTipoEns, "")
                    Dto.Nivel4 = Registo.Try(D_POCECustosNaoImputTipoEnsino.Columns.NomeNivelEnsino, "")
                    Dto.CodNivel5 = Dto.CodNivel4 & Registo.Try(D_POCECustosNaoImputTipoEnsCusto.Columns.CodigoPOCCusto, "")
                    Dto.Nivel5 = Registo.Try(D_POCECustosNaoImputTipoEnsCusto.Columns.NomeCusto, "")
                    Dto.ContaRefletida = ContabilidadeAnaliticaService.DevContaRefletida(Dto.CodNivel5)
                    Lista.Add(Dto)
                Next
            End If
            Return Lista
        End Function

        ''' <summary>
        ''' Shared entry point for the merged account dictionary. From 2019 it reads the active
        ''' plan; earlier years are rebuilt from the legacy tables. In both cases the ASE level-3
        ''' correction is off.
        ''' </summary>
        Public Shared Function GetContasAnaltica(AnoLetivo As Integer, TemProgAlunos As Boolean, TemProfissional As Boolean, TemRecorrente As Boolean, TemEFA As Boolean) As Dictionary(Of String, DTODadosAnalitica)
            Dim Servico As New DadosAnaliticaService
            Dim ValidarPelaNovaEstrutura = False
            ' The year alone selects the source; the Tem flags only matter on the legacy path.
            If AnoLetivo >= 2019 Then
                ValidarPelaNovaEstrutura = True
            End If

            Return Servico.GetContasAnalticaGeral(AnoLetivo, TemProgAlunos, TemProfissional, TemRecorrente, TemEFA, ValidarPelaNovaEstrutura, False)
        End Function

        ''' <summary>
        ''' Returns accounts keyed by level-5 code. With ValidarPelaNovaEstrutura set, the stored
        ''' plan for IdEscola 1 is returned and the other arguments are ignored. Otherwise the
        ''' reflected accounts are added first, then groups 91, 941, 942, 95, 96 and 99. Each key is
        ''' added once, so the first row for a code wins, and the result is reordered by padded key.
        ''' </summary>
        Public Function GetContasAnalticaGeral(AnoLetivo As Integer, TemProgAlunos As Boolean, TemProfissional As Boolean, TemRecorrente As Boolean, TemEFA As Boolean, ValidarPelaNovaEstrutura As Boolean, CorrigirNivel3Ase As Boolean) As Dictionary(Of String, DTODadosAnalitica)
            Dim Dc As New Dictionary(Of String, DTODadosAnalitica)

            If (ValidarPelaNovaEstrutura = True) Then
                Dc = GetContasAnalticaAtivas(1, AnoLetivo)

            Else
                ' GetTiposEnsino returns, per (school, level) pair, a list of teaching types for
                ' the programs chosen by the Tem flags. Group 91 rows must match one of these
                ' types.
                Dim Servico As New TurmasDisciplinasService(False)
                ' Keys are (school id, level id) tuples, matching the tuples built from each row's
                ' IdEscola and IdNivel below.
                Dim DcIdsTurmas As Dictionary(Of Tuple(Of Integer, Integer), List(Of ContabilidadeAnaliticaService.TipoEnsino)) = Servico.GetTiposEnsino(AnoLetivo, TemProgAlunos, TemProfissional, TemRecorrente, TemEFA)
                ' Distinct level ids across all schools, used to filter groups 96 and 99, which
                ' carry no school.
                Dim ListIdsNiveisEx As List(Of Integer) = DcIdsTurmas.Select(Function(x) x.Key.Item2).Distinct.ToList

                Dim Svc As New ContabilidadeAnaliticaService
                Dim DcEscolas = Svc.DevDcIdsEscolas()
                Dim DcIdEscolas As New Dictionary(Of Integer, Integer)
                ' Collects, once each, the agrupamento ids of active schools whose account code is
                ' exactly six characters long.
                For Each Id As Integer In DcEscolas.Keys
                    Dim Escola As DTOPOCEEscola = DcEscolas(Id)
                    If Not Escola._CodigoConta.Length = 6 Then
                        Continue For
                    Else
                        If Escola._Ativa = False Then
                            Continue For

                        End If
                    End If

                    If Not DcIdEscolas.ContainsKey(Escola._FKEscolaAgrupamento) Then
                        DcIdEscolas.Add(Escola._FKEscolaAgrupamento, 0)
                    End If
                Next

                Dc = New Dictionary(Of String, DTODadosAnalitica)
                Dim GSvc As New ContabilidadeAnaliticaService

                'Contas Refletidas
                Dim Dc1 As New Dictionary(Of String, String)
                ' Level-3 descriptions for the reflected accounts, keyed by the account's first
                ' four characters.
                Dc1.Add("9011", "Atividade Principal - Ensino")
                Dc1.Add("9014", "Atividades Auxiliares e de apoio aos utentes")
                Dc1.Add("9015", "Aux. Económicos")
                Dc1.Add("9016", "Projetos e outras atividades")
                Dc1.Add("9019", "Custos não imputados")
                ' Level-5 descriptions keyed by the account's last character, which is the
                ' cost-type digit.
                Dim Dc5 As New Dictionary(Of String, String)
                Dc5.Add("1", "Docente")
                Dc5.Add("2", "Não docente")
                Dc5.Add("3", "Funcionamento")
                Dc5.Add("4", "Amortizações")
                Dc5.Add("5", "Outros")

                ' Each reflected account is split into its 2- to 5-character prefixes for levels 1
                ' to 4 and kept whole as level 5. For "901413" this gives "90", "901", "9014" and
                ' "90141", the last described as auxiliary activities, and the final digit "3"
                ' maps to "Funcionamento".
                For Each Conta In GSvc.GetContasRefletidas
                    Dim Dto As New DTODadosAnalitica
                    Dto.CodNivel1 = Left(Conta, 2)
                    Dto.CodNivel2 = Left(Conta, 3)
                    Dto.CodNivel3 = Left(Conta, 4)
                    Dto.CodNivel4 = Left(Conta, 5)
                    Dto.Nivel1 = "Contas refletidas"
                    Dto.Nivel2 = "Custos reais refletidos"
                    Dto.Nivel3 = Dc1.Try(Dto.CodNivel3, "")
                    If Dto.CodNivel4 = "90141" Then
                        Dto.Nivel4 = "Atividades Auxiliares"
                    ElseIf Dto.CodNivel4 = "90142" Then
                        Dto.Nivel4 = "Atividades de apoio aos utentes"
                    End If
                    ' Groups 9011, 9015, 9016 and 9019 have no fourth level, so the five-character
                    ' prefix is cleared and the account hangs directly under level 3. Only 9014
                    ' keeps its split into 90141 and 90142.
                    If Lists.IsIn(Dto.CodNivel3, {"9011", "9015", "9016", "9019"}) Then
                        Dto.CodNivel4 = ""
                        Dto.Nivel4 = ""
                    End If
                    Dto.CodNivel5 = Conta
                    Dto.Nivel5 = Dc5.Try(Right(Dto.CodNivel5, 1), "")
                    Dto.TipoEnsino = ContabilidadeAnaliticaService.TipoEnsino.Todos

                    ' Reflected accounts are inserted first, so a later legacy row with the same
                    ' code is ignored.
                    If Not Dc.ContainsKey(Conta) Then
                        Dc.Add(Conta, Dto)
                    End If
                Next

                ' A group 91 row needs its (school, level) pair to be present, and its own
                ' teaching type must be in that pair's list. For example, a row for school 7,
                ' level 3 and type X is dropped if school 7's level-3 classes have no type X.
                Dim ListDados = GetListaDadosAnaliticaCodigo91(AnoLetivo)
                For Each D As DTODadosAnalitica In ListDados
                    Dim TupEscolaNivel = New Tuple(Of Integer, Integer)(D.IdEscola, D.IdNivel)
                    If DcIdsTurmas.ContainsKey(TupEscolaNivel) Then
                        If DcIdsTurmas(TupEscolaNivel).Contains(D.TipoEnsino) Then
                            If Not Dc.ContainsKey(D.CodNivel5) Then
                                Dc.Add(D.CodNivel5, D)
                            End If
                        End If
                    End If
                Next

                Dim ListDados1 = GetListaDadosAnaliticaCodigo941(AnoLetivo)
                For Each D As DTODadosAnalitica In ListDados1
                    Dim TupEscolaNivel = New Tuple(Of Integer, Integer)(D.IdEscola, D.IdNivel)
                    If DcIdsTurmas.ContainsKey(TupEscolaNivel) Then
                        If Not Dc.ContainsKey(D.CodNivel5) Then
                            Dc.Add(D.CodNivel5, D)
                        End If
                    End If
                Next

                Dim ListDados2 = GetListaDadosAnaliticaCodigo942(AnoLetivo)
                For Each D As DTODadosAnalitica In ListDados2
                    Dim TupEscolaNivel = New Tuple(Of Integer, Integer)(D.IdEscola, D.IdNivel)
                    If DcIdsTurmas.ContainsKey(TupEscolaNivel) Then
                        If Not Dc.ContainsKey(D.CodNivel5) Then
                            Dc.Add(D.CodNivel5, D)
                        End If
                    End If
                Next

                ' Group 95 rows are kept unconditionally. The flag passed through decides whether
                ' each ASE sector is split across levels 3 and 4.
                Dim ListDados3 = GetListaDadosAnaliticaCodigo95(AnoLetivo, CorrigirNivel3Ase)
                For Each D As DTODadosAnalitica In ListDados3
                    If Not Dc.ContainsKey(D.CodNivel5) Then
                        Dc.Add(D.CodNivel5, D)
                    End If
                Next

                ' A group 96 row is kept when its level appears among the (school, level) pairs of
                ' the year's classes, whatever the school.
                Dim ListDados4 = GetListaDadosAnaliticaCodigo96(AnoLetivo)
                For Each D As DTODadosAnalitica In ListDados4
                    If ListIdsNiveisEx.Contains(D.IdNivel) Then
                        If Not Dc.ContainsKey(D.CodNivel5) Then
                            Dc.Add(D.CodNivel5, D)
                        End If
                    End If


                Next

                Dim ListDados5 = GetListaDadosAnaliticaCodigo99(AnoLetivo)
                For Each D In ListDados5
                    ' Within group 99, only level-3 "9912" rows depend on the year's levels; every
                    ' other 99 row is kept.
                    If D.CodNivel3 = "9912" Then
                        If ListIdsNiveisEx.Contains(D.IdNivel) Then
                            If Not Dc.ContainsKey(D.CodNivel5) Then
                                Dc.Add(D.CodNivel5, D)
                            End If
                        End If
                    Else
                        If Not Dc.ContainsKey(D.CodNivel5) Then
                            Dc.Add(D.CodNivel5, D)
                        End If

                    End If
                Next

                ' OrderBy uses each key right-padded with "0" to 15 characters, so codes of
                ' different lengths are compared as if extended with zeros. ToDictionary then
                ' rebuilds the dictionary from that ordered sequence. It cannot hit a duplicate,
                ' because the keys are already unique.
                Dc = Dc.OrderBy(Function(x) x.Key.PadRight(15, "0"c)).ToDictionary(Function(x) x.Key, Function(y) y.Value)
            End If

            Return Dc
        End Function

        ''' <summary>
        ''' Rebuilds account rows from the stored plan for a school and year. Active accounts become
        ''' level-5 entries, and the inactive direct-cost accounts up to grade 4 supply their level
        ''' codes. Descriptions for all five levels come from the active account itself, not from
        ''' its ancestors.
        ''' </summary>
        Public Function GetContasAnalticaAtivas(IdEscola As Integer, AnoLetivo As Integer) As Dictionary(Of String, DTODadosAnalitica)
            Dim DcContas As New Dictionary(Of String, DTODadosAnalitica)

            'Validação pela nova estrutura
            Dim PSvc As New PlanoAnaliticoService
            ' The dictionary's values are copied into a list so they can be filtered and removed.
            Dim Lista As List(Of DTOPlanoAnalitico) = PSvc.GetDicContaPlanoAnalitico(IdEscola, AnoLetivo, False, False, False, False, False, False).Values.ToList

            ' Account "94" is dropped before both lists are built, so it is neither a leaf nor an
            ' ancestor.
            Lista.RemoveAll(Function(x) x.Conta = "94")
            ' Every active account becomes an entry. There is no grade check, so an active account
            ' of any grade is treated as a leaf.
            Dim ListaRefCustoFir As List(Of DTOPlanoAnalitico) = Lista.FindAll(Function(x) x.Ativa = True)

            'Usar Inativas, primeiro Nivel: <5
            Dim ListaNivel1AteN5 As List(Of DTOPlanoAnalitico) = Lista.FindAll(Function(x) x.Grau <= 4 AndAlso x.CustoIndireto = False AndAlso x.Ativa = False)

            For Each Ativa In ListaRefCustoFir
                If Not DcContas.ContainsKey(Ativa.Conta) Then
                    Dim ContaAtiva As String = Ativa.Conta
                    ' An inactive account matches when its code equals the active code's prefix of
                    ' the same length, e.g. "911" for active "9110123". Left returns the whole
                    ' string when asked for more characters than it has, so a longer inactive code
                    ' that begins with the active code also matches.
                    Dim FilhosContaAtiva As List(Of DTOPlanoAnalitico) = ListaNivel1AteN5.FindAll(Function(x) x.Conta.StartsWith(Left(ContaAtiva, x.Conta.Length)))
                    ' Find takes the first candidate for each grade; a missing grade leaves that
                    ' level's code empty.
                    Dim NiveisAt1 As DTOPlanoAnalitico = FilhosContaAtiva.Find(Function(x) x.Grau = 1)
                    Dim NiveisAt2 As DTOPlanoAnalitico = FilhosContaAtiva.Find(Function(x) x.Grau = 2)
                    Dim NiveisAt3 As DTOPlanoAnalitico = FilhosContaAtiva.Find(Function(x) x.Grau = 3)
                    Dim NiveisAt4 As DTOPlanoAnalitico = FilhosContaAtiva.Find(Function(x) x.Grau = 4)

                    Dim Dto As New DTODadosAnalitica
                    Dto.CodNivel1 = If(NiveisAt1 IsNot Nothing, NiveisAt1.Conta, "")
                    Dto.CodNivel2 = If(NiveisAt2 IsNot Nothing, NiveisAt2.Conta, "")
                    Dto.CodNivel3 = If(NiveisAt3 IsNot Nothing, NiveisAt3.Conta, "")
                    Dto.CodNivel4 = If(NiveisAt4 IsNot Nothing, NiveisAt4.Conta, "")
                    Dto.CodNivel5 = Ativa.Conta
                    Dto.ContaRefletida = Ativa.ContaRefletida
                    ' School, level and teaching type come from the active account's Tipo.
                    Dto.IdEscola = Ativa.Tipo.IdEscola
                    Dto.IdNivel = Ativa.Tipo.IdNivelEnsino
                    Dto.Nivel1 = Ativa.PrimeiroNivel
                    Dto.Nivel2 = Ativa.SegundoNivel
                    Dto.Nivel3 = Ativa.TerceiroNivel
                    Dto.Nivel4 = Ativa.QuartoNivel
                    Dto.Nivel5 = Ativa.QuintoNivel
                    Dto.TipoEnsino = Ativa.Tipo.TipoEnsino

                    ' The ContainsKey guard above means a repeated active code keeps its first
                    ' occurrence.
                    DcContas.Add(Ativa.Conta, Dto)
                End If

            Next

            Return DcContas
        End Function

        ''' <summary>
        ''' Reports whether cost-centre data exists for the year at any school. From 2019 it needs
        ''' one active direct-cost row in the plan. Before that it probes the six legacy group
        ''' tables in order 91, 941, 942, 95, 96, 99 and returns True at the first table with a row,
        ''' so later tables are queried only when earlier ones are empty.
        ''' </summary>
        Public Function ExisteCentroCustosAnaliticaGravados(AnoLetivo As Integer) As Boolean
            If AnoLetivo >= 2019 Then
                ' TOP 1 limits each probe to a single row, because only existence matters.
                Dim Dt = DB.Select("TOP 1 " & D_PlanoAnalitico.Columns.Conta).From(D_PlanoAnalitico.Schema).
                Where(D_PlanoAnalitico.Columns.AnoLetivo).IsEqualTo(AnoLetivo).
                And(D_PlanoAnalitico.Columns.Ativa).IsEqualTo(1).
                And(D_PlanoAnalitico.Columns.CustoIndireto).IsEqualTo(0).
                ExecuteDataSet.Tables(0)

                Return Dt.Rows.Count > 0

            Else
                ' The legacy probes only check the group's head table for the year; joined child
                ' rows are not required.
                Dim Dt = DB.Select("TOP 1 " & D_POCEEscola.Columns.PK_PoceEscola).From(D_POCEEscola.Schema).
                Where(D_POCEEscola.Columns.AnoLetivo).IsEqualTo(AnoLetivo).ExecuteDataSet.Tables(0)
                If Dt.Rows.Count > 0 Then
                    Return True
                End If

                Dt = DB.Select("TOP 1 " & D_POCECustAuxTipoEnsino.Columns.PK_PoceCustAuxTipoEnsino).From(D_POCECustAuxTipoEnsino.Schema).
                Where(D_POCECustAuxTipoEnsino.Columns.AnoLetivo).IsEqualTo(AnoLetivo).ExecuteDataSet.Tables(0)
                If Dt.Rows.Count > 0 Then
                    Return True
                End If

                Dt = DB.Select("TOP 1 " & D_POCECustUtenteTipoEnsino.Columns.PK_PoceCustUtenteTipoEnsino).From(D_POCECustUtenteTipoEnsino.Schema).
                Where(D_POCECustUtenteTipoEnsino.Columns.AnoLetivo).IsEqualTo(AnoLetivo).ExecuteDataSet.Tables(0)
                If Dt.Rows.Count > 0 Then
                    Return True

                End If

                Dt = DB.Select("TOP 1 " & D_POCEASESetor.Columns.PK_PoceAseSetor).From(D_POCEASESetor.Schema).
                Where(D_POCEASESetor.Columns.AnoLetivo).IsEqualTo(AnoLetivo).ExecuteDataSet.Tables(0)
                If Dt.Rows.Count > 0 Then
                    Return True
                End If

                Dt = DB.Select("TOP 1 " & D_POCEOutrasAtiv.Columns.PK_PoceOutraAtiv).From(D_POCEOutrasAtiv.Schema).
                Where(D_POCEOutrasAtiv.Columns.AnoLetivo).IsEqualTo(AnoLetivo).ExecuteDataSet.Tables(0)
                If Dt.Rows.Count > 0 Then
                    Return True
                End If

                Dt = DB.Select("TOP 1 " & D_POCECustosNaoImput.Columns.PK_PoceCustoNaoImputado).From(D_POCECustosNaoImput.Schema).
                Where(D_POCECustosNaoImput.Columns.AnoLetivo).IsEqualTo(AnoLetivo).ExecuteDataSet.Tables(0)
                If Dt.Rows.Count > 0 Then
                    Return True
                End If

                Return False
            End If
        End Function
        ''' <summary>
        ''' Levels keyed by primary key. ToDictionary throws ArgumentException if two levels share a
        ''' key.
        ''' </summary>
        Public Shared Function GetNiveisEnsinoDictionary() As Dictionary(Of Integer, DTOPOCENiveisEnsino)
            Dim Servico As New EnsinoService
            Dim Niveis = Servico.GetNiveis()
            Return Niveis.ToDictionary(Function(k) k._PKNivelEnsino)
        End Function

        ''' <summary>
        ''' Level-2 descriptions for group 941, keyed by account code text. A repeated code makes
        ''' ToDictionary throw.
        ''' </summary>
        Public Shared Function GetSegundoNivelConta941() As Dictionary(Of String, DTOPOCEAnaliticaSegundoNivel)
            Dim Servico As New ApoioUtentesAtivAuxService
            Dim Niveis = Servico.GetSegundoNivel()
            Return Niveis.ToDictionary(Function(k) k._CodigoConta)
        End Function

        ''' <summary>
        ''' Same as GetSegundoNivelConta941, but built from the user-support service for group 942.
        ''' </summary>
        Public Shared Function GetSegundoNivelConta942() As Dictionary(Of String, DTOPOCEAnaliticaSegundoNivel)
            Dim Servico As New ApoioUtentesAtivUtenService
            Dim Niveis = Servico.GetSegundoNivel()
            Return Niveis.ToDictionary(Function(k) k._CodigoConta)
        End Function
        ''' <summary>
        ''' Produces 30 reflected codes, six bases times digits 1 to 5; for example, "90141" &amp; 3
        ''' gives "901413". The trailing digit is the cost-type digit that the level-5 descriptions
        ''' are keyed by.
        ''' </summary>
        Private Function GeraContasRefletidas() As List(Of String)
            Dim ListaContas As New List(Of String)
            Dim BaseContas As New List(Of String) From {"9011", "90141", "90142", "9015", "9016", "9019"}
            For Each Bc In BaseContas
                For i = 1 To 5
                    Dim Conta As String = Bc & i
                    ListaContas.Add(Conta)
                Next
            Next
            Return ListaContas
        End Function

        ''' <summary>
        ''' Generates group 91 leaf codes per school. For each level from 1 to 5 that the school has
        ''' in DcTpEnsino, it forms "91" + level + school key + i + n, with i up to 2, 3 or 9
        ''' depending on the level and n from 1 to 5. A code is kept only when the teaching type
        ''' derived from it is among that school and level's types; school "01", level 1, i 2 and n
        ''' 4 give "9110124".
        ''' </summary>
        Private Function GeraContas91(Dc As Dictionary(Of String, DTOPOCEEscola), DcTpEnsino As Dictionary(Of Tuple(Of Integer, Integer), List(Of ContabilidadeAnaliticaService.TipoEnsino))) As List(Of String)
            Dim ListaContas As New List(Of String)
            For Each KEscola In Dc.Keys
                Dim Escola As DTOPOCEEscola = Dc(KEscola)
                ' The pair is looked up by the school's agrupamento id, whereas the generated code
                ' embeds the dictionary key.
                Dim Tupl = New Tuple(Of Integer, Integer)(Escola._FKEscolaAgrupamento, 1)
                If DcTpEnsino.ContainsKey(Tupl) Then
                    For i = 1 To 2
                        For n = 1 To 5
                            'Atividade principal ensino - 911 KEscola  ii nn
                            Dim Conta As String = "911" & KEscola & i & n
                            Dim Tp = ContabilidadeAnaliticaService.GetTipoEnsinoCodigoConta(Conta)
                            If DcTpEnsino(Tupl).Contains(Tp) Then
                                ListaContas.Add(Conta)
                            End If
                        Next
                    Next
                End If

                Tupl = New Tuple(Of Integer, Integer)(Escola._FKEscolaAgrupamento, 2)
                If DcTpEnsino.ContainsKey(Tupl) Then
                    For i = 1 To 3
                        For n = 1 To 5
                            'Atividade principal ensino - 912 KEscola  ii nn
                            Dim Conta As String = "912" & KEscola & i & n
                            Dim Tp = ContabilidadeAnaliticaService.GetTipoEnsinoCodigoConta(Conta)
                            If DcTpEnsino(Tupl).Contains(Tp) Then
                                ListaContas.Add(Conta)
                            End If
                        Next
                    Next
                End If

                Tupl = New Tuple(Of Integer, Integer)(Escola._FKEscolaAgrupamento, 3)
                If DcTpEnsino.ContainsKey(Tupl) Then
                    For i = 1 To 9
                        For n = 1 To 5
                            'Atividade principal ensino - 913 KEscola  ii nn
                            Dim Conta As String = "913" & KEscola & i & n
                            Dim Tp = ContabilidadeAnaliticaService.GetTipoEnsinoCodigoConta(Conta)
                            If DcTpEnsino(Tupl).Contains(Tp) Then
                                ListaContas.Add(Conta)
                            End If
                        Next
                    Next
                End If

                Tupl = New Tuple(Of Integer, Integer)(Escola._FKEscolaAgrupamento, 4)
                If DcTpEnsino.ContainsKey(Tupl) Then
                    For i = 1 To 9
                        For n = 1 To 5
                            'Atividade principal ensino - 914 KEscola  ii nn
                            Dim Conta As String = "914" & KEscola & i & n
                            Dim Tp = ContabilidadeAnaliticaService.GetTipoEnsinoCodigoConta(Conta)
                            If DcTpEnsino(Tupl).Contains(Tp) Then
                                ListaContas.Add(Conta)
                            End If
                        Next
                    Next
                End If

                Tupl = New Tuple(Of Integer, Integer)(Escola._FKEscolaAgrupamento, 5)
                If DcTpEnsino.ContainsKey(Tupl) Then
                    For i = 1 To 9
                        For n = 1 To 5
                            'Atividade principal ensino - 915 KEscola  ii nn
                            Dim Conta As String = "915" & KEscola & i & n
                            Dim Tp = ContabilidadeAnaliticaService.GetTipoEnsinoCodigoConta(Conta)
                            If DcTpEnsino(Tupl).Contains(Tp) Then
                                ListaContas.Add(Conta)
                            End If
                        Next
                    Next
                End If
            Next

            Return ListaContas
        End Function

        ''' <summary>
        ''' Generates group 941 codes per school with no teaching-type check. For each level ii2
        ''' present for the school, it makes 6 first-level values times 5 cost digits, plus five
        ''' "94199" codes, giving 35 codes per present level. For example, ii1 4, level 2, school
        ''' "01" and nn 1 give "941042011".
        ''' </summary>
        Private Function GeraContas941(Dc As Dictionary(Of String, DTOPOCEEscola), DcTpEnsino As Dictionary(Of Tuple(Of Integer, Integer), List(Of ContabilidadeAnaliticaService.TipoEnsino))) As List(Of String)
            Dim ListaContas As New List(Of String)
            For Each KEscola In Dc.Keys
                Dim Escola As DTOPOCEEscola = Dc(KEscola)


                For ii1 = 1 To 6 'Conta primeiro nível
                    For ii2 = 1 To 5 'Conta segundo nível
                        Dim Tupl = New Tuple(Of Integer, Integer)(Escola._FKEscolaAgrupamento, ii2)
                        If DcTpEnsino.ContainsKey(Tupl) Then
                            For nn = 1 To 5
                                'Apoio aos utentes - custos das atividades auxiliares - 9410 i1 i2 KEscola nn
                                'Max: 9410 6 5 KEscola 5
                                Dim Conta As String = "9410" & ii1 & ii2 & KEscola & nn
                                ListaContas.Add(Conta)
                            Next
                        End If
                    Next
                Next

                ' The "94199" block uses the same level filter but no first-level index: level 3,
                ' school "01" and nn 5 give "941993015".
                For i2 = 1 To 5 'Conta segundo nível
                    Dim Tupl = New Tuple(Of Integer, Integer)(Escola._FKEscolaAgrupamento, i2)
                    If DcTpEnsino.ContainsKey(Tupl) Then
                        For nn = 1 To 5

                            'Apoio aos utentes - custos das atividades auxiliares - 94199 i2 KEscola nn
                            'Max: 94199 5 KEscola 5
                            Dim Conta = "94199" & i2 & KEscola & nn
                            ListaContas.Add(Conta)
                        Next
                    End If
                Next
            Next

            Return ListaContas
        End Function

        ''' <summary>
        ''' Same as GeraContas941, but for group 942, with 11 first-level values written as two
        ''' digits. That gives 55 + 5 = 60 codes per present level.
        ''' </summary>
        Private Function GeraContas942(Dc As Dictionary(Of String, DTOPOCEEscola), DcTpEnsino As Dictionary(Of Tuple(Of Integer, Integer), List(Of ContabilidadeAnaliticaService.TipoEnsino))) As List(Of String)
            Dim ListaContas As New List(Of String)
            For Each KEscola In Dc.Keys
                Dim Escola As DTOPOCEEscola = Dc(KEscola)


                For ii1 = 1 To 11 'Conta primeiro nível
                    For ii2 = 1 To 5 'Conta segundo nível
                        Dim Tupl = New Tuple(Of Integer, Integer)(Escola._FKEscolaAgrupamento, ii2)
                        If DcTpEnsino.ContainsKey(Tupl) Then
                            ' PadLeft keeps the first-level part two characters wide: ii1 7, level
                            ' 2, school "01" and nn 3 give "942072013".
                            For nn = 1 To 5
                                'Apoio ao utentes - centro das atividades de apoio aos utentes - 942 i1 i2 KEscola nn
                                'Max: 942 11 5 KEscola 5
                                Dim Conta As String = "942" & ii1.ToString.PadLeft(2, "0"c) & ii2 & KEscola & nn
                                ListaContas.Add(Conta)
                            Next
                        End If
                    Next
                Next

                For i2 = 1 To 5 'Conta segundo nível
                    Dim Tupl = New Tuple(Of Integer, Integer)(Escola._FKEscolaAgrupamento, i2)
                    If DcTpEnsino.ContainsKey(Tupl) Then
                        For nn = 1 To 5
                            'Apoio ao utentes - centro das atividades de apoio aos utentes - 94299 i2 KEscola nn
                            'Max: 94299 5 KEscola 5
                            Dim Conta = "94299" & i2 & KEscola & nn
                            ListaContas.Add(Conta)
                        Next
                    End If
                Next
            Next

            Return ListaContas
        End Function

        ''' <summary>
        ''' Generates the 35 group 95 codes "951011" to "951075", seven sectors times five cost
        ''' digits, independent of school or level.
        ''' </summary>
        Private Function GeraContas95() As List(Of String)
            Dim ListaContas As New List(Of String)
            For i1 = 1 To 7 'Conta segundo nível
                For nn = 1 To 5

                    '9510 i1 nn
                    'Max: 9510 7 5
                    Dim Conta As String = "9510" & i1 & nn
                    ListaContas.Add(Conta)
                Next
            Next

            Return ListaContas
        End Function

        ''' <summary>
        ''' Generates group 96 codes only for levels in ListIdsNiveisEx. Each listed level gets 8
        ''' activities times 5 cost digits plus five "96199" codes; for example, activity 2, level 3
        ''' and nn 1 give "9610231".
        ''' </summary>
        Private Function GeraContas96(ListIdsNiveisEx As List(Of Integer)) As List(Of String)
            Dim ListaContas As New List(Of String)
            For i1 = 1 To 8 'Conta primeiro nível
                For i2 = 1 To 5 'Conta segundo nível
                    If ListIdsNiveisEx.Contains(i2) Then
                        For nn = 1 To 5
                            'Projetos e outras atividades - 9610 i1 i2 nn
                            'Max: 9610 8 5 5
                            Dim Conta As String = "9610" & i1 & i2 & nn
                            ListaContas.Add(Conta)
                        Next
                    End If

                Next
            Next


            For i2 = 1 To 5 'Conta segundo nível
                If ListIdsNiveisEx.Contains(i2) Then
                    For nn = 1 To 5
                        'Projetos e outras atividades - 96199 i2 nn
                        'Max: 96199 5 5
                        Dim Conta As String = "96199" & i2 & nn
                        ListaContas.Add(Conta)
                    Next
                End If

            Next

            Return ListaContas
        End Function

        ''' <summary>
        ''' Generates group 99 codes. The five "9911" codes are unconditional, while "9912" codes
        ''' are made only for listed levels, mirroring the level filter GetContasAnalticaGeral
        ''' applies to level-3 "9912" rows.
        ''' </summary>
        Private Function GeraContas99(ListIdsNiveisEx As List(Of Integer)) As List(Of String)
            Dim ListaContas As New List(Of String)
            For i1 = 1 To 5 'Conta segundo nível
                'Custos não imputados - 9911 i1
                'Max: 9911 5
                Dim Conta As String = "9911" & i1
                ListaContas.Add(Conta)
            Next

            For i2 = 1 To 5 'Conta segundo nível
                If ListIdsNiveisEx.Contains(i2) Then
                    For nn = 1 To 5
                        'Custos não imputados - 9912 i2 nn
                        'Max: 9912 5 5
                        Dim Conta As String = "9912" & i2 & nn
                        ListaContas.Add(Conta)
                    Next
                End If

            Next

            Return ListaContas
        End Function


        ''' <summary>
        ''' Rebuilds and replaces the stored plan for a school and year from the legacy tables, with
        ''' the ASE correction on. Every level code of every account becomes its own plan row, and
        ''' the first row for a code wins. The rows are sorted by code, the old plan is removed, the
        ''' new rows are inserted in chunks, and then the ASE sector–school links are rewritten.
        ''' </summary>
        Public Function GravaPlanoAnalitico2019_x(IdEscola As Integer, AnoLetivo As Integer, TemProgAlunos As Boolean, TemProfissional As Boolean, TemRecorrente As Boolean, TemEFA As Boolean, UtilizadorLOG As String) As List(Of DTOPlanoAnalitico)
            Dim Dc As New Dictionary(Of String, DTOPlanoAnalitico)
            Dim PSvc As New PlanoAnaliticoService
            ' Passing False for ValidarPelaNovaEstrutura forces the legacy path whatever the year.
            ' Passing True for CorrigirNivel3Ase enables the ASE split, so group 95 accounts gain
            ' level-4 rows.
            Dim DcDadosAnal = GetContasAnalticaGeral(AnoLetivo, TemProgAlunos, TemProfissional, TemRecorrente, TemEFA, False, True)
            For Each K In DcDadosAnal.Keys
                Dim Dto As DTODadosAnalitica = DcDadosAnal(K)
                If Not String.IsNullOrEmpty(Dto.CodNivel1) Then
                    If Not Dc.ContainsKey(Dto.CodNivel1) Then
                        Dim Tp As New DTOPlanoAnalitico.TipoConta(ContabilidadeAnaliticaService.TipoCusto.Todos, ContabilidadeAnaliticaService.TipoEnsino.Todos, Nothing, 0, 0, 0, Nothing)
                        ' Level-1 rows carry no school or level (both 0); from level 2 onward the
                        ' account's ids are copied.
                        Dc.Add(Dto.CodNivel1, New DTOPlanoAnalitico(0, Dto.CodNivel1, Dto.Nivel1, "", "", "", "", Tp, False, 1, False, False, ""))
                    End If
                End If

                If Not String.IsNullOrEmpty(Dto.CodNivel2) Then
                    If Not Dc.ContainsKey(Dto.CodNivel2) Then
                        Dim Tp As New DTOPlanoAnalitico.TipoConta(ContabilidadeAnaliticaService.TipoCusto.Todos, ContabilidadeAnaliticaService.TipoEnsino.Todos, Nothing, Dto.IdNivel, Dto.IdEscola, 0, Nothing)
                        Dc.Add(Dto.CodNivel2, New DTOPlanoAnalitico(0, Dto.CodNivel2, Dto.Nivel1, Dto.Nivel2, "", "", "", Tp, False, 2, False, False, ""))
                    End If
                End If

                If Not String.IsNullOrEmpty(Dto.CodNivel3) Then
                    If Not Dc.ContainsKey(Dto.CodNivel3) Then
                        Dim Tp As New DTOPlanoAnalitico.TipoConta(ContabilidadeAnaliticaService.TipoCusto.Todos, ContabilidadeAnaliticaService.TipoEnsino.Todos, Nothing, Dto.IdNivel, Dto.IdEscola, 0, Nothing)
                        Dc.Add(Dto.CodNivel3, New DTOPlanoAnalitico(0, Dto.CodNivel3, Dto.Nivel1, Dto.Nivel2, Dto.Nivel3, "", "", Tp, False, 3, False, False, ""))
                    End If
                End If

                If Not String.IsNullOrEmpty(Dto.CodNivel4) Then
                    If Not Dc.ContainsKey(Dto.CodNivel4) Then
                        Dim Tp As New DTOPlanoAnalitico.TipoConta(ContabilidadeAnaliticaService.TipoCusto.Todos, Dto.TipoEnsino, Nothing, Dto.IdNivel, Dto.IdEscola, 0, Nothing)
                        Dc.Add(Dto.CodNivel4, New DTOPlanoAnalitico(0, Dto.CodNivel4, Dto.Nivel1, Dto.Nivel2, Dto.Nivel3, Dto.Nivel4, "", Tp, False, 4, False, False, ""))
                    End If
                End If

                If Not String.IsNullOrEmpty(Dto.CodNivel5) Then
                    If Not Dc.ContainsKey(Dto.CodNivel5) Then
                        ' K is the dictionary key, which the merge sets to CodNivel5, so its last
                        ' character is the cost-type digit. A non-digit last character makes CInt
                        ' throw.
                        Dim Digito = CInt(Right(K, 1))
                        Dim Tp As New DTOPlanoAnalitico.TipoConta(PlanoAnaliticoService.GetTipoCustoPorDigito(Digito), Dto.TipoEnsino, Nothing, Dto.IdNivel, Dto.IdEscola, 0, Nothing)
                        ' Only level-5 rows get a reflected account and True for the flag after
                        ' the TipoConta; parent rows pass False and an empty reflected account.
                        Dc.Add(Dto.CodNivel5, New DTOPlanoAnalitico(0, Dto.CodNivel5, Dto.Nivel1, Dto.Nivel2, Dto.Nivel3, Dto.Nivel4, Dto.Nivel5, Tp, True, 5, False, False, ContabilidadeAnaliticaService.DevContaRefletida(Dto.CodNivel5)))

                        'Se a conta começar por 91, adiciona a conta na forma como é apresentada na struct resumo para o custeio direto
                        If Left(Dto.CodNivel5, 2) = "91" Then
                            ' For example, "9110123" also gets "91101239", which shares the leaf's
                            ' descriptions and type but has an empty reflected account and the
                            ' last flag set.
                            Dim ContaRef = Dto.CodNivel5 & "9"
                            If Not Dc.ContainsKey(ContaRef) Then
                                Dc.Add(ContaRef, New DTOPlanoAnalitico(0, ContaRef, Dto.Nivel1, Dto.Nivel2, Dto.Nivel3, Dto.Nivel4, Dto.Nivel5, Tp, True, 5, False, True, ""))
                            End If
                        End If
                    End If
                End If
            Next

            ' Sorting here is by plain key, not by the padded key used in GetContasAnalticaGeral.
            Dim Lista As List(Of DTOPlanoAnalitico) = Dc.OrderBy(Function(x) x.Key).Select(Function(x) x.Value).ToList
            ' RemovePlano runs only after the new list is fully built, so an exception while
            ' building the list never reaches it.
            PSvc.RemovePlano(IdEscola, AnoLetivo)

            Dim UtilSvc As New UtilService
            ' Each chunk (size argument 100) becomes one command text with one insert statement
            ' per line. This sends far fewer commands than one per row.
            Dim ListasSplit = UtilSvc.GetSplittedList(Lista, 100)
            For Each L In ListasSplit
                Dim SbSql As New System.Text.StringBuilder
                For Each Dto In L
                    SbSql.AppendLine(Dto.ToSqlInsertCommand(IdEscola, AnoLetivo, UtilizadorLOG))
                Next
                ' A chunk that produced no text is not sent.
                If SbSql.Length > 0 Then
                    Dim SqlStr = SbSql.ToString
                    SQL.X(SubsonicProviderHelpers.Contabilidade, SqlStr, SQL.EmptyParam)
                End If
            Next

            ' Runs after the plan inserts, and deletes and rewrites its own table independently of
            ' the plan.
            GravaEscolasSetorASE(AnoLetivo, UtilizadorLOG)

            Return Lista
        End Function
        ''' <summary>
        ''' Replaces the year's ASE sector–school links. All rows for the year are deleted with a
        ''' parameterised statement. Then each (school, sector code) pair from the sector and
        ''' sector-school join is saved through PlanoAnaliticoService with id 0. The select has no
        ''' DISTINCT, so a repeated pair is saved as often as it is returned.
        ''' </summary>
        Public Sub GravaEscolasSetorASE(AnoLetivo As Integer, UtilizadorLOG As String)
            Dim StrSql = "DELETE FROM " & Tables.D_ASEContaSetorEscola & " WHERE " & D_ASEContaSetorEscola.Columns.AnoLetivo & "=@AnoLetivo "
            SQL.X(SubsonicProviderHelpers.Contabilidade, StrSql, SQL.Parameter(Of Integer)("AnoLetivo", AnoLetivo))
            Dim Dt = DB.Select(D_POCEASESetorEscola.Columns.FK_EscolaAgrupamento, D_POCEASESetor.Columns.CodigoPOCSetor).
               From(D_POCEASESetor.Schema).
               InnerJoin(D_POCEASESetorEscola.FK_PoceAseSetorColumn, D_POCEASESetor.PK_PoceAseSetorColumn).
               Where(D_POCEASESetor.Columns.AnoLetivo).IsEqualTo(AnoLetivo).
               ExecuteDataSet.Tables(0)

            Dim PSvc As New PlanoAnaliticoService

            For Each Rd As DataRow In Dt.Rows
                ' Missing values fall back to school 0 and an empty sector code.
                Dim IdEscola As Integer = Rd.Try(D_POCEASESetorEscola.Columns.FK_EscolaAgrupamento, 0)
                Dim CodigoPOCSetor = Rd.Try(D_POCEASESetor.Columns.CodigoPOCSetor, "")
                Dim Dto As New DTOAseContaSetor(0, CodigoPOCSetor, IdEscola)
                PSvc.SaveEscolasContaSetor(AnoLetivo, Dto, UtilizadorLOG)
            Next
        End Sub

        ''' <summary>
        ''' Builds class–subject relation rows for the year from enrolments, one per class for each
        ''' (level, school, teaching type) combination. It returns an empty list when
        ''' VerConfiguracaoCentroCustosEmOutrasAplicacoes returns False for school 1. With
        ''' ManterIdAntigoParaConsulta False, class ids are zeroed on a copy and subject ids are
        ''' replaced by ids looked up by name.
        ''' </summary>
        Public Function GetTurmasDisciplinasSincronizadosDosProgramas(AnoLetivo As Integer, TemProgAlunos As Boolean, TemProfissional As Boolean, TemRecorrente As Boolean, TemEFA As Boolean, ManterIdAntigoParaConsulta As Boolean) As List(Of DTORelacaoTurmasDisciplinas)
            Dim PSvc As New PlanoAnaliticoService
            If PSvc.VerConfiguracaoCentroCustosEmOutrasAplicacoes(1, AnoLetivo, False) = False Then
                Return New List(Of DTORelacaoTurmasDisciplinas)
            End If

            Dim Lst As New List(Of DTORelacaoTurmasDisciplinas)

            Dim Svc As New TurmasDisciplinasService(False)
            Dim SvcEnsino As New EnsinoService
            Dim ListNiveis As List(Of DTOPOCENiveisEnsino) = SvcEnsino.GetNiveis
            Dim DcNiveisEnsino As Dictionary(Of Integer, DTOPOCENiveisEnsino) = ListNiveis.ToDictionary(Function(x) x._PKNivelEnsino, Function(y) y)
            Dim Svvv As New ContabilidadeAnaliticaService
            Dim DcEscolas = Svvv.DevDcIdsEscolas()
            Dim DcAnosEscolares As Dictionary(Of Integer, String) = Svc.DaDicionarioAnosEscolares
            Dim DtoTodos As DTOTurmasDisciplinas = Svc.GetDisciplinasTurmasAlunos(AnoLetivo, TemProgAlunos, TemProfissional, TemRecorrente, TemEFA, True)
            ' Enrolments without a level, a school or a specific teaching type are left out of the
            ' combinations.
            Dim ListMatr As List(Of DTOMatricula) = DtoTodos.Matriculas.FindAll(Function(x) x.IdNivel > 0 AndAlso x.IdEscola > 0 AndAlso Not x.TipoEnsino = ContabilidadeAnaliticaService.TipoEnsino.Todos)

            ' Each combination is packed as "level#school#type", e.g. "2#15#3", so Distinct
            ' removes repeats. The string is split back into its three parts below.
            Dim ListStrIdsTiposEnsino As List(Of String) = ListMatr.Select(Function(x) x.IdNivel & "#" & x.IdEscola & "#" & CInt(x.TipoEnsino)).Distinct.ToList

            Dim DcDisciplinas As New Dictionary(Of String, Integer)
            For Each StrIdsTiposEnsino In ListStrIdsTiposEnsino
                Dim IdsTiposEnsino() As String = StrIdsTiposEnsino.Split("#"c)
                Dim IdNivel As Integer = CInt(IdsTiposEnsino(0))
                Dim IdEscola As Integer = CInt(IdsTiposEnsino(1))
                Dim TipoEnsino As ContabilidadeAnaliticaService.TipoEnsino = CType(CInt(IdsTiposEnsino(2)), ContabilidadeAnaliticaService.TipoEnsino)
                Dim DescricaoTipoEnsino As String = TipoEnsino.GetDescription()
                ' Classes and subjects for this combination are taken from the already loaded
                ' data, and the combination's enrolments are matched by school, level and teaching
                ' type.
                Dim DtoTurmasAlunos As DTOTurmasDisciplinas = DtoTodos.GetTurmasDisciplinasAlunos(IdEscola, IdNivel, TipoEnsino, False)
                Dim ListMatrTipo = DtoTodos.Matriculas.FindAll(Function(x) x.IdEscola = IdEscola AndAlso x.IdNivel = IdNivel AndAlso x.TipoEnsino = TipoEnsino)
                Dim NivelEnsino As String = ""
                Dim NomeEscola As String = ""
                If DcNiveisEnsino.ContainsKey(IdNivel) Then NivelEnsino = DcNiveisEnsino(IdNivel)._NomeNivelEnsino
                If DcEscolas.ContainsKey(IdEscola) Then NomeEscola = DcEscolas(IdEscola)._NomeEscola

                ' Pupils are counted as distinct enrolment ids in the class, so an enrolment
                ' listed twice counts once.
                For Each DtoTurma As DTOTurmas In DtoTurmasAlunos.ListaTurmas
                    Dim ListMatrTurma = ListMatrTipo.FindAll(Function(x) x.IdTurma = DtoTurma.IdTurma)
                    Dim ListNumMatricula = ListMatrTurma.Select(Function(x) x.IdMatricula).Distinct.ToList

                    Dim NumAlunos = ListNumMatricula.Count
                    Dim ListDiscs = DtoTurmasAlunos.ListaDisciplinas.FindAll(Function(x) x.IdTurma = DtoTurma.IdTurma)


                    ' Subject objects are changed in place: their ids are reset to 0, then set
                    ' from a name lookup cached in DcDisciplinas, so each name is looked up once
                    ' per call.
                    If Not ManterIdAntigoParaConsulta Then
                        For Each Disc In ListDiscs
                            Disc.PkTabela = 0
                            Disc.IdDisciplina = 0

                            If Not DcDisciplinas.ContainsKey(Disc.NomeDisciplina) Then
                                Dim IdDisc = PSvc.GetIdDisciplina(Disc.NomeDisciplina)
                                Disc.IdDisciplina = IdDisc
                                Disc.PkTabela = IdDisc
                                DcDisciplinas.Add(Disc.NomeDisciplina, IdDisc)

                            Else
                                Dim IdDisc = DcDisciplinas(Disc.NomeDisciplina)
                                Disc.IdDisciplina = IdDisc
                                Disc.PkTabela = IdDisc

                            End If
                        Next
                    End If


                    ' The class is deep-cloned, so zeroing ids affects only the copy stored in the
                    ' relation, not DtoTurma.
                    Dim DtoTurmaPGrav = DtoTurma.DeepClone

                    Dim IdTurPGrav = DtoTurma.IdTurma

                    If Not ManterIdAntigoParaConsulta Then
                        DtoTurmaPGrav.PkTabela = 0
                        DtoTurmaPGrav.IdTurma = 0
                        IdTurPGrav = 0
                    End If

                    ' The school-year label falls back to an empty string when the class's year id
                    ' is not in the dictionary.
                    Dim Dto = New DTORelacaoTurmasDisciplinas(IdTurPGrav, IdNivel, IdEscola, DescricaoTipoEnsino, NumAlunos, DtoTurmaPGrav, ListDiscs, True, AnoLetivo, NivelEnsino, NomeEscola, DcAnosEscolares.Try(DtoTurma.IdAnoEscolar, ""))
                    Lst.Add(Dto)

                Next
            Next

            Return Lst
        End Function

        ''' <summary>
        ''' Loads the relations with new ids (ManterIdAntigoParaConsulta False) and saves them. When
        ''' no relations are produced, nothing is deleted and the stored ones are kept.
        ''' </summary>
        Public Sub GravaTurmasDisciplinasSincronizadosDosProgramas(AnoLetivo As Integer, TemProgAlunos As Boolean, TemProfissional As Boolean, TemRecorrente As Boolean, TemEFA As Boolean, UtilizadorLOG As String)
            Dim PSvc As New PlanoAnaliticoService
            Dim Lst = GetTurmasDisciplinasSincronizadosDosProgramas(AnoLetivo, TemProgAlunos, TemProfissional, TemRecorrente, TemEFA, False)
            If Lst.Count = 0 Then
                Exit Sub
            End If
            GravaTurmasDisciplinasSincronizadosDosProgramas(AnoLetivo, Lst, UtilizadorLOG)
        End Sub

        ''' <summary>
        ''' Resolves each subject name to an id, creating the subject when the lookup returns 0, and
        ''' caches ids by name. It then deletes the year's class relations and saves the list. When
        ''' an existing id is found for a first-seen name, that subject's own ids are left as they
        ''' were.
        ''' </summary>
        Public Sub GravaTurmasDisciplinasSincronizadosDosProgramas(AnoLetivo As Integer, Lst As List(Of DTORelacaoTurmasDisciplinas), UtilizadorLOG As String)

            Dim PSvc As New PlanoAnaliticoService
            If Lst.Count = 0 Then
                Exit Sub
            End If

            Dim DcDisciplinas As New Dictionary(Of String, Integer)
            For Each Dto As DTORelacaoTurmasDisciplinas In Lst
                For Each Disc In Dto.LstDisciplinhas
                    If Not DcDisciplinas.ContainsKey(Disc.NomeDisciplina) Then
                        Dim IdDisc = PSvc.GetIdDisciplina(Disc.NomeDisciplina)
                        ' A zero id means the name is not stored yet, so the subject is created
                        ' first and the new id is written to the DTO.
                        If IdDisc = 0 Then
                            IdDisc = PSvc.GravaDisciplina(0, Disc.NomeDisciplina, UtilizadorLOG)
                            Disc.IdDisciplina = IdDisc
                            Disc.PkTabela = IdDisc
                        End If

                        DcDisciplinas.Add(Disc.NomeDisciplina, IdDisc)

                    Else
                        Dim IdDisc = DcDisciplinas(Disc.NomeDisciplina)
                        Disc.IdDisciplina = IdDisc
                        Disc.PkTabela = IdDisc

                    End If
                Next
            Next

            ' The delete must come before the save, so the year's relations are replaced rather
            ' than appended to. With an empty list the method returns before deleting anything.
            PSvc.ApagaTurmasEscolas(AnoLetivo)
            PSvc.GravaRelacaoTurmaDisciplina(Lst, UtilizadorLOG, True)
        End Sub
    End Class
End Namespace
