' Typed in-memory list of F_Fornecedor records whose Filter applies the inherited where conditions
' to items already loaded, removing in place each item whose reflected property fails an Equals
' condition and returning the same list.
#Region "Imports"
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Collections.Generic
Imports System.Xml.Serialization
Imports SubSonic
Imports SubSonic.Utilities
#End Region

Namespace DALContab
    '''<summary>
    ''' A class which represents the F_Fornecedor table in the SubSonicProviderContabilidade Database.
    '''</summary>
    <Serializable()> _
    Public Class F_FornecedorCollection
        Inherits ActiveList(Of F_Fornecedor, F_FornecedorCollection)
        Public Sub New()
        End Sub
        Public Overloads Function Filter() As F_FornecedorCollection
            ' Runs backward so that removals do not skip items. A ColumnName with no matching
            ' property makes the CanRead call raise.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As F_Fornecedor = Me(i)
                For Each w As Where In wheres
                    Dim compare As Boolean = False
                    Dim pi As System.Reflection.PropertyInfo = item.GetType().GetProperty(w.ColumnName)
                    If pi.CanRead Then
                        Dim val As Object = pi.GetValue(item, Nothing)
                        Select Case w.Comparison
                            Case SubSonic.Comparison.Equals
                                ' Only Equals is tested. The parameter must box to the property's
                                ' own type, or Object.Equals fails and the item is dropped.
                                If Not Object.Equals(val, w.ParameterValue) Then
                                    compare = True
                                End If
                        End Select
                    End If
                    If compare Then
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function
    End Class
End Namespace
