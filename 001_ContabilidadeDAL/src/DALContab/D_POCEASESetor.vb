' Filters an already loaded list of D_POCEASESetor items in memory against the collection's
' accumulated where clauses, without querying the database; the controller reads
' D_POCEASESetor.Schema whenever it is instantiated.
Imports System
Imports System.Collections.Generic
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the D_POCEASESetor class.
''' </summary>
<Serializable()> _
Public Class D_POCEASESetorCollection
    Inherits ActiveList(Of D_POCEASESetor, D_POCEASESetorCollection)

    ''' <summary>
    ''' Removes, in place, each item whose property named by a where clause differs from that
    ''' clause's value. Only the Equals comparison can remove an item; other comparison kinds keep
    ''' it. Returns this same instance.
    ''' </summary>
    Public Function Filter() As D_POCEASESetorCollection
        Dim i As Integer
        Dim o As D_POCEASESetor
        ' Walks backwards so that removing an item never shifts an index not yet visited. For
        ' example, removing index 3 of 5 leaves indices 0 to 2 where they were.
        For i = Me.Count - 1 To 0 Step -1
            o = Me(i)
            For Each w As SubSonic.Where In Me.wheres
                Dim shouldRemove As Boolean = False
                Dim pi As System.Reflection.PropertyInfo = o.GetType().GetProperty(w.ColumnName)
                If pi.CanRead Then
                    Dim val As Object = pi.GetValue(o, Nothing)
                    Select Case w.Comparison
                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(val, w.ParameterValue) Then
                                shouldRemove = True
                            End If
                    End Select
                End If
                If shouldRemove Then
                    Me.Remove(o)
                    ' The item is already gone, so its remaining clauses are not checked.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function
End Class

''' <summary>
''' Controller class for D_POCEASESetor
''' </summary>
<System.ComponentModel.DataObject()> _
Partial Public Class D_POCEASESetorController
    ' Preload our schema
    Dim schema As TableSchema.Table = D_POCEASESetor.Schema
End Class
End Namespace
