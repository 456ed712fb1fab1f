' Typed list of CybeLio_FicheirosAtas rows that can prune itself in memory against the where
' clauses held by the base list.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports SubSonic
Imports System.Web

Namespace DALIMAGENS
''' <summary>
''' Strongly-typed collection for the CybeLio_FicheirosAtas class.
''' </summary>
<Serializable()> _
Public Class CybeLio_FicheirosAtasCollection
    Inherits ActiveList(Of CybeLio_FicheirosAtas, CybeLio_FicheirosAtasCollection)
    Public Sub New()
    End Sub

    Public Function Filter() As CybeLio_FicheirosAtasCollection
        ' Walks backwards so that removing item i leaves the indices still to visit unchanged. An
        ' item is dropped at the first Equals clause its property value fails, and clauses with
        ' any other comparison never remove anything.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As CybeLio_FicheirosAtas = Me(i)
            For Each whereClause As Where In wheres
                Dim removeItem As Boolean = False
                Dim p As System.Reflection.PropertyInfo = item.GetType().GetProperty(whereClause.ColumnName)
                If p.CanRead Then
                    Dim propertyValue As Object = p.GetValue(item, Nothing)
                    Select Case whereClause.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(propertyValue, whereClause.ParameterValue) Then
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
