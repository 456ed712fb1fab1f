' Filters a loaded list of D_Disciplinas records in memory against the collection's stored where
' clauses, removing each record whose named property fails an Equals clause and returning the
' same, now smaller, list.
Imports SubSonic

Namespace DALContab

''' <summary>
''' Strongly-typed collection for the D_Disciplinas class.
''' </summary>
<Serializable()> _
Public Class D_DisciplinasCollection
    Inherits ActiveList(Of D_Disciplinas, D_DisciplinasCollection)
    Public Sub New()
    End Sub

    Public Function Filter() As D_DisciplinasCollection
        ' Walking from the last index down keeps lower indices valid after Remove; clauses with
        ' any comparison other than Equals never remove a record.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_Disciplinas = Me(i)
            For Each col As SubSonic.Where In Me.wheres
                Dim removeItem As Boolean = False
                Dim colValue As System.Reflection.PropertyInfo = item.[GetType]().GetProperty(col.ColumnName)
                If colValue.CanRead Then
                    Dim val As Object = colValue.GetValue(item, Nothing)
                    Select Case col.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(val, col.ParameterValue) Then
                                removeItem = True
                            End If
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
