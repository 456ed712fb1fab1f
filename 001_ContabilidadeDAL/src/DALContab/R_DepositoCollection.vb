' Holds a list of R_Deposito records through SubSonic's ActiveList and adds Filter, which prunes
' the already loaded items in memory against the list's where clauses.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Reflection
Imports SubSonic

Namespace DALContab

    <Serializable()> _
    Public Class R_DepositoCollection
        Inherits ActiveList(Of R_Deposito, R_DepositoCollection)

        Public Sub New()
        End Sub

		''' <summary>
		'''Creates a filter clause for where the list
		'''items are persisted to the database
		''' </summary>
		Public Function Filter() As R_DepositoCollection

            ' Walks backwards so that removing an item does not shift the items still to be
            ' visited. Only Equals clauses can remove an item: it is dropped when its property
            ' differs from the clause value. For example, with a clause for 5, an item holding 5
            ' stays and one holding 4 goes.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As R_Deposito = Me(i)
                For Each whereClause As [Where] In wheres
                    Dim isMatch As Boolean = False
                    ' The property is looked up by reflection using the clause's column name, so
                    ' ColumnName must match a property name on R_Deposito.
                    Dim compare As PropertyInfo = item.[GetType]().GetProperty(whereClause.ColumnName)
                    If compare.CanRead Then
                        Dim val As Object = compare.GetValue(item, Nothing)
                        Select Case whereClause.Comparison
                            Case Comparison.Equals
                                If Not Object.Equals(val, whereClause.ParameterValue) Then
                                    isMatch = True
                                End If
                        End Select
                    End If

                    If isMatch Then
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next

            Return Me
        End Function

    End Class
End Namespace
