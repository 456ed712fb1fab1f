' Holds a list of D_FormaPagamento rows and can narrow it in memory by the list's where
' conditions, comparing each condition with the property of the same name read through reflection.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Reflection
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
	''' <summary>
	''' Strongly-typed collection for the D_FormaPagamento class.
	''' </summary>
	<Serializable()> _
	Public Class D_FormaPagamentoCollection
		Inherits ActiveList(Of D_FormaPagamento, D_FormaPagamentoCollection)
		
		Public Sub New()
		End Sub
		
		Public Function Filter() As D_FormaPagamentoCollection
			' Walks backwards so removing an item does not shift indexes still to be visited.
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item As D_FormaPagamento = Me(i)
				For Each wh As Where In wheres
					Dim match As Boolean = False
				
					Dim pi As PropertyInfo = item.GetType.GetProperty(wh.ColumnName)
					
					If (pi.CanRead) Then
						Dim val As Object = pi.GetValue(item, Nothing)
						' Only Equals conditions can remove an item: one whose property differs
						' from the condition's value is dropped. Other comparison kinds never set
						' match, so they keep every item.
						Select Case wh.Comparison
							Case SubSonic.Comparison.Equals
								If Not (Object.Equals(val, wh.ParameterValue)) Then
									match = True
								End If
						End Select
	
					End If
					If match Then
						Me.Remove(item)
						Exit For
					End If
				Next
			Next
			Return Me
		End Function
		
	End Class
	
End Namespace
