' Removes, in place, each item whose readable property value differs from an Equals clause in the
' collection's wheres.
Imports SubSonic

Namespace DALContab
<Serializable()> _
Public Class M_RelacaoNecessidadesValoresLOGCollection
    Inherits ActiveList(Of M_RelacaoNecessidadesValoresLOG, M_RelacaoNecessidadesValoresLOGCollection)

    Public Function Filter() As M_RelacaoNecessidadesValoresLOGCollection
        ' Iterating backwards keeps lower indexes valid after Remove.
        For i = Me.Count - 1 To 0 Step -1
            Dim item As M_RelacaoNecessidadesValoresLOG = Me(i)
            For Each where As Where In wheres

                Dim bOK As Boolean = False
                Dim pi As Reflection.PropertyInfo = item.GetType().GetProperty(where.ColumnName)
                If pi.CanRead Then
                    Dim val As Object = pi.GetValue(item, Nothing)
                    ' Clauses with other comparisons never drop an item.
                    Select Case where.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(val, where.ParameterValue) Then
                                bOK = True
                            End If
                    End Select
                End If
                If bOK Then
                    Me.Remove(item)
                    ' One failed clause is enough, so later clauses are skipped.
                    Exit For
                End If
            Next
        Next
        ' Returns this same, now shortened, instance.
        Return Me
    End Function
End Class
End Namespace
