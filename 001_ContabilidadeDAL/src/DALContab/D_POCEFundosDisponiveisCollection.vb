' Filters this list of D_POCEFundosDisponiveis records in place against its where clauses. For
' each clause, the item's property with that column name is read by reflection, and the item is
' dropped when an Equals value differs. Other comparisons remove nothing.
Imports System
Imports System.Reflection
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.Utilities
Imports System.Collections.Generic

Namespace DALContab

	''' <summary>
	''' Strongly-typed collection for the D_POCEFundosDisponiveis class.
	''' </summary>
	<Serializable()> _
	Public Class D_POCEFundosDisponiveisCollection
		Inherits ActiveList(Of D_POCEFundosDisponiveis, D_POCEFundosDisponiveisCollection)

		Public Function Filter() As D_POCEFundosDisponiveisCollection
			' Counting down from the last index lets items be removed without skipping any.
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item As D_POCEFundosDisponiveis = Me(i)
				For Each whr As Where In wheres
					Dim doRemove As Boolean = False
					Dim pi As PropertyInfo = item.GetType.GetProperty(whr.ColumnName)
					If pi.CanRead Then
						Dim val As Object = pi.GetValue(item, Nothing)
						Select Case whr.Comparison
						Case Comparison.Equals
						    If Not Object.Equals(val, whr.ParameterValue) Then
						        doRemove = True
						    End If
						End Select
					End If
					If doRemove Then
					    Me.Remove(item)
						Exit For
					End If
				Next
			Next
			Return Me
		End Function

	End Class

End Namespace
