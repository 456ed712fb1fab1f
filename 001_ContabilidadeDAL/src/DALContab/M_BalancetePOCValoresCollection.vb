' Holds a list of M_BalancetePOCValores records whose Filter removes, in place, every item whose
' reflected property differs under Object.Equals from an Equals where clause, then returns the
' same list.
Imports SubSonic

Namespace DALContab


#Region " M_BalancetePOCValoresCollection "
<Serializable()> Public Class M_BalancetePOCValoresCollection
    Inherits ActiveList(Of M_BalancetePOCValores, M_BalancetePOCValoresCollection)
    Public Function Filter() As M_BalancetePOCValoresCollection
        ' Goes from the end so removals never shift unvisited items; where clauses with other
        ' comparisons never remove anything.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_BalancetePOCValores = Me(i)
            For Each w As SubSonic.Where In Me.wheres
                Dim bMatch As Boolean = False
                Dim pInfo As Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                If pInfo.CanRead Then
                    Dim colValue As Object = pInfo.GetValue(item, Nothing)
                    Select Case w.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(colValue, w.ParameterValue) Then
                                bMatch = True
                            End If
                    End Select
                End If
                If bMatch Then
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function
End Class
#End Region


End Namespace
