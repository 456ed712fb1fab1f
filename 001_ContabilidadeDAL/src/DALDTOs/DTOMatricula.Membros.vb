' Stands in for the DTOMatricula members its callers use.
Namespace DALDTOs
Partial Public Class DTOMatricula
    Public Property InAnulado As Boolean
    ''' <summary>
    ''' The other class enrolments of the student (IdTurma and InAnulado are read).
    ''' </summary>
    Public Property Turmas As List(Of DTOMatricula)

    ''' <summary>
    ''' The class key "IdTurma##IdEscola#IdNivel" the analytic maps filter enrolments by.
    ''' </summary>
    Public ReadOnly Property IDTurmasEscola As String
        Get
            Return IdTurma & "##" & IdEscola & "#" & IdNivel
        End Get
    End Property
End Class
End Namespace
