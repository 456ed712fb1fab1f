' Holds a list of D_RubricaOrcamentalSetor records and can trim it in memory, keeping only the
' items that match the list's stored where conditions.
Option Strict Off
Option Explicit On

Imports System
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the D_RubricaOrcamentalSetor class.
''' </summary>
<Serializable()> _
Public Class D_RubricaOrcamentalSetorCollection
    Inherits ActiveList(Of D_RubricaOrcamentalSetor, D_RubricaOrcamentalSetorCollection)
    Public Sub New()
    End Sub

#Region "Filters"

    Public Function Filter() As D_RubricaOrcamentalSetorCollection
        ' Walks backward so that Remove does not shift items not yet visited. Properties are read
        ' by reflection using each condition's column name, and only Equals conditions remove
        ' items.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_RubricaOrcamentalSetor = Me(i)
            For Each col As Where In wheres
                If item.GetType().GetProperty(col.ColumnName).CanRead = True Then
                    Dim val As Object = item.GetType().GetProperty(col.ColumnName).GetValue(item, Nothing)
                    Select Case col.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(val, col.ParameterValue) Then
                                Remove(item)
                                ' Leaves the condition loop as soon as the item is removed.
                                Exit For
                            End If
                    End Select
                End If
            Next
        Next
        Return Me
    End Function

#End Region

End Class

End Namespace
