' Declares the list type for G_GuiaReceitaModulo records on top of SubSonic ActiveList. Its Filter
' method drops every loaded item that fails an equality condition in wheres, using reflection to
' read the property named by each condition's ColumnName.
Imports System.Reflection
Imports SubSonic

Namespace DALContab
    ''' <summary>
    ''' Strongly-typed collection for the G_GuiaReceitaModulo class.
    ''' </summary>
    <Serializable()> _
    Public Class G_GuiaReceitaModuloCollection
        Inherits ActiveList(Of G_GuiaReceitaModulo, G_GuiaReceitaModuloCollection)
        Public Sub New()
        End Sub

        Public Function Filter() As G_GuiaReceitaModuloCollection
            Dim i As Integer
            ' Iterates backwards so that removals don't skip items. Conditions other than
            ' Comparison.Equals never remove anything, and Object.Equals needs the condition
            ' value's type to match the property's type.
            For i = Me.Count - 1 To 0 Step -1
                Dim item As G_GuiaReceitaModulo = Me(i)
                For Each col As SubSonic.Where In Me.wheres
                    Dim removeItem As Boolean = False
                    Dim compareTo As PropertyInfo = item.GetType.GetProperty(col.ColumnName)
                    If compareTo.CanRead Then
                        Dim val As Object = compareTo.GetValue(item, Nothing)
                        Select Case col.Comparison
                            Case Comparison.Equals
                                If Not Object.Equals(val, col.ParameterValue) Then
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
