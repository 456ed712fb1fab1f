' Holds a list of D_Report records; Filter removes in place each item that fails any equality
' condition in wheres and returns the same list.
Imports SubSonic

Namespace DALContab
	''' <summary>
	''' Collection class for D_Report ActiveRecord
	''' </summary>
	<Serializable()> _
	Public Class D_ReportCollection
		Inherits ActiveList(Of D_Report, D_ReportCollection)
	
	''' <summary>
	''' Removes non-matching rows
	''' </summary>
		Public Function Filter() As D_ReportCollection
			' Walks backwards so removals don't shift items still unchecked; only
			' Comparison.Equals can remove an item.
			For i as Integer = Me.Count - 1 to 0 Step -1
				Dim item As D_Report = Me(i)
				For Each w As Where In wheres
					Dim remove As Boolean = False
				
					Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
					If pi.CanRead Then
						Dim val As Object = pi.GetValue(item,Nothing)
						Select Case w.Comparison
							Case Comparison.Equals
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
