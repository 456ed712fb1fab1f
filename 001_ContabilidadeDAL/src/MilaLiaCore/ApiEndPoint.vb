' Stands in for MilaLia.Core.ApiEndPoint, the core library's list of web endpoints of the other applications.
Imports System.Configuration

Namespace Global.MilaLia.Core

    ''' <summary>
    ''' The address of each application's web API, read from the caller's appSettings: the key
    ''' "ApiEndPoint:" followed by the application's name (e.g. "ApiEndPoint:GestaoPessoal",
    ''' "ApiEndPoint:inovarPAA"). An application without a key has no endpoint.
    ''' </summary>
    Public Class ApiEndPoint

        Public Enum EnumAppsI9
            inovarPAA
        End Enum

        Public Class Item
            Public Property App As [Shared].AppItem
            Public Property URL As String
        End Class

        ''' <summary>The endpoints that are configured.</summary>
        Public Function [Get]() As List(Of Item)
            Dim res As New List(Of Item)
            For Each app As [Shared].AppItem In [Enum].GetValues(GetType([Shared].AppItem))
                Dim url As String = Ler(app.ToString())
                If url <> "" Then res.Add(New Item With {.App = app, .URL = url})
            Next
            Return res
        End Function

        ''' <summary>The address of the application, or "" when none is configured.</summary>
        Public Function [Get](app As EnumAppsI9) As String
            Return Ler(app.ToString())
        End Function

        Private Shared Function Ler(nome As String) As String
            Return If(ConfigurationManager.AppSettings("ApiEndPoint:" & nome), "")
        End Function

    End Class

End Namespace
