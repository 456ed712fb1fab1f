' Supplies the list type for M_RequisicaoFundos records, built on SubSonic's ActiveList, with an
' in-memory Filter that prunes already loaded items against the list's equality conditions.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Dynamic
Imports System.Data.OleDb

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the M_RequisicaoFundos class.
''' </summary>
<Serializable()> _
Public Class M_RequisicaoFundosCollection
    Inherits ActiveList(Of M_RequisicaoFundos, M_RequisicaoFundosCollection)

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Tests each loaded item, from the end backwards so removals don't shift unvisited indices,
    ''' against every Equals condition in the inherited wheres list, matched to a property by column
    ''' name. The first mismatch removes the item, and the same list is returned.
    ''' </summary>
    Public Function Filter() As M_RequisicaoFundosCollection
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim obj As M_RequisicaoFundos = Me(i)
            For Each where As Where In wheres
                Dim remove As Boolean = False
                Dim pi As System.Reflection.PropertyInfo = obj.GetType().GetProperty(where.ColumnName)
                If pi.CanRead Then
                    Dim val As Object = pi.GetValue(obj, Nothing)
                    Select Case where.Comparison
                        Case Comparison.Equals
                            ' Object.Equals also compares types, so an Integer property never
                            ' equals a Long parameter of the same number.
                            If Not Object.Equals(val, where.ParameterValue) Then
                                remove = True
                            End If
                    End Select
                End If

                If remove Then
                    Me.Remove(obj)
                    Exit For
                End If
            Next
        Next

        Return Me
    End Function
End Class


End Namespace
