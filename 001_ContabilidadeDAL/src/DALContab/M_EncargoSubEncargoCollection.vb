' Holds a list of M_EncargoSubEncargo records and can prune it in memory against the list's wheres
' conditions. Each condition's column name is matched by reflection to a property of the same
' name.
Option Strict On
Option Explicit On


Imports System
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Data
Imports System.Collections.Generic
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the M_EncargoSubEncargo class.
''' </summary>
<Serializable()> Public Class M_EncargoSubEncargoCollection
    Inherits ActiveList(Of M_EncargoSubEncargo, M_EncargoSubEncargoCollection)

    Public Sub New()

    End Sub

    Public Function Filter() As M_EncargoSubEncargoCollection
        ' Walks backwards so that removing an item does not shift the ones still to check. Only
        ' Equals conditions are tested. An item is removed at its first mismatch, the others are
        ' kept, and the same list is returned.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_EncargoSubEncargo = Me(i)
            For Each w As Where In wheres
                Dim remove As Boolean = False
                Dim p As Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                If p.CanRead Then
                    Dim val As Object = p.GetValue(item, Nothing)
                    Select Case w.Comparison
                        Case SubSonic.Comparison.Equals
                            If Not (Object.Equals(val, w.ParameterValue)) Then
                                remove = True
                            End If
                    End Select
                End If
                If remove Then
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class
End Namespace
