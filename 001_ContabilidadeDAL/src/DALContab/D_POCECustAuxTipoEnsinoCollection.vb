' Holds a typed list of D_POCECustAuxTipoEnsino records on SubSonic's ActiveList and filters it in
' memory against the list's Where conditions. Each condition's column is read from the item by
' reflection, and only Equals comparisons can remove an item.
Option Strict Off
Option Explicit On


Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Linq
Imports SubSonic

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the D_POCECustAuxTipoEnsino class.
''' </summary>
<Serializable()> _
Public Class D_POCECustAuxTipoEnsinoCollection
    Inherits ActiveList(Of D_POCECustAuxTipoEnsino, D_POCECustAuxTipoEnsinoCollection)
    
    Public Function Filter() As D_POCECustAuxTipoEnsinoCollection
        ' Walking backwards means removing an item never shifts the indexes still to visit.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_POCECustAuxTipoEnsino = Me(i)
            For Each wh As Where In wheres
                Dim shouldDelete As Boolean = False
                Dim aProp As Reflection.PropertyInfo = item.GetType().GetProperty(wh.ColumnName)

                If aProp.CanRead Then
                    Dim testVal As Object = aProp.GetValue(item, Nothing)
                    Select Case wh.Comparison
                        Case Comparison.Equals
                            ' Object.Equals accepts Nothing on either side, so Nothing compared
                            ' with Nothing keeps the item.
                            If Not Object.Equals(testVal, wh.ParameterValue) Then
                                shouldDelete = True
                            End If
                    End Select
                End If
                If shouldDelete Then
                    Me.Remove(item)
                    ' Once removed, the item needs no further conditions checked.
                    Exit For
                End If
            Next
        Next
        ' Returns this same instance, changed in place, so calls can chain.
        Return Me
    End Function

End Class

End Namespace
