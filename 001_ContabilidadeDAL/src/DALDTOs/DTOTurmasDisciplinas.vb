' Builds summaries of classes, subjects and student counts from a pool of enrollment records held
' in the Matriculas property. Each query method filters that pool into a fresh
' DTOTurmasDisciplinas. It keeps the first enrollment of each IdTurma as the class representative,
' then, within each class, the first enrollment of each IdDisciplina as one subject entry tagged
' with that class. NumAlunos is then either the sum of the per-class counts carried by the
' representatives or the number of distinct enrollment ids, chosen by a flag on the first filtered
' enrollment. The _v2 methods reuse those results and recount students class by class. The source
' instance must have Matriculas filled before any query is called.
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DAL.ContabilidadeAnaliticaService

Namespace DALDTOs
    Public Class DTOTurmasDisciplinas
        ''' <summary>
        ''' Starts with zero students and empty lists so the query methods can add to ListaTurmas
        ''' and ListaDisciplinas without null checks; Horas keeps its default of 0.
        ''' </summary>
        Public Sub New()
            NumAlunos = 0
            ListaDisciplinas = New List(Of DTODisciplina)
            ListaTurmas = New List(Of DTOTurmas)
            Matriculas = New List(Of DTOMatricula)
        End Sub

        ''' <summary>
        ''' Restricts the summary to the classes in LstTurmas, matching on IdTurma only, plus the
        ''' given school and level. Unlike two of the overloads below, TipoEnsino.Nenhum is not
        ''' returned early and is used as an ordinary filter value. An empty LstTurmas yields no
        ''' enrollments and NumAlunos 0.
        ''' </summary>
        Public Function GetDisciplinasTurmasAlunos(ByVal IdEscola As Integer, ByVal IdNivel As Integer, ByVal LstTurmas As List(Of DTOTurmas), ByVal TipoEnsino As TipoEnsino, ByVal AgrupaDisciplinasPorId As Boolean) As DTOTurmasDisciplinas
            Dim Dto As New DTOTurmasDisciplinas
            ' Only the ids of the passed classes are used; their school and level fields play no
            ' part, as IdEscola and IdNivel come from the parameters.
            Dim LstIdTurmas = LstTurmas.Select(Function(x) x.IdTurma).Distinct.ToList

            If TipoEnsino = TipoEnsino.Todos Then
                Dto.Matriculas = Matriculas.FindAll(Function(x) x.IdEscola = IdEscola And x.IdNivel = IdNivel And LstIdTurmas.Contains(x.IdTurma))
            Else
                Dto.Matriculas = Matriculas.FindAll(Function(x) x.IdEscola = IdEscola And x.IdNivel = IdNivel And LstIdTurmas.Contains(x.IdTurma) And x.GetTipoEnsino = TipoEnsino)
            End If

            ' Group By IdTurma followed by First keeps one enrollment per class, the first in list
            ' order, so the name, school year and TipoEnsino of each new DTOTurmas are taken from
            ' that enrollment.
            Dim LstMatriculasTurma = (From x In Dto.Matriculas
                                      Select Matricula = x
                                      Group By Matricula.IdTurma
                                      Into ListaMatriculas = Group
                                      Select ListaMatriculas.First).ToList

            For Each Matricula In LstMatriculasTurma
                Dim IdTurma = Matricula.IdTurma
                ' The first argument is 0 for every class built here; the level is the IdNivel
                ' parameter, which matches the enrollment level because of the filter above.
                Dim Turma As New DTOTurmas(0, Matricula.IdTurma, Matricula.IdEscola, Matricula.IdAnoEscolar, Matricula.NomeTurma, IdNivel)
                Turma.TipoEnsino = Matricula.TipoEnsino
                Dto.ListaTurmas.Add(Turma)

                ' Within one class, grouping by IdDisciplina keeps a single enrollment per
                ' subject, so a subject taken by 30 students in class 5 yields one entry, not 30.
                Dim LstMatriculasDisciplina = (From x In Dto.Matriculas Where x.IdTurma = IdTurma
                                               Select MatriculaTurma = x Group By MatriculaTurma.IdDisciplina
                                               Into ListaMatriculas = Group
                                               Select ListaMatriculas.First).ToList

                For Each MatriculaD In LstMatriculasDisciplina
                    Dim Disciplina As New DTODisciplina(0, MatriculaD.IdDisciplina, MatriculaD.IdEscola, MatriculaD.NomeDisciplina)
                    ' Because each subject is tagged with its class, the same IdDisciplina taught
                    ' in classes 5 and 6 appears twice in ListaDisciplinas unless the optional
                    ' grouping below runs.
                    Disciplina.IdTurma = Matricula.IdTurma
                    Dto.ListaDisciplinas.Add(Disciplina)
                Next
            Next

            ' Only the first filtered enrollment's NumAlunosTurmaAtribuido decides the rule. If
            ' set, the representatives' counts are summed, so classes with NumAlunosTurma 20 and
            ' 25 give 45. Otherwise distinct IdMatricula values are counted, so ids 1, 1 and 2
            ' give 2. The Count check avoids indexing an empty list.
            If Dto.Matriculas.Count > 0 AndAlso Dto.Matriculas(0).NumAlunosTurmaAtribuido Then
                Dto.NumAlunos = LstMatriculasTurma.Sum(Function(x) x.NumAlunosTurma)
            Else
                Dto.NumAlunos = Dto.Matriculas.Select(Function(x) x.IdMatricula).Distinct.Count
            End If

            If AgrupaDisciplinasPorId Then
                ' Keeps the first subject entry per IdDisciplina, so the surviving entry's IdTurma
                ' is that of the earliest class in which the subject was found.
                Dto.ListaDisciplinas = (From x In Dto.ListaDisciplinas Select Disciplina = x Group By Disciplina.IdDisciplina
                             Into ListaDisciplinas = Group
                             Select ListaDisciplinas.First).ToList
            End If
            Return Dto
        End Function

        ''' <summary>
        ''' Same pipeline for every class of one school and level. TipoEnsino.Nenhum returns an
        ''' empty summary with NumAlunos 0 before any filtering.
        ''' </summary>
        Public Function GetTurmasDisciplinasAlunos(ByVal IdEscola As Integer, ByVal IdNivel As Integer, ByVal TipoEnsino As TipoEnsino, ByVal AgrupaDisciplinasPorId As Boolean) As DTOTurmasDisciplinas
            Dim Dto As New DTOTurmasDisciplinas
            If TipoEnsino = TipoEnsino.Nenhum Then
                Return Dto
            End If

            If TipoEnsino = TipoEnsino.Todos Then
                Dto.Matriculas = Matriculas.FindAll(Function(x) x.IdEscola = IdEscola And x.IdNivel = IdNivel)
            Else
                Dto.Matriculas = Matriculas.FindAll(Function(x) x.IdEscola = IdEscola And x.IdNivel = IdNivel And x.GetTipoEnsino = TipoEnsino)
            End If

            Dim LstMatriculasTurma = (From x In Dto.Matriculas Select Matricula = x Group By Matricula.IdTurma
                                      Into ListaMatriculas = Group
                                      Select ListaMatriculas.First).ToList

            For Each Matricula In LstMatriculasTurma
                Dim IdTurma = Matricula.IdTurma
                Dim Turma As New DTOTurmas(0, Matricula.IdTurma, Matricula.IdEscola, Matricula.IdAnoEscolar, Matricula.NomeTurma, IdNivel)
                Turma.TipoEnsino = Matricula.TipoEnsino
                Dto.ListaTurmas.Add(Turma)

                Dim LstMatriculasDisciplina = (From x In Dto.Matriculas Where x.IdTurma = IdTurma _
                                               Select MatriculaTurma = x Group By MatriculaTurma.IdDisciplina _
                                               Into ListaMatriculas = Group _
                                               Select ListaMatriculas.First).ToList

                For Each MatriculaD In LstMatriculasDisciplina
                    Dim Disciplina As New DTODisciplina(0, MatriculaD.IdDisciplina, MatriculaD.IdEscola, MatriculaD.NomeDisciplina)
                    Disciplina.IdTurma = Matricula.IdTurma

                    Dto.ListaDisciplinas.Add(Disciplina)
                Next
            Next

            If AgrupaDisciplinasPorId Then
                Dto.ListaDisciplinas = (From x In Dto.ListaDisciplinas Select Disciplina = x Group By Disciplina.IdDisciplina
                             Into ListaDisciplinas = Group
                             Select ListaDisciplinas.First).ToList
            End If

            ' Runs after the subject grouping, which does not change the enrollments used for the
            ' count.
            If Dto.Matriculas.Count > 0 AndAlso Dto.Matriculas(0).NumAlunosTurmaAtribuido Then
                Dto.NumAlunos = LstMatriculasTurma.Sum(Function(x) x.NumAlunosTurma)
            Else
                Dto.NumAlunos = Dto.Matriculas.Select(Function(x) x.IdMatricula).Distinct.Count
            End If

            Return Dto
        End Function
        ''' <summary>
        ''' When per-class counts are not assigned, recounts students class by class: each class
        ''' contributes its own number of distinct enrollment ids, and the totals are added. An
        ''' enrollment id present in two classes is therefore counted twice here, where the base
        ''' overload counts it once.
        ''' </summary>
        Public Function GetTurmasDisciplinasAlunos_v2(ByVal IdEscola As Integer, ByVal IdNivel As Integer, ByVal TipoEnsino As TipoEnsino, ByVal AgrupaDisciplinasPorId As Boolean) As DTOTurmasDisciplinas
            Dim Dto = GetTurmasDisciplinasAlunos(IdEscola, IdNivel, TipoEnsino, AgrupaDisciplinasPorId)
            ' When per-class counts are assigned, the base result is already a sum of those counts
            ' and is returned unchanged.
            If Dto.Matriculas.Count > 0 AndAlso Dto.Matriculas(0).NumAlunosTurmaAtribuido Then
                Return Dto
            End If
            ' The key joins class, school and level, so IdTurma 5, IdEscola 2 and IdNivel 3 give
            ' "5##2#3". The filter below builds the same string from each enrollment so the two
            ' can be compared.
            Dim LstIdTurmas = Dto.ListaTurmas.Select(Function(x) x.IdTurma & "##" & x.IdEscola & "#" & x.IdNivel).ToList()
            Dim NumAlunos As Integer = 0
            For Each sIdTurma In LstIdTurmas
                ' Copies the loop variable into a local before the lambda below captures it.
                Dim TmpIdTurma = sIdTurma
                Dim TmpLstMatriculas = Dto.Matriculas.FindAll(Function(x) x.IdTurma & "##" & x.IdEscola & "#" & x.IdNivel = TmpIdTurma)
                NumAlunos += TmpLstMatriculas.Select(Function(x) x.IdMatricula).Distinct.Count
            Next
            Dto.NumAlunos = NumAlunos
            Return Dto
        End Function
        ''' <summary>
        ''' Same pipeline as the school-level overload but without a school filter, and Nenhum is
        ''' not returned early. Classes are still grouped by IdTurma only, so enrollments from
        ''' different schools that share an IdTurma fall into one class entry whose school is that
        ''' of the first such enrollment.
        ''' </summary>
        Public Function GetTurmasDisciplinasAlunos(ByVal IdNivel As Integer, ByVal TipoEnsino As TipoEnsino, ByVal AgrupaDisciplinasPorId As Boolean) As DTOTurmasDisciplinas
            Dim Dto As New DTOTurmasDisciplinas
            If TipoEnsino = TipoEnsino.Todos Then
                Dto.Matriculas = Matriculas.FindAll(Function(x) x.IdNivel = IdNivel)
            Else
                Dto.Matriculas = Matriculas.FindAll(Function(x) x.IdNivel = IdNivel And x.GetTipoEnsino = TipoEnsino)
            End If

            Dim LstMatriculasTurma = (From x In Dto.Matriculas Select Matricula = x Group By Matricula.IdTurma
                                      Into ListaMatriculas = Group
                                      Select ListaMatriculas.First).ToList

            For Each Matricula In LstMatriculasTurma
                Dim IdTurma = Matricula.IdTurma
                Dim Turma As New DTOTurmas(0, Matricula.IdTurma, Matricula.IdEscola, Matricula.IdAnoEscolar, Matricula.NomeTurma, IdNivel)
                Turma.TipoEnsino = Matricula.TipoEnsino
                Dto.ListaTurmas.Add(Turma)

                Dim LstMatriculasDisciplina = (From x In Dto.Matriculas Where x.IdTurma = IdTurma _
                                               Select MatriculaTurma = x Group By MatriculaTurma.IdDisciplina _
                                               Into ListaMatriculas = Group _
                                               Select ListaMatriculas.First).ToList

                For Each MatriculaD In LstMatriculasDisciplina
                    Dim Disciplina As New DTODisciplina(0, MatriculaD.IdDisciplina, MatriculaD.IdEscola, MatriculaD.NomeDisciplina)
                    Disciplina.IdTurma = Matricula.IdTurma

                    Dto.ListaDisciplinas.Add(Disciplina)
                Next
            Next

            If Dto.Matriculas.Count > 0 AndAlso Dto.Matriculas(0).NumAlunosTurmaAtribuido Then
                Dto.NumAlunos = LstMatriculasTurma.Sum(Function(x) x.NumAlunosTurma)
            Else
                Dto.NumAlunos = Dto.Matriculas.Select(Function(x) x.IdMatricula).Distinct.Count
            End If

            If AgrupaDisciplinasPorId Then
                Dto.ListaDisciplinas = (From x In Dto.ListaDisciplinas Select Disciplina = x Group By Disciplina.IdDisciplina
                             Into ListaDisciplinas = Group
                             Select ListaDisciplinas.First).ToList
            End If

            Return Dto
        End Function

        ''' <summary>
        ''' Per-class recount for the level-only overload. Because the key includes IdEscola,
        ''' enrollments from another school that share a class entry's IdTurma do not match that
        ''' entry's key and are not counted for it.
        ''' </summary>
        Public Function GetTurmasDisciplinasAlunos_v2(ByVal IdNivel As Integer, ByVal TipoEnsino As TipoEnsino, ByVal AgrupaDisciplinasPorId As Boolean) As DTOTurmasDisciplinas
            Dim Dto = GetTurmasDisciplinasAlunos(IdNivel, TipoEnsino, AgrupaDisciplinasPorId)
            If Dto.Matriculas.Count > 0 AndAlso Dto.Matriculas(0).NumAlunosTurmaAtribuido Then
                Return Dto
            End If
            Dim LstIdTurmas = Dto.ListaTurmas.Select(Function(x) x.IdTurma & "##" & x.IdEscola & "#" & x.IdNivel).ToList()
            Dim NumAlunos As Integer = 0
            For Each sIdTurma In LstIdTurmas
                Dim TmpIdTurma = sIdTurma
                Dim TmpLstMatriculas = Dto.Matriculas.FindAll(Function(x) x.IdTurma & "##" & x.IdEscola & "#" & x.IdNivel = TmpIdTurma)
                NumAlunos += TmpLstMatriculas.Select(Function(x) x.IdMatricula).Distinct.Count
            Next
            Dto.NumAlunos = NumAlunos
            Return Dto
        End Function
        ''' <summary>
        ''' Retorna um resumo com alunos, disciplinas e turmas para os dados selecionados
        ''' </summary>
        Public Function GetTurmasDisciplinasAlunos(ByVal TipoEnsino As TipoEnsino, ByVal AgrupaDisciplinasPorId As Boolean) As DTOTurmasDisciplinas
            Dim Dto As New DTOTurmasDisciplinas

            If TipoEnsino = TipoEnsino.Todos Then
                Dto.Matriculas = Matriculas
            Else
                Dto.Matriculas = Matriculas.FindAll(Function(x) x.GetTipoEnsino = TipoEnsino)
            End If

            Dim LstMatriculasTurma = (From x In Dto.Matriculas Select Matricula = x Group By Matricula.IdTurma
                                      Into ListaMatriculas = Group
                                      Select ListaMatriculas.First).ToList

            For Each Matricula In LstMatriculasTurma
                Dim IdTurma = Matricula.IdTurma
                Dim Turma As New DTOTurmas(0, Matricula.IdTurma, Matricula.IdEscola, Matricula.IdAnoEscolar, Matricula.NomeTurma, Matricula.IdNivel)
                Turma.TipoEnsino = Matricula.TipoEnsino
                Dto.ListaTurmas.Add(Turma)

                Dim LstMatriculasDisciplina = (From x In Dto.Matriculas Where x.IdTurma = IdTurma _
                                               Select MatriculaTurma = x Group By MatriculaTurma.IdDisciplina _
                                               Into ListaMatriculas = Group _
                                               Select ListaMatriculas.First).ToList

                For Each MatriculaD In LstMatriculasDisciplina
                    Dim Disciplina As New DTODisciplina(0, MatriculaD.IdDisciplina, MatriculaD.IdEscola, MatriculaD.NomeDisciplina)
                    Disciplina.IdTurma = Matricula.IdTurma

                    Dto.ListaDisciplinas.Add(Disciplina)
                Next
            Next

            If Dto.Matriculas.Count > 0 AndAlso Dto.Matriculas(0).NumAlunosTurmaAtribuido Then
                Dto.NumAlunos = LstMatriculasTurma.Sum(Function(x) x.NumAlunosTurma)
            Else
                Dto.NumAlunos = Dto.Matriculas.Select(Function(x) x.IdMatricula).Distinct.Count
            End If

            If AgrupaDisciplinasPorId Then
                Dto.ListaDisciplinas = (From x In Dto.ListaDisciplinas Select Disciplina = x Group By Disciplina.IdDisciplina _
                             Into ListaDisciplinas = Group _
                             Select ListaDisciplinas.First).ToList
            End If

            Return Dto
        End Function

        ''' <summary>
        ''' Retorna um resumo com alunos, disciplinas e turmas para os dados selecionados.
        ''' </summary>
        ''' <param name="IgnorarIdEscolaSeForZero">Ignora o filtro por escola</param>
        ''' <param name="IgnorarIdNivelSeForZero">Ignora o filtro por nível</param>
        Public Function GetTurmasDisciplinasAlunos(ByVal IdEscola As Integer, ByVal IdNivel As Integer, ByVal TipoEnsino As ContabilidadeAnaliticaService.TipoEnsino, ByVal AgrupaDisciplinasPorId As Boolean, ByVal IgnorarIdEscolaSeForZero As Boolean, ByVal IgnorarIdNivelSeForZero As Boolean) As DTOTurmasDisciplinas
            Dim Dto As New DTOTurmasDisciplinas
            ' Se não tem tipo de ensino, não precisa retornar possíveis disciplinas
            If TipoEnsino = TipoEnsino.Nenhum Then
                Return Dto
            End If

            If TipoEnsino = TipoEnsino.Todos Then
                ' Starts from the source list itself. Each filter that runs replaces it with a new
                ' list, and the level filter works on the school-filtered result, so the two
                ' narrow cumulatively. With both flags True the source list is returned as is.
                Dto.Matriculas = Matriculas
                If Not IgnorarIdEscolaSeForZero Then Dto.Matriculas = Matriculas.FindAll(Function(x) x.IdEscola = IdEscola)
                If Not IgnorarIdNivelSeForZero Then Dto.Matriculas = Dto.Matriculas.FindAll(Function(x) x.IdNivel = IdNivel)
            Else
                ' Teaching type is filtered first, then school and level are applied in turn to
                ' that narrowed list.
                Dto.Matriculas = Matriculas.FindAll(Function(x) x.GetTipoEnsino = TipoEnsino)
                If Not IgnorarIdEscolaSeForZero Then Dto.Matriculas = Dto.Matriculas.FindAll(Function(x) x.IdEscola = IdEscola)
                If Not IgnorarIdNivelSeForZero Then Dto.Matriculas = Dto.Matriculas.FindAll(Function(x) x.IdNivel = IdNivel)
            End If
            Dim LstMatriculasTurma = (From x In Dto.Matriculas Select Matricula = x Group By Matricula.IdTurma _
                                      Into ListaMatriculas = Group _
                                      Select ListaMatriculas.First).ToList

            For Each Matricula In LstMatriculasTurma
                Dim IdTurma = Matricula.IdTurma
                ' The level comes from the representative enrollment, since the level filter may
                ' have been skipped and the parameter may not describe the class.
                Dim Turma As New DTOTurmas(0, Matricula.IdTurma, Matricula.IdEscola, Matricula.IdAnoEscolar, Matricula.NomeTurma, Matricula.IdNivel)
                Turma.TipoEnsino = Matricula.TipoEnsino
                Dto.ListaTurmas.Add(Turma)

                Dim LstMatriculasDisciplina = (From x In Dto.Matriculas Where x.IdTurma = IdTurma _
                                               Select MatriculaTurma = x Group By MatriculaTurma.IdDisciplina _
                                               Into ListaMatriculas = Group _
                                               Select ListaMatriculas.First).ToList

                For Each MatriculaD In LstMatriculasDisciplina
                    Dim Disciplina As New DTODisciplina(0, MatriculaD.IdDisciplina, MatriculaD.IdEscola, MatriculaD.NomeDisciplina)
                    Disciplina.IdTurma = Matricula.IdTurma

                    Dto.ListaDisciplinas.Add(Disciplina)
                Next
            Next

            If AgrupaDisciplinasPorId Then
                Dto.ListaDisciplinas = (From x In Dto.ListaDisciplinas Select Disciplina = x Group By Disciplina.IdDisciplina _
                             Into ListaDisciplinas = Group _
                             Select ListaDisciplinas.First).ToList
            End If

            If Dto.Matriculas.Count > 0 AndAlso Dto.Matriculas(0).NumAlunosTurmaAtribuido Then
                Dto.NumAlunos = LstMatriculasTurma.Sum(Function(x) x.NumAlunosTurma)
            Else
                Dto.NumAlunos = Dto.Matriculas.Select(Function(x) x.IdMatricula).Distinct.Count
            End If

            Return Dto
        End Function

        ''' <summary>
        ''' Delegates to the service's shared lookup, so callers holding only this DTO can turn a
        ''' description into a TipoEnsino.
        ''' </summary>
        Public Function GetTipoEnsinoDescricao(ByVal DescricaoTipoEnsino As String) As ContabilidadeAnaliticaService.TipoEnsino
            Return ContabilidadeAnaliticaService.GetTipoEnsinoDescricao(DescricaoTipoEnsino)
        End Function
        ''' <summary>
        ''' Holds either a sum of per-class counts or a count of distinct enrollment ids, as decided
        ''' in each query method.
        ''' </summary>
        Public Property NumAlunos As Integer
        ''' <summary>
        ''' Contains one entry per class and subject pair, or one per subject when grouping by
        ''' IdDisciplina was requested.
        ''' </summary>
        Public Property ListaDisciplinas As List(Of DTODisciplina)
        ''' <summary>
        ''' Gets one entry per distinct IdTurma in the filtered enrollments.
        ''' </summary>
        Public Property ListaTurmas As List(Of DTOTurmas)
        ''' <summary>
        ''' Serves as the source pool for every query method. Each result also stores its filtered
        ''' enrollments here, so a result can itself act as a source for further queries.
        ''' </summary>
        Public Property Matriculas As List(Of DTOMatricula)
        ''' <summary>
        ''' Not read or set by any method in this class.
        ''' </summary>
        Public Property Horas As Double
    End Class

End Namespace
