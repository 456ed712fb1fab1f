' Keeps M_LancamentoPOC_2023 records in a SubSonic ActiveList and can prune them in memory against
' the list's own Wheres. Filter changes this list and returns the same instance.
Imports System.Data
Imports ContabilidadeDAL.DALContab
Imports SubSonic

Namespace DALContab


	''' <summary>
	''' Strongly-typed collection for the M_LancamentoPOC_2023 class.
	''' </summary>
	<System.Serializable()> _
Public Class M_LancamentoPOC_2023Collection
        Inherits ActiveList(Of M_LancamentoPOC_2023, M_LancamentoPOC_2023Collection)
        Public Sub New()

        End Sub

        Public Function Filter() As M_LancamentoPOC_2023Collection
            ' Walks backward so that removing an item does not shift the indexes still to be
            ' visited.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As M_LancamentoPOC_2023 = Me(i)
                For Each Where As Where In Wheres
                    Dim remove As Boolean = False
                    Dim prop As System.Reflection.PropertyInfo = item.GetType().GetProperty(Where.ColumnName)
                    If prop.CanRead Then
                        Dim dinners As Object = prop.GetValue(item, Nothing)
                        ' Only Equals conditions can mark an item for removal; other comparisons
                        ' leave it in place.
                        Select Case Where.Comparison
                            Case Comparison.NotEquals

                            Case Comparison.Equals
                                ' Object.Equals treats two Nothing values as equal.
                                If Object.Equals(dinners, Where.ParameterValue) = False Then
                                    remove = True
                                End If
                        End Select
                    End If
                    If remove Then
                        Me.Remove(item)
                        ' Once an item is removed, its remaining Wheres are skipped.
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function

    End Class

End Namespace
