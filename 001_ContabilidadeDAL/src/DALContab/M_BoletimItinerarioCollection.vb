' Holds M_BoletimItinerario records as a SubSonic ActiveList; Filter removes loaded items in place
' that fail any Equals condition in wheres, reading each item's property named by the condition's
' column.
Imports SubSonic

Namespace DALContab
<System.Serializable()> _
Public Class M_BoletimItinerarioCollection
    Inherits ActiveList(Of M_BoletimItinerario, M_BoletimItinerarioCollection)
    Public Sub New()
    End Sub


    Public Function Filter() As M_BoletimItinerarioCollection

        ' Walks backwards so removing an item doesn't shift indexes not yet visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_BoletimItinerario = Me(i)
            For Each col As Where In wheres

                Dim remove As Boolean = False
                Dim val As System.Reflection.PropertyInfo = item.GetType().GetProperty(col.ColumnName)

                If (val.CanRead) Then
                    Dim testVal = val.GetValue(item, Nothing)
                    ' Only Equals is checked; other comparisons never remove an item.
                    Select Case col.Comparison

                        Case Comparison.Equals
                            If (Not Object.Equals(testVal, col.ParameterValue)) Then
                                remove = True
                            End If

                    End Select
                End If

                If (remove) Then
                    Me.Remove(item)
                    ' Skips the removed item's remaining conditions.
                    Exit For
                End If
            Next
        Next

        ' Returns this same, now reduced, list.
        Return Me
    End Function
End Class
End Namespace
