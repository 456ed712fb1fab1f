' Typed SubSonic ActiveList of M_LancamentoPOCDadosExtra_2023 items whose Filter prunes loaded
' items in memory against the list's where clauses, changing and returning this same list.
Imports System
Imports System.Data
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.DataProviders
Imports SubSonic.Utilities
Imports System.Collections.Generic
Namespace DALContab
<Serializable>
Public Class M_LancamentoPOCDadosExtra_2023Collection
	Inherits ActiveList(Of M_LancamentoPOCDadosExtra_2023, M_LancamentoPOCDadosExtra_2023Collection)

#Region ".ctors"

    Public Sub New()
    End Sub

#End Region

#Region "Built-in Filter"

#End Region

#Region "Enhanced Filter"

    Public Function Filter() As M_LancamentoPOCDadosExtra_2023Collection

        ' Walking from the last index down means Remove only shifts items already checked, so no
        ' entry is skipped.
        For x As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_LancamentoPOCDadosExtra_2023 = Me(x)
            For Each wc As Where In Me.wheres
                Dim remove As Boolean = False
                Dim c As Reflection.PropertyInfo = item.GetType.GetProperty(wc.ColumnName)
                If c.CanRead Then
                    Dim v As Object = c.GetValue(item, Nothing)
                    ' Only Equals clauses can remove an item; any other comparison leaves it in
                    ' place.
                    Select Case wc.Comparison
                        Case SubSonic.Comparison.Equals
                            ' Object.Equals also needs matching boxed types, so an Integer 5 does
                            ' not equal a Long 5.
                            If Object.Equals(v, wc.ParameterValue) Then
                            Else
                                remove = True
                            End If
                    End Select
                End If
                If remove Then
                    Me.Remove(item)
                    ' A removed item needs no further clauses checked.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

#End Region

End Class
End Namespace
