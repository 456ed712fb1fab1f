' Filters this SubSonic list of D_POCEAquisicaoBensValores records in memory, removing each record
' whose property fails an equality condition from the list's wheres.
Imports System
Imports SubSonic
Imports System.Collections.Generic
Namespace DALContab
''' <summary>
''' Strongly-typed collection for the D_POCEAquisicaoBensValores class.
''' </summary>
<Serializable()> _
Public Class D_POCEAquisicaoBensValoresCollection
    Inherits ActiveList(Of D_POCEAquisicaoBensValores, D_POCEAquisicaoBensValoresCollection)

    Public Function Filter() As D_POCEAquisicaoBensValoresCollection
        ' Runs backwards so that removing an item never shifts the indexes still to be visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_POCEAquisicaoBensValores = Me(i)
            For Each Where As Where In Me.wheres
                Dim remove As Boolean = False
                ' Looks the condition's column name up as a property of the item.
                Dim p As System.Reflection.PropertyInfo = item.GetType().GetProperty(Where.ColumnName)

                If p.CanRead Then
                    Dim val As Object = p.GetValue(item, Nothing)
                    Select Case Where.Comparison
                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(val, Where.ParameterValue) Then
                                remove = True
                            End If
                        ' Non-Equals comparisons are ignored, so they keep the item.
                        Case Else
                            Exit Select
                    End Select
                End If
                If remove Then
                    Me.Remove(item)
                    ' A removed item needs no further conditions checked.
                    Exit For
                End If
            Next
        Next
        ' Returns the same list, already changed in place.
        Return Me
    End Function


End Class
End Namespace
