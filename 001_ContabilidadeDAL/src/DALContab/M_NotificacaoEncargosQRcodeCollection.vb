' Gives a typed SubSonic list of M_NotificacaoEncargosQRcode records with an in-memory Filter that
' prunes items against the list's where clauses.
Imports System
Imports InovarDal
Imports System.Collections.Generic
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.DataService
Imports SubSonic.SqlQuery
Imports System.Reflection

Namespace DALContab
	''' <summary>
	''' Strongly-typed collection for the M_NotificacaoEncargosQRcode class.
	''' </summary>
	<Serializable> _
	Public Class M_NotificacaoEncargosQRcodeCollection
		Inherits ActiveList(Of M_NotificacaoEncargosQRcode, M_NotificacaoEncargosQRcodeCollection)
		Public Function Filter() As M_NotificacaoEncargosQRcodeCollection
			' Walks backwards so that Remove does not shift indexes still to be visited. The same
			' list is mutated and returned.
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item As M_NotificacaoEncargosQRcode = Me(i)
				
				For Each wh As SubSonic.Where In wheres
					Dim willDelete As Boolean = False
					
					' Each clause is tested by reading the item property named after the clause's
					' column.
					Dim prop As PropertyInfo = item.GetType().GetProperty(wh.ColumnName)
					
					If prop.CanRead Then
						Dim testValue As Object = prop.GetValue(item, Nothing)
						
						' Only Equals is evaluated. A clause with any other comparison never
						' removes an item.
						Select Case wh.Comparison
						
							Case SubSonic.Comparison.Equals
								If Not Object.Equals(testValue, wh.ParameterValue) Then
									willDelete = True
								End If
							
						End Select
					End If
					
					If willDelete Then
						Me.Remove(item)
						Exit For
					End If
					
				Next
			Next
			Return Me
		End Function
		
	End Class
End Namespace
