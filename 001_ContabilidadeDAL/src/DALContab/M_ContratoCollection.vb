' Typed SubSonic list of M_Contrato records whose Filter method prunes the already-loaded items in
' memory against the collection's where clauses.
Imports SubSonic


Namespace DALContab
<Serializable()>
Public Class M_ContratoCollection
    Inherits ActiveList(Of M_Contrato, M_ContratoCollection)

    Public Sub New()
    End Sub

    Public Function Filter() As M_ContratoCollection

        ' Walks backwards so removing an item never shifts indices still to be visited.
        For i As Integer = Me.Count - 1 To 0 Step -1

            Dim item As M_Contrato = Me(i)


            For Each where As SubSonic.Where In Me.wheres

                Dim remove As Boolean = False
                Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(where.ColumnName)

                If pi.CanRead Then

                    Dim val As Object = pi.GetValue(item, Nothing)

                    ' Only Equals is tested; other comparison kinds never remove an item.
                    Dim compare As SubSonic.Comparison = where.Comparison
                    Select Case compare
                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(val, where.ParameterValue) Then
                                remove = True
                            End If
                    End Select
                End If

                If remove Then
                    ' The first failing clause removes the item and skips its remaining clauses.
                    Me.Remove(item)
                    Exit For
                End If

            Next

        Next

        ' Returns this same instance, pruned in place.
        Return Me

    End Function


End Class
End Namespace
