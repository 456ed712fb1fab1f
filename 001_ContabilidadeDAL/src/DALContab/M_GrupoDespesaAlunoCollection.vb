' Holds a list of M_GrupoDespesaAluno records and narrows it in memory using the conditions in the
' inherited wheres list. Filter reads each condition's column as a same-named property through
' reflection and removes items that fail.
Imports SubSonic
Imports System
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports SubSonic.Utilities
Imports System.Data

Namespace DALContab

#Region "M_GrupoDespesaAluno"
    ''' <summary>
    ''' Controlled collection class for M_GrupoDespesaAluno instances.
    ''' </summary>
    <Serializable>
    Public Class M_GrupoDespesaAlunoCollection
        Inherits ActiveList(Of M_GrupoDespesaAluno, M_GrupoDespesaAlunoCollection)

        Public Sub New()
        End Sub

#Region "Filtering Support"

        ''' <summary>
        ''' Walks from the last index down so removing an item does not shift those not yet visited.
        ''' An item is removed at its first failing condition, and only Equals conditions can remove
        ''' it. Returns this same, now reduced, collection rather than a copy.
        ''' </summary>
        Public Function Filter() As M_GrupoDespesaAlunoCollection
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim obj As M_GrupoDespesaAluno = Me(i)
                For Each colFilter As SubSonic.Where In wheres
                    Dim compareTo As Object = Nothing
                    Dim found As Boolean = False
                    Dim prop As System.Reflection.PropertyInfo = obj.GetType().GetProperty(colFilter.ColumnName)
                    If prop.CanRead Then
                        compareTo = prop.GetValue(obj, Nothing)
                        found = True
                    End If
                    Dim remove As Boolean = False
                    If found Then
                        Select Case colFilter.Comparison
                            Case SubSonic.Comparison.Equals
                                If Not Object.Equals(compareTo, colFilter.ParameterValue) Then
                                    remove = True
                                End If
                                Exit Select
                        End Select
                    End If
                    If remove Then
                        Me.Remove(obj)
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function

#End Region

    End Class
#End Region

End Namespace
