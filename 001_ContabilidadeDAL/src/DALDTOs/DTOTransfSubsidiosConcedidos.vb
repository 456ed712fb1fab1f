' Holds one row of text fields, four Despesas amounts and DevolucaoSubsidiosExercicio as Double,
' all set by position in the constructor and still settable afterwards. TemValores lets a caller
' tell whether the row carries any nonzero amount.
Imports ContabilidadeDAL.DAL
Namespace DALDTOs
    Public Class DTOTransfSubsidiosConcedidos

        Public Property TipoDespesa As String
        Public Property DisposicoesLegais As String
        Public Property Finalidade As String
        Public Property EntidadeBenef As String
        Public Property DespesasOrcamentadas As Double
        Public Property DespesasAutorizadas As Double
        Public Property DespesasPagas As Double
        Public Property DespesasAutorizadasNaoPagas As Double
        Public Property DevolucaoSubsidiosExercicio As Double
        Public Property Observacoes As String
        Public Property NIF As String
        Public Property Rubrica As String


        ''' <summary>
        ''' Amounts are stored exactly as passed, with no rounding and no cross-check between them.
        ''' All five are Double, so two swapped arguments compile silently.
        ''' </summary>
        Public Sub New(TipoDespesa As String, DisposicoesLegais As String, Finalidade As String, EntidadeBenef As String,
                       DespesasOrcamentadas As Double, DespesasAutorizadas As Double, DespesasPagas As Double, DespesasAutorizadasNaoPagas As Double, DevolucaoSubsidiosExercicio As Double,
                       Observacoes As String, NIF As String, Rubrica As String)

            Me.TipoDespesa = TipoDespesa
            Me.DisposicoesLegais = DisposicoesLegais
            Me.Finalidade = Finalidade
            Me.EntidadeBenef = EntidadeBenef
            Me.DespesasOrcamentadas = DespesasOrcamentadas
            Me.DespesasAutorizadas = DespesasAutorizadas
            Me.DespesasPagas = DespesasPagas
            Me.DespesasAutorizadasNaoPagas = DespesasAutorizadasNaoPagas
            Me.DevolucaoSubsidiosExercicio = DevolucaoSubsidiosExercicio
            Me.Observacoes = Observacoes
            Me.NIF = NIF

            Me.Rubrica = Rubrica
        End Sub

        ''' <summary>
        ''' Returns True when any of the five amounts is not exactly zero. For example, all Despesas
        ''' at 0 and DevolucaoSubsidiosExercicio at 3 gives True, while five zeros give False.
        ''' </summary>
        Function TemValores() As Boolean
            Return Not (Me.DespesasOrcamentadas = 0 AndAlso Me.DespesasAutorizadas = 0 AndAlso Me.DespesasPagas = 0 AndAlso Me.DespesasAutorizadasNaoPagas = 0) OrElse Not (Me.DevolucaoSubsidiosExercicio = 0)
        End Function
    End Class
End Namespace
