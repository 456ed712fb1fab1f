' Keeps, in place, only the rows whose properties equal the value of every Equals condition in
' wheres, reading each property by reflection from the condition's column name.
Imports SubSonic
Imports System.Collections.Generic

Namespace DALContab
''' <summary>
''' Table: M_ContratoValores
''' </summary>
<Serializable()> _
Public Class M_ContratoValoresCollection
    Inherits ActiveList(Of M_ContratoValores, M_ContratoValoresCollection)
    Public Function Filter() As M_ContratoValoresCollection
        ' Walks from the last index down, so removing an item never shifts the indexes still to
        ' visit.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_ContratoValores = Me(i)

            For Each where As Where In wheres
                Dim remove As Boolean = False
                Dim prop As System.Reflection.PropertyInfo = item.GetType().GetProperty(where.ColumnName)
                If (prop.CanRead) Then
                    Dim val As Object = prop.GetValue(item, Nothing)
                    Select Case where.Comparison
                        Case Comparison.Equals
                            ' Object.Equals also compares boxed types, so an Integer 5 against a
                            ' Long 5 or the string "5" is a mismatch and drops the row.
                            If Not Object.Equals(val, where.ParameterValue) Then
                                remove = True
                            End If
                        Case Else

                    End Select
                End If
                If (remove) Then
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next

        Return Me
    End Function

End Class

End Namespace
