' Holds a list of D_SAE records and narrows it in memory: Filter checks the loaded items against
' the collection's stored where-conditions and removes those that fail, changing and returning
' this same collection.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Web

Namespace DALContab
    ''' <summary>
    ''' Strongly-typed collection for the D_SAE class.
    ''' </summary>
    <Serializable()> _
    Public Class D_SAECollection
        Inherits ActiveList(Of D_SAE, D_SAECollection)
        Public Sub New()
        End Sub


        ''' <summary>
        ''' Filters an existing collection based on the set criteria. This is an in-memory filter
        ''' </summary>
        ''' <returns>D_SAECollection</returns>
        Public Function Filter() As D_SAECollection
            ' Runs from the last index down, so removing an item never shifts one that has not
            ' been visited yet. Only Equals conditions are tested, and the first failed condition
            ' removes the item.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As D_SAE = Me(i)
                For Each col As SubSonic.Where In Me.wheres
                    Dim shouldRemove As Boolean = False
                    Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(col.ColumnName)
                    If pi.CanRead Then
                        Dim val As Object = pi.GetValue(item, Nothing)
                        Select Case col.Comparison
                            Case SubSonic.Comparison.Equals
                                If Not Object.Equals(val, col.ParameterValue) Then
                                    shouldRemove = True
                                End If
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
