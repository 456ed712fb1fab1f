' Narrows an in-memory list of D_POCELancamentoTipo items by the Where conditions held in wheres,
' and removes from the list itself any item that fails one of them. Each condition's column name
' is looked up by reflection as a property of the item. Only equality tests can drop an item.
Imports SubSonic

Namespace DALContab
    ''' <summary>
    ''' Strongly-typed collection for the D_POCELancamentoTipo class.
    ''' </summary>
    <Serializable()> _
    Public Class D_POCELancamentoTipoCollection
        Inherits ActiveList(Of D_POCELancamentoTipo, D_POCELancamentoTipoCollection)

        Public Function Filter() As D_POCELancamentoTipoCollection
            ' Walks from the end so that removing the current item does not shift the indexes
            ' still to be visited.
            For i As Integer = Count - 1 To 0 Step -1

                Dim listItem As D_POCELancamentoTipo
                listItem = Me(i)

                For Each filterWhere As Where In wheres
                    Dim removeItem As Boolean = False
                    Dim prop As System.Reflection.PropertyInfo = listItem.GetType().GetProperty(filterWhere.ColumnName)
                    If prop.CanRead Then
                        Dim itemValue As Object = prop.GetValue(listItem, Nothing)
                        ' Any comparison other than Equals leaves removeItem False, so the item is
                        ' kept.
                        Select Case filterWhere.Comparison
                            Case Comparison.Equals
                                If Not Object.Equals(itemValue, filterWhere.ParameterValue) Then
                                    removeItem = True
                                End If
                        End Select
                    End If

                    If removeItem Then
                        Me.Remove(listItem)
                        ' One failed condition is enough to drop the item, so its remaining
                        ' conditions are skipped.
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function
    End Class
End Namespace
