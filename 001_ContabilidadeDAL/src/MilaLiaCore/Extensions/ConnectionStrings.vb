' Stands in for the core library's query helper called on a connection string (connectionString.Q(sql, ...)).
Imports System.Data.SqlClient
Imports System.Runtime.CompilerServices

Namespace Global.MilaLia.Core.Extensions.Data

    Public Module ConnectionStrings

        ''' <summary>Runs a query on this connection string, as SQL.Q does.</summary>
        <Extension>
        Public Function Q(connectionString As String, sql As String, ParamArray parameters() As SqlParameter) As DataTable
            Return Core.SQL.Q(connectionString, sql, parameters)
        End Function

        <Extension>
        Public Function Q(connectionString As String, sql As String, parameter As SqlParameter, ParamArray parameters() As SqlParameter) As DataTable
            Return Core.SQL.Q(connectionString, sql, parameter, parameters)
        End Function

    End Module

End Namespace
