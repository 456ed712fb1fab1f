' Filters the loaded list in place against its stored where clauses, dropping each item whose
' named property fails an equality clause.
Imports SubSonic

Namespace DALContab
<Serializable>
Public Class R_DiferencaCollection
    Inherits ActiveList(Of R_Diferenca, R_DiferencaCollection)
    Public Function Filter() As R_DiferencaCollection
        ' Walking downward keeps unvisited indexes valid after a removal.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As R_Diferenca = Me(i)
            For Each whereClause As Where In Me.wheres
                Dim shouldRemove As Boolean = False
                Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(whereClause.ColumnName)
                If pi.CanRead Then
                    Dim columnValue As Object = pi.GetValue(item, Nothing)
                    ' Only Equals clauses can remove an item; other comparisons keep it.
                    Select Case whereClause.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(columnValue, whereClause.ParameterValue) Then
                                shouldRemove = True
                            End If
                    End Select
                End If
                If shouldRemove Then
                    Me.Remove(item)
                    ' Leaving the clause loop prevents removing the same item twice.
                    Exit For
                End If
            Next
        Next
        ' The same mutated collection is returned, not a copy.
        Return Me
    End Function
End Class
End Namespace
