' Defines the list type for D_POCEAmortizacoesDisciplinas records, a SubSonic ActiveList whose
' Filter removes, in place, the loaded items that fail its equality conditions.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Collections.Generic

Imports SubSonic
Imports SubSonic.Utilities


Namespace DALContab
	''' <summary>
	''' Strongly-typed collection for the D_POCEAmortizacoesDisciplinas class.
	''' </summary>
	<Serializable()> _
	Public Class D_POCEAmortizacoesDisciplinasCollection
		Inherits ActiveList(Of D_POCEAmortizacoesDisciplinas, D_POCEAmortizacoesDisciplinasCollection)
		Public Sub New()
		End Sub

		''' <summary>
		''' Prunes in memory the same way as D_POCEAmortizacoesCollection.Filter. It walks
		''' backwards, reads each condition's named property by reflection, removes an item on its
		''' first failed Equals, ignores other comparison kinds and returns this same list.
		''' </summary>
		Public Function Filter() As D_POCEAmortizacoesDisciplinasCollection
			for i as integer = Me.Count - 1 to 0 step - 1
				dim item as D_POCEAmortizacoesDisciplinas =Me(i)
				For Each w As Where In wheres
					Dim bRemove As Boolean = False
					Dim val As System.Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
					If val.CanRead Then
						Dim propertyVal = val.GetValue(item,Nothing)
						
						Select Case w.Comparison
							
							Case Comparison.Equals
								If Not Object.Equals(propertyVal, w.ParameterValue) Then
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
