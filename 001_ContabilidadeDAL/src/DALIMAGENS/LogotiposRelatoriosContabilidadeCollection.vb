' Removes items from a loaded list of LogotiposRelatoriosContabilidade records when they do not
' match the collection's stored where conditions, reading each property by reflection.
Imports SubSonic

Namespace DALIMAGENS
<Serializable>
Public Class LogotiposRelatoriosContabilidadeCollection
    Inherits ActiveList(Of LogotiposRelatoriosContabilidade, LogotiposRelatoriosContabilidadeCollection)

    Public Function Filter() As LogotiposRelatoriosContabilidadeCollection
        ' Walks backwards so removing an item does not shift the indexes of items not yet visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As LogotiposRelatoriosContabilidade = Me(i)
            For Each wv As Where In Me.wheres
                Dim remove As Boolean = False
                Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(wv.ColumnName)
                If pi.CanRead Then
                    Dim val As Object = pi.GetValue(item, Nothing)

                    ' Only Equals comparisons can remove an item. Any other comparison type leaves
                    ' the item in the list.
                    Select Case wv.Comparison
                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(val, wv.ParameterValue) Then
                                remove = True
                            End If
                    End Select
                End If
                If remove Then
                    Me.Remove(item)
                    ' Once an item is removed, its remaining conditions are skipped, because it is
                    ' already gone from the list.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class
End Namespace
