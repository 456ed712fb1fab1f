' Narrows a loaded collection of P_ProdutoSaida records in memory. Each item's property is read by
' reflection under a where clause's column name, and the item is removed if it fails any Equals
' clause; other comparisons never remove anything.
Imports SubSonic

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the P_ProdutoSaida class.
''' </summary>
<Serializable()> _
Public Class P_ProdutoSaidaCollection
    Inherits ActiveList(Of P_ProdutoSaida, P_ProdutoSaidaCollection)

#Region "Helper Methods"

    Public Function Filter() As P_ProdutoSaidaCollection
        Dim i As Integer = 0
        ' Walking backward lets Remove drop items without shifting those still to be visited.
        For i = Count - 1 To 0 Step -1
            Dim obj As P_ProdutoSaida = Me(i)
            For Each w As Where In wheres
                Dim shouldRemove As Boolean = False
                Dim p As System.Reflection.PropertyInfo = obj.GetType().GetProperty(w.ColumnName)
                If p.CanRead Then
                    Dim val As Object = p.GetValue(obj, Nothing)
                    Select Case w.Comparison
                        Case Comparison.Equals
                            shouldRemove = Not Object.Equals(val, w.ParameterValue)
                    End Select
                End If
                If shouldRemove Then
                    Remove(obj)
                    ' Stops checking clauses once the item is removed.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

#End Region

End Class
End Namespace
