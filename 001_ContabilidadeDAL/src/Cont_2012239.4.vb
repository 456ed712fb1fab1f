' Marks one database update step, version "2012.239", with a fixed creation timestamp; Run passes
' the school key unchanged to the inherited MotherRun.
Partial Friend Class Cont_2012239
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Public Overrides Function Version() As String
        Return "2012.239"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 5, 10, 10, 30, 0)
        End Get
    End Property

    Public Sub Run(ByVal pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
