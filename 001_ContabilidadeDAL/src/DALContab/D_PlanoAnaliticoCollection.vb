' Filters this SubSonic ActiveList in memory, removing each item that fails an Equals condition
' from its wheres collection, and returns the same list.
Imports SubSonic

Namespace DALContab
    <Serializable>
    Public Class D_PlanoAnaliticoCollection
        Inherits ActiveList(Of D_PlanoAnalitico, D_PlanoAnaliticoCollection)

        Public Sub New()
        End Sub

        Public Function Filter() As D_PlanoAnaliticoCollection
            ' Walks backwards so that removing an item does not shift the indexes still to be
            ' visited.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As D_PlanoAnalitico = Me(i)
                For Each condition As Where In Me.wheres
                    Dim shouldRemove As Boolean = False
                    Dim prop = item.GetType().GetProperty(condition.ColumnName)
                    If prop.CanRead Then
                        Dim value = prop.GetValue(item, Nothing)
                        ' Only Equals comparisons are applied, so other comparison kinds leave the
                        ' item in place.
                        Select Case condition.Comparison
                            Case SubSonic.Comparison.Equals
                                If Not Object.Equals(value, condition.ParameterValue) Then
                                    shouldRemove = True
                                End If
                        End Select
                    End If
                    If shouldRemove Then
                        Me.Remove(item)
                        ' Once one condition fails, the item is gone, so its remaining conditions
                        ' are skipped.
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function
    End Class
End Namespace
