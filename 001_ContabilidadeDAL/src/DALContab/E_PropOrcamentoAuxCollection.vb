' Narrows an already loaded list in place by dropping each item whose property, named by a Where
' condition's column, fails an Equals test, then returns the same list.
Imports SubSonic

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the E_PropOrcamentoAuxColleciton class.
''' </summary>
<Serializable()> _
Public Class E_PropOrcamentoAuxCollection
    Inherits ActiveList(Of E_PropOrcamentoAux, E_PropOrcamentoAuxCollection)

    Public Sub New()

    End Sub

    Public Function Filter() As E_PropOrcamentoAuxCollection

        ' Walks from the end so removing the current item does not shift the items still to be
        ' visited.
        For i As Integer = Me.Count - 1 To 0 Step -1

            Dim item As E_PropOrcamentoAux = Me(i)

            For Each test As Where In Me.wheres

                Dim remove As Boolean = False

                Dim prop As Reflection.PropertyInfo = item.GetType().GetProperty(test.ColumnName)

                If prop.CanRead Then

                    Dim val As Object = prop.GetValue(item, Nothing)

                    ' Only Equals comparisons are tested; any other comparison leaves the item in
                    ' place.
                    Select Case test.Comparison

                        Case Comparison.Equals

                            If Not Object.Equals(val, test.ParameterValue) Then remove = True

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
