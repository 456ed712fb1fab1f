' Removes, in place, each D_POCECargaHorariaPessoalTurmas row whose property value fails one of
' the collection's stored equality conditions.
Imports SubSonic

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the D_POCECargaHorariaPessoalTurmas class.
''' </summary>
<Serializable()> _
Public Class D_POCECargaHorariaPessoalTurmasCollection
    Inherits ActiveList(Of D_POCECargaHorariaPessoalTurmas, D_POCECargaHorariaPessoalTurmasCollection)

    Public Function Filter() As D_POCECargaHorariaPessoalTurmasCollection
        ' Walks from the end so that removing an item does not shift indices still to visit. For
        ' example, removing index 5 of 8 leaves 0–4 unchanged.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_POCECargaHorariaPessoalTurmas = Me(i)
            For Each where As Where In Me.wheres
                Dim remove As Boolean = False
                Dim property1 As Reflection.PropertyInfo = item.GetType().GetProperty(where.ColumnName)


                If property1.CanRead Then
                    Dim value As Object = property1.GetValue(item, Nothing)
                    ' Only Equals conditions can mark a row. Any other comparison leaves it in
                    ' place.
                    Select Case where.Comparison


                        Case Comparison.Equals
                            If Not Object.Equals(value, where.ParameterValue) Then

                                remove = True
                            End If
                    End Select
                End If
                If remove Then
                    ' One failed condition is enough to drop the row, so the remaining conditions
                    ' are skipped.
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next

        ' Returns the same filtered collection, which allows chaining.
        Return Me
    End Function

End Class


End Namespace
