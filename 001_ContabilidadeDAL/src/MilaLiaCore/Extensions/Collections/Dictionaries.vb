' Stands in for MilaLia.Core.Extensions.Collections.Dictionaries, the core library's safe dictionary reader.
Imports System.Runtime.CompilerServices

Namespace Global.MilaLia.Core.Extensions.Collections

    Public Module Dictionaries

        ''' <summary>The value of the key, or the default when the key is missing (or Nothing).</summary>
        <Extension>
        Public Function [Try](Of TKey, TValue)(dictionary As IDictionary(Of TKey, TValue), key As TKey, Optional [default] As TValue = Nothing) As TValue
            Dim valor As TValue = Nothing
            If dictionary Is Nothing OrElse key Is Nothing OrElse Not dictionary.TryGetValue(key, valor) Then Return [default]
            Return valor
        End Function

    End Module

End Namespace
