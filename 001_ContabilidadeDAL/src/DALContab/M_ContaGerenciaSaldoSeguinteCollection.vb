' Holds a list of M_ContaGerenciaSaldoSeguinte rows, whose Filter method drops, in memory, each
' row whose reflected property fails an Equals where clause, and then returns the same list.
Imports SubSonic

Namespace DALContab

<Serializable()> _
Public Class M_ContaGerenciaSaldoSeguinteCollection
    Inherits ActiveList(Of M_ContaGerenciaSaldoSeguinte, M_ContaGerenciaSaldoSeguinteCollection)
    Public Function Filter() As M_ContaGerenciaSaldoSeguinteCollection
        ' Iterates backwards so that removals do not shift rows not yet visited; any comparison
        ' other than Equals leaves the row in place.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_ContaGerenciaSaldoSeguinte = Me(i)
            For Each Where As Where In Me.wheres
                Dim remove As Boolean = False
                Dim val As System.Reflection.PropertyInfo = item.GetType.GetProperty(Where.ColumnName)

                If val.CanRead Then
                    Dim columnValue = val.GetValue(item, Nothing)

                    Select Case Where.Comparison
                        Case Comparison.Equals
                            If Not System.Object.Equals(ColumnValue, Where.ParameterValue) Then
                                remove = True
                            End If

                    End Select
                End If

                If remove Then
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function
End Class

End Namespace
