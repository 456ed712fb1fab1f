' Holds D_ReceitasEstado records and narrows an already loaded list in memory against the
' collection's wheres conditions. Only Equals conditions act; other comparison kinds never remove
' an item.
Imports System
Imports SubSonic
Namespace DALContab

'''<summary>
''' Strongly-typed collection for the D_ReceitasEstado class.
'''</summary>
<Serializable()> _
Public Class D_ReceitasEstadoCollection
    Inherits ActiveList(Of D_ReceitasEstado, D_ReceitasEstadoCollection)

    Public Function Filter() As D_ReceitasEstadoCollection
        ' Walks from the last index down so removals don't shift positions still to visit. An item
        ' is removed once any Equals condition differs from its property; a value 3 against
        ' property 5 removes it.
        For i As Integer = Me.Count - 1 To 0 Step -1


            Dim item As D_ReceitasEstado = Me(i)
            For Each t As SubSonic.Where In wheres


                Dim isMatch As Boolean = False

                Dim prop As System.Reflection.PropertyInfo = item.GetType().GetProperty(t.ColumnName)
                If prop.CanRead Then

                    Dim colValue As Object = prop.GetValue(item, Nothing)

                    Select Case t.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(colValue, t.ParameterValue) Then
                                isMatch = True
                            End If


                    End Select

                End If

                If isMatch Then
                    Me.Remove(item)
                    Exit For
                End If

            Next

        Next
        Return Me
    End Function

End Class
End Namespace
