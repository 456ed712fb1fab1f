' Holds a SubSonic ActiveList of G_ConfigImpressaoReceitaEstado records and can shrink itself in
' place, keeping only the items whose properties equal the values in the list's inherited where
' conditions.
Imports SubSonic

Namespace DALContab
    <Serializable>
    Public Class G_ConfigImpressaoReceitaEstadoCollection
        Inherits ActiveList(Of G_ConfigImpressaoReceitaEstado, G_ConfigImpressaoReceitaEstadoCollection)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Changes this collection itself and returns it, so the caller sees the filtered items
        ''' through both references.
        ''' </summary>
        Public Function Filter() As G_ConfigImpressaoReceitaEstadoCollection

            ' Walks from the end so that removing an item does not shift the indexes still to be
            ' visited.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As G_ConfigImpressaoReceitaEstado = Me(i)
                For Each where As Where In wheres
                    Dim remove As Boolean = False
                    Dim pi As Reflection.PropertyInfo = item.[GetType]().GetProperty(where.ColumnName)
                    If pi.CanRead Then
                        Dim propertyValue As Object = pi.GetValue(item, Nothing)
                        ' Only Equals conditions can remove an item; any other comparison keeps
                        ' it.
                        Select Case where.Comparison
                            Case Comparison.Equals
                                If Not Object.Equals(propertyValue, where.ParameterValue) Then
                                    remove = True
                                End If
                                Exit Select
                        End Select
                    End If
                    If remove Then
                        Me.Remove(item)
                        ' After an item is removed, its remaining conditions are not checked.
                        Exit For
                    End If
                Next
            Next
            Return Me

        End Function
    End Class
End Namespace
