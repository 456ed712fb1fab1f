' Holds a typed list of D_POCEASESetorEscola records built on SubSonic's ActiveList, and adds an
' in-memory filter that applies the list's where conditions to items already loaded.
Imports SubSonic
Imports System.Reflection

Namespace DALContab
<Serializable()> _
Public Class D_POCEASESetorEscolaCollection
    Inherits ActiveList(Of D_POCEASESetorEscola, D_POCEASESetorEscolaCollection)
    Public Sub New()
    End Sub

    Public Function Filter() As D_POCEASESetorEscolaCollection
        ' Walks backwards so removing an item does not shift indexes still to be visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_POCEASESetorEscola = Me(i)


            For Each test As Where In Me.wheres
                Dim remove As Boolean = False
                Dim colValue As PropertyInfo
                ' The condition's column name is looked up as a property through reflection.
                colValue = item.GetType().GetProperty(test.ColumnName)

                If colValue.CanRead Then
                    Dim val As Object = colValue.GetValue(item, Nothing)
                    ' Only Equals comparisons can remove an item; all other comparison kinds keep
                    ' it.
                    Select Case test.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(val, test.ParameterValue) Then
                                remove = True
                            End If
                    End Select

                End If
                ' Once an item is removed, its remaining conditions are skipped.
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
