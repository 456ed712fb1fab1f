' Holds a list of CybeLio_DocEncargos records through the SubSonic ActiveList base. Filter trims
' the list in memory against the list's where conditions, using reflection to read each
' condition's property from every item.
Imports System
Imports System.Collections.Generic
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Data

Namespace DALIMAGENS
''' <summary>
''' Controlled collection class for CybeLio_DocEncargos
''' </summary>
<Serializable()> _
Public Class CybeLio_DocEncargosCollection
    Inherits ActiveList(Of CybeLio_DocEncargos, CybeLio_DocEncargosCollection)
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Walks the list backwards so removals do not shift items not yet visited. An item is removed
    ''' at its first Equals condition that fails; other comparison types never remove it.
    ''' </summary>
    Public Function Filter() As CybeLio_DocEncargosCollection
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As CybeLio_DocEncargos = Me(i)
            For Each whereItem As Where In Me.wheres
                Dim remove As Boolean = False
                ' The condition's column name is used as a property name, so it must match a
                ' property of CybeLio_DocEncargos.
                Dim pi As System.Reflection.PropertyInfo = item.GetType.GetProperty(whereItem.ColumnName)
                If pi.CanRead Then
                    Dim value As Object = pi.GetValue(item, Nothing)
                    Select Case whereItem.Comparison
                    Case Comparison.Equals
                        If Not Object.Equals(value, whereItem.ParameterValue) Then remove = True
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
