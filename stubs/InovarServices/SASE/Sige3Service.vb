' Stands in for the other product's SIGE3 service of the social-support module: the version call its callers here use to probe the web service.
Imports InovarServices.Sige3ws36

Namespace InovarServices.SASE

    Public Class Sige3Service

        ''' <summary>The version the SIGE3 web service reports; fails when the service cannot be reached.</summary>
        Public Function GetVersaoSIGE(Cliente As SIGE3WebServiceSoapClient) As String
            Return Cliente.GetVersao()
        End Function

    End Class
End Namespace
