' Holds a list of D_Folio records and adds Filter, which prunes the list in place. It checks each
' record against the inherited wheres conditions, comparing each ParameterValue with the property
' named by ColumnName.
Imports System
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Data
Imports System.Data.Common
Imports System.Collections.Generic


Namespace DALContab

    <Serializable()> _
    Public Class D_FolioCollection
        Inherits ActiveList(Of D_Folio, D_FolioCollection)
        Public Sub New()

        End Sub
        Public Function Filter() As D_FolioCollection
            ' Walks backwards so that removing an item doesn't shift the ones still to be checked.
            ' Only Equals conditions can remove an item; other comparisons are skipped.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As D_Folio = Me(i)
                For Each w As Where In wheres
                    Dim remove As Boolean = False
                    Dim prop As Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                    If prop.CanRead Then
                        Dim val As Object = prop.GetValue(item, Nothing)
                        Select Case w.Comparison
                            Case Comparison.Equals
                                If Not Object.Equals(val, w.ParameterValue) Then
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
