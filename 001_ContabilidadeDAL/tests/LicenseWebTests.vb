Imports Xunit
Imports ContabilidadeDAL.DAL

Public Class LicenseWebTests

    ' The state a stored licence string gives, or Nothing when it cannot be read.
    Private Shared Function Estado(licenca As String) As LicenseWeb.State?
        Try
            Return New LicenseWeb(licenca).LicenseState
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    <Fact>
    Public Sub AnEmptyForgedOrGarbageLicenceIsNotLicensed()
        Assert.NotEqual(LicenseWeb.State.Licensed, Estado(Nothing))
        Assert.NotEqual(LicenseWeb.State.Licensed, Estado(""))
        ' Not base64.
        Assert.NotEqual(LicenseWeb.State.Licensed, Estado("3|2099-12-31|3|500000000|Escola|13"))
        ' Base64 that is no licence.
        Assert.NotEqual(LicenseWeb.State.Licensed, Estado(Convert.ToBase64String(Text.Encoding.Unicode.GetBytes("3|2099-12-31|3|500000000|Escola|13"))))
        Assert.NotEqual(LicenseWeb.State.Licensed, Estado(Convert.ToBase64String(New Byte(31) {})))
    End Sub
End Class
