' Typed list of M_EstadoContrato records whose Filter trims the list in place against its where
' conditions, reading each record's property by column name through reflection.
Imports SubSonic

Namespace DALContab
'''<summary>
''' Strongly-typed collection for the M_EstadoContrato class.
'''</summary>
<Serializable()>
Public Class M_EstadoContratoCollection
    Inherits ActiveList(Of M_EstadoContrato, M_EstadoContratoCollection)
    Public Sub New()
    End Sub

    Public Function Filter() As M_EstadoContratoCollection
        ' Walks from the last index down so removals never shift unvisited items; only Equals
        ' conditions remove, the first failing one ends that item's checks, and the same
        ' collection is returned.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_EstadoContrato = Me(i)
            For Each Where As SubSonic.Where In wheres
                Dim remove As Boolean = False
                Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(Where.ColumnName)
                If pi.CanRead Then
                    Dim value = pi.GetValue(item, Nothing)

                    Select Case Where.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(value, Where.ParameterValue) Then
                                remove = True
                            End If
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
