' Removes from this list, in place, every item that fails one of the list's where conditions, and
' returns the same list. Each condition is applied by reading the item property whose name equals
' the condition's column name. Only Equals comparisons can reject an item; conditions with any
' other comparison never remove anything.
Imports SubSonic

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the D_RegistoFolhaCofreMovimentoASE class.
''' </summary>
<Serializable()> _
Public Class D_RegistoFolhaCofreMovimentoASECollection
    Inherits ActiveList(Of D_RegistoFolhaCofreMovimentoASE, D_RegistoFolhaCofreMovimentoASECollection)
    Public Function Filter() As D_RegistoFolhaCofreMovimentoASECollection
        ' Walks backwards so that removing the item at index i does not shift the items still to
        ' be checked.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_RegistoFolhaCofreMovimentoASE = Me(i)
            For Each w As SubSonic.Where In wheres
                Dim isMatch As Boolean = True
                Dim prop As System.Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                If prop.CanRead Then
                    Dim val As Object = prop.GetValue(item, Nothing)
                    Dim compare As Comparison = w.Comparison
                    Select Case compare
                        Case Comparison.Equals
                            If Not (Object.Equals(val, w.ParameterValue)) Then
                                isMatch = False
                            End If
                    End Select
                End If
                If Not isMatch Then
                    Me.Remove(item)
                    ' Once one condition fails, the item is gone, and checking its remaining
                    ' conditions would be pointless.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function
End Class

End Namespace
