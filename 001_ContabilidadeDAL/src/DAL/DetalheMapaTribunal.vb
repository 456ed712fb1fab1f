Namespace DAL
''' <summary>
''' Catalogue entry for one report sent to the audit court. Because this is a Structure, every array
''' or list below holds its own copy of an entry, taken when that array or list was filled. The List
''' properties inside a copy still point to the same list objects as the shared field it came from.
''' </summary>
Public Structure DetalheMapaTribunal

    ''' <summary>
    ''' WORDX is a separate format from WORD, and only C096 offers it. XLS is offered only by
    ''' C000ExcCC_SNC.
    ''' </summary>
    Public Enum Formato
        ''' <summary>
        ''' As the first member, XML has the underlying value 0, which is also what an unassigned
        ''' Formato variable holds. WORDX, declared last, is 4. Reordering the members changes the
        ''' numeric value of any Formato that was stored or compared as a number.
        ''' </summary>
        XML
        PDF
        WORD
        XLS
        WORDX
    End Enum

    ''' <summary>
    ''' Private, so catalogue entries come only from the shared fields below. Outside code can still
    ''' create a default instance, with every property Nothing.
    ''' </summary>
    Private Sub New(Codigo As String, Descricao As String, FormatosSuportados As List(Of Formato), NomeFicheiroXSD As String, NomeFichSemExtensao As String, LstFicheiroXSDGlobalTypes As List(Of String))
        ' The two String arguments after the formats are, in order, the schema name and then the
        ' output name without extension. Both are String, so swapping them at a call site compiles
        ' without complaint and silently mixes up the two properties.
        Me.Codigo = Codigo
        Me.Descricao = Descricao
        ' The list is stored by reference, not copied. The entry, every copy of it, and whoever
        ' built the list all share one list object.
        Me.FormatosSuportados = FormatosSuportados
        Me.NomeFicheiroXSD = NomeFicheiroXSD
        Me.NomeFichSemExtensao = NomeFichSemExtensao
        ' Nothing is stored as given, with no empty list put in its place. That is why entries
        ' without extra schemas end up with Nothing here.
        Me.LstFicheiroXSDGlobalTypes = LstFicheiroXSDGlobalTypes
    End Sub
    ''' <summary>
    ''' Each helper builds a new list per call, so no two catalogue entries share a formats list.
    ''' Changing one entry's formats leaves the others alone.
    ''' </summary>
    Private Shared Function FormatoXML() As List(Of Formato)
        ' FormatoXML is used by CPLC and the two RESPONSAVEIS entries, which are the entries
        ' offered as XML only.
        Return New List(Of Formato)(New Formato() {Formato.XML})
    End Function
    Private Shared Function FormatoXML_PDF_WORD() As List(Of Formato)
        ' FormatoXML_PDF_WORD is the usual set for entries that name a schema. Most XSD-backed
        ' entries offer XML along with PDF and WORD renderings.
        Return New List(Of Formato)(New Formato() {Formato.XML, Formato.PDF, Formato.WORD})
    End Function
    Private Shared Function FormatoXML_PDF_WORD_XLS() As List(Of Formato)
        Return New List(Of Formato)(New Formato() {Formato.XML, Formato.PDF, Formato.WORD, Formato.XLS})
    End Function
    ''' <summary>
    ''' Every entry built with FormatosPDF_Word passes an empty schema name.
    ''' </summary>
    Private Shared Function FormatosPDF_Word() As List(Of Formato)
        Return New List(Of Formato)(New Formato() {Formato.PDF, Formato.WORD})
    End Function
    Private Shared Function FormatosXLS() As List(Of Formato)
        Return New List(Of Formato)(New Formato() {Formato.XLS})
    End Function

    'Codigo
    Public Property Codigo As String
    'Descricao
    Public Property Descricao As String
    'Formatos Suportados
    Public Property FormatosSuportados As List(Of Formato)
    'Nome do Ficheiro XSD
    Public Property NomeFicheiroXSD As String
    ''' <summary>
    ''' Extra schemas that the main XSD depends on. This is Nothing for entries without them, so
    ''' readers must check for Nothing before iterating.
    ''' </summary>
    Public Property LstFicheiroXSDGlobalTypes As List(Of String)
    ''' <summary>
    ''' Propriedade com o nome do ficheiro XSD sem extensão
    ''' </summary>
    Public Property NomeFichSemExtensao As String
    Public Shared Function Detalhes(Codigo As String) As DetalheMapaTribunal
        ' For SAS16 the result is a copy of the shared field itself, so it reflects any value
        ' written to SAS16's properties before the call.
        If Codigo = SAS16.Codigo Then Return SAS16
        Return Todos.First(Function(x) x.Codigo = Codigo)

    End Function

    ''' <summary>
    ''' Every entry whose schema file starts with mapa_ passes Nothing for the global types. The
    ''' named statement schemas, such as BA.xsd, DDORC.xsd or AI.XSD, list the two shared type
    ''' schemas instead.
    ''' </summary>
    Public Shared ALT_ORC_RECEITA As DetalheMapaTribunal = New DetalheMapaTribunal("ALT_ORC_RECEITA", "Alterações orçamentais de receita", FormatoXML_PDF_WORD, "mapa_1000485.xsd", "AlteraçõesOrçamentaisReceita", Nothing)
    Public Shared ALT_ORC_DESPESA As DetalheMapaTribunal = New DetalheMapaTribunal("ALT_ORC_DESPESA", "Alterações orçamentais da despesa", FormatoXML_PDF_WORD, "mapa_1000486.xsd", "AlteraçõesOrçamentaisDespesa", Nothing)
    Public Shared OPERACOES_TESOURARIA As DetalheMapaTribunal = New DetalheMapaTribunal("OPERACOES_TESOURARIA", "Operações de tesouraria", FormatoXML_PDF_WORD, "mapa_1000488.xsd", "OperaçõesTesouraria", Nothing)
    Public Shared TRANS_SUBSIDIOS_CONCEDIDOS As DetalheMapaTribunal = New DetalheMapaTribunal("TRANS_SUBSIDIOS_CONCEDIDOS", "Transferências e subsídios concedidos", FormatoXML_PDF_WORD, "mapa_1000491.xsd", "TransferênciasSubsídiosConcedidos", Nothing)
    Public Shared TRANS_SUBSIDIOS_RECEBIDOS As DetalheMapaTribunal = New DetalheMapaTribunal("TRANS_SUBSIDIOS_RECEBIDOS", "Transferências e subsídios recebidos", FormatoXML_PDF_WORD, "mapa_1000492.xsd", "TransferênciasSubsídiosRecebidos", Nothing)
    Public Shared SINTESE_RECONCILIACOES_BANCARIAS As DetalheMapaTribunal = New DetalheMapaTribunal("SINTESE_RECONCILIACOES_BANCARIAS", "Síntese das reconciliações bancárias (incluindo caixa)", FormatoXML_PDF_WORD, "mapa_1000502.xsd", "SínteseReconcBancárias", Nothing)
    ''' <summary>
    ''' CPLC is XML only. Like the other XSD-based statements, it needs both shared type schemas
    ''' alongside its own.
    ''' </summary>
    Public Shared CPLC As DetalheMapaTribunal = New DetalheMapaTribunal("CPLC", "Correspondência entre o Plano de Contas Local/ Central", FormatoXML, "CPLC.xsd", "CPLC", New List(Of String)(New String() {"TiposDadosRubricas.xsd", "TiposDadosS3CP.xsd"}))
    ''' <summary>
    ''' BALANCETE_13 and BALANCETE_14 validate against the same BA.xsd. Only the code and the output
    ''' file name tell them apart, so codes and file names must stay distinct even when schemas
    ''' repeat.
    ''' </summary>
    Public Shared BALANCETE_13 As DetalheMapaTribunal = New DetalheMapaTribunal("BALANCETE_13", "Balancete analítico (mês 13)", FormatoXML_PDF_WORD, "BA.xsd", "BalanceteAnalíticoMes13", New List(Of String)(New String() {"TiposDadosRubricas.xsd", "TiposDadosS3CP.xsd"}))
    Public Shared BALANCETE_14 As DetalheMapaTribunal = New DetalheMapaTribunal("BALANCETE_14", "Balancete analítico (mês 14)", FormatoXML_PDF_WORD, "BA.xsd", "BalanceteAnalíticoMes14", New List(Of String)(New String() {"TiposDadosRubricas.xsd", "TiposDadosS3CP.xsd"}))
    ''' <summary>
    ''' Each of these entries builds its own New List for the two type schemas. The lists hold equal
    ''' names but are separate objects, so adding a schema to one entry does not reach the others.
    ''' </summary>
    Public Shared DEMO_DESEMPENHO_ORCAMENTAL As DetalheMapaTribunal = New DetalheMapaTribunal("DEMO_DESEMPENHO_ORCAMENTAL", "Demonstração do desempenho orçamental", FormatoXML_PDF_WORD, "DDORC.xsd", "DemonstraçãoDesempenhoOrçamental", New List(Of String)(New String() {"TiposDadosRubricas.xsd", "TiposDadosS3CP.xsd"}))
    Public Shared DEMO_EXEC_ORC_RECEITA As DetalheMapaTribunal = New DetalheMapaTribunal("DEMO_EXEC_ORC_RECEITA", "Demonstração de execução orçamental da receita", FormatoXML_PDF_WORD, "DOREC.xsd", "DemonstraçãoExecOrçamentalReceita", New List(Of String)(New String() {"TiposDadosRubricas.xsd", "TiposDadosS3CP.xsd"}))
    Public Shared DEMO_EXEC_ORC_DESPESA As DetalheMapaTribunal = New DetalheMapaTribunal("DEMO_EXEC_ORC_DESPESA", "Demonstração de execução orçamental da despesa", FormatoXML_PDF_WORD, "DODES.xsd", "DemonstraçãoExecOrçamentalDespesa", New List(Of String)(New String() {"TiposDadosRubricas.xsd", "TiposDadosS3CP.xsd"}))
    Public Shared BALANCO As DetalheMapaTribunal = New DetalheMapaTribunal("BALANCO", "Balanço", FormatoXML_PDF_WORD, "BLC.xsd", "Balanço", New List(Of String)(New String() {"TiposDadosRubricas.xsd", "TiposDadosS3CP.xsd"}))
    Public Shared DEMO_RESULTADOS As DetalheMapaTribunal = New DetalheMapaTribunal("DEMO_RESULTADOS", "Demonstração dos resultados por natureza", FormatoXML_PDF_WORD, "DR.xsd", "DemonstraçãoResultados", New List(Of String)(New String() {"TiposDadosRubricas.xsd", "TiposDadosS3CP.xsd"}))
    Public Shared DEMO_ALTERACOES_PATRIMONIO_LIQUIDO As DetalheMapaTribunal = New DetalheMapaTribunal("DEMO_ALTERACOES_PATRIMONIO_LIQUIDO", "Demonstração das alterações no património líquido", FormatoXML_PDF_WORD, "DAPL.xsd", "DemonstraçãoAlteraçõesPatrimónioLíquido", New List(Of String)(New String() {"TiposDadosRubricas.xsd", "TiposDadosS3CP.xsd"}))
    ''' <summary>
    ''' Entries without the XML format get an empty schema name. Every entry that offers XML names a
    ''' schema, and new entries should keep that pairing.
    ''' </summary>
    Public Shared RECONCILIACAO_BALANCO_ABERTURA As DetalheMapaTribunal = New DetalheMapaTribunal("RECONCILIACAO_BALANCO_ABERTURA", "Reconciliação para o balanço de abertura de acordo com o SNC-AP", FormatosPDF_Word, "", "ReconciliaçãoBalançoAbertura", Nothing)
    ''' <summary>
    ''' This entry is XML only and has no global-types list, unlike CPLC, the other kind of XML-only
    ''' entry.
    ''' </summary>
    Public Shared RESPONSAVEIS_DEMONSTRACAO_FINANC As DetalheMapaTribunal = New DetalheMapaTribunal("RESPONSAVEIS_DEMONSTRACAO_FINANC", "Responsáveis pelas demonstrações financeiras", FormatoXML, "mapa_1000627.xsd", "Responsáveis-Demonstrações-Financeiras", Nothing)
    Public Shared RESPONSAVEIS_DEMONSTRACAO_ORCAMENTAL As DetalheMapaTribunal = New DetalheMapaTribunal("RESPONSAVEIS_DEMONSTRACAO_ORCAMENTAL", "Responsáveis pelas demonstrações orçamentais", FormatoXML, "mapa_1000628.xsd", "Responsáveis-Demonstrações-Orçamentais", Nothing)
    Public Shared DIVIDAS_A_TERCEIROS As DetalheMapaTribunal = New DetalheMapaTribunal("DIVIDAS_A_TERCEIROS", "Dívidas a terceiros por antiguidade de saldos", FormatoXML_PDF_WORD, "DTAS.xsd", "DividasTerceirosAntiguidadeSaldos", New List(Of String)(New String() {"TiposDadosRubricas.xsd", "TiposDadosS3CP.xsd"}))
    Public Shared ENCARGOS_CONTRATUAIS As DetalheMapaTribunal = New DetalheMapaTribunal("ENCARGOS_CONTRATUAIS", "Encargos contratuais", FormatoXML_PDF_WORD, "EC.xsd", "EncargosContratuais", New List(Of String)(New String() {"TiposDadosRubricas.xsd", "TiposDadosS3CP.xsd"}))
    ''' <summary>
    ''' DEMO_FLUXOS_CAIXA is in Facultativos, so it counts as optional for years up to 2018.
    ''' GetFacultativos leaves it out from 2019 on.
    ''' </summary>
    Public Shared DEMO_FLUXOS_CAIXA As DetalheMapaTribunal = New DetalheMapaTribunal("DEMO_FLUXOS_CAIXA", "Demonstração de fluxos de caixa", FormatoXML_PDF_WORD, "DFC.xsd", "DemonstaçãoFluxosCaixa", New List(Of String)(New String() {"TiposDadosRubricas.xsd", "TiposDadosS3CP.xsd"}))

    ''' <summary>
    ''' The C-coded entries from here to C042 are PDF and Word only, each with an empty schema name
    ''' and Nothing for the global types.
    ''' </summary>
    Public Shared C031 As DetalheMapaTribunal = New DetalheMapaTribunal("C031", "Certidão do Saldo de Abertura da Conta", FormatosPDF_Word, "", "CertidãoSaldoAberturaConta", Nothing)
    Public Shared C035 As DetalheMapaTribunal = New DetalheMapaTribunal("C035", "Certidão do Saldo de Encerramento da Conta", FormatosPDF_Word, "", "CertidãoSaldoEncerramentoConta", Nothing)
    Public Shared C040 As DetalheMapaTribunal = New DetalheMapaTribunal("C040", "Conta Especial Receitas Consignadas", FormatosPDF_Word, "", "ContaEspecialReceitasConsignadas", Nothing)
    Public Shared C039 As DetalheMapaTribunal = New DetalheMapaTribunal("C039", "Documentos (Pessoal)", FormatosPDF_Word, "", "DocumentosPessoal", Nothing)
    Public Shared C037C As DetalheMapaTribunal = New DetalheMapaTribunal("C037C", "Fundo de Manutenção", FormatosPDF_Word, "", "FundoManutenção", Nothing)
    Public Shared C033 As DetalheMapaTribunal = New DetalheMapaTribunal("C033", "Guia Descontos - Receitas do Estado", FormatosPDF_Word, "", "GuiaDescontos-ReceitasEstado", Nothing)
    Public Shared C034 As DetalheMapaTribunal = New DetalheMapaTribunal("C034", "Guia Descontos - Operações de Tesouraria", FormatosPDF_Word, "", "GuiaDescontos-OperaçõesTesouraria", Nothing)
    Public Shared C016 As DetalheMapaTribunal = New DetalheMapaTribunal("C016", "Mapa Principal", FormatosPDF_Word, "", "Mapa Principal", Nothing)
    Public Shared C016A As DetalheMapaTribunal = New DetalheMapaTribunal("C016A", "Mapa Principal (mapa antigo)", FormatosPDF_Word, "", "MapaPrincipal-MapaAntigo", Nothing)
    Public Shared C016B As DetalheMapaTribunal = New DetalheMapaTribunal("C016B", "Mapa Principal (com separação de dotações)", FormatosPDF_Word, "", "MapaPrincipal-SeparaçãoDotações)", Nothing)
    Public Shared C042 As DetalheMapaTribunal = New DetalheMapaTribunal("C042", "Ata da reunião", FormatosPDF_Word, "", "AtaDaReunião", Nothing)

    ''' <summary>
    ''' AI and AFT, like AI_VARIACAO_AMORT, AFT_VARIACAO_AMORT and C000ExcCC_SNC, write the schema
    ''' extension in upper case as .XSD. Names are stored exactly as written, and nothing in this
    ''' structure normalizes their case.
    ''' </summary>
    Public Shared AI As DetalheMapaTribunal = New DetalheMapaTribunal("AI", "Ativos intangíveis", FormatoXML_PDF_WORD, "AI.XSD", "Ativos-Intangíveis", New List(Of String)(New String() {"TiposDadosRubricas.xsd", "TiposDadosS3CP.xsd"}))
    Public Shared AFT As DetalheMapaTribunal = New DetalheMapaTribunal("AFT", "Ativos fixos tangíveis", FormatoXML_PDF_WORD, "AFT.XSD", "Ativos-Fixos-Tangíveis", New List(Of String)(New String() {"TiposDadosRubricas.xsd", "TiposDadosS3CP.xsd"}))

    Public Shared C086 As DetalheMapaTribunal = New DetalheMapaTribunal("C086", "AFT - Excedente de revalorização", FormatosPDF_Word, "", "AFT-Excedente-Revalorização", Nothing)
    Public Shared C071 As DetalheMapaTribunal = New DetalheMapaTribunal("C071", "AI - variação das amortizações e perdas por imparidades acumuladas", FormatosPDF_Word, "", "AI-variação-Amortizações-Perdas-Imparidades-Acumuladas", Nothing)
    ''' <summary>
    ''' C000ExcCC_SNC is the only entry offering four formats, and the only one built with
    ''' FormatoXML_PDF_WORD_XLS.
    ''' </summary>
    Public Shared C000ExcCC_SNC As DetalheMapaTribunal = New DetalheMapaTribunal("C000ExcCC_SNC", "Desagregação de caixa e depósitos (Anexo às demonstrações financeiras)", FormatoXML_PDF_WORD_XLS, "mapa_1002214.XSD", "Desagregação-Caixa", Nothing)
    Public Shared C063 As DetalheMapaTribunal = New DetalheMapaTribunal("C063", "Descontos e retençoes", FormatosPDF_Word, "", "Descontos-Retençoes", Nothing)
    Public Shared C064 As DetalheMapaTribunal = New DetalheMapaTribunal("C064", "Entrega de descontos e retenções", FormatosPDF_Word, "", "Entrega-Descontos-Retenções", Nothing)
    Public Shared C065 As DetalheMapaTribunal = New DetalheMapaTribunal("C065", "Desenvolvimento das despesas de pessoal", FormatosPDF_Word, "", "Desenvolvimento-Despesas-Pessoal", Nothing)
    Public Shared C037D As DetalheMapaTribunal = New DetalheMapaTribunal("C037D", "Relação dos documentos de receita e despesa - Despesas Consignadas a Fins Específicos", FormatosPDF_Word, "", "Despesas-Consignadas-Fins-Específicos", Nothing)
    Public Shared C037E As DetalheMapaTribunal = New DetalheMapaTribunal("C037E", "Relação dos documentos de receita e despesa - Despesas a Entregar nos Cofres do Tesouro", FormatosPDF_Word, "", "Despesas-Entregar-Cofres-Tesouro", Nothing)
    Public Shared C037A As DetalheMapaTribunal = New DetalheMapaTribunal("C037A", "Relação dos documentos de receita e despesa - Documentos Material (O.E.)", FormatosPDF_Word, "", "Documentos-Material(OE)", Nothing)
    Public Shared C037B As DetalheMapaTribunal = New DetalheMapaTribunal("C037B", "Relação dos documentos de receita e despesa - Documentos Material (O.D.C.C.R.)", FormatosPDF_Word, "", "Documentos-Material(ODCCR)", Nothing)
    Public Shared C054 As DetalheMapaTribunal = New DetalheMapaTribunal("C054", "Relação dos documentos de receita e despesa - Folha Caixa Coluna(s)", FormatosPDF_Word, "", "Relação-Documentos-Receita-Despesa-FolhaCaixa-Coluna(s)", Nothing)
    Public Shared C032 As DetalheMapaTribunal = New DetalheMapaTribunal("C032", "Certidões das verbas recebidas das outras entidades", FormatosPDF_Word, "", "Certidões-Verbas-Recebidas-Outras-Entidades", Nothing)

    ''' <summary>
    ''' C096 builds its one-format list inline instead of through a helper. The result is still a
    ''' list that no other entry holds.
    ''' </summary>
    Public Shared C096 As DetalheMapaTribunal = New DetalheMapaTribunal("C096", "Anexo às demonstrações financeiras", New List(Of Formato)(New Formato() {Formato.WORDX}), "", "AnexoDemonstraçõesFinanceiras", Nothing)
    ''' <summary>
    ''' This entry has no schema, and its values never change by year. Among the entries, GetLista
    ''' and DaTodos rewrite only the next one.
    ''' </summary>
    Public Shared CONTRAT_ADM_ADJ_TIPO_PROCEDIMENTO As DetalheMapaTribunal = New DetalheMapaTribunal("CONTRAT_ADM_ADJ_TIPO_PROCEDIMENTO", "Contratação administrativa - adjudicações por tipo de procedimento", FormatosPDF_Word, "", "Contrat-adm-Adj-Tipo-Procedimento", Nothing)
    ''' <summary>
    ''' The starting schema name for this entry, which GetLista replaces according to the fiscal
    ''' year. The field is not ReadOnly, and it must stay writable for those assignments to reach
    ''' it.
    ''' </summary>
    Public Shared CONTRAT_ADM_SIT_CONTRATO As DetalheMapaTribunal = New DetalheMapaTribunal("CONTRAT_ADM_SIT_CONTRATO", "Contratação administrativa - situação dos contratos", FormatoXML_PDF_WORD, "mapa_2000547.xsd", "Contrat-adm-situacao-contratos", Nothing)
    ''' <summary>
    ''' The output names here, AFT and AI, equal the codes of the AFT and AI entries, whose own
    ''' output names are Ativos-Fixos-Tangíveis and Ativos-Intangíveis. Lookups are unaffected,
    ''' since Detalhes compares Codigo only.
    ''' </summary>
    Public Shared AFT_VARIACAO_AMORT As DetalheMapaTribunal = New DetalheMapaTribunal("AFT_VARIACAO_AMORT", "AFT - variação das amortizações e perdas por imparidades acumuladas", FormatoXML_PDF_WORD, "mapa_1002225.XSD", "AFT", Nothing)
    Public Shared AI_VARIACAO_AMORT As DetalheMapaTribunal = New DetalheMapaTribunal("AI_VARIACAO_AMORT", "AI - variação das amortizações e perdas por imparidades", FormatoXML_PDF_WORD, "mapa_1002216.XSD", "AI", Nothing)
    Public Shared C113 As DetalheMapaTribunal = New DetalheMapaTribunal("C113", "Rendimentos Sem Contraprestação", FormatosPDF_Word, "", "RendimentosSemContraprestação", Nothing)

    Public Shared SAS16 As DetalheMapaTribunal = New DetalheMapaTribunal("SAS16", "Balanço Discriminativo Mercadorias em Armazém", New List(Of Formato)(New Formato() {Formato.PDF}), "", "BalançoDiscriminativoMercadoriasArmazém", Nothing)


    ''' <summary>
    ''' Must be declared after every entry it lists. Shared initializers run in textual order, so an
    ''' earlier declaration would copy default, empty entries. It holds copies, so later writes to
    ''' the shared fields do not show up here.
    ''' </summary>
    Private Shared ReadOnly Todos As DetalheMapaTribunal() = New DetalheMapaTribunal() {
                                                                BALANCO,
                                                                DEMO_RESULTADOS,
                                                                DEMO_ALTERACOES_PATRIMONIO_LIQUIDO,
                                                                C000ExcCC_SNC,
                                                                BALANCETE_14,
                                                                BALANCETE_13,
                                                                DEMO_DESEMPENHO_ORCAMENTAL,
                                                                DEMO_EXEC_ORC_RECEITA,
                                                                DEMO_EXEC_ORC_DESPESA,
                                                                ALT_ORC_RECEITA,
                                                                ALT_ORC_DESPESA,
                                                                OPERACOES_TESOURARIA,
                                                                TRANS_SUBSIDIOS_CONCEDIDOS,
                                                                TRANS_SUBSIDIOS_RECEBIDOS,
                                                                CPLC,
                                                                C042,
                                                                RESPONSAVEIS_DEMONSTRACAO_FINANC,
                                                                RESPONSAVEIS_DEMONSTRACAO_ORCAMENTAL,
                                                                SINTESE_RECONCILIACOES_BANCARIAS,
                                                                RECONCILIACAO_BALANCO_ABERTURA,
                                                                DEMO_FLUXOS_CAIXA,
                                                                C071, AI, AFT,
                                                                C086,
                                                                C031,
                                                                C035,
                                                                C040,
                                                                C039,
                                                                C037C,
                                                                C033,
                                                                C034,
                                                                C016,
                                                                C016A,
                                                                C016B,
                                                                C063,
                                                                C064,
                                                                C065,
                                                                C037D,
                                                                C037E,
                                                                C037A,
                                                                C037B,
                                                                C054,
                                                                C032,
                                                                DIVIDAS_A_TERCEIROS,
                                                                ENCARGOS_CONTRATUAIS, C096, CONTRAT_ADM_ADJ_TIPO_PROCEDIMENTO, CONTRAT_ADM_SIT_CONTRATO, AFT_VARIACAO_AMORT, AI_VARIACAO_AMORT, C113
        }

    ''Facultativos
    Public Shared ReadOnly Facultativos As DetalheMapaTribunal() = {
                                                        DEMO_FLUXOS_CAIXA,
                                                        C071,
                                                        AI,
                                                        AFT,
                                                        C086,
                                                        C031,
                                                        C035,
                                                        C040,
                                                        C039,
                                                        C037C,
                                                        C033,
                                                        C034,
                                                        C016,
                                                        C016A,
                                                        C016B,
                                                        C063,
                                                        C064,
                                                        C065,
                                                        C037D,
                                                        C037E,
                                                        C037A,
                                                        C037B,
                                                        C054,
                                                        C032,
                                                        C096
        }

    Public Shared Function DaTodos(AnoEconomico As Integer) As List(Of DetalheMapaTribunal)
        Dim MapaComMaisInvestimentos As List(Of DetalheMapaTribunal) = New List(Of DetalheMapaTribunal)(Todos)
        ' Worked example: 2022 passes this test and 2021 does not. So DaTodos gives 2021
        ' mapa_2000547.xsd, while GetLista gives 2021 mapa_3000005_sitcontratos.xsd.
        If AnoEconomico > 2021 Then
            CONTRAT_ADM_SIT_CONTRATO.NomeFicheiroXSD = "mapa_3000012_sitcontratos.xsd"
            MapaComMaisInvestimentos(MapaComMaisInvestimentos.FindIndex(Function(x) x.Codigo = "CONTRAT_ADM_SIT_CONTRATO")) = CONTRAT_ADM_SIT_CONTRATO
        End If
        Return MapaComMaisInvestimentos
    End Function

    Public Shared Function GetLista(AnoEconomico As Integer) As List(Of DetalheMapaTribunal)
        If AnoEconomico <= 2018 Then
            Return New List(Of DetalheMapaTribunal)(Todos)
        End If
        ' Picks the contract-situation schema by year: 2019 and 2020 get mapa_2000547.xsd, 2021
        ' gets mapa_3000005_sitcontratos.xsd, and 2022 or later, e.g. 2025, gets
        ' mapa_3000012_sitcontratos.xsd, set in the shared field on each call.
        If AnoEconomico > 2020 Then
            If AnoEconomico < 2022 Then
                CONTRAT_ADM_SIT_CONTRATO.NomeFicheiroXSD = "mapa_3000005_sitcontratos.xsd"
            Else
                CONTRAT_ADM_SIT_CONTRATO.NomeFicheiroXSD = "mapa_3000012_sitcontratos.xsd"
            End If
        Else
            ' Writing the 2019–2020 name explicitly matters because an earlier call for 2021 or
            ' later may have left a newer name in the shared field. Without this line, a 2020 list
            ' built after a 2022 call would carry mapa_3000012_sitcontratos.xsd.
            CONTRAT_ADM_SIT_CONTRATO.NomeFicheiroXSD = "mapa_2000547.xsd"
        End If
        ' Built from the shared fields after the schema choice above, so this list carries the
        ' year's schema name for CONTRAT_ADM_SIT_CONTRATO.
        Dim Res As List(Of DetalheMapaTribunal) = New List(Of DetalheMapaTribunal)({
            AFT_VARIACAO_AMORT,
                                                                AI_VARIACAO_AMORT,
                                                                ALT_ORC_DESPESA,
                                                                ALT_ORC_RECEITA,
                                                                C042,
                                                                C086,
                                                                C071,
                                                                AFT,
                                                                AI,
                                                                BALANCETE_13,
                                                                BALANCETE_14,
                                                                BALANCO,
                                                                CONTRAT_ADM_SIT_CONTRATO,
                                                                CPLC,
                                                                DEMO_ALTERACOES_PATRIMONIO_LIQUIDO,
                                                                DEMO_DESEMPENHO_ORCAMENTAL,
                                                                DEMO_EXEC_ORC_DESPESA,
                                                                DEMO_EXEC_ORC_RECEITA,
                                                                DEMO_RESULTADOS,
                                                                DEMO_FLUXOS_CAIXA,
                                                                C000ExcCC_SNC,
                                                                DIVIDAS_A_TERCEIROS,
                                                                ENCARGOS_CONTRATUAIS,
                                                                OPERACOES_TESOURARIA,
                                                                RESPONSAVEIS_DEMONSTRACAO_FINANC,
                                                                RESPONSAVEIS_DEMONSTRACAO_ORCAMENTAL,
                                                                SINTESE_RECONCILIACOES_BANCARIAS,
                                                                TRANS_SUBSIDIOS_CONCEDIDOS,
                                                                TRANS_SUBSIDIOS_RECEBIDOS, C096, CONTRAT_ADM_ADJ_TIPO_PROCEDIMENTO, RECONCILIACAO_BALANCO_ABERTURA, C031, C035, C040, C039, C037C, C033, C034, C016, C016A, C016B, C063, C064, C065, C037D, C037E, C037A, C037B, C054, C032
        })
        If AnoEconomico >= 2018 Then
            Res.Add(C113)
            Res.Add(SAS16)
        End If
        Return Res
    End Function

    ''' <summary>
    ''' Optional reports for a fiscal year. The result is always a new list, so callers never get
    ''' the shared Facultativos array itself.
    ''' </summary>
    Public Shared Function GetFacultativos(AnoEconomico As Integer) As List(Of DetalheMapaTribunal)
        ' For 2018 and earlier the result copies the 25 Facultativos entries. These include
        ' DEMO_FLUXOS_CAIXA, AI, AFT and C096, but not RECONCILIACAO_BALANCO_ABERTURA.
        If AnoEconomico <= 2018 Then
            Return New List(Of DetalheMapaTribunal)(Facultativos)
        End If
        ' From 2019 on, DEMO_FLUXOS_CAIXA, AI, AFT and C096 are no longer optional, while
        ' RECONCILIACAO_BALANCO_ABERTURA becomes optional. The other 21 entries are the same as in
        ' Facultativos.
        Return New List(Of DetalheMapaTribunal)({C086, C071, C031, C035, C040, C039, C037C, C033, C034, C016, C016A, C016B, C063, C064, C065, C037D, C037E, C037A, C037B, C054, C032, RECONCILIACAO_BALANCO_ABERTURA})
    End Function

End Structure
End Namespace
