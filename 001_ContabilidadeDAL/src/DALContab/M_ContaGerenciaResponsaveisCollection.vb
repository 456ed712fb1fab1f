' Filters a list of M_ContaGerenciaResponsaveis records in memory, removing items that fail an
' equality condition among the list's Where clauses.
Imports SubSonic

Namespace DALContab
<Serializable()> _
Public Class M_ContaGerenciaResponsaveisCollection
    Inherits ActiveList(Of M_ContaGerenciaResponsaveis, M_ContaGerenciaResponsaveisCollection)
#Region "Funçoes Para Filtrar Resultados"
    Public Function Filter() As M_ContaGerenciaResponsaveisCollection

        ' Walks backwards so that removing an item does not shift the indexes still to be visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_ContaGerenciaResponsaveis = Me(i)

            For Each colWhere As Where In Me.wheres
                Dim remove As Boolean = False
                ' Properties are found by each Where's column name, so those names must match
                ' property names.
                Dim prop As System.Reflection.PropertyInfo = item.GetType.GetProperty(colWhere.ColumnName)

                If prop.CanRead Then

                    Dim itemValue As Object = prop.GetValue(item, Nothing)

                    ' Only Equals comparisons remove anything; any other comparison keeps the
                    ' item.
                    Select Case colWhere.Comparison
                        Case Comparison.Equals
                            If Not System.Object.Equals(itemValue, colWhere.ParameterValue) Then
                                remove = True
                            End If
                    End Select
                End If
                If remove Then
                    Me.Remove(item)
                    ' Stops checking an item once it is removed.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function
#End Region

End Class
End Namespace
