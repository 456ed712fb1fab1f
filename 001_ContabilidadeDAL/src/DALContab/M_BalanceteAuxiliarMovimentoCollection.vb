' Filters the list in place against its stored where conditions. For each item, it reads the
' column named by each condition through reflection and removes the item when the value fails an
' equality test. Other comparison kinds leave the item in place.
Imports SubSonic
Imports SubSonic.Schema
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.Xml.Serialization
Imports System.Web 

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the M_BalanceteAuxiliarMovimento class.
''' </summary>
<Serializable()> _
Public Class M_BalanceteAuxiliarMovimentoCollection
    Inherits ActiveList(Of M_BalanceteAuxiliarMovimento, M_BalanceteAuxiliarMovimentoCollection)
    Public Function Filter() As M_BalanceteAuxiliarMovimentoCollection
        ' Walks backwards so that removing the current item does not shift the indexes still to be
        ' visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_BalanceteAuxiliarMovimento = Me(i)
            For Each column As SubSonic.Where In wheres
                Dim remove As Boolean = False
                        Dim property_ As System.Reflection.PropertyInfo = item.GetType().GetProperty(column.ColumnName)
                        If property_.CanRead Then
                            Dim value As Object = property_.GetValue(item, Nothing)
                            Select Case column.Comparison
                                Case SubSonic.Comparison.Equals
                                    ' Object.Equals treats two Nothing values as equal, so a null
                                    ' condition keeps items whose value is also null.
                                    If Not Object.Equals(value, column.ParameterValue) Then
                                        remove = True
                                    End If
                            End Select
                        End If
                If remove Then
                    Me.Remove(item)
                    ' Once one condition fails, the item is already removed, so the remaining
                    ' conditions are skipped.
                    Exit For
                End If
            Next
        Next
        ' Returns this same, now reduced, list, so the call can be chained.
        Return Me
    End Function
End Class

End Namespace
