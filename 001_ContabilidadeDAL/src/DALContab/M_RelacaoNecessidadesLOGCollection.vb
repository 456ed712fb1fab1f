' Removes, in place, each loaded record whose property named by a where clause's column does not
' match that clause's value, then returns the same collection for chaining; only Equals
' comparisons can remove a record.
Imports System
Imports System.Data
Imports System.Data.SqlClient

Imports SubSonic
Imports SubSonic.Utilities
Namespace DALContab
''' <summary>
''' Strongly-typed collection of M_RelacaoNecessidadesLOG records.
''' </summary>
<Serializable()> _
Public Class M_RelacaoNecessidadesLOGCollection
    Inherits ActiveList(Of M_RelacaoNecessidadesLOG, M_RelacaoNecessidadesLOGCollection)

    Public Function Filter() As M_RelacaoNecessidadesLOGCollection
        ' Walks backward so removing the current item leaves the indexes still to visit unchanged.
        For I As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_RelacaoNecessidadesLOG = Me(I)
            For Each where As Where In Me.wheres
                Dim remove As Boolean = False
                Dim propertyInfo As Reflection.PropertyInfo = item.GetType().GetProperty(where.ColumnName)

                If propertyInfo.CanRead Then
                    Dim val As Object = propertyInfo.GetValue(item, Nothing)
                    Dim paramVal As Object = where.ParameterValue

                    Select Case where.Comparison
                        Case Comparison.Equals
                            ' Object.Equals treats two Nothing values as equal, so such a record
                            ' stays.
                            If Not Object.Equals(val, paramVal) Then
                                remove = True
                            End If

                    End Select
                End If
                ' The first clause that rejects an item removes it and skips the rest.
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
