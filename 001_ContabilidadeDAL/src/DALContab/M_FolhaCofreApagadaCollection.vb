' Filters already loaded M_FolhaCofreApagada records in memory, on top of SubSonic's ActiveList.
' Filter reads each Where condition's column through reflection, and only Equals comparisons cause
' removal.
Imports SubSonic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic

Namespace DALContab
''' <summary>
''' Collection class for M_FolhaCofreApagada
''' </summary>
<System.Serializable()> _
Public Class M_FolhaCofreApagadaCollection
    Inherits ActiveList(Of M_FolhaCofreApagada, M_FolhaCofreApagadaCollection)
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Filters an existing collection based on the set criteria. This is an in-memory filter
    ''' </summary>
    ''' <returns>M_FolhaCofreApagadaCollection</returns>
    Public Function Filter() As M_FolhaCofreApagadaCollection
        ' Walking backwards keeps the indexes of items not yet visited valid after Remove shifts
        ' later items down.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_FolhaCofreApagada = Me(i)
            For Each condition As Where In Me.wheres
                Dim shouldRemove As Boolean = False
                Dim pi As System.Reflection.PropertyInfo = item.[GetType]().GetProperty(condition.ColumnName)
                If pi.CanRead Then
                    Dim val As Object = pi.GetValue(item, Nothing)
                    Select Case condition.Comparison
                        Case Comparison.Equals
                            ' Object.Equals also treats two Nothing values as equal, so a Nothing
                            ' parameter keeps items whose property is Nothing.
                            If Not Object.Equals(val, condition.ParameterValue) Then
                                shouldRemove = True
                            End If
                    End Select
                End If
                If shouldRemove Then
                    Me.Remove(item)
                    ' Once the item is removed, the remaining conditions are skipped.
                    Exit For
                End If
            Next
        Next
        ' Returns this same instance, now changed, rather than a new collection.
        Return Me
    End Function

End Class

End Namespace
