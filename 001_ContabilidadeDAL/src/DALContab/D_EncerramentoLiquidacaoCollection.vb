' Holds a list of D_EncerramentoLiquidacao records that can be narrowed in memory by matching each
' item's properties against the collection's where conditions.
Imports SubSonic

Namespace DALContab
<Serializable()> _
Public Class D_EncerramentoLiquidacaoCollection
	Inherits ActiveList(Of D_EncerramentoLiquidacao, D_EncerramentoLiquidacaoCollection)
	Public Sub New()
	End Sub

	''' <summary>
	''' Walks backwards so that removals do not shift unvisited items. An item is dropped at its
	''' first Equals where that fails. Comparisons other than Equals never remove anything.
	''' </summary>
	Public Function Filter() As D_EncerramentoLiquidacaoCollection
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_EncerramentoLiquidacao = Me(i)
            For Each where As Where In wheres
                Dim remove As Boolean = False
                Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(where.ColumnName)
                If pi.CanRead Then
                    Dim val As Object = pi.GetValue(item, Nothing)
                    Select Case where.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(val, where.ParameterValue) Then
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
