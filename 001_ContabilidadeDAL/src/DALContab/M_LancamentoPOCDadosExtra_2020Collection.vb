' Holds a SubSonic ActiveList of M_LancamentoPOCDadosExtra_2020 rows and, in memory, drops every
' row that fails an equality criterion held in the list's wheres.
Imports System
Imports System.Data
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Collections.Generic

Namespace DALContab
<Serializable>
Public Class M_LancamentoPOCDadosExtra_2020Collection
    Inherits ActiveList(Of M_LancamentoPOCDadosExtra_2020, M_LancamentoPOCDadosExtra_2020Collection)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Filters an existing collection based on the set criteria.  This is an in-memory filter
    ''' </summary>
    ''' <returns>M_LancamentoPOCDadosExtra_2020Collection</returns>
    Public Function Filter() As M_LancamentoPOCDadosExtra_2020Collection
        ' Walks backwards so that removing an item does not shift the indexes still to be visited;
        ' with 3 items, removing index 2 leaves 0 and 1 in place.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_LancamentoPOCDadosExtra_2020 = Me(i)
            For Each Where As SubSonic.Where In Me.wheres
                Dim remove As Boolean = False
                ' Reflection finds the item's property named by the criterion's column.
                Dim p As System.Reflection.PropertyInfo = item.GetType().GetProperty(Where.ColumnName)
                If p.CanRead Then
                    Dim val As Object = p.GetValue(item, Nothing)
                    ' Only Equals comparisons can mark a row for removal; any other comparison
                    ' keeps it.
                    Select Case Where.Comparison
                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(val, Where.ParameterValue) Then
                                remove = True
                            End If
                    End Select
                End If
                If remove Then
                    Me.Remove(item)
                    ' One failed criterion is enough, so the remaining criteria are skipped for
                    ' this removed item.
                    Exit For
                End If
            Next
        Next
        ' Returns this same, now reduced, list so that calls can be chained.
        Return Me
    End Function

End Class
End Namespace
