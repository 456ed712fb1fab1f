' Stands in for MilaLia.Core.SQL, the core library's helper that runs T-SQL with parameters on a connection string.
Imports System.Data.SqlClient

Namespace Global.MilaLia.Core

    ''' <summary>
    ''' Runs a query (Q) or a command (X) on the given connection string. Each call opens and closes
    ''' its own connection. Parameters are created with Parameter; EmptyParam stands for "no parameter".
    ''' </summary>
    Public NotInheritable Class SQL

        Private Sub New()
        End Sub

        ''' <summary>Stands for "no parameter": it is skipped when the command is built.</summary>
        Public Shared ReadOnly Property EmptyParam As SqlParameter
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' A parameter named @name (the @ is added when missing). Nothing becomes DBNull.
        ''' </summary>
        Public Shared Function Parameter(Of T)(name As String, value As T) As SqlParameter
            Dim nome As String = If(name.StartsWith("@"), name, "@" & name)
            Return New SqlParameter(nome, If(CObj(value), DBNull.Value))
        End Function

        ''' <summary>Runs a query and returns its first result set.</summary>
        Public Shared Function Q(connectionString As String, sql As String, ParamArray parameters() As SqlParameter) As DataTable
            Return Query(connectionString, sql, Nothing, parameters)
        End Function

        Public Shared Function Q(connectionString As String, sql As String, parameter As SqlParameter, ParamArray parameters() As SqlParameter) As DataTable
            Return Query(connectionString, sql, Nothing, Juntar(parameter, parameters))
        End Function

        ''' <summary>Runs a command and returns the number of rows affected.</summary>
        Public Shared Function X(connectionString As String, sql As String, ParamArray parameters() As SqlParameter) As Integer
            Return Execute(connectionString, sql, Nothing, parameters)
        End Function

        Public Shared Function X(connectionString As String, sql As String, parameter As SqlParameter, ParamArray parameters() As SqlParameter) As Integer
            Return Execute(connectionString, sql, Nothing, Juntar(parameter, parameters))
        End Function

        ''' <summary>Runs a command with a command timeout in seconds.</summary>
        Public Shared Function X(connectionString As String, sql As String, timeout As Integer, parameters As IEnumerable(Of SqlParameter)) As Integer
            Return Execute(connectionString, sql, timeout, parameters)
        End Function

        ''' <summary>The database (Initial Catalog) named in a connection string.</summary>
        Public Shared Function GetBdName(connectionString As String) As String
            Return New SqlConnectionStringBuilder(connectionString).InitialCatalog
        End Function

        ''' <summary>True when a connection to the connection string opens.</summary>
        Public Shared Function CanConnectTo(connectionString As String) As Boolean
            Try
                Using cn As New SqlConnection(connectionString)
                    cn.Open()
                    Return True
                End Using
            Catch ex As Exception
                Return False
            End Try
        End Function

        Private Shared Function Juntar(parameter As SqlParameter, parameters() As SqlParameter) As SqlParameter()
            Dim todos As New List(Of SqlParameter) From {parameter}
            If parameters IsNot Nothing Then todos.AddRange(parameters)
            Return todos.ToArray()
        End Function

        Private Shared Function Comando(cn As SqlConnection, sql As String, timeout As Integer?, parameters As IEnumerable(Of SqlParameter)) As SqlCommand
            Dim cmd As New SqlCommand(sql, cn)
            If timeout.HasValue Then cmd.CommandTimeout = timeout.Value
            If parameters IsNot Nothing Then
                For Each p As SqlParameter In parameters
                    If p IsNot Nothing Then cmd.Parameters.Add(p)
                Next
            End If
            Return cmd
        End Function

        Private Shared Function Query(connectionString As String, sql As String, timeout As Integer?, parameters As IEnumerable(Of SqlParameter)) As DataTable
            Dim dt As New DataTable
            Using cn As New SqlConnection(connectionString)
                Using cmd As SqlCommand = Comando(cn, sql, timeout, parameters)
                    Using da As New SqlDataAdapter(cmd)
                        da.Fill(dt)
                    End Using
                    cmd.Parameters.Clear()
                End Using
            End Using
            Return dt
        End Function

        Private Shared Function Execute(connectionString As String, sql As String, timeout As Integer?, parameters As IEnumerable(Of SqlParameter)) As Integer
            Using cn As New SqlConnection(connectionString)
                Using cmd As SqlCommand = Comando(cn, sql, timeout, parameters)
                    cn.Open()
                    Dim n As Integer = cmd.ExecuteNonQuery()
                    cmd.Parameters.Clear()
                    Return n
                End Using
            End Using
        End Function

    End Class

End Namespace
