' Stands in for the other product's body of a send to the PortalBase gateway: the execution report and the API key.
Namespace Inovar.PortalBaseModels

    Public Class RelatorioExec
        Public Property PBase As Object
        Public Property APIkey As String

        Public Sub New(PBase As Object, APIkey As String)
            Me.PBase = PBase
            Me.APIkey = APIkey
        End Sub
    End Class

End Namespace
