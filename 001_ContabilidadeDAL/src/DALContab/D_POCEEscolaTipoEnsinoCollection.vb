' Holds a list of D_POCEEscolaTipoEnsino records through SubSonic's ActiveList and adds Filter,
' which applies the list's where clauses to items already in memory.
Option Strict Off
Option Explicit On

Imports SubSonic
Imports SubSonic.Utilities
Imports System.Data.SqlClient
Imports System.Web


Namespace DALContab
''' <summary>
''' Strongly-typed collection for the D_POCEEscolaTipoEnsino class.
''' </summary>
<Serializable()> _
Public Class D_POCEEscolaTipoEnsinoCollection
    Inherits ActiveList(Of D_POCEEscolaTipoEnsino, D_POCEEscolaTipoEnsinoCollection)
    ''' <summary>
    ''' Removes each item whose property value differs from the value in any Equals where clause, so
    ''' only matching items remain, and clauses with other comparisons are ignored. Walking from the
    ''' last index down keeps removals from skipping items.
    ''' </summary>
    Public Function Filter() As D_POCEEscolaTipoEnsinoCollection
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_POCEEscolaTipoEnsino = Me(i)
            For Each whereClause As Where In Me.wheres
                Dim foundMatch As Boolean = False
                ' The where clause's column name must equal a property name on the item.
                Dim propertyInfo As System.Reflection.PropertyInfo = (item.GetType().GetProperty(whereClause.ColumnName))
                If propertyInfo.CanRead Then
                    Dim val As Object = propertyInfo.GetValue(item, Nothing)
                    Select Case whereClause.Comparison
                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(val, whereClause.ParameterValue) Then
                                foundMatch = True
                            End If
                    End Select
                End If
                If foundMatch Then
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function
End Class
End Namespace
