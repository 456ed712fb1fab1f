' Narrows an already loaded collection in memory, removing each item whose property, found by
' reflection from a where clause's column name, fails an equality test, and returns the same list.
Imports SubSonic


Namespace DALContab
    <Serializable()>
    Public Class M_ContaGerenciaReceitasPropriasCollection
        Inherits ActiveList(Of M_ContaGerenciaReceitasProprias, M_ContaGerenciaReceitasPropriasCollection)

        Public Function Filter() As M_ContaGerenciaReceitasPropriasCollection
            ' Walks backwards so removing the current item never shifts the items still to be
            ' visited.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As M_ContaGerenciaReceitasProprias = Me(i)
                For Each wh As Where In wheres
                    Dim [property] As System.Reflection.PropertyInfo = item.[GetType]().GetProperty(wh.ColumnName)
                    Dim remove As Boolean = False

                    If [property].CanRead Then

                        Dim value As Object = [property].GetValue(item, Nothing)
                        ' Only Equals comparisons can remove an item; any other comparison keeps
                        ' it, and the first failing clause removes it.
                        Select Case wh.Comparison

                            Case Comparison.Equals
                                If Not Object.Equals(value, wh.ParameterValue) Then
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
