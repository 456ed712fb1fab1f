' Filters the loaded P_ProdutoFornecedor items in place. Each item is dropped when a property,
' read by reflection under a where condition's column name, fails that condition's equality test.
' The same collection is then returned.
Imports SubSonic

Namespace DALContab
	''' <summary>
    ''' Strongly-typed collection for the P_ProdutoFornecedor class.
	''' </summary>
    <Serializable()> _
    Public Class P_ProdutoFornecedorCollection
        Inherits ActiveList(Of P_ProdutoFornecedor, P_ProdutoFornecedorCollection)
        Public Sub New()
        End Sub

        Public Function Filter() As P_ProdutoFornecedorCollection
            ' Counting down means removing item i leaves lower indices intact, so with 3 items the
            ' loop visits 2, 1 and 0 and skips none.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As P_ProdutoFornecedor = Me(i)

                For Each condition As Where In Me.wheres
                    Dim shouldRemove As Boolean = False

                    Dim prop As System.Reflection.PropertyInfo = item.GetType().GetProperty(condition.ColumnName)

                    If prop.CanRead Then
                        Dim val As Object = prop.GetValue(item, Nothing)

                        ' Only Equals comparisons are tested, and any other comparison keeps the
                        ' item.
                        Select Case condition.Comparison
                            Case Comparison.Equals
                                If Not Object.Equals(val, condition.ParameterValue) Then shouldRemove = True

                        End Select
                    End If

                    If shouldRemove Then
                        Me.Remove(item)
                        ' One failed condition is enough, so checks on the removed item stop here.
                        Exit For
                    End If
                Next
            Next
            ' Returns Me, so callers can chain further calls.
            Return Me
        End Function

    End Class
End Namespace
