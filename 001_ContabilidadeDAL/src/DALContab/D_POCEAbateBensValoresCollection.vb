' Narrows this collection of D_POCEAbateBensValores records in place, keeping only items whose
' property values equal those in the collection's Equals conditions; other comparison kinds never
' cause removal.
Imports SubSonic

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the D_POCEAbateBensValores class.
''' </summary>
<Serializable()> _
Public Class D_POCEAbateBensValoresCollection
    Inherits ActiveList(Of D_POCEAbateBensValores, D_POCEAbateBensValoresCollection)
    Public Function Filter() As D_POCEAbateBensValoresCollection
        ' Walks backwards so removing an item does not shift the indices of items still to be
        ' visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_POCEAbateBensValores = Me(i)
            For Each where As SubSonic.Where In Me.wheres
                Dim remove As Boolean = False
                ' Finds the property by the condition's column name through reflection.
                Dim propInfo As System.Reflection.PropertyInfo = item.GetType().GetProperty(where.ColumnName)
                If propInfo.CanRead Then
                    Dim val As Object = propInfo.GetValue(item, Nothing)
                    Select Case where.Comparison
                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(val, where.ParameterValue) Then remove = True
                    End Select
                End If
                If remove Then
                    Me.Remove(item)
                    ' Stops checking further conditions once the item is gone.
                    Exit For
                End If
            Next
        Next
        ' Returns this same instance, already filtered, so calls can be chained.
        Return Me
    End Function
    

End Class
End Namespace
