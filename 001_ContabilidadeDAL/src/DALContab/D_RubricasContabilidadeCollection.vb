' A typed SubSonic list of D_RubricasContabilidade rows, with an in-memory Filter that drops items
' not matching the list's stored where conditions.
Imports System
Imports System.Data
Imports System.Collections.Generic
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
    ''' <summary>
    ''' Strongly-typed collection for the D_RubricasContabilidade class.
    ''' </summary>
    <Serializable()> _
    Public Class D_RubricasContabilidadeCollection
        Inherits ActiveList(Of D_RubricasContabilidade, D_RubricasContabilidadeCollection)
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Works in place, from the last index down, so removing an item does not shift the items
        ''' still to be visited. Only Equals comparisons are tested; conditions of any other kind
        ''' never remove an item.
        ''' </summary>
        Public Function Filter() As D_RubricasContabilidadeCollection
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As D_RubricasContabilidade = Me(i)
                For Each Where As SubSonic.Where In wheres
                    Dim shouldRemove As Boolean = False
                    ' The property is found by reflection from the condition's column name.
                    Dim prop = item.GetType().GetProperty(Where.ColumnName)
                    If prop.CanRead Then
                        Dim val = prop.GetValue(item, Nothing)

                        Select Case Where.Comparison
                            Case SubSonic.Comparison.Equals
                                If Not Object.Equals(val, Where.ParameterValue) Then
                                    shouldRemove = True
                                End If
                        End Select
                    End If
                    If shouldRemove Then
                        Me.Remove(item)
                        ' The item is already gone, so its remaining conditions are not checked.
                        Exit For
                    End If
                Next
            Next
            ' Returns the same list instance, now reduced.
            Return Me
        End Function
    End Class

End Namespace
