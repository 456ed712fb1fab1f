Option Explicit On 
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Xml.Serialization

Namespace DALContab
	''' <summary>
	''' Strongly-typed collection for the G_GuiaRepSaldos class.
	''' </summary>
	<Serializable> _
	Public Class G_GuiaRepSaldosCollection
		Inherits ActiveList(Of G_GuiaRepSaldos, G_GuiaRepSaldosCollection)
		Public Sub New()
		End Sub

		''' <summary>
		''' Filters an existing collection based on the set criteria. This is an in-memory filter
		''' </summary>
		''' <returns>G_GuiaRepSaldosCollection</returns>
		Public Function Filter() As G_GuiaRepSaldosCollection
			' Walks backwards so that removing an item does not shift the indexes still to be
			' visited.
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item As G_GuiaRepSaldos = Me(i)
				For Each Where As Where In Me.wheres
					Dim remove As Boolean = False
					Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(Where.ColumnName)
					If pi.CanRead Then
						Dim val As Object = pi.GetValue(item, Nothing)
						' Only Equals criteria remove items. Any other comparison leaves the item
						' in place.
						Select Case Where.Comparison
							Case SubSonic.Comparison.Equals
								If Not Object.Equals(val, Where.ParameterValue) Then
									remove = True
								End If
						End Select
					End If
					If remove Then
						Me.Remove(item)
						' One failed criterion removes the item, so its remaining criteria are
						' skipped.
						Exit For
					End If
				Next
			Next
			Return Me
		End Function

	End Class

End Namespace
