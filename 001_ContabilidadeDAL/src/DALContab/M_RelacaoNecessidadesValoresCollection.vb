' Holds a SubSonic list of M_RelacaoNecessidadesValores rows and prunes it in memory against the
' inherited wheres conditions, reading each condition's column as a property by reflection.
Imports System.Data.SqlClient
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Collections.Generic
Namespace DALContab
<Serializable()>
Public Class M_RelacaoNecessidadesValoresCollection
    Inherits ActiveList(Of M_RelacaoNecessidadesValores, M_RelacaoNecessidadesValoresCollection)

    Public Sub New()
    End Sub

    Public Function Filter() As M_RelacaoNecessidadesValoresCollection
        ' Walks backwards so that removals don't shift the indices still to visit.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_RelacaoNecessidadesValores = Me(i)
            For Each wc As Where In Me.wheres
                Dim found As Boolean = False
                Dim prop As System.Reflection.PropertyInfo = item.[GetType]().GetProperty(wc.ColumnName)
                If prop.CanRead Then
                    Dim val As Object = prop.GetValue(item, Nothing)

                    Select Case wc.Comparison
                        Case Comparison.Equals
                            ' Only Equals is checked: a differing value flags the item, and other
                            ' comparisons never remove it.
                            If Not Object.Equals(val, wc.ParameterValue) Then
                                found = True
                            End If
                            Exit Select
                    End Select
                End If
                If found Then
                    Me.Remove(item)
                    ' One failing condition is enough, so the rest are skipped.
                    Exit For
                End If
            Next
        Next
        ' Returns this same, now reduced, instance, so calls can be chained.
        Return DirectCast(Me, M_RelacaoNecessidadesValoresCollection)
    End Function

End Class
End Namespace
