' Holds a list of D_AnaliticaTurmasSInic records and can prune it in memory against the list's
' where conditions, reading each record's property of the same name by reflection.
Imports SubSonic

Namespace DALContab
<Serializable()> _
Public Class D_AnaliticaTurmasSInicCollection
    Inherits ActiveList(Of D_AnaliticaTurmasSInic, D_AnaliticaTurmasSInicCollection)
    Public Sub New()
    End Sub

    Public Function Filter() As D_AnaliticaTurmasSInicCollection
        ' Walks from the end so that removing item i does not shift the indexes still to visit.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_AnaliticaTurmasSInic = Me(i)
            For Each col As SubSonic.Where In wheres
                Dim removeItem As Boolean = False
                Dim prop As System.Reflection.PropertyInfo = item.GetType().GetProperty(col.ColumnName)
                If (prop.CanRead) Then
                    Dim val As Object = prop.GetValue(item, Nothing)
                    ' Only Equals is checked, so an item is never removed for any other comparison
                    ' kind.
                    Select Case col.Comparison
                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(val, col.ParameterValue) Then removeItem = True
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
