' Filters the list of guide records in place: each record is checked against every equality
' condition in the inherited wheres list, using reflection to read the property each condition
' names. A record that fails any condition is removed, and the same list is returned.
Imports System
Imports System.Data
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Collections.Generic
Imports System.Web.UI.WebControls
Namespace DALContab
<Serializable()> _
Public Class G_GuiaReceitaASECollection
    Inherits ActiveList(Of G_GuiaReceitaASE, G_GuiaReceitaASECollection)
    
    Public Sub New()
    End Sub
    
    Public Overloads Function Filter() As G_GuiaReceitaASECollection 
        Dim i As Integer
        Dim c As G_GuiaReceitaASE
        ' Walks from the last index down, so removing the current item never shifts records not
        ' yet visited.
        For i = Me.Count - 1 To 0 Step - 1
            c = Me.Item(i)
            For Each w As Where In wheres
                Dim match As Boolean = False 
                Dim pi As System.Reflection.PropertyInfo = c.GetType.GetProperty(w.ColumnName)
                If Not pi.CanRead Then
                    Continue For
                End If
                
                Dim val As Object = pi.GetValue(c, Nothing)                    
                Select Case w.Comparison
                    
                    Case Comparison.Equals
                        ' Only Equals conditions can remove a record; other comparisons leave
                        ' match False and keep it.
                        If Not Object.Equals(val, w.ParameterValue) Then match = True
                        
                End Select
                
                If match Then
                     Me.Remove(c)
                     Exit For
                End If
                
            Next
        Next
        Return Me
    End Function
End Class
End Namespace
