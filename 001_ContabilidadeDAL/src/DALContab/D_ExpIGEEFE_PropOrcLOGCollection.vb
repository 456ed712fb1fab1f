' Defines the typed SubSonic list of D_ExpIGEEFE_PropOrcLOG records, with an in-memory Filter that
' removes items failing any Equals condition added to the list.
Imports SubSonic

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the D_ExpIGEEFE_PropOrcLOG class.
''' </summary>
<Serializable()> _
Public Class D_ExpIGEEFE_PropOrcLOGCollection
    Inherits ActiveList(Of D_ExpIGEEFE_PropOrcLOG, D_ExpIGEEFE_PropOrcLOGCollection)
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Filters an existing collection based on the set criteria. This is an in-memory filter
    ''' </summary>
    ''' <returns>D_ExpIGEEFE_PropOrcLOGCollection</returns>
    Public Function Filter() As D_ExpIGEEFE_PropOrcLOGCollection
        ' Walks backwards so removals keep unvisited indices valid, compares each condition's
        ' property value with Object.Equals, and removes an item at its first mismatch; conditions
        ' other than Equals never remove anything.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_ExpIGEEFE_PropOrcLOG = Me(i)
            For Each wh As SubSonic.Where In Me.wheres
                Dim found As Boolean = False
                Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(wh.ColumnName)
                If pi.CanRead Then
                    Dim val As Object = pi.GetValue(item, Nothing)
                    Select Case wh.Comparison
                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(val, wh.ParameterValue) Then
                                found = True
                            End If
                    End Select
                End If
                If found Then
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class

End Namespace
