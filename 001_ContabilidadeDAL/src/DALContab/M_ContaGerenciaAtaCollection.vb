' Holds a list of M_ContaGerenciaAta records and filters it in place: Filter drops any item whose
' property, named by a where's column and read by reflection, fails an Equals condition.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Linq
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.DataService
Imports SubSonic.SqlGeneration.Schema


Namespace DALContab
	<Serializable()> _
	Public Class M_ContaGerenciaAtaCollection
		Inherits ActiveList(Of M_ContaGerenciaAta, M_ContaGerenciaAtaCollection)
		Public Sub New()
		End Sub

		Public Function Filter() As M_ContaGerenciaAtaCollection 

			' Walks backwards so removals don't shift unvisited indexes.
			Dim i As Integer = Me.Count - 1
			Dim item As M_ContaGerenciaAta
			While i >=0 
				item = Me(i)
				For Each w As Where In wheres
					Dim remove As Boolean = False
					Dim p As System.Reflection.PropertyInfo = item.GetType().GetProperty( w.ColumnName )
					If p.CanRead Then
						Dim value As Object = p.GetValue( item, Nothing )
						' Only Equals conditions can remove an item.
						Select Case w.Comparison
						Case  _
						SubSonic.Comparison.Equals 
						    If Not Object.Equals( value, w.ParameterValue ) Then
							    remove = True
							End If
						End Select
					End If
					If remove Then
						Me.Remove(item)
						Exit For
					End If
				Next
				i -= 1
			End While

			' Returns this same list, not a copy.
			Return Me
		End Function

	End Class
End Namespace
