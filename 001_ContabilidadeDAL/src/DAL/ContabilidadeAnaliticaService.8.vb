' Builds, for one month, a dictionary keyed by staff NIF holding each person's workload record and
' its lines for cost accounting. RecalcularDcCargaHorariaFuncionario derives the school year from
' the month and loads lookup dictionaries. It then passes one shared dictionary through four
' filling steps in a fixed order, ending with the recurrent-education step defined here. Next it
' adds staff with no lines, reconciles active and teacher flags, appends position hours and
' recomputes proportional hours. DevDcCargaHorariaFuncionario decides whether to return a saved
' record, the previous month's data, or this fresh recalculation.
Imports ContabilidadeDAL.DALDTOs
Imports InovarServices.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class ContabilidadeAnaliticaService

    ''' <summary>
    ''' Adds recurrent-education teaching lines to DcRefFinal, creating a teacher's entry the first
    ''' time the teacher appears. Each query row is one class, subject, teacher and school group
    ''' with its summed hours. The row is expanded into one line for each group that
    ''' DevListaDadosTipoEnsino returns from the matching enrolments. Rows whose teacher NIF is not
    ''' yet in DcRefFinal and not in DcNifPessoal are skipped.
    ''' </summary>
    Private Sub GetCargaHorariaFuncionarioProgRecorrente(ByRef DcRefFinal As Dictionary(Of String, DTOCargaHoraria),
                                                      ByVal ServicoTurmasDisc As TurmasDisciplinasService,
                                                      ByVal AnoEconomico As Integer,
                                                      ByVal Mes As Integer,
                                                      ByVal AnoLetivo As Integer,
                                                      ByVal TemInovarRecorrente As Boolean,
                                                      ByVal DcNifs As Dictionary(Of Integer, String),
                                                      ByVal DcNifPessoal As Dictionary(Of String, DTOListaPessoal),
                                                      ByVal DcNiveisEnsino As Dictionary(Of Integer, String),
                                                      ByVal DcIdsEscolas As Dictionary(Of Integer, DTOPOCEEscola),
                                                      ByVal DcAnos As Dictionary(Of Integer, String),
                                                      ByVal NumTemposRecorr As Integer,
                                                      ByVal DescricaoNivel1 As String)
        ' Hours are summed per class, subject, teacher, school, class name and school year, so
        ' each result row carries the class name and year it needs without further lookups.
        Dim SQLProgRef As String =
                "SELECT PCH.Fk_Turma,PCH.Fk_Disciplina,PCH.Fk_Professor,SUM(PCH.CargaHoraria) AS CargaHoraria,M_OfertaCurricular.FK_Escola,M_Turma.Designacao,M_turma.FK_Ano "
            SQLProgRef += "FROM P_ProfessorCargaHoraria PCH "
            SQLProgRef += "INNER JOIN M_OfertaTurno ON M_OfertaTurno.PK_OfertaTurno=PCH.FK_OfertaTurno "
            SQLProgRef += "INNER JOIN M_OfertaCurricular ON M_OfertaCurricular.PK_OfertaCurricular=M_OfertaTurno.FK_OfertaCurricular "
            SQLProgRef += "INNER JOIN M_Turma ON M_Turma.PK_Turma=M_OfertaCurricular.FK_Turma "
            SQLProgRef += "WHERE M_Turma.AnoLectivo=@AnoLetivo "
            SQLProgRef += "GROUP BY PCH.Fk_Turma,PCH.Fk_Disciplina,PCH.Fk_Professor,M_OfertaCurricular.FK_Escola,M_Turma.Designacao,M_turma.FK_Ano"
            Dim DtProgRef As New DataTable
            Try
                ' When the flag is off, DtProgRef stays an empty table and the loop below adds
                ' nothing. A query error is passed on to the caller.
                If TemInovarRecorrente Then
                    ' Reads from the recurrent-education connection, with the school year bound as
                    ' a parameter rather than concatenated into the text.
                    DtProgRef = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Recorrente, SQLProgRef, SQL.Parameter(Of Integer)("AnoLetivo", AnoLetivo))
                End If
            Catch ex As Exception
                Throw

            End Try
            Dim RecRecorrente As DTOTurmasDisciplinas
            ' Enrolment data is fetched even when the flag is off; with an empty table, the loop
            ' that uses it never runs.
            RecRecorrente = ServicoTurmasDisc.GetDisciplinasTurmasAlunosRecorrente(AnoLetivo, TemInovarRecorrente, True)
            ' The parameter is ByRef, so a Nothing dictionary is replaced here and the new one
            ' reaches the caller.
            If DcRefFinal Is Nothing Then DcRefFinal = New Dictionary(Of String, DTOCargaHoraria)
            For Each linha As DataRow In DtProgRef.Rows
                Dim FkTurma As Integer = DataRows.Try(linha, "Fk_Turma", 0)
                Dim FkDisciplina As Integer = DataRows.Try(linha, "Fk_Disciplina", 0)
                Dim FkProfessor As Integer = DataRows.Try(linha, "Fk_Professor", 0)
                Dim CargaHoraria As Double = DataRows.Try(Of Double)(linha, "CargaHoraria", 0)
                Dim Designacao As String = DataRows.Try(Of String)(linha, "Designacao", "")
                Dim FkEscola As Integer = DataRows.Try(linha, "Fk_Escola", 0)
                Dim AnoEscolar As Integer = DataRows.Try(linha, "FK_Ano", 0)
                ' A teacher id with no NIF in DcNifs becomes "0". The caller builds DcNifPessoal
                ' without NIF "0", so such rows are dropped unless an entry for that key already
                ' exists.
                Dim nif As String = Collections.Dictionaries.Try(Of Integer, String)(DcNifs, FkProfessor, "0")
                If DcRefFinal.ContainsKey(nif) = False Then
                    ' Only people in DcNifPessoal get a new entry, and the caller fills it with
                    ' teachers only. Their name, teacher flag and active flag come from that
                    ' record.
                    If DcNifPessoal.ContainsKey(nif) = False Then Continue For
                    Dim RecFuncionario As New DTOCargaHoraria(0, DcNifPessoal(nif).Nome, nif,
                            If(DcNifPessoal(nif).Docente.Trim = "S", True, False), AnoEconomico, Mes, DcNifPessoal(nif)._FuncionarioAtivo)
                    DcRefFinal.Add(nif, RecFuncionario)
                End If
                ' Selects the enrolments for the same school, subject and class as the current
                ' row. These provide the level, teaching type, subject name and student counts.
                Dim ListaMatr As List(Of DTOMatricula) = RecRecorrente.Matriculas.FindAll(Function(ByVal f) f.IdEscola = FkEscola And
                                                                             f.IdDisciplina = FkDisciplina And f.IdTurma = FkTurma)
                ' If no enrolment matches, nothing is added for the row, but the teacher's entry
                ' created above stays in place.
                Dim ListaDadosTipoEnsino As List(Of DTOTurmasDisciplinas) = DevListaDadosTipoEnsino(ListaMatr)
                Dim NumAlunos As Integer = ListaDadosTipoEnsino.Sum(Function(ByVal x) x.NumAlunos)
                For Each ListaDadosTipoEns As DTOTurmasDisciplinas In ListaDadosTipoEnsino
                    ' The first enrolment of each group supplies the level, teaching type and
                    ' subject name used throughout the line.
                    Dim Matricula As DTOMatricula = ListaDadosTipoEns.Matriculas.FirstOrDefault
                    ' Each line carries the whole row's summed hours and the student count of its
                    ' own group. It is filed under account "91" as teaching staff, with the level
                    ' 1 description chosen by the caller.
                    Dim LinNaoLetivo As New DTOCargaHoraria.Linha(0, 0, Mes, AnoEconomico, DescricaoNivel1, "", "",
                                                                  "", "Pessoal Docente", "91", "", "", "", "", "", CargaHoraria, 0, ListaDadosTipoEns.NumAlunos, "", FkEscola, Matricula.IdNivel, Matricula.TipoEnsino,
                                                                  DcNifPessoal(nif).Nome, nif, True, 0)
                    LinNaoLetivo.IdDisciplina = FkDisciplina
                    LinNaoLetivo.IdTurma = FkTurma
                    Dim DesTurma As String = Designacao
                    LinNaoLetivo.Nivel2 = Collections.Dictionaries.Try(Of Integer, String)(DcNiveisEnsino, LinNaoLetivo.IdNivel, "")
                    ' Minutes per period for recurrent education; the caller substitutes 45 when
                    ' none is configured.
                    LinNaoLetivo.NumMinutosUmTempo = NumTemposRecorr
                    ' The school's account code and name are set only when the school id is known.
                    ' Otherwise CodigoEscola keeps its constructed value, and CodNivel3 below is
                    ' built from it.
                    If DcIdsEscolas.ContainsKey(LinNaoLetivo.IdEscola) Then
                        LinNaoLetivo.Nivel3 = DcIdsEscolas(LinNaoLetivo.IdEscola)._CodigoConta & " » " & DcIdsEscolas(LinNaoLetivo.IdEscola)._NomeEscola
                        LinNaoLetivo.CodigoEscola = DcIdsEscolas(LinNaoLetivo.IdEscola)._CodigoConta
                    End If
                    ' Prefixes the class name with the school year label, e.g. label "X" and class
                    ' "B" give "X B"; unknown years leave the bare class name.
                    If DcAnos.ContainsKey(AnoEscolar) Then
                        DesTurma = DcAnos(AnoEscolar) & " " & DesTurma
                    End If
                    LinNaoLetivo.Nivel4 = ConvertTipoEnsinoDescricao(Matricula.TipoEnsino)
                    LinNaoLetivo.IdTipoEnsino = LinNaoLetivo.Nivel4
                    LinNaoLetivo.IdAnoEscolar = AnoEscolar
                    ' Level codes are cumulative: each appends one part to the previous code. If
                    ' CodNivel1 were "91", with IdNivel 3, CodigoEscola "12" and digit "2",
                    ' CodNivel5 would be "9131221".
                    LinNaoLetivo.CodNivel2 = LinNaoLetivo.CodNivel1 & LinNaoLetivo.IdNivel
                    LinNaoLetivo.CodNivel3 = LinNaoLetivo.CodNivel2 & LinNaoLetivo.CodigoEscola
                    Dim DigitoTipologiaEnsino As String = GetDigitoTipologiaEnsino(LinNaoLetivo.IdNivel, LinNaoLetivo.TipoEnsino)
                    LinNaoLetivo.CodNivel4 = LinNaoLetivo.CodNivel3 & DigitoTipologiaEnsino
                    LinNaoLetivo.CodNivel5 = LinNaoLetivo.CodNivel4 & "1"
                    ' The reflected account is derived from the level 1 code with "1", matching
                    ' the final digit appended for CodNivel5.
                    LinNaoLetivo.ContaRefletida = DevContaRefletida(LinNaoLetivo.CodNivel1, "1")
                    LinNaoLetivo.ListaDisciplinasSel.Add(New DTODisciplina(0, FkDisciplina, FkEscola, Matricula.NomeDisciplina))
                    ' Both lists start out holding only this row's subject.
                    LinNaoLetivo.TodasDisciplinas = Collections.Lists.Clone(LinNaoLetivo.ListaDisciplinasSel)
                    LinNaoLetivo.ListaTurmasSel.Add(New DTOTurmas(0, FkTurma, FkEscola, LinNaoLetivo.IdAnoEscolar, DesTurma,
                                                                  LinNaoLetivo.IdNivel))
                    ' The entry exists here because it is either created above or already present.
                    DcRefFinal.Item(nif).ListaCargaHoraria.Add(LinNaoLetivo)
                Next
            Next
        End Sub

        ''' <summary>
        ''' Rebuilds every staff member's workload for the month from source data, ignoring any
        ''' saved record. The returned dictionary is rebuilt in name order.
        ''' </summary>
        Public Function RecalcularDcCargaHorariaFuncionario(ByVal AnoEconomico As Integer,
                                                  ByVal Mes As Integer, ByVal SoFuncionariosAtivos As Boolean,
                                                  ByVal TemInovarAlunos As Boolean, ByVal TemInovarProfissional As Boolean,
                                                  ByVal TemInovarRecorrente As Boolean, ByVal TemEFA As Boolean) As Dictionary(Of String, DTOCargaHoraria)
            Dim ServicoPessoal As New InovarServices.Pessoal.PessoalService
            Dim ServicoTurmasDisc As New TurmasDisciplinasService(False)
            Dim ServicoEnsino As New EnsinoService
            Dim AnoLetivo As Integer = AnoEconomico
            ' January to August belong to the school year that began the previous calendar year.
            ' AnoEconomico N with Mes 3 gives AnoLetivo N-1, while Mes 9 keeps N.
            If Collections.Lists.IsIn(Mes, {1, 2, 3, 4, 5, 6, 7, 8}) Then
                AnoLetivo = AnoEconomico - 1
            End If
            Dim DcTemposSumariosPorTurma As Dictionary(Of Tuple(Of Integer, Integer), Integer) =
                ServicoTurmasDisc.GetTemposSumariosPorTurmaAlunos(AnoLetivo, TemInovarAlunos)
            ' Minutes per period for each programme fall back to 45 when the programme is off or
            ' the service returns 0.
            Dim NumTemposEFA As Integer = If(TemEFA = True, ServicoTurmasDisc.GetTemposSumarioEFA(TemEFA), 0)
            If NumTemposEFA = 0 Then NumTemposEFA = 45
            Dim NumTemposRecorr As Integer = If(TemInovarRecorrente = True, ServicoTurmasDisc.GetTemposSumarioRecorrente(TemInovarRecorrente), 0)
            If NumTemposRecorr = 0 Then NumTemposRecorr = 45
            Dim NumTemposRefProfissional As Integer = If(TemInovarProfissional = True, ServicoTurmasDisc.GetTemposSumariosProfissional(TemInovarProfissional, AnoLetivo), 0)
            If NumTemposRefProfissional = 0 Then NumTemposRefProfissional = 45
            ' Staff with NIF "0" are excluded everywhere below. When SoFuncionariosAtivos is set,
            ' inactive staff are removed before the teacher and non-teacher lists are derived.
            Dim ListaPessoal As List(Of DTOListaPessoal) = ServicoPessoal.DaListaPessoal(0).FindAll(Function(x) x.NIF_Funcionario <> "0")
            If SoFuncionariosAtivos Then
                ListaPessoal = ListaPessoal.FindAll(Function(x) x._FuncionarioAtivo)
            End If
            Dim ListaDocentes As List(Of DTOListaPessoal) = ListaPessoal.FindAll(Function(x) x.Docente.Trim = "S" And x.NIF_Funcionario <> "0")
            ' Keeps the first record per NIF so ToDictionary cannot fail on a repeated teacher.
            ListaDocentes = ListaDocentes.GroupBy(Function(x) x.NIF_Funcionario).Select(Function(y) y.First).ToList
            Dim DcNifPessoal As Dictionary(Of String, DTOListaPessoal) =
                ListaDocentes.ToDictionary(Function(x) x.NIF_Funcionario)
            Dim DcIdsEscolas As Dictionary(Of Integer, DTOPOCEEscola) = DevDcIdsEscolas()
            Dim DcAnos As Dictionary(Of Integer, String) = ServicoTurmasDisc.DaDicionarioAnosEscolares()
            Dim DcIdsNiveis As Dictionary(Of Integer, String) = ServicoEnsino.GetNiveis().ToDictionary(Function(x) x._PKNivelEnsino, Function(y) y._NomeNivelEnsino)
            Dim DcHorasCargosFuncionario As Dictionary(Of String, List(Of DTOCargaHoraria.Linha)) = DevDcHorasCargosFuncionario(AnoLetivo, Mes, AnoEconomico)
            Dim DcNifProfessores As Dictionary(Of Integer, String) = DevDcNifsProfessores()
            Dim DescricaoNivel1 As String = "Letiva"
            ' The level 1 description comes from the account coded "91", defaulting to "Letiva"
            ' when that account is absent.
            Dim RecNivel1 = DevDadosNivel1().Find(Function(x) x.CodigoConta = "91")
            If RecNivel1 IsNot Nothing Then
                DescricaoNivel1 = RecNivel1.Descricao
            End If
            ' All four steps add to this same dictionary. For each NIF, the first step that meets
            ' it creates the entry from DcNifPessoal, and later steps only append lines.
            Dim DcRefFinal As New Dictionary(Of String, DTOCargaHoraria)
            GetCargaHorariaFuncionarioProgAlunos(DcRefFinal, ServicoTurmasDisc, AnoEconomico, Mes, AnoLetivo, TemInovarAlunos,
                                                 DcNifProfessores, DcNifPessoal, DcTemposSumariosPorTurma, DcIdsNiveis, DcIdsEscolas, DcAnos, DescricaoNivel1)
            GetCargaHorariaFuncionarioProgEFA(DcRefFinal, ServicoTurmasDisc, AnoEconomico, Mes, AnoLetivo, TemEFA,
                                              DcNifProfessores, DcNifPessoal, DcIdsNiveis, DcIdsEscolas, DcAnos, NumTemposEFA, DescricaoNivel1)
            GetCargaHorariaFuncionarioProgProfissional(DcRefFinal, ServicoTurmasDisc, AnoEconomico, Mes, AnoLetivo, TemInovarProfissional,
                                                       DcNifProfessores, DcNifPessoal, DcIdsNiveis, DcIdsEscolas, DcAnos, NumTemposRefProfissional, DescricaoNivel1)
            GetCargaHorariaFuncionarioProgRecorrente(DcRefFinal, ServicoTurmasDisc, AnoEconomico, Mes, AnoLetivo, TemInovarRecorrente,
                                                     DcNifProfessores, DcNifPessoal, DcIdsNiveis, DcIdsEscolas, DcAnos, NumTemposRecorr, DescricaoNivel1)
            ' Non-teachers (Docente "N") with no entry get one zero-hour "Não Letivo" line, so
            ' they still appear in the result.
            For Each RecPessoal In ListaPessoal.FindAll(Function(x) x.Docente.Trim = "N" And x.NIF_Funcionario <> "0")
                If DcRefFinal.ContainsKey(RecPessoal.NIF_Funcionario) = False Then
                    Dim RecFuncionario As New DTOCargaHoraria(0, RecPessoal.Nome, RecPessoal.NIF_Funcionario,
                                If(RecPessoal.Docente.Trim = "S", True, False), AnoEconomico, Mes, RecPessoal._FuncionarioAtivo)
                    Dim LinNaoLetivo As New DTOCargaHoraria.Linha(0, 0, Mes, AnoEconomico, "Não Letivo", "", "",
                                                                      "", "", "", "", "", "", "", "", 0, 0, 0, "", 0, 0, TipoEnsino.Geral, RecFuncionario.Nome, RecFuncionario.NIF, RecFuncionario.Docente, 0)
                    RecFuncionario.ListaCargaHoraria.Add(LinNaoLetivo)
                    DcRefFinal.Add(RecPessoal.NIF_Funcionario, RecFuncionario)
                End If
            Next

            ' Gives the same zero-hour line to anyone still missing, such as teachers without
            ' teaching rows or other Docente values. For people who already have an entry, it
            ' reconciles the flags.
            For Each RecPessoal In ListaPessoal
                If DcRefFinal.ContainsKey(RecPessoal.NIF_Funcionario) = False Then
                    Dim RecFuncionario As New DTOCargaHoraria(0, RecPessoal.Nome, RecPessoal.NIF_Funcionario,
                                If(RecPessoal.Docente.Trim = "S", True, False), AnoEconomico, Mes, RecPessoal._FuncionarioAtivo)
                    Dim LinNaoLetivo As New DTOCargaHoraria.Linha(0, 0, Mes, AnoEconomico, "Não Letivo", "", "",
                                                                      "", "", "", "", "", "", "", "", 0, 0, 0, "", 0, 0, TipoEnsino.Geral, RecFuncionario.Nome, RecFuncionario.NIF, RecFuncionario.Docente, 0)
                    RecFuncionario.ListaCargaHoraria.Add(LinNaoLetivo)
                    DcRefFinal.Add(RecPessoal.NIF_Funcionario, RecFuncionario)
                Else
                    Dim FuncionarioExist As DTOCargaHoraria = DcRefFinal(RecPessoal.NIF_Funcionario)
                    ' When a listed record is active but the stored entry is not, the entry's
                    ' teacher and active flags are taken from that record and copied to every
                    ' line. This can happen when a NIF appears more than once in ListaPessoal.
                    If RecPessoal._FuncionarioAtivo = True AndAlso FuncionarioExist.FuncionarioAtivo = False Then
                        FuncionarioExist.Docente = If(RecPessoal.Docente.Trim = "S", True, False)
                        FuncionarioExist.FuncionarioAtivo = RecPessoal._FuncionarioAtivo
                        For Each rec In FuncionarioExist.ListaCargaHoraria
                            rec.Docente = FuncionarioExist.Docente
                        Next
                    End If
                End If
            Next

            ' Only values are modified inside this loop, never keys, so iterating Keys stays
            ' valid. Position hours are appended before proportional hours are recomputed, so the
            ' recalculation sees them.
            For Each nif As String In DcRefFinal.Keys
                If DcHorasCargosFuncionario.ContainsKey(nif) Then DcRefFinal(nif).ListaCargaHoraria.AddRange(DcHorasCargosFuncionario(nif))
                With DcRefFinal(nif)
                    Dim ListaCargaHorarias As List(Of DTOCargaHoraria.Linha) = .ListaCargaHoraria
                    AtualizaHorasProporcionaisAsTurmas(ListaCargaHorarias)
                    .ListaCargaHoraria = ListaCargaHorarias
                End With
            Next

            Return DcRefFinal.OrderBy(Function(x) x.Value.Nome).ToDictionary(Function(x) x.Key, Function(y) y.Value)
        End Function

        ''' <summary>
        ''' Returns the month's workload from a saved record, from the previous month's data or from
        ''' a fresh recalculation. When VerAoMesAnterior is False, the result is always freshly
        ''' recalculated.
        ''' </summary>
        Public Function DevDcCargaHorariaFuncionario(ByVal AnoEonomico As Integer, ByVal Mes As Integer,
                                                     ByVal Recalcular As Boolean, ByVal VerAoMesAnterior As Boolean, ByVal SoFuncionariosAtivos As Boolean,
                                                    ByVal TemInovarAlunos As Boolean, ByVal TemInovarProfissional As Boolean,
                                                    ByVal TemInovarRecorrente As Boolean, ByVal TemEFA As Boolean) As Dictionary(Of String, DTOCargaHoraria)
            ' An Id above 0 is treated as a saved record for this month.
            Dim Id As Integer = DevIdCargaHorariaPessoal(AnoEonomico, Mes)
            If VerAoMesAnterior Then
                ' A saved record is loaded only when recalculation is not requested. When there is
                ' no record or recalculation is requested, the previous month's data is tried
                ' first, and an empty result falls through to a full recalculation.
                If Id > 0 And Recalcular = False Then
                    Return CarregaCargaHorariaPessoalValores(Id)
                ElseIf Id = 0 Or Recalcular = True Then
                    Dim Dc As Dictionary(Of String, DTOCargaHoraria) = DevDcCargaHorariaFuncionarioAnteriorAoMes(AnoEonomico, Mes)
                    If Dc.Count > 0 Then
                        Return Dc
                    End If
                End If
            End If
            Return RecalcularDcCargaHorariaFuncionario(AnoEonomico, Mes, SoFuncionariosAtivos, TemInovarAlunos,
                                                       TemInovarProfissional, TemInovarRecorrente, TemEFA)
        End Function

    End Class
End Namespace
