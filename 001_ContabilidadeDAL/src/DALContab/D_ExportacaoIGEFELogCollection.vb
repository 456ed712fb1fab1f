' Supplies the list type for D_ExportacaoIGEFELog records, and its Filter method trims the loaded
' items in memory against the collection's Equals wheres.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Collections.Generic
Imports System.Reflection
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
'''<summary>
''' Strongly-typed collection for the D_ExportacaoIGEFELog class.
'''</summary>
<Serializable()> _
Public Class D_ExportacaoIGEFELogCollection
    Inherits ActiveList(Of D_ExportacaoIGEFELog, D_ExportacaoIGEFELogCollection)

#Region "Contructores"
#End Region

#Region "Métodos Adicionados"

    ''' <summary>
    ''' Keeps only items whose named property equals every Equals where, removing the rest in place
    ''' and returning the same list.
    ''' </summary>
    Public Function Filter() As D_ExportacaoIGEFELogCollection
        Dim count As Integer = Me.Count - 1
        Dim item As D_ExportacaoIGEFELog


        ' Iterating downward keeps removals from shifting items not yet visited.
        For i As Integer = count To 0 Step -1
            item = Me(i)

            ' Loop over the Where's
            For Each w As Where In wheres
                Dim match As Boolean = False

                ' Skip loop if column is not readable
                Dim p As PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                If p.CanRead Then
                    Dim value As Object = p.GetValue(item, Nothing)

                    ' Check the comparison type
                    Select Case w.Comparison
                        Case Comparison.Equals
                            ' An unequal value sets match, which here means the item is removed;
                            ' comparisons other than Equals never remove anything.
                            If Not Object.Equals(value, w.ParameterValue) Then
                                match = True
                            End If
                    End Select

                    If match Then
                        Me.Remove(item)
                        ' The item is already removed, so the remaining wheres are skipped for it.
                        Exit For
                    End If
                End If
            Next
        Next

        Return Me
    End Function

#End Region

End Class

End Namespace
