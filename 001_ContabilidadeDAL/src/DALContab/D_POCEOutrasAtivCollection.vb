Imports SubSonic

Namespace DALContab
'''<summary>
'''Strongly-typed collection of D_POCEOutrasAtiv records
'''</summary>
<Serializable()> _
Public Class D_POCEOutrasAtivCollection
    Inherits ActiveList(Of D_POCEOutrasAtiv, D_POCEOutrasAtivCollection)
    Public Sub New()
    End Sub

    Public Function Filter() As D_POCEOutrasAtivCollection
        ' Walking backwards keeps the indices of items not yet visited valid after a removal.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_POCEOutrasAtiv = Me(i)
            For Each where As SubSonic.Where In wheres
                Dim remove As Boolean = False

                ' Check if we can read the column specified
                Dim pic As System.Reflection.PropertyInfo = item.[GetType]().GetProperty(where.ColumnName)
                If pic.CanRead Then
                    ' Load the value of the column we are examining all objects
                    Dim val As Object = pic.GetValue(item, Nothing)
                    ' Only Comparison.Equals can remove an item.
                    Select Case where.Comparison
                        Case SubSonic.Comparison.Equals
                            ' check for equality
                            If Not Object.Equals(val, where.ParameterValue) Then
                                remove = True
                            End If
                    End Select
                End If

                ' Remove this if it's a mismatch
                If remove Then
                    Me.Remove(item)
                    ' The item is gone, so its remaining conditions are skipped.
                    Exit For
                End If
            Next where
        Next i
        ' The list is filtered in place and the same instance is returned.
        Return Me
    End Function
End Class
End Namespace
