' Describes one class linked to its disciplines, school, level and school year. It converts lists
' of these into a combined DTOTurmasDisciplinas, and each item into one DTOMatricula per
' discipline. It also builds a display name and a DataTable for Excel export. ToDTOturmaDisciplina
' calls ToListaDTOMatricula on each item, so every conversion needs Turma and LstDisciplinhas to
' be set. The import brings in ContabilidadeAnaliticaService, which translates the teaching type.
Imports ContabilidadeDAL.DAL

Namespace DALDTOs
    Public Class DTORelacaoTurmasDisciplinas
        Public Sub New(Pk As Integer, IdNivel As Integer, IdEscola As Integer, TipoEns As String, NumAlunos As Integer, Turma As DTOTurmas, LstDisciplinhas As List(Of DTODisciplina), Ativo As Boolean, AnoLetivo As Integer, NomeNivelEnsino As String, NomeEscola As String, NomeAnoEscolar As String)
            Me.Pk = Pk
            Me.IdNivel = IdNivel
            Me.IdEscola = IdEscola
            Me.TipoEns = TipoEns
            Me.NumAlunos = NumAlunos
            Me.Turma = Turma
            Me.LstDisciplinhas = LstDisciplinhas
            Me.Ativo = Ativo
            Me.AnoLetivo = AnoLetivo
            Me.NomeEscola = NomeEscola
            Me.NomeNivelEnsino = NomeNivelEnsino
            Me.NomeAnoEscolar = NomeAnoEscolar
        End Sub
        Public Property Pk As Integer
        Public Property IdNivel As Integer
        Public Property IdEscola As Integer
        Public Property TipoEns As String
        Public Property NumAlunos As Integer
        Public Property Turma As DTOTurmas
        Public Property LstDisciplinhas As List(Of DTODisciplina)
        Public Property Ativo As Boolean
        Public Property AnoLetivo As Integer
        Public Property NomeNivelEnsino As String
        Public Property NomeEscola As String
        Public Property NomeAnoEscolar As String

        ''' <summary>
        ''' Merges several class records into one. Disciplines are deduplicated by IdDisciplina, and
        ''' the first occurrence wins. For example, items with disciplines {1,2} and {2,3} give
        ''' 1,2,3, and discipline 2 is taken from the first item. Classes are kept one per item with
        ''' no deduplication. Student counts are summed, so 20 and 25 give 45. An empty input gives
        ''' empty lists and 0.
        ''' </summary>
        Public Shared Function ToDTOturmaDisciplina(Lst As List(Of DTORelacaoTurmasDisciplinas)) As DTOTurmasDisciplinas

            Dim retorno As New DTOTurmasDisciplinas
            'preencher 80% já
            retorno.ListaDisciplinas = Lst.SelectMany(Function(x) x.LstDisciplinhas).GroupBy(Function(x) x.IdDisciplina).Select(Function(y) y.First).ToList
            retorno.ListaTurmas = Lst.Select(Function(x) x.Turma).ToList
            retorno.NumAlunos = Lst.Sum(Function(x) x.NumAlunos)

            'falta preencher a matricula, foi resolvido assim por estar direto na BLL de Contabilidade Analitica
            'poderá ser pedido uma atualização futuramente caso se queira ter uma BLL global
            retorno.Matriculas = New List(Of DTOMatricula)
            ' Enrolments are appended in input order, with each item's disciplines kept together.
            For Each item As DTORelacaoTurmasDisciplinas In Lst
                retorno.Matriculas.AddRange(item.ToListaDTOMatricula)
            Next
            Return retorno
        End Function

        ''' <summary>
        ''' Builds one placeholder enrolment per discipline for this class. Student and enrolment
        ''' ids stay 0 because no specific student is involved. The class id comes from Pk. An empty
        ''' discipline list gives an empty result.
        ''' </summary>
        Public Function ToListaDTOMatricula() As List(Of DTOMatricula)
            Dim retorno As New List(Of DTOMatricula)

            For Each item As DTODisciplina In Me.LstDisciplinhas
                Dim m As New DTOMatricula
                m.IdAluno = 0
                m.IdAnoEscolar = Me.Turma.IdAnoEscolar
                m.IdEscola = Me.IdEscola
                m.IdMatricula = 0
                m.IdNivel = Me.IdNivel
                m.IdTurma = Me.Pk
                m.IdDisciplina = item.IdDisciplina
                m.NomeDisciplina = item.NomeDisciplina
                m.NomeTurma = Me.Turma.NomeTurma
                ' The stored teaching type code is turned into its description by the service, not
                ' copied as is.
                m.TipoEnsino = ContabilidadeAnaliticaService.GetTipoEnsinoDescricao(Me.TipoEns)
                m.NumAlunosTurma = Me.NumAlunos
                ' Marks that NumAlunosTurma was filled from the class record.
                m.NumAlunosTurmaAtribuido = True
                retorno.Add(m)
            Next
            Return retorno
        End Function

        ''' <summary>
        ''' Prefixes the class name with the school year and an ordinal sign. An empty year gives
        ''' just the name, so "" and "A" give "A". In VB a Nothing year compares equal to "", so it
        ''' behaves the same way.
        ''' </summary>
        Public Function DaNomeTurmaComAno() As String
            Dim str As String = NomeAnoEscolar 'ex '2'
            If NomeAnoEscolar <> "" Then str &= "º " 'ex '2º '
            str &= Turma.NomeTurma ' ex '2ºA '
            Return str
        End Function

        ''' <summary>
        ''' Every column is typed String, so the numeric count values passed to Rows.Add are
        ''' converted to text. The order of the Rows.Add arguments must match the order in which the
        ''' columns are added.
        ''' </summary>
        Public Shared Function ToDataTableExcel(Lista As List(Of DTORelacaoTurmasDisciplinas)) As DataTable
            Dim retorno As New DataTable
            retorno.Columns.Add("Nivel", GetType(String))
            retorno.Columns.Add("Escola", GetType(String))
            retorno.Columns.Add("Tipologia", GetType(String))
            retorno.Columns.Add("Turma", GetType(String))
            retorno.Columns.Add("Nº Alunos", GetType(String))
            retorno.Columns.Add("Nº Disciplinas", GetType(String))
            retorno.Columns.Add("Disciplinas", GetType(String))
            retorno.Columns.Add("Ativo", GetType(String))
            retorno.AcceptChanges()

            For Each item In Lista
                Dim Activo As String = If(item.Ativo, "Sim", "Não")

                ' Discipline names are joined with "; ", so two disciplines give "Name1; Name2".
                ' An empty list gives an empty string and a count of 0.
                Dim ListaTurma As List(Of String) = item.LstDisciplinhas.Select(Function(x) x.NomeDisciplina).ToList
                Dim ListaTurmaS As String = String.Join("; ", ListaTurma)

                retorno.Rows.Add(item.NomeNivelEnsino, item.NomeEscola, item.TipoEns, item.DaNomeTurmaComAno, item.NumAlunos, item.LstDisciplinhas.Count, ListaTurmaS, Activo)
            Next
            ' Marks all added rows as unchanged before the table is returned.
            retorno.AcceptChanges()
            Return retorno
        End Function

    End Class
End Namespace
