' Holds a list of M_ContaGerenciaDespCompReceita records and narrows it in memory using the where
' conditions already attached to the list. It reads each condition's property by reflection.
Imports System.Data.SqlClient
Imports SubSonic


Namespace DALContab
    <Serializable()> _
    Public Class M_ContaGerenciaDespCompReceitaCollection
        Inherits ActiveList(Of M_ContaGerenciaDespCompReceita, M_ContaGerenciaDespCompReceitaCollection)
        Public Sub New()
        End Sub


        Public Function Filter() As M_ContaGerenciaDespCompReceitaCollection
            ' Walks backwards so that removing an item does not shift the indexes still to be
            ' visited.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As M_ContaGerenciaDespCompReceita = Me(i)
                For Each wt As Where In wheres
                    Dim shouldRemove As Boolean = False
                    ' Only Equals conditions can remove an item. Any other comparison is ignored,
                    ' and the first failing condition removes the item.
                    Dim pi As Reflection.PropertyInfo = item.GetType.GetProperty(wt.ColumnName)
                    If pi.CanRead Then
                        Dim val As Object = pi.GetValue(item, Nothing)
                        Select Case wt.Comparison
                            Case Comparison.Equals
                                If Not Object.Equals(val, wt.ParameterValue) Then
                                    shouldRemove = True
                                End If
                        End Select
                    End If
                    If shouldRemove Then
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function


    End Class
End Namespace
