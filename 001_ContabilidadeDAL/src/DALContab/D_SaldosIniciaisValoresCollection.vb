' Gives D_SaldosIniciaisValores records a SubSonic list type whose Filter removes loaded items in
' place. An item is removed when it fails an Equals condition from the list's wheres, and other
' comparison kinds have no effect.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports SubSonic
Imports SubSonic.Utilities
Imports System.Collections.Generic
Imports System.Xml.Serialization

Namespace DALContab

    ''' <summary>
    ''' Classe que representa uma coleção de registros da tabela D_SaldosIniciaisValores
    ''' </summary>
    <Serializable()>
    Public Class D_SaldosIniciaisValoresCollection
        Inherits ActiveList(Of D_SaldosIniciaisValores, D_SaldosIniciaisValoresCollection)

#Region "Métodos de Filtro"
        ''' <summary>
        ''' Remove da coleção os itens que não satisfazem os filtros de igualdade definidos.
        ''' </summary>
        Public Function Filter() As D_SaldosIniciaisValoresCollection

            ' Indexes run downward so each removal only affects positions already visited.
            For i As Integer = Me.Count - 1 To 0 Step -1
                Dim item As D_SaldosIniciaisValores = Me(i)

                For Each col As SubSonic.Where In Me.wheres
                    Dim remove As Boolean = False
                    Dim p As System.Reflection.PropertyInfo = item.[GetType]().GetProperty(col.ColumnName)
                    If p.CanRead Then
                        Dim colValue As Object = p.GetValue(item, Nothing)
                        Select Case col.Comparison

                            Case SubSonic.Comparison.Equals
                                ' The property named by the condition's column is read and
                                ' compared with Object.Equals, so type and value must both agree;
                                ' for example, Integer 5 matches Integer 5.
                                If Not Object.Equals(colValue, col.ParameterValue) Then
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
#End Region

    End Class

End Namespace
