' Filters a list of D_POCELancamentoTipo_Linha items in place against the Where conditions in
' wheres, and returns the same, now shorter, list. For each item it reads the property named by
' each condition through reflection and compares it with the condition's value. Other comparison
' kinds are ignored.
Imports SubSonic

Namespace DALContab
    ''' <summary>
    ''' Strongly-typed collection for the D_POCELancamentoTipo_Linha class.
    ''' </summary>
    <Serializable()> _
    Public Class D_POCELancamentoTipo_LinhaCollection
        Inherits ActiveList(Of D_POCELancamentoTipo_Linha, D_POCELancamentoTipo_LinhaCollection)

        Public Function Filter() As D_POCELancamentoTipo_LinhaCollection
            ' A backward loop keeps the indexes still to be visited valid after Remove.
            For i As Integer = Count - 1 To 0 Step -1

                Dim listItem As D_POCELancamentoTipo_Linha
                listItem = Me(i)

                For Each filterWhere As Where In wheres
                    Dim removeItem As Boolean = False
                    Dim prop As System.Reflection.PropertyInfo = listItem.GetType().GetProperty(filterWhere.ColumnName)
                    If prop.CanRead Then
                        Dim itemValue As Object = prop.GetValue(listItem, Nothing)
                        Select Case filterWhere.Comparison
                            Case Comparison.Equals
                                ' Object.Equals counts two Nothing values as equal, and boxed
                                ' values must share a type: Integer 5 and Long 5 are unequal and
                                ' the item is removed.
                                If Not Object.Equals(itemValue, filterWhere.ParameterValue) Then
                                    removeItem = True
                                End If
                        End Select
                    End If

                    If removeItem Then
                        ' Stopping at the first failed condition avoids removing the same item
                        ' twice.
                        Me.Remove(listItem)
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function
    End Class
End Namespace
