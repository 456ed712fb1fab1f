''' <summary>
''' Update step for version 2012.371 that makes no change of its own; Run passes pkEscola straight
''' to the inherited MotherRun.
''' </summary>
Class Cont_2012371
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Dim _LogVersao As String = "Atualizacao 2012.371"
    ''' <summary>
    ''' Intentionally empty. This version makes no schema or data change.
    ''' </summary>
    Public Overrides Sub ChildRun(pkEscola As Integer)

    End Sub


    Public Overrides Function Version() As String
        Return "2012.371"
    End Function
    ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            ' Built from fixed values, so every read returns the same creation moment.
            Return New Date(2019, 1, 8, 19, 45, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
