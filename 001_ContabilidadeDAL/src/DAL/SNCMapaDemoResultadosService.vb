Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions.Collections

Namespace DAL
''' <summary>
''' Holds no fields; every call creates its own service objects, so nothing carries over between
''' calls.
''' </summary>
Public Class SNCMapaDemoResultadosService

    ''' <summary>
    ''' Year dispatcher. DataInicio and DataFim are only passed on to the 2019 method; the 2018 path
    ''' below does not read them.
    ''' </summary>
    Public Function GetMapaDemoResultados(ByVal IdEscola As Integer,
                                         ByVal AnoEconomico As Integer, ByVal DataInicio As Date, ByVal DataFim As Date) As List(Of Dados)
        Dim Lst As New List(Of Dados)
        ' Years up to 2017 get an empty list without any database lookup.
        If AnoEconomico <= 2017 Then
            Return Lst
        ElseIf AnoEconomico >= 2019 Then
            ' From here on only AnoEconomico = 2018 reaches the remaining code of this method.
            Return Me.GetMapaDemoResultados_2019(IdEscola, AnoEconomico, DataInicio, DataFim)
        End If
        Dim BService As New MapaBalanceteService
        Dim AnoEconomicoService As New AnoEconomicoConfService
        Dim AnoEconomicoID As Integer = AnoEconomicoService.GetPKAnoEconomico(IdEscola, AnoEconomico)

        ' The fixed argument 13 with no dates is the same lookup the 2019 method uses for years
        ' before 2021.
        Dim BaleancetePk As Integer = BService.GetPKBalancete(IdEscola, AnoEconomicoID, 13, Nothing, Nothing)

        Dim LstBalancete As List(Of DTOBalancetePOC) = BService.GetBalancetePOC(BaleancetePk, AnoEconomico, True)

        Dim LstDisplay As List(Of DescricaoLinha) = DescricaoLinha.Todos.ToList
        ' get dicionario de contas
        Dim ContasService As New ContasServiceNew
        ' Maps each DR code to the list of account-code prefixes whose balances belong to that
        ' line for the given year.
        Dim ContasdR As Dictionary(Of String, List(Of String)) = ContasService.GetDicCodigoDR_Contas(AnoEconomico)

        'Ano Anterior
        Dim Contas2Df As New Dictionary(Of String, List(Of String))
        ' Starts empty so that, if no 2017 balancete exists, no account matches and every
        ' PeriodoN1 stays 0.
        Dim LstBalancete2017 As New List(Of DTOBalancetePOC)
        If AnoEconomico = 2018 Then
            'vai buscar o ano anterior
            Dim AnoEconomico2017ID As Integer = AnoEconomicoService.GetPKAnoEconomico(IdEscola, 2017)

            ' The 2017 lookup passes 12 instead of the 13 used for the current year.
            Dim BaleancetePk2017 As Integer = BService.GetPKBalancete(IdEscola, AnoEconomico2017ID, 12, Nothing, Nothing)
            ' When no 2017 balancete is found, Contas2Df also stays empty, so the prior-year
            ' branch further down never matches.
            If BaleancetePk2017 > 0 Then
                LstBalancete2017 = BService.GetBalancetePOC(BaleancetePk2017, 2017, True)
                Contas2Df = ContasService.GetDicCodigoDR_Contas(2017)
            End If

        End If

        ' Built once per call and reused for every row.
        Dim DicLinhaNotas As Dictionary(Of String, String) = Me.GetDicLinhaNotas
        For Each LingaDesc As DescricaoLinha In LstDisplay
            Dim PeriodoN As Double = 0
            Dim PeriodoN1 As Double = 0
            ' Rows with an empty CodigoDR (subtotals and headings) skip this and keep 0 until
            ' CalculaTotais fills the subtotals.
            If LingaDesc.CodigoDR <> "" And ContasdR.ContainsKey(LingaDesc.CodigoDR) Then
                'Trata o Ano Actual
                Dim LstCodigoBalancete As List(Of String) = ContasdR(LingaDesc.CodigoDR)
                ' Prefix match: the prefix "72" selects account "7211" because Left("7211", 2) =
                ' "72". An account that matches two prefixes of the same line is still counted
                ' once, because FindAll tests each account once.
                Dim LstBalEmDR As List(Of DTOBalancetePOC) = LstBalancete.FindAll(Function(x) LstCodigoBalancete.Exists(Function(Conta) Left(x._ContaPoc, Conta.Length) = Conta))
                ' Credit minus debit keeps the sign. Income lines come out positive and expense
                ' lines negative; for example, credit 1500 and debit 200 give 1300. This is why
                ' the subtotals can simply add the rows.
                PeriodoN = UtilService.Arredonda(LstBalEmDR.Sum(Function(x) x._SaldoCredito - x._SaldoDebito), 2)
                'Trata o Ano anerior
                If AnoEconomico > 2018 Then
                    PeriodoN1 = UtilService.Arredonda(LstBalEmDR.Sum(Function(x) x._SaldoAnteriorCredito - x._SaldoAnteriorDebito), 2)
                End If
            End If
            ' For 2018, the prior-year column uses the 2017 account map and the current-period
            ' balances of the 2017 balancete.
            If AnoEconomico = 2018 Then
                If LingaDesc.CodigoDR <> "" And Contas2Df.ContainsKey(LingaDesc.CodigoDR) Then
                    Dim LstCodigoBalancete As List(Of String) = Contas2Df(LingaDesc.CodigoDR)
                    Dim LstBal2017EmDR As List(Of DTOBalancetePOC) = LstBalancete2017.FindAll(Function(x) LstCodigoBalancete.Exists(Function(Conta) Left(x._ContaPoc, Conta.Length) = Conta))
                    PeriodoN1 = UtilService.Arredonda(LstBal2017EmDR.Sum(Function(x) x._SaldoCredito - x._SaldoDebito), 2)
                End If
            End If
            ' Four subtotal rows are bold and right-aligned, ResultLiquidoPeriodoAtribuivel is
            ' bold only, and all other rows keep the default formatting.
            Dim FT As DALDTOs.FormatacaoTexto = DALDTOs.FormatacaoTexto.GetDefault
            If LingaDesc.Codigo.IsIn(DescricaoLinha.ResultAntesDeprecGastosFinanc.Codigo, DescricaoLinha.ResultOperacionalAntesGastosFinanc.Codigo, _
                                     DescricaoLinha.ResultAntesImpostos.Codigo, _
                                     DescricaoLinha.ResultLiquidoPeriodo.Codigo) Then
                FT.Negrito = True
                FT.AlinhadoDireita = True
            ElseIf LingaDesc.Codigo = DescricaoLinha.ResultLiquidoPeriodoAtribuivel.Codigo Then
                FT.Negrito = True
            End If

            ' Rows without an entry in the notes dictionary get "" as their note.
            Dim Nota As String = DicLinhaNotas.Try(LingaDesc.Codigo, "")

            ' The line's Descricao becomes the row's RendimentosGastos label, and CodigoDR is
            ' copied so CalculaTotais can select rows by it.
            Dim Dado As New Dados(LingaDesc.Codigo, LingaDesc.Descricao, Nota, PeriodoN, PeriodoN1, LingaDesc.CodigoDR, FT)
            Lst.Add(Dado)
        Next
        ' Must run after the loop: it searches the finished list and overwrites the zero values of
        ' the subtotal rows.
        Me.CalculaTotais(Lst)

        Return Lst
    End Function
    ''' <summary>
    ''' Path for 2019 onwards. It is public and does not check the year itself, so a direct call
    ''' with any year runs these lookups.
    ''' </summary>
    Public Function GetMapaDemoResultados_2019(ByVal IdEscola As Integer,
                                         ByVal AnoEconomico As Integer, ByVal DataInicio As Date, ByVal DataFim As Date) As List(Of Dados)
        Dim Lst As New List(Of Dados)
        Dim BService As New MapaBalanceteService
        Dim AnoEconomicoService As New AnoEconomicoConfService
        Dim AnoEconomicoID As Integer = AnoEconomicoService.GetPKAnoEconomico(IdEscola, AnoEconomico)
        Dim BaleancetePk As Integer = 0
        ' From 2021 the balancete is located from DataInicio (converted by DaMes13ParaBalancete)
        ' plus the date range. Earlier years use the fixed 13 with no dates.
        If AnoEconomico >= 2021 Then
            BaleancetePk = BService.GetPKBalancete(IdEscola, AnoEconomicoID, DTOContaGerenciaDados.DaMes13ParaBalancete(DataInicio), DataInicio, DataFim)
        Else
            BaleancetePk = BService.GetPKBalancete(IdEscola, AnoEconomicoID, 13, Nothing, Nothing)
        End If

        Dim LstBalancete As List(Of DTOBalancetePOC) = BService.GetBalancetePOC(BaleancetePk, AnoEconomico, True)

        Dim LstDisplay As List(Of DescricaoLinha) = DescricaoLinha.Todos.ToList
        ' get dicionario de contas
        Dim ContasService As New ContasServiceNew
        Dim ContasdR As Dictionary(Of String, List(Of String)) = ContasService.GetDicCodigoDR_Contas(AnoEconomico)
        ' The prior year's account map is loaded separately, so each column is matched with the
        ' prefixes that applied in its own year.
        Dim ContasdRAnoAnterior As Dictionary(Of String, List(Of String)) = ContasService.GetDicCodigoDR_Contas(AnoEconomico - 1)
        Dim AnoEconomicoIDAnoAnterior As Integer = AnoEconomicoService.GetPKAnoEconomico(IdEscola, AnoEconomico - 1)
        'Ano Anterior
        Dim BaleancetePkAnoAnterior As Integer = 0

        ' From 2022 the prior-year balancete is located through the previous year's December
        ' management period. Earlier years use the fixed 13 lookup.
        If AnoEconomico >= 2022 Then
            Dim GerenciaService As New ContaGerenciaService
            Dim PeriodoGerenciaAnoAnterior As DALDTOs.DTOPeriodoDatas = GerenciaService.GetPeriodoGerenciaDataDezembro(IdEscola, AnoEconomico - 1)
            BaleancetePkAnoAnterior = BService.GetPKBalancete(IdEscola, AnoEconomicoIDAnoAnterior,
                                                              DTOContaGerenciaDados.DaMes13ParaBalancete(PeriodoGerenciaAnoAnterior.DataInicio), PeriodoGerenciaAnoAnterior.DataFim)
        Else
            BaleancetePkAnoAnterior = BService.GetPKBalancete(IdEscola, AnoEconomicoIDAnoAnterior, 13, Nothing, Nothing)
        End If

        Dim LstBalanceteAnoAnterior As New List(Of DTOBalancetePOC)
        ' A key of 0 or less leaves the prior-year list empty, so every PeriodoN1 stays 0.
        If BaleancetePkAnoAnterior > 0 Then
            LstBalanceteAnoAnterior = BService.GetBalancetePOC(BaleancetePkAnoAnterior, AnoEconomico - 1, True)
        End If


        Dim DicLinhaNotas As Dictionary(Of String, String) = Me.GetDicLinhaNotas
        For Each LingaDesc As DescricaoLinha In LstDisplay
            Dim PeriodoN As Double = 0
            Dim PeriodoN1 As Double = 0
            ' Unlike the 2018 path, the prior-year value here comes from the prior balancete's
            ' current balances, not from the _SaldoAnterior fields of this year's balancete.
            If LingaDesc.CodigoDR <> "" Then
                'Trata o Ano Actual
                If ContasdR.ContainsKey(LingaDesc.CodigoDR) Then
                    Dim LstCodigoBalancete As List(Of String) = ContasdR(LingaDesc.CodigoDR)
                    Dim LstBalEmDR As List(Of DTOBalancetePOC) = LstBalancete.FindAll(Function(x) LstCodigoBalancete.Exists(Function(Conta) Left(x._ContaPoc, Conta.Length) = Conta))
                    PeriodoN = UtilService.Arredonda(LstBalEmDR.Sum(Function(x) x._SaldoCredito - x._SaldoDebito), 2)
                End If
                'Trata o Ano anerior

                If ContasdRAnoAnterior.ContainsKey(LingaDesc.CodigoDR) Then
                    Dim LstCodigoBalancete As List(Of String) = ContasdRAnoAnterior(LingaDesc.CodigoDR)
                    Dim LstBalAnoAnteriorEmDR As List(Of DTOBalancetePOC) = LstBalanceteAnoAnterior.FindAll(Function(x) LstCodigoBalancete.Exists(Function(Conta) Left(x._ContaPoc, Conta.Length) = Conta))
                    PeriodoN1 = UtilService.Arredonda(LstBalAnoAnteriorEmDR.Sum(Function(x) x._SaldoCredito - x._SaldoDebito), 2)
                End If
            End If

            Dim FT As DALDTOs.FormatacaoTexto = DALDTOs.FormatacaoTexto.GetDefault
            If LingaDesc.Codigo.IsIn(DescricaoLinha.ResultAntesDeprecGastosFinanc.Codigo, DescricaoLinha.ResultOperacionalAntesGastosFinanc.Codigo,
                                     DescricaoLinha.ResultAntesImpostos.Codigo,
                                     DescricaoLinha.ResultLiquidoPeriodo.Codigo) Then
                FT.Negrito = True
                FT.AlinhadoDireita = True
            ElseIf LingaDesc.Codigo = DescricaoLinha.ResultLiquidoPeriodoAtribuivel.Codigo Then
                FT.Negrito = True
            End If

            Dim Nota As String = DicLinhaNotas.Try(LingaDesc.Codigo, "")

            Dim Dado As New Dados(LingaDesc.Codigo, LingaDesc.Descricao, Nota, PeriodoN, PeriodoN1, LingaDesc.CodigoDR, FT)
            Lst.Add(Dado)
        Next
        Me.CalculaTotais(Lst)

        Return Lst
    End Function

    ''' <summary>
    ''' Fixed map from a line's Codigo to its note reference text. A new dictionary is built on
    ''' every call, and Dic.Add throws on a repeated key, so each line can appear at most once.
    ''' </summary>
    Public Function GetDicLinhaNotas() As Dictionary(Of String, String)
        Dim Dic As New Dictionary(Of String, String)
        Dic.Add(DescricaoLinha.ImpostosContribuicoesTaxas.Codigo, "14")
        Dic.Add(DescricaoLinha.Vendas.Codigo, "13")
        Dic.Add(DescricaoLinha.PrestacoesServicosConcessoes.Codigo, "13")
        Dic.Add(DescricaoLinha.TransfSubsidiosCorrentesObtidos.Codigo, "14")
        Dic.Add(DescricaoLinha.CustosMercadoriasVendidasMateriasConsumidas.Codigo, "10")
        Dic.Add(DescricaoLinha.GastosPessoal.Codigo, "19")
        ' Note values are free text and may list several notes for one line.
        Dic.Add(DescricaoLinha.OutrosGastosPerdas.Codigo, "1, 3, 5, 10")
        Dic.Add(DescricaoLinha.GastosReversoesDepreciacaoAmortizacao.Codigo, "3 e 5")


        Return Dic
    End Function
    ''' <summary>
    ''' Fills the four subtotal rows in place by summing cumulative ranges of DR codes. Example:
    ''' Vendas 1000 (DR02) and GastosPessoal -600 (DR10) with all else 0 give
    ''' ResultAntesDeprecGastosFinanc = 400. A subtotal row missing from the list is skipped.
    ''' </summary>
    Private Sub CalculaTotais(ByRef Lst As List(Of Dados))
        Dim LinhaTotal_Result_Antes_deg_fin As Dados = Lst.Find(Function(x) x.CodDescricaoLinha = DescricaoLinha.ResultAntesDeprecGastosFinanc.Codigo)
        If LinhaTotal_Result_Antes_deg_fin IsNot Nothing Then
            ' Subtotal rows have an empty CodigoDR, so they never fall inside another subtotal's
            ' selection and nothing is counted twice.
            LinhaTotal_Result_Antes_deg_fin.CalculaTotaisPorLista(Lst.FindAll(Function(x) x.CodigoDR.IsIn("DR01", "DR02", "DR03", "DR04", "DR05", "DR06", "DR07", "DR08", "DR09",
                                                                                                      "DR10", "DR11", "DR12", "DR13", "DR14", "DR15", "DR16",
                                                                                                     "DR17", "DR18", "DR19")))
        End If

        Dim LinhaTotal_ResultOperacionalAntesGastosFinanc As Dados = Lst.Find(Function(x) x.CodDescricaoLinha = DescricaoLinha.ResultOperacionalAntesGastosFinanc.Codigo)
        If LinhaTotal_ResultOperacionalAntesGastosFinanc IsNot Nothing Then
            ' Same range as above plus DR20 and DR21.
            LinhaTotal_ResultOperacionalAntesGastosFinanc.CalculaTotaisPorLista(Lst.FindAll(Function(x) x.CodigoDR.IsIn("DR01", "DR02", "DR03", "DR04", "DR05", "DR06", "DR07", "DR08", "DR09",
                                                                                                      "DR10", "DR11", "DR12", "DR13", "DR14", "DR15", "DR16",
                                                                                                     "DR17", "DR18", "DR19", "DR20", "DR21")))
        End If
        Dim LinhaTotal_ResultAntesImpostos As Dados = Lst.Find(Function(x) x.CodDescricaoLinha = DescricaoLinha.ResultAntesImpostos.Codigo)
        If LinhaTotal_ResultAntesImpostos IsNot Nothing Then
            ' Extends the range to DR23, so income tax (DR24) is still excluded.
            LinhaTotal_ResultAntesImpostos.CalculaTotaisPorLista(Lst.FindAll(Function(x) x.CodigoDR.IsIn("DR01", "DR02", "DR03", "DR04", "DR05", "DR06", "DR07", "DR08", "DR09",
                                                                                                      "DR10", "DR11", "DR12", "DR13", "DR14", "DR15", "DR16",
                                                                                                     "DR17", "DR18", "DR19", "DR20", "DR21", "DR22", "DR23")))
        End If
        Dim LinharResultLiquidoPeriodo As Dados = Lst.Find(Function(x) x.CodDescricaoLinha = DescricaoLinha.ResultLiquidoPeriodo.Codigo)
        If LinharResultLiquidoPeriodo IsNot Nothing Then
            ' Selects every row whose CodigoDR starts with "DR", which covers DR01 through DR24
            ' including income tax. Empty codes give "" from Left and are left out.
            LinharResultLiquidoPeriodo.CalculaTotaisPorLista(Lst.FindAll(Function(x) Left(x.CodigoDR, 2).IsIn("DR")))
        End If
    End Sub

    ''' <summary>
    ''' One output row. PeriodoN holds the current year and PeriodoN1 the prior year, both signed as
    ''' credit minus debit.
    ''' </summary>
    Public Class Dados
        Public Property CodDescricaoLinha As String
        Public Property RendimentosGastos As String
        Public Property Notas As String
        Public Property PeriodoN As Double
        Public Property PeriodoN1 As Double
        Public Property CodigoDR As String
        Public Property Formatacao As DALDTOs.FormatacaoTexto

        Public Sub New(ByVal CodDescricaoLinha As String, ByVal RendimentosGastos As String, ByVal Notas As String, ByVal PeriodoN As Double,
                       ByVal PeriodoN1 As Double, ByVal CodigoDR As String, ByVal Formatacao As DALDTOs.FormatacaoTexto)
            Me.CodDescricaoLinha = CodDescricaoLinha
            Me.RendimentosGastos = RendimentosGastos
            Me.Notas = Notas
            Me.PeriodoN = PeriodoN
            Me.PeriodoN1 = PeriodoN1
            Me.CodigoDR = CodigoDR
            Me.Formatacao = Formatacao
        End Sub

        ''' <summary>
        ''' Replaces this row's two values with the sums over Lista, so an empty list sets both to
        ''' 0.
        ''' </summary>
        Public Sub CalculaTotaisPorLista(ByVal Lista As List(Of Dados))
            Me.PeriodoN = UtilService.Arredonda(Lista.Sum(Function(x) x.PeriodoN), 2)
            Me.PeriodoN1 = UtilService.Arredonda(Lista.Sum(Function(x) x.PeriodoN1), 2)
        End Sub
    End Class

    ''' <summary>
    ''' Defines every statement row. Codigo is the key used by the notes map and CalculaTotais, and
    ''' CodigoDR links the row to the account maps. An empty CodigoDR marks a row that is computed
    ''' or left at 0.
    ''' </summary>
    Public Structure DescricaoLinha
        Public Shared ImpostosContribuicoesTaxas As New DescricaoLinha("ImpostosContribuicoesTaxas", "Impostos, contribuições e taxas", "DR01")
        Public Shared Vendas As New DescricaoLinha("Vendas", "Vendas", "DR02")
        Public Shared PrestacoesServicosConcessoes As New DescricaoLinha("PrestacoesServicosConcessoes", "Prestações de serviços e concessões", "DR03")
        Public Shared TransfSubsidiosCorrentesObtidos As New DescricaoLinha("TransfSubsidiosCorrentesObtidos", "Transferências e subsidios correntes obtidos", "DR04")
        Public Shared RendGastosImputadosEntidadesControladas As New DescricaoLinha("RendGastosImputadosEntidadesControladas", "Rendimentos/Gastos imputados de entidades controladas, associadas e empreendimentos conjuntos", "DR05")
        Public Shared VarInventariosProducao As New DescricaoLinha("VarInventariosProducao", "Variações nos inventários da produção", "DR06")
        Public Shared TrabalhosPropriaEntidade As New DescricaoLinha("TrabalhosPropriaEntidade", "Trabalhos para a própria entidade", "DR07")
        Public Shared CustosMercadoriasVendidasMateriasConsumidas As New DescricaoLinha("CustosMercadoriasVendidasMateriasConsumidas", "Custos das mercadorias vendidas e das matérias consumidas", "DR08")
        Public Shared FornecimentosServicosExternos As New DescricaoLinha("FornecimentosServicosExternos", "Fornecimentos e serviços externos", "DR09")
        Public Shared GastosPessoal As New DescricaoLinha("GastosPessoal", "Gastos com pessoal", "DR10")
        Public Shared TranfSubsidiosConcedidos As New DescricaoLinha("TranfSubsidiosConcedidos", "Tranferências e subsidios concedidos", "DR11")
        Public Shared PrestacoesSociais As New DescricaoLinha("PrestacoesSociais", "Prestações sociais", "DR12")
        Public Shared ImparidadeInventarios As New DescricaoLinha("ImparidadeInventarios", "Imparidade de inventários (perdas/reversões)", "DR13")
        Public Shared ImparidadeDividas As New DescricaoLinha("ImparidadeDividas", "Imparidade de dividas (perdas/reversões)", "DR14")
        Public Shared Provisoes As New DescricaoLinha("Provisoes", "Provisões (aumentos/reduções)", "DR15")
        Public Shared ImparidadeInvestNaoDepreciaveis As New DescricaoLinha("ImparidadeInvestNaoDepreciaveis", "Imparidade de investimentos não depreciáveis/amortizações (perdas/reversões)", "DR16")
        Public Shared AumentosReducoesJustoValor As New DescricaoLinha("AumentosReducoesJustoValor", "Aumentos/reduções de justo valor", "DR17")
        Public Shared OutrosRendimentosGanhos As New DescricaoLinha("OutrosRendimentosGanhos", "Outros rendimentos e ganhos", "DR18")
        Public Shared OutrosGastosPerdas As New DescricaoLinha("OutrosGastosPerdas", "Outros gastos e perdas", "DR19")
        Public Shared ResultAntesDeprecGastosFinanc As New DescricaoLinha("ResultAntesDeprecGastosFinanc", "Resultados antes de depreciações e gastos de financiamento", "")
        Public Shared GastosReversoesDepreciacaoAmortizacao As New DescricaoLinha("GastosReversoesDepreciacaoAmortizacao", "Gastos/reversões de depreciação e amortização", "DR20")
        Public Shared ImparidadeInvestDepreciaveisAmortizacoes As New DescricaoLinha("ImparidadeInvestDepreciaveisAmortizacoes", "Imparidade de investimentos depreciáveis/amortizações (perdas/reversões)", "DR21")
        Public Shared ResultOperacionalAntesGastosFinanc As New DescricaoLinha("ResultOperacionalAntesGastosFinanc", "Resultado operacional (antes de gastos de financiamento)", "")
        Public Shared JurosRendimentosSimilaresObtidos As New DescricaoLinha("JurosRendimentosSimilaresObtidos", "Juros e rendimentos similares obtidos", "DR22")
        Public Shared JurosGastosSimilaresSuportados As New DescricaoLinha("JurosGastosSimilaresSuportados", "Juros e gastos similares suportados", "DR23")
        Public Shared ResultAntesImpostos As New DescricaoLinha("ResultAntesImpostos", "Resultado antes de impostos", "")
        Public Shared ImpostoSobreRendimento As New DescricaoLinha("ImpostoSobreRendimento", "Imposto sobre o rendimento", "DR24")
        ''' <summary>
        ''' Like the two rows after the next one, ResultLiquidoPeriodoAtribuivel has no DR code and
        ''' is not targeted by CalculaTotais, so its values stay 0.
        ''' </summary>
        Public Shared ResultLiquidoPeriodo As New DescricaoLinha("ResultLiquidoPeriodo", "Resultado liquido do período", "")
        Public Shared ResultLiquidoPeriodoAtribuivel As New DescricaoLinha("ResultLiquidoPeriodoAtribuivel", "Resultado liquido do período atribuivel a:", "")
        Public Shared DetentoresCapitalEntidadeMae As New DescricaoLinha("DetentoresCapitalEntidadeMae", "Detentores do capital da entidade mãe", "")
        Public Shared InteressesNaocontrolam As New DescricaoLinha("InteressesNaocontrolam", "Interesses que não controlam", "")

        ''' <summary>
        ''' Shared initializers run in declaration order, so this array must stay below the fields
        ''' it lists. Being a structure array, it holds copies of their values. Its order is the
        ''' output row order, and a new line appears in the output only if it is added here.
        ''' </summary>
        Public Shared ReadOnly Todos As DescricaoLinha() = {DescricaoLinha.ImpostosContribuicoesTaxas, DescricaoLinha.Vendas,
                                      DescricaoLinha.PrestacoesServicosConcessoes,
                                      DescricaoLinha.TransfSubsidiosCorrentesObtidos,
                                      DescricaoLinha.RendGastosImputadosEntidadesControladas,
                                      DescricaoLinha.VarInventariosProducao,
                                      DescricaoLinha.TrabalhosPropriaEntidade,
                                      DescricaoLinha.CustosMercadoriasVendidasMateriasConsumidas,
                                      DescricaoLinha.FornecimentosServicosExternos,
                                      DescricaoLinha.GastosPessoal, DescricaoLinha.TranfSubsidiosConcedidos, DescricaoLinha.PrestacoesSociais,
                                      DescricaoLinha.ImparidadeInventarios, DescricaoLinha.ImparidadeDividas, DescricaoLinha.Provisoes,
                                      DescricaoLinha.ImparidadeInvestNaoDepreciaveis,
                                      DescricaoLinha.AumentosReducoesJustoValor, DescricaoLinha.OutrosRendimentosGanhos,
                                      DescricaoLinha.OutrosGastosPerdas, DescricaoLinha.ResultAntesDeprecGastosFinanc,
                                      DescricaoLinha.GastosReversoesDepreciacaoAmortizacao,
                                      DescricaoLinha.ImparidadeInvestDepreciaveisAmortizacoes,
                                      DescricaoLinha.ResultOperacionalAntesGastosFinanc,
                                      DescricaoLinha.JurosRendimentosSimilaresObtidos, DescricaoLinha.JurosGastosSimilaresSuportados,
                                      DescricaoLinha.ResultAntesImpostos,
                                      DescricaoLinha.ImpostoSobreRendimento,
                                      DescricaoLinha.ResultLiquidoPeriodo,
                                      DescricaoLinha.ResultLiquidoPeriodoAtribuivel,
                                      DescricaoLinha.DetentoresCapitalEntidadeMae,
                                      DescricaoLinha.InteressesNaocontrolam}

        Public Property Codigo As String
        Public Property Descricao As String
        ''' <summary>
        ''' Also selects which CalculaTotais ranges include the row, because those ranges compare
        ''' against literal DR codes.
        ''' </summary>
        Public Property CodigoDR As String

        Private Sub New(ByVal Codigo As String, ByVal Descricao As String, ByVal CodigoDR As String)
            Me.Codigo = Codigo
            Me.Descricao = Descricao
            Me.CodigoDR = CodigoDR
        End Sub
    End Structure


End Class
End Namespace
