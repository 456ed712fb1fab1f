''' <summary>
''' Update whose ChildRun does no work of its own. It supplies only its version 2012.355, a
''' CreatedOn value and a Run that calls MotherRun.
''' </summary>
Class Cont_2012355
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.355"

    Public Overrides Sub ChildRun(pkEscola As Integer)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.355"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2018, 9, 20, 12, 22, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
