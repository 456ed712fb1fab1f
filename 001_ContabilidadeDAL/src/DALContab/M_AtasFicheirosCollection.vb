' Declares the list type for M_AtasFicheiros records, a SubSonic ActiveList with a Filter method
' that removes loaded entries in memory. Filter reads each entry's properties through reflection,
' applies the collection's Equals conditions, and returns the same collection.
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Xml.Serialization
Imports System.Web

Namespace DALContab

    ''' <summary>
    ''' A strongly-typed collection of M_AtasFicheiros instances.
    ''' </summary> 
    <Serializable()> _
    Public Class M_AtasFicheirosCollection
        Inherits ActiveList(Of M_AtasFicheiros, M_AtasFicheirosCollection)

#Region "CUSTOM FILTER"

        ''' <summary>
        ''' Walks backward so removals do not shift items not yet visited. An entry is dropped when
        ''' any Equals condition's value differs under Object.Equals, so parameter and property
        ''' types must match.
        ''' </summary>
        Public Function Filter() As M_AtasFicheirosCollection
            Dim i As Integer = MyBase.Count - 1
            Do While i >= 0
                Dim entry As M_AtasFicheiros = MyBase.Item(i)

                For Each whereItem As Where In Me.wheres
                    Dim shouldRemove As Boolean = False
                    Dim propInfo As System.Reflection.PropertyInfo = entry.GetType().GetProperty(whereItem.ColumnName)
                    If propInfo.CanRead Then
                        Dim val As Object = propInfo.GetValue(entry, Nothing)
                        Select Case whereItem.Comparison
                            Case Comparison.Equals
                                If Not Object.Equals(val, whereItem.ParameterValue) Then
                                    shouldRemove = True
                                End If
                        End Select
                    End If
                    If shouldRemove Then
                        MyBase.Remove(entry)
                        Exit For
                    End If

                Next
                i -= 1
            Loop
            Return Me
        End Function
#End Region


    End Class

End Namespace
