' Provides a SubSonic list type for D_POCECustAuxTipoEnsEscolaCusto records whose Filter drops
' loaded items failing any equality where clause, comparing via reflection on properties named
' after the clause columns.
Imports SubSonic

Namespace DALContab

'<summary>
'Strongly-typed collection for the D_POCECustAuxTipoEnsEscolaCusto class.
'</summary>
<Serializable()> _
Public Class D_POCECustAuxTipoEnsEscolaCustoCollection
    Inherits ActiveList(Of D_POCECustAuxTipoEnsEscolaCusto, D_POCECustAuxTipoEnsEscolaCustoCollection)
  Public Sub New()
  End Sub
  
    ''' <summary>
    ''' Walks from the last index down so removals never shift unvisited items; clauses with other
    ''' comparisons keep the item, and the list itself is returned, altered in place.
    ''' </summary>
    Public Function Filter() As D_POCECustAuxTipoEnsEscolaCustoCollection
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_POCECustAuxTipoEnsEscolaCusto = Me(i)
            For Each col As SubSonic.Where In Me.wheres
                Dim removeItem As Boolean = False
                Dim prop As System.Reflection.PropertyInfo = item.GetType.GetProperty(col.ColumnName)
                If prop.CanRead Then
                    Dim val As Object = prop.GetValue(item, Nothing)
                    Select Case col.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(val, col.ParameterValue) Then
                                removeItem = True
                            End If
                        Case Else
                           'Not Implimented
                    End Select
                End If
                
                If removeItem Then
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function
End Class

End Namespace
