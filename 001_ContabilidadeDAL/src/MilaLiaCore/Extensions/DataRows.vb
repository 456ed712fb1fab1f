' Stands in for MilaLia.Core.Extensions.Data.DataRows, the core library's safe readers of DataRow values.
Imports System.Runtime.CompilerServices
Imports Microsoft.VisualBasic.CompilerServices

Namespace Global.MilaLia.Core.Extensions.Data

    Public Module DataRows

        ''' <summary>
        ''' The value of the column, or Nothing when the row is Nothing, the column does not exist or
        ''' the value is NULL.
        ''' </summary>
        <Extension>
        Public Function [Try](row As DataRow, column As String) As Object
            Return [Try](Of Object)(row, column, Nothing)
        End Function

        ''' <summary>
        ''' The value of the column converted to T, or the default when the row is Nothing, the column
        ''' does not exist, the value is NULL or it does not convert to T.
        ''' </summary>
        <Extension>
        Public Function [Try](Of T)(row As DataRow, column As String, Optional [default] As T = Nothing) As T
            If row Is Nothing OrElse row.Table Is Nothing OrElse Not row.Table.Columns.Contains(column) Then Return [default]
            Return Converte(Of T)(row(column), [default])
        End Function

        ''' <summary>
        ''' As Try, but only looks at the row when the column is in columns (the table's column names,
        ''' gathered once by the caller).
        ''' </summary>
        <Extension>
        Public Function TryCol(Of T)(row As DataRow, columns As HashSet(Of String), column As String, [default] As T) As T
            If row Is Nothing OrElse Not columns.Contains(column) Then Return [default]
            Return [Try](Of T)(row, column, [default])
        End Function

        ''' <summary>Converts a database value to T; NULL or a failed conversion gives the default.</summary>
        Friend Function Converte(Of T)(value As Object, [default] As T) As T
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return [default]
            If TypeOf value Is T Then Return DirectCast(value, T)
            Try
                Dim alvo As Type = GetType(T)
                Dim baseNullable As Type = Nullable.GetUnderlyingType(alvo)
                If baseNullable IsNot Nothing Then alvo = baseNullable
                If alvo.IsEnum Then Return DirectCast([Enum].ToObject(alvo, value), T)
                Return DirectCast(Conversions.ChangeType(value, alvo), T)
            Catch ex As Exception
                Return [default]
            End Try
        End Function

    End Module

End Namespace
