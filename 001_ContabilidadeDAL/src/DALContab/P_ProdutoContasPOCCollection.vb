' Adds an in-memory filter that removes from a SubSonic list of P_ProdutoContasPOC records each
' item failing the list's where clauses.
Imports SubSonic

Namespace DALContab
<Serializable()> _
Public Class P_ProdutoContasPOCCollection
	Inherits ActiveList(Of P_ProdutoContasPOC, P_ProdutoContasPOCCollection)
	Public Function Filter() as P_ProdutoContasPOCCollection
		' Walks backwards so that a removal never shifts an unvisited item. Only Equals
		' comparisons can remove an item; the first failing clause removes it, and the same list
		' is returned.
		For i As Integer = Me.Count - 1 To 0 Step -1
			Dim item As P_ProdutoContasPOC = Me(i)
			
			For Each Where As Where In Me.wheres
				Dim remove As Boolean = False
				Dim propertyInfo As Reflection.PropertyInfo = item.GetType().GetProperty(Where.ColumnName)
				
				If propertyInfo.CanRead Then
					Dim val As Object = propertyInfo.GetValue(item, Nothing)
					
					Select Case Where.Comparison
						Case Comparison.Equals
							If Not Object.Equals(val, Where.ParameterValue) Then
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
