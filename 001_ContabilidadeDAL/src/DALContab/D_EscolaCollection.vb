' Filters this SubSonic list of D_Escola in memory against its own where clauses, removing failing
' items in place.
Namespace DALContab
    <Serializable()> _
    Public Class D_EscolaCollection
        Inherits SubSonic.ActiveList(Of D_Escola, D_EscolaCollection)

        Public Sub New()
        End Sub

        Public Function Filter() As D_EscolaCollection

            ' Walking backward keeps the unvisited lower indices valid after a removal.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As D_Escola = Me(i)
                For Each col As SubSonic.Where In Me.wheres

                    Dim remove As Boolean = False

                    ' Reflection matches the clause's column name to an item property.
                    Dim p As System.Reflection.PropertyInfo = item.GetType().GetProperty(col.ColumnName)

                    If (p.CanRead) Then
                        Dim value As Object = p.GetValue(item, Nothing)
                        ' Only Equals clauses can remove an item; other comparisons keep it.
                        Select Case col.Comparison

                            Case SubSonic.Comparison.Equals
                                If Not Object.Equals(value, col.ParameterValue) Then
                                    remove = True
                                End If

                        End Select
                    End If

                    If remove Then
                        Me.Remove(item)
                        ' The item is gone, so its remaining clauses are skipped.
                        Exit For
                    End If

                Next
            Next
            ' Returns the same changed list, not a copy.
            Return Me
        End Function

    End Class

End Namespace
