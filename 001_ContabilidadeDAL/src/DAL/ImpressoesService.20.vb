' Downloads the inventoried-assets map report for a given year as raw bytes from a REST endpoint,
' returning Nothing when no endpoint is given, the call throws, or the body is empty.
Imports ContabilidadeDAL.DALDTOs
Imports System.Data.SqlClient
Imports SubSonic.Utilities

Namespace DAL
Partial Public Class ImpressoesService

    Public Function ImprimimeF4MapaBensInventariados(Ano As Integer, EndPointCIBE As String, ImpWord As Boolean) As Byte()
        Dim res As Byte()
        Dim _numinv As Integer

        If String.IsNullOrWhiteSpace(EndPointCIBE) Then
            Return Nothing
        End If

        Try
            Dim client As New RestSharp.RestClient(EndPointCIBE)
            Dim request As New RestSharp.RestRequest("api/fmapabens/op1", RestSharp.Method.GET)
            request.AddParameter("ano", Ano)
            ' The request always asks for numinv 1.
            _numinv = 1
            request.AddParameter("numinv", _numinv)
            ' The flag is sent as text, so True gives impword=1.
            Dim _impword = If(ImpWord, "1", "0")
            request.AddParameter("impword", _impword)

            client.Authenticator = New RestSharp.Authenticators.HttpBasicAuthenticator("<api-user>", "<api-password>")
            request.RequestFormat = RestSharp.DataFormat.Json
            Dim _res As Byte() = client.DownloadData(request)
            If _res.Length = 0 Then
                Return Nothing
            End If
            res = _res
        Catch ex As Exception
            ' Any exception during the request ends here, and callers get the same Nothing as with
            ' a blank endpoint.
            Return Nothing
        End Try
        Return res
    End Function

End Class
End Namespace
