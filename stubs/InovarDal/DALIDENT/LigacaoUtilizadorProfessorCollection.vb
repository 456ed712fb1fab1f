' Stands in for LigacaoUtilizadorProfessorCollection, the other product's SubSonic collection of D_LigacaoUtilizadorProfessor records in its identification (Ident) database.
Imports SubSonic

Namespace InovarDal.DALIDENT

    <Serializable()> _
    Public Class LigacaoUtilizadorProfessorCollection
        Inherits ActiveList(Of LigacaoUtilizadorProfessor, LigacaoUtilizadorProfessorCollection)

        Public Sub New()
        End Sub
    End Class

End Namespace
