' Adds in-memory filtering to a typed list of D_ClassificacaoEcAnoEc records. Filter walks the
' list from the end and removes every item whose property fails an Equals condition in the list's
' wheres, then returns the same list.
Imports SubSonic
Imports System.Reflection

Namespace DALContab
'''<summary>
''' Strongly-typed collection for the D_ClassificacaoEcAnoEc class.
'''</summary>
<Serializable()> _
Public Class D_ClassificacaoEcAnoEcCollection
    Inherits ActiveList(Of D_ClassificacaoEcAnoEc, D_ClassificacaoEcAnoEcCollection)
    Public Sub New()
    End Sub
    Function Filter() As D_ClassificacaoEcAnoEcCollection
        ' Walking backwards means a removal never shifts an item that is still to be checked.
        for i as Integer = Me.Count - 1 to 0 Step -1
            Dim item As D_ClassificacaoEcAnoEc = Me(i)
            
            For Each col as Where in wheres
                Dim remove as Boolean = false
                ' A condition's column name is used as a property name, so it only matches
                ' properties named exactly after the column.
                Dim p as PropertyInfo = item.GetType().GetProperty(col.ColumnName)
                If p.CanRead then
                    Dim colValue As Object = p.GetValue(item, Nothing)
                    Select Case col.Comparison
                        
                        ' Only Equals conditions can remove an item; any other comparison keeps
                        ' it.
                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(colValue, col.ParameterValue) Then
                                remove = true
                            End If
                    End Select
                    
                End If
                If remove Then
                    Me.Remove(item)
                    ' Once an item is removed, its remaining conditions are skipped, so it is
                    ' never removed twice.
                    Exit For
                End If
            
            Next
            
        next
        Return Me
    End Function
    
End Class 'EndD_ClassificacaoEcAnoEcCollection

End Namespace
