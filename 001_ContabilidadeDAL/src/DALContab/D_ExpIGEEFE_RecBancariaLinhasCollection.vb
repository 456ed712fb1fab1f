' Gives D_ExpIGEEFE_RecBancariaLinhas records a list type whose Filter method narrows the loaded
' list in memory. It keeps only items whose properties equal the values in the list's Equals where
' clauses, using the same reflection and backward-removal steps as the list in
' D_ExpIGEEFE_RecBancaria.vb.
Imports System
Imports System.Data
Imports SubSonic
Imports System.Data.SqlClient
Imports System.Collections.Generic

Namespace DALContab
<Serializable()> _
Public Class D_ExpIGEEFE_RecBancariaLinhasCollection
    Inherits ActiveList(Of D_ExpIGEEFE_RecBancariaLinhas, D_ExpIGEEFE_RecBancariaLinhasCollection)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Removes items in place and returns the same list; a clause whose comparison is not Equals
    ''' never removes an item.
    ''' </summary>
    Public Function Filter() As D_ExpIGEEFE_RecBancariaLinhasCollection
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim o As D_ExpIGEEFE_RecBancariaLinhas = Me(i)
            For Each w As SubSonic.Where In Me.wheres
                Dim shouldRemove As Boolean = False
                Dim pi As System.Reflection.PropertyInfo = o.GetType().GetProperty(w.ColumnName)
                If pi.CanRead Then
                    Dim val As Object = pi.GetValue(o, Nothing)
                    Select Case w.Comparison
                        Case SubSonic.Comparison.Equals
                            If Not Object.Equals(val, w.ParameterValue) Then
                                shouldRemove = True
                            End If
                    End Select
                End If
                If shouldRemove Then
                    Me.Remove(o)
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class
End Namespace
