' Stands in for MilaLia.Core.Extensions.Dates, the core library's date formatting helpers.
Imports System.Runtime.CompilerServices

Namespace Global.MilaLia.Core.Extensions

    Public Module Dates

        ''' <summary>The date as dd/MM/yyyy, day and month with two digits.</summary>
        <Extension>
        Public Function To_ddmmyyyy_ZeroPadded(value As Date) As String
            Return value.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
        End Function

        ''' <summary>The date and time as dd/MM/yyyy HH:mm:ss.</summary>
        <Extension>
        Public Function To_ddmmyyyyhhmmss(value As Date) As String
            Return value.ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        End Function

        ''' <summary>The date as yyyyMMdd, which SQL Server reads the same under any language setting.</summary>
        <Extension>
        Public Function ToSqlDate(value As Date) As String
            Return value.ToString("yyyyMMdd", Globalization.CultureInfo.InvariantCulture)
        End Function

        ''' <summary>The date and time as yyyy-MM-ddTHH:mm:ss (ISO 8601), read the same under any language setting.</summary>
        <Extension>
        Public Function ToSqlDateTime(value As Date) As String
            Return value.ToString("yyyy-MM-ddTHH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        End Function

        ''' <summary>True when the date lies from start to end, both included.</summary>
        <Extension>
        Public Function IsBetween(value As Date, start As Date, [end] As Date) As Boolean
            Return value >= start AndAlso value <= [end]
        End Function

    End Module

End Namespace
