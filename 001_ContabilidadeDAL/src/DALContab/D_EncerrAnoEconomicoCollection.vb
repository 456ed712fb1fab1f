' Adds in-memory filtering to a collection of D_EncerrAnoEconomico records. Filter checks each
' loaded item against the collection's where clauses. For each clause it reads, by reflection, the
' property named by the clause's column, and it removes items that fail a clause.
Imports SubSonic

Namespace DALContab
    <Serializable()>
    Public Class D_EncerrAnoEconomicoCollection
        Inherits ActiveList(Of D_EncerrAnoEconomico, D_EncerrAnoEconomicoCollection)
        Public Function Filter() As D_EncerrAnoEconomicoCollection
            ' Walks backwards so that a removal does not shift indexes still to be visited. Only
            ' Equals clauses can remove an item; other comparisons keep it. Exit For stops after
            ' the first removal, and the same collection instance is returned, now filtered in
            ' place.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As D_EncerrAnoEconomico = Me(i)
                For Each whereItem As Where In Me.wheres
                    Dim remove As Boolean = False
                    Dim p As System.Reflection.PropertyInfo = item.GetType().GetProperty(whereItem.ColumnName)

                    If p.CanRead Then
                        Dim itemValue = p.GetValue(item, Nothing)
                        Select Case whereItem.Comparison
                            Case Comparison.Equals
                                If Not Object.Equals(itemValue, whereItem.ParameterValue) Then
                                    remove = True
                                End If
                            Case Else
                        End Select
                    End If
                    If remove Then
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function

    End Class
End Namespace
