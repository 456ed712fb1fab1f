Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities
Imports ContabilidadeDAL.DALContab

Namespace DALContab
    ''' <summary>
    ''' Strongly-typed collection for the M_CompromissosInventarioValores class.
    ''' </summary>
    <Serializable()> Public Class M_CompromissosInventarioValoresCollection
        Inherits ActiveList(Of M_CompromissosInventarioValores, M_CompromissosInventarioValoresCollection)
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Removes, in place, every item that fails any Equals condition in wheres and returns this
        ''' same collection. Conditions with other comparisons never remove an item.
        ''' </summary>
        Public Function Filter() As M_CompromissosInventarioValoresCollection
            ' Walks backwards so that removing an item does not shift the items still to be
            ' visited.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As M_CompromissosInventarioValores = Me(i)
                For Each whereItem As Where In wheres
                    Dim shouldRemove As Boolean = False
                    ' Each ColumnName must be a public property name of the item. If no such
                    ' property exists, aProp is Nothing and the next line throws.
                    Dim aProp As System.Reflection.PropertyInfo = item.GetType.GetProperty(whereItem.ColumnName)

                    If aProp.CanRead Then
                        Dim val As Object = aProp.GetValue(item, Nothing)
                        Select Case whereItem.Comparison
                            Case Comparison.Equals
                                ' Equals compares type as well as value, so an Integer property
                                ' holding 5 does not equal a Long 5, and the item is removed. A
                                ' property whose value is Nothing equals only a Nothing parameter.
                                If Not Object.Equals(val, whereItem.ParameterValue) Then
                                    shouldRemove = True
                                End If
                        End Select
                    End If

                    If shouldRemove Then
                        Me.Remove(item)
                        ' One failing condition is enough to remove the item, so its remaining
                        ' conditions are skipped.
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function


    End Class

End Namespace
