Namespace DALDTOs
''' <summary>
''' Links a product issue record to its recipient and to the account or action it is charged to.
''' </summary>
Public Class DTODadosEconomato

    ''' <summary>
    ''' Identificador do registo de saída de produto
    ''' </summary>
    Public Property PkSaidaProduto As Integer

    ''' <summary>
    ''' Identificador da entidade relacionada com o destinatário
    ''' </summary>
    Public Property FkDestinatario As Integer

    ''' <summary>
    ''' Nome do destinatário
    ''' </summary>
    Public Property NomeDestinatario As String

    ''' <summary>
    ''' Indica para que contas ou acções se irá lançar.
    ''' </summary>
    Public Property Conta As String

    ''' <summary>
    ''' Identificador da relação associada ao valor da conta DO
    ''' </summary>
    Public Property FkRelNecValor As Integer

    ''' <summary>
    ''' Parameters share the property names, so Me. is needed. Without it, each assignment would
    ''' write back to its own parameter and leave the properties at their defaults.
    ''' </summary>
    Public Sub New(ByVal PkSaidaProduto As Integer, ByVal FkDestinatario As Integer, ByVal NomeDestinatario As String, ByVal Conta As String, ByVal FkRelNecValor As Integer)
        Me.PkSaidaProduto = PkSaidaProduto
        Me.FkDestinatario = FkDestinatario
        Me.NomeDestinatario = NomeDestinatario
        Me.Conta = Conta
        Me.FkRelNecValor = FkRelNecValor
    End Sub

    ''' <summary>
    ''' Empty instance with zero keys and "" rather than Nothing, so callers can read Conta and
    ''' NomeDestinatario without null checks.
    ''' </summary>
    Public Shared Function CriaVazio() As DTODadosEconomato
        Return New DTODadosEconomato(0, 0, "", "", 0)
    End Function

End Class
End Namespace
