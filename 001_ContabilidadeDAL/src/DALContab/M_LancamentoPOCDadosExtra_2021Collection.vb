' Filters a SubSonic collection in place, removing each item whose property values fail the
' collection's where conditions.
Imports SubSonic

Namespace DALContab

    <Serializable>
    Public Class M_LancamentoPOCDadosExtra_2021Collection
        Inherits ActiveList(Of M_LancamentoPOCDadosExtra_2021, M_LancamentoPOCDadosExtra_2021Collection)

        Public Function Filter() As M_LancamentoPOCDadosExtra_2021Collection
            Dim indice As Integer = Me.Count - 1
            Dim obj As M_LancamentoPOCDadosExtra_2021
            ' Walks from the last index down, so removing an item only shifts entries that were
            ' already checked.
            While (indice >= 0)
                obj = Me(indice)
                For Each colName As Where In wheres
                    Dim remove As Boolean = False
                    Dim pi As Reflection.PropertyInfo = obj.[GetType]().GetProperty(colName.ColumnName)
                    If pi.CanRead Then
                        Dim val As Object = pi.GetValue(obj, Nothing)
                        ' Only Equals comparisons can remove an item; any other comparison leaves
                        ' the item in place.
                        Select Case colName.Comparison
                            Case Comparison.Equals
                                If Not Object.Equals(val, colName.ParameterValue) Then remove = True
                        End Select
                    End If
                    If remove Then
                        ' One failed condition is enough, so Exit For skips the remaining
                        ' conditions for the removed item.
                        Me.Remove(obj)
                        Exit For
                    End If
                Next
                indice -= 1
            End While
            ' Returns the same instance, now filtered, not a copy.
            Return Me
        End Function
    End Class

End Namespace
