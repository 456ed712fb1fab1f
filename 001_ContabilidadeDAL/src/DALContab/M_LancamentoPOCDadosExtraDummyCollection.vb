' Holds a list of M_LancamentoPOCDadosExtraDummy records and can filter it in memory. Filter
' removes items that fail the list's equality where conditions, reading each item's property by
' the condition's column name, and it returns the same list.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Web
Imports System.Reflection


Namespace DALContab
<Serializable()> _
Public Class M_LancamentoPOCDadosExtraDummyCollection
    Inherits ActiveList(Of M_LancamentoPOCDadosExtraDummy, M_LancamentoPOCDadosExtraDummyCollection)
    Public Sub New()
    End Sub
	
	Public Function Filter() As M_LancamentoPOCDadosExtraDummyCollection
		'Loop this collection in reverse
		'for deleting items within the loop
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_LancamentoPOCDadosExtraDummy = Me(i)
            For Each column As SubSonic.Where In Me.wheres
                Dim remove As Boolean = False
                Dim propertyInfo As PropertyInfo = item.GetType().GetProperty(column.ColumnName)

                If propertyInfo.CanRead Then
                    Dim val As Object = propertyInfo.GetValue(item, Nothing)
                    ' Only Equals conditions can remove an item; any other comparison leaves it in
                    ' the list.
                    Select Case column.Comparison
                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(val, column.ParameterValue) Then
                                remove = True
                            End If
                        Case Else
                            Exit Select
                    End Select
                End If
                If remove Then
                    Me.Remove(item)
                    ' Once an item fails one condition it is removed, and the remaining conditions
                    ' are skipped so it is not removed twice.
                    Exit For
                End If
            Next
        Next
		Return Me
	End Function
End Class
End Namespace
