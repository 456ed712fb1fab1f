' Wraps D_POCEEscolaTurmaDisciplina records as a SubSonic ActiveList and adds Filter, which prunes
' the loaded items in memory against the list's where conditions by reading each condition's
' property through reflection.
Imports System.Reflection
Imports SubSonic

Namespace DALContab
<Serializable> _
Public Class D_POCEEscolaTurmaDisciplinaCollection
    Inherits ActiveList(Of D_POCEEscolaTurmaDisciplina, D_POCEEscolaTurmaDisciplinaCollection)
    Public Sub New()
    End Sub

    Public Function Filter() As D_POCEEscolaTurmaDisciplinaCollection
        ' Walks from the last position down so removals don't shift unvisited items. Only Equals
        ' conditions can drop an item; the first mismatch removes it.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_POCEEscolaTurmaDisciplina = Me(i)
            'wheres is a collection of Where objects
            'dynamically created by the BaseQuery class
            'that's why this method has to be called before 
            'any == filters.
            For Each testWhere As Where In wheres
                Dim removeItem As Boolean = False
                Dim prop As PropertyInfo = item.GetType().GetProperty(testWhere.ColumnName)

                If prop.CanRead Then
                    Dim val As Object = prop.GetValue(item, Nothing)
                    Select Case testWhere.Comparison
                        Case Comparison.Equals
                            If Not (Object.Equals(val, testWhere.ParameterValue)) Then
                                removeItem = True
                            End If
                    End Select
                End If
                If removeItem Then
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function
End Class
End Namespace
