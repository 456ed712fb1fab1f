' Changes no data of its own: ChildRun is empty, so running this update only goes through the
' inherited MotherRun with this version and CreatedOn.
Imports MilaLia.Core

Class Cont_2012574
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.574"

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer)
    End Sub

    Public Overrides Function Version() As String

        Return "2012.574"

    End Function

    Public Shadows ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2023, 5, 19, 9, 30, 0)
        End Get
    End Property

    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
