' Holds D_ExpIGEEFE_RecBancariaLOG records and prunes them in place, keeping only items whose
' properties equal every Equals condition in wheres.
Option Explicit On
Imports System
Imports System.Reflection
Imports SubSonic


Namespace DALContab
	<Serializable()> _
	 Public Class D_ExpIGEEFE_RecBancariaLOGCollection
	Inherits ActiveList(Of D_ExpIGEEFE_RecBancariaLOG, D_ExpIGEEFE_RecBancariaLOGCollection)
	Public Sub New()
	End Sub
' Client-side filtering for this class... can only filter
' on the current page of items
	Public Function Filter() As D_ExpIGEEFE_RecBancariaLOGCollection
		' Walks backward so removing item i keeps the unvisited indexes valid.
		For i As Integer = Me.Count - 1 To 0 Step -1
			Dim item As D_ExpIGEEFE_RecBancariaLOG = Me(i)
			For Each wh As Where In wheres
				Dim shouldRemove As Boolean = False
				Dim pi As PropertyInfo = item.GetType().GetProperty(wh.ColumnName)
				If pi.CanRead Then
					Dim propValue As Object = pi.GetValue(item, Nothing)
					Select Case wh.Comparison
						' Only Equals conditions remove items; other comparisons are ignored.
						Case Comparison.Equals
							If Not Object.Equals(propValue, wh.ParameterValue) Then
								shouldRemove = True
							End If
					End Select
				End If
				If shouldRemove Then
					Me.Remove(item)
					' The item is already removed, so its remaining conditions are skipped.
					Exit For
				End If
			Next
		Next
		' Returns this same, reduced collection.
		Return Me
	End Function


		End Class
End Namespace
