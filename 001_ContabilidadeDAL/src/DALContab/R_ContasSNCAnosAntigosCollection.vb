' Holds R_ContasSNCAnosAntigos records as a SubSonic ActiveList. It adds an in-memory Filter that
' drops every item failing an equality condition from the list's where clauses.
Imports System
Imports SubSonic
Imports System.Collections.Generic



Namespace DALContab
''' <summary>
''' Class that provides functionality to interact a R_ContasSNCAnosAntigos collection
''' </summary>
<Serializable>
Public Class R_ContasSNCAnosAntigosCollection
	Inherits ActiveList(Of R_ContasSNCAnosAntigos, R_ContasSNCAnosAntigosCollection)

    ''' <summary>
    ''' Scans from the last index down, so Remove never shifts items still to be visited. Only
    ''' Equals comparisons can remove an item, and other comparisons keep it. The same collection is
    ''' returned, changed in place.
    ''' </summary>
    Public Function Filter() As R_ContasSNCAnosAntigosCollection
        Dim i As Integer = Me.Count - 1
        Do While i >= 0
            Dim o As R_ContasSNCAnosAntigos = Me(i)
            For Each w As SubSonic.Where In wheres
                Dim remove As Boolean = False
                Dim prop As System.Reflection.PropertyInfo = o.GetType().GetProperty(w.ColumnName)
                If prop.CanRead Then
                    Dim val As Object = prop.GetValue(o, Nothing)
                    Select Case w.Comparison
                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(val, w.ParameterValue) Then remove = True
                    End Select
                End If
                If remove Then
                    Me.Remove(o)
                    Exit For
                End If
            Next
            i -= 1
        Loop
        Return Me
    End Function

End Class

End Namespace
