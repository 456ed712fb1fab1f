' Holds a list of D_Versao records and can prune it in memory against the equality conditions held
' in the collection's Wheres, returning the same list so calls can be chained.
Imports SubSonic

Namespace DALContab
<System.Serializable()> _
Public Class D_VersaoCollection
        Inherits ActiveList(Of D_Versao, D_VersaoCollection)

#Region ".ctors and Default Settings"
    Public Sub New()
    End Sub

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Removes the items that don't match the Equals conditions of the collection.
    ''' </summary>
    ''' <returns></returns>
    Public Function Filter() As D_VersaoCollection
        Dim i As Integer = Count - 1

        Dim item As D_Versao
        ' Walks backwards so that Remove does not shift items not yet visited; each item is
        ' dropped at the first Where whose Equals value differs from the property of the same
        ' name, read by reflection, and other comparison kinds never cause a removal.
        For i = i To 0 Step -1
            item = Me(i)
            For Each w As Where In Wheres
                Dim shouldDelete As Boolean = False


                Dim runProp As Reflection.PropertyInfo = item.[GetType]().GetProperty(w.ColumnName)


                If runProp.CanRead Then


                    Dim val As Object = runProp.GetValue(item, Nothing)
                    Select Case w.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(val, w.ParameterValue) Then
                                shouldDelete = True
                            End If
                    End Select
                End If
                If shouldDelete Then
                    Remove(item)
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

#End Region

End Class
End Namespace
