' Holds a list of M_Balancete records whose Filter method trims the list in place against its
' where clauses, finding each clause's property by column name.
Imports System.Collections.Generic
Imports SubSonic

Namespace DALContab

<Serializable()> _
Public Class M_BalanceteCollection
     Inherits ActiveList(Of M_Balancete, M_BalanceteCollection)
    Public Function Filter() As M_BalanceteCollection
        ' Walks backwards so removals do not shift indexes still to visit; an item goes on its
        ' first failing Equals clause, and other comparisons never remove it.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_Balancete = Me(i)
            Dim removeItem As Boolean


            For Each whereItem As Where In wheres
                removeItem = False
                Dim p As System.Reflection.PropertyInfo = item.[GetType]().GetProperty(whereItem.ColumnName)
                If p.CanRead Then
                    Dim colValue As Object = p.GetValue(item, Nothing)

                    Select Case whereItem.Comparison

                        Case Comparison.Equals
                            If Not Object.Equals(colValue, whereItem.ParameterValue) Then
                                removeItem = True
                            End If


                        Case Else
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
