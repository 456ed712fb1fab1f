' Holds a typed SubSonic list of D_TurmasEscolas records. Its in-memory Filter removes the items
' that fail the collection's Where conditions and hands back the same list.
Imports System
Imports SubSonic
Imports System.Data
Imports SubSonic.Utilities


Namespace DALContab
    ''' <summary>
    ''' Strongly-typed collection for the D_TurmasEscolas class.
    ''' </summary>
    <Serializable()> _
    Public Class D_TurmasEscolasCollection
        Inherits ActiveList(Of D_TurmasEscolas, D_TurmasEscolasCollection)
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Walks from the last index down, so each Remove never shifts an item not yet visited.
        ''' Only Comparison.Equals removes items, when Object.Equals fails. Other comparisons keep
        ''' the item, and one failing condition is enough to drop it.
        ''' </summary>
        Public Function Filter() As D_TurmasEscolasCollection
            Dim i As Integer = Me.Count - 1
            Dim item As D_TurmasEscolas
            Dim wh As Where
            Dim prop As System.Reflection.PropertyInfo
            Dim propValue As Object
            Do While i >= 0
                item = Me(i)
                For Each wh In wheres
                    Dim removeItem As Boolean = False
                    prop = item.GetType.GetProperty(wh.ColumnName)
                    If prop.CanRead Then
                        propValue = prop.GetValue(item, Nothing)
                        Select Case wh.Comparison
                            Case Comparison.Equals
                                If Object.Equals(propValue, wh.ParameterValue) = False Then
                                    removeItem = True
                                End If
                        End Select
                    End If
                    If removeItem Then
                        Me.Remove(item)
                        Exit For
                    End If
                Next
                i -= 1
            Loop
            Return Me
        End Function

    End Class

End Namespace
