''' <summary>
''' Runs AnonimizadorBDs.UpdateScript against the Contabilidade connection as this update's only
''' step. Version reports "2012.606", and Run hands control to the inherited MotherRun.
''' </summary>
Class Cont_2012606
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.606"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        AnonimizadorBDs.UpdateScript(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.606"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2024, 4, 12, 10, 0, 0)
        End Get
    End Property
    Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        Me.MotherRun(pkEscola)
    End Sub
End Class
