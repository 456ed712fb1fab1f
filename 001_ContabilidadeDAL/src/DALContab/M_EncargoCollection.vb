Imports System
Imports System.Data
Imports System.Reflection
Imports SubSonic
Imports SubSonic.Schema
Imports SubSonic.DataService
Imports SubSonic.SqlGeneration.Schema

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the M_Encargo class.
''' </summary>
<Serializable()> _
Public Class M_EncargoCollection
    Inherits ActiveList(Of M_Encargo, M_EncargoCollection)
    ''' <summary>
    ''' Removes in place every item that fails any Equals condition in wheres, then returns this
    ''' same collection. Other comparison types never remove anything. Each ColumnName must be a
    ''' readable public property name of M_Encargo.
    ''' </summary>
    Public Function Filter() As M_EncargoCollection
        ' Walking backwards lets Remove shift only the items already checked.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As M_Encargo = Me(i)
            For Each where As SubSonic.Where In wheres
                Dim removeItem As Boolean = False
                Dim p As PropertyInfo = item.GetType().GetProperty(where.ColumnName)

                If p.CanRead Then
                    Dim itemValue As Object = p.GetValue(item, Nothing)
                    Select Case where.Comparison
                        Case SubSonic.Comparison.Equals
                            ' Equals on boxed values needs the same type as well as the same
                            ' value: an Integer 5 against a Long 5 does not match, so that item is
                            ' removed. A property value of Nothing matches only a Nothing parameter.
                            If Not Object.Equals(itemValue, where.ParameterValue) Then
                                removeItem = True
                            End If
                    End Select
                End If
                If removeItem Then
                    Me.Remove(item)
                    ' The item is already gone, so the remaining conditions are not checked.
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class
End Namespace
