' Typed SubSonic list of D_GrupoReport records that can also trim itself in memory. Filter applies
' the list's accumulated wheres to already-loaded items by reading properties through reflection.
Option Explicit On
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Collections.ObjectModel

Namespace DALContab
	''' <summary>
	''' Strongly-typed collection for the D_GrupoReport class.
	''' </summary>
	<Serializable()> _
	Public Class D_GrupoReportCollection
		Inherits ActiveList(Of D_GrupoReport, D_GrupoReportCollection)
		Public Sub New()
		End Sub
		
		Public Function Filter() As D_GrupoReportCollection
		    ' Walks backwards so removing an item does not shift the positions of items not yet
		    ' visited.
		    For i As Integer = Me.Count - 1 To 0 Step -1
		        Dim item As D_GrupoReport = Me(i)
		        For Each colFilter As SubSonic.Where In wheres
		            Dim bRemove As Boolean = False
		            'test property values
		            Dim pInfo As System.Reflection.PropertyInfo = item.GetType().GetProperty(colFilter.ColumnName)
		            If pInfo.CanRead Then
		                Dim pValue As Object = pInfo.GetValue(item, Nothing)
		                ' Only Equals comparisons are evaluated. Conditions with any other
		                ' comparison never remove an item.
		                Select Case colFilter.Comparison
		                
		                Case SubSonic.Comparison.Equals
		                    If Not Object.Equals(pValue, colFilter.ParameterValue) Then
		                        bRemove = True
		                    End If
		                    
		                End Select
		            End If
		            If bRemove Then
		                Me.Remove(item)
		                ' Once an item is removed, its remaining conditions are skipped.
		                Exit For
		            End If
		        Next
		    Next
		    ' Returns the same instance, already reduced in place, so calls can be chained.
		    Return Me
		End Function
    End Class
End Namespace
