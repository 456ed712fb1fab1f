' Strongly typed in-memory list of D_EncerramentoCompromisso rows, built on SubSonic's ActiveList.
' Its Filter method removes loaded items that fail any Equals condition in the list's wheres.
Imports SubSonic

Namespace DALContab
#Region "D_EncerramentoCompromisso Class"
''' <summary>
''' Strongly-typed collection for the D_EncerramentoCompromisso class.
''' </summary>
<Serializable()> _
Partial Public Class D_EncerramentoCompromissoCollection
    Inherits ActiveList(Of D_EncerramentoCompromisso, D_EncerramentoCompromissoCollection)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Prunes the list in place with the same backward walk as the D_EncerramentoCabimento
    ''' collection, keeping an item only if every Equals condition matches its property value, and
    ''' returns this same list.
    ''' </summary>
    Public Function Filter() As D_EncerramentoCompromissoCollection
        Dim i As Integer = Me.Count - 1

        Do While i >= 0
            Dim item = Me.Item(i)

            For Each w As Where In wheres
                Dim remove As Boolean = False
                Dim p = item.GetType.GetProperty(w.ColumnName)

                If p.CanRead Then
                    Dim val = p.GetValue(item, Nothing)

                    Select Case w.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(val, w.ParameterValue) Then remove = True
                    End Select
                End If
                If remove Then
                    Me.Remove(item)
                    Exit For
                End If
            Next
            i = i - 1
        Loop
        Return Me
    End Function
End Class
#End Region

End Namespace
