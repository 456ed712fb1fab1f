' Typed SubSonic list of M_EncargoProduto records whose Filter prunes already loaded items in
' memory against the list's where clauses.
Option Strict Off
Imports System
Imports SubSonic
Imports SubSonic.DataService

Namespace DALContab
	''' <summary>
	''' Strongly-typed collection for the M_EncargoProduto class.
	''' </summary>
	<Serializable()> _
	Public Class M_EncargoProdutoCollection
		Inherits ActiveList(Of M_EncargoProduto, M_EncargoProdutoCollection)
		Public Sub New()
		End Sub
		
		Public Function Filter() As M_EncargoProdutoCollection
			' Walks backward so Remove does not shift unvisited items; only Equals clauses are
			' checked, dropping an item whose reflected property differs from the clause value.
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item As M_EncargoProduto = Me(i)
				For Each wc As Where In wheres
					Dim bFound As Boolean = False
					Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(wc.ColumnName)
					If pi.CanRead Then
						Dim val As Object = pi.GetValue(item, Nothing)
						Select Case wc.Comparison
							Case SubSonic.Comparison.Equals
								If Not Object.Equals(val, wc.ParameterValue) Then
									bFound = True
								End If
						End Select
					End If
					If bFound = True Then
						Me.Remove(item)
						Exit For
					End If
				Next
			Next
			Return Me
		End Function
	End Class
End Namespace
