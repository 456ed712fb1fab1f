' Typed SubSonic list of M_Clientes records whose Filter method applies the list's stored where
' clauses in memory, removing the items that fail them.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
	''' <summary>
	''' Strongly-typed collection for the M_Clientes class.
	''' </summary>
	<Serializable()> _
	Public Class M_ClientesCollection
		Inherits ActiveList(Of M_Clientes, M_ClientesCollection)
		Public Sub New()
		End Sub

		Public Function Filter() As M_ClientesCollection
			' Walks backwards so removals don't shift unvisited items. Only Equals comparisons can
			' remove an item; other comparisons keep it.
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item As M_Clientes = Me(i)
				For Each wc As Where In Me.wheres
					Dim shouldRemove As Boolean = False
					Dim val As System.Reflection.PropertyInfo = item.GetType().GetProperty(wc.ColumnName)
					If val.CanRead Then
						Dim value As Object = val.GetValue(item, Nothing)
						Select Case wc.Comparison
							Case Comparison.Equals
								If Not Object.Equals(value, wc.ParameterValue) Then
									shouldRemove = True
								End If
						End Select
					End If
					If shouldRemove Then
						Me.Remove(item)
						' One failed clause is enough, so checking stops for this item.
						Exit For
					End If
				Next
			Next
			Return Me
		End Function
	End Class

End Namespace
