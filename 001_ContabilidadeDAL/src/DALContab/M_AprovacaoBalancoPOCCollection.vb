' Gives M_AprovacaoBalancoPOC records a SubSonic list type whose Filter prunes already-loaded
' items in memory against the list's where clauses.
Imports SubSonic

Namespace DALContab

''' <summary>
''' Strongly-typed collection for the M_AprovacaoBalancoPOC class.
''' </summary>
<Serializable()> _
Public Class M_AprovacaoBalancoPOCCollection
    Inherits ActiveList(Of M_AprovacaoBalancoPOC, M_AprovacaoBalancoPOCCollection)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Removes an item when any Equals clause finds a different property value. It scans backward
    ''' so removals skip no items, ignores clauses with other comparisons, and returns the same
    ''' list.
    ''' </summary>
    Public Function Filter() As M_AprovacaoBalancoPOCCollection
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_AprovacaoBalancoPOC = Me(i)
            For Each where As SubSonic.Where In Me.wheres
                Dim isMatch As Boolean = False
                Dim prop As System.Reflection.PropertyInfo = item.GetType().GetProperty(where.ColumnName)
                If prop.CanRead Then
                    Dim value As Object = prop.GetValue(item, Nothing)
                    Select Case where.Comparison
                        Case Comparison.Equals
                            If Not System.Object.Equals(value, where.ParameterValue) Then
                                isMatch = True
                            End If
                    End Select
                End If
                If isMatch Then
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class
End Namespace
