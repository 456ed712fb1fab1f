' Holds a contract type's key and description, plus a shared helper that indexes a list of them by
' key.
Namespace DALDTOs

    Public Class DTOTipoContrato
        Property Descricao As String
        ''' <summary>
        ''' A public field rather than a property, unlike Descricao.
        ''' </summary>
        Public Pk_TipoContrato As Integer

        Public Sub New(Pk_TipoContrato As Integer, Descricao As String)
            Me.Pk_TipoContrato = Pk_TipoContrato
            Me.Descricao = Descricao
        End Sub

        ''' <summary>
        ''' Builds a key-to-item lookup in which the first item with a given key wins and later
        ''' duplicates are dropped. For example, keys 3, 5, 3 give two entries, with the first 3
        ''' kept. An empty list gives an empty dictionary, and a Nothing list throws on For Each.
        ''' </summary>
        Public Shared Function ToDictionaryId(Lista As List(Of DTOTipoContrato)) As Dictionary(Of Integer, DTOTipoContrato)
            Dim toReturn As New Dictionary(Of Integer, DTOTipoContrato)
            For Each item As DTOTipoContrato In Lista
                If Not toReturn.ContainsKey(item.Pk_TipoContrato) Then
                    toReturn.Add(item.Pk_TipoContrato, item)
                End If
            Next
            Return toReturn

        End Function
    End Class
End Namespace
