' Holds one enrolment record: ids for turma, matrícula, aluno, escola, nível, ano escolar and
' disciplina, class name and size, and a TipoEnsino value from ContabilidadeAnaliticaService.
Imports ContabilidadeDAL.DAL


Namespace DALDTOs
Public Class DTOMatricula

    Public Property IdTurma() As Integer
    Public Property IdMatricula() As Integer
    Public Property IdAluno() As Integer
    Public Property IdEscola() As Integer
    Public Property IdNivel() As Integer
    Public Property IdAnoEscolar() As Integer
    Public Property IdDisciplina() As Integer
    Public Property NomeDisciplina() As String
    Public Property OutrosNaoEspecificados() As Boolean



    Public Property NomeTurma() As String
    Public Property TipoEnsino() As ContabilidadeAnaliticaService.TipoEnsino

    Public Property NumAlunosTurma() As Integer
    Public Property NumAlunosTurmaAtribuido() As Boolean

    ''' <summary>
    ''' Returns the same stored value as the TipoEnsino property.
    ''' </summary>
    Public Function GetTipoEnsino() As ContabilidadeAnaliticaService.TipoEnsino
        Return TipoEnsino
    End Function

End Class

End Namespace
