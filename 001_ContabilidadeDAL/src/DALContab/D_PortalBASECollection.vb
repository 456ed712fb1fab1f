' Typed list of D_PortalBASE records. Its Filter method reads each property named by a where
' clause through reflection, drops in place every item failing an Equals clause, and returns the
' same list.
Imports System
Imports SubSonic

Namespace DALContab
	''' <summary>
	''' Strongly-typed collection for the D_PortalBASE class.
	''' </summary>
	<Serializable>
	Public Class D_PortalBASECollection
		Inherits ActiveList(Of D_PortalBASE, D_PortalBASECollection)

		Public Sub New()
		End Sub

		Public Function Filter() As D_PortalBASECollection
			' Walks backward so removals don't shift items still to visit; one failing clause
			' removes the item and stops checking it.
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item As D_PortalBASE = Me(i)
				For Each whereClause As Where In Me.wheres
					Dim removeItem As Boolean = False
					Dim p As System.Reflection.PropertyInfo = item.[GetType]().GetProperty(whereClause.ColumnName)

					If p.CanRead Then
						Dim val As Object = p.GetValue(item, Nothing)
						Select Case whereClause.Comparison
							Case SubSonic.Comparison.Equals
								If Not Object.Equals(val, whereClause.ParameterValue) Then
									removeItem = True
								End If
						End Select
					End If
					If removeItem Then
						Me.Remove(item)
						Exit For
					End If
				Next
			Next
			Return Me
		End Function

	End Class
End Namespace
