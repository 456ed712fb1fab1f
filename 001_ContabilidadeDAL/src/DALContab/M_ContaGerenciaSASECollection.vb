' Gives the collection of M_ContaGerenciaSASE records an in-memory filter. The filter drops loaded
' items that fail the Equals conditions held in wheres, edits the list in place and returns the
' same list.
Imports SubSonic

Namespace DALContab

    ''' <summary>
    ''' Adds the ability to filter an active list
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable> _
    Partial Public Class M_ContaGerenciaSASECollection
        Inherits ActiveList(Of M_ContaGerenciaSASE, M_ContaGerenciaSASECollection)

        Public Sub New()
        End Sub

        Public Function Filter() As M_ContaGerenciaSASECollection

            ' Walks from the last index down, so removing an item never shifts items not yet
            ' visited.
            Dim i As Integer = Me.Count - 1

            Do While i >= 0

                Dim obj As M_ContaGerenciaSASE = Me.Item(i)

                For Each w As Where In wheres

                    Dim match As Boolean = False

                    Dim pi As System.Reflection.PropertyInfo = obj.GetType().GetProperty(w.ColumnName)

                    If (pi.CanRead) Then
                        Dim val As Object = pi.GetValue(obj, Nothing)

                        Select Case w.Comparison

                            Case SubSonic.Comparison.Equals

                                ' Only Equals conditions are tested. An item whose property value
                                ' differs is removed, while any other comparison leaves it in
                                ' place.
                                If Not Object.Equals(val, w.ParameterValue) Then
                                    match = True
                                End If

                        End Select

                    End If

                    If match Then
                        Me.Remove(obj)
                        Exit For
                    End If

                Next

                i -= 1
            Loop

            Return Me

        End Function
    End Class

End Namespace
