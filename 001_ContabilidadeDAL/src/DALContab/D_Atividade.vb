' Fetches activity records through the controller and can narrow them in memory: the parameterless
' FetchAll returns every row as the typed collection, and the dated overload passes the same rows
' through Filter. Filter removes, in place, each item whose property named by an equality
' condition in wheres differs from that condition's value.
Imports SubSonic
Imports SubSonic.Utilities
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Reflection
Imports System.Xml.Serialization


Namespace DALContab
'''<summary>
''' Controller class for D_Atividade
''' </summary>
<System.ComponentModel.DataObject()> _
Partial Public Class D_AtividadeController
    Inherits DData

    ''' <summary>
    ''' Gets the Atividade collection.
    ''' </summary>
    ''' <returns>An D_AtividadeCollection object.</returns>
    <DataObjectMethodAttribute(DataObjectMethodType.[Select], False)> _
    Public Function FetchAll() As D_AtividadeCollection
        ' The base fetch's result is cast to D_AtividadeCollection, so it must be that type or
        ' DirectCast throws InvalidCastException.
        Dim con As IDataProvider = Me.GetProvider

        Dim oResult As D_AtividadeCollection = DirectCast(MyBase.fetchAllRecords(con, Me.OnSelected), D_AtividadeCollection)
        Return oResult
    End Function


    ''' <summary>
    ''' Fetches all records effective from the providded date
    ''' </summary>
    ''' <returns>Active D_AtividadeCollection object.</returns>
    <DataObjectMethodAttribute(DataObjectMethodType.[Select], False)>
    Public Function FetchAll(ByVal dataActiva As Date) As D_AtividadeCollection
        Dim con As IDataProvider = Me.GetProvider

        Dim oResult As D_AtividadeCollection = DirectCast(MyBase.fetchAllRecords(con, Me.OnSelected), D_AtividadeCollection)
        Return oResult.Filter()
    End Function


End Class

'''<summary>
''' Strongly-typed collection for the D_Atividade class.
''' </summary>
<Serializable()> _
Public Class D_AtividadeCollection
    Inherits ActiveList(Of D_Atividade, D_AtividadeCollection)

    Public Function Filter() As D_AtividadeCollection
        ' Iterating backward keeps the indices still to be visited valid as items are removed.
        For index As Integer = Me.Count - 1 To 0 Step -1
            Dim item As D_Atividade = Me(index)

            For Each w As Where In wheres
                Dim remove As Boolean = False
                Dim prop As PropertyInfo = item.GetType().GetProperty(w.ColumnName)

                If prop.CanRead Then
                    Dim val As Object = prop.GetValue(item, Nothing)

                    Select Case w.Comparison
                        Case Comparison.Equals
                            ' Non-Equals comparisons never remove anything.
                            If Not Object.Equals(val, w.ParameterValue) Then remove = True
                    End Select
                End If

                If remove Then
                    MyBase.Remove(item)
                    Exit For
                End If
            Next
        Next
        Return Me
    End Function

End Class

End Namespace
