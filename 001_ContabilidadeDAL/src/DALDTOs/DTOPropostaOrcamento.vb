' Wraps one OLINHA proposal with its keys and year, and decides through a service call whether the
' proposal counts as having no value.
Namespace DALDTOs
Public Class DTOPropostaOrcamento
    Public Property Proposta As JS_ControloOrcamental.OLINHA
    Public Property Fk_orcamento As Integer
    Public Property Pk_PropostaOrcamValor As Integer
    Public Property Ano As Integer
    Public Sub New(Pk As Integer, Fk_Orcamento As Integer, Ano As Integer, Proposta As JS_ControloOrcamental.OLINHA)
        ' Me. is needed because VB is case-insensitive, so parameters such as Fk_Orcamento hide
        ' the same-named properties.
        Me.Pk_PropostaOrcamValor = Pk
        Me.Fk_orcamento = Fk_Orcamento
        Me.Proposta = Proposta
        Me.Ano = Ano
    End Sub
    Dim SemValor As Boolean
    Function GetValorParaNulosPropostaOrcamento() As Double
        Dim ServicoOrcamento As New DAL.OrcamentoService
        Return ServicoOrcamento.GetValorParaNulosPropostaOrcamento()
    End Function

    ''' <summary>
    ''' Returns True when DSP_REG is Nothing, or when it equals the value returned by the service.
    ''' Proposta must be set beforehand, and each call creates a new OrcamentoService.
    ''' </summary>
    Function MostrarSemValor() As Boolean
        If Proposta.DSP_REG IsNot Nothing Then
            Return Proposta.DSP_REG = GetValorParaNulosPropostaOrcamento()
        Else
            Return True
        End If
    End Function

End Class
End Namespace
