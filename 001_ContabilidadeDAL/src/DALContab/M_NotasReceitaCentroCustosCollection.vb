' Adds in-memory filtering to a SubSonic list of M_NotasReceitaCentroCustos records, applying the
' list's stored where conditions to items already loaded.
Option Explicit On
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Collections.Generic

Namespace DALContab
<Serializable()> _
Public Class M_NotasReceitaCentroCustosCollection
    Inherits ActiveList(Of M_NotasReceitaCentroCustos, M_NotasReceitaCentroCustosCollection)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Works backward so that removing an item does not shift items not yet visited. Each item's
    ''' property is read by reflection, and only an Equals comparison can remove it. Values must
    ''' match under Object.Equals, including type, and the same list is returned after being
    ''' changed.
    ''' </summary>
    Function Filter() As M_NotasReceitaCentroCustosCollection
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_NotasReceitaCentroCustos = Me(i)
            For Each column As SubSonic.Where In wheres
                Dim remove As Boolean = False
                Dim value As Object
                Dim propertyInfo As System.Reflection.PropertyInfo = item.GetType().GetProperty(column.ColumnName)
                If propertyInfo.CanRead Then
                    value = propertyInfo.GetValue(item, Nothing)
                    Select Case column.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(value, column.ParameterValue) Then
                                remove = True
                            End If
                    End Select
                End If

                If remove Then
                    Me.Remove(item)
                    ' Once an item is removed, its remaining conditions are skipped.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class
End Namespace
