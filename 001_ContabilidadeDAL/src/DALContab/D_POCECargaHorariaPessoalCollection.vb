' Holds D_POCECargaHorariaPessoal records loaded through SubSonic and can prune them in memory
' against the list's where conditions.
Imports SubSonic

Namespace DALContab
    ''' <summary>
    ''' Strongly-typed collection for the D_POCECargaHorariaPessoal class.
    ''' </summary>
    <Serializable()> _
    Public Class D_POCECargaHorariaPessoalCollection
        Inherits ActiveList(Of D_POCECargaHorariaPessoal, D_POCECargaHorariaPessoalCollection)
        Public Function Filter() As D_POCECargaHorariaPessoalCollection
            ' Walks backward so that removing an item never shifts one still to be visited. Each
            ' where's ColumnName is looked up as a property by reflection; only Equals comparisons
            ' remove items, and other comparisons are ignored. Returns this same list, pruned in
            ' place.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As D_POCECargaHorariaPessoal = Me(i)
                For Each w As SubSonic.Where In Me.wheres
                    Dim remove As Boolean = False
                    Dim propInfo As System.Reflection.PropertyInfo = item.[GetType]().GetProperty(w.ColumnName)
                    If propInfo.CanRead Then
                        Dim value As Object = propInfo.GetValue(item, Nothing)
                        Select Case w.Comparison
                            Case SubSonic.Comparison.Equals
                                If Not Object.Equals(value, w.ParameterValue) Then
                                    remove = True
                                End If
                                Exit Select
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
