Imports SubSonic
Imports System.Web.UI.WebControls

Namespace DALContab
''' <summary>
''' Collection class for the M_EncargoCentroCustos active record.
''' </summary>
<Serializable()> _
Public Class M_EncargoCentroCustosCollection
    Inherits ActiveList(Of M_EncargoCentroCustos, M_EncargoCentroCustosCollection)
    Public Sub New()
    End Sub

    ''' <summary>
    '''     Filters an existing collection based on the set criteria. This is an in-memory filter
    ''' </summary>
    ''' <returns>M_EncargoCentroCustosCollection</returns>
    Public Function Filter() As M_EncargoCentroCustosCollection
        ' Walks from the end so removing an item never shifts one not yet visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_EncargoCentroCustos = Me(i)
            For Each clause As Where In wheres
                Dim isMatch As Boolean = False
                ' ColumnName must name a public property of the record; otherwise pi is Nothing.
                Dim pi As Reflection.PropertyInfo = item.GetType().GetProperty(clause.ColumnName)
                If pi.CanRead Then
                    Dim val As Object = pi.GetValue(item, Nothing)
                    Select Case clause.Comparison
                        Case Comparison.Equals
                            ' Equals is type-sensitive: a boxed Integer 5 does not equal a Long 5,
                            ' so such an item is removed. A value of Nothing matches only a Nothing parameter.
                            If Not Object.Equals(val, clause.ParameterValue) Then
                                isMatch = True
                            End If
                        Case Else
                            Exit Select
                    End Select
                End If
                If isMatch Then
                    ' An item survives only if it equals every Equals clause; other comparisons
                    ' never remove anything.
                    Me.Remove(item)
                    Exit For
                End If
            Next clause
        Next i
        ' Filters in place and returns this same instance.
        Return Me
    End Function

End Class

<Serializable()> _
Public Class M_EncargoIRSTipoBCollection
    Inherits ActiveList(Of M_EncargoIRSTipoB, M_EncargoIRSTipoBCollection)
    Public Sub New()
    End Sub

    ''' <summary>
    '''     Filters an existing collection based on the set criteria. This is an in-memory filter
    ''' </summary>
    ''' <returns>M_EncargoIRSTipoBCollection</returns>
    Public Function Filter() As M_EncargoIRSTipoBCollection
        ' Same rules as M_EncargoCentroCustosCollection.Filter.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_EncargoIRSTipoB = Me(i)
            For Each clause As Where In wheres
                Dim isMatch As Boolean = False
                Dim pi As Reflection.PropertyInfo = item.GetType().GetProperty(clause.ColumnName)
                If pi.CanRead Then
                    Dim val As Object = pi.GetValue(item, Nothing)
                    Select Case clause.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(val, clause.ParameterValue) Then
                                isMatch = True
                            End If
                        Case Else
                            Exit Select
                    End Select
                End If
                If isMatch Then
                    Me.Remove(item)
                    Exit For
                End If
            Next clause
        Next i
        Return Me
    End Function

End Class

End Namespace
