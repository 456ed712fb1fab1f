' Filters the loaded rows in place, dropping any row that fails an Equals condition in wheres, and
' returns this same, now smaller, list rather than a new one.
Imports SubSonic
Imports System.Collections.Generic


Namespace DALContab
''' <summary>
''' Table: M_DemonstracaoResultadoPOC
''' </summary>
<Serializable()> _
Public Class M_DemonstracaoResultadoPOCCollection
    Inherits ActiveList(Of M_DemonstracaoResultadoPOC, M_DemonstracaoResultadoPOCCollection)
    Public Function Filter() As M_DemonstracaoResultadoPOCCollection
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_DemonstracaoResultadoPOC = Me(i)

            For Each where As Where In wheres
                Dim remove As Boolean = False
                Dim prop As System.Reflection.PropertyInfo = item.GetType().GetProperty(where.ColumnName)
                If (prop.CanRead) Then
                    Dim val As Object = prop.GetValue(item, Nothing)
                    Select Case where.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(val, where.ParameterValue) Then
                                remove = True
                            End If
                        ' Any comparison other than Equals leaves remove False, so such conditions
                        ' never drop a row.
                        Case Else

                    End Select
                End If
                If (remove) Then
                    Me.Remove(item)
                    ' One failed condition is enough to drop the row, so the remaining conditions
                    ' are skipped for it.
                    Exit For
                End If
            Next
        Next

        Return Me
    End Function

End Class

End Namespace
