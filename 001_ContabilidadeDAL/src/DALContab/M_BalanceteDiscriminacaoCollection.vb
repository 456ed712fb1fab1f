Imports SubSonic

Namespace DALContab
	<Serializable> _
	Public Class M_BalanceteDiscriminacaoCollection
		Inherits ActiveList(Of M_BalanceteDiscriminacao, M_BalanceteDiscriminacaoCollection)
		
		Public Sub New()
		End Sub
		
		Public Function Filter() As M_BalanceteDiscriminacaoCollection
			' Walks backwards so a removal never shifts indexes still to visit. Only Equals
			' conditions remove items; other comparisons keep them.
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item As M_BalanceteDiscriminacao = Me(i)
				
				For Each column As SubSonic.Where In Me.wheres
					Dim removeItem As Boolean = False
					' Each where's ColumnName must name a readable public property of
					' M_BalanceteDiscriminacao, because the value is fetched by reflection under
					' that exact name.
					Dim prop As System.Reflection.PropertyInfo = item.GetType().GetProperty(column.ColumnName)
					If prop.CanRead Then
						Dim val As Object = prop.GetValue(item, Nothing)
						Select Case column.Comparison
							Case SubSonic.Comparison.Equals
								' Object.Equals also compares types, so an Integer 5 against a
								' Long 5 counts as different and the item is removed.
								If Not Object.Equals(val, column.ParameterValue) Then
									removeItem = True
								End If
							
						End Select
					End If
					If removeItem Then
						Me.Remove(item)
						Exit For
					End If
				Next
			Next
			' Filters in place and returns the same collection, so the caller's list is changed.
			Return Me
		End Function
		
	End Class
End Namespace
