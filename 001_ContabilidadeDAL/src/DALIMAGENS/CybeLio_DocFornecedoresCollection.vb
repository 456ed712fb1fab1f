' Holds a list of CybeLio_DocFornecedores records and can prune it in memory against the where
' conditions held by the ActiveList base.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports SubSonic
Imports SubSonic.DataService

Namespace DALIMAGENS
''' <summary>
''' Strongly-typed collection for the CybeLio_DocFornecedores class.
''' </summary>
<Serializable()> _
Public Class CybeLio_DocFornecedoresCollection
    Inherits ActiveList(Of CybeLio_DocFornecedores, CybeLio_DocFornecedoresCollection)
    Public Sub New()
    End Sub

    Public Function Filter() As CybeLio_DocFornecedoresCollection
        ' Walks backwards, so removing an item never shifts the items still to be visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As CybeLio_DocFornecedores = Me(i)
            For Each w As Where In wheres
                Dim remove As Boolean = False
                Dim p = item.GetType().GetProperty(w.ColumnName)
                If p.CanRead Then
                    Dim val As Object = p.GetValue(item, Nothing)
                    ' Only Equals conditions are applied. An item is dropped at its first
                    ' mismatching value, and other comparison types never remove anything.
                    Select Case w.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(val, w.ParameterValue) Then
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
        ' Returns this same collection, now filtered in place, so calls can be chained.
        Return Me
    End Function

End Class

End Namespace
