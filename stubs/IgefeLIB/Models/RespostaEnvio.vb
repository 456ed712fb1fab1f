' Stands in for the other product's answer of the IGEFE service to a file sent to it.
Namespace IgefeLIB.Models

    Public Class RespostaEnvio
        Public Property Msg As String
    End Class

End Namespace
