' Filters, in memory, a SubSonic ActiveList of M_LancamentoPOC_2025 rows against the list's own
' where criteria. Filter walks the rows, reads each criterion's column through reflection, drops a
' row at its first failed Equals test, and hands back the same list, now shorter.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Imports SubSonic
Namespace DALContab
	''' <summary>
	''' Collection class for M_LancamentoPOC_2025 
	''' </summary>
	<Serializable()> _
	Public Class M_LancamentoPOC_2025Collection
        Inherits ActiveList(Of M_LancamentoPOC_2025, M_LancamentoPOC_2025Collection)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Filters an existing collection based on the set criteria. This is an in-memory filter
        ''' </summary>
        ''' <returns>M_LancamentoPOC_2025Collection</returns>
		Public Function Filter() As M_LancamentoPOC_2025Collection
            ' Walking from the last index down keeps the not-yet-visited indexes valid when a row
            ' is removed.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As M_LancamentoPOC_2025 = Me(i)
                For Each where As Where In wheres
                    Dim remove As Boolean = False
                    Dim prop As System.Reflection.PropertyInfo = item.GetType().GetProperty(where.ColumnName)

                    If prop.CanRead Then
                        Dim val As Object = prop.GetValue(item, Nothing)
                        ' Only Equals can remove a row, so criteria with any other comparison
                        ' leave rows in place.
                        Select Case where.Comparison

                            Case Comparison.Equals
                                If Not Object.Equals(val, where.ParameterValue) Then
                                    remove = True
                                End If
                        End Select
                    End If

                    If remove Then
                        Me.Remove(item)
                        ' Leaves the criteria loop so the removed row is not tested again.
                        Exit For
                    End If
                Next
            Next
            ' The return value is this same instance, changed in place, not a copy.
            Return Me
        End Function

	End Class
End Namespace
