' Keeps only the items whose properties match every Equals condition in the inherited where list,
' reading each property by reflection and removing non-matching items from this same collection.
Imports System.Reflection
Imports SubSonic

Namespace DALContab
<Serializable()>
Public Class M_LancamentoPOCDadosExtra_2022Collection
    Inherits ActiveList(Of M_LancamentoPOCDadosExtra_2022, M_LancamentoPOCDadosExtra_2022Collection)
    Public Sub New()

    End Sub
    Public Function Filter() As M_LancamentoPOCDadosExtra_2022Collection
        ' Walks backwards so removing the current item does not shift the indices still to be
        ' visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_LancamentoPOCDadosExtra_2022 = Me(i)
            For Each Where As Where In wheres
                Dim isMatch As Boolean = False
                ' Finds the property named by the condition's column at run time; only Equals
                ' conditions can remove an item.
                Dim propInfo As PropertyInfo = item.[GetType]().GetProperty(Where.ColumnName)
                If propInfo.CanRead Then
                    Dim val As Object = propInfo.GetValue(item, Nothing)
                    Select Case Where.Comparison
                        Case SubSonic.Comparison.Equals
                            'this is for equal
                            If (Not Object.Equals(val, Where.ParameterValue)) Then
                                ' Despite its name, isMatch is set here when the value differs,
                                ' and it marks the item for removal.
                                isMatch = True
                            End If
                    End Select
                End If
                If (isMatch) Then
                    Me.Remove(item)
                    ' One failed condition is enough, so the remaining conditions are skipped.
                    Exit For
                End If
            Next
        Next
        ' Returns this same, now reduced, instance rather than a new collection.
        Return Me
    End Function
End Class
End Namespace
