' Holds a subject tied to a school. It can clone itself through the imported DeepClone extension
' and can build INSERT text that records the subject in D_POCECargaHorariaPessoalDisciplinas.
Imports MilaLia.Core.Extensions

Namespace DALDTOs
Public Class DTODisciplina

    Public Property IdDisciplina As Integer
    Public Property NomeDisciplina As String
    Public Property IdTurma As Integer
    Public Property IdEscola As Integer
    Public Property PkTabela As Integer

    ''' <summary>
    ''' The constructor does not set IdTurma, so it stays 0 until assigned.
    ''' </summary>
    Public Sub New(ByVal PkTabela As Integer, ByVal IdDisciplina As Integer, ByVal IdEscola As Integer, ByVal Disciplina As String)
        Me.PkTabela = PkTabela
        Me.IdDisciplina = IdDisciplina
        Me.IdEscola = IdEscola
        Me.NomeDisciplina = Disciplina
    End Sub

    Public Function Clonar() As DTODisciplina
        Return Me.DeepClone()
    End Function

    Public Function GetInsertSQL_CargaHoraria(FKCargaHorariaPessoal As Integer,
                                              FKCargaHorariaPessoalValores As Integer,
                                              UtilizadorLog As String) As String
        ' {5} is used twice so that CreatedBy and ModifiedBy get the same user. Both timestamps
        ' come from the database server's GETDATE().
        Dim sql As String = "INSERT INTO [dbo].[D_POCECargaHorariaPessoalDisciplinas] " &
                            "(FK_CargaHorariaPessoal,FK_CargaHorariaPessoalValores,IdDisciplina,Disciplina,IdEscola," &
                            "CreatedOn,CreatedBy,ModifiedOn,ModifiedBy) " &
                            "VALUES ({0},{1},{2},'{3}',{4},GETDATE(),'{5}',GETDATE(),'{5}')"

        ' Only the two text values go through EscapeToSql and are quoted. The three Integer keys
        ' are inserted without quotes in placeholder order.
        sql = sql.FormatWith(FKCargaHorariaPessoal, FKCargaHorariaPessoalValores,
                             IdDisciplina, NomeDisciplina.EscapeToSql, IdEscola, UtilizadorLog.EscapeToSql)

        Return sql
    End Function

End Class
End Namespace
