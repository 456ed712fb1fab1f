' Typed SubSonic list of CybeLio_DocRelNecessidades records, whose Filter method trims the
' already-loaded items in memory against the list's stored where clauses.
Option Strict Off
Option Explicit On
Imports System
Imports SubSonic.Schema
Imports SubSonic.DataService
Imports SubSonic.SqlQuery
Imports SubSonic
Imports System.Linq
Imports System.Xml.Serialization
Imports System.Collections.Generic
Imports System.ComponentModel.DataAnnotations
Imports System.ServiceModel.Activation

Namespace DALIMAGENS

  '''<summary>
  ''' Strongly-typed collection for the CybeLio_DocRelNecessidades class.
  '''</summary>
  <Serializable()>
  Public Class CybeLio_DocRelNecessidadesCollection
    Inherits ActiveList(Of CybeLio_DocRelNecessidades, CybeLio_DocRelNecessidadesCollection)

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Walks the list backwards so that Remove does not shift the items still to be visited. An
    ''' item is dropped at its first Equals clause whose property value differs under Object.Equals;
    ''' clauses with other comparison kinds never remove anything.
    ''' </summary>
    Public Function Filter() As CybeLio_DocRelNecessidadesCollection
      For i As Integer = Me.Count - 1 To 0 Step -1
        Dim item As CybeLio_DocRelNecessidades = Me(i)
        For Each col As SubSonic.Where In wheres
          If item.GetType().GetProperty(col.ColumnName).CanRead Then
            Dim val As Object = item.GetType().GetProperty(col.ColumnName).GetValue(item, Nothing)
            Select Case col.Comparison
              Case SubSonic.Comparison.Equals
                If Object.Equals(val, col.ParameterValue) Then
                  'include
                Else
                  Me.Remove(item)
                  Exit For
                End If
            End Select
          End If
        Next
      Next
      Return Me
    End Function

  End Class

End Namespace
