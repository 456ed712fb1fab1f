' Typed SubSonic list of D_TipoRelacaoNecessidades records. Its Filter method prunes the
' already-loaded items in memory against the list's where clauses.
Imports SubSonic
Imports SubSonic.Utilities


Namespace DALContab
''' <summary>
''' Strongly-typed collection for the D_TipoRelacaoNecessidades class.
''' </summary>
<Serializable> _
Public Class D_TipoRelacaoNecessidadesCollection
    Inherits ActiveList(Of D_TipoRelacaoNecessidades, D_TipoRelacaoNecessidadesCollection)
    Public Sub New()
    End Sub


    Public Function Filter() As D_TipoRelacaoNecessidadesCollection
        ' Walks backwards so that removing an item does not shift the indexes still to be visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_TipoRelacaoNecessidades = Me(i)
            For Each test As SubSonic.Where In wheres

                Dim shouldRemove As Boolean = False
                Dim pi As System.Reflection.PropertyInfo = item.GetType.GetProperty(test.ColumnName)
                If pi.CanRead Then
                    Dim itemValue As Object = pi.GetValue(item, Nothing)
                    ' Only Equals comparisons can cause a removal, so items tested by any other
                    ' comparison stay in the list.
                    Select Case test.Comparison
                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(itemValue, test.ParameterValue) Then shouldRemove = True
                    End Select
                End If

                If shouldRemove Then
                    Me.Remove(item)
                    ' Stops testing an already-removed item against the remaining clauses.
                    Exit For
                End If
            Next
        Next
        ' Returns the same list, now pruned, rather than a copy.
        Return Me
    End Function


End Class
End Namespace
