' Typed SubSonic list of M_DescrCorrespSNC records whose Filter method narrows the already loaded
' items in memory against the wheres conditions, with no database round trip.
Option Strict On
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Reflection

Namespace DALContab

    ''' <summary>
    ''' Strongly-typed collection for the M_DescrCorrespSNC class.
    ''' </summary>
    <Serializable()> _
    Public Class M_DescrCorrespSNCCollection
        Inherits ActiveList(Of M_DescrCorrespSNC, M_DescrCorrespSNCCollection)

        Public Sub New()
        End Sub

        'Filtra nao precisa de acesso a bd. Faz a filtragem direto na collection
        Public Function Filter() As M_DescrCorrespSNCCollection
            ' Walks backwards so that removing the current item does not shift items not yet
            ' visited.
            Dim i As Integer = Me.Count() - 1
            While i >= 0
                Dim obj As M_DescrCorrespSNC = Me(i)

                For Each w As Where In wheres
                    Dim match As Boolean = False
                    ' Each condition's ColumnName is looked up by reflection as a property of the
                    ' record.
                    Dim p As PropertyInfo = obj.[GetType]().GetProperty(w.ColumnName)
                    If p.CanRead Then
                        Dim objPValue As Object = p.GetValue(obj, Nothing)

                        ' Only Equals comparisons act here: an item whose value differs from the
                        ' parameter is removed, and other comparison types never remove anything.
                        Select Case w.Comparison
                            Case SubSonic.Comparison.Equals
                                If Not Object.Equals(objPValue, w.ParameterValue) Then
                                    match = True
                                End If
                        End Select

                        If match Then
                            Me.Remove(obj)
                            Exit For
                        End If
                    End If
                Next
                i = i - 1
            End While

            Return Me
        End Function

    End Class

End Namespace
