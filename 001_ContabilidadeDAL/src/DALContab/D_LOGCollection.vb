' Keeps a collection of D_LOG records that can prune itself in place, dropping each item whose
' property, read by reflection, fails an equality condition from wheres.
Imports SubSonic

Namespace DALContab
    ''' <summary>
    ''' Strongly-typed collection for the D_LOG class.
    ''' </summary>
    <Serializable()> _
    Public Class D_LOGCollection
        Inherits ActiveList(Of D_LOG, D_LOGCollection)
        Public Sub New()

        End Sub

        Public Function Filter() As D_LOGCollection
            ' Walks from the last index down, so removing an item never shifts an index still to
            ' be visited. For example, removing index 3 of 0..4 leaves indexes 0..2 where they
            ' were.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As D_LOG = Me(i)
                Dim remove As Boolean
                For Each test As Where In wheres
                    remove = False

                    Dim p = item.GetType().GetProperty(test.ColumnName)

                    If p.CanRead Then
                        Dim val = p.GetValue(item, Nothing)

                        Select Case test.Comparison
                            Case Comparison.Equals
                                If Not Object.Equals(val, test.ParameterValue) Then
                                    remove = True
                                End If
                            ' Only Equals conditions can remove an item. Any other comparison
                            ' falls here and keeps it.
                            Case Else
                        End Select
                    End If

                    If remove Then
                        Me.Remove(item)
                        ' One failed condition is enough, so the remaining conditions are skipped.
                        Exit For
                    End If
                Next
            Next

            ' Returns the same instance, already pruned, not a copy.
            Return Me
        End Function
    End Class
End Namespace
