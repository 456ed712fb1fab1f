' Keeps a typed list of D_TipoAcessoUtilizador records and can prune it in place against the
' conditions in wheres.
Imports System
Imports System.Data
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.DataService
Imports SubSonic.SqlGenerator
Imports System.Data.Common
Imports System.Collections.Generic

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the D_TipoAcessoUtilizador class.
''' </summary>
<Serializable()> _
Partial Public Class D_TipoAcessoUtilizadorCollection
    Inherits ActiveList(Of D_TipoAcessoUtilizador, D_TipoAcessoUtilizadorCollection)
    Public Sub New()
    End Sub


    ''' <summary>
    ''' Walks the list from last to first so removals don't shift indices still to be visited. Each
    ''' item is checked by reflection and removed at its first failed Equals condition; other
    ''' comparison kinds never remove items. Returns the same, now possibly shorter, list.
    ''' </summary>
    Public Function Filter() As D_TipoAcessoUtilizadorCollection
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_TipoAcessoUtilizador = Me(i)
            For Each wh As Where In wheres
                Dim shouldDelete As Boolean = False
                Dim pi = item.GetType.GetProperty(wh.ColumnName)
                If pi.CanRead Then
                    Dim val = pi.GetValue(item, Nothing)
                    Select Case wh.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(val, wh.ParameterValue) Then
                                shouldDelete = True
                            End If
                    End Select
                End If
                If shouldDelete Then
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class

End Namespace
