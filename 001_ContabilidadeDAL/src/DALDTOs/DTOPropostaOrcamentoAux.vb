' Holds one auxiliary proposal row: keys, year, grouping codes, an OLINHA line, an installation
' code and a month count, all set by the constructor.
Namespace DALDTOs
Public Class DTOPropostaOrcamentoAux
    Public Property Pk_PropOrcamAux As Integer
    Public Property Pk_PropOrcamValoresAux As Integer
    Public Property Ano As Integer
    Public Property Grupo As String
    Public Property Atividade As String
    Public Property FF As String
    Public Property PropostaAux As JS_ControloOrcamentalAux.OLINHA
    Public Property CodInstalacao As String
    Public Property NumMeses As Integer

    ''' <summary>
    ''' The argument order (FF, Ativ, Grupo) differs from the property order, and Ativ fills
    ''' Atividade. Positional callers must follow this signature.
    ''' </summary>
    Sub New(Pk_PropOrcamAux As Integer, Pk_PropOrcamValoresAux As Integer, Ano As Integer, FF As String, Ativ As String, Grupo As String, PropostaAux As JS_ControloOrcamentalAux.OLINHA, CodInstalacao As String, NumMeses As Integer)
        ' Me. is needed because the parameters share their names with the properties, since VB
        ' ignores case.
        Me.Pk_PropOrcamAux = Pk_PropOrcamAux
        Me.Pk_PropOrcamValoresAux = Pk_PropOrcamValoresAux
        Me.Ano = Ano
        Me.PropostaAux = PropostaAux
        Me.FF = FF
        Me.Atividade = Ativ
        Me.Grupo = Grupo
        Me.CodInstalacao = CodInstalacao
        Me.NumMeses = NumMeses
    End Sub
End Class
End Namespace
