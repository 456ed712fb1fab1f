' Adds in-memory filtering to a typed SubSonic list of E_OrcamentoValoresApagado records. Filter
' checks each loaded item against the collection's wheres, reads the matching property by
' reflection, and drops items whose value differs. Only Equals comparisons can remove an item. The
' same collection is returned, modified in place.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
    ''' <summary>
    ''' Strongly-typed collection for the E_OrcamentoValoresApagado class.
    ''' </summary>
    <Serializable()>
    Public Class E_OrcamentoValoresApagadoCollection
        Inherits ActiveList(Of E_OrcamentoValoresApagado, E_OrcamentoValoresApagadoCollection)
        Public Sub New()
        End Sub
        Public Function Filter() As E_OrcamentoValoresApagadoCollection
            ' Walks from the last index down, so removing an item does not shift items not yet
            ' visited. The first failed condition removes the item, and Exit For skips its
            ' remaining conditions.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As E_OrcamentoValoresApagado = Me(i)
                For Each Where As Where In wheres
                    Dim remove As Boolean = False
                    Dim p As Reflection.PropertyInfo = item.GetType().GetProperty(Where.ColumnName)
                    If p.CanRead Then
                        Dim val As Object = p.GetValue(item, Nothing)
                        Select Case Where.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(val, Where.ParameterValue) Then
                                remove = True
                            End If
                        End Select
                    End If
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
