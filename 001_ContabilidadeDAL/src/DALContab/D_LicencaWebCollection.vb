' Defines the list type for D_LicencaWeb records; its Filter narrows an already loaded list in
' memory, dropping each item whose property, found by reflection under a where clause's column
' name, fails an Equals comparison.
Option Strict Off
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab

    '''<summary>
    ''' Controller class for D_LicencaWeb
    ''' </summary>
    <System.Serializable()> _
    Public Class D_LicencaWebCollection
        Inherits ActiveList(Of D_LicencaWeb, D_LicencaWebCollection)
        Public Sub New()

        End Sub
        Public Function Filter() As D_LicencaWebCollection
            ' Iterates backwards so that removing an item does not shift the indexes still to be
            ' checked.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As D_LicencaWeb = Me(i)
                For Each w As SubSonic.Where In Me.wheres
                    Dim remove As Boolean = False
                    Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                    If pi.CanRead Then
                        Dim val As Object = pi.GetValue(item, Nothing)
                        Select Case w.Comparison
                            Case SubSonic.Comparison.Equals
                                ' Only Equals clauses can remove an item. The values are compared
                                ' with Object.Equals, so their types must match as well.
                                If Not Object.Equals(val, w.ParameterValue) Then
                                    remove = True
                                End If
                        End Select
                    End If
                    If remove Then
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next
            ' The same list is returned after it has been filtered in place.
            Return Me
        End Function
    End Class

End Namespace
