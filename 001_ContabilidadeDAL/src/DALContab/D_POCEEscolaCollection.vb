' Removes in memory the loaded items that fail the equality conditions in wheres, using reflection
' to read each condition's property from every item and returning the same collection after the
' removals.
Imports SubSonic

Namespace DALContab
''' <summary>
''' Permite filtrar e ordenar manualmente a lista
''' </summary>
<Serializable()> _
Public Class D_POCEEscolaCollection
    Inherits ActiveList(Of D_POCEEscola, D_POCEEscolaCollection)

#Region "    Filters    "

    '''' <summary>
    '''' Filters an existing collection based on the set criteria. This is an in-memory filter
    '''' </summary>
    '''' <returns>D_POCEEscolaCollection</returns>
    Public Function Filter() As D_POCEEscolaCollection
        ' Walks from the last index down so removing an item does not shift the positions still to
        ' be visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_POCEEscola = Me(i)
            For Each where As SubSonic.Where In wheres
                Dim match As Boolean = False
                Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(where.ColumnName)
                If pi.CanRead Then
                    Dim propVal As Object = pi.GetValue(item, Nothing)
                    ' Only Equals conditions can remove an item; any other comparison falls into
                    ' Case Else and leaves match False, so it never filters.
                    Select Case where.Comparison
                        Case SubSonic.Comparison.Equals
                            ' match means a mismatch here: an item is dropped as soon as one
                            ' condition's value differs, so survivors equal every Equals
                            ' condition.
                            If Not Object.Equals(propVal, where.ParameterValue) Then
                                match = True
                            End If
                        Case Else
                    End Select

                End If

                If match Then
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

#End Region

End Class
End Namespace
