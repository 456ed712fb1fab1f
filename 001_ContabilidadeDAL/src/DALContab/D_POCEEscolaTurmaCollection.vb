' Typed SubSonic list of D_POCEEscolaTurma records. Its Filter method removes items in memory,
' rather than querying the database, based on the list's Where conditions.
Option Strict Off
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Schema

Namespace DALContab
	''' <summary>
	''' Strongly-typed collection for the D_POCEEscolaTurma class.
	''' </summary>
    <Serializable> _
	Public Class D_POCEEscolaTurmaCollection
        Inherits ActiveList(Of D_POCEEscolaTurma, D_POCEEscolaTurmaCollection)
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Walks from the last item to the first, so removing an item does not shift the positions
        ''' still to be visited. The same list is returned, already narrowed.
        ''' </summary>
        Public Function Filter() As D_POCEEscolaTurmaCollection
            For i As Integer = Count - 1 To 0 Step -1
                Dim item As D_POCEEscolaTurma = Me(i)
                For Each w As Where In wheres
                    Dim bRemove As Boolean = False
                    ' Each condition's ColumnName is looked up as a property of the item by
                    ' reflection, so it must match a property name.
                    Dim prop As System.Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                    If prop.CanRead Then
                        Dim testValue As Object = prop.GetValue(item, Nothing)
                        ' Only Equals conditions can remove an item; any other comparison leaves
                        ' the item in the list.
                        Select Case w.Comparison
                            Case Comparison.Equals
                                If Object.Equals(testValue, w.ParameterValue) = False Then
                                    bRemove = True
                                End If
                        End Select
                    End If
                    If bRemove Then
                        Me.Remove(item)
                        ' The item is already removed, so its remaining conditions are skipped.
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function
	End Class
End Namespace
