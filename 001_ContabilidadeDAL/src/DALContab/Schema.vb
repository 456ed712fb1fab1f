' Exposes the table schemas of one database as shared read-only properties, all resolved through
' the SubSonic provider named SubSonicProviderContabilidade. Each getter passes a fixed table name
' and that provider name to DataService.GetSchema and hands back the TableSchema.Table it
' receives, unchanged. Code elsewhere can then ask for a table's column metadata by property
' instead of writing table-name strings itself. The class keeps no fields and no state of its own,
' so any caching or connection work happens inside SubSonic. Getters do not depend on each other,
' so properties can be read in any order.
Imports SubSonic
Namespace DALContab

''' <summary>
''' Every member is Shared, so the class is used through its type name, as in Schema.D_Escola, and
''' no member needs an instance; reading a property has no side effect in this class beyond the
''' GetSchema call it makes.
''' </summary>
Public Class Schema
	''' <summary>
	''' _NomeBdContabilidade shows the pattern every property here follows: the property name and
	''' the table string are identical character for character, and the provider string is the same
	''' literal in every getter. A leading underscore is a legal start for a VB identifier, so the
	''' table's name can be used as the property name unchanged.
	''' </summary>
	Public Shared ReadOnly Property _NomeBdContabilidade() As TableSchema.Table
		Get
			' GetSchema runs on every read of the property because nothing is stored here; two
			' reads in a row make two lookups, and the result is whatever the provider reports at
			' that moment.
			Return DataService.GetSchema("_NomeBdContabilidade", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_Analitica heads a run of six related tables whose names add Disciplinas, DiscSInic, SInic,
	''' Turmas or TurmasSInic. Each one is a separate lookup, so choosing the wrong property returns
	''' another table's schema rather than raising anything in this class.
	''' </summary>
	Public Shared ReadOnly Property D_Analitica() As TableSchema.Table
		Get
			' The first argument is a plain string, so the compiler cannot check it against the
			' database; renaming a table means editing this literal as well as the property name,
			' and renaming only the property leaves the lookup pointing at the old table.
			Return DataService.GetSchema("D_Analitica", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_AnaliticaDisciplinas() As TableSchema.Table
		Get
			' The getter adds no check on the value GetSchema returns; whatever SubSonic produces
			' for this name, including for a name it does not know, goes straight back to the
			' reader of the property.
			Return DataService.GetSchema("D_AnaliticaDisciplinas", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_AnaliticaDiscSInic() As TableSchema.Table
		Get
			' DiscSInic shortens Disciplinas while the neighbouring D_AnaliticaDisciplinas spells
			' it out; both forms are kept exactly as the table names, and neither is derived from
			' the other.
			Return DataService.GetSchema("D_AnaliticaDiscSInic", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_AnaliticaSInic() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_AnaliticaSInic", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_AnaliticaTurmas() As TableSchema.Table
		Get
			' D_AnaliticaTurmas and D_AnaliticaTurmasSInic differ only by the SInic suffix, which
			' also separates D_Analitica from D_AnaliticaSInic above; each pair is two independent
			' tables here, with nothing linking them.
			Return DataService.GetSchema("D_AnaliticaTurmas", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_AnaliticaTurmasSInic() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_AnaliticaTurmasSInic", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_AnoEconomico() As TableSchema.Table
		Get
			' The second argument must match a provider name known to SubSonic; changing it in one
			' getter alone would make that single table resolve through a different provider from
			' all its neighbours.
			Return DataService.GetSchema("D_AnoEconomico", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_ASEContaSetorEscola keeps the upper-case ASE segment as it appears in the table name. VB
	''' treats identifiers case-insensitively, but the string argument is passed exactly as written.
	''' </summary>
	Public Shared ReadOnly Property D_ASEContaSetorEscola() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_ASEContaSetorEscola", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_Atividade() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_Atividade", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_CAE() As TableSchema.Table
		Get
			' Short names such as D_CAE, D_DRE, D_IVA and D_SAE follow the same rule as the long
			' ones: the literal is the table name, and the property name mirrors it without
			' expansion.
			Return DataService.GetSchema("D_CAE", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_CentroCustos() As TableSchema.Table
		Get
			' D_CentroCustos shares its CentroCustos ending with five M_ tables further down:
			' M_EncargoCentroCustos, M_LiquidacaoCentroCustos, M_NotasReceitaCentroCustos,
			' M_ReqFundosCentroCustos and M_SaldosIniciaisCentroCustos. Each is fetched on its
			' own, and the class states no relation between them.
			Return DataService.GetSchema("D_CentroCustos", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_ClassificacaoEcAnoEc and D_ClassificacaoEconomica are separate tables; the abbreviated Ec
	''' in the first name is part of the table string and not a shortened form of the second
	''' property.
	''' </summary>
	Public Shared ReadOnly Property D_ClassificacaoEcAnoEc() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_ClassificacaoEcAnoEc", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_ClassificacaoEconomica() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_ClassificacaoEconomica", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_ColunaCaixa() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_ColunaCaixa", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_Configuracao() As TableSchema.Table
		Get
			' D_Configuracao and D_ConfiguracoesFolhaCofre use singular and plural forms; a search
			' for one spelling will not find the other, and the string in each getter has to stay
			' as written.
			Return DataService.GetSchema("D_Configuracao", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_ConfiguracoesFolhaCofre() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_ConfiguracoesFolhaCofre", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_ContasPOC is followed by four sibling tables: D_ContasPOC_Antiga and its _V2, _V3 and _V4
	''' variants. Each getter names its own table, so reading one never gives the columns of
	''' another; the right one has to be chosen where the property is used.
	''' </summary>
	Public Shared ReadOnly Property D_ContasPOC() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_ContasPOC", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_ContasPOC_Antiga() As TableSchema.Table
		Get
			' The _Antiga table has no suffix of its own while the next three carry _V2 to _V4;
			' nothing here computes these suffixes, so each variant needs its own hard-coded
			' property.
			Return DataService.GetSchema("D_ContasPOC_Antiga", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_ContasPOC_Antiga_V2() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_ContasPOC_Antiga_V2", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_ContasPOC_Antiga_V3() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_ContasPOC_Antiga_V3", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_ContasPOC_Antiga_V4() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_ContasPOC_Antiga_V4", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_CorrigeLancConta2_2019, its _V2 variant and D_CorrigeLancConta2_2020 carry the year only
	''' inside the name string; no code here computes or checks a year, so a table for another year
	''' has to be listed as a property of its own.
	''' </summary>
	Public Shared ReadOnly Property D_CorrigeLancConta2_2019() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_CorrigeLancConta2_2019", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_CorrigeLancConta2_2019_V2() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_CorrigeLancConta2_2019_V2", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_CorrigeLancConta2_2020() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_CorrigeLancConta2_2020", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_DestinatarioSaida is listed here among the D_ tables, while P_ProdutoSaida, further down,
	''' is a different table under the P_ prefix; the shared word Saida joins them in name only.
	''' </summary>
	Public Shared ReadOnly Property D_DestinatarioSaida() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_DestinatarioSaida", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_Disciplinas() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_Disciplinas", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_Disciplinas and D_DisciplinasTurmasEscola are two schemas; the longer name is a table of
	''' its own, not a filtered view produced by this class, since every getter only passes a name
	''' through.
	''' </summary>
	Public Shared ReadOnly Property D_DisciplinasTurmasEscola() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_DisciplinasTurmasEscola", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_DRE() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_DRE", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_EmailEnviado is fetched like every other table, and reading the property returns only
	''' schema metadata; no row data is read or written by any getter in this class.
	''' </summary>
	Public Shared ReadOnly Property D_EmailEnviado() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_EmailEnviado", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_EncerramentoCabimento, D_EncerramentoCompromisso and D_EncerramentoLiquidacao form one
	''' run; D_EncerrAnoEconomico after them uses the shorter prefix Encerr, so a search for the
	''' full prefix alone will miss it.
	''' </summary>
	Public Shared ReadOnly Property D_EncerramentoCabimento() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_EncerramentoCabimento", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_EncerramentoCompromisso() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_EncerramentoCompromisso", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_EncerramentoLiquidacao() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_EncerramentoLiquidacao", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_EncerrAnoEconomico() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_EncerrAnoEconomico", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_Escola is distinct from D_POCEEscola and from D_TurmasEscolas further down; each string
	''' resolves separately, so code that needs more than one must read each property.
	''' </summary>
	Public Shared ReadOnly Property D_Escola() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_Escola", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' Two spellings appear in this run: D_ExpIGEEFE_ with a doubled E and D_ExportacaoIGEFE with a
	''' single one. Both strings are passed verbatim, so changing either spelling here changes which
	''' table name is requested.
	''' </summary>
	Public Shared ReadOnly Property D_ExpIGEEFE_PropOrc() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_ExpIGEEFE_PropOrc", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' Several tables here come in pairs with a LOG or Log suffix: PropOrc and PropOrcLOG,
	''' RecBancaria and RecBancariaLOG, ExportacaoIGEFE and ExportacaoIGEFELog, ExportacaoMISI and
	''' ExportacaoMISILOG. The casing of the suffix differs between pairs, and each literal keeps
	''' the casing of its own table.
	''' </summary>
	Public Shared ReadOnly Property D_ExpIGEEFE_PropOrcLOG() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_ExpIGEEFE_PropOrcLOG", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_ExpIGEEFE_RecBancaria() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_ExpIGEEFE_RecBancaria", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_ExpIGEEFE_RecBancariaLinhas sits between the base table and its LOG table; it is a third,
	''' independent lookup, and reading the base property does not fetch it.
	''' </summary>
	Public Shared ReadOnly Property D_ExpIGEEFE_RecBancariaLinhas() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_ExpIGEEFE_RecBancariaLinhas", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_ExpIGEEFE_RecBancariaLOG() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_ExpIGEEFE_RecBancariaLOG", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_ExportacaoIGEFE() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_ExportacaoIGEFE", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_ExportacaoIGEFELog() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_ExportacaoIGEFELog", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_ExportacaoMISI() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_ExportacaoMISI", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_ExportacaoMISILOG() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_ExportacaoMISILOG", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_Familia() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_Familia", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_FicheiroSEPANumero keeps SEPA in capitals inside the literal; as with every getter, the
	''' exact string is what reaches GetSchema.
	''' </summary>
	Public Shared ReadOnly Property D_FicheiroSEPANumero() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_FicheiroSEPANumero", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_Folio starts a run of four: D_Folio, D_FolioDuodecimoAntecipacao, D_FolioDuodecimos and
	''' D_FolioDuodecimosDiscriminacao. The second uses singular Duodecimo and the last two plural
	''' Duodecimos, each matching its own table string.
	''' </summary>
	Public Shared ReadOnly Property D_Folio() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_Folio", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_FolioDuodecimoAntecipacao() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_FolioDuodecimoAntecipacao", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_FolioDuodecimos() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_FolioDuodecimos", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_FolioDuodecimosDiscriminacao() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_FolioDuodecimosDiscriminacao", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_FonteFinanciamento and D_FormaPagamento are single-table lookups with no variants in this
	''' class.
	''' </summary>
	Public Shared ReadOnly Property D_FonteFinanciamento() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_FonteFinanciamento", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_FormaPagamento() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_FormaPagamento", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_GrupoReport and D_GrupoReportReport are two tables, and D_Report further down is a third;
	''' the class expresses no link between them, so any join has to be built where the schemas are
	''' used.
	''' </summary>
	Public Shared ReadOnly Property D_GrupoReport() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_GrupoReport", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_GrupoReportReport() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_GrupoReportReport", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_IntegracaoMEGA keeps MEGA in capitals inside the literal, exactly as in the table name.
	''' </summary>
	Public Shared ReadOnly Property D_IntegracaoMEGA() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_IntegracaoMEGA", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_IVA() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_IVA", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_LancamentoPocApagado writes Poc in mixed case, while most other names here use POC.
	''' Because VB identifiers ignore case, a new property spelled D_LancamentoPOCApagado would
	''' clash with this one at compile time.
	''' </summary>
	Public Shared ReadOnly Property D_LancamentoPocApagado() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_LancamentoPocApagado", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_LicencaWeb() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_LicencaWeb", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_LOG and D_LogVersao differ in casing as well as length. VB would reject a second property
	''' named D_Log, because it matches D_LOG when case is ignored, even though the table strings
	''' could differ.
	''' </summary>
	Public Shared ReadOnly Property D_LOG() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_LOG", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_LogVersao() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_LogVersao", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_MesesAnoEconomico follows D_AnoEconomico and D_EncerrAnoEconomico in sharing the
	''' AnoEconomico segment; all three are independent lookups.
	''' </summary>
	Public Shared ReadOnly Property D_MesesAnoEconomico() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_MesesAnoEconomico", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_OrgaoGestao() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_OrgaoGestao", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_PlanoAnalitico and the D_Analitica tables share a root word but resolve to different
	''' tables; no getter reads from another.
	''' </summary>
	Public Shared ReadOnly Property D_PlanoAnalitico() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_PlanoAnalitico", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_POCEAbateBens starts a group of four with the suffixes Disciplinas, Turmas and Valores;
	''' D_POCEAmortizacoes just below repeats the same four-table shape with the same suffixes.
	''' </summary>
	Public Shared ReadOnly Property D_POCEAbateBens() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCEAbateBens", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_POCEAbateBensDisciplinas() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCEAbateBensDisciplinas", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_POCEAbateBensTurmas() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCEAbateBensTurmas", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_POCEAbateBensValores() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCEAbateBensValores", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' The Amortizacoes group repeats the AbateBens suffixes exactly; a table added to one group is
	''' not added to the other by anything here, so each group is maintained separately.
	''' </summary>
	Public Shared ReadOnly Property D_POCEAmortizacoes() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCEAmortizacoes", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_POCEAmortizacoesDisciplinas() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCEAmortizacoesDisciplinas", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_POCEAmortizacoesTurmas() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCEAmortizacoesTurmas", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_POCEAmortizacoesValores() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCEAmortizacoesValores", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_POCEAquisicaoBens has only a Valores companion, unlike the four-table groups above; there
	''' is no Disciplinas or Turmas property for it in this class.
	''' </summary>
	Public Shared ReadOnly Property D_POCEAquisicaoBens() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCEAquisicaoBens", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_POCEAquisicaoBensValores() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCEAquisicaoBensValores", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_POCEASESetor, D_POCEASESetorCusto and D_POCEASESetorEscola form a three-table run;
	''' D_ASEContaSetorEscola near the top of the class shares the ASE segment but is a separate
	''' name under D_ without POCE.
	''' </summary>
	Public Shared ReadOnly Property D_POCEASESetor() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCEASESetor", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_POCEASESetorCusto() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCEASESetorCusto", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_POCEASESetorEscola() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCEASESetorEscola", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_POCECargaHorariaPessoal has four companions: Disciplinas, LancamLOG, Turmas and Valores.
	''' D_POCECargaHorariaVencimentos, right after them, shares only the CargaHoraria prefix.
	''' </summary>
	Public Shared ReadOnly Property D_POCECargaHorariaPessoal() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCECargaHorariaPessoal", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_POCECargaHorariaPessoalDisciplinas() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCECargaHorariaPessoalDisciplinas", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' LancamLOG shortens the word used elsewhere in full and ends in an upper-case LOG; both forms
	''' come straight from the table name.
	''' </summary>
	Public Shared ReadOnly Property D_POCECargaHorariaPessoalLancamLOG() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCECargaHorariaPessoalLancamLOG", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_POCECargaHorariaPessoalTurmas() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCECargaHorariaPessoalTurmas", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_POCECargaHorariaPessoalValores() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCECargaHorariaPessoalValores", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_POCECargaHorariaVencimentos() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCECargaHorariaVencimentos", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' The CustAux run has three tables: D_POCECustAuxTipoEnsEscola, its Custo companion and
	''' D_POCECustAuxTipoEnsino. TipoEns and TipoEnsino both occur, each matching its own table
	''' string.
	''' </summary>
	Public Shared ReadOnly Property D_POCECustAuxTipoEnsEscola() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCECustAuxTipoEnsEscola", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_POCECustAuxTipoEnsEscolaCusto() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCECustAuxTipoEnsEscolaCusto", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_POCECustAuxTipoEnsino() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCECustAuxTipoEnsino", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_POCECustosNaoImput has two companions, TipoEnsCusto and TipoEnsino, following the same
	''' three-table shape as the CustAux and OutrasAtiv runs.
	''' </summary>
	Public Shared ReadOnly Property D_POCECustosNaoImput() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCECustosNaoImput", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_POCECustosNaoImputTipoEnsCusto() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCECustosNaoImputTipoEnsCusto", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_POCECustosNaoImputTipoEnsino() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCECustosNaoImputTipoEnsino", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_POCECustUtenteTipoEnsino spells Utente in full, while the next two names shorten it to
	''' Ute; a text search for Utente finds only the first of the three.
	''' </summary>
	Public Shared ReadOnly Property D_POCECustUtenteTipoEnsino() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCECustUtenteTipoEnsino", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_POCECustUteTipoEnsEscola() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCECustUteTipoEnsEscola", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_POCECustUteTipoEnsEscolaCusto() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCECustUteTipoEnsEscolaCusto", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_POCEEscola starts a run of five: D_POCEEscola, EscolaTipoEnsino, EscolaTipoEnsinoCustos,
	''' EscolaTurma and EscolaTurmaDisciplina. Each deeper name is its own table, not a path
	''' computed from the shorter one.
	''' </summary>
	Public Shared ReadOnly Property D_POCEEscola() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCEEscola", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_POCEEscolaTipoEnsino() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCEEscolaTipoEnsino", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_POCEEscolaTipoEnsinoCustos() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCEEscolaTipoEnsinoCustos", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_POCEEscolaTurma() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCEEscolaTurma", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_POCEEscolaTurmaDisciplina() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCEEscolaTurmaDisciplina", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_POCEFundosDisponiveis stands alone; it has no Valores or LOG companion among these
	''' properties.
	''' </summary>
	Public Shared ReadOnly Property D_POCEFundosDisponiveis() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCEFundosDisponiveis", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_POCELancamentoTipo and D_POCELancamentoTipo_Linha differ by an underscore-separated
	''' suffix, which stays inside the literal exactly as in the table name.
	''' </summary>
	Public Shared ReadOnly Property D_POCELancamentoTipo() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCELancamentoTipo", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_POCELancamentoTipo_Linha() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCELancamentoTipo_Linha", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_POCEOutrasAtiv repeats the three-table shape of the CustosNaoImput run, with TipoEnsCusto
	''' and TipoEnsino companions.
	''' </summary>
	Public Shared ReadOnly Property D_POCEOutrasAtiv() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCEOutrasAtiv", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_POCEOutrasAtivTipoEnsCusto() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCEOutrasAtivTipoEnsCusto", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_POCEOutrasAtivTipoEnsino() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_POCEOutrasAtivTipoEnsino", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_PortalBASE and D_PortalBASE_LOG are a pair; here the LOG suffix follows an underscore,
	''' unlike the ExpIGEEFE tables, where it is appended directly.
	''' </summary>
	Public Shared ReadOnly Property D_PortalBASE() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_PortalBASE", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_PortalBASE_LOG() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_PortalBASE_LOG", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_ProcessamentoIncompleto is read the same way as every other table; reading the property
	''' gives schema metadata only and starts no processing.
	''' </summary>
	Public Shared ReadOnly Property D_ProcessamentoIncompleto() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_ProcessamentoIncompleto", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_ReceitasEstado() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_ReceitasEstado", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_RegCopiaEncargoRelNec() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_RegCopiaEncargoRelNec", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_RegistoFolhaCofreMovimentoASE and D_TipoMovimentoFolhaCofre below share words with the
	''' M_FolhaCofre tables, but each is resolved by its own string.
	''' </summary>
	Public Shared ReadOnly Property D_RegistoFolhaCofreMovimentoASE() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_RegistoFolhaCofreMovimentoASE", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_Report() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_Report", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_Requisitante() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_Requisitante", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_RubricaOrcamentalSetor, D_RubricasContabilidade and D_RubricasOrcamentais mix singular
	''' Rubrica and plural Rubricas; each literal keeps its own form.
	''' </summary>
	Public Shared ReadOnly Property D_RubricaOrcamentalSetor() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_RubricaOrcamentalSetor", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_RubricasContabilidade() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_RubricasContabilidade", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_RubricasOrcamentais() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_RubricasOrcamentais", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_RunStartTask is fetched only as a table schema; reading it runs no task.
	''' </summary>
	Public Shared ReadOnly Property D_RunStartTask() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_RunStartTask", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_SAE() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_SAE", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_SaldosIniciais and D_SaldosIniciaisValores are a pair, and M_SaldosIniciaisCentroCustos
	''' further down is a third table with the same root.
	''' </summary>
	Public Shared ReadOnly Property D_SaldosIniciais() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_SaldosIniciais", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_SaldosIniciaisValores() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_SaldosIniciaisValores", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_TipoAcesso and D_TipoAcessoUtilizador are two separate tables; this class applies no
	''' access rule and only returns their schemas.
	''' </summary>
	Public Shared ReadOnly Property D_TipoAcesso() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_TipoAcesso", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_TipoAcessoUtilizador() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_TipoAcessoUtilizador", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_TipoMovimentoFolhaCofre() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_TipoMovimentoFolhaCofre", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_TipoRelacaoNecessidades() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_TipoRelacaoNecessidades", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' D_Trimestre and D_MesesAnoEconomico are separate tables; nothing here relates one to the
	''' other.
	''' </summary>
	Public Shared ReadOnly Property D_Trimestre() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_Trimestre", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_TurmasEscolas() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_TurmasEscolas", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property D_Versao() As TableSchema.Table
		Get
			Return DataService.GetSchema("D_Versao", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' The E_ prefix starts here. Prefixes only group names within the strings, and every getter
	''' uses the same provider whatever its prefix.
	''' </summary>
	Public Shared ReadOnly Property E_GrafEstatObservacoes() As TableSchema.Table
		Get
			Return DataService.GetSchema("E_GrafEstatObservacoes", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' E_Orcamento heads five tables: E_Orcamento, E_OrcamentoReceita, E_OrcamentoReceitaValores,
	''' E_OrcamentoValores and E_OrcamentoValoresApagado. The E_PropOrcamento tables after them form
	''' a separate run of three.
	''' </summary>
	Public Shared ReadOnly Property E_Orcamento() As TableSchema.Table
		Get
			Return DataService.GetSchema("E_Orcamento", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property E_OrcamentoReceita() As TableSchema.Table
		Get
			Return DataService.GetSchema("E_OrcamentoReceita", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property E_OrcamentoReceitaValores() As TableSchema.Table
		Get
			Return DataService.GetSchema("E_OrcamentoReceitaValores", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property E_OrcamentoValores() As TableSchema.Table
		Get
			Return DataService.GetSchema("E_OrcamentoValores", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' The Apagado or Apagada suffix recurs across prefixes: D_LancamentoPocApagado,
	''' E_OrcamentoValoresApagado, F_FornecedorApagado, M_ContaGerenciaApagada and
	''' M_FolhaCofreApagada. Each is a table of its own, and the ending follows the gender of the
	''' name in its literal.
	''' </summary>
	Public Shared ReadOnly Property E_OrcamentoValoresApagado() As TableSchema.Table
		Get
			Return DataService.GetSchema("E_OrcamentoValoresApagado", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' E_PropOrcamentoAux, E_PropOrcamentoValores and E_PropOrcamentoValoresAux differ only by
	''' their Aux and Valores segments; no property is built by combining them.
	''' </summary>
	Public Shared ReadOnly Property E_PropOrcamentoAux() As TableSchema.Table
		Get
			Return DataService.GetSchema("E_PropOrcamentoAux", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property E_PropOrcamentoValores() As TableSchema.Table
		Get
			Return DataService.GetSchema("E_PropOrcamentoValores", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property E_PropOrcamentoValoresAux() As TableSchema.Table
		Get
			Return DataService.GetSchema("E_PropOrcamentoValoresAux", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' F_Fornecedor and F_FornecedorApagado are the only two F_ tables here; P_ProdutoFornecedor
	''' further down is a separate table under the P_ prefix.
	''' </summary>
	Public Shared ReadOnly Property F_Fornecedor() As TableSchema.Table
		Get
			Return DataService.GetSchema("F_Fornecedor", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property F_FornecedorApagado() As TableSchema.Table
		Get
			Return DataService.GetSchema("F_FornecedorApagado", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property G_ConfigImpressaoReceitaEstado() As TableSchema.Table
		Get
			Return DataService.GetSchema("G_ConfigImpressaoReceitaEstado", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' G_GuiaCompRecDescriminada and G_GuiaCompRecDescriminada_Docs spell Descriminada, while
	''' G_GuiaReceitaDiscriminada and G_GuiaRepSaldosDiscriminada spell Discriminada; each literal
	''' keeps its own table's spelling.
	''' </summary>
	Public Shared ReadOnly Property G_GuiaCompRec() As TableSchema.Table
		Get
			Return DataService.GetSchema("G_GuiaCompRec", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property G_GuiaCompRecDescriminada() As TableSchema.Table
		Get
			Return DataService.GetSchema("G_GuiaCompRecDescriminada", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property G_GuiaCompRecDescriminada_Docs() As TableSchema.Table
		Get
			Return DataService.GetSchema("G_GuiaCompRecDescriminada_Docs", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' G_GuiaReceita has four companions: ASE, Discriminada, Modulo and POCH. All five resolve
	''' independently, so code that reads a guide and its lines reads two properties.
	''' </summary>
	Public Shared ReadOnly Property G_GuiaReceita() As TableSchema.Table
		Get
			Return DataService.GetSchema("G_GuiaReceita", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property G_GuiaReceitaASE() As TableSchema.Table
		Get
			Return DataService.GetSchema("G_GuiaReceitaASE", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property G_GuiaReceitaDiscriminada() As TableSchema.Table
		Get
			Return DataService.GetSchema("G_GuiaReceitaDiscriminada", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property G_GuiaReceitaModulo() As TableSchema.Table
		Get
			Return DataService.GetSchema("G_GuiaReceitaModulo", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property G_GuiaReceitaPOCH() As TableSchema.Table
		Get
			Return DataService.GetSchema("G_GuiaReceitaPOCH", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property G_GuiaRepSaldos() As TableSchema.Table
		Get
			Return DataService.GetSchema("G_GuiaRepSaldos", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property G_GuiaRepSaldosDiscriminada() As TableSchema.Table
		Get
			Return DataService.GetSchema("G_GuiaRepSaldosDiscriminada", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' G_GuiasValoresReceitasAnos uses plural Guias, unlike the other G_Guia names, and the string
	''' is passed as written.
	''' </summary>
	Public Shared ReadOnly Property G_GuiasValoresReceitasAnos() As TableSchema.Table
		Get
			Return DataService.GetSchema("G_GuiasValoresReceitasAnos", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' The M_ prefix starts here and holds the largest share of the properties in this class; the
	''' getter pattern does not change.
	''' </summary>
	Public Shared ReadOnly Property M_AprovacaoBalancoPOC() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_AprovacaoBalancoPOC", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_AprovacaoContas() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_AprovacaoContas", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_AssociacaoRelNecessidadesPAA() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_AssociacaoRelNecessidadesPAA", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' M_Atas has four companions: Assuntos, Ficheiros, OrdemTrabalhos and OutrosElementos.
	''' M_BalanceteAta and M_ContaGerenciaAta below use the singular Ata and belong to other runs.
	''' </summary>
	Public Shared ReadOnly Property M_Atas() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_Atas", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_AtasAssuntos() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_AtasAssuntos", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_AtasFicheiros() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_AtasFicheiros", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_AtasOrdemTrabalhos() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_AtasOrdemTrabalhos", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_AtasOutrosElementos() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_AtasOutrosElementos", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' M_Balancete starts a run of seven: Ata, Auxiliar, AuxiliarMovimento, Discriminacao, POC and
	''' POCValores follow it. M_BalancoPOC and M_BalancoPOCValor then use singular Valor where
	''' M_BalancetePOCValores uses Valores.
	''' </summary>
	Public Shared ReadOnly Property M_Balancete() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_Balancete", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_BalanceteAta() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_BalanceteAta", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_BalanceteAuxiliar() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_BalanceteAuxiliar", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_BalanceteAuxiliarMovimento() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_BalanceteAuxiliarMovimento", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_BalanceteDiscriminacao() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_BalanceteDiscriminacao", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_BalancetePOC() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_BalancetePOC", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_BalancetePOCValores() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_BalancetePOCValores", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_BalancoPOC() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_BalancoPOC", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_BalancoPOCValor() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_BalancoPOCValor", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' M_BoletimItinerario and M_CabimentosRelNecessidades stand alone here; the second shares
	''' RelNecessidades with D_RegCopiaEncargoRelNec and M_EncargoProdutoRelNecessidadesValor, each
	''' a separate string.
	''' </summary>
	Public Shared ReadOnly Property M_BoletimItinerario() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_BoletimItinerario", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_CabimentosRelNecessidades() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_CabimentosRelNecessidades", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_CargoLancamentoTipo() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_CargoLancamentoTipo", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_Clientes() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_Clientes", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' M_CompromissosInventario and M_CompromissosInventarioValores follow the common pattern of a
	''' table plus a Valores companion, which recurs throughout this class.
	''' </summary>
	Public Shared ReadOnly Property M_CompromissosInventario() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_CompromissosInventario", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_CompromissosInventarioValores() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_CompromissosInventarioValores", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' M_ContaGerencia heads twelve tables, from Apagada through TipoResponsabilidade.
	''' SaldoAnterior and SaldoSeguinte are two separate tables, and reading one does not fetch the
	''' other.
	''' </summary>
	Public Shared ReadOnly Property M_ContaGerencia() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_ContaGerencia", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_ContaGerenciaApagada() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_ContaGerenciaApagada", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_ContaGerenciaAta() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_ContaGerenciaAta", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_ContaGerenciaDespCompReceita() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_ContaGerenciaDespCompReceita", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_ContaGerenciaImportanciasEstado() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_ContaGerenciaImportanciasEstado", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_ContaGerenciaOrcamentoEstado() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_ContaGerenciaOrcamentoEstado", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_ContaGerenciaReceitasProprias() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_ContaGerenciaReceitasProprias", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_ContaGerenciaResponsaveis() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_ContaGerenciaResponsaveis", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_ContaGerenciaSaldoAnterior() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_ContaGerenciaSaldoAnterior", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_ContaGerenciaSaldoSeguinte() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_ContaGerenciaSaldoSeguinte", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' M_ContaGerenciaSASE and the ASE names elsewhere differ by one letter; the literals are kept
	''' exactly as their tables are named.
	''' </summary>
	Public Shared ReadOnly Property M_ContaGerenciaSASE() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_ContaGerenciaSASE", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_ContaGerenciaTipoResponsabilidade() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_ContaGerenciaTipoResponsabilidade", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_ContaPOCSaldoFinal() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_ContaPOCSaldoFinal", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' M_Contrato and M_ContratoValores are spread apart from M_EstadoContrato, M_ObjectoContrato,
	''' M_TipoContrato and M_RelacaoContratoCabimento, because the order follows the full names; all
	''' six are separate lookups.
	''' </summary>
	Public Shared ReadOnly Property M_Contrato() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_Contrato", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_ContratoValores() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_ContratoValores", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' M_DemonstracaoResultadoPOC and its Valor companion repeat the singular Valor form also used
	''' by M_BalancoPOCValor.
	''' </summary>
	Public Shared ReadOnly Property M_DemonstracaoResultadoPOC() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_DemonstracaoResultadoPOC", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_DemonstracaoResultadoPOCValor() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_DemonstracaoResultadoPOCValor", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' M_DescrCorrespSNC and R_ContasSNCAnosAntigos both contain SNC, but each resolves only its
	''' own table.
	''' </summary>
	Public Shared ReadOnly Property M_DescrCorrespSNC() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_DescrCorrespSNC", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_DespesaAlunos() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_DespesaAlunos", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_DespesaAlunosValores() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_DespesaAlunosValores", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' M_Encargo heads eight tables: CentroCustos, IRSTipoB, Produto, ProdutoRelNecessidadesValor,
	''' RubricasEO, SubEncargo and Transitar follow. The tmpEncargos tables near the end are a
	''' separate set with no tie to these in this class.
	''' </summary>
	Public Shared ReadOnly Property M_Encargo() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_Encargo", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_EncargoCentroCustos() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_EncargoCentroCustos", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_EncargoIRSTipoB() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_EncargoIRSTipoB", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_EncargoProduto() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_EncargoProduto", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_EncargoProdutoRelNecessidadesValor() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_EncargoProdutoRelNecessidadesValor", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_EncargoRubricasEO() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_EncargoRubricasEO", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_EncargoSubEncargo() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_EncargoSubEncargo", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_EncargoTransitar() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_EncargoTransitar", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_EstadoContrato() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_EstadoContrato", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' M_FolhaCofre heads six tables: Apagada, Entrada, EntradaReqFundos, FolhasVenc and Guia
	''' follow it. EntradaReqFundos shortens the word that M_RequisicaoFundos spells in full.
	''' </summary>
	Public Shared ReadOnly Property M_FolhaCofre() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_FolhaCofre", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_FolhaCofreApagada() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_FolhaCofreApagada", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_FolhaCofreEntrada() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_FolhaCofreEntrada", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_FolhaCofreEntradaReqFundos() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_FolhaCofreEntradaReqFundos", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_FolhaCofreFolhasVenc() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_FolhaCofreFolhasVenc", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_FolhaCofreGuia() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_FolhaCofreGuia", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_GrupoDespesaAluno() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_GrupoDespesaAluno", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' M_LancamentoPOC is followed by seven year tables from _2019 to _2025, one property each.
	''' Reading Schema.M_LancamentoPOC_2023 requests the table named M_LancamentoPOC_2023; a year
	''' held in a variable has to be turned into a choice of property where it is used, since
	''' nothing here maps a number to a name.
	''' </summary>
	Public Shared ReadOnly Property M_LancamentoPOC() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_LancamentoPOC", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_LancamentoPOC_2019() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_LancamentoPOC_2019", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_LancamentoPOC_2020() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_LancamentoPOC_2020", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_LancamentoPOC_2021() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_LancamentoPOC_2021", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_LancamentoPOC_2022() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_LancamentoPOC_2022", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_LancamentoPOC_2023() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_LancamentoPOC_2023", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_LancamentoPOC_2024() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_LancamentoPOC_2024", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' _2025 is the last year-suffixed table in this run; a later year has no property here until a
	''' getter with its literal is added.
	''' </summary>
	Public Shared ReadOnly Property M_LancamentoPOC_2025() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_LancamentoPOC_2025", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' M_LancamentoPOCDadosExtra repeats the year pattern of M_LancamentoPOC with the same seven
	''' suffixes from _2019 to _2025, so the two runs pair up year by year. Adding a year to one run
	''' does not add it to the other.
	''' </summary>
	Public Shared ReadOnly Property M_LancamentoPOCDadosExtra() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_LancamentoPOCDadosExtra", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_LancamentoPOCDadosExtra_2019() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_LancamentoPOCDadosExtra_2019", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_LancamentoPOCDadosExtra_2020() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_LancamentoPOCDadosExtra_2020", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_LancamentoPOCDadosExtra_2021() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_LancamentoPOCDadosExtra_2021", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_LancamentoPOCDadosExtra_2022() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_LancamentoPOCDadosExtra_2022", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_LancamentoPOCDadosExtra_2023() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_LancamentoPOCDadosExtra_2023", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_LancamentoPOCDadosExtra_2024() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_LancamentoPOCDadosExtra_2024", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_LancamentoPOCDadosExtra_2025() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_LancamentoPOCDadosExtra_2025", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' M_LancamentoPOCDadosExtraDummy and M_LancamentoPOCDummy come after the year tables in the
	''' listing; they are looked up exactly like the others, with their own strings.
	''' </summary>
	Public Shared ReadOnly Property M_LancamentoPOCDadosExtraDummy() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_LancamentoPOCDadosExtraDummy", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_LancamentoPOCDummy() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_LancamentoPOCDummy", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' M_LancTipoReceitasSIGE and M_LogProdInovarSIGE both end in SIGE but are unrelated lookups in
	''' this class.
	''' </summary>
	Public Shared ReadOnly Property M_LancTipoReceitasSIGE() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_LancTipoReceitasSIGE", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_LiquidacaoCentroCustos() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_LiquidacaoCentroCustos", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_LogProdInovarSIGE() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_LogProdInovarSIGE", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_NotasReceitaCentroCustos() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_NotasReceitaCentroCustos", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' M_NotificacaoEncargosQRcode writes QRcode in that mixed case inside the literal, matching
	''' its table.
	''' </summary>
	Public Shared ReadOnly Property M_NotificacaoEncargosQRcode() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_NotificacaoEncargosQRcode", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_ObjectoContrato() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_ObjectoContrato", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_PagamentoDescricao() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_PagamentoDescricao", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' M_ReceitasNaoCobradas and M_Recibo are single tables with no Valores or LOG companions here.
	''' </summary>
	Public Shared ReadOnly Property M_ReceitasNaoCobradas() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_ReceitasNaoCobradas", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_Recibo() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_Recibo", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_RelacaoContratoCabimento() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_RelacaoContratoCabimento", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' M_RelacaoNecessidades heads five tables: ContasLOG, LOG, Valores and ValoresLOG follow. Each
	''' LOG table is a separate lookup, so reading a base table does not bring its log.
	''' </summary>
	Public Shared ReadOnly Property M_RelacaoNecessidades() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_RelacaoNecessidades", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_RelacaoNecessidadesContasLOG() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_RelacaoNecessidadesContasLOG", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_RelacaoNecessidadesLOG() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_RelacaoNecessidadesLOG", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_RelacaoNecessidadesValores() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_RelacaoNecessidadesValores", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_RelacaoNecessidadesValoresLOG() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_RelacaoNecessidadesValoresLOG", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' M_ReqFundosCentroCustos uses the shortened ReqFundos, while the three M_RequisicaoFundos
	''' tables after it spell the word in full; a search on either form misses the other.
	''' </summary>
	Public Shared ReadOnly Property M_ReqFundosCentroCustos() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_ReqFundosCentroCustos", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_RequisicaoFundos() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_RequisicaoFundos", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_RequisicaoFundosGuias() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_RequisicaoFundosGuias", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_RequisicaoFundosRubricas() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_RequisicaoFundosRubricas", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' M_Sala stands alone among these names, with no companion table here.
	''' </summary>
	Public Shared ReadOnly Property M_Sala() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_Sala", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_SaldosIniciaisCentroCustos() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_SaldosIniciaisCentroCustos", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property M_TipoContrato() As TableSchema.Table
		Get
			Return DataService.GetSchema("M_TipoContrato", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' The P_ prefix begins here with P_BalancoExistencias and P_Existencias, each paired with a
	''' Valores table.
	''' </summary>
	Public Shared ReadOnly Property P_BalancoExistencias() As TableSchema.Table
		Get
			Return DataService.GetSchema("P_BalancoExistencias", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property P_BalancoExistenciasValores() As TableSchema.Table
		Get
			Return DataService.GetSchema("P_BalancoExistenciasValores", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property P_Existencias() As TableSchema.Table
		Get
			Return DataService.GetSchema("P_Existencias", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property P_ExistenciasValores() As TableSchema.Table
		Get
			Return DataService.GetSchema("P_ExistenciasValores", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' P_Produto heads eight tables: ClEc, ContasPOC, Existencia, ExistenciaFinal, Familia,
	''' Fornecedor and Saida follow. P_ProdutoFamilia and D_Familia share a word but are separate
	''' strings.
	''' </summary>
	Public Shared ReadOnly Property P_Produto() As TableSchema.Table
		Get
			Return DataService.GetSchema("P_Produto", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property P_ProdutoClEc() As TableSchema.Table
		Get
			Return DataService.GetSchema("P_ProdutoClEc", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property P_ProdutoContasPOC() As TableSchema.Table
		Get
			Return DataService.GetSchema("P_ProdutoContasPOC", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property P_ProdutoExistencia() As TableSchema.Table
		Get
			Return DataService.GetSchema("P_ProdutoExistencia", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property P_ProdutoExistenciaFinal() As TableSchema.Table
		Get
			Return DataService.GetSchema("P_ProdutoExistenciaFinal", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property P_ProdutoFamilia() As TableSchema.Table
		Get
			Return DataService.GetSchema("P_ProdutoFamilia", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property P_ProdutoFornecedor() As TableSchema.Table
		Get
			Return DataService.GetSchema("P_ProdutoFornecedor", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property P_ProdutoSaida() As TableSchema.Table
		Get
			Return DataService.GetSchema("P_ProdutoSaida", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' The R_ run has four tables: R_ContasSNCAnosAntigos, R_Deposito, R_Diferenca and R_RecMes,
	''' each fetched independently.
	''' </summary>
	Public Shared ReadOnly Property R_ContasSNCAnosAntigos() As TableSchema.Table
		Get
			Return DataService.GetSchema("R_ContasSNCAnosAntigos", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property R_Deposito() As TableSchema.Table
		Get
			Return DataService.GetSchema("R_Deposito", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property R_Diferenca() As TableSchema.Table
		Get
			Return DataService.GetSchema("R_Diferenca", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property R_RecMes() As TableSchema.Table
		Get
			Return DataService.GetSchema("R_RecMes", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' Seven tmp tables close the class: tmpEncargos, tmpEncargosProdutos, tmpEncargosProdutosRDF,
	''' tmpEncargosRDF, tmpLancFF119017_2019_v2, tmpLancReqFInvalidos2020 and TmpRegArredComp2018.
	''' They go through the same provider as every other table.
	''' </summary>
	Public Shared ReadOnly Property tmpEncargos() As TableSchema.Table
		Get
			Return DataService.GetSchema("tmpEncargos", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property tmpEncargosProdutos() As TableSchema.Table
		Get
			Return DataService.GetSchema("tmpEncargosProdutos", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property tmpEncargosProdutosRDF() As TableSchema.Table
		Get
			Return DataService.GetSchema("tmpEncargosProdutosRDF", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property tmpEncargosRDF() As TableSchema.Table
		Get
			Return DataService.GetSchema("tmpEncargosRDF", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' tmpLancFF119017_2019_v2 uses a lower-case _v2, where the D_ContasPOC and D_CorrigeLancConta2
	''' names use _V2; the literal keeps this table's own casing.
	''' </summary>
	Public Shared ReadOnly Property tmpLancFF119017_2019_v2() As TableSchema.Table
		Get
			Return DataService.GetSchema("tmpLancFF119017_2019_v2", "SubSonicProviderContabilidade")
		End Get
	End Property
	Public Shared ReadOnly Property tmpLancReqFInvalidos2020() As TableSchema.Table
		Get
			Return DataService.GetSchema("tmpLancReqFInvalidos2020", "SubSonicProviderContabilidade")
		End Get
	End Property
	''' <summary>
	''' TmpRegArredComp2018 starts with a capital T, unlike the other tmp names. Because VB
	''' identifiers ignore case, a property named tmpRegArredComp2018 could not be added beside it.
	''' </summary>
	Public Shared ReadOnly Property TmpRegArredComp2018() As TableSchema.Table
		Get
			Return DataService.GetSchema("TmpRegArredComp2018", "SubSonicProviderContabilidade")
		End Get
	End Property
End Class

End Namespace
