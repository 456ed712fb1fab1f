Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Reflection

Namespace DALContab
	''' <summary>
	''' Strongly-typed collection for the E_OrcamentoReceitaValores class.
	''' </summary>
    <Serializable()> _
	Public Class E_OrcamentoReceitaValoresCollection
        Inherits ActiveList(Of E_OrcamentoReceitaValores, E_OrcamentoReceitaValoresCollection)
		Public Sub New()
		End Sub
		''' <summary>
		''' Filters an existing collection based on the set criteria. This is an in-memory filter
		''' </summary>
		''' <returns>E_OrcamentoReceitaValoresCollection</returns>
		Public Function Filter() As E_OrcamentoReceitaValoresCollection
			' Walks backwards so removing an item does not shift the ones still to visit.
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item As E_OrcamentoReceitaValores = Me(i)
				For Each w As SubSonic.Where In wheres
					Dim removeItem As Boolean = False
					' Each condition's ColumnName must match a readable public property name.
					Dim pi As PropertyInfo = item.GetType().GetProperty(w.ColumnName)
					If pi.CanRead Then
						Dim val As Object = pi.GetValue(item, Nothing)
						' Only Equals conditions can remove items; other comparisons keep
						' everything.
						Select Case w.Comparison
							Case SubSonic.Comparison.Equals
								If Not Object.Equals(val, w.ParameterValue) Then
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
			' Returns this same collection, filtered in place.
			Return Me
		End Function
		
	End Class
End Namespace
