' Holds a list of M_RelacaoNecessidadesContasLOG records; Filter removes in place every item whose
' property fails an Equals condition in the inherited wheres list.
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
	
	<Serializable()> _
	Public Class M_RelacaoNecessidadesContasLOGCollection
	    Inherits ActiveList(Of M_RelacaoNecessidadesContasLOG, M_RelacaoNecessidadesContasLOGCollection)
	    
        Public Sub New()
        End Sub
	    
        Public Function Filter() As M_RelacaoNecessidadesContasLOGCollection
            ' Walking backwards keeps removals from shifting indices not yet visited.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As M_RelacaoNecessidadesContasLOG = Me(i)
                For Each column As SubSonic.Where In Me.wheres
                    Dim remove As Boolean = False
                    Dim propInfo As System.Reflection.PropertyInfo = item.GetType().GetProperty(column.ColumnName)
                    If propInfo.CanRead Then
                        Dim val As Object = propInfo.GetValue(item, Nothing)
                        Select Case column.Comparison
                            Case SubSonic.Comparison.Equals
                                ' Only Equals conditions are checked; other comparisons never
                                ' remove an item.
                                If Not Object.Equals(val, column.ParameterValue) Then remove = True
                        End Select
                    End If
                    If remove Then
                        Me.Remove(item)
                        ' One failed condition suffices, so this item's remaining conditions are
                        ' skipped.
                        Exit For
                    End If
                Next
            Next
            ' Returns this same, now reduced, instance.
            Return Me
        End Function
		
	End Class
	
End Namespace
