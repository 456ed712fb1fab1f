' Holds a list of D_POCEAbateBensTurmas records and narrows it in memory against the where
' conditions kept by the base list. Filter reads each condition's property by reflection and
' removes any item that fails an Equals test.
Imports System
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.DataService
Imports SubSonic.SqlGenerator
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization

Namespace DALContab

    ''' <summary>
    ''' Strongly-typed collection for the D_POCEAbateBensTurmas class.
    ''' </summary>
    <Serializable()> _
    Public Class D_POCEAbateBensTurmasCollection
        Inherits ActiveList(Of D_POCEAbateBensTurmas, D_POCEAbateBensTurmasCollection)

        Public Function Filter() As D_POCEAbateBensTurmasCollection
            ' Walks backward so that removing an item does not shift the indexes of items still to
            ' be visited.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As D_POCEAbateBensTurmas = Me(i)
                For Each wh As SubSonic.Where In wheres
                    Dim shouldDelete As Boolean = False
                    Dim pi As Reflection.PropertyInfo = item.GetType().GetProperty(wh.ColumnName)

                    If pi.CanRead Then
                        Dim val As Object = pi.GetValue(item, Nothing)
                        ' Only Equals conditions can remove an item; other comparison kinds leave
                        ' it in place.
                        Select Case wh.Comparison
                            Case SubSonic.Comparison.Equals

                                If Not Object.Equals(val, wh.ParameterValue) Then
                                    shouldDelete = True
                                End If
                        End Select
                    End If

                    If shouldDelete Then
                        Me.Remove(item)
                        ' One failed condition is enough, so the remaining conditions are skipped
                        ' for an item already removed.
                        Exit For
                    End If
                Next
            Next
            ' Returns this same instance, now reduced, so calls can be chained.
            Return Me
        End Function

    End Class


End Namespace
