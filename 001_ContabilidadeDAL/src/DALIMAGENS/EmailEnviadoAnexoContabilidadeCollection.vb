' Adds an in-memory Filter to a strongly typed list of EmailEnviadoAnexoContabilidade items, which
' prunes the already loaded items against the list's where clauses using reflection on property
' names, without querying the database.
Imports System
Imports System.Collections.Generic
Imports SubSonic

Namespace DALIMAGENS
''' <summary>
''' Strongly-typed collection for the EmailEnviadoAnexoContabilidade class.
''' </summary>
<Serializable()> _
Public Class EmailEnviadoAnexoContabilidadeCollection
	Inherits ActiveList(Of EmailEnviadoAnexoContabilidade, EmailEnviadoAnexoContabilidadeCollection)
    Public Function Filter() As EmailEnviadoAnexoContabilidadeCollection
        ' Walks backwards so that removing the current item does not shift the positions of items
        ' not yet visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As EmailEnviadoAnexoContabilidade = Me(i)
            For Each wh As SubSonic.Where In wheres
                Dim remove As Boolean = False
                ' Each where clause's ColumnName is looked up as a property name on the item, so
                ' it must match a public property.
                Dim pi As System.Reflection.PropertyInfo = item.GetType.GetProperty(wh.ColumnName)
                If pi.CanRead Then
                    Dim value As Object = pi.GetValue(item, Nothing)
                    ' Only Equals comparisons can remove an item; clauses with any other
                    ' comparison leave it in place. For example, a clause requiring 5 removes an
                    ' item whose value is 7.
                    Select Case wh.Comparison
                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(value, wh.ParameterValue) Then
                                remove = True
                            End If
                    End Select
                End If
                If remove Then
                    Me.Remove(item)
                    ' Once an item is removed, the remaining clauses are not checked for it.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class
End Namespace
