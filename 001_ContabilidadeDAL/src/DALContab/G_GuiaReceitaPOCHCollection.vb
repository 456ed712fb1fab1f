' Holds a list of G_GuiaReceitaPOCH records and prunes it in memory against the collection's where
' conditions. Filter reads each condition's column as a property by reflection and removes items
' whose value differs under an Equals comparison, then returns the same instance.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
<Serializable> _
Public Class G_GuiaReceitaPOCHCollection
	Inherits ActiveList(Of G_GuiaReceitaPOCH, G_GuiaReceitaPOCHCollection)
	
	Public Sub New()
	End Sub
	
	Public Function Filter() As G_GuiaReceitaPOCHCollection
        ' Walking from last to first keeps the indices of unvisited items stable when Remove
        ' shifts later ones.
        For i As Integer = ((Count) - 1) To 0 Step -1
			Dim item As G_GuiaReceitaPOCH = Me(i)
				For Each Where As Where In wheres
                Dim shouldRemove As Boolean = False
'Setting the where based on the column name of the where
                Dim p As System.Reflection.PropertyInfo = item.GetType().GetProperty(Where.ColumnName)
                If p.CanRead Then
                    Dim val As Object = p.GetValue(item, Nothing)

                    Select Case Where.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(val, Where.ParameterValue) Then
                                shouldRemove = True
										End If
                                    End Select
                                End If
				
                If shouldRemove Then
                    Remove(item)
                    ' Once the item is removed, its remaining conditions are skipped.
                    Exit For
                End If
            Next
            Next
		Return Me
    End Function
	
End Class
End Namespace
