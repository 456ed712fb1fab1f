' Provides an in-memory filter for lists of M_CargoLancamentoTipo records held in a SubSonic
' ActiveList. Filter goes through the loaded items from last to first and reads each criterion's
' column through a property of the same name, found by reflection. It removes any item whose value
' is not equal to the criterion value under Comparison.Equals, then returns the same, now smaller,
' collection.
Option Strict On
Option Explicit On

Imports System
Imports System.Data
Imports System.Xml.Serialization

Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
    ''' <summary>
    ''' Strongly-typed collection for the M_CargoLancamentoTipo class.
    ''' </summary>
    <Serializable()> _
    Public Class M_CargoLancamentoTipoCollection
        Inherits ActiveList(Of M_CargoLancamentoTipo, M_CargoLancamentoTipoCollection)
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Filters an existing collection based on the set criteria. This is an in-memory filter
        ''' </summary>
        ''' <returns>M_CargoLancamentoTipoCollection</returns>
        Public Function Filter() As M_CargoLancamentoTipoCollection
            ' Iterates backwards so removals never shift the indexes still to be visited. Criteria
            ' other than Comparison.Equals never remove an item.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As M_CargoLancamentoTipo = Me(i)
                For Each where As SubSonic.Where In Me.wheres
                    Dim bRemove As Boolean = False
                    Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(where.ColumnName)
                    If pi.CanRead Then
                        Dim val As Object = pi.GetValue(item, Nothing)
                        Select Case where.Comparison
                            Case SubSonic.Comparison.Equals
                                If Not System.Object.Equals(val, where.ParameterValue) Then
                                    bRemove = True
                                End If
                        End Select
                    End If
                    If bRemove Then
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function


    End Class

End Namespace
