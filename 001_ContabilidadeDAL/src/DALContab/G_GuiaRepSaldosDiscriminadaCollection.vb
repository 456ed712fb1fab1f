' Filters a list of G_GuiaRepSaldosDiscriminada records in place against the collection's stored
' where clauses.
Option Strict Off
Option Explicit On

Imports SubSonic
Imports SubSonic.Utilities


Namespace DALContab
<Serializable()> _
Public Class G_GuiaRepSaldosDiscriminadaCollection 
    Inherits ActiveList(Of G_GuiaRepSaldosDiscriminada, G_GuiaRepSaldosDiscriminadaCollection) 
	Public Sub New() 
	
	End Sub

	Public Function Filter() As G_GuiaRepSaldosDiscriminadaCollection
		Dim lastIndex As Integer = Me.Count - 1
		Dim i As Integer
		Dim item As G_GuiaRepSaldosDiscriminada
		' Walks from the end so removing an item never shifts the indexes still to be visited.
		For i = lastIndex To 0 Step -1
			item = Me(i)
			For Each w As Where In wheres
				Dim remove As Boolean = False
				Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
				If pi.CanRead Then
					Dim val As Object = pi.GetValue(item, Nothing)
					' Only Equals clauses can remove an item; items are kept for other
					' comparisons.
					Select Case w.Comparison
						Case Comparison.Equals
							If Not Object.Equals(val, w.ParameterValue) Then
								remove = True
							End If
					End Select
				End If
				If remove Then
					Me.Remove(item)
					' Stops checking clauses once the item is gone.
					Exit For
				End If
			Next
		Next
		' Returns this same collection, not a copy.
		Return Me
	End Function

End Class
End Namespace
