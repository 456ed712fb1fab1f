' Stands in for the other product's connection helper of the SIGE3 web service: opens a client on the address the caller gives.
Imports System.ServiceModel
Imports InovarServices.Sige3ws36

Namespace InovarServices.SIGE3WebServiceConn

    Public Class Sige3Connection

        ''' <summary>A SOAP client of the service at the address (HTTPS when the address asks for it).</summary>
        Public Function OpenConnection(Url As String) As SIGE3WebServiceSoapClient
            Dim binding As New BasicHttpBinding(If(Url.StartsWith("https", StringComparison.OrdinalIgnoreCase), BasicHttpSecurityMode.Transport, BasicHttpSecurityMode.None))
            binding.MaxReceivedMessageSize = Integer.MaxValue
            Return New SIGE3WebServiceSoapClient(binding, New EndpointAddress(Url))
        End Function

    End Class

End Namespace
