Public Structure OrigemLancamento

    ''' <summary>
    ''' Constructor arguments are, in order, the short code, the description and the ID. Every
    ''' NomeReduzido in this catalogue is spelled exactly like its field name, so the field name is
    ''' also the string DetailsLancamento expects. IDs start at 2 here.
    ''' </summary>
    Public Shared RDF As OrigemLancamento = New OrigemLancamento("RDF", "Lancamento de Compromisso - RDF", 2)
    Public Shared RDFAUT As OrigemLancamento = New OrigemLancamento("RDFAUT", "Autorização de Pagamento do Compromisso - RDF", 3)
    Public Shared FCPRDF As OrigemLancamento = New OrigemLancamento("FCPRDF", "Pagamento de Compromisso na Folha de Cofre - RDF", 4)
    Public Shared FCDEPB As OrigemLancamento = New OrigemLancamento("FCDEPB", "Depósito Bancário em Numerário", 5)
    Public Shared FCDEPT As OrigemLancamento = New OrigemLancamento("FCDEPT", "Depósito por Transferencia Bancária", 6)
    Public Shared FCLEVC As OrigemLancamento = New OrigemLancamento("FCLEVC", "Levantamento por Cheque", 7)
    Public Shared FCLEVT As OrigemLancamento = New OrigemLancamento("FCLEVT", "Levantamento por Talão", 8)
    Public Shared FCRECCOL5 As OrigemLancamento = New OrigemLancamento("FCRECCOL5", "Receitas da Coluna 5", 9)
    ''' <summary>
    ''' This ID is 91, out of the otherwise consecutive run from 2 to 79, so IDs cannot be treated
    ''' as array positions or as a dense range. No entry uses ID 1.
    ''' </summary>
    Public Shared FCRECCOL6 As OrigemLancamento = New OrigemLancamento("FCRECCOL6", "Receitas da Coluna 6", 91)
    Public Shared FOLHASV As OrigemLancamento = New OrigemLancamento("FOLHASV", "Registo Folhas de Vencimentos", 10)
    Public Shared REQMATE As OrigemLancamento = New OrigemLancamento("REQMATE", "Registo Requisição Material", 11)
    Public Shared REQPES As OrigemLancamento = New OrigemLancamento("REQPES", "Registo Requisição Pessoal", 12)
    Public Shared GUIASCOMPREC As OrigemLancamento = New OrigemLancamento("GUIASCOMPREC", "Registo Guias Compensação e Receita", 13)
    Public Shared GUIASREPSALDO As OrigemLancamento = New OrigemLancamento("GUIASREPSALDO", "Registo Guias Reposição Saldos", 14)
    Public Shared GUIASPES As OrigemLancamento = New OrigemLancamento("GUIASPES", "Registo Guias de Pessoal", 15)
    Public Shared FOLHASVAUTPAG As OrigemLancamento = New OrigemLancamento("FOLHASVAUTPAG", "Autorização Pagamento Folhas Vencimentos", 16)
    Public Shared GUIASPAUTPAG As OrigemLancamento = New OrigemLancamento("GUIASPAUTPAG", "Autorização Pagamento Guias Vencimentos", 17)
    Public Shared GUIASMCRAUTPAG As OrigemLancamento = New OrigemLancamento("GUIASMCRAUTPAG", "Autorização Pagamento Guias Material (Comp. Rec.)", 18)
    Public Shared GUIASMRPSAUTPAG As OrigemLancamento = New OrigemLancamento("GUIASMRPSAUTPAG", "Autorização Pagamento Guias Material (Repos. Saldo)", 19)
    Public Shared FCPAGFOLHASV As OrigemLancamento = New OrigemLancamento("FCPAGFOLHASV", "Pagamento Folhas Vencimentos", 20)
    Public Shared FCREQMATE As OrigemLancamento = New OrigemLancamento("FCREQMATE", "Folha Cofre Registo Requisição Material", 21)
    Public Shared FCREQPES As OrigemLancamento = New OrigemLancamento("FCREQPES", "Folha Cofre Registo Requisição Pessoal", 22)
    Public Shared FCGUIASCOMPREC As OrigemLancamento = New OrigemLancamento("FCGUIASCOMPREC", "Pagamento Guias Compensação e Receita", 23)
    Public Shared FCGUIASREPSALDO As OrigemLancamento = New OrigemLancamento("FCGUIASREPSALDO", "Pagamento Guias Reposição Saldos", 24)
    Public Shared FCGUIASPES As OrigemLancamento = New OrigemLancamento("FCGUIASPES", "Pagamento Guias de Pessoal", 25)
    ''' <summary>
    ''' The six ORC entries at IDs 26 to 31 combine receita or despesa with inicial, reforço or
    ''' anulação; their codes differ only in those parts, and because lookup needs an exact match, a
    ''' mistyped code fails rather than landing on a neighbour.
    ''' </summary>
    Public Shared ORCRECINIC As OrigemLancamento = New OrigemLancamento("ORCRECINIC", "Orçamento Receita Inicial", 26)
    Public Shared ORCRECREF As OrigemLancamento = New OrigemLancamento("ORCRECREF", "Orçamento Receita Reforço", 27)
    Public Shared ORCRECANUL As OrigemLancamento = New OrigemLancamento("ORCRECANUL", "Orçamento Receita Anulação", 28)
    Public Shared ORCDESPINIC As OrigemLancamento = New OrigemLancamento("ORCDESPINIC", "Orçamento Despesa Inicial", 29)
    Public Shared ORCDESPREF As OrigemLancamento = New OrigemLancamento("ORCDESPREF", "Orçamento Despesa Reforço", 30)
    Public Shared ORCDESPANUL As OrigemLancamento = New OrigemLancamento("ORCDESPANUL", "Orçamento Despesa Anulação", 31)
    Public Shared RELNEC As OrigemLancamento = New OrigemLancamento("RELNEC", "Lancamento de Relação Necessidades", 32)
    Public Shared RELNECENCERR As OrigemLancamento = New OrigemLancamento("RELNECENCERR", "Lancamento de Relação Necessidades - Encerramento", 33)
    Public Shared RDFRELNEC As OrigemLancamento = New OrigemLancamento("RDFRELNEC", "Compromisso - Relação Necessidades", 34)
    Public Shared RDFREPSALDO As OrigemLancamento = New OrigemLancamento("RDFREPSALDO", "Compromisso - Reposição Saldo", 35)
    Public Shared RDFLIBERTMONT As OrigemLancamento = New OrigemLancamento("RDFLIBERTMONT", "Compromisso - Pedido Libertação Montantes", 36)
    Public Shared REGMANUAL As OrigemLancamento = New OrigemLancamento("REGMANUAL", "Registo Manual", 37)


    Public Shared ORCDESPCRED As OrigemLancamento = New OrigemLancamento("ORCDESPCRED", "Orçamento Despesa Créditos Especiais", 38)
    Public Shared ORCDESPDOTCAT As OrigemLancamento = New OrigemLancamento("ORCDESPDOTCAT", "Orçamento Despesa Dotações Retidas - Cativos", 39)
    Public Shared ORCDESPDOTDESCAT As OrigemLancamento = New OrigemLancamento("ORCDESPDOTDESCAT", "Orçamento Despesa Dotações Retidas - Descativos", 40)

    Public Shared FOLHASVCAB As OrigemLancamento = New OrigemLancamento("FOLHASVCAB", "Folhas de Vencimentos Cabimento", 41)
    Public Shared FOLHASVCOMP As OrigemLancamento = New OrigemLancamento("FOLHASVCOMP", "Folhas de Vencimentos Compromisso", 42)

    Public Shared RDFTRANSFARM As OrigemLancamento = New OrigemLancamento("RDFTRANSFARM", "Compromisso - Transferência de Armazém", 43)
    Public Shared RECEITANAOCOBRADA As OrigemLancamento = New OrigemLancamento("RECEITANAOCOBRADA", "Receitas Não Cobradas", 44)
    ''' <summary>
    ''' This has the same NomeLongo as FCPRDF, so the description cannot tell the two sources apart.
    ''' Only NomeReduzido and ID are distinct.
    ''' </summary>
    Public Shared FCPRDFSASE As OrigemLancamento = New OrigemLancamento("FCPRDFSASE", "Pagamento de Compromisso na Folha de Cofre - RDF", 45)
    Public Shared BALANCCMV As OrigemLancamento = New OrigemLancamento("BALANCCMV", "Balanço Mercadorias Sase - Movimentos", 46)
    Public Shared BALANCREG As OrigemLancamento = New OrigemLancamento("BALANCREG", "Balanço Mercadorias Sase - Regularizações", 47)


    Public Shared ANALIAMORT As OrigemLancamento = New OrigemLancamento("ANALIAMORT", "Contabilidade Analitica Amortizações", 48)
    Public Shared ANALIVENC As OrigemLancamento = New OrigemLancamento("ANALIVENC", "Contabilidade Analitica Vencimentos", 49)


    ''' <summary>
    ''' IDs 50 to 55 are the only entries whose descriptions start with "Saldo Inicial -".
    ''' SALDOSINICIAS (65) and the two V2 entries (68, 69) use the bare "Saldo Inicial", so a
    ''' description prefix filter returns 6 entries with the dash and 9 without it.
    ''' </summary>
    Public Shared RECEITAARR As OrigemLancamento = New OrigemLancamento("RECEITAARR", "Saldo Inicial - Receita Arrecadada", 50)
    Public Shared CONTCARTOES As OrigemLancamento = New OrigemLancamento("CONTCARTOES", "Saldo Inicial - Conta cartões alunos", 51)
    Public Shared IMOBILIZADO As OrigemLancamento = New OrigemLancamento("IMOBILIZADO", "Saldo Inicial - Imobilizado", 52)
    Public Shared SIEXIST As OrigemLancamento = New OrigemLancamento("SIEXIST", "Saldo Inicial - Existências", 53)
    Public Shared DIVIDASTERC As OrigemLancamento = New OrigemLancamento("DIVIDASTERC", "Saldo Inicial - Dividas as terceiros", 54)
    Public Shared SALDOSFF As OrigemLancamento = New OrigemLancamento("SALDOSFF", "Saldo Inicial - Saldos Fonte Financiamento", 55)


    Public Shared ORCRECCRED As OrigemLancamento = New OrigemLancamento("ORCRECCRED", "Orçamento Receita Créditos Especiais", 56)
    Public Shared ANALITICA As OrigemLancamento = New OrigemLancamento("ANALITICA", "Lançamento geral analítica", 57)
    Public Shared ANALITICAREG As OrigemLancamento = New OrigemLancamento("ANALITICAREG", "Lançamento geral analítica para regularizações", 58)
    Public Shared ANALITICAENCERRAMENTO As OrigemLancamento = New OrigemLancamento("ANALITICAENCERRAMENTO", "Encerramento da analitica", 59)
    Public Shared ANALITICAENCERRAMENTOCINDIRETO As OrigemLancamento = New OrigemLancamento("ANALITICAENCERRAMENTOCINDIRETO", "Encerramento da analitica, custo indireto", 60)
    Public Shared SALDOSDESCVENC As OrigemLancamento = New OrigemLancamento("SALDOSDESCVENC", "Saldos Iniciais, descontos de vencimentos", 61)
    Public Shared AQUISICAOBENS As OrigemLancamento = New OrigemLancamento("AQUISICAOBENS", "Aquisição de bens", 62)
    Public Shared ABATEBENS As OrigemLancamento = New OrigemLancamento("ABATEBENS", "Abate de bens", 63)
    Public Shared ABATEBENSANALITICA As OrigemLancamento = New OrigemLancamento("ABATEBENSANALITICA", "Abate de bens (Analitica)", 64)
    Public Shared SALDOSINICIAS As OrigemLancamento = New OrigemLancamento("SALDOSINICIAS", "Saldo Inicial", 65)
    Public Shared DEMORESULTADOSMES13 As OrigemLancamento = New OrigemLancamento("DEMORESULTADOSMES13", "Demonstração de Resultados (Mês 13 - Final)", 66)
    Public Shared BALANCOPOCMES13 As OrigemLancamento = New OrigemLancamento("BALANCOPOCMES13", "Balanço POC (Mês 13 - Final)", 67)
    ''' <summary>
    ''' SALDOSINICIAS, SALDOSINICIASV2 and SALDOSINICIASV2ANALITICA all share the description "Saldo
    ''' Inicial". A lookup or display that keys on NomeLongo would merge these three.
    ''' </summary>
    Public Shared SALDOSINICIASV2 As OrigemLancamento = New OrigemLancamento("SALDOSINICIASV2", "Saldo Inicial", 68)
    Public Shared SALDOSINICIASV2ANALITICA As OrigemLancamento = New OrigemLancamento("SALDOSINICIASV2ANALITICA", "Saldo Inicial", 69)
    Public Shared ANALITICACMVMC As OrigemLancamento = New OrigemLancamento("ANALITICACMVMC", "Lançamento geral analítica para CMVMC", 70)
    Public Shared CONTASSALDAM As OrigemLancamento = New OrigemLancamento("CONTASSALDAM", "Contas que saldam entre si", 71)

    ''' <summary>
    ''' Codes containing ENCERRAMENTO (59, 60, 72 to 75, 78, 79) do not line up with descriptions
    ''' containing "Encerramento". IDs 74 and 75 lack that word in their description, while
    ''' RELNECENCERR at 33 has it, so grouping by code and grouping by description give different
    ''' sets.
    ''' </summary>
    Public Shared ORCAMENTOENCERRAMENTO As OrigemLancamento = New OrigemLancamento("ORCAMENTOENCERRAMENTO", "Encerramento de orçamento", 72)
    Public Shared DESORCAMENTALENCERRAMENTO As OrigemLancamento = New OrigemLancamento("DESORCAMENTALENCERRAMENTO", "Encerramento de apuramento de desempenho orçamental", 73)
    Public Shared TRANSFRESULLIQUIDENCERRAMENTO As OrigemLancamento = New OrigemLancamento("TRANSFRESULLIQUIDENCERRAMENTO", "Transferência Resultado Líquido do Exercício a Resultados Transitados", 74)
    Public Shared APRESULTADOSENCERRAMENTO As OrigemLancamento = New OrigemLancamento("APRESULTADOSENCERRAMENTO", "Apuramento de resultados", 75)

    Public Shared REGULDESPESAPERIODOFUTURO As OrigemLancamento = New OrigemLancamento("REGULDESPESAPERIODOFUTURO", "Regularização de despesa de períodos futuros", 76)
    Public Shared REGULRECEITASPERIODOFUTURO As OrigemLancamento = New OrigemLancamento("REGULRECEITASPERIODOFUTURO", "Regularização de receita de períodos futuros", 77)

    Public Shared COMPROMENCERRAMENTOREQ As OrigemLancamento = New OrigemLancamento("COMPROMENCERRAMENTOREQ", "Encerramento de compromisso requisição", 78)
    ''' <summary>
    ''' This holds 79, the top of the consecutive run. Because FCRECCOL6 already holds 91, taking
    ''' the highest ID plus one would give 92, while the lowest unused ID above the run is 80.
    ''' </summary>
    Public Shared COMPROMENCERRAMENTO As OrigemLancamento = New OrigemLancamento("COMPROMENCERRAMENTO", "Encerramento de compromisso", 79)

    Public Shared ReadOnly Todos() As OrigemLancamento = New OrigemLancamento() {RDF, RDFAUT, FCPRDF, FCPRDFSASE, FCDEPB, FCDEPT, FCLEVC, FCLEVT, FOLHASV _
                                                                          , FCRECCOL5, FCRECCOL6, REQMATE, REQPES, GUIASCOMPREC, GUIASREPSALDO, GUIASPES _
                                                                           , FOLHASVAUTPAG, GUIASPAUTPAG, GUIASMCRAUTPAG, GUIASMRPSAUTPAG, FCPAGFOLHASV, FCREQMATE _
                                                                           , FCREQPES, FCGUIASCOMPREC, FCGUIASREPSALDO, FCGUIASPES _
                                                                           , ORCRECINIC, ORCRECREF, ORCRECANUL, ORCDESPINIC _
                                                                             , ORCDESPREF, ORCDESPANUL, RELNEC, RELNECENCERR, RDFRELNEC, _
                                                                             RDFREPSALDO, RDFLIBERTMONT, REGMANUAL, ORCDESPCRED, ORCDESPDOTCAT _
                                                                             , ORCDESPDOTDESCAT, FOLHASVCAB, FOLHASVCOMP _
                                                                             , RDFTRANSFARM, RECEITANAOCOBRADA, BALANCCMV, BALANCREG, ANALIAMORT _
                                                                             , ANALIVENC, RECEITAARR, CONTCARTOES, IMOBILIZADO, SIEXIST, DIVIDASTERC, SALDOSFF _
                                                                             , ORCRECCRED, ANALITICA, ANALITICAREG, ANALITICAENCERRAMENTO _
                                                                             , ANALITICAENCERRAMENTOCINDIRETO, SALDOSDESCVENC, AQUISICAOBENS, ABATEBENS _
                                                                             , ABATEBENSANALITICA, SALDOSINICIAS, DEMORESULTADOSMES13, BALANCOPOCMES13, SALDOSINICIASV2 _
                                                                             , SALDOSINICIASV2ANALITICA, ANALITICACMVMC, CONTASSALDAM, ORCAMENTOENCERRAMENTO, DESORCAMENTALENCERRAMENTO, TRANSFRESULLIQUIDENCERRAMENTO _
                                                                             , APRESULTADOSENCERRAMENTO, REGULDESPESAPERIODOFUTURO, REGULRECEITASPERIODOFUTURO, COMPROMENCERRAMENTOREQ, COMPROMENCERRAMENTO}

    ''' <summary>
    ''' DetailsLancamento matches on this property alone, and all 79 codes are distinct.
    ''' </summary>
    Public Property NomeReduzido() As String
    Public Property NomeLongo() As String
    Public Property ID As Integer

    Public Shared Function DetailsLancamento(CodigoLancamento As String) As OrigemLancamento
        Return Todos.First(Function(x) x.NomeReduzido = CodigoLancamento)
    End Function

    ''' <summary>
    ''' The private constructor means named entries are created only in this structure. As with any
    ''' structure, `New OrigemLancamento()` and an uninitialized variable still yield a value with
    ''' Nothing names and ID 0, which matches no catalogue entry.
    ''' </summary>
    Private Sub New(valorNomeReduzido As String, valorNomeLongo As String, ByVal ordem As Integer)
        ' Values are stored exactly as given, with no check against other entries, so unique codes
        ' and IDs depend only on the declarations above.
        NomeReduzido = valorNomeReduzido
        NomeLongo = valorNomeLongo
        ID = ordem
    End Sub
End Structure
