' Declares the SubSonic list type for D_ContasPOC records. Its Filter walks the loaded items from
' the end backwards and removes each item whose reflected property fails an Equals condition in
' the list's wheres. It returns the same list.
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Data.Common
Imports System.Xml.Serialization


Namespace DALContab
	''' <summary>
''' Strongly-typed collection for the D_ContasPOC class.
''' </summary>
<Serializable()> _
Public Partial Class D_ContasPOCCollection
    Inherits ActiveList(Of D_ContasPOC, D_ContasPOCCollection)
    Public Sub New()
    End Sub

    Public Function Filter() as D_ContasPOCCollection
        Dim c as Integer = me.Count - 1
        ' Counting down keeps the indexes of unvisited items stable when one is removed.
        For i as Integer = c to 0 Step - 1
            Dim item as D_ContasPOC = Me(i)
            For Each where as Where In wheres
                Dim fail as Boolean = false
                Dim prop as Reflection.PropertyInfo = item.GetType().GetProperty(where.ColumnName)
                If prop.CanRead Then 
                    Dim val as Object = prop.GetValue(item, nothing)
                    Select Case where.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(val, where.ParameterValue) Then fail = True
                    End Select
                End If
                If fail Then
                    me.Remove(item)
                    Exit For
                End If
            Next
        Next
        return Me
    End Function
    
End Class
End Namespace
