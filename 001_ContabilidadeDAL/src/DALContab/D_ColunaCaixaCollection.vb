' Filters the already-loaded D_ColunaCaixa items in memory against the collection's where clauses,
' removing each item whose named property fails an equality test.
Option Strict Off
Imports System
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Collections.Generic

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the D_ColunaCaixa class.
''' </summary>
<Serializable> _
Public Class D_ColunaCaixaCollection
    Inherits ActiveList(Of D_ColunaCaixa, D_ColunaCaixaCollection)
    Public Sub New()
    End Sub
    Public Function Filter() As D_ColunaCaixaCollection
        ' Walks backward so removing an item does not shift the items still to be visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_ColunaCaixa = Me(i)
            For Each whereClause As Where In wheres
                Dim removeItem As Boolean = False
                'Use reflection to get the right property value
                Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(whereClause.ColumnName)
                If pi.CanRead Then
                    Dim val As Object = pi.GetValue(item, Nothing)
                    ' Only Equals comparisons can remove an item; clauses with any other
                    ' comparison leave it in place.
                    Select Case whereClause.Comparison
                        Case Comparison.Equals
                            If Not (Object.Equals(val, whereClause.ParameterValue)) Then
                                removeItem = True
                            End If
                    End Select
                End If
                If removeItem Then
                    Me.Remove(item)
                    ' One failed clause is enough, so the remaining clauses are skipped for the
                    ' removed item.
                    Exit For
                End If
            Next
        Next
        ' Returns this same, now-reduced instance, so calls can be chained.
        Return Me
    End Function
End Class
End Namespace
