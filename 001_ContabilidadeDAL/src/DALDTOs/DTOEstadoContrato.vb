' Holds a contract state as an id and a description, and turns a list of states into a lookup
' keyed by that id.
Namespace DALDTOs
Public Class DTOEstadoContrato
    Public Pk_EstadoContrato As Integer
    Public Property Descricao() As String


    Public Sub New(Pk_EstadoContrato As Integer, Descricao As String)
        Me.Pk_EstadoContrato = Pk_EstadoContrato
        Me.Descricao = Descricao
    End Sub

    ''' <summary>
    ''' Keeps the first item for each id and skips later duplicates. For ids 1, 2, 1 the result has
    ''' two entries, and key 1 holds the first item. An empty list gives an empty dictionary.
    ''' </summary>
    Public Shared Function ToDictionaryId(Lista As List(Of DTOEstadoContrato)) As Dictionary(Of Integer, DTOEstadoContrato)
        Dim dic As New Dictionary(Of Integer, DTOEstadoContrato)
        For Each item As DTOEstadoContrato In Lista
            If dic.ContainsKey(item.Pk_EstadoContrato) = False Then
                dic.Add(item.Pk_EstadoContrato, item)
            End If
        Next
        Return dic
    End Function
End Class
End Namespace
