' Holds a list of M_BalanceteAuxiliar records and narrows it in place against the list's
' accumulated where conditions.
Option Strict Off
Option Explicit On

Imports System
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Collections.Generic

Namespace DALContab
<Serializable()>
Public Class M_BalanceteAuxiliarCollection
    Inherits ActiveList(Of M_BalanceteAuxiliar, M_BalanceteAuxiliarCollection)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Walks backwards so that a removal leaves the unvisited indexes unchanged. Each where is
    ''' matched to a property by name through reflection. Only an Equals comparison can remove an
    ''' item; any other comparison keeps it. Exit For stops checking an item once it has been
    ''' removed. Returns this same list, now shortened.
    ''' </summary>
    Public Shadows Function Filter() As M_BalanceteAuxiliarCollection
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_BalanceteAuxiliar = Me(i)
            For Each w As SubSonic.Where In wheres
                Dim bRemove As Boolean = False
                Dim pi As System.Reflection.PropertyInfo = item.[GetType]().GetProperty(w.ColumnName)
                If pi.CanRead Then
                    Dim val As Object = pi.GetValue(item, Nothing)
                    Select Case w.Comparison
                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(val, w.ParameterValue) Then
                                bRemove = True
                            End If
                    End Select
                End If
                If bRemove Then
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class

End Namespace
