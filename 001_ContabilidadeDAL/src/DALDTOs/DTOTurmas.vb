' Describes a turma by its school, school year and level, and builds SQL INSERT statements that
' link it to an analytic record or a staff workload record. The constructor does not set
' TipoEnsino, so it stays at its default until a caller assigns it. Both builders format values
' straight into the statement text and pass only the turma name and user through EscapeToSql.
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core.Extensions
Namespace DALDTOs
    Public Class DTOTurmas

#Region "Propriedades"
        Public Property IdTurma As Integer
        Public Property NomeTurma As String
        Public Property IdAnoEscolar As Integer
        Public Property IdEscola As Integer
        Public Property IdNivel As Integer
        Public Property PkTabela As Integer
        Public Property TipoEnsino As ContabilidadeAnaliticaService.TipoEnsino
#End Region

        Sub New(PkTabela As Integer, IdTurma As Integer, IdEscola As Integer, IdAnoEscolar As Integer, NomeTurma As String, IdNivel As Integer)
            Me.PkTabela = PkTabela
            Me.IdTurma = IdTurma
            Me.IdEscola = IdEscola
            Me.IdAnoEscolar = IdAnoEscolar
            Me.NomeTurma = NomeTurma
            Me.IdNivel = IdNivel
        End Sub

        Public Function Clonar() As DTOTurmas
            Return Me.DeepClone
        End Function

        ''' <summary>
        ''' Both timestamps come from the server's GETDATE(). The repeated {6} placeholder writes
        ''' the same user to CreatedBy and ModifiedBy. IdNivel, PkTabela and TipoEnsino are not
        ''' stored.
        ''' </summary>
        Public Function GetInsertSQL_Vencimentos(FkCargaHoraria As Integer, FkCargaHorariaValores As Integer, UtilizadorLOG As String) As String
            Return "INSERT INTO D_POCECargaHorariaPessoalTurmas (FK_CargaHorariaPessoal,FK_CargaHorariaPessoalValores,IdTurma,IdEscola,Turma,IdAnoEscolar,CreatedOn,CreatedBy,ModifiedOn,ModifiedBy) VALUES ({0},{1},{2},{3},'{4}',{5},GETDATE(),'{6}',GETDATE(),'{6}')".FormatWith(FkCargaHoraria, FkCargaHorariaValores, Me.IdTurma, Me.IdEscola, Me.NomeTurma.EscapeToSql, Me.IdAnoEscolar, UtilizadorLOG.EscapeToSql)
        End Function
        ''' <summary>
        ''' Follows the same pattern as the workload insert but is keyed on FkAnalitica, with {5}
        ''' reused for both audit user columns.
        ''' </summary>
        Public Function GetInsertSQL(FkAnalitica As Integer, UtilizadorLOG As String) As String

            Return "INSERT INTO D_AnaliticaTurmas (FK_Analitica,IdTurma,IdEscola,Turma,IdAnoEscolar,CreatedOn,CreatedBy,ModifiedOn,ModifiedBy) VALUES ({0},{1},{2},'{3}',{4},GETDATE(),'{5}',GETDATE(),'{5}')".FormatWith(FkAnalitica, Me.IdTurma, Me.IdEscola, Me.NomeTurma.EscapeToSql, Me.IdAnoEscolar, UtilizadorLOG.EscapeToSql)

        End Function
    End Class
End Namespace
