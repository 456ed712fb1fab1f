' Gives the D_POCEAbateBensDisciplinas records a list type whose Filter prunes loaded items in
' memory against the list's wheres conditions. Filter works like the D_POCEAbateBens collection's
' version, using reflection and Object.Equals.
Imports SubSonic

Namespace DALContab
''' <summary>
''' Active Record implementation for the D_POCEAbateBensDisciplinas class.
''' </summary>
<Serializable()> _
Public Class D_POCEAbateBensDisciplinasCollection
    Inherits ActiveList(Of D_POCEAbateBensDisciplinas, D_POCEAbateBensDisciplinasCollection)
#Region "Public Methods"
    ''' <summary>
    ''' An item is removed on its first failing Equals condition, and other comparison kinds are
    ''' ignored. Each ColumnName must name a public property of the record.
    ''' </summary>
    Public Function Filter() As D_POCEAbateBensDisciplinasCollection
        ' Iterates from the end so that removals do not skip items.
        For i As Integer = Count - 1 To 0 Step -1
            Dim item As D_POCEAbateBensDisciplinas = Me(i)
            For Each colD_POCEAbateBensDisciplinas As Where In wheres
                Dim remove As Boolean = False
                Dim val As System.Reflection.PropertyInfo = item.GetType().GetProperty(colD_POCEAbateBensDisciplinas.ColumnName)
                If val.CanRead Then
                    Dim Value As Object = val.GetValue(item, Nothing)
                    Dim compare As Comparison = colD_POCEAbateBensDisciplinas.Comparison
                    Select Case compare
                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(Value, colD_POCEAbateBensDisciplinas.ParameterValue) Then
                                remove = True
                            End If
                            Exit Select
                    End Select
                End If
                If remove Then
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function
#End Region
End Class
End Namespace
