' Keeps a typed list of M_LancTipoReceitasSIGE records and trims it in place against the list's
' stored where conditions, reading each record's property values by reflection.
Imports System
Imports System.Web
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Collections.Generic

Namespace DALContab
    <Serializable()> _
    Public Class M_LancTipoReceitasSIGECollection
        Inherits ActiveList(Of M_LancTipoReceitasSIGE, M_LancTipoReceitasSIGECollection)


#Region "AZUL"

        Public Function Filter() As M_LancTipoReceitasSIGECollection
            ' Walks backwards so that removing a record does not shift the records still to be
            ' visited.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim rec As M_LancTipoReceitasSIGE = Me(i)
                For Each wh As Where In wheres
                    Dim found As Boolean = False
                    Dim col As System.Reflection.PropertyInfo = rec.GetType().GetProperty(wh.ColumnName)
                    If col.CanRead Then
                        Dim val As Object = col.GetValue(rec, Nothing)
                        Select Case wh.Comparison
                            Case Comparison.Equals
                                ' Only Equals conditions are checked, and a mismatch on any one of
                                ' them removes the record.
                                If Object.Equals(val, wh.ParameterValue) = False Then found = True
                        End Select
                    End If
                    If found Then
                        Me.Remove(rec)
                        Exit For
                    End If
                Next
            Next
            ' Returns this same list, now filtered, so calls can be chained.
            Return Me
        End Function
#End Region

    End Class

End Namespace
