' Bundles three integer identifiers and a list of error strings into one result object; the
' constructor takes idEncargoASE third and the list last, unlike the property declaration order.
Namespace DALDTOs

    Public Class DTOResultadoEncargoRN
        Property FkRelNec As Integer
        Property FkEncargo As Integer
        Property ListaErros As List(Of String)
        Property FkEncargoASE As Integer

        Sub New(idRelacaoNec As Integer, idEncargo As Integer, idEncargoASE As Integer, listaErros As List(Of String))
            Me.FkRelNec = idRelacaoNec
            Me.FkEncargo = idEncargo
            Me.ListaErros = listaErros
            Me.FkEncargoASE = idEncargoASE
        End Sub
    End Class
End Namespace
