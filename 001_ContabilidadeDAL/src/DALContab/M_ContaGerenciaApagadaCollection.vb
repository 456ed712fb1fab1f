' Typed list of M_ContaGerenciaApagada records with an in-memory Filter that drops items failing
' any Equals condition from the list's wheres. Filtering depends on M_ContaGerenciaApagada
' exposing public properties named exactly as the condition columns.
Imports System.Reflection
Imports SubSonic

Namespace DALContab
    ''' <summary>
    ''' Strongly-typed collection for the M_ContaGerenciaApagada class.
    ''' </summary>
    <Serializable()> _
    Public Class M_ContaGerenciaApagadaCollection
        Inherits ActiveList(Of M_ContaGerenciaApagada, M_ContaGerenciaApagadaCollection)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Walks backward, applies only Equals conditions, removes an item whose value differs
        ''' under any of them and returns this same list.
        ''' </summary>
        Public Function Filter() As M_ContaGerenciaApagadaCollection
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As M_ContaGerenciaApagada = Me(i)

                For Each w As [Where] In Me.wheres
                    Dim removeItem As Boolean = False
                    Dim p As PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                    If p.CanRead Then
                        Dim value As Object = p.GetValue(item, Nothing)
                        Select Case w.Comparison
                            Case SubSonic.Comparison.Equals
                                If Not Object.Equals(value, w.ParameterValue) Then
                                    removeItem = True
                                End If
                        End Select
                    End If

                    If removeItem Then
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function


    End Class

End Namespace
