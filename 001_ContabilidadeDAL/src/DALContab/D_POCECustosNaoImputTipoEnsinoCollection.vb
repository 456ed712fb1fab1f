' Typed ActiveList of D_POCECustosNaoImputTipoEnsino records whose Filter method prunes the loaded
' items in memory against the list's Where conditions, matching each condition's column name to a
' record property by reflection.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the D_POCECustosNaoImputTipoEnsino class.
''' </summary>
<Serializable()> _
Public Class D_POCECustosNaoImputTipoEnsinoCollection
    Inherits ActiveList(Of D_POCECustosNaoImputTipoEnsino, D_POCECustosNaoImputTipoEnsinoCollection)
    Public Function Filter() As D_POCECustosNaoImputTipoEnsinoCollection
        ' Walks from the end so that removing the current item does not shift the indexes still to
        ' be visited.
        For i As Integer = Count - 1 To 0 Step -1
            Dim record As D_POCECustosNaoImputTipoEnsino = Me(i)
            For Each condition As Where In wheres
                Dim shouldRemove As Boolean = False

                Dim prop = record.GetType().GetProperty(condition.ColumnName)
                If prop.CanRead Then
                    Dim val = prop.GetValue(record, Nothing)
                    ' Only Equals comparisons can remove a record; any other comparison leaves it
                    ' in place.
                    Select Case condition.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(val, condition.ParameterValue) Then
                                shouldRemove = True
                            End If
                    End Select
                End If
                If shouldRemove Then
                    Remove(record)
                    ' The record is already gone, so the remaining conditions are not checked
                    ' against it.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class


End Namespace
