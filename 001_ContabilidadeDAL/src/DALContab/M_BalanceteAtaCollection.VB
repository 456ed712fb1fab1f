Imports SubSonic

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the M_BalanceteAta class.
''' </summary>
<Serializable()> _
Public Class M_BalanceteAtaCollection
    Inherits ActiveList(Of M_BalanceteAta, M_BalanceteAtaCollection)
    Public Function Filter() As M_BalanceteAtaCollection
        For i As Integer = Count - 1 To 0 Step -1
            Dim item As M_BalanceteAta = Me(i)
            For Each wh As Where In wheres
                Dim found As Boolean = False
                Dim prop As System.Reflection.PropertyInfo = item.GetType().GetProperty(wh.ColumnName)
                If prop.CanRead Then
                    Dim value As Object = prop.GetValue(item, Nothing)
                    Select Case wh.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(value, wh.ParameterValue) Then
                                found = True
                            End If

                    End Select
                End If
                If found Then
                    Remove(item)
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function


End Class
End Namespace
