' Removes from the loaded list every D_RubricasOrcamentais item that fails one of the list's
' Equals where-conditions, reading each item's property by the condition's column name through
' reflection.
Imports SubSonic

Namespace DALContab
	<Serializable()> _
	Public Class D_RubricasOrcamentaisCollection
		Inherits ActiveList(Of D_RubricasOrcamentais, D_RubricasOrcamentaisCollection)
		
		Public Sub New()
		End Sub
		
		Public Function Filter() As D_RubricasOrcamentaisCollection
			' Walks backwards so that removing an item leaves unvisited indexes intact.
			' Comparisons other than Equals never remove anything.
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item As D_RubricasOrcamentais = Me(i)
				For Each w As SubSonic.Where In Me.wheres
					Dim remove As Boolean = False
					Dim pi As Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
		
					If pi.CanRead Then
						Dim val As Object = pi.GetValue(item, Nothing)
						Select Case w.Comparison
							Case SubSonic.Comparison.Equals
								If Not Object.Equals(val, w.ParameterValue) Then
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
