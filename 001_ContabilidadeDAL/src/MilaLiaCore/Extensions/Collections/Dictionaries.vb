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

        ''' <summary>
        ''' Adds the pairs of source to the dictionary. A key it already holds keeps its value, unless
        ''' overwrite is True, when the value of source replaces it.
        ''' </summary>
        <Extension>
        Public Sub Merge(Of TKey, TValue)(dictionary As IDictionary(Of TKey, TValue), source As IDictionary(Of TKey, TValue), overwrite As Boolean)
            If source Is Nothing Then Return
            For Each par As KeyValuePair(Of TKey, TValue) In source
                If overwrite OrElse Not dictionary.ContainsKey(par.Key) Then dictionary(par.Key) = par.Value
            Next
        End Sub

    End Module

End Namespace
