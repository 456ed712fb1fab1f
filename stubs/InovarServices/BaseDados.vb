' Stands in for the other product's SQL helper: runs parameterised T-SQL on one of its databases, named by the caller's connectionStrings entry.
Imports System.Configuration
Imports System.Data.SqlClient

Namespace InovarServices

    ''' <summary>
    ''' The databases of the other product ("InovarAse", "Pessoal", "Ident", "Utilizadores", "Imagens", "MISI"), each
    ''' read from the connectionStrings entry of that name. Values go as parameters given in
    ''' name/value pairs: "@IDEscola", IDEscola, ...
    ''' </summary>
    Friend Module BaseDados

        Friend Const Ase As String = "InovarAse"
        Friend Const Pessoal As String = "Pessoal"
        Friend Const Ident As String = "Ident"
        Friend Const Utilizadores As String = "Utilizadores"
        Friend Const Imagens As String = "Imagens"
        Friend Const MISI As String = "MISI"

        Friend Function Ligacao(nome As String) As SqlConnection
            Dim entrada As ConnectionStringSettings = ConfigurationManager.ConnectionStrings(nome)
            If entrada Is Nothing OrElse String.IsNullOrEmpty(entrada.ConnectionString) Then
                Throw New ConfigurationErrorsException("No connection string named '" & nome & "' is configured (connectionStrings).")
            End If
            Return New SqlConnection(entrada.ConnectionString)
        End Function

        Private Function Comando(cn As SqlConnection, sql As String, valores As Object()) As SqlCommand
            Dim cmd As New SqlCommand(sql, cn)
            For i As Integer = 0 To valores.Length - 2 Step 2
                cmd.Parameters.AddWithValue(CStr(valores(i)), If(valores(i + 1), DBNull.Value))
            Next
            Return cmd
        End Function

        Friend Function Tabela(bd As String, sql As String, ParamArray valores As Object()) As DataTable
            Dim dt As New DataTable()
            Using cn As SqlConnection = Ligacao(bd)
                Using da As New SqlDataAdapter(Comando(cn, sql, valores))
                    da.Fill(dt)
                End Using
            End Using
            Return dt
        End Function

        ''' <summary>The first column of the first row; the type's default when there is none or it is NULL.</summary>
        Friend Function Escalar(Of T)(bd As String, sql As String, ParamArray valores As Object()) As T
            Using cn As SqlConnection = Ligacao(bd)
                cn.Open()
                Dim r As Object = Comando(cn, sql, valores).ExecuteScalar()
                If r Is Nothing OrElse r Is DBNull.Value Then Return Nothing
                Return CType(Convert.ChangeType(r, GetType(T)), T)
            End Using
        End Function

        Friend Function Executar(bd As String, sql As String, ParamArray valores As Object()) As Integer
            Using cn As SqlConnection = Ligacao(bd)
                cn.Open()
                Return Comando(cn, sql, valores).ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>Adds one parameter per value to pares and returns the list "(@n0, @n1, ...)"; "(NULL)" when there is none.</summary>
        Friend Function ListaIN(nome As String, lista As IEnumerable(Of Integer), pares As List(Of Object)) As String
            Dim nomes As New List(Of String)
            For Each v As Integer In lista
                Dim p As String = "@" & nome & nomes.Count
                nomes.Add(p)
                pares.Add(p)
                pares.Add(v)
            Next
            If nomes.Count = 0 Then Return "(NULL)"
            Return "(" & String.Join(", ", nomes) & ")"
        End Function

        ''' <summary>The column's value as T; the type's default for NULL or a missing column.</summary>
        Friend Function Valor(Of T)(row As DataRow, coluna As String) As T
            If Not row.Table.Columns.Contains(coluna) OrElse row.IsNull(coluna) Then Return Nothing
            Dim v As Object = row(coluna)
            If TypeOf v Is T Then Return DirectCast(v, T)
            Return CType(Convert.ChangeType(v, GetType(T)), T)
        End Function

        ''' <summary>A date column as the "dd-MM-yyyy" text the DTOs carry; "" for NULL.</summary>
        Friend Function Data(row As DataRow, coluna As String) As String
            If Not row.Table.Columns.Contains(coluna) OrElse row.IsNull(coluna) Then Return ""
            Return CDate(row(coluna)).ToString("dd-MM-yyyy")
        End Function

    End Module

End Namespace
