' The member of DTOTurmas that the analytic maps read.
Namespace DALDTOs
    Partial Public Class DTOTurmas
        ''' <summary>The subjects taught in the class.</summary>
        Public Property IdsDisciplinas As New List(Of Integer)
    End Class
End Namespace
