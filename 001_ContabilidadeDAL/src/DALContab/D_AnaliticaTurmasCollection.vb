' Holds D_AnaliticaTurmas records as a SubSonic ActiveList and lets its Where conditions prune
' them in memory, reading same-named properties through reflection.
Imports SubSonic
Imports System.Reflection

Namespace DALContab
'''<summary>
'''Strongly-typed collection for the D_AnaliticaTurmas class.
'''</summary>
<Serializable()> _
Public Class D_AnaliticaTurmasCollection
    Inherits ActiveList(Of D_AnaliticaTurmas, D_AnaliticaTurmasCollection)

    Public Sub New()
    End Sub

    Public Function Filter() As D_AnaliticaTurmasCollection
        ' Walks backwards so that removals do not shift items still to visit. An item is dropped
        ' on its first failed Equals condition, and other comparisons never remove it.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_AnaliticaTurmas = Me(i)
            For Each wt As Where In Me.wheres
                Dim removeItem As Boolean = False
                Dim pi As PropertyInfo = item.GetType().GetProperty(wt.ColumnName)
                If pi.CanRead Then
                    Dim value As Object = pi.GetValue(item, Nothing)
                    Select Case wt.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(value, wt.ParameterValue) Then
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
