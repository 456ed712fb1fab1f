' Stands in for the DTODisciplina member its callers use.
Namespace DALDTOs
Partial Public Class DTODisciplina
    ''' <summary>
    ''' Whether the subject is planned for the class. Nothing read from the school programs marks a
    ''' subject otherwise, so every subject counts as planned until set to False.
    ''' </summary>
    Public Property Planificado As Boolean = True
End Class
End Namespace
