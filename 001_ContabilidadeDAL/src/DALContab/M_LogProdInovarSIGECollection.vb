' Provides a typed SubSonic collection of M_LogProdInovarSIGE records. Its Filter removes, in
' place, any loaded item whose property, found by reflection from a where clause's column name,
' fails an Equals comparison.
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.Utilities

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the M_LogProdInovarSIGE class.
''' </summary>
<Serializable()> _
Public Class M_LogProdInovarSIGECollection
    Inherits ActiveList(Of M_LogProdInovarSIGE, M_LogProdInovarSIGECollection)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Scans from the end so removals do not shift items still unchecked. It stops checking an item
    ''' at its first failing clause and returns the same, now smaller, collection.
    ''' </summary>
    Public Function Filter() As M_LogProdInovarSIGECollection


        Dim max As Integer = Me.Count

        For i As Integer = max - 1 To 0 Step -1

            Dim l_M_LogProdInovarSIGE As M_LogProdInovarSIGE = Me(i)

            For Each [where] As SubSonic.Where In Me.wheres
                Dim remove As Boolean = False
                Dim propInfo As System.Reflection.PropertyInfo = l_M_LogProdInovarSIGE.GetType().GetProperty([where].ColumnName)
                If propInfo.CanRead Then
                    Dim columnValue As Object = propInfo.GetValue(l_M_LogProdInovarSIGE, Nothing)
                    Select Case [where].Comparison
                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(columnValue, [where].ParameterValue) Then remove = True
                            Exit Select
                    End Select
                End If
                If remove Then
                    Me.Remove(l_M_LogProdInovarSIGE)
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class

End Namespace
