' A serializable, strongly-typed SubSonic ActiveList of M_LancamentoPOCDadosExtra_2024 records,
' whose Filter prunes the loaded items in memory against the list's where criteria.
Imports System.Data.SqlClient

Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
#Region "Collection Class"
	''' <summary>
	''' Strongly-typed collection for the M_LancamentoPOCDadosExtra_2024 class.
	''' </summary>
    <Serializable()> _
	Public Class M_LancamentoPOCDadosExtra_2024Collection
        Inherits ActiveList(Of M_LancamentoPOCDadosExtra_2024, M_LancamentoPOCDadosExtra_2024Collection)
		Public Sub New()
		End Sub
		
		''' <summary>
		''' Filters an existing collection based on the set criteria. This is an in-memory filter
		''' </summary>
		''' <returns>M_LancamentoPOCDadosExtra_2024Collection</returns>
		Function Filter() As M_LancamentoPOCDadosExtra_2024Collection
			' Walks backwards so removing the current item does not shift the indexes still to be
			' visited.
			For i As Integer = Me.Count - 1 To 0 Step -1
				Dim item As M_LancamentoPOCDadosExtra_2024 = Me(i)
				For Each where As SubSonic.Where In Me.wheres
					Dim isMatch As Boolean = False
					Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(where.ColumnName)
					If pi.CanRead Then
						Dim compareTo As Object = pi.GetValue(item, Nothing)
						Select Case where.Comparison
							Case Comparison.Equals
								' An Equals criterion flags the item when its property value
								' differs, so only items equal to every Equals value are kept;
								' other comparison kinds never flag an item.
								If Not Object.Equals(compareTo, where.ParameterValue) Then
									isMatch = True
								End If
						End Select
					End If
					
					If isMatch Then
						Me.Remove(item)
						Exit For
					End If
				Next
			Next
			' Returns this same instance, pruned in place, rather than a new collection.
			Return Me
		End Function

		
	End Class
#End Region

End Namespace
