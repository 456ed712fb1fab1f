' Gives the D_ExportacaoMISILOG table a typed SubSonic list, whose Filter trims the loaded items
' in memory according to the list's where clauses.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization

Imports SubSonic
Imports SubSonic.Utilities
Imports System.Web
Imports TribunalContasModels

Namespace DALContab


    ''' <summary>
    ''' Strongly-typed collection for the D_ExportacaoMISILOG table
    ''' </summary>
    <Serializable()> _
    Public Class D_ExportacaoMISILOGCollection
        Inherits ActiveList(Of D_ExportacaoMISILOG, D_ExportacaoMISILOGCollection)
        ''' <summary>
        ''' Works like the D_ExportacaoMISI list's Filter. Walking from the end, it drops each item
        ''' whose reflected property value is not Object.Equals to an Equals clause's value, ignores
        ''' other comparisons, and returns this same list. Example: with a clause requiring the
        ''' Integer 5, an item holding 5 stays and one holding 6 is removed.
        ''' </summary>
        Public Function Filter() As D_ExportacaoMISILOGCollection
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As D_ExportacaoMISILOG = Me(i)
                For Each whereClause As Where In Me.wheres
                    Dim bit_remove As Boolean = False
                    Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(whereClause.ColumnName)
                    If pi.CanRead Then
                        Dim val As Object = pi.GetValue(item, Nothing)
                        Select Case whereClause.Comparison
                            Case SubSonic.Comparison.Equals
                                If Not Object.Equals(val, whereClause.ParameterValue) Then
                                    bit_remove = True
                                End If
                        End Select
                    End If
                    If bit_remove Then
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function

    End Class


End Namespace
