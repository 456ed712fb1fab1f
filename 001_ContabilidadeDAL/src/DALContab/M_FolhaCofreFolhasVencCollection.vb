' Holds a list of M_FolhaCofreFolhasVenc records and can prune that list in memory against the
' criteria in its wheres collection, keeping only items whose named properties equal the given
' values.
Imports SubSonic

Namespace DALContab

	<Serializable()> _
	Public Class M_FolhaCofreFolhasVencCollection
		Inherits ActiveList(Of M_FolhaCofreFolhasVenc, M_FolhaCofreFolhasVencCollection)
#Region "Constructor"
		Public Sub New()
		End Sub
#End Region


#Region "Filtering"
		''' <summary>
		''' Filters an existing collection based on the set criteria. This is an in-memory filter
		''' </summary>
		''' <returns>M_FolhaCofreFolhasVencCollection</returns>

		Public Function Filter() As M_FolhaCofreFolhasVencCollection

			' Walks from the end so that Remove does not shift items not yet visited. An item is
			' dropped on its first failed Equals criterion, and other comparison kinds never
			' remove anything.
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item As M_FolhaCofreFolhasVenc = Me(i)
				For Each wh As Where In wheres
					Dim shouldRemove As Boolean = False

					Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(wh.ColumnName)

					If pi.CanRead Then
						Dim propValue As Object = pi.GetValue(item, Nothing)
						Select Case wh.Comparison
							Case Comparison.Equals
								If Not Object.Equals(propValue, wh.ParameterValue) Then
									shouldRemove = True
								End If

							Case Else
						End Select

					End If
					If shouldRemove Then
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
