' Holds a SubSonic list of M_LancamentoPOC_2021 records and trims it in place to those whose
' properties equal every Equals condition in the inherited wheres.
Imports System
Imports System.Data
Imports SubSonic


Namespace DALContab

<Serializable>
Public Class M_LancamentoPOC_2021Collection
   Inherits ActiveList(Of M_LancamentoPOC_2021, M_LancamentoPOC_2021Collection)
    
    Public Sub New()

    End Sub
    
#Region " SubSonic Active Record Collection Extra Commands "
    
    Public Function Filter() As M_LancamentoPOC_2021Collection
        ' Iterate through the Wheres and build a dictionary dynamically.
        
        'walk backwards and Remove any Item that does not match
        Dim t As Integer = (Me.Count - 1)
        Dim i As Integer
        Dim item As M_LancamentoPOC_2021
        
        ' Walking backwards means each Remove shifts only already-visited items, so no index is
        ' skipped.
        For i = t To 0 Step - 1
            item = Me(i)
            For Each w As Where In wheres
                Dim remove As Boolean = False
                Dim piInfo As System.Reflection.PropertyInfo = item.GetType.GetProperty(w.ColumnName)
                If piInfo.CanRead Then
                    Dim val As Object = piInfo.GetValue(item, Nothing)
                    ' Only Equals comparisons can remove an item; other comparisons keep it.
                    Select Case w.Comparison
                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(val, w.ParameterValue) Then remove = True
                    End Select
                End If
                
                If remove Then
                    Me.Remove(item)
                    ' One failed condition is enough, so later conditions are skipped.
                    Exit For
                End If
            Next
        Next
        
        ' Returns this same mutated instance, not a copy.
        Return Me
    End Function
    
#End Region

 
 
End Class

End Namespace
