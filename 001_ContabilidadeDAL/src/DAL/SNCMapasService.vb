' Stands in for SNCMapasService, the SNC statements service its callers use.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Dates
Imports TribunalContasModels.Ano2018

Namespace DAL
    ''' <summary>
    ''' Every public method here builds a report list from per-account debit and credit totals of
    ''' the year's postings table. The shared SQL is in GetMovimentosContas and the prefix sums are
    ''' in SomaDebitoCredito. The class keeps no state between calls, so each call runs its own
    ''' queries.
    ''' </summary>
    Public Class SNCMapasService

        ''' <summary>
        ''' Débitos e créditos por conta dos lançamentos da escola no ano, com data no período, nas contas que começam por um dos prefixos.
        ''' Com ApenasSaldosIniciais só os lançamentos de saldos iniciais (SALDOSINICIASV2); sem ele, todos menos esses. Como GetTotalFundosAlheiosOperacoesTesouraria.
        ''' </summary>
        Private Function GetMovimentosContas(IdEscola As Integer, AnoEconomico As Integer, DataInicio As Date, DataFim As Date, Prefixos As List(Of String), ApenasSaldosIniciais As Boolean?) As DataTable
            ' The postings table changes with the economic year. TabLanc supplies both the table
            ' name and the column prefix, so the same query text works for any year.
            Dim TabLanc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            ' P is prepended to every column name by string concatenation. Only values travel as
            ' SQL parameters; table and column names do not.
            Dim P As String = TabLanc._NomeTabelaPCampos
            ' Dates are sent as strings via ToSqlDate. OrigemSI is added on every call, although
            ' the query text only refers to it when ApenasSaldosIniciais has a value.
            Dim lstParam As New List(Of SqlClient.SqlParameter) From {
                SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico),
                SQL.Parameter(Of Integer)("IdEscola", IdEscola),
                SQL.Parameter(Of String)("DataInicio", DataInicio.ToSqlDate),
                SQL.Parameter(Of String)("DataFim", DataFim.ToSqlDate),
                SQL.Parameter(Of String)("OrigemSI", OrigemLancamento.SALDOSINICIASV2.NomeReduzido)}
            ' Each output row carries the summed Debito and Credito of one account.
            ' SomaDebitoCredito and the execution methods read these two columns by name.
            Dim sSQL As String = "SELECT " & P & "ContaPOC AS ContaPOC, SUM(" & P & "ValorDebito) AS Debito, SUM(" & P & "ValorCredito) AS Credito FROM " & TabLanc._NomeTabela & " "
            ' BETWEEN includes both ends, so postings dated exactly on DataInicio or DataFim are
            ' counted.
            sSQL &= "WHERE " & P & "AnoEconomico = @AnoEconomico AND " & P & "FK_Escola = @IdEscola AND " & P & "DataLancamento BETWEEN @DataInicio AND @DataFim "
            ' There are three modes. Nothing keeps every posting, True keeps only initial-balance
            ' postings, and False keeps everything except them.
            If ApenasSaldosIniciais.HasValue Then
                sSQL &= "AND " & P & "CodigoTipoLancamento " & If(ApenasSaldosIniciais.Value, "=", "<>") & " @OrigemSI "
            End If
            ' Each prefix gets its own numbered parameter. For example, {"071", "072"} yields
            ' "ContaPOC LIKE @Prefixo0 OR ContaPOC LIKE @Prefixo1", with the values "071%" and
            ' "072%".
            Dim lstLike As New List(Of String)
            For i As Integer = 0 To Prefixos.Count - 1
                lstLike.Add(P & "ContaPOC LIKE @Prefixo" & i)
                ' The trailing % makes LIKE match any account that starts with the prefix,
                ' including the bare prefix itself.
                lstParam.Add(SQL.Parameter(Of String)("Prefixo" & i, Prefixos(i) & "%"))
            Next
            ' With an empty prefix list no account filter is added, so every account of the school
            ' in the period comes back.
            If lstLike.Count > 0 Then sSQL &= "AND (" & String.Join(" OR ", lstLike) & ") "
            ' Grouping by account alone means date and posting type are summed away, giving one
            ' row per ContaPOC.
            sSQL &= "GROUP BY " & P & "ContaPOC"
            Return SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, lstParam.ToArray)
        End Function

        ''' <summary>
        ''' Soma de (débito - crédito) das linhas cuja conta começa por um dos prefixos.
        ''' </summary>
        Private Shared Function SomaDebitoCredito(dt As DataTable, Prefixos As IEnumerable(Of String)) As Double
            ' The total starts at zero, so an empty table or no matching prefix returns 0.
            Dim Total As Double = 0
            For Each dr As DataRow In dt.Rows
                Dim Conta As String = dr.Try("ContaPOC", "")
                ' Any() makes each row count once even when it matches several prefixes. Empty
                ' prefixes are skipped so that "" cannot match every account. Missing values
                ' default to "" and 0.0. Example: a row for 0715 with debit 100 and credit 30,
                ' summed with {"071"}, adds 70.
                If Prefixos.Any(Function(x) x <> "" AndAlso Conta.StartsWith(x)) Then Total += dr.Try("Debito", 0.0) - dr.Try("Credito", 0.0)
            Next
            ' Rounding to two decimals is applied once, to the final total, not to each row.
            Return UtilService.Arredonda(Total, 2)
        End Function

        ''' <summary>
        ''' Mapa das operações de tesouraria: uma linha por linha de DTOOperacoesTesouraria.TC.GetDicDadosTodos. Recebimentos são os débitos líquidos
        ''' das contas 071x, pagamentos os créditos líquidos das 072x (como SNCFolhaCofreService lança 0715/0725); saldo inicial dos saldos iniciais (débito - crédito).
        ''' </summary>
        Public Function GetOperacoesTesouraria(IdEscola As Integer, AnoEconomico As Integer, DataInicio As Date, DataFim As Date) As List(Of DTOOperacoesTesouraria)
            Dim lst As New List(Of DTOOperacoesTesouraria)
            ' The initial-balance query runs from 1 January to DataFim, not from DataInicio.
            ' Initial-balance postings dated anywhere up to the end of the period are therefore
            ' included.
            Dim dtSI As DataTable = GetMovimentosContas(IdEscola, AnoEconomico, New Date(AnoEconomico, 1, 1), DataFim, {"071", "072"}.ToList, True)
            ' The movement query covers only the requested period and excludes initial-balance
            ' postings, so no amount falls in both tables.
            Dim dtMov As DataTable = GetMovimentosContas(IdEscola, AnoEconomico, DataInicio, DataFim, {"071", "072"}.ToList, False)
            ' Each entry of the dictionary becomes one output line. Its IniciasContas prefix list
            ' decides which account rows feed that line.
            For Each kv In DTOOperacoesTesouraria.TC.GetDicDadosTodos(AnoEconomico)
                ' Prefixes are split by their first three characters. 071 prefixes feed receipts
                ' and 072 prefixes feed payments; prefixes of any other form are used only by the
                ' initial balance.
                Dim Rec As List(Of String) = kv.Value.IniciasContas.FindAll(Function(x) x.StartsWith("071"))
                Dim Pag As List(Of String) = kv.Value.IniciasContas.FindAll(Function(x) x.StartsWith("072"))
                ' The initial balance uses all of the line's prefixes, both 071 and 072, as one
                ' net debit-minus-credit figure.
                Dim SaldoInicial As Double = SomaDebitoCredito(dtSI, kv.Value.IniciasContas)
                Dim Recebimentos As Double = SomaDebitoCredito(dtMov, Rec)
                ' The sign is flipped so that a net credit on 072 appears as a positive payment.
                ' Example: 0725 with debit 10 and credit 50 sums to -40, giving Pagamentos 40.
                Dim Pagamentos As Double = -SomaDebitoCredito(dtMov, Pag)
                ' The last argument is True only when the line has at least one prefix. A line
                ' with no prefixes still appears, with every amount at zero.
                lst.Add(New DTOOperacoesTesouraria(kv.Key, kv.Value.Descricao, SaldoInicial, Recebimentos, Pagamentos, kv.Value.IniciasContas.Count > 0))
            Next
            Return lst
        End Function

        ''' <summary>
        ''' Demonstração das alterações no património líquido a partir das linhas do património líquido do balanço (SNCMapaBalanco.GetMapaBalanco):
        ''' Total_1 é a posição no início (ValorN1), Total_3 o resultado líquido do período e Total_6 a posição no fim (ValorN).
        ''' </summary>
        Public Function GetDemonstacaoAlteracoesPatrimonioLiquido(IdEscola As Integer, AnoEconomico As Integer, DataInicio As Date, DataFim As Date) As List(Of DTODemoAlteracoesPatrimonioLiquido)
            ' Every figure in this statement comes from the balance-sheet map for the same school
            ' and period. No further query is run here.
            Dim LstB As List(Of SNCMapaBalanco.Dados) = New SNCMapaBalanco().GetMapaBalanco(IdEscola, AnoEconomico, DataInicio, DataFim)
            ' A balance line missing from the map yields 0 instead of failing. Inicio selects
            ' ValorN1 (start) when True and ValorN (end) when False.
            Dim ValorLinha = Function(Linha As SNCMapaBalanco.DescricaoLinha, Inicio As Boolean) As Double
                                 Dim d = LstB.Find(Function(x) x.CodigoLinha = Linha.Codigo)
                                 If d Is Nothing Then Return 0
                                 Return If(Inicio, d.ValorN1, d.ValorN)
                             End Function
            ' Posicao fills each equity column from the matching balance line for the chosen
            ' moment. Total is copied from the total equity line, not summed from the columns.
            Dim Posicao = Function(Ident As DTODemoAlteracoesPatrimonioLiquido.Identificador, Descricao As String, Inicio As Boolean) As DTODemoAlteracoesPatrimonioLiquido
                              Dim l As New DTODemoAlteracoesPatrimonioLiquido
                              l.TipoIdent = Ident
                              l.RubricaDAPL = If(Inicio, DTODemoAlteracoesPatrimonioLiquido.TipoRubricaDAPL.PosicaoInicioPeriodo, DTODemoAlteracoesPatrimonioLiquido.TipoRubricaDAPL.PosicaoFimPeriodo)
                              l.Descricao = Descricao
                              l.Notas = ""
                              l.CapitalPatrimonioSubscrito = ValorLinha(SNCMapaBalanco.DescricaoLinha.PatriCapital, Inicio)
                              l.AcoesQuotasProprias = ValorLinha(SNCMapaBalanco.DescricaoLinha.AcoesQuotasProp, Inicio)
                              l.OutrosInstrumentosCapitalProprio = ValorLinha(SNCMapaBalanco.DescricaoLinha.OutrosInstrumentosCapitalProp, Inicio)
                              l.PremiosEmissao = ValorLinha(SNCMapaBalanco.DescricaoLinha.PremiosEmissao, Inicio)
                              l.Reservas = ValorLinha(SNCMapaBalanco.DescricaoLinha.Reservas, Inicio)
                              l.ResultadosTransitado = ValorLinha(SNCMapaBalanco.DescricaoLinha.ResultadosTransitados, Inicio)
                              l.AjustamentosAtivosFinanceiros = ValorLinha(SNCMapaBalanco.DescricaoLinha.AjustamentosAtivosFinanc, Inicio)
                              l.ExcedentesRevalorizacao = ValorLinha(SNCMapaBalanco.DescricaoLinha.ExcedentesRevalorizacao, Inicio)
                              l.OutrasVariacoesPatrimonioLiquido = ValorLinha(SNCMapaBalanco.DescricaoLinha.OutrasVarPatriLiquido, Inicio)
                              l.ResultadoLiquidoPeriodo = ValorLinha(SNCMapaBalanco.DescricaoLinha.ResultadoLiquidoPeriodo, Inicio)
                              l.InteressesQueNaoControlam = ValorLinha(SNCMapaBalanco.DescricaoLinha.InteressesNaoControlam, Inicio)
                              l.TotalPatrimonioLiquido = ValorLinha(SNCMapaBalanco.DescricaoLinha.TotalPatrimonioLiquido, Inicio)
                              l.Total = l.TotalPatrimonioLiquido
                              Return l
                          End Function

            Dim lst As New List(Of DTODemoAlteracoesPatrimonioLiquido)
            ' Rows are added in a fixed order: start position, result for the period, then end
            ' position.
            lst.Add(Posicao(DTODemoAlteracoesPatrimonioLiquido.Identificador.Total_1, "Posição no início do período", True))
            Dim Resultado As New DTODemoAlteracoesPatrimonioLiquido
            Resultado.TipoIdent = DTODemoAlteracoesPatrimonioLiquido.Identificador.Total_3
            Resultado.RubricaDAPL = DTODemoAlteracoesPatrimonioLiquido.TipoRubricaDAPL.ResultadoLiquidoPeriodo
            Resultado.Descricao = "Resultado líquido do período"
            Resultado.Notas = ""
            ' Only ResultadoLiquidoPeriodo, TotalPatrimonioLiquido and Total are set on this row;
            ' every other column keeps its default. The value is the end-of-period figure
            ' (ValorN).
            Resultado.ResultadoLiquidoPeriodo = ValorLinha(SNCMapaBalanco.DescricaoLinha.ResultadoLiquidoPeriodo, False)
            Resultado.TotalPatrimonioLiquido = Resultado.ResultadoLiquidoPeriodo
            Resultado.Total = Resultado.ResultadoLiquidoPeriodo
            lst.Add(Resultado)
            lst.Add(Posicao(DTODemoAlteracoesPatrimonioLiquido.Identificador.Total_6, "Posição no fim do período", False))
            Return lst
        End Function

        ''' <summary>
        ''' Linhas de execução da despesa por conta orçamental (ContasService.GetContas): dotações corrigidas da conta 022 e pagamentos da 028
        ''' (as contas que ValidadorContaGerenciaService_V2 compara), cabimentos 025, compromissos 026 e obrigações 027; só as contas da FF indicada quando FF não é vazia.
        ''' </summary>
        Private Function GetLinhasExecucaoDespesa(IdEscola As Integer, AnoEconomico As Integer, FF As String, DataInicio As Date, DataFim As Date) As List(Of DTOExecucaoOrcamDespesa)
            ' The accounts dictionary, keyed by account code, supplies the classification, the
            ' description and the funding source used for filtering.
            Dim dcContas As Dictionary(Of String, DTOContas) = New ContasService().GetContas(IdEscola, False, AnoEconomico)
            ' Passing Nothing keeps both initial-balance postings and ordinary postings for the
            ' 022 to 028 accounts.
            Dim dt As DataTable = GetMovimentosContas(IdEscola, AnoEconomico, DataInicio, DataFim, {"022", "025", "026", "027", "028"}.ToList, Nothing)
            Dim dcLinhas As New Dictionary(Of String, DTOExecucaoOrcamDespesa)
            For Each dr As DataRow In dt.Rows
                Dim Conta As String = dr.Try("ContaPOC", "")
                Dim dto As DTOContas = If(dcContas.ContainsKey(Conta), dcContas(Conta), Nothing)
                ' An account missing from the dictionary is classified by its characters from the
                ' fourth onward. For example, "0250201" gives "0201".
                Dim Classif As String = If(dto IsNot Nothing, dto._Classificacao, Mid(Conta, 4))
                ' When FF is set, accounts missing from the dictionary are dropped. Known accounts
                ' are kept when the first FF.Length characters of their funding source equal FF.
                If FF <> "" AndAlso (dto Is Nothing OrElse Left(dto._FonteFinanc, FF.Length) <> FF) Then Continue For
                ' Accounts sharing a classification, such as the 022 and 028 accounts of one
                ' rubric, merge into one line. The description comes from whichever account is
                ' seen first.
                If Not dcLinhas.ContainsKey(Classif) Then
                    Dim l As New DTOExecucaoOrcamDespesa
                    l.ClassifEconomica = Classif
                    l.ClassifDetalhada = If(dto IsNot Nothing, dto._DescricaoConta, "")
                    dcLinhas.Add(Classif, l)
                End If
                Dim Linha = dcLinhas(Classif)
                ' Saldo is debit minus credit. 022 adds it unchanged, while 025 to 028 negate it
                ' so that credit balances show as positive amounts. Example: 028 with credit 500
                ' gives Saldo -500, which adds 500 to payments.
                Dim Saldo As Double = dr.Try("Debito", 0.0) - dr.Try("Credito", 0.0)
                Select Case Left(Conta, 3)
                    Case "022" : Linha.DotacoesCorrigidas += Saldo
                    Case "025" : Linha.Cabimentos += -Saldo
                    Case "026" : Linha.Compromissos += -Saldo
                    Case "027" : Linha.Obrigacoes += -Saldo
                    ' A 028 balance is added with the same value to all three payment columns.
                    Case "028"
                        Linha.DespPagasBrutas += -Saldo
                        Linha.DespPagasLiqPcorrente += -Saldo
                        Linha.DespPagasLiqPTotal += -Saldo
                End Select
            Next
            ' The derived columns are computed only after every row has been accumulated. Example:
            ' dotações 1000 and cabimentos 400 give DotacoesDisp 600.
            For Each Linha In dcLinhas.Values
                Linha.DotacoesDisp = UtilService.Arredonda(Linha.DotacoesCorrigidas - Linha.Cabimentos, 2)
                Linha.ObrigPorPagar = UtilService.Arredonda(Linha.Obrigacoes - Linha.DespPagasLiqPTotal, 2)
                Linha.CompTransitar = UtilService.Arredonda(Linha.Compromissos - Linha.Obrigacoes, 2)
            Next
            ' Lines are returned sorted by classification text, independent of the row order of
            ' the query.
            Return dcLinhas.Values.OrderBy(Function(x) x.ClassifEconomica).ToList
        End Function

        ''' <summary>
        ''' Execução orçamental da despesa do orçamento PK_Orcamento (a sua fonte de financiamento), como GetLinhasExecucaoDespesa.
        ''' </summary>
        Public Function GetDemonstracaoExecOrcamentalDespesaRubricas(IdEscola As Integer, AnoEconomico As Integer, PK_Orcamento As Integer, UsaASE As Boolean, CSA As Boolean, DataInicio As Date, DataFim As Date) As List(Of DTOExecucaoOrcamDespesa)
            ' The budget is looked up among the expense budgets returned for the given CSA flag.
            ' An unknown PK_Orcamento gives an empty list, not Nothing.
            Dim Orc As DTOOrcamento = New OrcamentoService().GetOrcamentosDespesa(IdEscola, AnoEconomico, CSA).Find(Function(x) x.PK_Orcamento = PK_Orcamento)
            If Orc Is Nothing Then Return New List(Of DTOExecucaoOrcamDespesa)
            ' The budget's funding-source number becomes the FF prefix filter. If that number is
            ' empty, no filter applies and all accounts are included.
            Return GetLinhasExecucaoDespesa(IdEscola, AnoEconomico, Orc.Num_FonteFinanciamento, DataInicio, DataFim)
        End Function

        ''' <summary>
        ''' Execução orçamental da despesa de todas as fontes de financiamento, como GetLinhasExecucaoDespesa.
        ''' </summary>
        Public Function GetAllDemonstracaoExecOrcamentalDespesaRubricas(IdEscola As Integer, AnoEconomico As Integer, UsaASE As Boolean, DataInicio As Date, DataFim As Date) As List(Of DTOExecucaoOrcamDespesa)
            ' An empty FF disables the funding-source filter in GetLinhasExecucaoDespesa.
            Return GetLinhasExecucaoDespesa(IdEscola, AnoEconomico, "", DataInicio, DataFim)
        End Function

        ''' <summary>
        ''' Linhas de execução da receita por conta orçamental: previsões corrigidas da conta 012 e receitas cobradas líquidas da 017
        ''' (as contas que ValidadorContaGerenciaService_V2 compara); só as contas da FF indicada quando FF não é vazia.
        ''' </summary>
        Private Function GetLinhasExecucaoReceita(IdEscola As Integer, AnoEconomico As Integer, FF As String, DataInicio As Date, DataFim As Date) As List(Of DTOExecucaoOrcamReceita)
            Dim dcContas As Dictionary(Of String, DTOContas) = New ContasService().GetContas(IdEscola, False, AnoEconomico)
            ' Passing Nothing keeps both initial-balance postings and ordinary postings for the
            ' 012 and 017 accounts.
            Dim dt As DataTable = GetMovimentosContas(IdEscola, AnoEconomico, DataInicio, DataFim, {"012", "017"}.ToList, Nothing)
            Dim dcLinhas As New Dictionary(Of String, DTOExecucaoOrcamReceita)
            For Each dr As DataRow In dt.Rows
                Dim Conta As String = dr.Try("ContaPOC", "")
                Dim dto As DTOContas = If(dcContas.ContainsKey(Conta), dcContas(Conta), Nothing)
                Dim Classif As String = If(dto IsNot Nothing, dto._Classificacao, Mid(Conta, 4))
                If FF <> "" AndAlso (dto Is Nothing OrElse Left(dto._FonteFinanc, FF.Length) <> FF) Then Continue For
                If Not dcLinhas.ContainsKey(Classif) Then
                    Dim l As New DTOExecucaoOrcamReceita
                    l.Rubrica = Classif
                    l.ChaveId = Classif
                    l.ClassifDetalhada = If(dto IsNot Nothing, dto._DescricaoConta, "")
                    dcLinhas.Add(Classif, l)
                End If
                Dim Linha = dcLinhas(Classif)
                ' For revenue, Saldo is credit minus debit, the opposite of the expense method.
                ' 012 is negated so a debit balance shows as positive, while 017 keeps credit
                ' balances positive.
                Dim Saldo As Double = dr.Try("Credito", 0.0) - dr.Try("Debito", 0.0)
                Select Case Left(Conta, 3)
                    Case "012" : Linha.PrevisoesCorrigidas += -Saldo
                    Case "017"
                        Linha.RecCobradasLiqPerioCorr += Saldo
                        Linha.RecCobradasLiqTotal += Saldo
                End Select
            Next
            ' Unlike the expense lines, no derived columns are computed; the lines are only sorted
            ' by rubric text.
            Return dcLinhas.Values.OrderBy(Function(x) x.Rubrica).ToList
        End Function

        ''' <summary>
        ''' Execução orçamental da receita da fonte de financiamento (PK de D_FonteFinanciamento), como GetLinhasExecucaoReceita.
        ''' </summary>
        Public Function GetDemonstracaoExecOrcamentalReceitaRubricas(IdEscola As Integer, AnoEconomico As Integer, PK_FonteFinanciamento As Integer, DataInicio As Date, DataFim As Date) As List(Of DTOExecucaoOrcamReceita)
            ' The funding-source record is loaded by primary key. IsNew means no record was found,
            ' and an empty list is returned.
            Dim FF As New DALContab.D_FonteFinanciamento(PK_FonteFinanciamento)
            If FF.IsNew Then Return New List(Of DTOExecucaoOrcamReceita)
            Return GetLinhasExecucaoReceita(IdEscola, AnoEconomico, FF.NumFonteFinanciamento, DataInicio, DataFim)
        End Function

        ''' <summary>
        ''' Execução orçamental da receita de todas as fontes de financiamento, como GetLinhasExecucaoReceita.
        ''' </summary>
        Public Function GetAllDemonstracaoExecOrcamentalReceitaRubricas(IdEscola As Integer, AnoEconomico As Integer, DataInicio As Date, DataFim As Date) As List(Of DTOExecucaoOrcamReceita)
            Return GetLinhasExecucaoReceita(IdEscola, AnoEconomico, "", DataInicio, DataFim)
        End Function

        ''' <summary>
        ''' Dívidas a terceiros por antiguidade no fim do ano: o saldo credor das contas 22 (fornecedores) e 23 (pessoal), repartido pelas faixas
        ''' de antiguidade segundo a data dos movimentos (dias até 31/12). Uma linha por rubrica (RubricaDTAS da conta) e, por macro-rubrica
        ''' (MacroRubricaDTAS), uma linha de total da sua rubrica agregadora (sem rubrica); as contas sem rubrica ficam de fora.
        ''' </summary>
        Public Function GetDividasTerceirosAntiguidadeSaldos(IdEscola As Integer, AnoEconomico As Integer, TemASE As Boolean) As List(Of DTODividasTerceiros)
            Dim lst As New List(Of DTODividasTerceiros)
            ' Ages are measured against 31 December of AnoEconomico. The query itself applies no
            ' date filter, so every posting of the year is counted.
            Dim DataFim As New Date(AnoEconomico, 12, 31)
            Dim TabLanc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            Dim P As String = TabLanc._NomeTabelaPCampos
            For Each Macro In {New KeyValuePair(Of MacroRubricaDTAS, String)(MacroRubricaDTAS._FornecedoreseTerceiros, "22"), New KeyValuePair(Of MacroRubricaDTAS, String)(MacroRubricaDTAS._Pessoal, "23")}
                ' Grouping by account and posting date gives one row per account per day. Each row
                ' holds that day's net credit, credit minus debit.
                Dim sSQL As String = "SELECT " & P & "ContaPOC AS ContaPOC, " & P & "DataLancamento AS DataLancamento, SUM(" & P & "ValorCredito - " & P & "ValorDebito) AS Saldo FROM " & TabLanc._NomeTabela & " "
                sSQL &= "WHERE " & P & "AnoEconomico = @AnoEconomico AND " & P & "FK_Escola = @IdEscola AND " & P & "ContaPOC LIKE @Prefixo "
                sSQL &= "GROUP BY " & P & "ContaPOC, " & P & "DataLancamento"
                Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico), SQL.Parameter(Of Integer)("IdEscola", IdEscola), SQL.Parameter(Of String)("Prefixo", Macro.Value & "%"))
                ' Por rubrica: menos de 90, 90 a 180, 180 a 365 e mais de 365 dias.
                Dim Faixas As New SortedDictionary(Of RubricaDTAS, Decimal())
                For Each dr As DataRow In dt.Rows
                    ' Accounts for which GetRubricaPorConta returns no rubric are skipped
                    ' entirely.
                    Dim Rubrica As RubricaDTAS? = AtivosFixosService.GetRubricaPorConta(Of RubricaDTAS)(dr.Try("ContaPOC", ""))
                    If Not Rubrica.HasValue Then Continue For
                    ' Each rubric gets four buckets. SortedDictionary keeps the rubrics in enum
                    ' order, so output rows follow that order.
                    If Not Faixas.ContainsKey(Rubrica.Value) Then Faixas.Add(Rubrica.Value, New Decimal(3) {})
                    ' Dias counts the days from the posting date to 31 December, and a missing
                    ' date counts as 0 days. Example: a posting on 1 October is 91 days old and
                    ' goes to the second bucket.
                    Dim Dias As Integer = CInt((DataFim - dr.Try("DataLancamento", DataFim)).TotalDays)
                    Dim Saldo As Decimal = CDec(dr.Try("Saldo", 0.0))
                    ' The bucket bounds are under 90 days, 90 to 179, 180 to 364, and 365 or more.
                    If Dias < 90 Then
                        Faixas(Rubrica.Value)(0) += Saldo
                    ElseIf Dias < 180 Then
                        Faixas(Rubrica.Value)(1) += Saldo
                    ElseIf Dias < 365 Then
                        Faixas(Rubrica.Value)(2) += Saldo
                    Else
                        Faixas(Rubrica.Value)(3) += Saldo
                    End If
                Next
                Dim Descricao As String = If(Macro.Key = MacroRubricaDTAS._Pessoal, "Pessoal", "Fornecedores e outros terceiros")
                ' The aggregating rubric is resolved from the macro prefix "22" or "23", not from
                ' individual accounts.
                Dim Agregadora As RubricaAgregadoraDTAS? = AtivosFixosService.GetRubricaPorConta(Of RubricaAgregadoraDTAS)(Macro.Value)
                Dim Total As Decimal() = New Decimal(3) {}
                Dim TemLinhas As Boolean = False
                For Each kv In Faixas
                    ' A rubric whose four buckets sum to zero is left out, even when single
                    ' buckets are not zero. Example: +100 in the first bucket and -100 in the last
                    ' gives no line.
                    If kv.Value.Sum() = 0 Then Continue For
                    lst.Add(New DTODividasTerceiros(Macro.Key, Descricao, 0, 0, kv.Value(0), kv.Value(1), kv.Value(2), kv.Value(3), 0, Agregadora, kv.Key))
                    For i As Integer = 0 To 3
                        Total(i) += kv.Value(i)
                    Next
                    TemLinhas = True
                Next
                ' When no rubric line was added for this macro, its total line is skipped as well.
                If Not TemLinhas Then Continue For
                ' The total line follows its rubric lines and carries Nothing as the rubric. It
                ' sums only the lines that were written.
                lst.Add(New DTODividasTerceiros(Macro.Key, Descricao, 0, 0, Total(0), Total(1), Total(2), Total(3), 0, Agregadora, Nothing))
            Next
            Return lst
        End Function

        ''' <summary>
        ''' Desagregação de caixa e depósitos no fim do período: saldos (débito - crédito) das contas 11, 12 (121 no Tesouro, 122 bancários),
        ''' 131 a prazo, 132 consignados, 133 garantias e cauções, e o total; as descrições são as constantes de DTODesagregacaoCaixa.
        ''' </summary>
        Public Function GetDesagregacaoCaixaDepositos(IdEscola As Integer, AnoEconomico As Integer, DataInicio As Date, DataFim As Date) As List(Of DTODesagregacaoCaixa)
            ' DataInicio is not used: the query runs from 1 January to DataFim and includes
            ' initial balances, so the figures are balances at the end of the period.
            Dim dt As DataTable = GetMovimentosContas(IdEscola, AnoEconomico, New Date(AnoEconomico, 1, 1), DataFim, {"11", "12", "13"}.ToList, Nothing)
            Dim lst As New List(Of DTODesagregacaoCaixa)
            ' With no rows the list is empty rather than a set of zero lines.
            If dt.Rows.Count = 0 Then Return lst
            ' Each line sums its own prefix, so the lines overlap. Prefix 12 already contains 121
            ' and 122.
            lst.Add(New DTODesagregacaoCaixa(DTODesagregacaoCaixa.DESC_CAIXA, SomaDebitoCredito(dt, {"11"})))
            lst.Add(New DTODesagregacaoCaixa(DTODesagregacaoCaixa.DESC_DEPOSITOS_ORDEM, SomaDebitoCredito(dt, {"12"})))
            lst.Add(New DTODesagregacaoCaixa(DTODesagregacaoCaixa.DESC_DEPOSITOS_ORDEM_TESOURO, SomaDebitoCredito(dt, {"121"})))
            lst.Add(New DTODesagregacaoCaixa(DTODesagregacaoCaixa.DESC_DEPOSITOS_BANCARIOS_ORDEM, SomaDebitoCredito(dt, {"122"})))
            lst.Add(New DTODesagregacaoCaixa(DTODesagregacaoCaixa.DESC_DEPOSITOS_PRAZO, SomaDebitoCredito(dt, {"131"})))
            lst.Add(New DTODesagregacaoCaixa(DTODesagregacaoCaixa.DESC_DEPOSITOS_CONSIGNADOS, SomaDebitoCredito(dt, {"132"})))
            lst.Add(New DTODesagregacaoCaixa(DTODesagregacaoCaixa.DESC_DEPOSITOS_GARANTIAS_CAUCOES, SomaDebitoCredito(dt, {"133"})))
            ' The total counts each row once. Example: 11 with debit 50 and 121 with debit 200
            ' give caixa 50, depósitos à ordem 200, Tesouro 200 and total 250.
            lst.Add(New DTODesagregacaoCaixa(DTODesagregacaoCaixa.DESC_TOTAL_CAIXA_DEPOSITOS, SomaDebitoCredito(dt, {"11", "12", "13"})))
            Return lst
        End Function

    End Class
End Namespace
