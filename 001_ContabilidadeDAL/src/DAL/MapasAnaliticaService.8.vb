' Builds a four-level cost summary for one top-level analytic account and distributes each level-4
' account's costs over pupil counts. GetResumoCodigoConta walks the preloaded DadosNivel1 to
' DadosNivel5 lists by code prefix and sums the matching lines of the caller's list into level-4
' totals. It attaches those totals as level-4 rows and then recomputes totals bottom-up. For
' account 95 it spreads each level-4 total across schools in proportion to their pupils. Problems
' go to ListaErrosAnalitica rather than being thrown. GetCodNivelCodigoConta extracts a single
' digit from selected class-9 account codes.
Imports InovarDal
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALBases
Imports TribunalContasModels.ModelsOrc
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Collections
Imports ContabilidadeDAL.Enums
Imports ContabilidadeDAL.ModelComparer
Imports MilaLia.DataLayer.Interfaces

Namespace DAL
    Partial Public Class MapasAnaliticaService


#Region "Propriedades em memória para otimizar"

#End Region

        ''' <summary>
        ''' Lista holds the analytic lines to sum; Cod must equal a CodigoConta in DadosNivel1,
        ''' otherwise an empty InfoLinhaPrincipal is returned. Every tree level starts at zero, and
        ''' totals are filled only from level-4 rows, then rolled up by the
        ''' AtualizaTotaisLinhaPrincipal calls.
        ''' </summary>
        Private Function GetResumoCodigoConta(ByVal Lista As List(Of DTOAnalitica.Linha), ByVal Cod As String) As InfoLinhaPrincipal
            Dim Ret As New InfoLinhaPrincipal
            Dim Nivel1Info = DadosNivel1.Find(Function(p) p.CodigoConta = Cod)
            If Nivel1Info Is Nothing Then Return Ret
            Dim PrimeiraListaTotais = New DTOResumoAnalitica(Nivel1Info.Descricao, Nivel1Info.CodigoConta, 0, 0D, 0D, 0D, 0D, 0D, 0D, 0D, True, Nivel1Info.IdNivel, Nivel1Info.IdEscola, 1, _AnoLetivo)
            Ret.Nivel1 = PrimeiraListaTotais
            ' Children are found by prefix, so level 2 under "95" is any level-2 code starting
            ' with "95". A code shared by two parents' prefixes would be counted under both.
            Dim Nivel2Info = DadosNivel2.FindAll(Function(p) p.CodigoConta.StartsWith(Nivel1Info.CodigoConta))
            For Each regnivel2 In Nivel2Info
                Dim LinhaN2 = New DTOResumoAnalitica(regnivel2.Descricao, regnivel2.CodigoConta, 0, 0D, 0D, 0D, 0D, 0D, 0D, 0D, True, regnivel2.IdNivel, regnivel2.IdEscola, 2, _AnoLetivo)
                ' Nivel3 is an InfoSegundoNivel wrapping the level-2 row, and Nivel4 further down
                ' is an InfoTerceiroNivel wrapping the level-3 row; the names are one level ahead
                ' of the content.
                Dim Nivel3 = New InfoSegundoNivel
                Nivel3.Nivel2 = LinhaN2
                Dim Nivel3Info = DadosNivel3.FindAll(Function(p) p.CodigoConta.StartsWith(regnivel2.CodigoConta))
                For Each regnivel3 In Nivel3Info
                    Dim LinhaN3 = New DTOResumoAnalitica(regnivel3.Descricao, regnivel3.CodigoConta, 0, 0D, 0D, 0D, 0D, 0D, 0D, 0D, True, regnivel3.IdNivel, regnivel3.IdEscola, 3, _AnoLetivo)

                    Dim Nivel4 = New InfoTerceiroNivel
                    Nivel4.Nivel3 = LinhaN3

                    Dim Nivel4info = DadosNivel4.FindAll(Function(p) p.CodigoConta.StartsWith(regnivel3.CodigoConta))
                    For Each regnivel4 In Nivel4info
                        Dim Nivel5Info = DadosNivel5.FindAll(Function(p) p.CodigoConta.StartsWith(regnivel4.CodigoConta))
                        Dim ContaNivel4 = regnivel4.CodigoConta
                        Dim ListadeCodigoNivel5 = Nivel5Info.Select(Function(x) x.CodigoConta).Distinct.ToList()
                        ' Only lines whose ContaPOC exactly equals a level-5 code under this
                        ' level-4 account are summed; lines booked directly on higher-level codes
                        ' are ignored.
                        Dim ListadasLinhasCodigosNivel5 = Lista.FindAll(Function(y) ListadeCodigoNivel5.Any(Function(a) a = y.ContaPOC))


                        'faz a conta - soma de todos os nivel 5
                        Dim ValFuncionamento As Decimal
                        Dim ValCafetaria As Decimal
                        Dim ValGeralEscola As Decimal
                        Dim ValOutros As Decimal
                        Dim ValPessoal As Decimal
                        Dim ValAlimentacao As Decimal
                        ' The six totals are passed ByRef and filled by CalculaTotaisCustosNivel5.
                        ' The argument order puts Pessoal first, unlike the declaration order
                        ' above.
                        CalculaTotaisCustosNivel5(ListadasLinhasCodigosNivel5, ValPessoal, ValFuncionamento, ValCafetaria, ValGeralEscola, ValOutros, ValAlimentacao)


                        Dim NovoIdEscola As Int32 = 0
                        Dim NovoIdNivel As Int32 = 0
                        Dim DadosTurmasDisciplinas As New DTOTurmasDisciplinas
                        'ATIVIDADES AUXILIARES - APOIO AO UTENTE
                        If Nivel1Info.CodigoConta = "941" Or Nivel1Info.CodigoConta = "942" Then
                            NovoIdEscola = regnivel4.IdEscola
                            NovoIdNivel = regnivel3.IdNivel
                            DadosTurmasDisciplinas = Me.DadosTurmasDisc.GetTurmasDisciplinasAlunos_v2(NovoIdEscola, NovoIdNivel, ContabilidadeAnaliticaService.TipoEnsino.Todos, False)
                        End If

                        'CASO SEJA APOIO SOCIO ECONOMICO
                        If (Nivel1Info.CodigoConta = "95") Then
                            DadosTurmasDisciplinas = Me.DadosTurmasDisc.GetTurmasDisciplinasAlunos(ContabilidadeAnaliticaService.TipoEnsino.Todos, False)
                            Dim ListaEscolas As New List(Of DTOResumoAnalitica)

                            ' The school list for the split depends on the school year: from 2019
                            ' it is keyed by the level-4 code plus _DcIdsEscolas, before that by
                            ' the level-3 ContaPOC.
                            If _AnoLetivo >= 2019 Then
                                ListaEscolas = CarregaEscolas_ParaSASE_2019(regnivel4.CodigoConta, _DcIdsEscolas)
                            Else
                                ListaEscolas = CarregaEscolas_ParaSASE(Nivel4.Nivel3.ContaPOC)
                            End If

                            Dim TotalGruposASE As Int32 = ListaEscolas.Count
                            Dim TotalGruposTenenteASE As Int32 = 0
                            ' First pass: total pupils across all ASE schools, which becomes the
                            ' denominator of each school's share.
                            For Each EscolaASE In ListaEscolas
                                Dim IDEscolaASE As Integer = EscolaASE.IdEscola

                                If Me._EscolaUsaAplicacaoAlunos Then
                                    'Escola já usa aplicação de gestão de alunos, ir ler aos alunos por escola para saber quantos utentes
                                    Dim Turmas = DadosTurmasDisciplinas.ListaTurmas.FindAll(Function(t) t.IdEscola = IDEscolaASE)
                                    ' The key format IdTurma##IdEscola#IdNivel must match how
                                    ' IDTurmasEscola is built on matriculations, or no
                                    ' matriculation matches. Distinct ids are counted per class,
                                    ' so a matriculation in two classes counts twice.
                                    Dim TurmasSTRING As List(Of String) = Turmas.Select(Function(x) x.IdTurma & "##" & x.IdEscola & "#" & x.IdNivel).ToList
                                    For Each FiltroTurmaEscola In TurmasSTRING
                                        Dim matriculas = DadosTurmasDisciplinas.Matriculas.FindAll(Function(m) m.IDTurmasEscola = FiltroTurmaEscola)
                                        TotalGruposTenenteASE += matriculas.Select(Function(x) x.IdMatricula).Distinct.Count
                                    Next
                                Else
                                    'Ou então emparelhar turmas com matriculas para saber quantos Utentes
                                    Dim Matriculas = DadosTurmasDisciplinas.Matriculas.FindAll(Function(m) m.IdEscola = IDEscolaASE)
                                    'De todas as maticulas, tirar as que nao estão duplicadas (exemplo: Aluno esta num matricula Ensino articulado, damos desconto ao aluno que esta repetido) 
                                    Dim Matriculas2 = Matriculas.GroupBy(Function(y) y.IdTurma).Select(Function(x) x.First()).ToList
                                    TotalGruposTenenteASE += Matriculas2.Sum(Function(x) x.NumAlunosTurma)
                                End If
                            Next

                            ' An empty school list only records an error; the loops below then add
                            ' no rows and the check at the end compares zero with ValGeralEscola.
                            If TotalGruposASE = 0 Then
                                Dim ItemRet = New DTOErrosAnalitica
                                ItemRet.Descricao = "Não há escolas definidas no centro de custos para o ASE"
                                Me.ListaErrosAnalitica.Add(ItemRet)
                            End If

                            ' The running total is captured before adding rows, so the check below
                            ' measures only what this split added.
                            Dim TotalFuncAnteriorASE As Decimal = Nivel4.GetTotalFunc
                            For Each EscolaASE In ListaEscolas
                                Dim IDEscolaASE As Integer = EscolaASE.IdEscola
                                Dim TotalGruposAlunosEscola As Integer = 0

                                ' Second pass repeats the first pass's counting for one school,
                                ' giving the numerator of its share.
                                If Me._EscolaUsaAplicacaoAlunos Then
                                    Dim Turmas = DadosTurmasDisciplinas.ListaTurmas.FindAll(Function(t) t.IdEscola = IDEscolaASE)
                                    Dim TurmasSTRING As List(Of String) = Turmas.Select(Function(x) x.IdTurma & "##" & x.IdEscola & "#" & x.IdNivel).ToList
                                    For Each FiltroTurmaEscola In TurmasSTRING
                                        Dim matriculas = DadosTurmasDisciplinas.Matriculas.FindAll(Function(m) m.IDTurmasEscola = FiltroTurmaEscola)
                                        TotalGruposAlunosEscola += matriculas.Select(Function(x) x.IdMatricula).Distinct.Count
                                    Next
                                Else
                                    Dim Matriculas = DadosTurmasDisciplinas.Matriculas.FindAll(Function(m) m.IdEscola = IDEscolaASE)

                                    Dim MatriculasGroupBy = Matriculas.GroupBy(Function(x) x.IdTurma) _
                                                                      .Select(Function(y) y.First()).ToList()
                                    'Aqui já não há duplicados 1 Unico Utente com 2 Matriculas (IdMatricula diferentes)
                                    'somente casos de 1 unico Utente com uma Matricula em 2 turmas que são visualizadas como 1 unico GRUPO (Ex:Turmas de Infantário)


                                    'De todas as maticulas, tirar as que nao estão duplicadas (exemplo: Aluno esta num matricula Ensino articulado, damos desconto ao aluno que esta repetido)
                                    TotalGruposAlunosEscola = MatriculasGroupBy.Sum(Function(x) x.NumAlunosTurma)
                                End If

                                Dim PessoalPerAluno As Decimal = 0
                                ' Integer division with / yields a fraction, not a per-pupil
                                ' amount. Example: school 50 pupils of 200 total gives 0.25.
                                If (TotalGruposTenenteASE <> 0) Then PessoalPerAluno = ((TotalGruposAlunosEscola / TotalGruposTenenteASE))

                                Dim NovoPessoal As Decimal = 0
                                If (TotalGruposAlunosEscola <> 0) Then
                                    ' Per-pupil personnel cost of the school's share. With
                                    ' ValPessoal 1000 and the 0.25 share above, 250 goes to the
                                    ' school and NovoPessoal is 250 / 50 = 5. A school with no
                                    ' pupils keeps 0.
                                    NovoPessoal = PessoalPerAluno * ValPessoal / TotalGruposAlunosEscola
                                End If

                                Dim NivelMais4 = New Info4Nivel
                                ' Each cost is multiplied by the same share, so the shares over
                                ' all schools add back to the level-4 totals only when every pupil
                                ' in the denominator belongs to a listed school.
                                NivelMais4.Nivel4 = New DTOResumoAnalitica(EscolaASE.CentroCustos, Nivel4.Nivel3.ContaPOC, TotalGruposAlunosEscola, ValFuncionamento * PessoalPerAluno,
                                                                           ValCafetaria * PessoalPerAluno, ValGeralEscola * PessoalPerAluno, ValOutros * PessoalPerAluno, ValAlimentacao * PessoalPerAluno,
                                                                           ValPessoal * PessoalPerAluno, NovoPessoal, False, 0, IDEscolaASE, 4, _AnoLetivo)
                                Nivel4.ListaNiveis4.Add(NivelMais4)
                            Next

                            ' The difference from the figure captured before the split is compared
                            ' with ValGeralEscola after UtilService.Arredonda to 4 places. A
                            ' mismatch is recorded as an error and the rows are kept.
                            Dim TotalFuncionamentoASE As Decimal = Nivel4.GetTotalFunc - TotalFuncAnteriorASE

                            If (UtilService.Arredonda(TotalFuncionamentoASE, 4) <> UtilService.Arredonda(ValGeralEscola, 4)) Then
                                Dim ItemRet = New DTOErrosAnalitica
                                ItemRet.Descricao = "ASE - O total de funcionamento " & TotalFuncionamentoASE.ToString("0.0000") & " é diferente do total " & ValGeralEscola.ToString("0.0000") & " na analitica"
                                Me.ListaErrosAnalitica.Add(ItemRet)
                            End If
                        Else
                            '                CASO SEJA OUTRAS ATIVIDADES/ PROJECTOS

                            If Nivel1Info.CodigoConta = "96" Or Nivel1Info.CodigoConta = "99" Then
                                NovoIdNivel = regnivel4.IdNivel
                                DadosTurmasDisciplinas = Me.DadosTurmasDisc.GetTurmasDisciplinasAlunos_v2(NovoIdNivel, ContabilidadeAnaliticaService.TipoEnsino.Todos, False)
                            End If

                            ' With no loaded pupil data for other codes, DadosTurmasDisciplinas is
                            ' the fresh DTOTurmasDisciplinas from above. Media is personnel cost
                            ' per pupil and stays 0 when there are no pupils, which avoids
                            ' dividing by zero.
                            Dim NumAlunos = DadosTurmasDisciplinas.NumAlunos
                            Dim Media = 0D
                            If NumAlunos <> 0 Then Media = ValPessoal / NumAlunos
                            Dim LinhaN4 = New DTOResumoAnalitica(regnivel4.Descricao, regnivel4.CodigoConta, NumAlunos, ValFuncionamento, ValCafetaria, ValGeralEscola, ValOutros, ValAlimentacao, ValPessoal, Media, False, NovoIdNivel, NovoIdEscola, 4, _AnoLetivo)
                            Dim infoN4 = New Info4Nivel
                            infoN4.Nivel4 = LinhaN4
                            Nivel4.ListaNiveis4.Add(infoN4)
                        End If
                    Next
                    ' Totals must be recomputed after all level-4 rows are added and before the
                    ' wrapper is attached to its parent; the level-2 and level-1 calls below
                    ' follow the same order.
                    Nivel4.AtualizaTotaisLinhaPrincipal()
                    Nivel3.ListaNiveis3.Add(Nivel4)
                Next
                Nivel3.AtualizaTotaisLinhaPrincipal()
                Ret.ListaNiveis2.Add(Nivel3)
            Next

            Ret.AtualizaTotaisLinhaPrincipal()
            Return Ret
        End Function

        Private Function GetResumoApoioUtentesAtivadadesAuxiliares(ByVal Lista As List(Of DTOAnalitica.Linha)) As InfoLinhaPrincipal
            ' Support activities for users, auxiliary branch of the tree.
            Return GetResumoCodigoConta(Lista, "941")
        End Function

        Private Function GetResumoApoioUtentesAtivadadesApoioUtentes(ByVal Lista As List(Of DTOAnalitica.Linha)) As InfoLinhaPrincipal
            Return GetResumoCodigoConta(Lista, "942")
        End Function

        Private Function GetResumoASE(ByVal Lista As List(Of DTOAnalitica.Linha)) As InfoLinhaPrincipal
            ' Only this code takes the per-school ASE split in GetResumoCodigoConta.
            Return GetResumoCodigoConta(Lista, "95")

        End Function

        Private Function GetResumoProjectosOutraAtividades(ByVal Lista As List(Of DTOAnalitica.Linha)) As InfoLinhaPrincipal
            Return GetResumoCodigoConta(Lista, "96")
        End Function


        Private Function GetResumoCustosNaoImputados(ByVal Lista As List(Of DTOAnalitica.Linha)) As InfoLinhaPrincipal
            ' Account 99 uses the same single-row path as 96.
            Return GetResumoCodigoConta(Lista, "99")
        End Function


        ''' <summary>
        ''' Returns one digit, as a string, from specific class-9 codes, or "" for null,
        ''' non-numeric, codes not starting with 9, 95 codes and unlisted prefixes. Checks run in
        ''' order and the first match wins.
        ''' </summary>
        Private Function GetCodNivelCodigoConta(ByVal CodigoConta9 As String) As String
            If CodigoConta9 Is Nothing Then Return ""
            If Not CodigoConta9.StartsWith("9") Then Return ""
            If Not IsNumeric(CodigoConta9) Then Return ""

            ' For 911 to 915 the returned digit is the prefix's own third digit, for example
            ' "9134" gives "3".
            If CodigoConta9.Length >= 3 AndAlso Lists.IsIn(Left(CodigoConta9, 3), "911", "912", "913", "914", "915") Then
                Dim nallIdx = 2 ' last idx = 2
                Return CodigoConta9(nallIdx)
            End If
            ' For these five-digit prefixes the sixth digit is returned, so at least six
            ' characters are required; "941023" gives "3", while "94102" alone falls through to
            ' "".
            If CodigoConta9.Length >= 6 AndAlso Lists.IsIn(Left(CodigoConta9, 5), "94101", "94102", "94103", "94104", "94105", "94106", "94199") Then
                Dim nallIdx = 5 ' last idx = 5
                Return CodigoConta9(nallIdx)
            End If
            If CodigoConta9.Length >= 6 AndAlso Lists.IsIn(Left(CodigoConta9, 5), "94201", "94202", "94203", "94204", "94205", "94206", "94207", "94208", "94209", "94210", "94211", "94299") Then
                Dim nallIdx = 5 ' last idx = 5
                Return CodigoConta9(nallIdx)
            End If
            ' Any code starting with 95 returns "" before the later checks run.
            If CodigoConta9.StartsWith("95") AndAlso CodigoConta9.Length >= 2 Then Return ""
            ' Only 9912 under account 99 is handled, returning the fifth digit: "99127" gives "7".
            If CodigoConta9.StartsWith("9912") AndAlso CodigoConta9.Length >= 5 Then
                Dim nallIdx = 4 ' last idx = 4
                Return CodigoConta9(nallIdx)
            End If
            If CodigoConta9.Length >= 6 AndAlso Lists.IsIn(Left(CodigoConta9, 5), "96101", "96102", "96103", "96104", "96105", "96106", "96107", "96108", "96109", "96199") Then
                Dim nallIdx = 5 ' last idx = 5
                Return CodigoConta9(nallIdx)
            End If

            Return ""
        End Function

    End Class
End Namespace
