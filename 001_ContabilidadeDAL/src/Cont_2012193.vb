' ChildRun is empty, so this update makes no data change of its own. It still supplies a Version
' string and a fixed CreatedOn timestamp, and Run delegates to the inherited MotherRun.
Imports MilaLia.Core
Imports SubSonic

Friend Class Cont_2012193
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.193"

    Public Overrides Sub ChildRun(pkEscola As Integer)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.193"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 1, 12, 23, 30, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
