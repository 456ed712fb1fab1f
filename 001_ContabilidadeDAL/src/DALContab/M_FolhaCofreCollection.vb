' A typed list of M_FolhaCofre records with an in-memory Filter that removes items failing the
' where conditions held by the base list. Each condition's ColumnName is read as a property
' through reflection, and only Equals comparisons can cause a removal.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.DataService
Imports SubSonic.SqlGeneration.Schema

Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the M_FolhaCofre class.
''' </summary>
<Serializable()> _
Public Class M_FolhaCofreCollection
    Inherits ActiveList(Of M_FolhaCofre, M_FolhaCofreCollection)

    Public Sub New()

    End Sub

    Public Function Filter() As M_FolhaCofreCollection
        ' The loop walks backwards so that removals do not shift unvisited items; with three
        ' items, i takes the values 2, 1 and 0.
        For i As Integer = Count - 1 To 0 Step -1
            Dim item As M_FolhaCofre = Me(i)
            For Each wc As Where In wheres
                Dim shouldRemove As Boolean = False
                Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(wc.ColumnName)
                If pi.CanRead Then
                    Dim val As Object = pi.GetValue(item, Nothing)
                    Select Case wc.Comparison
                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(val, wc.ParameterValue) Then
                                shouldRemove = True
                            End If
                    End Select
                End If
                If shouldRemove Then
                    Me.Remove(item)
                    ' Stops checking further conditions once the item is gone, so it is never
                    ' removed twice.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class


End Namespace
