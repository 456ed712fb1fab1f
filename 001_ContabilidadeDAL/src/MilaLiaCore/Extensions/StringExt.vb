' Stands in for MilaLia.Core.Extensions.StringExt, the core library's string helpers.
Imports System.Runtime.CompilerServices

Namespace Global.MilaLia.Core.Extensions

    Public Module StringExt

        ''' <summary>
        ''' String.Format of the text with the values. A single array of values (e.g. {ano, mes})
        ''' gives its items as the values.
        ''' </summary>
        <Extension>
        Public Function FormatWith(format As String, ParamArray values() As Object) As String
            If values IsNot Nothing AndAlso values.Length = 1 AndAlso TypeOf values(0) Is Array AndAlso Not TypeOf values(0) Is Object() Then
                values = DirectCast(values(0), Array).Cast(Of Object)().ToArray()
            End If
            Return String.Format(format, values)
        End Function

        ''' <summary>Doubles the single quotes, so the text can stand inside a T-SQL '...' literal.</summary>
        <Extension>
        Public Function EscapeToSql(text As String) As String
            If text Is Nothing Then Return ""
            Return text.Replace("'", "''")
        End Function

        ''' <summary>Only the digits of the text, in order.</summary>
        <Extension>
        Public Function ExtractDigits(text As String) As String
            If text Is Nothing Then Return ""
            Return New String(text.Where(Function(c) Char.IsDigit(c)).ToArray())
        End Function

        ''' <summary>True when the text is Nothing or empty.</summary>
        <Extension>
        Public Function NullOrEmpty(text As String) As Boolean
            Return String.IsNullOrEmpty(text)
        End Function

        ''' <summary>True when the text starts with any of the beginnings.</summary>
        <Extension>
        Public Function StartsWith1(text As String, beginnings As IEnumerable(Of String)) As Boolean
            If text Is Nothing OrElse beginnings Is Nothing Then Return False
            Return beginnings.Any(Function(b) b IsNot Nothing AndAlso text.StartsWith(b))
        End Function

        ''' <summary>True when the text starts with any of the beginnings (as StartsWith1).</summary>
        <Extension>
        Public Function StartsWithAny(text As String, beginnings As IEnumerable(Of String)) As Boolean
            Return StartsWith1(text, beginnings)
        End Function

    End Module

End Namespace
