' Carries one row keyed by PK_OrcamentoLinha: an economic classification key with its text parts,
' four Double amounts, six Double POC totals, and twelve lists of DTOLancamentoContaPOC or
' DTOEncargo records. The single constructor is the only path that fills the object, and it stores
' each argument as given, with no check, sum or calculation. Callers must therefore work out
' totals, percentage and remaining value before building it. The lists are kept by reference, so
' records later added to a list passed in also appear here. lstFkClassifsRelacionadas is the only
' member the constructor leaves unset.
Namespace DALDTOs
Public Class DTOOrcamentoLinha
    ''' <summary>
    ''' Backing fields for the property blocks below; the setters write straight into them with no
    ''' validation.
    ''' </summary>
    Private _PK_OrcamentoLinha As Integer
    Private _FK_ClassificacaoEconomica As Integer
    Private _Classificacao_Economica As String
    Private _Classif_Alinea As String
    Private _Classif_SubAlinea As String
    Private _Classif_Bloco As String
    Private _Classif_Descricao As String
    ''' <summary>
    ''' Percentagem_Utilizado and Valor_PorGastar are stored, not derived. Changing
    ''' Valor_Orcamentado or Encargos_Assumidos later does not update them, so callers must keep the
    ''' four consistent themselves.
    ''' </summary>
    Private _Valor_Orcamentado As Double
    Private _Encargos_Assumidos As Double
    Private _Percentagem_Utilizado As Double
    Private _Valor_PorGastar As Double

    ''' <summary>
    ''' Auto-properties whose names already start with an underscore, so VB gives them hidden
    ''' backing fields of their own. A Nothing argument stays Nothing, because no empty list is
    ''' created in its place, so readers must test for Nothing before looping.
    ''' </summary>
    Public Property _RegistosPOCInicial As List(Of DTOLancamentoContaPOC)
    Public Property _RegistoPOCReforco As List(Of DTOLancamentoContaPOC)
    Public Property _RegistoPOCAnulacao As List(Of DTOLancamentoContaPOC)
    Public Property _RegistoPOCCreditosEspeciais As List(Of DTOLancamentoContaPOC)
    Public Property _RegistoPOCDotacoesRetCativos As List(Of DTOLancamentoContaPOC)
    Public Property _RegistoPOCDotacoesRetDescativos As List(Of DTOLancamentoContaPOC)
    ''' <summary>
    ''' These totals are separate from the record lists; nothing here sums a list into its total, so
    ''' the two can disagree.
    ''' </summary>
    Public Property _ValorPocOrcamentoInicial As Double
    Public Property _ValorPocModificacoes As Double
    Public Property _ValorPocCabimentos As Double
    Public Property _ValorPocCompromissos As Double
    Public Property _ValorPocAutorizacoesPagamento As Double
    Public Property _ValorPocPagamentos As Double

    ''' <summary>
    ''' Second group of record lists. _RegistosEncargos is the one whose elements are DTOEncargo
    ''' rather than DTOLancamentoContaPOC.
    ''' </summary>
    Public Property _RegistosPOCInicialAnulacoes As List(Of DTOLancamentoContaPOC)
    Public Property _RegistosPOCCabimento As List(Of DTOLancamentoContaPOC)
    Public Property _RegistosPOCCompromissos As List(Of DTOLancamentoContaPOC)
    Public Property _RegistosEncargos As List(Of DTOEncargo)
    Public Property _RegistosPOCAutorizacaoPagamento As List(Of DTOLancamentoContaPOC)
    Public Property _RegistosPOCPagamentos As List(Of DTOLancamentoContaPOC)

    Property PK_OrcamentoLinha As Integer
        Get
            Return _PK_OrcamentoLinha
        End Get
        Set(value As Integer)
            _PK_OrcamentoLinha = value
        End Set
    End Property
    Property FK_ClassificacaoEconomica As Integer
        Get
            Return _FK_ClassificacaoEconomica
        End Get
        Set(value As Integer)
            _FK_ClassificacaoEconomica = value
        End Set
    End Property
    Property Classificacao_Economica As String
        Get
            Return _Classificacao_Economica
        End Get
        Set(value As String)
            _Classificacao_Economica = value
        End Set
    End Property
    Property Classif_Alinea As String
        Get
            Return _Classif_Alinea
        End Get
        Set(value As String)
            _Classif_Alinea = value
        End Set
    End Property
    Property Classif_SubAlinea As String
        Get
            Return _Classif_SubAlinea
        End Get
        Set(value As String)
            _Classif_SubAlinea = value
        End Set
    End Property
    Property Classif_Bloco As String
        Get
            Return _Classif_Bloco
        End Get
        Set(value As String)
            _Classif_Bloco = value
        End Set
    End Property
    Property Classif_Descricao As String
        Get
            Return _Classif_Descricao
        End Get
        Set(value As String)
            _Classif_Descricao = value
        End Set
    End Property
    ''' <summary>
    ''' Example: if this is set from 1000 to 1200 after construction, Valor_PorGastar still returns
    ''' whatever value was stored before.
    ''' </summary>
    Property Valor_Orcamentado As Double
        Get
            Return _Valor_Orcamentado
        End Get
        Set(value As Double)
            _Valor_Orcamentado = value
        End Set
    End Property
    Property Encargos_Assumidos As Double
        Get
            Return _Encargos_Assumidos
        End Get
        Set(value As Double)
            _Encargos_Assumidos = value
        End Set
    End Property
    Property Percentagem_Utilizado As Double
        Get
            Return _Percentagem_Utilizado
        End Get
        Set(value As Double)
            _Percentagem_Utilizado = value
        End Set
    End Property
    Property Valor_PorGastar As Double
        Get
            Return _Valor_PorGastar
        End Get
        Set(value As Double)
            _Valor_PorGastar = value
        End Set
    End Property


    ''' <summary>
    ''' The constructor does not assign this, so it is Nothing until a caller sets it. A caller must
    ''' create the list before adding to it.
    ''' </summary>
    Public Property lstFkClassifsRelacionadas As List(Of Integer)


    ''' <summary>
    ''' All values are positional, and many neighbouring arguments share a type (Double or List).
    ''' Swapping two of them still compiles and silently stores the wrong figures, so named
    ''' arguments are the safer way to call this.
    ''' </summary>
    Sub New(PKOrcamentoLinha As Integer, FKClassificacaoEconomica As Integer, ClassificacaoEconomica As String, ClassifAlinea As String, ClassifSubAlinea As String, ClassifBloco As String,
            ClassifDescricao As String, ValorOrcamentado As Double, EncargosAssumidos As Double, PercentagemUtilizado As Double, ValorPorGastar As Double,
            RegistosPOCInicial As List(Of DTOLancamentoContaPOC), RegistoPOCReforco As List(Of DTOLancamentoContaPOC), RegistoPOCAnulacao As List(Of DTOLancamentoContaPOC),
            RegistoPOCCreditosEspeciais As List(Of DTOLancamentoContaPOC), RegistoPOCDotacoesRetCativos As List(Of DTOLancamentoContaPOC), RegistoPOCDotacoesRetDescativos As List(Of DTOLancamentoContaPOC),
            ValorPocOrcamentoInicial As Double, ValorPocModificacoes As Double, ValorPocCabimentos As Double, ValorPocCompromissos As Double, ValorPocAutorizacoesPagamento As Double, ValorPocPagamentos As Double,
            RegistosPOCInicialAnulacoes As List(Of DTOLancamentoContaPOC), RegistosPOCCabimento As List(Of DTOLancamentoContaPOC), RegistosPOCCompromissos As List(Of DTOLancamentoContaPOC),
            RegistosEncargos As List(Of DTOEncargo), RegistosPOCAutorizacaoPagamento As List(Of DTOLancamentoContaPOC), RegistosPOCPagamentos As List(Of DTOLancamentoContaPOC))

        _PK_OrcamentoLinha = PKOrcamentoLinha
        _FK_ClassificacaoEconomica = FKClassificacaoEconomica
        _Classificacao_Economica = ClassificacaoEconomica
        _Classif_Alinea = ClassifAlinea
        _Classif_SubAlinea = ClassifSubAlinea
        _Classif_Bloco = ClassifBloco
        _Classif_Descricao = ClassifDescricao
        _Valor_Orcamentado = ValorOrcamentado
        _Encargos_Assumidos = EncargosAssumidos
        _Percentagem_Utilizado = PercentagemUtilizado
        _Valor_PorGastar = ValorPorGastar
        ' Each list assignment keeps the caller's reference rather than a copy, so both sides see
        ' later changes to the same list.
        _RegistosPOCInicial = RegistosPOCInicial
        _RegistoPOCReforco = RegistoPOCReforco
        _RegistoPOCAnulacao = RegistoPOCAnulacao
        _RegistoPOCCreditosEspeciais = RegistoPOCCreditosEspeciais
        _RegistoPOCDotacoesRetCativos = RegistoPOCDotacoesRetCativos
        _RegistoPOCDotacoesRetDescativos = RegistoPOCDotacoesRetDescativos
        _ValorPocOrcamentoInicial = ValorPocOrcamentoInicial
        _ValorPocModificacoes = ValorPocModificacoes
        _ValorPocCabimentos = ValorPocCabimentos
        _ValorPocCompromissos = ValorPocCompromissos
        _ValorPocAutorizacoesPagamento = ValorPocAutorizacoesPagamento
        _ValorPocPagamentos = ValorPocPagamentos

        ' Assigned in the same order as declared above.
        _RegistosPOCInicialAnulacoes = RegistosPOCInicialAnulacoes
        _RegistosPOCCabimento = RegistosPOCCabimento
        _RegistosPOCCompromissos = RegistosPOCCompromissos
        _RegistosEncargos = RegistosEncargos
        _RegistosPOCAutorizacaoPagamento = RegistosPOCAutorizacaoPagamento
        _RegistosPOCPagamentos = RegistosPOCPagamentos
    End Sub

End Class
End Namespace
