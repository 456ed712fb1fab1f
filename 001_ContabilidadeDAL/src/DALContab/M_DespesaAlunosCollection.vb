' Strongly-typed list of M_DespesaAlunos records whose Filter removes, in memory, each record that
' fails an Equals condition in the list's wheres.
Option Strict On
Option Explicit On

Imports System
Imports SubSonic
Imports SubSonic.DataService

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the M_DespesaAlunos class.
''' </summary>
<Serializable()> _
Public Class M_DespesaAlunosCollection
    Inherits ActiveList(Of M_DespesaAlunos, M_DespesaAlunosCollection)
    Public Function Filter() As M_DespesaAlunosCollection
        ' Walks backward so that removing an item never shifts the indexes still to be visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_DespesaAlunos = Me(i)
            For Each colvalue As Where In Me.wheres
                Dim remove As Boolean = False
                ' The where's column name is looked up as a property name on the record.
                Dim pi As Reflection.PropertyInfo = item.GetType().GetProperty(colvalue.ColumnName)
                If pi.CanRead Then
                    Dim val As Object = pi.GetValue(item, Nothing)
                    ' Only Equals conditions can remove a record; any other comparison leaves it
                    ' in place.
                    Select Case colvalue.Comparison
                        Case SubSonic.Comparison.Equals
                            If Not System.Object.Equals(val, colvalue.ParameterValue) Then
                                remove = True
                            End If
                    End Select
                End If
                If remove Then
                    Me.Remove(item)
                    ' Stops checking conditions once the record is gone.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class
End Namespace
