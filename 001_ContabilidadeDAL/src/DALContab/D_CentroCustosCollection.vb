' Provides a typed SubSonic ActiveList of D_CentroCustos records, whose Filter method removes
' loaded items that fail an Equals where clause.
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.DataService
Imports SubSonic.SqlGeneration.Schema

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the D_CentroCustos class.
''' </summary>
<Serializable()> _
Public Class D_CentroCustosCollection
    Inherits ActiveList(Of D_CentroCustos, D_CentroCustosCollection)
    Public Sub New()
    End Sub

    Public Function Filter() As D_CentroCustosCollection
        ' The collection is walked backwards so that Remove does not skip items. A clause's
        ' ColumnName must name a readable D_CentroCustos property. Comparisons other than Equals
        ' leave the item in place.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_CentroCustos = Me(i)
            For Each whereClause As SubSonic.Where In Me.wheres
                Dim removeItem As Boolean = False
                Dim propInfo As Reflection.PropertyInfo = item.GetType().GetProperty(whereClause.ColumnName)
                If propInfo.CanRead Then
                    Dim val As Object = propInfo.GetValue(item, Nothing)
                    Select Case whereClause.Comparison
                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(val, whereClause.ParameterValue) Then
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
