' Adds in-memory filtering to a SubSonic list of D_FolioDuodecimosDiscriminacao records, removing
' the items that fail the list's own where conditions.
Imports System
Imports System.Data
Imports System.Collections.Generic
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the D_FolioDuodecimosDiscriminacao class.
''' </summary>
<Serializable()> _
Public Class D_FolioDuodecimosDiscriminacaoCollection
    Inherits ActiveList(Of D_FolioDuodecimosDiscriminacao, D_FolioDuodecimosDiscriminacaoCollection)
    Public Function Filter() As D_FolioDuodecimosDiscriminacaoCollection

        ' Walks backwards so that removing an item does not shift the indexes still to be visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_FolioDuodecimosDiscriminacao = Me(i)

            For Each where As Where In wheres

                Dim remove As Boolean = False
                ' Finds the property whose name matches the condition's column, by reflection.
                Dim propertyInfo As Reflection.PropertyInfo = item.GetType().GetProperty(where.ColumnName)
                If (propertyInfo.CanRead) Then
                    Dim value As Object = propertyInfo.GetValue(item, Nothing)
                    ' Only Equals conditions can drop an item; any other comparison keeps it.
                    ' Object.Equals compares boxed values including their type, so Integer 5 and
                    ' Long 5 are not equal.
                    Select Case where.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(value, where.ParameterValue) Then
                                remove = True
                            End If

                    End Select
                End If
                ' One failed condition is enough; Exit For skips this item's remaining conditions.
                If remove Then
                    Me.Remove(item)
                    Exit For
                End If

            Next

        Next
        ' The list itself is filtered in place and returned, not a copy.
        Return Me
    End Function


End Class
End Namespace
