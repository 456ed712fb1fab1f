' Holds a list of D_FonteFinanciamento records and narrows it in memory. Filter reads each
' record's properties by reflection and removes any record that fails a Where test whose
' comparison is Equals; tests with other comparisons never remove anything.
Imports System
Imports SubSonic

Namespace DALContab
	''' <summary>
	''' Strongly-typed collection for the D_FonteFinanciamento class.
	''' </summary>
    <Serializable()> _
	Public Class D_FonteFinanciamentoCollection
        Inherits ActiveList(Of D_FonteFinanciamento, D_FonteFinanciamentoCollection)
		Public Sub New()
		End Sub
		
		''' <summary>
        ''' Filters an existing collection based on the set criteria. This is an in-memory filter
        ''' </summary>
        ''' <returns>D_FonteFinanciamentoCollection</returns>
        Public Function Filter() As D_FonteFinanciamentoCollection
            ' Walks from the last index down, so removing an item never shifts an entry not yet
            ' visited. Each Where's ColumnName must name a readable property of
            ' D_FonteFinanciamento, and the first failing test removes the item and stops its
            ' checks.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As D_FonteFinanciamento = Me(i)
                For Each test As SubSonic.Where In wheres
                    Dim doRemove As Boolean = False
                    Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(test.ColumnName)
                    If pi.CanRead Then
                        Dim compareTo As Object = pi.GetValue(item, Nothing)

                        Select Case test.Comparison
                            Case SubSonic.Comparison.Equals
                                If Not Object.Equals(compareTo, test.ParameterValue) Then
                                    doRemove = True
                                End If
                                Exit Select
                        End Select
                    End If

                    If doRemove Then
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function

	End Class
End Namespace
