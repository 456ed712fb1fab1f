' A SubSonic ActiveList of M_LancamentoPOC_2020 rows that can prune itself in memory by checking
' each row against its own Where conditions through reflection.
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.DataProviders

Namespace DALContab
<Serializable>
Public Class M_LancamentoPOC_2020Collection
    Inherits ActiveList(Of M_LancamentoPOC_2020, M_LancamentoPOC_2020Collection)
    Public Sub New()
    End Sub

    ' Filter collection based on criteria set in the collection's Where property
    Public Function Filter() As M_LancamentoPOC_2020Collection
        ' Walks backwards so removing an item does not shift indexes still to be visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_LancamentoPOC_2020 = Me(i)
            For Each condition As Where In Me.wheres
                Dim shouldRemove As Boolean = False
                Dim prop As System.Reflection.PropertyInfo = item.[GetType]().GetProperty(condition.ColumnName)

                If prop.CanRead Then
                    Dim val As Object = prop.GetValue(item, Nothing)

                    ' Only Equals comparisons are checked; other comparisons keep the item.
                    Select Case condition.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(val, condition.ParameterValue) Then
                                shouldRemove = True
                            End If
                    End Select
                End If

                If shouldRemove Then
                    Me.Remove(item)
                    ' One failed condition removes the item, so its remaining conditions are
                    ' skipped.
                    Exit For
                End If
            Next
        Next
        ' Returns this same instance, pruned in place.
        Return Me
    End Function

End Class
End Namespace
