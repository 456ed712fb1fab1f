' Typed list of D_POCECustosNaoImput records that can prune itself in memory against the
' conditions in its wheres list, matching each condition's column name to a record property of the
' same name.
Option Strict Off
Imports System
Imports SubSonic
Imports SubSonic.Schema
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the D_POCECustosNaoImput class.
''' </summary>
<Serializable()> _
Public Class D_POCECustosNaoImputCollection
    Inherits ActiveList(Of D_POCECustosNaoImput, D_POCECustosNaoImputCollection)
#Region "Filter"

    Public Function Filter() As D_POCECustosNaoImputCollection
        ' Walks backward so that removing an item does not shift items still to be visited. Only
        ' Equals conditions remove anything; other comparisons keep the item. The list itself is
        ' changed and returned.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_POCECustosNaoImput = Me(i)

            For Each w As SubSonic.Where In Me.wheres
                Dim remove As Boolean = False

                Dim prop As System.Reflection.PropertyInfo = item.[GetType]().GetProperty(w.ColumnName)

                If prop.CanRead Then
                    Dim value As Object = prop.GetValue(item, Nothing)
                    Select Case w.Comparison

                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(value, w.ParameterValue) Then
                                remove = True
                            End If

                            Exit Select

                        Case Else
                    End Select
                End If

                If remove Then
                    Me.Remove(item)

                    ' Stops testing further conditions once the item is gone, so it is not removed
                    ' twice.
                    Exit For
                End If
            Next
        Next

        Return Me
    End Function
#End Region
End Class
End Namespace
