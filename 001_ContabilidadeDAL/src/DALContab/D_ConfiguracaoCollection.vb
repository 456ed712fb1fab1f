' Holds D_Configuracao records loaded through the SubSonic ActiveList base. It adds Filter, which
' prunes the already loaded items in memory against the list's stored where conditions and returns
' the same list.
Imports System.Data.Common
Imports SubSonic

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the D_Configuracao class.
''' </summary>
<Serializable> _
Public Class D_ConfiguracaoCollection
    Inherits ActiveList(Of D_Configuracao, D_ConfiguracaoCollection)

#Region "Custom Methods"

    Public Function Filter() As D_ConfiguracaoCollection
        ' Walks from the last index down, so removing an item never shifts an item not yet
        ' visited.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_Configuracao = Me(i)
            For Each condition As Where In wheres
                Dim shouldRemove As Boolean = False
                'Use reflection but you need to do some error catching if not using strongly typed properties
                Dim pinfo As System.Reflection.PropertyInfo = item.[GetType]().GetProperty(condition.ColumnName)
                If pinfo.CanRead Then
                    Dim value As Object = pinfo.GetValue(item, Nothing)
                    ' Only Equals conditions can remove an item; other comparisons keep it.
                    Select Case condition.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(value, condition.ParameterValue) Then
                                shouldRemove = True
                            End If
                        Case Else
                            Exit Select

                    End Select
                End If
                If shouldRemove Then
                    Me.Remove(item)
                    ' After one failed condition the item is gone, so the remaining conditions are
                    ' skipped.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

#End Region
End Class

End Namespace
