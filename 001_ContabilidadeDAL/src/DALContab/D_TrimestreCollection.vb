' Holds D_Trimestre records as a SubSonic ActiveList and adds Filter, which removes in place every
' item failing an Equals condition in the list's wheres and returns the same list.
Imports System.Data
Imports SubSonic

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the D_Trimestre class.
''' </summary>
<Serializable()> _
Public Class D_TrimestreCollection
    Inherits ActiveList(Of D_Trimestre, D_TrimestreCollection)
    Public Sub New()
    End Sub
    Public Function Filter() As D_TrimestreCollection
        ' Walks backwards so that removing an item does not shift the items still to be checked.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_Trimestre = Me(i)
            For Each Where As SubSonic.Where In wheres
                Dim removeItem As Boolean = False
                Dim piInfo As System.Reflection.PropertyInfo = item.GetType().GetProperty(Where.ColumnName)
                If piInfo.CanRead Then
                    Dim FilteredValue = piInfo.GetValue(item, Nothing)
                    ' Only Equals conditions can remove an item; any other comparison keeps it.
                    ' Exit For stops at the first failing condition, so each item is removed at
                    ' most once.
                    Select Case Where.Comparison
                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(FilteredValue, Where.ParameterValue) Then
                                removeItem = True
                            End If
                    End Select
                End If
                If removeItem Then
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class
End Namespace
