' Trims the loaded items, in place, to those matching every Equals clause in the list's stored
' wheres.
Namespace DALContab
''' <summary>
''' Controlls a collection of F_FornecedorApagado
''' </summary>
<Serializable()> _
Public Class F_FornecedorApagadoCollection
    Inherits SubSonic.ActiveList(Of F_FornecedorApagado, F_FornecedorApagadoCollection)
    Public Sub New()
    End Sub

    Public Function Filter() As F_FornecedorApagadoCollection
        ' Walks backward so removing an item never shifts indexes still to visit.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As F_FornecedorApagado = Me(i)
            For Each w As SubSonic.Where In Me.wheres
                Dim [match] As Boolean = True
                Dim prop As Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                If prop.CanRead Then
                    'ok
                    Dim val As Object = prop.GetValue(item, Nothing)
                    ' Only Equals clauses can reject an item; other comparisons leave it matched.
                    Select Case w.Comparison
                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(val, w.ParameterValue) Then
                                [match] = False
                            End If
                            Exit Select
                    End Select
                End If
                If Not [match] Then
                    Me.Remove(item)
                    ' One failed clause is enough, so remaining clauses are skipped.
                    Exit For
                End If
            Next
        Next
        ' Returns this same, now reduced, instance rather than a copy.
        Return Me
    End Function

End Class
End Namespace
