' Stands in for ProfessorCollection, the other product's SubSonic collection of D_Professor records in its identification (Ident) database.
Imports SubSonic

Namespace InovarDal.DALIDENT

    <Serializable()> _
    Public Class ProfessorCollection
        Inherits ActiveList(Of Professor, ProfessorCollection)

        Public Sub New()
        End Sub
    End Class

End Namespace
