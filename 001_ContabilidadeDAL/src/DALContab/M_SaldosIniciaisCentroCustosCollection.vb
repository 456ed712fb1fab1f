' Holds a list of M_SaldosIniciaisCentroCustos records loaded through SubSonic's ActiveList.
' Filter prunes that list in memory, keeping only the items whose properties equal the values of
' the Equals conditions in Wheres.
Imports System.Data.SqlClient
Imports SubSonic

Namespace DALContab

'''<summary>
''' Strongly-typed collection for the M_SaldosIniciaisCentroCustos class.
''' </summary>
<Serializable()> _
Public Class M_SaldosIniciaisCentroCustosCollection
    Inherits ActiveList(Of M_SaldosIniciaisCentroCustos, M_SaldosIniciaisCentroCustosCollection)

    Public Sub New()

    End Sub

    Public Function Filter() As M_SaldosIniciaisCentroCustosCollection

        ' Iterates backwards so that removals do not skip items. Only Equals conditions remove
        ' anything, and each ColumnName must name a readable property.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_SaldosIniciaisCentroCustos = Me(i)

            For Each Where As Where In Wheres

                Dim ThinksRemove As Boolean = False

                Dim propInfo As System.Reflection.PropertyInfo = item.GetType().GetProperty(Where.ColumnName)
                If propInfo.CanRead Then
                    Dim itemValue As Object = propInfo.GetValue(item, Nothing)

                    Select Case Where.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(itemValue, Where.ParameterValue) Then
                                ThinksRemove = True
                            End If
                    End Select
                End If

                If ThinksRemove Then
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class

End Namespace
