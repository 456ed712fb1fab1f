' A typed SubSonic list of E_PropOrcamentoValores whose Filter removes, in place, each item
' failing an Equals condition from the list's where clauses, matching properties by reflection and
' returning the same list.
Imports System
Imports System.Collections.Generic
Imports SubSonic

Namespace DALContab

	<Serializable()> _
	Public Class E_PropOrcamentoValoresCollection
		Inherits ActiveList(Of E_PropOrcamentoValores, E_PropOrcamentoValoresCollection)

		Public Sub New()
		End Sub

		Public Function Filter() As E_PropOrcamentoValoresCollection
			' Iterates backwards so that removing item i does not shift items still to be visited.
			For i As Integer = Me.Count - 1 To 0 Step -1
			Dim item As E_PropOrcamentoValores = Me(i)


				For Each condition As Where In Me.wheres

					Dim shouldRemove As Boolean = False

					Dim propInfo = item.GetType().GetProperty(condition.ColumnName)
					If propInfo.CanRead Then

						Dim itemValue = propInfo.GetValue(item, Nothing)

						Select Case condition.Comparison
							Case Comparison.Equals
								If Not Object.Equals(itemValue, condition.ParameterValue) Then
									shouldRemove = True
								End If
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
	End Class

End Namespace
