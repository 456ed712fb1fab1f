' Provides the typed list for D_EmailEnviado records, whose Filter prunes already loaded items in
' memory. It walks the list backwards so removals do not disturb the indexes still ahead. It drops
' any item whose property, named by a where condition, fails an equality test. It then returns the
' same list instance.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Linq
Imports System.Reflection
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities

Namespace DALContab
    ''' <summary>
    ''' Strongly-typed collection for the D_EmailEnviado class.
    ''' </summary>
    <Serializable()>
    Public Class D_EmailEnviadoCollection
        Inherits ActiveList(Of D_EmailEnviado, D_EmailEnviadoCollection)
        Public Sub New()
        End Sub
        Public Function Filter() As D_EmailEnviadoCollection
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As D_EmailEnviado = Me(i)
                For Each test As Where In wheres
                    Dim removeItem As Boolean = False
                    Dim compare As Object
                    ' Each condition's ColumnName is resolved as a property of D_EmailEnviado by
                    ' reflection.
                    Dim prop As PropertyInfo = item.GetType().GetProperty(test.ColumnName)
                    If prop.CanRead Then
                        compare = prop.GetValue(item, Nothing)
                        Select Case test.Comparison
                            ' Only Equals comparisons can remove an item; other comparison kinds
                            ' keep it.
                            Case Comparison.Equals
                                If Not Object.Equals(compare, test.ParameterValue) Then removeItem = True
                        End Select
                    End If
                    If removeItem Then
                        Me.Remove(item)
                        ' Once an item is removed, its remaining conditions are not tested.
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function
    End Class
End Namespace
