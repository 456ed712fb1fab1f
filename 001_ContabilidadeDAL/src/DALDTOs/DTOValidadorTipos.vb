' Stands in for the missing validator types: the kinds of check (TipoErroValidacao, TipoErroValidacaoContabilidade), the action each asks for (ValidadorTipoAccao) and the result of one check (DTOValidadorPOC, DTOValidadorGeral).
Namespace DALDTOs

    ''' <summary>
    ''' Every check of the accounting validator. The values run from 0 without gaps:
    ''' ValidacaoServiceNew walks them by number.
    ''' </summary>
    Public Enum TipoErroValidacao
        ''' <summary>
        ''' Value 0. Members take 0, 1, 2 and so on in the order written, so this enum's 147 members
        ''' run from 0 to 146 (VerificacaoMovimentosAbertura). Adding or moving a member anywhere
        ''' but the end renumbers every member after it, and anything that walks or keeps the checks
        ''' by number then meets a different check.
        ''' </summary>
        AmortizacoesComDataInferiorAquisicao
        AnoEconomicoForaIntervaloDatasLancPOC
        BalancoMercadoriasSemAnalitica
        BensComCentroCustosSemClPatrimonial
        CargaHorariaSemTurmasDisciplinas
        CargosInvalidos
        ClEconomicasInativasOuNaoAtribuidasRelNecessidades
        ComparaSaldoEntregueSaldoFinal
        ComparaSaldoRubrica16comBalancete
        CompromissosASESemNIFFornecedor
        CompromissosAnuladosComValores
        CompromissosAnuladosSemAnulacaoPOC
        CompromissosAutorizPagamentoDifClassEcon
        CompromissosAutorizPagamentoDifFFAtiv
        CompromissosAutorizPagamentoDifFolhaCofre
        CompromissosAutorizPagamentoDifFolhaCofreClassif
        CompromissosAutorizPagamentoDifFolhaCofreFF
        CompromissosAutorizPagamentoDiferente
        CompromissosAutorizPagamentoSemPOC
        CompromissosCabimentoDifClassEcon
        CompromissosCabimentoDifClassEconContaPOC
        CompromissosComAutorizPagamentoDuplicados
        CompromissosComConta1
        CompromissosComContaForncedDiferente
        CompromissosComFFAtivDiferente
        CompromissosComFFDiferenteContaPOC
        CompromissosComLancamentosInvalidos
        CompromissosComMovimentosPOCDuplicados
        CompromissosComNumeroLancamentoInvalido
        CompromissosComSaldoConta31
        CompromissosComValorCabimentoDiferente
        CompromissosExtraOrcComAutorizPagamento
        CompromissosSemAnalitica
        CompromissosSemContaFornecedor
        CompromissosSemContasPoc
        CompromissosSemRDFMovimentaramContasRDF
        Conta2EstornoDiferenteDocumentoOrigem
        Conta3ComRegistoDiferenteDoSetor
        ContaTerceirosReceitas
        ContasAnaliticaInvalidas
        ContasEstadoAtivoPlanoContas
        ContasPOCExistenciasInvalidasSaldosIniciais
        DataLancamentoAnulacao
        DiferencaBalanceteFolhaCofre
        DiferencaColCaixaEncargosFolhaCofre
        DiferencaFolhasVencimentos
        DiferencaGuiasFolhaCofre
        DiferencaLiquidacaoFolhaCofre
        DiferencaPagamentoFolhasVencNaFolhaCofre
        DiferencaRequisicaoGuiasAssociadas
        DiferencaTotalRelNecTotalCompromisso
        DiferencaValorEncargosFolhaCofre
        DiferencasBalancetesColunasCaixa
        DiferencasDescontosVencimentos
        DiferencasFolhasVencMovimentosPOC
        DiferencasFolhasVencRecalculado
        DiferencasGuiasReposicaoSaldos
        DiferencasGuiasTotalParcial
        DiferencasRequisicaoFundosFolhaCofre
        DiferencasRubricasBalancetes
        DiferencasSaldoInicialBalancete
        DiferencasSaldosIniciais
        DiferencasSaldosIniciasBalancete
        DiferencasSaldosIniciasFinaisExistencias
        DiferencasValoresAbatesInventario
        DiferencasValoresAquisicaoBens
        DiferencasValoresFolhasVencMovimentosPOC
        DifsValorAmortizacoesInvContabilidade
        DocumentosFolhaCofreComplementar
        EncargosDuplicadosFolhaCofre
        EncargosNaoExistentesComFolhaCofre
        EncargosNaoPagosComFolhaCofre
        EncargosPagosSemFolhaCofre
        EncargosSaseNaoContabilidade
        EncargosSemClassificacao
        EncargosSemFolio
        EncargosSemRelacaoNecessidades
        EntradaFolhaCofreCol56ComContaBanco
        EntradaFolhaCofreCol56ContaCredito
        EntradaFolhaCofreCol5SemReceitaNC
        FolhaCofreBancoComMovimentosPOCInvalidos
        FolhaCofreColunaErradaFF311
        FolhasVencimentoAnulSemAnulAutPagamento
        FolhasVencimentoNaoRegistadas
        FolhasVencimentoNaoRegistadasAnalitica
        FolhasVencimentoPagasSemAutPagamento
        FolioDiferenteEntreRNeCompromisso
        FoliosSemOrcamento
        FornecedorComDatasCertidaoInvalida
        GuiasAnuladasSemAnulContasPOC
        GuiasComValoresDiferentesContasPOC
        GuiasDuplicadasFolhaCofre
        GuiasFolhasReqFundosSemPagamento
        GuiasPagasSemAutorizacaoPagamento
        GuiasSemContasPOC
        IRSPensoesSemPOC
        LancamentosComMaisDeDuasCasasDecimais
        LancamentosDebitoCreditoDiferente
        LancamentosInvalidos
        LancamentosManuais
        LancamentosNegativos
        LancamentosNumeroZero
        MapaFinanceiroMovimentosContab
        MovimentosAberturaRelNecTipoFolioErrado
        MovimentosAnaliticaSemRegistosAssociados
        MovimentosAnulacaoSemRegistoOrigem
        MovimentosContasInativas
        MovimentosFolhaCofreComMesmoTipoConta
        MovimentosFolhaCofreComValorErrado
        MovimentosFolhaCofreSemAnulacao
        MovimentosFolhaCofreSemLancPoc
        MovimentosFolhasVencimentosSemAnulacao
        MovimentosPOCSemRegistoTabelaOrigem
        MovimentosReqFundosFFDiferente123_129
        MovimentosReqFundosMaterialSemAnulacao
        MovimentosReqFundosMaterialSoComAnulacao
        NumeracaoDuplicadaFolhaCofre
        NumlancDataInvalida
        OrcamentosComFaltaDeBlocos
        PagamentoFolhasVencimentosMesDiferente
        PagamentosEncargosClassifDifLancamentos
        RNCColuna6ValorDiferenteFolhaCofre
        RNCComValorDiferentePOC
        RNCSemMovimentoPOC
        RecalcularAnaliticaBalancete
        ReconciliacaoBancariaDatasErradas
        RelNecComMovimentosSemDataAutorizacao
        RelNecComProdutosAutorizadosSemDataAutorizacao
        RelNecessidadesEncerradaSemContasPoc
        RelacaoNecContaDiferenteLancamentosPOC
        RelacaoNecessidadesComContasPocInvalidas
        RelacaoNecessidadesComFFDiferenteContaPOC
        RelacaoNecessidadesComTotalDiferenteContaPOC
        RelacaoNecessidadesComTotalZeroEMovPOC
        RelacaoNecessidadesSemContasPoc
        RelacaoNecessidadesValorFinalZero
        RelacoesNecessCabimentadasSemNumCabimento
        ReqFPessoal_valorliq_entrada_FC_mes_diferente
        ReqMaterialGuiasRepSaldosSemConta07
        RequisicaoNaoPagaComFolhaCofre
        RequisicaoPagaSemFolhaCofre
        SemContaGerenciaCriada
        TotalCompromissoDiferenteDoTotalPOC
        ValorAbateComDiferencas
        ValorAquisicaoComPOC
        ValoresAmortizacoes
        ''' <summary>
        ''' Last member, value 146; a new check added after it keeps every existing number.
        ''' </summary>
        VerificacaoMovimentosAbertura
    End Enum

    ''' <summary>
    ''' The checks of the accounting-data validator (DTOValidadorContabilidade.Tipo_Erro).
    ''' </summary>
    Public Enum TipoErroValidacaoContabilidade
        ''' <summary>
        ''' Value 0 here but 43 in TipoErroValidacao. Each of these 35 names also appears there at a
        ''' different number, so converting a check from one enum to the other has to go by name; a
        ''' cast by number would turn this one into AmortizacoesComDataInferiorAquisicao.
        ''' </summary>
        DiferencaBalanceteFolhaCofre
        DiferencaColCaixaEncargosFolhaCofre
        DiferencaFolhasVencimentos
        DiferencaGuiasFolhaCofre
        DiferencaLiquidacaoFolhaCofre
        DiferencaRequisicaoGuiasAssociadas
        DiferencaTotalRelNecTotalCompromisso
        DiferencaValorEncargosFolhaCofre
        DiferencasBalancetesColunasCaixa
        DiferencasDescontosVencimentos
        DiferencasFolhasVencRecalculado
        DiferencasGuiasReposicaoSaldos
        DiferencasGuiasTotalParcial
        DiferencasRequisicaoFundosFolhaCofre
        DiferencasRubricasBalancetes
        DiferencasSaldoInicialBalancete
        DiferencasSaldosIniciais
        DocumentosFolhaCofreComplementar
        EncargosDuplicadosFolhaCofre
        EncargosNaoExistentesComFolhaCofre
        EncargosNaoPagosComFolhaCofre
        EncargosPagosSemFolhaCofre
        EncargosSaseNaoContabilidade
        EncargosSemClassificacao
        EncargosSemFolio
        EncargosSemRelacaoNecessidades
        FornecedorComDatasCertidaoInvalida
        GuiasDuplicadasFolhaCofre
        GuiasFolhasReqFundosSemPagamento
        NumeracaoDuplicadaFolhaCofre
        OrcamentosComFaltaDeBlocos
        ReconciliacaoBancariaDatasErradas
        RelacaoNecessidadesValorFinalZero
        RequisicaoNaoPagaComFolhaCofre
        ''' <summary>
        ''' Value 34 here, 140 in TipoErroValidacao.
        ''' </summary>
        RequisicaoPagaSemFolhaCofre
    End Enum

    ''' <summary>
    ''' What a finding asks of the user.
    ''' </summary>
    Public Enum ValidadorTipoAccao
        ''' <summary>
        ''' Values 0, 1 and 2 in the order written; a variable of this type that was never assigned
        ''' reads as ApenasAlerta.
        ''' </summary>
        ApenasAlerta
        RequerAnalise
        ''' <summary>
        ''' Last of the three; an action added after it gets 3 and leaves the others unchanged.
        ''' </summary>
        RequerCorrecao
    End Enum

    ''' <summary>
    ''' The result of one check of the POC validator. Only one of the three detail slots is filled,
    ''' by the kind of rows the check returns: entry lines, general-data rows, or the missing class
    ''' and subject rows of the teaching load (per school, per key).
    ''' </summary>
    Public Class DTOValidadorPOC
        ''' <summary>
        ''' Which of the TipoErroValidacao checks this result belongs to.
        ''' </summary>
        Public Property _TipoErro As TipoErroValidacao
        Public Property _DescricaoErro As String
        ''' <summary>
        ''' Stored as passed and not derived from the lists, so a result can say True with empty
        ''' lists or False with rows.
        ''' </summary>
        Public Property _TemErro As Boolean
        ''' <summary>
        ''' The constructor stores all three detail slots as passed, Nothing included, and nothing
        ''' enforces that only one is filled, so a reader has to check which one holds the rows.
        ''' </summary>
        Public Property _ListaLancamentos As List(Of DTOLancamentoContaPOC)
        Public Property _ListaDadosGerais As List(Of DTOValidadorDadosGerais)
        ''' <summary>
        ''' A reader goes two levels down, school then key, to reach the lines; a Dictionary indexer
        ''' throws KeyNotFoundException when either level lacks the key asked for.
        ''' </summary>
        Public Property _ListaCargaHoraria As Dictionary(Of Integer, Dictionary(Of String, List(Of DTOCargaHoraria.Linha)))
        ''' <summary>
        ''' Set only through the constructor or the setter; the class does not derive it from
        ''' _TemErro or from which list is filled.
        ''' </summary>
        Public Property _TipoAccao As ValidadorTipoAccao

        ''' <summary>
        ''' Every result of this class is built through this constructor, with its seven arguments
        ''' in the order of the properties; the properties stay settable afterwards, so a caller may
        ''' still change any of them.
        ''' </summary>
        Public Sub New(TipoErro As TipoErroValidacao, DescricaoErro As String, TemErro As Boolean, ListaLancamentos As List(Of DTOLancamentoContaPOC), ListaDadosGerais As List(Of DTOValidadorDadosGerais), ListaCargaHoraria As Dictionary(Of Integer, Dictionary(Of String, List(Of DTOCargaHoraria.Linha))), TipoAccao As ValidadorTipoAccao)
            _TipoErro = TipoErro
            _DescricaoErro = DescricaoErro
            _TemErro = TemErro
            ' The lists are stored by reference, so later changes the caller makes to a list show
            ' in this result.
            _ListaLancamentos = ListaLancamentos
            _ListaDadosGerais = ListaDadosGerais
            _ListaCargaHoraria = ListaCargaHoraria
            _TipoAccao = TipoAccao
        End Sub
    End Class

    ''' <summary>
    ''' The result of one check of the general validator: as DTOValidadorPOC, plus the result of
    ''' the accounting-data check it comes from (if any) and a text telling the user what to do.
    ''' </summary>
    Public Class DTOValidadorGeral
        Inherits DTOValidadorPOC

        ''' <summary>
        ''' The accounting-data check result this finding comes from; Nothing when the constructor
        ''' was not given one.
        ''' </summary>
        Public Property _ValidadorContabilidade As DTOValidadorContabilidade
        ''' <summary>
        ''' Help text for the user; empty when not given.
        ''' </summary>
        Public Property _TextoAjuda As String
        ''' <summary>
        ''' True for the checks the callers run only for one kind of user.
        ''' </summary>
        Public Property _Exclusivo As Boolean

        ''' <summary>
        ''' Adds three optional arguments after the base seven, defaulting to Nothing, an empty text
        ''' and False. A call with only the seven base values therefore gives a non-exclusive result
        ''' with no help text and no accounting-data link.
        ''' </summary>
        Public Sub New(TipoErro As TipoErroValidacao, DescricaoErro As String, TemErro As Boolean, ListaLancamentos As List(Of DTOLancamentoContaPOC), ListaDadosGerais As List(Of DTOValidadorDadosGerais), ListaCargaHoraria As Dictionary(Of Integer, Dictionary(Of String, List(Of DTOCargaHoraria.Linha))), TipoAccao As ValidadorTipoAccao, Optional ValidadorContabilidade As DTOValidadorContabilidade = Nothing, Optional TextoAjuda As String = "", Optional Exclusivo As Boolean = False)
            ' Must be the first statement: the base constructor stores the seven shared values,
            ' and this one then sets only its own three.
            MyBase.New(TipoErro, DescricaoErro, TemErro, ListaLancamentos, ListaDadosGerais, ListaCargaHoraria, TipoAccao)
            _ValidadorContabilidade = ValidadorContabilidade
            _TextoAjuda = TextoAjuda
            _Exclusivo = Exclusivo
        End Sub
    End Class
End Namespace
