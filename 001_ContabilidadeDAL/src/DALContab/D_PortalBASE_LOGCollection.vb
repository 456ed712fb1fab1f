' Holds a list of D_PortalBASE_LOG records through SubSonic's ActiveList and can trim it in memory
' against the list's own where conditions. Filter walks the items from last to first and compares
' each item's property of the same name with every equality condition, removing items that differ.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports System.Reflection
Imports SubSonic

Namespace DALContab
#Region "D_PortalBASE_LOG"
''' <summary>
''' Strongly-typed collection for the D_PortalBASE_LOG class.
''' </summary>
<Serializable()> _
Public Class D_PortalBASE_LOGCollection
    Inherits ActiveList(Of D_PortalBASE_LOG, D_PortalBASE_LOGCollection)
    Public Sub New()
    End Sub


    Public Function Filter() As D_PortalBASE_LOGCollection
        ' Walking backwards keeps the indexes of items not yet visited valid while Remove shrinks
        ' the list.
        Dim i As Integer = Me.Count - 1
        Do While i >= 0
            Dim item As D_PortalBASE_LOG = Me(i)

            For Each colValue As SubSonic.Where In Me.wheres

                Dim remove As Boolean = False
                Dim pi As PropertyInfo = item.GetType().GetProperty(colValue.ColumnName)
                If pi.CanRead Then
                    Dim val As Object = pi.GetValue(item, Nothing)
                    ' Only Comparison.Equals is evaluated; any other comparison leaves the item in
                    ' place.
                    Select Case colValue.Comparison

                        Case Comparison.Equals
                            If Not Object.Equals(val, colValue.ParameterValue) Then
                                remove = True
                            End If

                    End Select

                End If

                If remove Then
                    Me.Remove(item)
                    ' One failed condition is enough to drop the item, so the remaining conditions
                    ' are skipped.
                    Exit For
                End If
            Next
            i -= 1
        Loop

        ' Returns this same collection, now reduced, so calls can be chained.
        Return Me
    End Function
End Class
#End Region

End Namespace
