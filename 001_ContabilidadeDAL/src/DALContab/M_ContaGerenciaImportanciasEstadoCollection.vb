' Holds a SubSonic list of M_ContaGerenciaImportanciasEstado records and narrows it in place
' against the list's accumulated Where conditions. Only equality conditions are checked.
Imports SubSonic

Namespace DALContab
	<Serializable()> _
	Public Class M_ContaGerenciaImportanciasEstadoCollection
		Inherits ActiveList(Of M_ContaGerenciaImportanciasEstado, M_ContaGerenciaImportanciasEstadoCollection)
		Public Sub New()
		End Sub
		
		Public Function Filter() As M_ContaGerenciaImportanciasEstadoCollection
			Dim i As Integer = Me.Count - 1
			Dim item As M_ContaGerenciaImportanciasEstado
			' Walks from the last index down to the first so that removing an item never shifts an
			' unvisited one.
			While i >= 0
				item = Me(i)                        
		
				For Each w As Where In wheres
					
					Dim remove As Boolean = False
					Dim propInfo As System.Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
					
					If propInfo.CanRead Then
						Dim value As Object = propInfo.GetValue(item, Nothing)

						' Any comparison other than Equals never removes an item.
						Select Case w.Comparison
							Case Comparison.Equals
								If (Not Object.Equals(value, w.ParameterValue)) Then
									remove = True
								End If
						End Select
					End If
					
					If remove Then
						Me.Remove(item)
						Exit For
					End If
				Next
				i = i - 1
			End While
			Return Me
		End Function
	End Class
End Namespace
