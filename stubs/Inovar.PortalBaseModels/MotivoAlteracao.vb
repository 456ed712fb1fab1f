' Stands in for the other product's body of an update sent to the PortalBase gateway: the execution report, the reason for the change and the API key.
Namespace Inovar.PortalBaseModels

    Public Class MotivoAlteracao
        Public Property PBase As Object
        Public Property Motivo As String
        Public Property APIkey As String

        Public Sub New(PBase As Object, Motivo As String, APIkey As String)
            Me.PBase = PBase
            Me.Motivo = Motivo
            Me.APIkey = APIkey
        End Sub
    End Class

End Namespace
