' Holds D_ClassificacaoEconomica records in a SubSonic ActiveList and can narrow them in memory
' using the list's wheres criteria. Filter removes non-matching items from this same collection
' and returns it.
Option Strict Off
Option Explicit On

Imports SubSonic
Imports SubSonic.Utilities
Imports System
Imports System.Collections.Generic

Namespace DALContab
''' <summary>
''' Strongly-typed collection for the D_ClassificacaoEconomica class.
''' </summary>
<Serializable()> _
Public Class D_ClassificacaoEconomicaCollection
    Inherits ActiveList(Of D_ClassificacaoEconomica, D_ClassificacaoEconomicaCollection)
    Public Sub New()
    End Sub
	
	  '''<summary>
    '''Filters an existing collection based on the set criteria. This is an in-memory filter
    '''</summary>
    '''<returns>D_ClassificacaoEconomicaCollection</returns>
    Public Function Filter() As D_ClassificacaoEconomicaCollection
        ' Walks backwards so that removing the current item never shifts an index still to be
        ' visited. An item is dropped at the first criterion whose named property differs from the
        ' expected value under Object.Equals; any comparison other than Equals keeps the item.
        For i As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_ClassificacaoEconomica = Me(i)
            For Each wc As Where In wheres
                Dim remove As Boolean = False
				Dim val As System.Reflection.PropertyInfo = item.GetType.GetProperty(wc.ColumnName)
				If val.CanRead Then
                    Dim propertyValue As Object = val.GetValue(item, Nothing)
                    Select Case wc.Comparison
                        Case Comparison.Equals
                            If Not Object.Equals(propertyValue, wc.ParameterValue) Then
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
        Return Me
    End Function

End Class

End Namespace
