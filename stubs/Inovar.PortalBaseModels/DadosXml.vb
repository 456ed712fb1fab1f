' Stands in for the other product's body of an XML validation sent to the PortalBase gateway.
Namespace Inovar.PortalBaseModels

    Public Class DadosXml
        Public Property Xml As String
    End Class

End Namespace
