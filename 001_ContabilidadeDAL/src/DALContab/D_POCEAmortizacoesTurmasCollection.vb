' A typed list of D_POCEAmortizacoesTurmas records. Its Filter method prunes the loaded items in
' place against the base list's where conditions, matching them to properties by name through
' reflection.
Imports System.Data.Common
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities


Namespace DALContab
''' <summary>
''' Strongly-typed collection for the D_POCEAmortizacoesTurmas class.
''' </summary>
<Serializable()> _
Public Class D_POCEAmortizacoesTurmasCollection
    Inherits ActiveList(Of D_POCEAmortizacoesTurmas, D_POCEAmortizacoesTurmasCollection)

#Region "Default Settings"

    Public Function Filter() As D_POCEAmortizacoesTurmasCollection


        ' Walks from the end so that removing an item does not shift the indexes still to visit.
        ' An item is dropped at its first Equals condition whose property value differs; other
        ' comparison kinds never remove an item.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_POCEAmortizacoesTurmas = Me(i)

            For Each w As Where In wheres
                Dim remove As Boolean = False
                Dim prop As System.Reflection.PropertyInfo = item.[GetType]().GetProperty(w.ColumnName)

                If prop.CanRead Then
                    Dim val As Object = prop.GetValue(item, Nothing)

                    Select Case w.Comparison

                        Case Comparison.Equals
                            If Not Object.Equals(val, w.ParameterValue) Then
                                remove = True
                            End If
                            Exit Select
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

#End Region

End Class

End Namespace
