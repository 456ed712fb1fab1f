' Holds a typed list of E_GrafEstatObservacoes rows and can narrow that list in memory against the
' where conditions already stored on it.
Imports System
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports System.Data
Imports SubSonic
Imports SubSonic.Utilities
Imports GalmelioDal.Rules
Imports System.Web
Imports System.Web.Security
Imports System.Web.Profile
Imports ContabilidadeDAL.Rules

Namespace DALContab
    
    ''' <summary>
    ''' Strongly-typed collection for the E_GrafEstatObservacoes class.
    ''' </summary>
    <Serializable()> _
    Public Class E_GrafEstatObservacoesCollection
        Inherits ActiveList(Of E_GrafEstatObservacoes, E_GrafEstatObservacoesCollection)
        Public Sub New()
        End Sub
        
        ''' <summary>
        ''' Filters the list in place and returns the same instance. A row is removed when the
        ''' property named by a condition's ColumnName fails Object.Equals against its
        ''' ParameterValue; only Equals comparisons are applied, and conditions of any other kind
        ''' never remove a row. Walking from the last index down keeps the remaining indexes valid
        ''' after a removal, and Exit For stops checking further conditions once a row is gone.
        ''' </summary>
        Public Function Filter() As E_GrafEstatObservacoesCollection
            For index As Integer = Me.Count - 1 To 0 Step -1
                Dim item As E_GrafEstatObservacoes = Me(index)
                For Each anX As Where In Me.wheres
                    Dim remove As Boolean = False
                    Dim p As System.Reflection.PropertyInfo = item.GetType.GetProperty(anX.ColumnName)
                    If p.CanRead Then
                        Dim val As Object = p.GetValue(item, Nothing)
                        Select Case anX.Comparison
                            Case Comparison.Equals
                                If Not Object.Equals(val, anX.ParameterValue) Then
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
