' Nests a value type pairing rubric, funding source and activity text with an amount and three
' integer keys.
Imports ContabilidadeDAL.BDContabilidadeDataContext
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DAL
Imports Inovar.DAL

Partial Public Class MapeadorLancamentosPoc
    ''' <summary>
    ''' As a Structure it is copied on assignment, so editing a copy leaves the original unchanged.
    ''' </summary>
    Public Structure LinhaRequisicaoMaterial
        Public Property Rubrica As String
        Public Property FonteFinanciamento As String
        Public Property Atividade As String
        Public Property Valor As Double
        Public Property FKFonteFinanc As Integer
        Public Property FKActiv As Integer
        Public Property PKRubrica As Integer

    End Structure

End Class
