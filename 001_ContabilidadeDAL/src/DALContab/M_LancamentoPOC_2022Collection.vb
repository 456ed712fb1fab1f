' A SubSonic active list of M_LancamentoPOC_2022 rows whose Filter method removes, in place, each
' row whose property values fail the list's stored Equals conditions.
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
	<System.Serializable> _
Public Class M_LancamentoPOC_2022Collection
    Inherits ActiveList(Of M_LancamentoPOC_2022, M_LancamentoPOC_2022Collection)
	Public Sub New()
	End Sub
	
	Public Function Filter() As M_LancamentoPOC_2022Collection
        ' Walking backwards keeps the indices of unvisited items valid after a removal.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_LancamentoPOC_2022 = Me(i)
            For Each where As Where In Me.wheres
                Dim remove As Boolean = False
                Dim propInfo As System.Reflection.PropertyInfo = item.GetType().GetProperty(where.ColumnName)
                If propInfo.CanRead Then
                    Dim val As Object = propInfo.GetValue(item, Nothing)
                    ' Only Equals comparisons are tested, so any other comparison never removes an
                    ' item.
                    Select Case where.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(val, where.ParameterValue) Then remove = True
                    End Select
                End If
                If remove Then
                    Me.Remove(item)
                    ' The item is gone, so its remaining conditions are skipped.
                    Exit For
                End If
            Next
        Next
        ' Returns this same list, now reduced.
        Return Me
	End Function
End Class
End Namespace
