' Holds a list of M_ReceitasNaoCobradas records and prunes it in memory against its stored where
' conditions by reading the records' properties through reflection.
Imports System
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Collections.Generic

Namespace DALContab
'''<summary>
''' Strongly-typed collection for the M_ReceitasNaoCobradas class.
'''</summary>
<Serializable()> _
Partial Public Class M_ReceitasNaoCobradasCollection
    Inherits ActiveList(Of M_ReceitasNaoCobradas, M_ReceitasNaoCobradasCollection)
    
    ''' <summary>
    ''' Removes each item that fails any Equals condition in wheres and returns this same
    ''' collection. Conditions of any other comparison kind never remove an item.
    ''' </summary>
    Public Function Filter() As M_ReceitasNaoCobradasCollection
        ' Walks backward so that removing an item does not shift the indexes still to be visited.
        for i as int32 = Me.Count - 1 to 0 Step -1
            Dim item = Me(i)
            for each w as Where in wheres
                Dim remove as Boolean = false
                ' The property is found by the condition's ColumnName, so that name has to match a
                ' property of the record type.
                Dim pi = item.GetType.GetProperty(w.ColumnName)
                if pi.CanRead
                    Dim val = pi.GetValue(item,nothing)
                    Select Case w.Comparison
                        Case SubSonic.Comparison.Equals
                            if not Object.Equals(val, w.ParameterValue)
                                    remove=true
                            End If
                    End Select
                End If
                if remove
                    Me.Remove(item)
                    ' One failed condition is enough, so the remaining conditions for this item
                    ' are skipped.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function
    
End Class
End Namespace
