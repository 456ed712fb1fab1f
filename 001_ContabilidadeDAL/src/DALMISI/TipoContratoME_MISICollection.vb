' Holds loaded TipoContratoME_MISI records as a list whose Filter removes in memory each item
' failing an Equals condition in wheres, walking backwards so removals skip nothing.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Reflection
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALMISI
	''' <summary>
	''' Strongly-typed collection for the TipoContratoME_MISI class.
	''' </summary>
	<Serializable()> _
	Public Class TipoContratoME_MISICollection
		Inherits ActiveList(Of TipoContratoME_MISI, TipoContratoME_MISICollection)
		Public Sub New()
		End Sub

		Public Function Filter() As TipoContratoME_MISICollection
			for i as integer = Me.Count - 1 to 0 step -1
				Dim item as TipoContratoME_MISI = Me(i)
				For Each anObj As Where In wheres
					Dim bRemove As Boolean = False
					' The property lookup is case-sensitive, so the condition's ColumnName must
					' match the property name exactly.
					Dim pi As PropertyInfo = item.GetType().GetProperty(anObj.ColumnName)
					If pi.CanRead
						Dim val As Object = pi.GetValue(item, Nothing)
						Select case anObj.Comparison
							Case Comparison.Equals
								If Not Object.Equals(val, anObj.ParameterValue) Then
									bRemove = True
								End If    
						End Select
					End If
					If bRemove Then
						Me.Remove(item)
						Exit For
					End If
				Next
			Next
			
			Return Me
			
		End Function
		
	End Class
	
End Namespace
