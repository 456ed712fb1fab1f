' Holds a set of shared string fields under the Tables structure, each initialised to text
' identical to its own field name. The file has no methods. Callers read a value by qualifying it
' with the structure name, so Tables.M_Recibo yields "M_Recibo" without creating an instance.
' These are plain Shared fields rather than Const or ReadOnly, so one copy exists per application
' domain. Any assignment to one changes what every later reader sees, and the value is read at run
' time instead of being fixed at compile time.
Namespace DALContab
''' <summary>
''' As a Structure this is a value type, but the shared strings are not stored in instances. An
''' instance carries only the Integer field x, so copying or passing a Tables value copies just that
''' one number. Shared fields in a structure are initialised by its shared constructor, which runs
''' before the first access to any shared member, so a reader never sees one of these fields still
''' Nothing.
''' </summary>
Public Structure Tables
    ''' <summary>
    ''' Visual Basic requires a Structure to declare at least one non-shared variable or event, and
    ''' x is the only such member here. Removing it stops the structure from compiling unless
    ''' another instance member is added. Nothing in this file reads or writes x.
    ''' </summary>
    Public x As Integer
    ''' <summary>
    ''' This is the only entry whose name begins with an underscore, and its value holds that same
    ''' text, underscore included. Under the ordering used in this list, underscore sorts ahead of
    ''' letters, which is why it sits before every D_ entry.
    ''' </summary>
    Public Shared _NomeBdContabilidade As String = "_NomeBdContabilidade"
    ''' <summary>
    ''' Every initialiser from here down repeats its field's name exactly. At present
    ''' NameOf(Tables.D_Analitica) and Tables.D_Analitica therefore give the same text. That match
    ''' ends if a value is edited without renaming the field, or a field is renamed without editing
    ''' its value.
    ''' </summary>
    Public Shared D_Analitica As String = "D_Analitica"
    Public Shared D_AnaliticaDisciplinas As String = "D_AnaliticaDisciplinas"
    Public Shared D_AnaliticaDiscSInic As String = "D_AnaliticaDiscSInic"
    Public Shared D_AnaliticaSInic As String = "D_AnaliticaSInic"
    Public Shared D_AnaliticaTurmas As String = "D_AnaliticaTurmas"
    Public Shared D_AnaliticaTurmasSInic As String = "D_AnaliticaTurmasSInic"
    Public Shared D_AnoEconomico As String = "D_AnoEconomico"
    Public Shared D_ASEContaSetorEscola As String = "D_ASEContaSetorEscola"
    Public Shared D_Atividade As String = "D_Atividade"
    Public Shared D_CAE As String = "D_CAE"
    Public Shared D_CentroCustos As String = "D_CentroCustos"
    Public Shared D_ClassificacaoEcAnoEc As String = "D_ClassificacaoEcAnoEc"
    Public Shared D_ClassificacaoEconomica As String = "D_ClassificacaoEconomica"
    Public Shared D_ColunaCaixa As String = "D_ColunaCaixa"
    Public Shared D_Configuracao As String = "D_Configuracao"
    Public Shared D_ConfiguracoesFolhaCofre As String = "D_ConfiguracoesFolhaCofre"
    Public Shared D_ContasPOC As String = "D_ContasPOC"
    ''' <summary>
    ''' D_ContasPOC_Antiga and its _V2, _V3 and _V4 entries are four separate fields with four
    ''' distinct values. Reading one never falls back to another, so each suffix must be named
    ''' explicitly.
    ''' </summary>
    Public Shared D_ContasPOC_Antiga As String = "D_ContasPOC_Antiga"
    Public Shared D_ContasPOC_Antiga_V2 As String = "D_ContasPOC_Antiga_V2"
    Public Shared D_ContasPOC_Antiga_V3 As String = "D_ContasPOC_Antiga_V3"
    Public Shared D_ContasPOC_Antiga_V4 As String = "D_ContasPOC_Antiga_V4"
    ''' <summary>
    ''' The entry with the _V2 suffix sorts between its _2019 and _2020 neighbours because the
    ''' comparison runs character by character. "2019_V2" shares the "2019" prefix and only then
    ''' differs, so it lands after "2019" and before "2020".
    ''' </summary>
    Public Shared D_CorrigeLancConta2_2019 As String = "D_CorrigeLancConta2_2019"
    Public Shared D_CorrigeLancConta2_2019_V2 As String = "D_CorrigeLancConta2_2019_V2"
    Public Shared D_CorrigeLancConta2_2020 As String = "D_CorrigeLancConta2_2020"
    Public Shared D_DestinatarioSaida As String = "D_DestinatarioSaida"
    Public Shared D_Disciplinas As String = "D_Disciplinas"
    Public Shared D_DisciplinasTurmasEscola As String = "D_DisciplinasTurmasEscola"
    Public Shared D_DRE As String = "D_DRE"
    Public Shared D_EmailEnviado As String = "D_EmailEnviado"
    Public Shared D_EncerramentoCabimento As String = "D_EncerramentoCabimento"
    Public Shared D_EncerramentoCompromisso As String = "D_EncerramentoCompromisso"
    Public Shared D_EncerramentoLiquidacao As String = "D_EncerramentoLiquidacao"
    Public Shared D_EncerrAnoEconomico As String = "D_EncerrAnoEconomico"
    Public Shared D_Escola As String = "D_Escola"
    Public Shared D_ExpIGEEFE_PropOrc As String = "D_ExpIGEEFE_PropOrc"
    Public Shared D_ExpIGEEFE_PropOrcLOG As String = "D_ExpIGEEFE_PropOrcLOG"
    Public Shared D_ExpIGEEFE_RecBancaria As String = "D_ExpIGEEFE_RecBancaria"
    Public Shared D_ExpIGEEFE_RecBancariaLinhas As String = "D_ExpIGEEFE_RecBancariaLinhas"
    Public Shared D_ExpIGEEFE_RecBancariaLOG As String = "D_ExpIGEEFE_RecBancariaLOG"
    Public Shared D_ExportacaoIGEFE As String = "D_ExportacaoIGEFE"
    Public Shared D_ExportacaoIGEFELog As String = "D_ExportacaoIGEFELog"
    Public Shared D_ExportacaoMISI As String = "D_ExportacaoMISI"
    Public Shared D_ExportacaoMISILOG As String = "D_ExportacaoMISILOG"
    Public Shared D_Familia As String = "D_Familia"
    Public Shared D_FicheiroSEPANumero As String = "D_FicheiroSEPANumero"
    Public Shared D_Folio As String = "D_Folio"
    Public Shared D_FolioDuodecimoAntecipacao As String = "D_FolioDuodecimoAntecipacao"
    Public Shared D_FolioDuodecimos As String = "D_FolioDuodecimos"
    Public Shared D_FolioDuodecimosDiscriminacao As String = "D_FolioDuodecimosDiscriminacao"
    Public Shared D_FonteFinanciamento As String = "D_FonteFinanciamento"
    Public Shared D_FormaPagamento As String = "D_FormaPagamento"
    Public Shared D_GrupoReport As String = "D_GrupoReport"
    Public Shared D_GrupoReportReport As String = "D_GrupoReportReport"
    Public Shared D_IntegracaoMEGA As String = "D_IntegracaoMEGA"
    Public Shared D_IVA As String = "D_IVA"
    Public Shared D_LancamentoPocApagado As String = "D_LancamentoPocApagado"
    Public Shared D_LicencaWeb As String = "D_LicencaWeb"
    Public Shared D_LOG As String = "D_LOG"
    Public Shared D_LogVersao As String = "D_LogVersao"
    Public Shared D_MesesAnoEconomico As String = "D_MesesAnoEconomico"
    Public Shared D_OrgaoGestao As String = "D_OrgaoGestao"
    Public Shared D_PlanoAnalitico As String = "D_PlanoAnalitico"
    Public Shared D_POCEAbateBens As String = "D_POCEAbateBens"
    Public Shared D_POCEAbateBensDisciplinas As String = "D_POCEAbateBensDisciplinas"
    Public Shared D_POCEAbateBensTurmas As String = "D_POCEAbateBensTurmas"
    Public Shared D_POCEAbateBensValores As String = "D_POCEAbateBensValores"
    Public Shared D_POCEAmortizacoes As String = "D_POCEAmortizacoes"
    Public Shared D_POCEAmortizacoesDisciplinas As String = "D_POCEAmortizacoesDisciplinas"
    Public Shared D_POCEAmortizacoesTurmas As String = "D_POCEAmortizacoesTurmas"
    Public Shared D_POCEAmortizacoesValores As String = "D_POCEAmortizacoesValores"
    Public Shared D_POCEAquisicaoBens As String = "D_POCEAquisicaoBens"
    Public Shared D_POCEAquisicaoBensValores As String = "D_POCEAquisicaoBensValores"
    Public Shared D_POCEASESetor As String = "D_POCEASESetor"
    Public Shared D_POCEASESetorCusto As String = "D_POCEASESetorCusto"
    Public Shared D_POCEASESetorEscola As String = "D_POCEASESetorEscola"
    Public Shared D_POCECargaHorariaPessoal As String = "D_POCECargaHorariaPessoal"
    Public Shared D_POCECargaHorariaPessoalDisciplinas As String = "D_POCECargaHorariaPessoalDisciplinas"
    Public Shared D_POCECargaHorariaPessoalLancamLOG As String = "D_POCECargaHorariaPessoalLancamLOG"
    Public Shared D_POCECargaHorariaPessoalTurmas As String = "D_POCECargaHorariaPessoalTurmas"
    Public Shared D_POCECargaHorariaPessoalValores As String = "D_POCECargaHorariaPessoalValores"
    Public Shared D_POCECargaHorariaVencimentos As String = "D_POCECargaHorariaVencimentos"
    Public Shared D_POCECustAuxTipoEnsEscola As String = "D_POCECustAuxTipoEnsEscola"
    Public Shared D_POCECustAuxTipoEnsEscolaCusto As String = "D_POCECustAuxTipoEnsEscolaCusto"
    Public Shared D_POCECustAuxTipoEnsino As String = "D_POCECustAuxTipoEnsino"
    Public Shared D_POCECustosNaoImput As String = "D_POCECustosNaoImput"
    Public Shared D_POCECustosNaoImputTipoEnsCusto As String = "D_POCECustosNaoImputTipoEnsCusto"
    Public Shared D_POCECustosNaoImputTipoEnsino As String = "D_POCECustosNaoImputTipoEnsino"
    Public Shared D_POCECustUtenteTipoEnsino As String = "D_POCECustUtenteTipoEnsino"
    Public Shared D_POCECustUteTipoEnsEscola As String = "D_POCECustUteTipoEnsEscola"
    Public Shared D_POCECustUteTipoEnsEscolaCusto As String = "D_POCECustUteTipoEnsEscolaCusto"
    Public Shared D_POCEEscola As String = "D_POCEEscola"
    Public Shared D_POCEEscolaTipoEnsino As String = "D_POCEEscolaTipoEnsino"
    Public Shared D_POCEEscolaTipoEnsinoCustos As String = "D_POCEEscolaTipoEnsinoCustos"
    Public Shared D_POCEEscolaTurma As String = "D_POCEEscolaTurma"
    Public Shared D_POCEEscolaTurmaDisciplina As String = "D_POCEEscolaTurmaDisciplina"
    Public Shared D_POCEFundosDisponiveis As String = "D_POCEFundosDisponiveis"
    Public Shared D_POCELancamentoTipo As String = "D_POCELancamentoTipo"
    Public Shared D_POCELancamentoTipo_Linha As String = "D_POCELancamentoTipo_Linha"
    Public Shared D_POCEOutrasAtiv As String = "D_POCEOutrasAtiv"
    Public Shared D_POCEOutrasAtivTipoEnsCusto As String = "D_POCEOutrasAtivTipoEnsCusto"
    Public Shared D_POCEOutrasAtivTipoEnsino As String = "D_POCEOutrasAtivTipoEnsino"
    Public Shared D_PortalBASE As String = "D_PortalBASE"
    Public Shared D_PortalBASE_LOG As String = "D_PortalBASE_LOG"
    Public Shared D_ProcessamentoIncompleto As String = "D_ProcessamentoIncompleto"
    Public Shared D_ReceitasEstado As String = "D_ReceitasEstado"
    Public Shared D_RegCopiaEncargoRelNec As String = "D_RegCopiaEncargoRelNec"
    Public Shared D_RegistoFolhaCofreMovimentoASE As String = "D_RegistoFolhaCofreMovimentoASE"
    Public Shared D_Report As String = "D_Report"
    Public Shared D_Requisitante As String = "D_Requisitante"
    Public Shared D_RubricaOrcamentalSetor As String = "D_RubricaOrcamentalSetor"
    Public Shared D_RubricasContabilidade As String = "D_RubricasContabilidade"
    Public Shared D_RubricasOrcamentais As String = "D_RubricasOrcamentais"
    Public Shared D_RunStartTask As String = "D_RunStartTask"
    Public Shared D_SAE As String = "D_SAE"
    Public Shared D_SaldosIniciais As String = "D_SaldosIniciais"
    Public Shared D_SaldosIniciaisValores As String = "D_SaldosIniciaisValores"
    Public Shared D_TipoAcesso As String = "D_TipoAcesso"
    Public Shared D_TipoAcessoUtilizador As String = "D_TipoAcessoUtilizador"
    Public Shared D_TipoMovimentoFolhaCofre As String = "D_TipoMovimentoFolhaCofre"
    Public Shared D_TipoRelacaoNecessidades As String = "D_TipoRelacaoNecessidades"
    Public Shared D_Trimestre As String = "D_Trimestre"
    Public Shared D_TurmasEscolas As String = "D_TurmasEscolas"
    Public Shared D_Versao As String = "D_Versao"
    ''' <summary>
    ''' The list runs through each prefix group in turn: D_, E_, F_, G_, M_, P_, R_, then the tmp
    ''' names. Within the list, names follow alphabetical order with case ignored and underscore
    ''' sorting ahead of letters. For example, D_PlanoAnalitico comes before D_POCEAbateBens because
    ''' "pl" precedes "po", and M_LancamentoPOC_2019 precedes M_LancamentoPOCDadosExtra because "_"
    ''' precedes "D". A new entry placed by the same rule keeps the list searchable by eye.
    ''' </summary>
    Public Shared E_GrafEstatObservacoes As String = "E_GrafEstatObservacoes"
    Public Shared E_Orcamento As String = "E_Orcamento"
    Public Shared E_OrcamentoReceita As String = "E_OrcamentoReceita"
    Public Shared E_OrcamentoReceitaValores As String = "E_OrcamentoReceitaValores"
    Public Shared E_OrcamentoValores As String = "E_OrcamentoValores"
    Public Shared E_OrcamentoValoresApagado As String = "E_OrcamentoValoresApagado"
    Public Shared E_PropOrcamentoAux As String = "E_PropOrcamentoAux"
    Public Shared E_PropOrcamentoValores As String = "E_PropOrcamentoValores"
    Public Shared E_PropOrcamentoValoresAux As String = "E_PropOrcamentoValoresAux"
    ''' <summary>
    ''' The F_ group has only two entries, and the second is the first with "Apagado" appended. The
    ''' same pairing of a name and its "Apagado" or "Apagada" variant appears elsewhere, as with
    ''' E_OrcamentoValores, M_ContaGerencia and M_FolhaCofre. Each variant is its own field with its
    ''' own value.
    ''' </summary>
    Public Shared F_Fornecedor As String = "F_Fornecedor"
    Public Shared F_FornecedorApagado As String = "F_FornecedorApagado"
    Public Shared G_ConfigImpressaoReceitaEstado As String = "G_ConfigImpressaoReceitaEstado"
    Public Shared G_GuiaCompRec As String = "G_GuiaCompRec"
    Public Shared G_GuiaCompRecDescriminada As String = "G_GuiaCompRecDescriminada"
    Public Shared G_GuiaCompRecDescriminada_Docs As String = "G_GuiaCompRecDescriminada_Docs"
    Public Shared G_GuiaReceita As String = "G_GuiaReceita"
    Public Shared G_GuiaReceitaASE As String = "G_GuiaReceitaASE"
    Public Shared G_GuiaReceitaDiscriminada As String = "G_GuiaReceitaDiscriminada"
    Public Shared G_GuiaReceitaModulo As String = "G_GuiaReceitaModulo"
    Public Shared G_GuiaReceitaPOCH As String = "G_GuiaReceitaPOCH"
    Public Shared G_GuiaRepSaldos As String = "G_GuiaRepSaldos"
    Public Shared G_GuiaRepSaldosDiscriminada As String = "G_GuiaRepSaldosDiscriminada"
    Public Shared G_GuiasValoresReceitasAnos As String = "G_GuiasValoresReceitasAnos"
    ''' <summary>
    ''' The M_ group is the largest block in the structure. It runs from here to M_TipoContrato,
    ''' still following the same case-insensitive, underscore-first ordering.
    ''' </summary>
    Public Shared M_AprovacaoBalancoPOC As String = "M_AprovacaoBalancoPOC"
    Public Shared M_AprovacaoContas As String = "M_AprovacaoContas"
    Public Shared M_AssociacaoRelNecessidadesPAA As String = "M_AssociacaoRelNecessidadesPAA"
    Public Shared M_Atas As String = "M_Atas"
    Public Shared M_AtasAssuntos As String = "M_AtasAssuntos"
    Public Shared M_AtasFicheiros As String = "M_AtasFicheiros"
    Public Shared M_AtasOrdemTrabalhos As String = "M_AtasOrdemTrabalhos"
    Public Shared M_AtasOutrosElementos As String = "M_AtasOutrosElementos"
    Public Shared M_Balancete As String = "M_Balancete"
    Public Shared M_BalanceteAta As String = "M_BalanceteAta"
    Public Shared M_BalanceteAuxiliar As String = "M_BalanceteAuxiliar"
    Public Shared M_BalanceteAuxiliarMovimento As String = "M_BalanceteAuxiliarMovimento"
    Public Shared M_BalanceteDiscriminacao As String = "M_BalanceteDiscriminacao"
    Public Shared M_BalancetePOC As String = "M_BalancetePOC"
    Public Shared M_BalancetePOCValores As String = "M_BalancetePOCValores"
    Public Shared M_BalancoPOC As String = "M_BalancoPOC"
    Public Shared M_BalancoPOCValor As String = "M_BalancoPOCValor"
    Public Shared M_BoletimItinerario As String = "M_BoletimItinerario"
    Public Shared M_CabimentosRelNecessidades As String = "M_CabimentosRelNecessidades"
    Public Shared M_CargoLancamentoTipo As String = "M_CargoLancamentoTipo"
    Public Shared M_Clientes As String = "M_Clientes"
    Public Shared M_CompromissosInventario As String = "M_CompromissosInventario"
    Public Shared M_CompromissosInventarioValores As String = "M_CompromissosInventarioValores"
    Public Shared M_ContaGerencia As String = "M_ContaGerencia"
    Public Shared M_ContaGerenciaApagada As String = "M_ContaGerenciaApagada"
    Public Shared M_ContaGerenciaAta As String = "M_ContaGerenciaAta"
    Public Shared M_ContaGerenciaDespCompReceita As String = "M_ContaGerenciaDespCompReceita"
    Public Shared M_ContaGerenciaImportanciasEstado As String = "M_ContaGerenciaImportanciasEstado"
    Public Shared M_ContaGerenciaOrcamentoEstado As String = "M_ContaGerenciaOrcamentoEstado"
    Public Shared M_ContaGerenciaReceitasProprias As String = "M_ContaGerenciaReceitasProprias"
    Public Shared M_ContaGerenciaResponsaveis As String = "M_ContaGerenciaResponsaveis"
    Public Shared M_ContaGerenciaSaldoAnterior As String = "M_ContaGerenciaSaldoAnterior"
    Public Shared M_ContaGerenciaSaldoSeguinte As String = "M_ContaGerenciaSaldoSeguinte"
    Public Shared M_ContaGerenciaSASE As String = "M_ContaGerenciaSASE"
    Public Shared M_ContaGerenciaTipoResponsabilidade As String = "M_ContaGerenciaTipoResponsabilidade"
    Public Shared M_ContaPOCSaldoFinal As String = "M_ContaPOCSaldoFinal"
    Public Shared M_Contrato As String = "M_Contrato"
    Public Shared M_ContratoValores As String = "M_ContratoValores"
    Public Shared M_DemonstracaoResultadoPOC As String = "M_DemonstracaoResultadoPOC"
    Public Shared M_DemonstracaoResultadoPOCValor As String = "M_DemonstracaoResultadoPOCValor"
    Public Shared M_DescrCorrespSNC As String = "M_DescrCorrespSNC"
    Public Shared M_DespesaAlunos As String = "M_DespesaAlunos"
    Public Shared M_DespesaAlunosValores As String = "M_DespesaAlunosValores"
    Public Shared M_Encargo As String = "M_Encargo"
    Public Shared M_EncargoCentroCustos As String = "M_EncargoCentroCustos"
    Public Shared M_EncargoIRSTipoB As String = "M_EncargoIRSTipoB"
    Public Shared M_EncargoProduto As String = "M_EncargoProduto"
    Public Shared M_EncargoProdutoRelNecessidadesValor As String = "M_EncargoProdutoRelNecessidadesValor"
    Public Shared M_EncargoRubricasEO As String = "M_EncargoRubricasEO"
    Public Shared M_EncargoSubEncargo As String = "M_EncargoSubEncargo"
    Public Shared M_EncargoTransitar As String = "M_EncargoTransitar"
    Public Shared M_EstadoContrato As String = "M_EstadoContrato"
    Public Shared M_FolhaCofre As String = "M_FolhaCofre"
    Public Shared M_FolhaCofreApagada As String = "M_FolhaCofreApagada"
    Public Shared M_FolhaCofreEntrada As String = "M_FolhaCofreEntrada"
    Public Shared M_FolhaCofreEntradaReqFundos As String = "M_FolhaCofreEntradaReqFundos"
    Public Shared M_FolhaCofreFolhasVenc As String = "M_FolhaCofreFolhasVenc"
    Public Shared M_FolhaCofreGuia As String = "M_FolhaCofreGuia"
    Public Shared M_GrupoDespesaAluno As String = "M_GrupoDespesaAluno"
    Public Shared M_LancamentoPOC As String = "M_LancamentoPOC"
    ''' <summary>
    ''' M_LancamentoPOC_2019 through M_LancamentoPOC_2025 give one field per year, seven in all,
    ''' alongside the unsuffixed M_LancamentoPOC above. The year is part of both the name and the
    ''' value, so a year outside 2019 to 2025 has no field of its own here.
    ''' </summary>
    Public Shared M_LancamentoPOC_2019 As String = "M_LancamentoPOC_2019"
    Public Shared M_LancamentoPOC_2020 As String = "M_LancamentoPOC_2020"
    Public Shared M_LancamentoPOC_2021 As String = "M_LancamentoPOC_2021"
    Public Shared M_LancamentoPOC_2022 As String = "M_LancamentoPOC_2022"
    Public Shared M_LancamentoPOC_2023 As String = "M_LancamentoPOC_2023"
    Public Shared M_LancamentoPOC_2024 As String = "M_LancamentoPOC_2024"
    Public Shared M_LancamentoPOC_2025 As String = "M_LancamentoPOC_2025"
    Public Shared M_LancamentoPOCDadosExtra As String = "M_LancamentoPOCDadosExtra"
    ''' <summary>
    ''' The M_LancamentoPOCDadosExtra series covers exactly the same years, 2019 to 2025, as the
    ''' M_LancamentoPOC series above. Each year therefore has both entries. Adding a year to only
    ''' one series would break that one-to-one pairing.
    ''' </summary>
    Public Shared M_LancamentoPOCDadosExtra_2019 As String = "M_LancamentoPOCDadosExtra_2019"
    Public Shared M_LancamentoPOCDadosExtra_2020 As String = "M_LancamentoPOCDadosExtra_2020"
    Public Shared M_LancamentoPOCDadosExtra_2021 As String = "M_LancamentoPOCDadosExtra_2021"
    Public Shared M_LancamentoPOCDadosExtra_2022 As String = "M_LancamentoPOCDadosExtra_2022"
    Public Shared M_LancamentoPOCDadosExtra_2023 As String = "M_LancamentoPOCDadosExtra_2023"
    Public Shared M_LancamentoPOCDadosExtra_2024 As String = "M_LancamentoPOCDadosExtra_2024"
    Public Shared M_LancamentoPOCDadosExtra_2025 As String = "M_LancamentoPOCDadosExtra_2025"
    ''' <summary>
    ''' M_LancamentoPOCDadosExtraDummy and M_LancamentoPOCDummy form another matching pair across
    ''' the two series. Both use the Dummy suffix in place of a year, and both still hold their own
    ''' names as values.
    ''' </summary>
    Public Shared M_LancamentoPOCDadosExtraDummy As String = "M_LancamentoPOCDadosExtraDummy"
    Public Shared M_LancamentoPOCDummy As String = "M_LancamentoPOCDummy"
    Public Shared M_LancTipoReceitasSIGE As String = "M_LancTipoReceitasSIGE"
    Public Shared M_LiquidacaoCentroCustos As String = "M_LiquidacaoCentroCustos"
    Public Shared M_LogProdInovarSIGE As String = "M_LogProdInovarSIGE"
    Public Shared M_NotasReceitaCentroCustos As String = "M_NotasReceitaCentroCustos"
    Public Shared M_NotificacaoEncargosQRcode As String = "M_NotificacaoEncargosQRcode"
    Public Shared M_ObjectoContrato As String = "M_ObjectoContrato"
    Public Shared M_PagamentoDescricao As String = "M_PagamentoDescricao"
    Public Shared M_ReceitasNaoCobradas As String = "M_ReceitasNaoCobradas"
    Public Shared M_Recibo As String = "M_Recibo"
    Public Shared M_RelacaoContratoCabimento As String = "M_RelacaoContratoCabimento"
    Public Shared M_RelacaoNecessidades As String = "M_RelacaoNecessidades"
    Public Shared M_RelacaoNecessidadesContasLOG As String = "M_RelacaoNecessidadesContasLOG"
    Public Shared M_RelacaoNecessidadesLOG As String = "M_RelacaoNecessidadesLOG"
    Public Shared M_RelacaoNecessidadesValores As String = "M_RelacaoNecessidadesValores"
    Public Shared M_RelacaoNecessidadesValoresLOG As String = "M_RelacaoNecessidadesValoresLOG"
    Public Shared M_ReqFundosCentroCustos As String = "M_ReqFundosCentroCustos"
    Public Shared M_RequisicaoFundos As String = "M_RequisicaoFundos"
    Public Shared M_RequisicaoFundosGuias As String = "M_RequisicaoFundosGuias"
    Public Shared M_RequisicaoFundosRubricas As String = "M_RequisicaoFundosRubricas"
    Public Shared M_Sala As String = "M_Sala"
    Public Shared M_SaldosIniciaisCentroCustos As String = "M_SaldosIniciaisCentroCustos"
    Public Shared M_TipoContrato As String = "M_TipoContrato"
    ''' <summary>
    ''' The P_ entries all begin with P_ followed by Balanco, Existencias or Produto. The
    ''' P_Produto-prefixed names follow the bare P_Produto in alphabetical order of their suffixes.
    ''' </summary>
    Public Shared P_BalancoExistencias As String = "P_BalancoExistencias"
    Public Shared P_BalancoExistenciasValores As String = "P_BalancoExistenciasValores"
    Public Shared P_Existencias As String = "P_Existencias"
    Public Shared P_ExistenciasValores As String = "P_ExistenciasValores"
    Public Shared P_Produto As String = "P_Produto"
    Public Shared P_ProdutoClEc As String = "P_ProdutoClEc"
    Public Shared P_ProdutoContasPOC As String = "P_ProdutoContasPOC"
    Public Shared P_ProdutoExistencia As String = "P_ProdutoExistencia"
    Public Shared P_ProdutoExistenciaFinal As String = "P_ProdutoExistenciaFinal"
    Public Shared P_ProdutoFamilia As String = "P_ProdutoFamilia"
    Public Shared P_ProdutoFornecedor As String = "P_ProdutoFornecedor"
    Public Shared P_ProdutoSaida As String = "P_ProdutoSaida"
    ''' <summary>
    ''' The R_ group has four entries. R_ContasSNCAnosAntigos sorts first because "c" precedes "d"
    ''' once case is ignored.
    ''' </summary>
    Public Shared R_ContasSNCAnosAntigos As String = "R_ContasSNCAnosAntigos"
    Public Shared R_Deposito As String = "R_Deposito"
    Public Shared R_Diferenca As String = "R_Diferenca"
    Public Shared R_RecMes As String = "R_RecMes"
    ''' <summary>
    ''' The tmp-prefixed names close the list. Like every other entry, they are ordinary mutable
    ''' shared fields whose value is their own name.
    ''' </summary>
    Public Shared tmpEncargos As String = "tmpEncargos"
    Public Shared tmpEncargosProdutos As String = "tmpEncargosProdutos"
    Public Shared tmpEncargosProdutosRDF As String = "tmpEncargosProdutosRDF"
    Public Shared tmpEncargosRDF As String = "tmpEncargosRDF"
    Public Shared tmpLancFF119017_2019_v2 As String = "tmpLancFF119017_2019_v2"
    Public Shared tmpLancReqFInvalidos2020 As String = "tmpLancReqFInvalidos2020"
    ''' <summary>
    ''' TmpRegArredComp2018 is the only entry starting with a capital T. It still sorts after the
    ''' lowercase tmp names because comparison ignores case and "tmpr" follows "tmpl". Being a
    ''' separate identifier, it is not affected by the casing of the others.
    ''' </summary>
    Public Shared TmpRegArredComp2018 As String = "TmpRegArredComp2018"
End Structure
End Namespace
