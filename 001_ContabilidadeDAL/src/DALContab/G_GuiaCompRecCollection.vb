' Holds a list of G_GuiaCompRec records and trims it in place to those whose properties equal
' every Equals condition in wheres.
Imports System
Imports SubSonic
Imports System.Collections.Generic

Namespace DALContab

	<Serializable()>
	Public Class G_GuiaCompRecCollection
		Inherits ActiveList(Of G_GuiaCompRec, G_GuiaCompRecCollection)

		Public Sub New()
			MyBase.New()
		End Sub


		Public Function Filter() As G_GuiaCompRecCollection

			' Walking backward keeps the indices still to be visited valid after Me.Remove shrinks
			' the list.
			for i as Integer = Me.Count - 1 To 0 Step -1
				Dim item as G_GuiaCompRec = Me(i)
				Dim remove as Boolean = false
				For Each w as Where In wheres
					if (item.GetType().GetProperty(w.ColumnName).CanRead) Then
						Dim val as Object = item.GetType().GetProperty(w.ColumnName).GetValue(item,nothing)
						' Only Equals conditions are checked; any other comparison leaves the item
						' kept.
						Select Case w.Comparison
  						Case Comparison.Equals
  							If Not Object.Equals(val, w.ParameterValue) Then
								remove = true
							End If
						End Select
					End If
					If remove Then
						Exit For
					End If
				Next
				If remove Then
					Me.Remove(item)
				End If
			Next
			' Returns the same list it filtered, so calls can be chained.
			Return Me
		End Function


	End Class

End Namespace
