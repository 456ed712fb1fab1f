' Keeps a serializable list of D_IntegracaoMEGA records that can prune itself in memory, dropping
' any item whose property value differs from one of the list's Equals conditions.
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.Data
Imports SubSonic

Namespace DALContab
    ''' <summary>
    ''' Strongly-typed collection for the D_IntegracaoMEGA class.
    ''' </summary>
    <Serializable()> _
    Public Class D_IntegracaoMEGACollection
        Inherits ActiveList(Of D_IntegracaoMEGA, D_IntegracaoMEGACollection)
        Public Sub New()
        End Sub

        Public Function Filter() As D_IntegracaoMEGACollection
            ' Walks backwards from the last index so that removing an item does not shift
            ' positions still to be visited; with three items, indices 2, 1 and 0 are checked.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As D_IntegracaoMEGA = Me(i)
                For Each w As Where In Me.wheres
                    Dim remove As Boolean = False
                    Dim propInfo As Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)

                    If propInfo.CanRead Then
                        Dim val As Object = propInfo.GetValue(item, Nothing)
                        ' Only Equals conditions can remove an item; any other comparison leaves
                        ' it in place.
                        Select Case w.Comparison
                            Case Comparison.Equals
                                If Not Object.Equals(val, w.ParameterValue) Then
                                    remove = True
                                End If
                            Case Else
                        End Select
                    End If

                    If remove Then
                        Me.Remove(item)
                        ' One failed condition is enough, so the remaining conditions for this
                        ' item are skipped.
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function

    End Class
End Namespace
