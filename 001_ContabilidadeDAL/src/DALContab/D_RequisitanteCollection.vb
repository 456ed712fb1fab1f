' Holds D_Requisitante records as a SubSonic ActiveList and lets callers narrow an already loaded
' list in memory using its where clauses.
Imports ContabilidadeDAL.DALContab
Namespace DALContab

    <Serializable()> _
    Public Class D_RequisitanteCollection
        Inherits SubSonic.ActiveList(Of D_Requisitante, D_RequisitanteCollection)

        Public Sub New()
        End Sub

        Public Function Filter() As D_RequisitanteCollection
            ' Walks backwards so removing an item leaves the indexes still to visit unchanged.
            ' Only Equals clauses can remove an item, and the first failing clause removes it.
            For index = Me.Count - 1 To 0 Step -1
                Dim obj = Me.Item(index)

                For Each w As SubSonic.Where In wheres
                    Dim remove As Boolean = False

                    Dim pi = obj.GetType().GetProperty(w.ColumnName)

                    If pi.CanRead Then
                        Dim value = pi.GetValue(obj, Nothing)
                        Select Case w.Comparison
                            Case SubSonic.Comparison.Equals
                                If Not Object.Equals(value, w.ParameterValue) Then
                                    remove = True
                                End If
                        End Select
                    End If

                    If remove Then
                        Me.Remove(obj)
                        Exit For
                    End If
                Next
            Next

            Return Me
        End Function

    End Class

End Namespace
