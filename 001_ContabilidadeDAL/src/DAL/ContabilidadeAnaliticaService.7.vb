' Builds teacher hour-load lines for three teaching regimes (regular, adult EFA and vocational),
' each read from its own database connection, and appends them to one dictionary keyed by NIF. The
' three procedures follow the same path: they run a grouped SQL query only when the regime flag is
' true, fetch that regime's enrolments from TurmasDisciplinasService, and map each professor id to
' a NIF. A NIF gets a DTOCargaHoraria header only if it is in the personnel dictionary. Its
' enrolments are then split into teaching-type groups, with one Linha per group carrying
' accounting codes CodNivel1 to CodNivel5 built by string concatenation. Because DcRefFinal is
' ByRef and only created when Nothing, the same dictionary can be passed to each procedure in turn
' so lines accumulate under the same NIF.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions
Imports MilaLia.Core
Imports InovarServices.DALDTOs
Imports i9.Services.DALDTOs

Namespace DAL
Partial Public Class ContabilidadeAnaliticaService


#Region " Tipo : Cargas Horaria - Tempos Letivos "

    ''' <summary>
    ''' Carga horária Exclusivamente Para o Regime Regular.
    ''' Obter Dados da Carga Horaria Por Funcionário com/sem Rubrica Associada e com/sem Carga Horaria Lecionada.
    ''' </summary>
    ''' <param name="DcRefFinal">Estrutura de referência à carga horária docente.</param>
    ''' <param name="ServicoTurmasDisc">Objeto de Dados Turmas Disciplinas.</param>
    ''' <param name="AnoEconomico">Ano Economico - Tabela Mapa_POCE.</param>
    ''' <param name="Mes">Periodo da Liquidação</param>
    ''' <param name="AnoLetivo">Se 2014 2014/2015.</param>
    ''' <param name="TemInovarAlunos">True ou False Regime Regular.</param>
    ''' <param name="DcNifs">Keys:Id Professor; Values: NIF.</param>
    ''' <param name="DcNifPessoal">Keys:NIF; Values:Objeto Pessoal.</param>
    ''' <param name="DcNiveisEnsino">Keys:Id Nivel de Ensino; Values:Designacao do Nivel de Ensino.</param>
    ''' <param name="DcIdsEscolas">Keys:Id Escola Inovar; Values: Objeto Novo DTOPOCEEscola.</param>
    ''' <param name="DcAnos">Keys:Ano Curso; Values:Designacao.</param>
    Private Sub GetCargaHorariaFuncionarioProgAlunos(ByRef DcRefFinal As Dictionary(Of String, DTOCargaHoraria), ByVal ServicoTurmasDisc As TurmasDisciplinasService,
                                                 ByVal AnoEconomico As Integer, ByVal Mes As Integer, ByVal AnoLetivo As Integer, ByVal TemInovarAlunos As Boolean,
                                                 ByVal DcNifs As Dictionary(Of Integer, String), ByVal DcNifPessoal As Dictionary(Of String, DTOListaPessoal),
                                                 ByVal DcTemposAlunos As Dictionary(Of Tuple(Of Integer, Integer), Integer),
                                                 ByVal DcNiveisEnsino As Dictionary(Of Integer, String), ByVal DcIdsEscolas As Dictionary(Of Integer, DTOPOCEEscola),
                                                 ByVal DcAnos As Dictionary(Of Integer, String), ByVal DescricaoNivel1 As String)


        ' Grouping by class, discipline, professor and the class's school, designation and year
        ' sums CargaHoraria, so each row is one professor's total hours for one discipline in one
        ' class of the given school year.
        Dim sql As String = "SELECT Fk_Turma,Fk_Disciplina,Fk_Professor,SUM(CargaHoraria) AS CargaHoraria,M_Turma.FK_Escola,M_Turma.Designacao,M_turma.FK_Ano "

        sql += "FROM P_ProfessorCargaHoraria "

        sql += "INNER JOIN M_Turma ON M_Turma.PK_Turma=P_ProfessorCargaHoraria.FK_Turma "

        sql += "WHERE M_Turma.AnoLectivo=@AnoLetivo "

        sql += "GROUP BY Fk_Turma,Fk_Disciplina,Fk_Professor,M_Turma.Fk_Escola,M_Turma.Designacao,M_turma.FK_Ano"

        Dim DtCargaHorariaProf As New DataTable
        Try
            ' When the flag is False, the table stays empty and the loop adds nothing. A query
            ' error is passed on to the caller. The matriculation list below is still requested
            ' with the same flag.
            If TemInovarAlunos Then
                ' The query runs on the Basico connection, with @AnoLetivo compared directly to
                ' M_Turma.AnoLectivo.
                DtCargaHorariaProf = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Basico, sql, MilaLia.Core.SQL.Parameter(Of Integer)("AnoLetivo", AnoLetivo))
            End If
        Catch ex As Exception
            ' A bare Throw rethrows the same exception and keeps its original stack trace.
            Throw
        End Try

        ' The enrolments are read once here and then searched for every hour-load row, not queried
        ' per row.
        Dim ObjLstTurmasDisc As DTOTurmasDisciplinas = ServicoTurmasDisc.GetDisciplinasTurmasAlunosBasico(AnoLetivo, TemInovarAlunos, True)

        'CRIAR DICIONÁRIO REFERENCIA
        If DcRefFinal Is Nothing Then
            ' The parameter is ByRef, so a dictionary created here is seen by the caller and by
            ' later calls that receive it.
            DcRefFinal = New Dictionary(Of String, DTOCargaHoraria)
        End If

        ' Nif is declared outside the loop and overwritten on every row.
        Dim Nif As String = ""
        For Each itemCargaHoraria As DataRow In DtCargaHorariaProf.Rows
            ' Each column read uses a fallback (0 or an empty string) for when the value cannot be
            ' taken from the row, so a missing school or year id becomes 0.
            Dim IdTurma As Integer = Data.DataRows.Try(itemCargaHoraria, "Fk_Turma", 0)
            Dim IdDisc As Integer = Data.DataRows.Try(itemCargaHoraria, "Fk_Disciplina", 0)
            Dim IdProf As Integer = Data.DataRows.Try(itemCargaHoraria, "Fk_Professor", 0)
            Dim CargaHoraria As Double = Data.DataRows.Try(Of Double)(itemCargaHoraria, "CargaHoraria", 0)
            Dim Designacao As String = Data.DataRows.Try(Of String)(itemCargaHoraria, "Designacao", "")
            Dim IdEscola As Integer = Data.DataRows.Try(itemCargaHoraria, "Fk_Escola", 0)
            Dim IdAnoCurso As Integer = Data.DataRows.Try(itemCargaHoraria, "FK_Ano", 0)

            ' A professor id with no entry in DcNifs becomes NIF "0". Such a row is kept only if
            ' "0" is already a key of DcRefFinal or of DcNifPessoal.
            Nif = Dictionaries.Try(DcNifs, IdProf, "0")

            'CRIAR KEY/VALUES DICIONÁRIO REFERENCIA
            If DcRefFinal.ContainsKey(Nif) = False Then

                ' Rows whose NIF has no personnel record are skipped before any line is built. A
                ' NIF that is already in DcRefFinal bypasses this check, but the line still reads
                ' DcNifPessoal(Nif).Nome, so every NIF in DcRefFinal must also exist in
                ' DcNifPessoal.
                If DcNifPessoal.ContainsKey(Nif) = False Then
                    Continue For
                End If

                ' The header's docente flag is True only when the trimmed Docente field is exactly
                ' "S". The header also carries the economic year, the month and the
                ' active-employee flag from the personnel record.
                DcRefFinal.Add(Nif, New DTOCargaHoraria(0, DcNifPessoal(Nif).Nome, Nif, IIf(DcNifPessoal(Nif).Docente.Trim = "S", True, False), AnoEconomico, Mes, DcNifPessoal(Nif)._FuncionarioAtivo))
            End If

            ' Enrolments must match both school and class, because class ids alone are looked up
            ' per school here.
            Dim ListaMatriculas As List(Of DTOMatricula) = ObjLstTurmasDisc.Matriculas.FindAll(Function(X) X.IdEscola = IdEscola AndAlso X.IdTurma = IdTurma)

            ' One output line is produced per returned group, and each line carries the row's full
            ' CargaHoraria. A class whose enrolments fall into two groups therefore gives two
            ' lines with the same hours. An empty result adds no line, although the NIF header may
            ' already have been created above.
            Dim ListaDadosTipoEnsino As List(Of DTOTurmasDisciplinas) = DevListaDadosTipoEnsino(ListaMatriculas)

            Dim NumAlunos As Integer = ListaDadosTipoEnsino.Sum(Function(x) x.NumAlunos)

            Dim keyAlunos As New Tuple(Of Integer, Integer)(IdEscola, IdTurma)
            ' When DcTemposAlunos has no entry for the (school, class) pair, a tempo counts as 45
            ' minutes.
            Dim NumMin As Integer = 45
            If DcTemposAlunos.ContainsKey(keyAlunos) Then
                NumMin = DcTemposAlunos(keyAlunos)
            End If

            For Each IdTipoEnsino In ListaDadosTipoEnsino

                ' The level, teaching type and discipline name for the whole group come from its
                ' first enrolment, so each group is expected to hold at least one.
                Dim Matricula As DTOMatricula = IdTipoEnsino.Matriculas.FirstOrDefault()

                ' TipoEnsino.Geral given here is only provisional; the enrolment's real type is
                ' assigned further down, before the digit and codes are computed.
                Dim ObjLinha As New DTOCargaHoraria.Linha(0, 0, Mes, AnoEconomico, DescricaoNivel1, "", "", "", "", "", "", "", "", "", "",
                              CargaHoraria, 0, 0, "", IdEscola, Matricula.IdNivel, TipoEnsino.Geral, "", Nif, True, 0)

                ObjLinha.IdDisciplina = IdDisc
                ObjLinha.IdTurma = IdTurma

                Dim Nome As String = Designacao
                ' Nivel2 starts as the description of the enrolment's own level; the vocational
                ' and CEF branches below replace it when they remap the level.
                ObjLinha.Nivel2 = Dictionaries.Try(DcNiveisEnsino, ObjLinha.IdNivel, "")

                ObjLinha.NumMinutosUmTempo = NumMin

                ' AuxIdNivel is the level used in CodNivel2 and in the tipology digit, and every
                ' remap below updates it together with IdNivel.
                Dim AuxIdNivel As Integer = ObjLinha.IdNivel
                ' For vocational enrolments the level is decided by the course-year designation,
                ' compared in upper case. Text containing "VOC 2" maps to 3, "VOC 3" maps to 4,
                ' and "VOC SEC" maps to 5. A designation matching none of these keeps the
                ' enrolment's level.
                If Matricula.TipoEnsino = TipoEnsino.Vocacional Then

                    Dim Ano As String = Dictionaries.Try(DcAnos, IdAnoCurso, "")

                    If Ano.ToUpper.Contains("VOC 2") Then
                        ObjLinha.Nivel2 = Dictionaries.Try(DcNiveisEnsino, 3, "")
                        AuxIdNivel = 3
                        ObjLinha.IdNivel = 3

                    ElseIf Ano.ToUpper.Contains("VOC 3") Then
                        ObjLinha.Nivel2 = Dictionaries.Try(DcNiveisEnsino, 4, "")
                        AuxIdNivel = 4
                        ObjLinha.IdNivel = 4

                    ElseIf Ano.ToUpper.Contains("VOC SEC") Then
                        AuxIdNivel = 5
                        ObjLinha.Nivel2 = Dictionaries.Try(DcNiveisEnsino, 5, "")
                        ObjLinha.IdNivel = 5

                    End If
                End If

                ' For CEF enrolments, levels 14 and 16 both become 3 and level 17 becomes 4; any
                ' other level is left as it is.
                If Matricula.TipoEnsino = TipoEnsino.CEF Then
                    If ObjLinha.IdNivel = 14 Or ObjLinha.IdNivel = 16 Then
                        ObjLinha.Nivel2 = Dictionaries.Try(DcNiveisEnsino, 3, "")
                        AuxIdNivel = 3
                        ObjLinha.IdNivel = 3

                    ElseIf ObjLinha.IdNivel = 17 Then
                        ObjLinha.Nivel2 = Dictionaries.Try(DcNiveisEnsino, 4, "")
                        AuxIdNivel = 4
                        ObjLinha.IdNivel = 4

                    End If
                End If

                ' Artistico and CientificoHumanistico enrolments always use level 5. Nivel2 is not
                ' changed here and keeps the description looked up for the enrolment's level.
                If Matricula.TipoEnsino = TipoEnsino.Artistico Or Matricula.TipoEnsino = TipoEnsino.CientificoHumanistico Then
                    AuxIdNivel = 5
                    ObjLinha.IdNivel = 5
                End If

                ' When the school is not in DcIdsEscolas, Nivel3 and CodigoEscola stay as the
                ' constructor left them, and CodNivel3 is built from that value.
                If DcIdsEscolas.ContainsKey(ObjLinha.IdEscola) Then
                    ObjLinha.Nivel3 = DcIdsEscolas(ObjLinha.IdEscola)._CodigoConta + " » " + DcIdsEscolas(ObjLinha.IdEscola)._NomeEscola
                    ObjLinha.CodigoEscola = DcIdsEscolas(ObjLinha.IdEscola)._CodigoConta
                End If

                ' The class name shown in the selected class gets the year designation as a
                ' prefix, for example year "10º" and class "A" give "10º A".
                If DcAnos.ContainsKey(IdAnoCurso) Then
                    Nome = DcAnos(IdAnoCurso) + " " + Nome
                End If

                ObjLinha.Nivel4 = ConvertTipoEnsinoDescricao(Matricula.TipoEnsino)
                ' IdTipoEnsino holds the same description text as Nivel4, not a numeric id.
                ObjLinha.IdTipoEnsino = ObjLinha.Nivel4
                ObjLinha.NumAlunos = IdTipoEnsino.NumAlunos
                ObjLinha.IdAnoEscolar = IdAnoCurso
                ObjLinha.TipoEnsino = Matricula.TipoEnsino
                ObjLinha.NomeFuncionario = DcNifPessoal(Nif).Nome
                ObjLinha.Nivel5 = "Pessoal Docente"

                ' The codes are a chain of prefixes starting from "91", so each level's code
                ' begins with the code of the level above.
                ObjLinha.CodNivel1 = "91"

                ' For example, with AuxIdNivel 3, school account code "05" and digit "2", the
                ' chain gives "913", "91305", "913052", and then "9130521" for CodNivel5. The &
                ' operator turns the integer level into text.
                ObjLinha.CodNivel2 = ObjLinha.CodNivel1 & AuxIdNivel
                ObjLinha.CodNivel3 = ObjLinha.CodNivel2 & ObjLinha.CodigoEscola

                ' The digit is chosen from the remapped level and the enrolment's teaching type,
                ' so it must be computed after the remaps and after TipoEnsino is set.
                Dim Digito As String = GetDigitoTipologiaEnsino(AuxIdNivel, ObjLinha.TipoEnsino)

                ObjLinha.CodNivel4 = ObjLinha.CodNivel3 & Digito
                ObjLinha.CodNivel5 = ObjLinha.CodNivel4 & "1"
                ' The reflected account depends only on CodNivel1 and "1", so every line built
                ' here gets the same one.
                ObjLinha.ContaRefletida = DevContaRefletida(ObjLinha.CodNivel1, "1")
                ObjLinha.ListaDisciplinasSel.Add(New DTODisciplina(0, IdDisc, IdEscola, Matricula.NomeDisciplina))
                ' TodasDisciplinas starts as a copy of the single selected discipline, made
                ' through Lists.Clone rather than by sharing the list.
                ObjLinha.TodasDisciplinas = Lists.Clone(ObjLinha.ListaDisciplinasSel)
                ObjLinha.ListaTurmasSel.Add(New DTOTurmas(0, IdTurma, IdEscola, ObjLinha.IdAnoEscolar, Nome, ObjLinha.IdNivel))
                ObjLinha.NIF = Nif
                ObjLinha.Docente = True

                ' Lines are only appended and never merged, so repeated rows or repeated calls for
                ' the same NIF add further lines to the same header.
                DcRefFinal(Nif).ListaCargaHoraria.Add(ObjLinha)

            Next
        Next
    End Sub


    ''' <summary>
    ''' Carga horária Exclusivamente Para o Regime Educação de Adultos (EFA).
    ''' Obter Dados da Carga Horaria Por Funcionário com/sem Rubrica Associada e com/sem Carga Horaria Lecionada.
    ''' </summary>
    ''' <param name="DcRefFinal">Estrutura de referência à carga horária docente.</param>
    ''' <param name="ServicoTurmasDisc">Objeto de Dados Turmas Disciplinas.</param>
    ''' <param name="AnoEconomico">Ano Economico - Tabela Mapa_POCE.</param>
    ''' <param name="Mes">Periodo da Liquidação.</param>
    ''' <param name="AnoLetivo">Se 2014 2014/2015.</param>
    ''' <param name="TemEFA">True ou False Regime (EFA).</param>
    ''' <param name="DcNifs">Keys:Id Professor; Values: NIF.</param>
    ''' <param name="DcNifPessoal">Keys:NIF; Values:Objeto Pessoal.</param>
    ''' <param name="DcNiveisEnsino">Keys:Id Nivel de Ensino; Values:Designacao do Nivel de Ensino.</param>
    ''' <param name="DcIdsEscolas">Keys:Id Escola Inovar; Values: Objeto Novo DTOPOCEEscola.</param>
    ''' <param name="DcAnos">Keys:Ano Curso; Values:Designacao.</param>
    Private Sub GetCargaHorariaFuncionarioProgEFA(ByRef DcRefFinal As Dictionary(Of String, DTOCargaHoraria), ByVal ServicoTurmasDisc As TurmasDisciplinasService,
                                                 ByVal AnoEconomico As Integer, ByVal Mes As Integer, ByVal AnoLetivo As Integer, ByVal TemEFA As Boolean,
                                                 ByVal DcNifs As Dictionary(Of Integer, String), ByVal DcNifPessoal As Dictionary(Of String, DTOListaPessoal),
                                                 ByVal DcNiveisEnsino As Dictionary(Of Integer, String), ByVal DcIdsEscolas As Dictionary(Of Integer, DTOPOCEEscola),
                                                 ByVal DcAnos As Dictionary(Of Integer, String), ByVal NumTemposEFA As Integer,
                                                 ByVal DescricaoNivel1 As String)


        ' The EFA source keeps hours in M_CargaHorariaProfessor and names classes in M_Turma.Nome,
        ' and it joins C_Curso to read the course's Niveis.
        Dim sql As String = "SELECT Fk_Turma,Fk_Disciplina,Fk_Professor,SUM(CargaHoraria) AS CargaHoraria,M_Turma.Fk_Escola,M_Turma.Nome,C_Curso.Niveis FROM M_CargaHorariaProfessor "

        sql += "INNER JOIN M_Turma on M_Turma.PK_Turma=M_CargaHorariaProfessor.Fk_Turma "

        sql += "INNER JOIN C_Curso on C_Curso.Pk_Curso=M_Turma.Fk_Curso "

        ' A class is included when either AnoLetivo or AnoLetivo + 1 falls within the calendar
        ' years of its start and end dates. For AnoLetivo 2014, a class running from 2015 to 2016
        ' matches through 2015.
        sql += "WHERE (@AnoLetivo BETWEEN YEAR(M_Turma.Inicio) AND YEAR(M_turma.Fim)) "
        sql += "OR (@AnoLetivo1 BETWEEN YEAR(M_Turma.Inicio) AND YEAR(M_turma.Fim)) "

        sql += "GROUP BY Fk_Turma,Fk_Disciplina,Fk_Professor,M_Turma.Fk_Escola,M_Turma.Nome,C_Curso.Niveis "

        Dim DtCargaHorariaProf As New DataTable
        Try
            If TemEFA Then
                ' The query runs on the EFA connection, with the second parameter passed in the
                ' array argument.
                DtCargaHorariaProf = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.EFA, sql,
                                           MilaLia.Core.SQL.Parameter(Of Integer)("AnoLetivo", AnoLetivo),
                                           {MilaLia.Core.SQL.Parameter(Of Integer)("AnoLetivo1", AnoLetivo + 1)})
            End If
        Catch ex As Exception
            Throw
        End Try

        ' The enrolments come from the EFA dataset, read with the same flag as the query.
        Dim ObjLstTurmasDisc As DTOTurmasDisciplinas = ServicoTurmasDisc.GetDisciplinasTurmasAlunosEFA(AnoLetivo, TemEFA, True)

        'CRIAR DICIONÁRIO REFERENCIA
        If DcRefFinal Is Nothing Then
            DcRefFinal = New Dictionary(Of String, DTOCargaHoraria)
        End If

        Dim Nif As String = ""
        For Each itemCargaHoraria As DataRow In DtCargaHorariaProf.Rows
            Dim IdTurma As Integer = Data.DataRows.Try(itemCargaHoraria, "Fk_Turma", 0)
            Dim IdDisc As Integer = Data.DataRows.Try(itemCargaHoraria, "Fk_Disciplina", 0)
            Dim IdProf As Integer = Data.DataRows.Try(itemCargaHoraria, "Fk_Professor", 0)
            Dim CargaHoraria As Double = Data.DataRows.Try(Of Double)(itemCargaHoraria, "CargaHoraria", 0)
            Dim Designacao As String = Data.DataRows.Try(Of String)(itemCargaHoraria, "Nome", "")
            Dim IdEscola As Integer = Data.DataRows.Try(itemCargaHoraria, "Fk_Escola", 0)
            Dim Ano As String = Data.DataRows.Try(Of String)(itemCargaHoraria, "Niveis", "")

            ' When the query gives no class name, the name is taken from the enrolment data's
            ' class list; it stays empty if that class id is not found.
            If Designacao = "" Then
                Dim DTurma As DTOTurmas = ObjLstTurmasDisc.ListaTurmas.Find(Function(X) X.IdTurma = IdTurma)
                If DTurma IsNot Nothing Then Designacao = DTurma.NomeTurma
            End If

            ' No course year is read for EFA, so IdAnoCurso stays 0. The DcAnos prefix below
            ' applies only if DcAnos has a key 0, and IdAnoEscolar is always 0.
            Dim IdAnoCurso As Integer = 0

            Nif = Dictionaries.Try(DcNifs, IdProf, "0")

            'CRIAR KEY/VALUES DICIONÁRIO REFERENCIA
            If DcRefFinal.ContainsKey(Nif) = False Then

                If DcNifPessoal.ContainsKey(Nif) = False Then
                    Continue For
                End If

                DcRefFinal.Add(Nif, New DTOCargaHoraria(0, DcNifPessoal(Nif).Nome, Nif, IIf(DcNifPessoal(Nif).Docente.Trim = "S", True, False), AnoEconomico, Mes, DcNifPessoal(Nif)._FuncionarioAtivo))
            End If

            Dim ListaMatriculas As List(Of DTOMatricula) = ObjLstTurmasDisc.Matriculas.FindAll(Function(X) X.IdEscola = IdEscola AndAlso X.IdTurma = IdTurma)

            Dim ListaDadosTipoEnsino As List(Of DTOTurmasDisciplinas) = DevListaDadosTipoEnsino(ListaMatriculas)

            Dim NumAlunos As Integer = ListaDadosTipoEnsino.Sum(Function(x) x.NumAlunos)

            For Each IdTipoEnsino In ListaDadosTipoEnsino

                Dim Matricula As DTOMatricula = IdTipoEnsino.Matriculas.FirstOrDefault()

                ' This method never assigns CodNivel1 itself, so building CodNivel2 below depends
                ' on the "91" passed into this constructor. The student count, teaching type and
                ' employee name are also set here, not afterwards.
                Dim ObjLinha As New DTOCargaHoraria.Linha(0, 0, Mes, AnoEconomico, DescricaoNivel1, "", "", "", "Pessoal Docente", "91", "", "", "", "", "",
                                  CargaHoraria, 0, IdTipoEnsino.NumAlunos, "", IdEscola, Matricula.IdNivel, Matricula.TipoEnsino, DcNifPessoal(Nif).Nome, Nif, True, 0)

                ObjLinha.IdDisciplina = IdDisc
                ObjLinha.IdTurma = IdTurma

                Dim Nome As String = Designacao


                ObjLinha.Nivel2 = Dictionaries.Try(DcNiveisEnsino, ObjLinha.IdNivel, "")

                ' Every EFA line uses the single NumTemposEFA value for minutes per tempo, with no
                ' per-class lookup.
                ObjLinha.NumMinutosUmTempo = NumTemposEFA

                If DcIdsEscolas.ContainsKey(ObjLinha.IdEscola) Then
                    ObjLinha.Nivel3 = DcIdsEscolas(ObjLinha.IdEscola)._CodigoConta + " » " + DcIdsEscolas(ObjLinha.IdEscola)._NomeEscola
                    ObjLinha.CodigoEscola = DcIdsEscolas(ObjLinha.IdEscola)._CodigoConta
                End If

                If DcAnos.ContainsKey(IdAnoCurso) Then
                    Nome = DcAnos(IdAnoCurso) + " " + Nome
                End If

                ObjLinha.Nivel4 = ConvertTipoEnsinoDescricao(Matricula.TipoEnsino)
                ObjLinha.IdTipoEnsino = ObjLinha.Nivel4

                ObjLinha.IdAnoEscolar = IdAnoCurso

                ' EFA levels are not remapped; the enrolment's IdNivel goes straight into the
                ' code, for example level 7 gives "917" when CodNivel1 is "91".
                ObjLinha.CodNivel2 = ObjLinha.CodNivel1 & ObjLinha.IdNivel
                ObjLinha.CodNivel3 = ObjLinha.CodNivel2 & ObjLinha.CodigoEscola

                ' The digit uses the unmapped level, unlike the regular regime, which uses the
                ' remapped AuxIdNivel.
                Dim Digito As String = GetDigitoTipologiaEnsino(ObjLinha.IdNivel, ObjLinha.TipoEnsino)

                ObjLinha.CodNivel4 = ObjLinha.CodNivel3 & Digito
                ObjLinha.CodNivel5 = ObjLinha.CodNivel4 & "1"
                ObjLinha.ContaRefletida = DevContaRefletida(ObjLinha.CodNivel1, "1")
                ObjLinha.ListaDisciplinasSel.Add(New DTODisciplina(0, IdDisc, IdEscola, Matricula.NomeDisciplina))
                ObjLinha.TodasDisciplinas = Lists.Clone(ObjLinha.ListaDisciplinasSel)
                ObjLinha.ListaTurmasSel.Add(New DTOTurmas(0, IdTurma, IdEscola, ObjLinha.IdAnoEscolar, Nome, ObjLinha.IdNivel))

                ' EFA lines are added to the same per-NIF list as lines from the other regimes
                ' when the dictionary is shared.
                DcRefFinal(Nif).ListaCargaHoraria.Add(ObjLinha)
            Next

        Next
    End Sub

    ''' <summary>
    ''' Carga horária Exclusivamente Para o Regime Ensino Profissional (Inovar Profissional).
    ''' Obter Dados da Carga Horaria Por Funcionário com/sem Rubrica Associada e com/sem Carga Horaria Lecionada.
    ''' </summary>
    ''' <param name="DcRefFinal">Estrutura de referência à carga horária docente.</param>
    ''' <param name="ServicoTurmasDisc">Objeto de Dados Turmas Disciplinas.</param>
    ''' <param name="AnoEconomico">Ano Economico - Tabela Mapa_POCE.</param>
    ''' <param name="Mes">Periodo da Liquidação</param>
    ''' <param name="AnoLetivo">Se 2014 2014/2015.</param>
    ''' <param name="TemInovarProfissional">True ou False Regime Profissional.</param>
    ''' <param name="DcNifs">Keys:Id Professor; Values: NIF.</param>
    ''' <param name="DcNifPessoal">Keys:NIF; Values:Objeto Pessoal.</param>
    ''' <param name="DcNiveisEnsino">Keys:Id Nivel de Ensino; Values:Designacao do Nivel de Ensino.</param>
    ''' <param name="DcIdsEscolas">Keys:Id Escola Inovar; Values: Objeto Novo DTOPOCEEscola.</param>
    ''' <param name="DcAnos">Keys:Ano Curso; Values:Designacao.</param>
    Private Sub GetCargaHorariaFuncionarioProgProfissional(ByRef DcRefFinal As Dictionary(Of String, DTOCargaHoraria), ByVal ServicoTurmasDisc As TurmasDisciplinasService,
                                                 ByVal AnoEconomico As Integer, ByVal Mes As Integer, ByVal AnoLetivo As Integer, ByVal TemInovarProfissional As Boolean,
                                                 ByVal DcNifs As Dictionary(Of Integer, String), ByVal DcNifPessoal As Dictionary(Of String, DTOListaPessoal),
                                                 ByVal DcNiveisEnsino As Dictionary(Of Integer, String), ByVal DcIdsEscolas As Dictionary(Of Integer, DTOPOCEEscola),
                                                 ByVal DcAnos As Dictionary(Of Integer, String), ByVal NumTemposProfi As Integer,
                                                 ByVal DescricaoNivel1 As String)


        ' In this dataset the school is read from M_Turma.FK_EscolaAgrupamento, and that value is
        ' used both to match enrolments and to look up DcIdsEscolas.
        Dim sql As String = "SELECT Fk_Turma,Fk_Disciplina,Fk_Professor,SUM(CargaHoraria) AS CargaHoraria ,M_Turma.FK_EscolaAgrupamento,M_Turma.Designacao,M_turma.FK_Ano FROM P_ProfessorCargaHoraria "

        sql += "INNER JOIN M_Turma on M_Turma.PK_Turma=P_ProfessorCargaHoraria.FK_Turma "

        sql += "WHERE M_Turma.AnoLectivo=@AnoLetivo "

        sql += "GROUP BY Fk_Turma,Fk_Disciplina,Fk_Professor,M_Turma.FK_EscolaAgrupamento,M_Turma.Designacao,M_turma.FK_Ano"

        Dim DtCargaHorariaProf As New DataTable
        Try
            If TemInovarProfissional Then
                ' The query runs on the Profissional connection, with the same AnoLectivo filter
                ' as the regular regime.
                DtCargaHorariaProf = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Profissional, sql, MilaLia.Core.SQL.Parameter(Of Integer)("AnoLetivo", AnoLetivo))
            End If
        Catch ex As Exception
            Throw
        End Try

        ' The enrolments come from the vocational dataset, read with the same flag as the query.
        Dim ObjLstTurmasDisc As DTOTurmasDisciplinas = ServicoTurmasDisc.GetDisciplinasTurmasAlunosProfissional(AnoLetivo, TemInovarProfissional, True)

        'CRIAR DICIONÁRIO REFERENCIA
        If DcRefFinal Is Nothing Then
            DcRefFinal = New Dictionary(Of String, DTOCargaHoraria)
        End If

        Dim Nif As String = ""
        For Each itemCargaHoraria As DataRow In DtCargaHorariaProf.Rows
            Dim IdTurma As Integer = Data.DataRows.Try(itemCargaHoraria, "Fk_Turma", 0)
            Dim IdDisc As Integer = Data.DataRows.Try(itemCargaHoraria, "Fk_Disciplina", 0)
            Dim IdProf As Integer = Data.DataRows.Try(itemCargaHoraria, "Fk_Professor", 0)
            Dim CargaHoraria As Double = Data.DataRows.Try(Of Double)(itemCargaHoraria, "CargaHoraria", 0)
            Dim Designacao As String = Data.DataRows.Try(Of String)(itemCargaHoraria, "Designacao", "")
            ' A class with no grouping school gives IdEscola 0, so it can only match enrolments
            ' and a school entry that also use id 0.
            Dim IdEscola As Integer = Data.DataRows.Try(itemCargaHoraria, "FK_EscolaAgrupamento", 0)
            Dim IdAnoCurso As Integer = Data.DataRows.Try(itemCargaHoraria, "FK_Ano", 0)

            Nif = Dictionaries.Try(DcNifs, IdProf, "0")

            'CRIAR KEY/VALUES DICIONÁRIO REFERENCIA
            If DcRefFinal.ContainsKey(Nif) = False Then

                If DcNifPessoal.ContainsKey(Nif) = False Then
                    Continue For
                End If

                DcRefFinal.Add(Nif, New DTOCargaHoraria(0, DcNifPessoal(Nif).Nome, Nif, IIf(DcNifPessoal(Nif).Docente.Trim = "S", True, False), AnoEconomico, Mes, DcNifPessoal(Nif)._FuncionarioAtivo))
            End If

            ' Enrolments are matched on the grouping-school id read above together with the class
            ' id.
            Dim ListaMatriculas As List(Of DTOMatricula) = ObjLstTurmasDisc.Matriculas.FindAll(Function(X) X.IdEscola = IdEscola AndAlso X.IdTurma = IdTurma)

            Dim ListaDadosTipoEnsino As List(Of DTOTurmasDisciplinas) = DevListaDadosTipoEnsino(ListaMatriculas)

            Dim NumAlunos As Integer = ListaDadosTipoEnsino.Sum(Function(x) x.NumAlunos)

            For Each IdTipoEnsino In ListaDadosTipoEnsino

                Dim Matricula As DTOMatricula = IdTipoEnsino.Matriculas.FirstOrDefault()

                Dim ObjLinha As New DTOCargaHoraria.Linha(0, 0, Mes, AnoEconomico, DescricaoNivel1, "", "", "", "Pessoal Docente", "91", "", "", "", "", "",
                            CargaHoraria, 0, IdTipoEnsino.NumAlunos, "", IdEscola, Matricula.IdNivel, Matricula.TipoEnsino, DcNifPessoal(Nif).Nome, Nif, True, 0)

                ObjLinha.IdDisciplina = IdDisc
                ObjLinha.IdTurma = IdTurma
                Dim Nome As String = Designacao

                ObjLinha.Nivel2 = Dictionaries.Try(DcNiveisEnsino, ObjLinha.IdNivel, "")
                ' Every vocational line uses the single NumTemposProfi value for minutes per
                ' tempo.
                ObjLinha.NumMinutosUmTempo = NumTemposProfi

                If DcIdsEscolas.ContainsKey(ObjLinha.IdEscola) Then
                    ObjLinha.Nivel3 = DcIdsEscolas(ObjLinha.IdEscola)._CodigoConta + " » " + DcIdsEscolas(ObjLinha.IdEscola)._NomeEscola
                    ObjLinha.CodigoEscola = DcIdsEscolas(ObjLinha.IdEscola)._CodigoConta
                End If

                If DcAnos.ContainsKey(IdAnoCurso) Then
                    Nome = DcAnos(IdAnoCurso) + " " + Nome
                End If

                ObjLinha.Nivel4 = ConvertTipoEnsinoDescricao(Matricula.TipoEnsino)
                ObjLinha.IdTipoEnsino = ObjLinha.Nivel4
                ObjLinha.IdAnoEscolar = IdAnoCurso

                ' As in EFA, the enrolment's level is used without remapping, and CodNivel1 comes
                ' from the constructor.
                ObjLinha.CodNivel2 = ObjLinha.CodNivel1 & ObjLinha.IdNivel
                ObjLinha.CodNivel3 = ObjLinha.CodNivel2 & ObjLinha.CodigoEscola

                ' The digit is taken from the unmapped level and the enrolment's teaching type.
                Dim Digito As String = GetDigitoTipologiaEnsino(ObjLinha.IdNivel, ObjLinha.TipoEnsino)

                ObjLinha.CodNivel4 = ObjLinha.CodNivel3 & Digito
                ObjLinha.CodNivel5 = ObjLinha.CodNivel4 & "1"
                ObjLinha.ContaRefletida = DevContaRefletida(ObjLinha.CodNivel1, "1")
                ObjLinha.ListaDisciplinasSel.Add(New DTODisciplina(0, IdDisc, IdEscola, Matricula.NomeDisciplina))
                ObjLinha.TodasDisciplinas = Lists.Clone(ObjLinha.ListaDisciplinasSel)
                ObjLinha.ListaTurmasSel.Add(New DTOTurmas(0, IdTurma, IdEscola, ObjLinha.IdAnoEscolar, Nome, ObjLinha.IdNivel))

                ' Each group's line is appended to the NIF's list; nothing here removes or
                ' replaces lines added by earlier rows or regimes.
                DcRefFinal(Nif).ListaCargaHoraria.Add(ObjLinha)
            Next
        Next
    End Sub

#End Region

End Class
End Namespace
