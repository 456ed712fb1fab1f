' Typed SubSonic ActiveList of M_LancamentoPOCDadosExtra_2025 records whose Filter prunes the
' loaded items in memory against the conditions in wheres, changing and returning this same list.
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.DataProviders
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Collections.Generic
Imports System.Reflection
Imports System.Xml.Serialization
Imports System.Linq

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the M_LancamentoPOCDadosExtra_2025 class.
''' </summary>
<Serializable()> _
Public Class M_LancamentoPOCDadosExtra_2025Collection
    Inherits ActiveList(Of M_LancamentoPOCDadosExtra_2025, M_LancamentoPOCDadosExtra_2025Collection)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Only Equals conditions remove items; conditions with any other comparison kind are ignored.
    ''' </summary>
    Public Function Filter() As M_LancamentoPOCDadosExtra_2025Collection
        Dim i As Integer
        Dim o As M_LancamentoPOCDadosExtra_2025
        ' Walking backwards keeps removals from shifting the indices still to visit.
        For i = Me.Count - 1 To 0 Step -1
            o = Me(i)
            For Each w As SubSonic.Where In wheres
                Dim remove As Boolean = False
                Dim pi As PropertyInfo = o.GetType().GetProperty(w.ColumnName)
                If pi.CanRead Then
                    Dim val As Object = pi.GetValue(o, Nothing)
                    Select Case w.Comparison
                        Case SubSonic.Comparison.Equals
                            ' Runtime types must match, so a boxed Integer 5 against a Long 5
                            ' counts as a mismatch and removes the item.
                            If Not Object.Equals(val, w.ParameterValue) Then
                                remove = True
                            End If
                    End Select
                End If
                If remove Then
                    Me.Remove(o)
                    ' One failed condition is enough to drop the item.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class
End Namespace
