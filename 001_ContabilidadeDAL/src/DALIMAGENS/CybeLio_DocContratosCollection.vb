' Typed SubSonic list of CybeLio_DocContratos records whose Filter method prunes the items already
' loaded, in memory, against the list's Where clauses and returns that same list.
Imports System
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.Query
Imports SubSonic.DataService
Imports SubSonic.SqlGeneration.Schema
Imports System.Collections.Generic
Imports System.Reflection

Namespace DALIMAGENS
<Serializable()> _
Public Class CybeLio_DocContratosCollection
    Inherits ActiveList(Of CybeLio_DocContratos, CybeLio_DocContratosCollection)

    Public Sub New()
    End Sub

    Public Function Filter() As CybeLio_DocContratosCollection

        ' Runs from the last index down so that removing an item does not shift the items still to
        ' be visited; an item is dropped as soon as one clause fails.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As CybeLio_DocContratos = Me(i)
            For Each wh As Where In wheres
                Dim shouldRemove As Boolean = False
                Dim pi As PropertyInfo = item.GetType().GetProperty(wh.ColumnName)
                If pi.CanRead Then
                    Dim val As [Object] = pi.GetValue(item, Nothing)
                    ' Only Comparison.Equals is tested; any other comparison leaves shouldRemove
                    ' False and keeps the item.
                    Select Case wh.Comparison
                        Case Comparison.Equals
                            If Not [Object].Equals(val, wh.ParameterValue) Then
                                shouldRemove = True
                            End If
                            Exit Select
                    End Select
                End If
                If shouldRemove Then
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class

End Namespace
