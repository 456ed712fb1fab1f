' Holds a list of D_RegCopiaEncargoRelNec records built on the SubSonic ActiveList base, and lets
' the in-memory list be narrowed by the where clauses held in that base.
Imports System
Imports System.Linq
Imports SubSonic

Namespace DALContab

''' <summary>
''' Strongly-typed collection for the D_RegCopiaEncargoRelNec class.
''' </summary>
<Serializable> _
Public Class D_RegCopiaEncargoRelNecCollection
    Inherits ActiveList(Of D_RegCopiaEncargoRelNec, D_RegCopiaEncargoRelNecCollection)
    
    ''' <summary>
    ''' Narrows the list in place to items whose property, named by each where clause, equals that
    ''' clause's value, then returns the same instance. Only Equals comparisons ever remove an item.
    ''' </summary>
    Public Function Filter() As D_RegCopiaEncargoRelNecCollection
        ' Walks backwards so that removing an item does not shift the indexes still to be visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_RegCopiaEncargoRelNec = Me(i)
            For Each whereClause As Where In Me.wheres
                Dim isMatch As Boolean = False
                
                Dim property_ As Reflection.PropertyInfo = item.GetType().GetProperty(whereClause.ColumnName)
                
                If property_.CanRead Then
                    Dim propValue As Object = property_.GetValue(item, Nothing)
                    Select Case whereClause.Comparison
                        Case Comparison.Equals
                            ' isMatch here means the item fails the clause. For example, a clause
                            ' value of 5 against a property value of 3 removes the item, and Exit
                            ' For stops checking further clauses for it.
                            If (Not Object.Equals(propValue, whereClause.ParameterValue)) Then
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
