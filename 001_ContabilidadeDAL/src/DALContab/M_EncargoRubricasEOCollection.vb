' Provides a strongly typed SubSonic list of M_EncargoRubricasEO records with an in-memory Filter.
' The filter removes, in place, each item that fails any Equals criterion held by the base list,
' and returns the same list instance. Criteria are matched to item properties by reflection. The
' list is walked from its end so that removals do not disturb the indexes still to be visited.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Web
Imports System.Data
Imports System.Reflection
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.DataService
Imports SubSonic.SqlGeneration.Schema
Imports System.Xml.Serialization

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the M_EncargoRubricasEO class.
''' </summary>
<Serializable> _
Public Class M_EncargoRubricasEOCollection
    Inherits ActiveList(Of M_EncargoRubricasEO, M_EncargoRubricasEOCollection)
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Filters an existing collection based on the set criteria. This is an in-memory filter
    ''' </summary>
    ''' <returns>M_EncargoRubricasEOCollection</returns>
    Function Filter() As M_EncargoRubricasEOCollection
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_EncargoRubricasEO = Me(i)
            For Each Where As Where In Me.wheres
                Dim remove As Boolean = False
                Dim pi As PropertyInfo = item.GetType().GetProperty(Where.ColumnName)
                If pi.CanRead Then
                    Dim propertyValue As Object = pi.GetValue(item, Nothing)
                    Select Case Where.Comparison
                        Case Comparison.Equals
                            ' Object.Equals also compares types, so a boxed Integer never equals a
                            ' Long parameter with the same number.
                            If Not Object.Equals(propertyValue, Where.ParameterValue) Then
                                remove = True
                            End If
                    End Select
                End If
                If remove Then
                    Me.Remove(item)
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function


End Class
End Namespace
