' Pairs a contract-object key with its description and offers a lookup by key.
Namespace DALDTOs
Public Class DTOObjectoContrato
    Public Pk_ObjectoContrato As Integer
    Public Property Descricao As String

    Public Sub New(Pk_ObjectoContrato As Integer, Descricao As String)
        Me.Pk_ObjectoContrato = Pk_ObjectoContrato
        Me.Descricao = Descricao
    End Sub

    ''' <summary>
    ''' Builds a key-to-object map. When keys repeat, the first object in list order is kept and
    ''' later ones are skipped instead of throwing.
    ''' </summary>
    Public Shared Function ToDictionaryId(Lista As List(Of DTOObjectoContrato)) As Dictionary(Of Integer, DTOObjectoContrato)
        Dim dic As New Dictionary(Of Integer, DTOObjectoContrato)
        For Each obj In Lista
            If dic.ContainsKey(obj.Pk_ObjectoContrato) = False Then
                dic.Add(obj.Pk_ObjectoContrato, obj)
            End If
        Next
        Return dic
    End Function
End Class
End Namespace
