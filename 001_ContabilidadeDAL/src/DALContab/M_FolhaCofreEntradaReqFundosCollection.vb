' Holds a list of M_FolhaCofreEntradaReqFundos records with an in-memory Filter that works like
' the one for M_FolhaCofreEntrada. It reads each where clause's column as a property by reflection
' and, under Comparison.Equals, removes any item whose value does not equal the clause parameter.
' It returns the same changed list.
Imports SubSonic

Namespace DALContab
<Serializable()> _
Public Class M_FolhaCofreEntradaReqFundosCollection
    Inherits ActiveList(Of M_FolhaCofreEntradaReqFundos, M_FolhaCofreEntradaReqFundosCollection)
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Filters an existing collection based on the set criteria.  This is an in-memory filter
    ''' </summary>
    ''' <returns>M_FolhaCofreEntradaReqFundosCollection</returns>
    Public Function Filter() As M_FolhaCofreEntradaReqFundosCollection
        ' Going backwards keeps the indexes of unvisited items stable when Remove shrinks the
        ' list.
        Dim i As Integer = Me.Count - 1
        Do While i >= 0
            Dim o As M_FolhaCofreEntradaReqFundos = Me(i)
            For Each w As SubSonic.Where In Me.wheres
                Dim shouldRemove As Boolean = False
                Dim propInfo As System.Reflection.PropertyInfo = o.GetType().GetProperty(w.ColumnName)
                If propInfo.CanRead Then
                    Dim val As Object = propInfo.GetValue(o, Nothing)

                    Select Case w.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(val, w.ParameterValue) Then
                                shouldRemove = True
                            End If
                    End Select
                End If
                If shouldRemove Then
                    Me.Remove(o)
                    Exit For
                End If
            Next
            i -= 1
        Loop
        Return Me
    End Function
End Class
End Namespace
