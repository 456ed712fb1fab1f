' Defines small filter objects for cash-flow data, plus the TipoItem enum that lists the
' statement's lines. Each filter holds its criteria in public fields and exposes instance Boolean
' methods that take one item: a ValoresConta, Dados, Dados.DadosLinha, DTOContas or
' DTOLancamentoContaPOC. These methods have the one-argument shape of a Predicate(Of T) delegate.
' The fields must be set before any test runs. Copy constructors assign each copied field from
' another instance, so list and array fields end up shared between the two objects, and a Nothing
' argument leaves every field at its default.
Imports System.ComponentModel
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Collections

Namespace DAL
Partial Public Class FluxosCaixa2018Service

    Partial Friend NotInheritable Class sw
        ''' <summary>
        ''' Classification prefixes read by both ClassificacaoNaoIncluida methods, so changing this
        ''' list changes what both of them accept.
        ''' </summary>
        Public jaa As List(Of String)

        ''' <summary>
        ''' Negates UiExtensions.StartsWithAny on the account's _Classificacao against jaa, so an
        ''' account passes only when that prefix test fails for the whole list.
        ''' </summary>
        Friend Function ClassificacaoNaoIncluida(x As ValoresConta) As Boolean

            Return Not UiExtensions.StartsWithAny(x.DadosConta._Classificacao, jaa)

        End Function

        ''' <summary>
        ''' Same body as ClassificacaoNaoIncluida and reads the same jaa list; only the method, and
        ''' so the delegate made from it, differs.
        ''' </summary>
        Friend Function ClassificacaoNaoIncluida2(x As ValoresConta) As Boolean

            Return Not UiExtensions.StartsWithAny(x.DadosConta._Classificacao, jaa)

        End Function

        ''' <summary>
        ''' Account-code prefixes shared by all four ContaIncluida variants below.
        ''' </summary>
        Public jab As List(Of String)

        ''' <summary>
        ''' Passes an account when UiExtensions.StartsWithAny matches its _CodigoConta against jab;
        ''' this is the opposite sense of the classification tests above.
        ''' </summary>
        Friend Function ContaIncluida(x As ValoresConta) As Boolean

            Return UiExtensions.StartsWithAny(x.DadosConta._CodigoConta, jab)

        End Function

        ''' <summary>
        ''' Same test as ContaIncluida over the same jab list.
        ''' </summary>
        Friend Function ContaIncluida2(x As ValoresConta) As Boolean

            Return UiExtensions.StartsWithAny(x.DadosConta._CodigoConta, jab)

        End Function

        ''' <summary>
        ''' Same test as ContaIncluida over the same jab list.
        ''' </summary>
        Friend Function ContaIncluida3(x As ValoresConta) As Boolean

            Return UiExtensions.StartsWithAny(x.DadosConta._CodigoConta, jab)

        End Function

        ''' <summary>
        ''' Same test as ContaIncluida over the same jab list.
        ''' </summary>
        Friend Function ContaIncluida4(x As ValoresConta) As Boolean

            Return UiExtensions.StartsWithAny(x.DadosConta._CodigoConta, jab)

        End Function
    End Class

    ''' <summary>
    ''' Matches ValoresConta rows whose account funding source equals FonteFinanc exactly, using VB
    ''' string equality.
    ''' </summary>
    Friend NotInheritable Class FiltroFonteFinanc

        ''' <summary>
        ''' Copy constructor; with Nothing the new filter keeps FonteFinanc at Nothing.
        ''' </summary>
        Public Sub New(arg0 As FiltroFonteFinanc)
            If arg0 IsNot Nothing Then
                FonteFinanc = arg0.FonteFinanc
            End If
        End Sub

        Public Sub New()
        End Sub

        Public FonteFinanc As String

        Friend Function TemFonteFinanc(x As ValoresConta) As Boolean

            Return x.DadosConta._FonteFinanc = FonteFinanc
        End Function
    End Class

    ''' <summary>
    ''' Pairs a funding-source equality test with an account-code exclusion list, so a caller can
    ''' apply both tests to the same rows.
    ''' </summary>
    Friend NotInheritable Class FiltroFonteFinancContas

        ''' <summary>
        ''' Copies FonteFinanc and ContasExcluidas only; Predicado is not copied and stays Nothing
        ''' in the new instance. The copy shares the source's ContasExcluidas list object.
        ''' </summary>
        Public Sub New(arg0 As FiltroFonteFinancContas)
            If arg0 IsNot Nothing Then
                FonteFinanc = arg0.FonteFinanc
                ContasExcluidas = arg0.ContasExcluidas
            End If
        End Sub

        Public Sub New()
        End Sub

        Public FonteFinanc As String
        Public ContasExcluidas As List(Of String)
        ''' <summary>
        ''' Delegate slot over ValoresConta; nothing in this class reads or assigns it.
        ''' </summary>
        Public Predicado As Predicate(Of ValoresConta)

        Friend Function TemFonteFinanc(x As ValoresConta) As Boolean

            Return x.DadosConta._FonteFinanc = FonteFinanc
        End Function

        ''' <summary>
        ''' Rejects a row when its _CodigoConta passes StartsWithAny against ContasExcluidas, and
        ''' keeps it otherwise.
        ''' </summary>
        Friend Function ContaNaoExcluida(x As ValoresConta) As Boolean

            Return Not UiExtensions.StartsWithAny(x.DadosConta._CodigoConta, ContasExcluidas)
        End Function
    End Class

    ''' <summary>
    ''' Matches rows by integer foreign keys: the two folha-cofre keys together, or the encargo key
    ''' on its own.
    ''' </summary>
    Friend NotInheritable Class FiltroFolhaCofreEncargo

        Public Sub New(arg0 As FiltroFolhaCofreEncargo)
            If arg0 IsNot Nothing Then
                FolhaCofre = arg0.FolhaCofre
                FolhaCofreASE = arg0.FolhaCofreASE
                Encargo = arg0.Encargo
            End If
        End Sub

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Integer fields default to 0, so the parameterless constructor gives a filter that
        ''' compares against 0 until the caller sets the fields.
        ''' </summary>
        Public FolhaCofre As Integer
        Public FolhaCofreASE As Integer
        Public Encargo As Integer

        ''' <summary>
        ''' Uses And rather than AndAlso, so both comparisons are always evaluated; both keys must
        ''' match. Example: FolhaCofre=3 and FolhaCofreASE=0 reject a row with FkFolhaCofre=3 and
        ''' FkFolhaCofreASE=5.
        ''' </summary>
        Friend Function TemFolhaCofre(x As ValoresConta) As Boolean

            Return x.FkFolhaCofre = FolhaCofre And
                x.FkFolhaCofreASE = FolhaCofreASE

        End Function

        ''' <summary>
        ''' Compares only FkEncargo, independent of the folha-cofre fields.
        ''' </summary>
        Friend Function TemEncargo(x As ValoresConta) As Boolean

            Return x.FkEncargo = Encargo
        End Function

        ''' <summary>
        ''' Same test as TemFolhaCofre.
        ''' </summary>
        Friend Function TemFolhaCofre2(x As ValoresConta) As Boolean

            Return x.FkFolhaCofre = FolhaCofre And
                x.FkFolhaCofreASE = FolhaCofreASE

        End Function

        ''' <summary>
        ''' Same test as TemEncargo.
        ''' </summary>
        Friend Function TemEncargo2(x As ValoresConta) As Boolean

            Return x.FkEncargo = Encargo
        End Function
    End Class

    ''' <summary>
    ''' Combines a single-type test on Dados with include and exclude code-prefix lists on
    ''' ValoresConta. It has no copy constructor, so every field must be assigned directly.
    ''' </summary>
    Friend NotInheritable Class FiltroTipoContas

        Public Sub New()
        End Sub

        Public Tipo As TipoItem

        ''' <summary>
        ''' Compares the row's Linha.Tipo with the single Tipo field. Tipo defaults to
        ''' FluxosCaixaAtividadesOperacionais (0) if never set.
        ''' </summary>
        Friend Function TemTipo(x As Dados) As Boolean

            Return x.Linha.Tipo = Tipo
        End Function

        Public ContasIncluidas As List(Of String)

        Friend Function ContaIncluida(x As ValoresConta) As Boolean

            ' Keeps a row when StartsWithAny matches its _CodigoConta against ContasIncluidas.
            Return UiExtensions.StartsWithAny(x.DadosConta._CodigoConta, ContasIncluidas)
        End Function

        Friend Function ContaIncluida2(x As ValoresConta) As Boolean

            ' Same test as ContaIncluida.
            Return UiExtensions.StartsWithAny(x.DadosConta._CodigoConta, ContasIncluidas)
        End Function

        Public ContasExcluidas As List(Of String)

        Friend Function ContaNaoExcluida(x As ValoresConta) As Boolean

            ' Keeps a row unless StartsWithAny matches its _CodigoConta against ContasExcluidas.
            Return Not UiExtensions.StartsWithAny(x.DadosConta._CodigoConta, ContasExcluidas)
        End Function

        Friend Function ContaNaoExcluida2(x As ValoresConta) As Boolean

            ' Same test as ContaNaoExcluida.
            Return Not UiExtensions.StartsWithAny(x.DadosConta._CodigoConta, ContasExcluidas)
        End Function
    End Class

    ''' <summary>
    ''' Offers both a single-type test and a list-membership test on Dados rows.
    ''' </summary>
    Friend NotInheritable Class FiltroTipoLista

        ''' <summary>
        ''' Copies Tipo by value and Tipos by reference, so both filters then see the same list.
        ''' </summary>
        Public Sub New(arg0 As FiltroTipoLista)
            If arg0 IsNot Nothing Then
                Tipo = arg0.Tipo
                Tipos = arg0.Tipos
            End If
        End Sub

        Public Sub New()
        End Sub

        Public Tipo As TipoItem

        Friend Function TemTipo(x As Dados) As Boolean

            Return x.Linha.Tipo = Tipo
        End Function

        Public Tipos As List(Of TipoItem)

        Friend Function TemTipoNaLista(x As Dados) As Boolean

            ' List.Contains on Tipos; Tipos must be assigned first, because calling Contains on
            ' Nothing throws NullReferenceException.
            Return Tipos.Contains(x.Linha.Tipo)
        End Function
    End Class

    ''' <summary>
    ''' List-only form of the type test in FiltroTipoLista.
    ''' </summary>
    Friend NotInheritable Class FiltroTipos

        Public Sub New(arg0 As FiltroTipos)
            If arg0 IsNot Nothing Then
                Tipos = arg0.Tipos
            End If
        End Sub

        Public Sub New()
        End Sub

        Public Tipos As List(Of TipoItem)

        Friend Function TemTipoNaLista(x As Dados) As Boolean

            ' Needs Tipos assigned before use, as in FiltroTipoLista.TemTipoNaLista.
            Return Tipos.Contains(x.Linha.Tipo)
        End Function
    End Class

    ''' <summary>
    ''' Works on DTOContas rather than ValoresConta and tests _Classificacao for whole-string
    ''' equality, unlike the prefix tests in sw.
    ''' </summary>
    Friend NotInheritable Class FiltroClassificacao

        Public Sub New(arg0 As FiltroClassificacao)
            If arg0 IsNot Nothing Then
                Classificacao = arg0.Classificacao
            End If
        End Sub

        Public Sub New()
        End Sub

        Public Classificacao As String

        Friend Function TemClassificacao(x As DTOContas) As Boolean

            Return x._Classificacao = Classificacao
        End Function
    End Class

    ''' <summary>
    ''' Selects POC postings inside a date window whose account begins with one of four
    ''' two-character groups.
    ''' </summary>
    Friend NotInheritable Class FiltroLancamentosPeriodo

        Public Sub New(arg0 As FiltroLancamentosPeriodo)
            If arg0 IsNot Nothing Then
                DataInicio = arg0.DataInicio
                DataFim = arg0.DataFim
            End If
        End Sub

        Public Sub New()
        End Sub

        Public DataInicio As Date
        Public DataFim As Date

        Friend Function LancamentoNoPeriodo(x As DTOLancamentoContaPOC) As Boolean

            ' Left takes the first two characters of _ContaPOC. Example: "2711" gives "27", which
            ' is in the list, so the row passes if its date is in range; "2511" gives "25" and
            ' fails. And evaluates both conditions for every row.
            Return x._DataLancamento.IsBetween(DataInicio, DataFim) And
                    Left(x._ContaPOC, 2).IsIn("24", "27", "43", "44")

        End Function
    End Class

    ''' <summary>
    ''' Single-key encargo test on ValoresConta, matching FiltroFolhaCofreEncargo.TemEncargo.
    ''' </summary>
    Friend NotInheritable Class FiltroEncargo

        Public Sub New(arg0 As FiltroEncargo)
            If arg0 IsNot Nothing Then
                Encargo = arg0.Encargo
            End If
        End Sub

        Public Sub New()
        End Sub

        Public Encargo As Integer

        Friend Function TemEncargo(x As ValoresConta) As Boolean

            Return x.FkEncargo = Encargo
        End Function
    End Class

    ''' <summary>
    ''' Tests the _FKEncargoSASE key on POC postings against EncargoSASE, which is 0 unless set.
    ''' </summary>
    Friend NotInheritable Class FiltroEncargoSASE

        Public Sub New(arg0 As FiltroEncargoSASE)
            If arg0 IsNot Nothing Then
                EncargoSASE = arg0.EncargoSASE
            End If
        End Sub

        Public Sub New()
        End Sub

        Public EncargoSASE As Integer

        Friend Function TemEncargoSASE(x As DTOLancamentoContaPOC) As Boolean

            Return x._FKEncargoSASE = EncargoSASE
        End Function
    End Class

    ''' <summary>
    ''' Single-type test on Dados rows.
    ''' </summary>
    Friend NotInheritable Class FiltroTipo

        Public Sub New(arg0 As FiltroTipo)
            If arg0 IsNot Nothing Then
                Tipo = arg0.Tipo
            End If
        End Sub

        Public Sub New()
        End Sub

        Public Tipo As TipoItem

        Friend Function TemTipo(x As Dados) As Boolean

            Return x.Linha.Tipo = Tipo
        End Function
    End Class

    ''' <summary>
    ''' Exact FF match on Dados.DadosLinha rows.
    ''' </summary>
    Friend NotInheritable Class FiltroFF

        Public Sub New(arg0 As FiltroFF)
            If arg0 IsNot Nothing Then
                FF = arg0.FF
            End If
        End Sub

        Public Sub New()
        End Sub

        Public FF As String

        Friend Function TemFF(x As Dados.DadosLinha) As Boolean

            Return x.FF = FF
        End Function

        Friend Function TemFF2(x As Dados.DadosLinha) As Boolean

            ' Same test as TemFF.
            Return x.FF = FF
        End Function
    End Class

    ''' <summary>
    ''' Matches statement lines by economic classification together with the FF held in a separate
    ''' FiltroFF.
    ''' </summary>
    Friend NotInheritable Class FiltroClEconomicaFF

        ''' <summary>
        ''' Copies ClEconomica only; FiltroFonte stays Nothing in the copy.
        ''' </summary>
        Public Sub New(arg0 As FiltroClEconomicaFF)
            If arg0 IsNot Nothing Then
                ClEconomica = arg0.ClEconomica
            End If
        End Sub

        Public Sub New()
        End Sub

        Public ClEconomica As String
        ''' <summary>
        ''' Both tests below read FiltroFonte.FF, so this must refer to a FiltroFF before either
        ''' test is called.
        ''' </summary>
        Public FiltroFonte As FiltroFF

        Friend Function TemClEconomica8FF(x As Dados.DadosLinha) As Boolean

            ' Compares only the first 8 characters of each classification. Example: ClEconomica
            ' "02.02.01.A" and a line "02.02.01.B" both give "02.02.01", so the result then
            ' depends on the FF match.
            Return Left(x.ClEconomica, 8) = Left(ClEconomica, 8) And
                  x.FF = FiltroFonte.FF

        End Function

        Friend Function TemClEconomicaFF(x As Dados.DadosLinha) As Boolean

            ' Whole-string version of TemClEconomica8FF, so "02.02.01.A" does not match
            ' "02.02.01.B".
            Return x.ClEconomica = ClEconomica And
                  x.FF = FiltroFonte.FF

        End Function
    End Class

    ''' <summary>
    ''' Filters lines by economic classification and FF. The FF codes come from FFService for the
    ''' year in Ano, each looked up with an empty second argument.
    ''' </summary>
    Friend NotInheritable Class FiltroFFAno

        Public Sub New(arg0 As FiltroFFAno)
            If arg0 IsNot Nothing Then
                Ano = arg0.Ano
            End If
        End Sub

        Public Sub New()
        End Sub

        Public Ano As Integer

        Friend Function LinhaNaoExcluida(x As Dados.DadosLinha) As Boolean

            ' Excludes a line if its classification starts with "02" or its FF equals either the
            ' GetFF_111 or the GetFF_243 value. Because And does not short-circuit, FFService is
            ' called for every line tested.
            Return Not Left(x.ClEconomica, 2).IsIn("02") And
                        Not x.FF.IsIn(FFService.GetFF_111(Ano, ""),
                                          FFService.GetFF_243(Ano, ""))

        End Function

        Friend Function LinhaIncluida(x As Dados.DadosLinha) As Boolean

            Return Left(x.ClEconomica, 8).IsIn("02.02.01", "02.02.05", "02.02.99", "08.02.09", "06.02.03", "06.03.01", "06.06.03") And
                        x.FF.IsIn(FFService.GetFF_111(Ano, ""),
                                                FFService.GetFF_123(Ano, ""),
                                                FFService.GetFF_243(Ano, ""))

        End Function
    End Class

    ''' <summary>
    ''' List-based type filter without a copy constructor; Tipos must be set directly.
    ''' </summary>
    Friend NotInheritable Class FiltroTiposLista

        Public Sub New()
        End Sub

        Public Tipos As List(Of TipoItem)

        Friend Function TemTipo(x As Dados) As Boolean

            Return Tipos.Contains(x.Linha.Tipo)
        End Function

        Friend Function TemTipo2(x As Dados) As Boolean

            ' Same test as TemTipo.
            Return Tipos.Contains(x.Linha.Tipo)
        End Function
    End Class

    ''' <summary>
    ''' Array-based type test that checks membership with the IsIn extension.
    ''' </summary>
    Friend NotInheritable Class FiltroTiposArray

        Public Sub New(arg0 As FiltroTiposArray)
            If arg0 IsNot Nothing Then
                Tipos = arg0.Tipos
            End If
        End Sub

        Public Sub New()
        End Sub

        Public Tipos As TipoItem()

        Friend Function TemTipo(x As Dados) As Boolean

            Return x.Linha.Tipo.IsIn(Tipos)
        End Function
    End Class

    ''' <summary>
    ''' Same fields and test as FiltroTiposArray, kept as a separate type.
    ''' </summary>
    Friend NotInheritable Class FiltroTiposArray2

        Public Sub New(arg0 As FiltroTiposArray2)
            If arg0 IsNot Nothing Then
                Tipos = arg0.Tipos
            End If
        End Sub

        Public Sub New()
        End Sub

        Public Tipos As TipoItem()

        Friend Function TemTipo(x As Dados) As Boolean

            Return x.Linha.Tipo.IsIn(Tipos)
        End Function
    End Class

    Public Enum TipoItem As Integer
        <Description("Fluxos de caixa das atividades operacionais")>
        FluxosCaixaAtividadesOperacionais = 0
        <Description("Recebimentos de clientes")>
        RecebClientes = 1
        <Description("Recebimentos de contribuintes")>
        RecebContribuintes = 2
        <Description("Recebimentos de utentes")>
        RecebUtentes = 3
        <Description("Pagamentos a fornecedores")>
        PagmtoFornecedores = 4
        <Description("Pagamentos ao pessoal")>
        PagmtoPessoal = 5
        <Description("Caixa gerada pelas operações")>
        CaixaGeradaOperacoes = 6
        <Description("Outros recebimentos")>
        OutrosRecebimentos = 7
        <Description("Outros pagamentos")>
        OutrosPagamentos = 8
        ''' <summary>
        ''' Subtotal line for operating activities; its label carries the (a) used in
        ''' VariacaoCaixaEquivalentes.
        ''' </summary>
        <Description("Fluxos de caixa das atividades operacionais (a)")>
        FluxosCaixaAtividadesOperacionais_Alinea_A = 9
        <Description("Fluxos de caixa das atividades de investimento")>
        FluxosCaixaAtividadesInvestimento = 10
        <Description("Pagamentos respeitantes a:")>
        PagamentosRespeitantes = 11
        <Description("Ativos fixos tangíveis")>
        PagmtoAtivosFixosTangiveis = 12
        <Description("Ativos intangíveis")>
        PagmtoAtivosIntangiveis = 13
        <Description("Propriedades de investimento")>
        PagmtoPropriedadesInvestimento = 14
        <Description("Investimentos financeiros")>
        PagmtoInvestimentosFinanceiros = 15
        <Description("Outros ativos")>
        PagmtoOutrosAtivos = 16
        <Description("Recebimentos provenientes de:")>
        RecebimentosProvenientes = 17
        <Description("Ativos fixos tangíveis")>
        RecebAtivosFixosTangiveis = 18
        <Description("Ativos intangíveis")>
        RecebAtivosIntangiveis = 19
        <Description("Propriedades de investimento")>
        RecebPropriedadesInvestimento = 20
        <Description("Investimentos financeiros")>
        recebInvestimentosFinanceiros = 21
        <Description("Outros ativos")>
        RecebOutrosAtivos = 22
        <Description("Subsídios ao investimento")>
        RecebSubsidiosInvestimento = 23
        <Description("Transferências de capital")>
        RecebTransfCapital = 24
        <Description("Juros e rendimentos similares")>
        RecebJurosRendimentosSimilares = 25
        <Description("Dividendos")>
        RecebDividendos = 26
        ''' <summary>
        ''' Subtotal line (b) for investing activities; the member name spells Aliena, unlike the
        ''' _Alinea_ names elsewhere.
        ''' </summary>
        <Description("Fluxos de caixa das atividades de investimento (b)")>
        FluxosCaixaAtividadesInvestimento_Aliena_B = 27
        <Description("Fluxos de caixa das atividades de financiamento")>
        FluxosCaixaAtividadesFinanciamento = 28
        <Description("Recebimentos provenientes de:")>
        Financ_RecebimentosProvenientes = 29
        <Description("Financiamentos obtidos")>
        Financ_RecebFinanciamentosObtidos = 30
        <Description("Realizações de capital e de outros instrumentos de capital")>
        Financ_RecebRealizCapitalOutrosInstrumentosCapital = 31
        <Description("Cobertura de prejuízos")>
        Financ_RecebCoberturaPrejuizos = 32
        <Description("Doações")>
        Financ_RecebDoacoes = 33
        <Description("Outras operações de financiamento")>
        Financ_RecebOutrasOperacoesFinanciamento = 34
        <Description("Pagamentos respeitantes a:")>
        Financ_pagmtoRespeitantes = 35
        <Description("Financiamentos obtidos")>
        Financ_pagmtoFinanciamentoObtidos = 36
        <Description("Juros e gastos similares")>
        Financ_pagmtoJurosGastosSimilares = 37
        <Description("Dividendos")>
        Financ_pagmtoDividendos = 38
        <Description("Reduções de capital e outros instrumentos de capital")>
        Financ_pagmtoReducoesCapitalOutosInstrumentosCapital = 39
        <Description("Outras operações de financiamento")>
        Financ_pagmtoOutrasOperacoesFinanciamento = 40
        <Description("Fluxos de caixa das atividades de financiamento (c)")>
        FluxosCaixaAtividadesFinanciamento_Alinea_C = 41
        ''' <summary>
        ''' Its label names the (a+b+c) combination of the subtotals at values 9, 27 and 41; this
        ''' enum itself does no arithmetic.
        ''' </summary>
        <Description("Variação de caixa e seus equivalentes (a+b+c)")>
        VariacaoCaixaEquivalentes = 42
        <Description("Efeito das diferenças de câmbio")>
        EfeitoDiferencasCambio = 43
        <Description("Caixa e seus equivalentes no inicio do periodo")>
        CaixaEquivalentesInicioPeriodo = 44
        <Description("Caixa e seus equivalentes no fim do periodo")>
        CaixaEquivalentesFimPeriodo = 45
        ''' <summary>
        ''' Heading for the reconciliation block 46 to 58, which repeats the start-of-period items
        ''' (47 to 52) and end-of-period items (53 to 58) in the same pattern.
        ''' </summary>
        <Description("CONCILIAÇÃO ENTRE CAIXA E SEUS EQUIVALENTES E SALDO DE GERÊNCIA")>
        ConciliacaoCaixaEquivalentesSaldoGerencia = 46
        <Description("Caixa e seus equivalentes no inicio do periodo")>
        SaldoGer_CaixaEquivalentesInicioPeriodo = 47
        <Description("Equivalentes a caixa no inicio do periodo")>
        SaldoGer_EquivalentesCaixaInicioPeriodo = 48
        <Description("Variações cambiais de caixa no inicio do periodo")>
        SaldoGer_VariacoesCambiaisCaixaInicioPeriodo = 49
        <Description("Saldo gerência anterior")>
        SaldoGer_SaldoGerenciaAnterior = 50
        <Description("De execução orçamental")>
        SaldoGer_ExecucaoOrcamentalInicioPeriodo = 51
        <Description("De operações de tesouraria")>
        SaldoGer_OperacoesTesourariaInicioPeriodo = 52
        <Description("Caixa e seus equivalentes no fim do periodo")>
        SaldoGer_CaixaEquivalentesFimPeriodo = 53
        <Description("Equivalentes a caixa no fim do periodo")>
        SaldoGer_EquivalentesCaixaFimPeriodo = 54
        <Description("Variações cambiais de caixa no fim do periodo")>
        SaldoGer_VariacoesCambiaisCaixaFimPeriodo = 55
        <Description("Saldo gerência seguinte")>
        SaldoGer_SaldoGerenciaSeguinte = 56
        <Description("De execução orçamental")>
        SaldoGer_ExecucaoOrcamentalFimPeriodo = 57
        <Description("De operações de tesouraria")>
        SaldoGer_OperacoesTesourariaFimPeriodo = 58
        ''' <summary>
        ''' Rubric lines DFC37 to DFC43 take values 59 to 65.
        ''' </summary>
        <Description("Rúbrica DFC37")>
        Rub_DFC37 = 59
        <Description("Rúbrica DFC38")>
        Rub_DFC38 = 60
        <Description("Rúbrica DFC39")>
        Rub_DFC39 = 61
        <Description("Rúbrica DFC40")>
        Rub_DFC40 = 62
        <Description("Rúbrica DFC41")>
        Rub_DFC41 = 63
        <Description("Rúbrica DFC42")>
        Rub_DFC42 = 64
        <Description("Rúbrica DFC43")>
        Rub_DFC43 = 65
        ''' <summary>
        ''' Last value, with an empty description; it sits outside every section above.
        ''' </summary>
        <Description("")>
        SemTipo = 66
    End Enum

End Class
End Namespace
