' Typed SubSonic list of D_POCECargaHorariaPessoalDisciplinas records whose Filter reapplies the
' list's where conditions in memory, removing items whose property values fail them.
Imports SubSonic
Imports SubSonic.Extensions
Imports System
Namespace DALContab
''' <summary>
''' Strongly-typed collection for the D_POCECargaHorariaPessoalDisciplinas class.
''' </summary>
<Serializable> _
Public Partial Class D_POCECargaHorariaPessoalDisciplinasCollection
    Inherits ActiveList(Of D_POCECargaHorariaPessoalDisciplinas, D_POCECargaHorariaPessoalDisciplinasCollection)
    Public Function Filter() As D_POCECargaHorariaPessoalDisciplinasCollection
        ' Walks backwards so removing the current item does not shift the indices still to be
        ' visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_POCECargaHorariaPessoalDisciplinas = Me(i)
            For Each whereItem As Where In wheres
                Dim remove As Boolean = False
                ' The property is found by reflection from the condition's column name.
                Dim piInfo As System.Reflection.PropertyInfo = item.GetType().GetProperty(whereItem.ColumnName)

                If (piInfo.CanRead) Then
                    Dim val As Object = piInfo.GetValue(item, Nothing)
                    ' Only Equals comparisons are evaluated; any other comparison kind never
                    ' removes an item.
                    Select Case whereItem.Comparison
                        Case Comparison.Equals
                            If Not System.Object.Equals(val, whereItem.ParameterValue) Then
                                remove = True
                            End If
                    End Select
                End If

                If remove Then
                    Me.Remove(item)
                    ' Once removed, the item's remaining conditions are skipped.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function
End Class
End Namespace
