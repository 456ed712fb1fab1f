' Supplies the list type for D_FolioDuodecimos records. Its Filter removes, in place, each item
' that fails any Equals criterion held in the inherited wheres, matching each criterion to a
' property by name through reflection.
Imports System
Imports System.Data
Imports System.Collections.Generic
Imports SubSonic


Namespace DALContab
	<Serializable()> _
	Public Class D_FolioDuodecimosCollection
		Inherits ActiveList(Of D_FolioDuodecimos, D_FolioDuodecimosCollection)
		#Region ".ctors and Default List Methods"
		Public Sub New()
		End Sub
		
		''' <summary>
		''' Filters an existing collection based on the set criteria. This is an in-memory filter
		''' </summary>
		''' <returns>D_FolioDuodecimosCollection</returns>
		Public Function Filter() As D_FolioDuodecimosCollection
			' Iterates from the end so that removing an item does not skip the one after it.
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item As D_FolioDuodecimos = Me(i)
				For Each where As SubSonic.Where In Me.wheres
					Dim isMatch As Boolean = False
					Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(where.ColumnName)
					If pi.CanRead Then
						Dim val As Object = pi.GetValue(item, Nothing)
						Select Case where.Comparison
							Case SubSonic.Comparison.Equals
								If Not Object.Equals(val, where.ParameterValue) Then
									isMatch = True
								End If
						End Select
					End If
					If isMatch Then
						Me.Remove(item)
						Exit For
					End If
				Next
			Next
			Return Me
		End Function
		
		
		#End Region
	End Class

End Namespace
