' Stands in for the ContabilidadeAnaliticaService members its callers use that the first commit does not hold.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
    Partial Public Class ContabilidadeAnaliticaService

        ''' <summary>
        ''' Saves a stored line of the staff workload of Ano/Mes: the school and level on its values
        ''' row (D_POCECargaHorariaPessoalValores) and its selected classes and subjects, which
        ''' replace the stored ones. A line with no values row (PkValores 0) is not saved.
        ''' </summary>
        Public Sub GravaCargaHorariaPessoalValor(Ano As Integer, Mes As Integer, Linha As DTOCargaHoraria.Linha, UtilizadorLOG As String)
            If Linha.PkValores = 0 Then Return

            Dim Valores As New D_POCECargaHorariaPessoalValores(Linha.PkValores)
            If Valores.IsNew Then Return
            Valores.IdEscola = Linha.IdEscola
            Valores.IdNivel = Linha.IdNivel
            Valores.Save(UtilizadorLOG)

            GravaTurmasCargaHoraria(Linha.PkValores, If(Linha.ListaTurmasSel, New List(Of DTOTurmas)), UtilizadorLOG)
            GravaDisciplinasCargaHoraria(Linha.PkValores, If(Linha.ListaDisciplinasSel, New List(Of DTODisciplina)), UtilizadorLOG)
        End Sub

    End Class
End Namespace
