' Adds to SubSonic's ActiveList a Filter method that removes, in place, each E_Orcamento item
' failing the collection's equality conditions.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the E_Orcamento class.
''' </summary>
<Serializable()> _
Public Class E_OrcamentoCollection
    Inherits ActiveList(Of E_Orcamento, E_OrcamentoCollection)

    Public Sub New()
    End Sub

    Public Function Filter() As E_OrcamentoCollection
        Dim items As Integer = Count - 1

        ' Walks backward so that removing an item never shifts the indexes still to be visited.
        For i As Integer = items To 0 Step -1
            Dim obj As E_Orcamento = Me(i)

            For Each col As SubSonic.Where In wheres
                Dim removeItem As Boolean = False

                Dim tempType As Type = obj.[GetType]()
                ' Reads the property whose name matches the condition's column. Only Equals
                ' conditions can remove an item; other comparisons keep it.
                Dim info As Reflection.PropertyInfo = tempType.GetProperty(col.ColumnName)
                If info.CanRead Then
                    Dim val As Object = info.GetValue(obj, Nothing)

                    Select Case col.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(val, col.ParameterValue) Then
                                removeItem = True
                            End If
                    End Select

                End If

                If removeItem Then
                    Remove(obj)
                    Exit For
                End If
            Next

        Next

        ' Returns the same, now reduced, collection rather than a copy.
        Return Me
    End Function

End Class
End Namespace
