' Builds a nested cost summary for the teaching account "91" and its sub-accounts. Each account
' level sits under its parent through account code prefixes. At the fourth level, class and
' discipline data are fetched and each analytic entry's cost is split across classes and
' disciplines. Parent totals are then rolled up from the bottom level to the top. The code reads
' instance state (DadosNivel1 to DadosNivel4, DadosTurmasDisc, _AnoLetivo,
' _EscolaUsaAplicacaoAlunos), so that state must be filled before the call, and it appends every
' inconsistency it finds to ListaErrosAnalitica.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDLL
Imports MilaLia.Core.Extensions.Collections

Namespace DAL

    Partial Public Class MapasAnaliticaService

#Region " 6.4 Dados da Analítica - Totais por niveis "

        ''' <summary>
        ''' Lista holds the analytic entries to distribute, matched to fourth-level accounts by
        ''' ContaPOC prefix; DcIdsAnos maps a school-year id to the text used in class labels.
        ''' </summary>
        Private Function GetResumoAtividadePrincipalEnsino(ByVal Lista As List(Of DTOAnalitica.Linha), DcIdsAnos As Dictionary(Of Int32, String)) As InfoLinhaPrincipal
            Dim ResInfoPrincipal As New InfoLinhaPrincipal
            Dim LinhaNivel1 = DadosNivel1.Find(Function(x) x.CodigoConta = "91")

            ' When account "91" is absent, an InfoLinhaPrincipal with no levels is returned rather
            ' than Nothing.
            If LinhaNivel1 Is Nothing Then
                Return ResInfoPrincipal
            End If

            Dim NumAlunosPrevistos As Int32 = 0

            Dim DespesaTrimestre As Decimal = 0
            Dim ReceitaTrimestre As Decimal = 0

            ' Rows for levels one to three start with zero pupils and zero cost; their figures
            ' come only from the AtualizaTotaisLinhaPrincipal rollups run after their children are
            ' added.
            ResInfoPrincipal.Nivel1 = New DTOResumoAnalitica(LinhaNivel1.Descricao, LinhaNivel1.CodigoConta, NumAlunosPrevistos, 0, 0, 0, 0, 0, DespesaTrimestre, ReceitaTrimestre, True, LinhaNivel1.IdNivel, LinhaNivel1.IdEscola, 1, _AnoLetivo)

            ' Children are found by code prefix, so a level-two account such as "911" falls under
            ' "91". Any deeper code starting with the same digits also matches if it appears in
            ' this list.
            Dim ListaNivel2Enc = Me.DadosNivel2.FindAll(Function(x) x.CodigoConta.StartsWith(LinhaNivel1.CodigoConta))
            Dim TurmasDicUsadas As New Dictionary(Of String, DTOTurmasDisciplinas)

            For Each linhaN2 In ListaNivel2Enc
                Dim CodContaN2 = linhaN2.CodigoConta
                Dim IdNivelN2 = linhaN2.IdNivel

                NumAlunosPrevistos = 0

                DespesaTrimestre = 0
                ReceitaTrimestre = If(NumAlunosPrevistos <> 0, DespesaTrimestre / NumAlunosPrevistos, 0)
                Dim ResumoNivel2 As New DTOResumoAnalitica(linhaN2.Descricao, CodContaN2, NumAlunosPrevistos, 0, 0, 0, 0, 0, DespesaTrimestre, ReceitaTrimestre, True, linhaN2.IdNivel, linhaN2.IdEscola, 2, _AnoLetivo)

                Dim InfoN2 As New InfoSegundoNivel
                InfoN2.Nivel2 = ResumoNivel2

                ' Level-three rows take the level-two IdNivel with their own IdEscola, and so do
                ' all rows built beneath them.
                Dim ListaN3 As List(Of ContabilidadeAnaliticaService.InfoNivel) = Me.DadosNivel3.FindAll(Function(x) x.CodigoConta.StartsWith(CodContaN2))
                For Each LinhaNivel3 In ListaN3
                    Dim CodContaN3 = LinhaNivel3.CodigoConta
                    Dim IdEscolaN3 = LinhaNivel3.IdEscola

                    NumAlunosPrevistos = 0

                    DespesaTrimestre = 0
                    ReceitaTrimestre = If(NumAlunosPrevistos <> 0, DespesaTrimestre / NumAlunosPrevistos, 0)

                    Dim ResumoNivel3 As New DTOResumoAnalitica(LinhaNivel3.Descricao, CodContaN3, NumAlunosPrevistos, 0, 0, 0, 0, 0, DespesaTrimestre, ReceitaTrimestre, True, IdNivelN2, IdEscolaN3, 3, _AnoLetivo)

                    Dim InfoN3 As New InfoTerceiroNivel
                    InfoN3.Nivel3 = ResumoNivel3

                    Dim ListaNivel4 = Me.DadosNivel4.FindAll(Function(x) x.CodigoConta.StartsWith(CodContaN3))

                    For Each LinhaNivel4 In ListaNivel4
                        Dim CodContaN4 As String = LinhaNivel4.CodigoConta

                        Dim ListaNivel5 = Me.DadosNivel5.FindAll(Function(x) x.CodigoConta.StartsWith(CodContaN4))
                        Dim ListaCodsContas5 As List(Of String) = ListaNivel5.Select(Of String)(Function(x) x.CodigoConta).Distinct().ToList()
                        ' These are all analytic entries booked under this fourth-level account,
                        ' before any filtering by class or cost type.
                        Dim ListaDadosAnaliticaN4 As List(Of DTOAnalitica.Linha) = Lista.FindAll(Function(x) x.ContaPOC.StartsWith(CodContaN4))

                        ' The type of teaching is derived from the fourth-level account code,
                        ' passed with a trailing space appended.
                        Dim TipoEnsino As ContabilidadeAnaliticaService.TipoEnsino = ContabilidadeAnaliticaService.GetTipoEnsinoCodigoConta(LinhaNivel4.CodigoConta & " ")

                        ' Classes, disciplines and enrolments are fetched for the level-three
                        ' school and level-two IdNivel. The same result feeds the class rows, the
                        ' cost split and the error checks below.
                        Dim DadosReais As DTOTurmasDisciplinas = DadosTurmasDisc.GetTurmasDisciplinasAlunos(LinhaNivel3.IdEscola, linhaN2.IdNivel, TipoEnsino, False)

                        ' This total stands as the fourth level's pupil count, and also as the
                        ' count used for per-pupil cost when the account has no classes.
                        NumAlunosPrevistos = DadosReais.NumAlunos

                        ' DespesaTrimestre is still 0 at this point, so this yields 0 whatever the
                        ' pupil count.
                        ReceitaTrimestre = If(NumAlunosPrevistos <> 0, DespesaTrimestre / NumAlunosPrevistos, 0)
                        Dim InfoN4 As New Info4Nivel
                        InfoN4.Nivel4 = New DTOResumoAnalitica(LinhaNivel4.Descricao, CodContaN4, NumAlunosPrevistos, 0, 0, 0, 0, 0, DespesaTrimestre, ReceitaTrimestre, False, IdNivelN2, IdEscolaN3, 4, _AnoLetivo)

                        ' One level-five row is made per class, ordered by school-year id and then
                        ' by class name.
                        For Each LinhaTurma In DadosReais.ListaTurmas.OrderBy(Function(x) x.IdAnoEscolar).ThenBy(Function(y) y.NomeTurma)
                            ' When the year id is known the label reads, for example, "Turma 5º
                            ' A"; otherwise it is just "Turma A".
                            Dim NumAnoEscolar As String = DcIdsAnos.Try(LinhaTurma.IdAnoEscolar, "")
                            If NumAnoEscolar <> "" Then NumAnoEscolar += "º "

                            ' Both branches consider the same enrolments: not cancelled, and
                            ' either placed directly in this class or holding a non-cancelled link
                            ' to it.
                            If _EscolaUsaAplicacaoAlunos Then
                                ' Here the pupil count is the number of distinct enrolment ids
                                ' among them.
                                NumAlunosPrevistos = DadosReais.Matriculas.FindAll(Function(x) x.InAnulado = False AndAlso ((x.IdTurma = LinhaTurma.IdTurma) OrElse (Not x.Turmas Is Nothing AndAlso x.Turmas.Exists(Function(y) y.IdTurma = LinhaTurma.IdTurma AndAlso y.InAnulado = False)))) _
                                                     .Select(Function(x) x.IdMatricula).Distinct().Count()
                            Else
                                ' Here matching enrolments are grouped by their own IdTurma, and
                                ' the NumAlunosTurma of the first enrolment in each group is
                                ' summed.
                                NumAlunosPrevistos = DadosReais.Matriculas.FindAll(Function(x) x.InAnulado = False AndAlso ((x.IdTurma = LinhaTurma.IdTurma) OrElse (Not x.Turmas Is Nothing AndAlso x.Turmas.Exists(Function(y) y.IdTurma = LinhaTurma.IdTurma AndAlso y.InAnulado = False)))) _
                                    .GroupBy(Function(x) x.IdTurma).Select(Function(y) y.First()).ToList().Sum(Function(x) x.NumAlunosTurma)
                            End If

                            Dim infoN5 As New Info5Nivel
                            ' The class row carries zero cost of its own; its cost arrives through
                            ' the discipline rows in ListaOutros and the rollup.
                            infoN5.Nivel5 = New DTOResumoAnalitica("Turma " & NumAnoEscolar & LinhaTurma.NomeTurma, CodContaN4, NumAlunosPrevistos, 0, 0, 0, 0, 0, 0, 0, False, IdNivelN2, IdEscolaN3, 5, _AnoLetivo)
                            ' Level-six rows are the disciplines whose ids appear in the class's
                            ' IdsDisciplinas, and each gets the class's pupil count.
                            Dim ListaDiscs As List(Of DTODisciplina) = DadosReais.ListaDisciplinas.FindAll(Function(x) LinhaTurma.IdsDisciplinas.Contains(x.IdDisciplina))
                            For Each LD In ListaDiscs
                                Dim LD2 As DTODisciplina = LD
                                Dim ResInfoN5 As New DTOResumoAnalitica(LD.NomeDisciplina, CodContaN4, NumAlunosPrevistos, 0, 0, 0, 0, 0, 0, 0, False, IdNivelN2, LD2.IdEscola, 6, _AnoLetivo)
                                ResInfoN5.IdDisciplina = LD2.IdDisciplina
                                infoN5.ListaOutros.Add(ResInfoN5)

                            Next

                            ' Only entries whose selected classes include this class are spread
                            ' onto it. Entries ending in "4" are left to the second pass below.
                            Dim ListaLinhasEnsino = ListaDadosAnaliticaN4.FindAll(Function(x) Right(x.CodNivel5, 1) <> "4" AndAlso x.ListaTurmasSel.Exists(Function(y) y.IdTurma = LinhaTurma.IdTurma))
                            ' The class row keeps this list object, so entries added to it in the
                            ' second pass below also appear here.
                            infoN5.Nivel5.ListaAnalitica = ListaLinhasEnsino
                            For Each LinhaLancEnsino In ListaLinhasEnsino

                                ' Each entry is split across the classes it names and then across
                                ' this class's disciplines; with no disciplines, custoPorTurma
                                ' stays 0.
                                Dim NumTurmasSelecionadas As Integer = LinhaLancEnsino.ListaTurmasSel.Count
                                Dim custoPorTurma As Decimal = 0
                                If ListaDiscs.Count > 0 Then
                                    ' When an entry names more classes than exist, the divisor is
                                    ' capped at the existing count and a TurmasAMais error is
                                    ' recorded. For example, 5 selected classes with 3 existing
                                    ' gives a divisor of 3.
                                    If NumTurmasSelecionadas > DadosReais.ListaTurmas.Count Then
                                        NumTurmasSelecionadas = DadosReais.ListaTurmas.Count

                                        Dim NovoErro As New DTOErrosAnalitica(LinhaLancEnsino.CodNivel5 & ", NºLanc " & LinhaLancEnsino.NumeroLancamento & ", tem (" & LinhaLancEnsino.ListaTurmasSel.Count & ") turmas e não se enquadra com as (" & NumTurmasSelecionadas & ") turmas existentes", TipoErroAnalitica.TurmasAMais, LinhaLancEnsino)
                                        NovoErro.TurmasAtualmente = DadosReais.ListaTurmas
                                        ListaErrosAnalitica.Add(NovoErro)

                                    End If

                                    If NumTurmasSelecionadas > 0 Then
                                        ' Example: cost 1200, 3 selected classes and 4 disciplines
                                        ' gives 1200 / 3 / 4 = 100 for each discipline.
                                        custoPorTurma = (CDec(LinhaLancEnsino.Custo) / NumTurmasSelecionadas) / ListaDiscs.Count
                                    End If
                                End If

                                ' The last digit of CodNivel5 picks the single bucket that
                                ' receives the share: 1 PD, 2 ND, 3 F, 4 A, 5 O. Any other digit
                                ' leaves every bucket at 0 but still counts in CustoActual.
                                Dim CustoPD As Decimal = If(Right(LinhaLancEnsino.CodNivel5, 1) = "1", custoPorTurma, 0)
                                Dim CustoND As Decimal = If(Right(LinhaLancEnsino.CodNivel5, 1) = "2", custoPorTurma, 0)
                                Dim CustoF As Decimal = If(Right(LinhaLancEnsino.CodNivel5, 1) = "3", custoPorTurma, 0)
                                Dim CustoA As Decimal = If(Right(LinhaLancEnsino.CodNivel5, 1) = "4", custoPorTurma, 0)
                                Dim CustoO As Decimal = If(Right(LinhaLancEnsino.CodNivel5, 1) = "5", custoPorTurma, 0)
                                Dim CustoActual As Decimal = custoPorTurma

                                ' Per-pupil cost is the share divided by the class's pupil count,
                                ' and is 0 for a class without pupils. For example, 100 over 20
                                ' pupils gives 5.
                                Dim CustoActPorAluno As Decimal = 0
                                If NumAlunosPrevistos <> 0 Then
                                    CustoActPorAluno = CustoActual / NumAlunosPrevistos
                                End If

                                Dim CalculaOutras As Boolean = False
                                ' An entry with exactly one selected discipline that this class
                                ' teaches goes wholly to that discipline. An entry with several
                                ' selected disciplines, or with one the class lacks, is spread
                                ' over all disciplines. An entry with none selected adds nothing
                                ' to the discipline rows.
                                If LinhaLancEnsino.ListaDisciplinasSel.Count = 1 Then
                                    Dim DiscSel As DTODisciplina = LinhaLancEnsino.ListaDisciplinasSel.FirstOrDefault()
                                    Dim LinhaOutros As DTOResumoAnalitica = infoN5.ListaOutros.Find(Function(x) x.IdDisciplina = DiscSel.IdDisciplina)

                                    If LinhaOutros Is Nothing Then
                                        CalculaOutras = True
                                    Else
                                        ' The single discipline gets the whole per-class cost, not
                                        ' divided by the discipline count. For example, 1200 over
                                        ' 3 classes gives 400.
                                        Dim dcCustoPorDisc As Decimal = If(NumTurmasSelecionadas <> 0, (CDec(LinhaLancEnsino.Custo) / NumTurmasSelecionadas), 0)
                                        CustoPD = If(Right(LinhaLancEnsino.CodNivel5, 1) = "1", dcCustoPorDisc, 0)
                                        CustoND = If(Right(LinhaLancEnsino.CodNivel5, 1) = "2", dcCustoPorDisc, 0)
                                        CustoF = If(Right(LinhaLancEnsino.CodNivel5, 1) = "3", dcCustoPorDisc, 0)
                                        CustoA = If(Right(LinhaLancEnsino.CodNivel5, 1) = "4", dcCustoPorDisc, 0)
                                        CustoO = If(Right(LinhaLancEnsino.CodNivel5, 1) = "5", dcCustoPorDisc, 0)
                                        CustoActual = dcCustoPorDisc

                                        CustoActPorAluno = 0
                                        If NumAlunosPrevistos <> 0 Then
                                            CustoActPorAluno = CustoActual / NumAlunosPrevistos
                                        End If
                                        LinhaOutros.AcrescentaTotais(0, CustoPD, CustoND, CustoF, CustoA, CustoO, CustoActual, CustoActPorAluno)
                                    End If
                                ElseIf LinhaLancEnsino.ListaDisciplinasSel.Count > 1 Then
                                    CalculaOutras = True
                                End If

                                ' Every discipline row of the class receives the same
                                ' per-discipline share computed above.
                                If CalculaOutras Then
                                    For Each LinhaOutros As DTOResumoAnalitica In infoN5.ListaOutros
                                        LinhaOutros.AcrescentaTotais(0, CustoPD, CustoND, CustoF, CustoA, CustoO, CustoActual, CustoActPorAluno)  ''Calcula os custos previstos
                                    Next
                                End If
                            Next

                            For Each LinhaEns In ListaDadosAnaliticaN4  ''Faz os custos dos Previstos
                                '11/09/2018 - Para previstos na analitica só mostramos os lançamentos a 4 ...
                                If Right(LinhaEns.CodNivel5, 1) = "4" Then
                                    infoN5.Nivel5.ListaAnalitica.Add(LinhaEns)  '''verificar aqui o custo per capita

                                    ' Entries ending in "4" ignore their own class selection and
                                    ' are spread over all classes of the account and all
                                    ' disciplines of each class.
                                    Dim NumTurmas As Integer = DadosReais.ListaTurmas.Count
                                    Dim CustoPorDisc As Decimal = 0
                                    If ListaDiscs.Count > 0 AndAlso NumTurmas > 0 Then
                                        ' Example: cost 600, 2 classes and 3 disciplines gives 100
                                        ' for each discipline row.
                                        CustoPorDisc = (CDec(LinhaEns.Custo) / NumTurmas) / ListaDiscs.Count
                                    End If
                                    Dim CustoNA As Decimal = CustoPorDisc
                                    Dim CustoActual As Decimal = CustoPorDisc

                                    Dim CustoActPorAluno As Decimal = 0
                                    If NumAlunosPrevistos <> 0 Then
                                        CustoActPorAluno = CustoActual / NumAlunosPrevistos
                                    End If

                                    For Each LinhaOutros As DTOResumoAnalitica In infoN5.ListaOutros  ''Faz os custos dos Previstos
                                        ' The share goes into the same fifth-argument slot that
                                        ' CustoA fills in the first pass.
                                        LinhaOutros.AcrescentaTotais(0, 0, 0, 0, CustoNA, 0, CustoActual, CustoActPorAluno)

                                    Next

                                End If

                            Next
                            ' The class total is rolled up from its discipline rows before the
                            ' class is added to the fourth level.
                            infoN5.AtualizaTotaisLinhaPrincipal()
                            ' The class row reports the pupil count computed for this class.
                            infoN5.Nivel5.NumAlunos = NumAlunosPrevistos
                            InfoN4.ListaNiveis5.Add(infoN5)
                        Next

                        ' Ids of the classes that really exist are used to check the class
                        ' selections of the entries.
                        Dim CodInsertN5 As List(Of Integer) = DadosReais.ListaTurmas.Select(Of Integer)(Function(x) x.IdTurma).Distinct().ToList()

                        ' Only entries naming at least one existing class are checked. Each of
                        ' their selected classes that does not exist produces its own TurmasAMais
                        ' error, while entries naming no existing class produce none here.
                        For Each LinhaEns In ListaDadosAnaliticaN4.FindAll(Function(x) x.ListaTurmasSel.FindAll(Function(y) CodInsertN5.Contains(y.IdTurma)).Count > 0)
                            For Each TurmaInexistente In LinhaEns.ListaTurmasSel.FindAll(Function(y) Not CodInsertN5.Contains(y.IdTurma))
                                Dim NovoErroTurma As New DTOErrosAnalitica(LinhaEns.CodNivel5 & ", NºLanc " & LinhaEns.NumeroLancamento & " tem uma turma " & TurmaInexistente.NomeTurma & " que não se enquadra dentro das turmas existentes.", TipoErroAnalitica.TurmasAMais, LinhaEns)
                                NovoErroTurma.TurmasAtualmente = DadosReais.ListaTurmas
                                ListaErrosAnalitica.Add(NovoErroTurma)
                            Next
                        Next

                        ' The fourth-level total comes from its class rows, so entries that
                        ' matched no class do not reach it through this rollup.
                        InfoN4.AtualizaTotaisLinhaPrincipal()

                        ' When the account has entries but no classes, the entries' totals are
                        ' added straight onto the fourth-level row so their cost is not lost.
                        If ListaDadosAnaliticaN4.Count > 0 AndAlso DadosReais.ListaTurmas.Count = 0 Then
                            Dim DespesaTrimestrePD As Decimal = 0
                            Dim DespesaTrimestreND As Decimal = 0
                            Dim DespesaTrimestreF As Decimal = 0
                            Dim DespesaTrimestreA As Decimal = 0
                            Dim DespesaTrimestreO As Decimal = 0
                            Dim DespesaTrimestreTotal As Decimal = 0

                            ' The six accumulators are passed to CalculaTotaisCustosNivel5, which
                            ' computes the entries' per-bucket and overall totals.
                            CalculaTotaisCustosNivel5(ListaDadosAnaliticaN4, DespesaTrimestreTotal, DespesaTrimestrePD, DespesaTrimestreND, DespesaTrimestreF, DespesaTrimestreA, DespesaTrimestreO)

                            ' The divisor here is DadosReais.NumAlunos, because no class loop ran
                            ' to change NumAlunosPrevistos.
                            Dim CustoActPorAluno As Decimal = 0
                            If NumAlunosPrevistos <> 0 Then
                                CustoActPorAluno = DespesaTrimestreTotal / NumAlunosPrevistos
                            End If
                            InfoN4.Nivel4.AcrescentaTotais(0, DespesaTrimestrePD, DespesaTrimestreND, DespesaTrimestreF, DespesaTrimestreA, DespesaTrimestreO, DespesaTrimestreTotal, CustoActPorAluno)

                            Dim ListaCodigosConta As String = String.Join(", ", ListaDadosAnaliticaN4.Select(Of String)(Function(x) x.CodNivel5).Distinct().ToList())
                            ' An error listing the affected CodNivel5 codes and the per-bucket
                            ' amounts is recorded only when the total is positive.
                            If DespesaTrimestreTotal > 0 Then
                                Dim TipoEnsinoS As String = SAnalitica.ConvertTipoEnsinoDescricao(TipoEnsino)
                                Dim NovoErro As New DTOErrosAnalitica
                                NovoErro.Descricao = TipoEnsinoS & ", ContasPOC: (" & ListaCodigosConta & ") sem turmas. " & CodContaN4 & ", " & TipoEnsinoS & ", sem turmas, e existem valores na analitica de PD:" & DespesaTrimestrePD.ToString("0.000") & ", ND:" & DespesaTrimestreND.ToString("0.000") & ", F:" & DespesaTrimestreF.ToString("0.000") & ", A:" & DespesaTrimestreA.ToString("0.000") & ", O:" & DespesaTrimestreO.ToString("0.000")
                                ListaErrosAnalitica.Add(NovoErro)
                            End If
                        End If


                        InfoN3.ListaNiveis4.Add(InfoN4)
                    Next

                    ' Each level is rolled up only after all its children have been added, from
                    ' level three through level two to the top.
                    InfoN3.AtualizaTotaisLinhaPrincipal()
                    InfoN2.ListaNiveis3.Add(InfoN3)
                Next

                InfoN2.AtualizaTotaisLinhaPrincipal()

                ResInfoPrincipal.ListaNiveis2.Add(InfoN2)
            Next

            ' The top row's totals are rolled up from every level-two entry just before the tree
            ' is returned.
            ResInfoPrincipal.AtualizaTotaisLinhaPrincipal()
            Return ResInfoPrincipal
        End Function


#End Region


    End Class

End Namespace
