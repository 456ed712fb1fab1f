' A typed list of M_Atas records whose Filter method removes items in memory, without querying the
' database.
Option Explicit On
Option Strict On

Imports System
Imports SubSonic
Imports System.Data
Imports SubSonic.Utilities


Namespace DALContab
	''' <summary>
	''' Strongly-typed collection for the M_Atas class.
	''' </summary>
	<Serializable()> _
	Public Class M_AtasCollection
		Inherits ActiveList(Of M_Atas, M_AtasCollection)
		''' <summary>
		''' Walks the list from the end so that removing an item never shifts the ones still
		''' unvisited. It drops every item for which some Equals condition in wheres does not match
		''' the property value read through reflection; other comparison kinds are ignored.
		''' </summary>
		Public Function Filter() As M_AtasCollection
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim obj As M_Atas = Me(i)
					Dim contains As Boolean = False
					For Each binding As Where In wheres
						contains = False
						Dim pi As System.Reflection.PropertyInfo = obj.GetType().GetProperty(binding.ColumnName)
						If pi.CanRead Then
							Dim val As Object = pi.GetValue(obj, Nothing)
							If binding.Comparison = Comparison.Equals Then
								If Not Object.Equals(val, binding.ParameterValue) Then
									contains = True
								End If
							End If
						End If
						If contains Then
							Me.Remove(obj)
							Exit For
						End If
					Next
			Next
			Return Me
		End Function
	End Class
End Namespace
