' Holds M_AtasOrdemTrabalhos records and can trim the list in memory against its stored Where
' conditions, reading each condition's column by reflection as a property of the same name.
Imports System
Imports System.Data
Imports System.Collections.Generic

Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the M_AtasOrdemTrabalhos class.
''' </summary>
<Serializable()> _
Public Class M_AtasOrdemTrabalhosCollection
    Inherits ActiveList(Of M_AtasOrdemTrabalhos, M_AtasOrdemTrabalhosCollection)

    Public Sub New()
    End Sub

    Public Function Filter() As M_AtasOrdemTrabalhosCollection
        ' Walks from the last index down to 0 so a removal doesn't shift indices still to be
        ' visited; with three items, 2, 1 and 0 are checked.
        For i As Integer = (Me.Count - 1) To 0 Step -1
            Dim item As M_AtasOrdemTrabalhos = Me(i)

            ' Only Comparison.Equals is tested; an item is removed at its first mismatch.
            For Each condition As Where In wheres
                Dim removeItem As Boolean = False

                Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(condition.ColumnName)
                If pi.CanRead Then
                    Dim value As Object = pi.GetValue(item, Nothing)

                    Select Case condition.Comparison
                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(value, condition.ParameterValue) Then
                                removeItem = True
                            End If
                    End Select
                End If

                If removeItem Then
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next

        Return Me
    End Function

End Class
End Namespace
