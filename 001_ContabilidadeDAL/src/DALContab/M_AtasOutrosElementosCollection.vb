' A typed SubSonic list of M_AtasOutrosElementos rows, with an in-memory Filter that drops items
' not matching the list's accumulated Where conditions.
Imports SubSonic
Imports SubSonic.DataService
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Xml.Serialization

Namespace DALContab

#Region "Collection Class"
    <Serializable()> Public Class M_AtasOutrosElementosCollection
        Inherits ActiveList(Of M_AtasOutrosElementos, M_AtasOutrosElementosCollection)
        Public Sub New()
        End Sub

        Public Function Filter() As M_AtasOutrosElementosCollection
            ' The loop runs backwards so that Remove does not skip the next item. For each Where,
            ' the property with the same name is read by reflection, and the first Equals
            ' condition whose value differs removes the item. Other comparison kinds remove
            ' nothing. The same list is returned.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As M_AtasOutrosElementos = Me(i)
                For Each wh As Where In wheres
                    Dim compare As Boolean = False
                    Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(wh.ColumnName)
                    If pi.CanRead Then
                        Dim val As Object = pi.GetValue(item, Nothing)
                        Select Case wh.Comparison
                            Case Comparison.Equals
                                If Not Object.Equals(val, wh.ParameterValue) Then
                                    compare = True
                                End If
                        End Select
                    End If
                    If compare Then
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function

    End Class
#End Region

End Namespace
