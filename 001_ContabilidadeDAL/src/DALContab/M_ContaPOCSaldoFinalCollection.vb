' Holds M_ContaPOCSaldoFinal records as a SubSonic ActiveList and lets callers prune the loaded
' items in memory against the collection's Where conditions, without querying the database again.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.DataService
Imports SubSonic.SqlGeneration.Schema
Imports System.Web.UI.WebControls
Imports System.Web

Namespace DALContab
	''' <summary>
	''' Strongly-typed collection for the M_ContaPOCSaldoFinal class.
	''' </summary>
    <Serializable> _
	Public Class M_ContaPOCSaldoFinalCollection
        Inherits ActiveList(Of M_ContaPOCSaldoFinal, M_ContaPOCSaldoFinalCollection)
		
		Public Overloads Function Filter() As M_ContaPOCSaldoFinalCollection
            ' Walks backwards so that removing an item does not shift the positions still to be
            ' visited.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As M_ContaPOCSaldoFinal = Me(i)
                For Each wh As Where In wheres
                    Dim remove As Boolean = False
                    Dim propInfo As System.Reflection.PropertyInfo = item.[GetType]().GetProperty(wh.ColumnName)
                    If propInfo.CanRead Then
                        Dim val As Object = propInfo.GetValue(item, Nothing)
                        ' Only Comparison.Equals can remove an item, and other comparisons keep
                        ' it. Object.Equals needs matching types, so an Integer 5 does not equal a
                        ' Long 5.
                        Select Case wh.Comparison
                            Case Comparison.Equals
                                If Not Object.Equals(val, wh.ParameterValue) Then
                                    remove = True
                                End If
                        End Select
                    End If
                    If remove Then
                        Me.Remove(item)
                        ' An item that fails one condition is removed and its remaining conditions
                        ' are skipped, so an item survives only if it passes every Equals
                        ' condition.
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function
		
	End Class
End Namespace
