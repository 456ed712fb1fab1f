' Removes items from this collection in place when their properties fail the collection's Equals
' conditions. Each condition's column name is matched to an item property, read by reflection and
' compared with the condition's value.
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.DataService
Namespace DALContab

	''' <summary>
	''' Strongly-typed collection for the M_FolhaCofreGuia class.
	''' </summary>
        <Serializable()> _
	Public Class M_FolhaCofreGuiaCollection
	    Inherits ActiveList(Of M_FolhaCofreGuia, M_FolhaCofreGuiaCollection)
	    Public Sub New()
	    End Sub

	Public Function Filter() As M_FolhaCofreGuiaCollection
		' Walking from the last index down keeps the indices of items not yet visited valid after
		' a removal.
		for i As Int32 = Me.Count - 1 To 0 Step -1
			Dim item As M_FolhaCofreGuia = Me(i)
                                    Dim [continue] As Boolean = False
                    
                    For Each where As SubSonic.Where In wheres
                        If [continue] Then
                            Continue For
                        End If
                        
                        Dim propInfo As System.Reflection.PropertyInfo = item.GetType().GetProperty(where.ColumnName)
                        If propInfo.CanRead Then
                            Dim val As Object = propInfo.GetValue(item, Nothing)
	                        	                        
	                        ' Only Equals conditions can drop an item. Any other comparison leaves
	                        ' it in.
	                        Select Case where.Comparison
	                            Case SubSonic.Comparison.Equals
	                                If Not Object.Equals(val, where.ParameterValue) Then
	                                    [continue] = True
	                                End If
	                        End Select
                        End If
                    Next
                    
                    ' One failed condition is enough to remove the item. Once it fails, the
                    ' remaining conditions are skipped.
                    If [continue] Then
                        Me.Remove(item)
                        Continue For
                    End If
		    
		Next
		' Returns this same instance, now filtered, so calls can be chained.
		return Me
	End Function
    	
	End Class

End Namespace
