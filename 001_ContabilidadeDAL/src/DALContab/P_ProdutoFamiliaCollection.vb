' Typed SubSonic list of P_ProdutoFamilia records. Filter narrows the list in memory: it removes
' items whose property value differs from an Equals clause in wheres, then returns the same list.
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Collections.Generic
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Linq


Namespace DALContab
    ''' <summary>
    ''' Strongly-typed collection for the P_ProdutoFamilia class.
    ''' </summary>
    <Serializable()> _
    Public Class P_ProdutoFamiliaCollection
        Inherits ActiveList(Of P_ProdutoFamilia, P_ProdutoFamiliaCollection)
        Public Sub New()
        End Sub
        Public Function Filter() As P_ProdutoFamiliaCollection
            ' Walks backward, so Remove does not shift items that have not been checked yet.
            For i = Me.Count - 1 To 0 Step -1
                Dim item As P_ProdutoFamilia = Me(i)
                For Each whereClause As Where In wheres
                    Dim removeItem As Boolean = False
                    Dim p As Reflection.PropertyInfo = item.GetType().GetProperty(whereClause.ColumnName)
                    If p.CanRead Then
                        Dim val = p.GetValue(item, Nothing)
                        Dim comp = whereClause.Comparison
                        ' Only Equals clauses can remove an item. A single mismatch removes it and
                        ' ends the clause loop.
                        If [Enum].Equals(comp, Comparison.Equals) AndAlso Not Object.Equals(val, whereClause.ParameterValue) Then
                            removeItem = True
                        End If
                    End If
                    If removeItem Then
                        Me.Remove(item)
                        Exit For
                    End If
                Next
            Next
            Return Me
        End Function
    End Class
End Namespace
