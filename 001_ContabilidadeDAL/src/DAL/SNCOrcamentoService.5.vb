' Builds the personnel-expense budget report for one budget (funding source and activity), with
' the result grouped by block. It reads the budget's value rows once, ordered by block and
' economic classification, and loads the budget entries and payroll-related entries for the period
' in bulk. Each row then filters those shared lists in memory by its own key to fill one
' DTOOrcamentoLinha. Appropriation, commitment, payment and liquidated-obligation totals come from
' helper queries only when CalculaDetalhes is True; otherwise they stay zero. The returned
' dictionary maps each distinct block to its lines, in the order the rows were read.
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports InovarDal
Imports InovarDal.DALContab.tabelas
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Shared
Imports TribunalContasModels

Namespace DAL
    Partial Public Class SNCOrcamentoService


        ''' <summary> CalculaOrcamentosDespesaPessoal             <br></br>
        ''' Calcula o Orcamento despesa da linha Pessoal para TODAS as classificações de Orcamento <br></br>
        ''' Calcula Orcamento - Nova versao 2018 </summary>
        ''' <param name="IDEscola">Escola</param><param name="dtoOrc">Numa FF e Atividade</param><param name="AnoEconomico"></param>
        ''' <param name="DataInicio"></param><param name="DataFim"></param><param name="LogUtilizadorIP"></param><param name="CalculaDetalhes">True para calcular os detalhes</param>
        Public Function GetOrcamentosDespesaLinhasPessoal_2018(ByVal IDEscola As Integer, ByVal dtoOrc As DTOOrcamento, ByVal AnoEconomico As Integer, ByVal DataInicio As Date, ByVal DataFim As Date, ByVal LogUtilizadorIP As String, ByVal CalculaDetalhes As Boolean,
                                                               ByVal LContas As List(Of DTOContas), ByVal DcContas As Dictionary(Of String, String), Optional ByVal PBar As ProgressReporter = Nothing) As Dictionary(Of String, List(Of DTOOrcamentoLinha))
            Dim dbc As New ContasService
            Dim dboc As New OrcamentoService
            Dim dbcOrc As New ContasOrcamentoService
            ' Keyed by the Bloco text of the value rows. Each key is added once, after all rows of
            ' that block are processed.
            Dim Resultado As New Dictionary(Of String, List(Of DTOOrcamentoLinha))

            ''ini certificar que tem as rubrica das RQNPE associdas
            Dim lancConta_parafOrc As New List(Of DTOLancamentoContaPOC)

            ' Everything below depends on these five values taken from dtoOrc, so dtoOrc must not
            ' be Nothing or this line throws.
            Dim FK_FF As Integer = dtoOrc.fk_FonteFinanciamento
            Dim FK_Atividade As Integer = dtoOrc.FK_Atividade
            Dim Num_FF As String = dtoOrc.Num_FonteFinanciamento
            Dim Num_Act As String = dtoOrc.Num_Atividade
            Dim _PK_Orcamento As Integer = dtoOrc.PK_Orcamento

            ' Called before the budget values are queried. If it were moved after the query, any
            ' change it makes to this budget would not appear in this result.
            dboc.CheckNovasRubricasOrcamentoDespPessoal(IDEscola, AnoEconomico, Num_FF, Num_Act, DataInicio, DataFim, _PK_Orcamento, LogUtilizadorIP)


            ''Loop por Rubrica no OrcValores, para cada rubrica  (Ano Anterior)
            ''Loop por Bloco e classificação ECONOMICA
            Dim dsOV As DataSet = DB.Select(E_OrcamentoValores.Columns.PK_OrcamentoValor,
                                            E_OrcamentoValores.Columns.FK_ClassificacaoEconomica,
                                            E_OrcamentoValores.ClassificacaoEconomicaColumn.QualifiedName,
                                            E_OrcamentoValores.DescricaoColumn.QualifiedName, E_OrcamentoValores.BlocoColumn.QualifiedName,
                                            E_OrcamentoValores.Columns.Valor) _
                                                    .From(E_OrcamentoValores.Schema).Where(E_OrcamentoValores.Columns.FK_Orcamento).IsEqualTo(_PK_Orcamento) _
                                                    .OrderAsc(E_OrcamentoValores.Columns.Bloco).OrderAsc(E_OrcamentoValores.Columns.ClassificacaoEconomica).ExecuteDataSet

            '' task set min e max
            If PBar IsNot Nothing Then PBar.SetMinMaxProgressBar(1, dsOV.Tables(0).Rows.Count + 3)
            ' The bar range is rows + 3, and nInc advances once for the reading step and once per
            ' row. With 5 rows the range is 1 to 8 and the last reported value is 6.
            Dim nInc As Integer = 1

            If PBar IsNot Nothing Then
                PBar.ReportProgress(nInc, "", "A ler lançamentos (Orçamento) ...")
                nInc += 1
            End If


            ' ListaBlocos drives the outer loop. ListaPks restricts the budget-entry query below
            ' to the value rows of this budget.
            Dim ListaBlocos As List(Of String) = dsOV.Tables(0).Distinct(Of String)("Bloco").ToList
            Dim ListaClEco As List(Of String) = dsOV.Tables(0).Distinct(Of String)("ClassificacaoEconomica").ToList
            Dim ListaPks As List(Of Integer) = dsOV.Tables(0).Distinct("PK_OrcamentoValor").ToList

            ' Both entry lists are fetched once for the whole period, before the loops. Each row
            ' later filters them in memory by PK_Row instead of querying the database again. One
            ' list holds the six budget origin codes; the other holds the six payroll and guide
            ' origin codes, keyed through DcContas.
            Dim lancOrc As New List(Of DTOLancamentoContaPOC)

            ''------------------
            lancOrc = dbcOrc.GetLancamentosPOCOrcamentoDespesas(IDEscola, AnoEconomico, ListaPks,
                                                                New List(Of String) From {OrigemLancamento.ORCDESPINIC.NomeReduzido,
                                                                              OrigemLancamento.ORCDESPREF.NomeReduzido,
                                                                              OrigemLancamento.ORCDESPANUL.NomeReduzido,
                                                                              OrigemLancamento.ORCDESPCRED.NomeReduzido,
                                                                              OrigemLancamento.ORCDESPDOTCAT.NomeReduzido,
                                                                              OrigemLancamento.ORCDESPDOTDESCAT.NomeReduzido},
                                                                LContas, DataInicio, DataFim)

            ''------------------

            ''------------------
            lancConta_parafOrc = dbcOrc.GetLancamentoContaPOC_ParaOrcamentosPessoal(DcContas,
                                                                       New List(Of String) From {OrigemLancamento.FOLHASV.NomeReduzido,
                                                                               OrigemLancamento.FOLHASVAUTPAG.NomeReduzido,
                                                                               OrigemLancamento.FOLHASVCAB.NomeReduzido,
                                                                               OrigemLancamento.FOLHASVCOMP.NomeReduzido,
                                                                               OrigemLancamento.FCPAGFOLHASV.NomeReduzido,
                                                                               OrigemLancamento.FCGUIASREPSALDO.NomeReduzido},
                                                                       DataInicio, DataFim, AnoEconomico)
            ''------------------

            Dim dbVenc = New VencimentosService
            ' The payroll sheet values are read once here and only consumed by the detail helper
            ' when CalculaDetalhes is True.
            Dim LFolhasVencimentos As List(Of Tuple(Of Integer, String, String, Double, Integer, String)) =
                dbVenc.GetValorFolhasVencParaOrcamentoDespesaPessoal(IDEscola, AnoEconomico, Num_FF, Num_Act, DataInicio, DataFim, False, True)

            ' An empty value table yields no blocks, so the method returns an empty dictionary.
            For nd As Integer = 0 To ListaBlocos.Count - 1
                Dim LinhasOrc As New List(Of DTOOrcamentoLinha)

                ' The filter expression is built by concatenating the block text into a
                ' DataTable.Select string. It returns the block's rows in the ascending
                ' classification order of the query.
                Dim rowsOV = dsOV.Tables(0).Select("Bloco = '" & ListaBlocos(nd) & "'")

                For Each row In rowsOV
                    ' row.Try supplies the given default when a column is missing or empty. A row
                    ' without a key therefore gets PK_Row 0 and matches no entries.
                    Dim PK_Row As Integer = row.Try("PK_OrcamentoValor", 0)
                    Dim _ClEcoDesc As String = row.Try(Of String)("ClassificacaoEconomica", "")
                    Dim FK_ClEco As Integer = row.Try("FK_ClassificacaoEconomica", 0)
                    Dim Valor As Double = row.Try(Of Double)("Valor", 0)

                    ' One progress step per value row, labelled with its classification text.
                    If PBar IsNot Nothing Then
                        PBar.ReportProgress(nInc, "", "Classificação '" & _ClEcoDesc & "'")
                        nInc += 1
                    End If


                    ''de 28 AGo 2018
                    Dim FK_Rubrica As Integer = dboc.GetPKAA_UpdateOrcamentoDespesPessoalPelaReqFundos(FK_ClEco, AnoEconomico)

                    ''apanhar o numero de rubrica da TabelaRubrica parametrizada
                    Dim NumRubrica_Orc As String = ""
                    ' A zero key means no rubric, so NumRubrica_Orc stays "". A negative key is
                    ' used by its absolute value, so -37 loads rubric 37.
                    If FK_Rubrica <> 0 Then
                        ''certifica ser maior que zero, pode ser <0 corresponde a um texto que nunca deve ter numeros
                        Dim rbTb As New InovarDal.DALPESSOAL.TabelaRubrica(If(FK_Rubrica < 0, FK_Rubrica * -1, FK_Rubrica))

                        ' When no rubric record is found, IsNew stays True and the rubric number
                        ' remains empty for the detail queries below.
                        If Not rbTb.IsNew Then
                            NumRubrica_Orc = rbTb.ClassificacaoEconomica
                        End If
                    End If

                    ''---------------------------------------------
                    ''Lancamentos de do orç inicial, inscrições
                    Dim lancConta_OrcIniciaOuIns As New List(Of DTOLancamentoContaPOC)

                    ''---------------------------------------------
                    ''Lancamentos de do Autorizações de pagamentos
                    Dim lancConta_Autoriz As New List(Of DTOLancamentoContaPOC)

                    Dim lancConta_Cabimentos As New List(Of DTOLancamentoContaPOC)

                    Dim lancConta_Compromisso As New List(Of DTOLancamentoContaPOC)
                    Dim lancConta_Pagamentos As New List(Of DTOLancamentoContaPOC)
                    Dim lancConta_Regularizacoes As New List(Of DTOLancamentoContaPOC)

                    ' These accumulators start at zero. The commitment values are computed for
                    ' every row, but cabimentos, compromissos, pagamentos and ObrigLiquidas only
                    ' change when CalculaDetalhes is True.
                    Dim ValorLiquidoComp As Double = 0
                    Dim ValorLiquidoComp_comImposto As Double = 0
                    Dim ValorCabimentos As Double = 0
                    Dim ObrigLiquidas As Double = 0
                    Dim ValorCompromissos As Double = 0
                    Dim OutrasCorrecoes As Double = 0
                    Dim ValorPagamentos As Double = 0

                    '' importação inicial. durante o ano
                    lancConta_OrcIniciaOuIns = lancOrc.Where(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCDESPINIC.NomeReduzido AndAlso x._FKOrcamento = PK_Row).ToList

                    ' From here on, each list keeps only the entries whose _FKOrcamento equals
                    ' this row's key. Authorisations must match one fixed account exactly, while
                    ' cabimentos, commitments and payments exclude the base-salary account.
                    lancConta_Autoriz = lancConta_parafOrc.Where(Function(x) x._CodigoTipoLancamento = OrigemLancamento.FOLHASVAUTPAG.NomeReduzido AndAlso x._ContaPOC = ContasPocFixas.FOLHASCUSTO_ALTAUT AndAlso x._FKOrcamento = PK_Row).ToList

                    lancConta_Cabimentos = lancConta_parafOrc.Where(Function(x) x._CodigoTipoLancamento = OrigemLancamento.FOLHASVCAB.NomeReduzido AndAlso x._ContaPOC <> ContasPocFixas.VENCIMENTOSBASE AndAlso x._FKOrcamento = PK_Row).ToList

                    ''---------------------------------------------
                    ''apanhar antes de pagamentos, antes de compromisso 212
                    lancConta_Compromisso = lancConta_parafOrc.Where(Function(x) x._CodigoTipoLancamento = OrigemLancamento.FOLHASVCOMP.NomeReduzido AndAlso x._ContaPOC <> ContasPocFixas.VENCIMENTOSBASE AndAlso x._FKOrcamento = PK_Row).ToList

                    lancConta_Pagamentos = lancConta_parafOrc.Where(Function(x) x._CodigoTipoLancamento = OrigemLancamento.FCPAGFOLHASV.NomeReduzido AndAlso x._ContaPOC <> ContasPocFixas.VENCIMENTOSBASE AndAlso x._FKOrcamento = PK_Row).ToList

                    ''---------------------------------------------
                    ''apanhar antes de importação (regularização)  211 
                    lancConta_Regularizacoes = lancOrc.Where(Function(x) (x._CodigoTipoLancamento = OrigemLancamento.ORCDESPREF.NomeReduzido AndAlso x._ContaPOC = ContasPocFixas.FOLHASCUSTO_REG AndAlso x._FKOrcamento = PK_Row) OrElse ((x._CodigoTipoLancamento = OrigemLancamento.ORCDESPINIC.NomeReduzido AndAlso x._ContaPOC = "021" AndAlso x._FKOrcamento = PK_Row))).ToList


                    ' Commitments are debits on accounts starting with "022" from the
                    ' reinforcement origin. Annulments are credits on the same prefix from the
                    ' annulment origin.
                    Dim ValorComp As Double = lancOrc.Where(Function(x) x._ContaPOC.StartsWith("022") AndAlso x._CodigoTipoLancamento = OrigemLancamento.ORCDESPREF.NomeReduzido AndAlso x._FKOrcamento = PK_Row).Sum(Function(x) x._ValorDebito)
                    Dim ValorAnulComp As Double = lancOrc.Where(Function(x) x._ContaPOC.StartsWith("022") AndAlso x._CodigoTipoLancamento = OrigemLancamento.ORCDESPANUL.NomeReduzido AndAlso x._FKOrcamento = PK_Row).Sum(Function(x) x._ValorCredito)

                    ' For example, 500 committed and 120 annulled give a liquid commitment of
                    ' 380.00.
                    ValorLiquidoComp = UtilService.Arredonda(ValorComp - ValorAnulComp, 2)

                    ''-----------------------
                    Dim DcClassificacaoValor As Dictionary(Of Integer, Integer)

                    ' This set is taken from all budget entries, not only from this row, and it is
                    ' recomputed on every iteration.
                    Dim lancConta_AnulacoesOrcInicial As List(Of DTOLancamentoContaPOC) = lancOrc.FindAll(Function(x) x._AnulacaoDePK > 0)
                    ' Distinct is required because ToDictionary throws on duplicate keys, and
                    ' several entries can annul the same key.
                    Dim PkLanc As IEnumerable(Of Integer) = lancConta_AnulacoesOrcInicial.Select(Function(x) x._AnulacaoDePK).Distinct

                    ''Alimentar Dictonary
                    DcClassificacaoValor = PkLanc.ToDictionary(Of Integer, Integer)(Function(x) x, Function(y) 0)

                    Dim lancOrc_Linha As List(Of DTOLancamentoContaPOC) = lancOrc.FindAll(Function(x) x._FKOrcamento = PK_Row)
                    ' Drops this row's entries whose _PK_OrcamentoValor appears among the annulled
                    ' keys, so that annulled records do not count in the line totals below.
                    Dim lancOrc_SemAnulacoes As List(Of DTOLancamentoContaPOC) = lancOrc_Linha.FindAll(Function(x) DcClassificacaoValor.ContainsKey(x._PK_OrcamentoValor) = False)

                    ' Each sum picks one account prefix and one origin code, and takes the debit
                    ' side except for annulments, which take the credit side.
                    Dim ValorCompLinha As Double = lancOrc_SemAnulacoes.Where(Function(x) x._ContaPOC.StartsWith("022") And x._CodigoTipoLancamento = OrigemLancamento.ORCDESPREF.NomeReduzido).Sum(Function(x) x._ValorDebito)
                    Dim QuantoPagoNasLiquidas As Double = lancOrc_SemAnulacoes.Where(Function(x) x._ContaPOC.StartsWith("022") And x._CodigoTipoLancamento = OrigemLancamento.ORCDESPCRED.NomeReduzido).Sum(Function(x) x._ValorDebito)
                    Dim ValorPagamento As Double = lancOrc_SemAnulacoes.Where(Function(x) x._ContaPOC.StartsWith("024") And x._CodigoTipoLancamento = OrigemLancamento.ORCDESPDOTCAT.NomeReduzido).Sum(Function(x) x._ValorDebito)
                    Dim ValorAnulCompLinha As Double = lancOrc_SemAnulacoes.Where(Function(x) x._ContaPOC.StartsWith("022") And x._CodigoTipoLancamento = OrigemLancamento.ORCDESPANUL.NomeReduzido).Sum(Function(x) x._ValorCredito)
                    Dim ValoRegularizacoes As Double = lancOrc_SemAnulacoes.Where(Function(x) x._ContaPOC.StartsWith("024") And x._CodigoTipoLancamento = OrigemLancamento.ORCDESPDOTDESCAT.NomeReduzido).Sum(Function(x) x._ValorDebito)

                    ' For example, 600 committed plus 50 from the credit origin minus 100 annulled
                    ' gives 550.00.
                    ValorLiquidoComp_comImposto = UtilService.Arredonda(ValorCompLinha + QuantoPagoNasLiquidas - ValorAnulCompLinha, 2)

                    ''---------------------------------
                    ''Pessoal vencimentos e guias
                    Dim ListaGuiasADD As New List(Of DTOEncargo)
                    ' Liquidated obligations come from the payroll sheet detail plus the
                    ' replacement-balance guides under prefix "0271". ObrigLiquidas is their total
                    ' with VAT, rounded to two places.
                    If CalculaDetalhes Then
                        ListaGuiasADD = dboc.GetOrcamentoDespesaLinhaPessoal(lancConta_parafOrc, FK_ClEco, LFolhasVencimentos, OrigemLancamento.FOLHASV)
                        ListaGuiasADD.AddRange(GetEncargosDespesaLinhaPessoal_GuiasRepSaldos(AnoEconomico, lancConta_parafOrc, Num_FF, Num_Act,
                                                                                             _ClEcoDesc, NumRubrica_Orc, OrigemLancamento.FCGUIASREPSALDO.NomeReduzido,
                                                                                             New List(Of String) From {"0271"}))
                        ObrigLiquidas = UtilService.Arredonda(ListaGuiasADD.Sum(Function(x) x.Valor_TotalComIva), 2)
                    End If

                    ''Aplicado apenas ao orçamento, se valor zero não calcula percentagem
                    Dim Percentagem As Double = 0
                    ' A zero budget value leaves the percentage at 0 instead of dividing by zero.
                    ' For example, 250 liquidated on a value of 1000 gives 25.00.
                    If Valor <> 0 Then
                        Percentagem = UtilService.Arredonda((ObrigLiquidas / Valor) * 100, 2)
                    End If

                    ' The balance is not clamped: 1200 liquidated on 1000 gives -200.00. Without
                    ' detail calculation the balance equals the budget value.
                    Dim Saldo As Double = UtilService.Arredonda(Valor - ObrigLiquidas, 2)

                    ''Cabimentos
                    Dim LDetalheCabimentos As New List(Of DTOLancamentoContaPOC)
                    ' Cabimentos join the entries of the cabimento origin with the guide entries
                    ' under prefixes "024" and "0251". Only Item1 of the helper's result is kept,
                    ' and the three flags are set differently for each category.
                    If CalculaDetalhes Then
                        LDetalheCabimentos = dboc.GetOrcamentoDespesaLinhaPessoal(AnoEconomico, lancConta_parafOrc, Num_FF, Num_Act, _ClEcoDesc, NumRubrica_Orc, OrigemLancamento.FOLHASVCAB.NomeReduzido, New List(Of String))
                        LDetalheCabimentos.AddRange(dboc.GetOrcamentoDespesaLinhaPessoal(AnoEconomico, lancConta_parafOrc, Num_FF, Num_Act, _ClEcoDesc, NumRubrica_Orc, OrigemLancamento.FCGUIASREPSALDO.NomeReduzido, New List(Of String) From {"024", "0251"}))
                        ValorCabimentos = UtilService.Arredonda(GetOrcamentoDespesaLinhaPessoal_Valor_2018(LDetalheCabimentos, True, False, False).Item1, 2)
                    End If

                    ''Compromissos
                    Dim LDetalheCompromissos As New List(Of DTOLancamentoContaPOC)
                    ' Commitments follow the same pattern, with guide prefixes "0252" and "0261"
                    ' and the second flag set.
                    If CalculaDetalhes Then
                        LDetalheCompromissos = dboc.GetOrcamentoDespesaLinhaPessoal(AnoEconomico, lancConta_parafOrc, Num_FF, Num_Act, _ClEcoDesc, NumRubrica_Orc, OrigemLancamento.FOLHASVCOMP.NomeReduzido, New List(Of String))
                        LDetalheCompromissos.AddRange(dboc.GetOrcamentoDespesaLinhaPessoal(AnoEconomico, lancConta_parafOrc, Num_FF, Num_Act, _ClEcoDesc, NumRubrica_Orc, OrigemLancamento.FCGUIASREPSALDO.NomeReduzido, New List(Of String) From {"0252", "0261"}))
                        ValorCompromissos = UtilService.Arredonda(GetOrcamentoDespesaLinhaPessoal_Valor_2018(LDetalheCompromissos, False, True, False).Item1, 2)
                    End If

                    ''Pagamentos
                    Dim LDetalhePagamentos As New List(Of DTOLancamentoContaPOC)
                    ' Payments follow the same pattern, with guide prefixes "0272" and "0281" and
                    ' the third flag set.
                    If CalculaDetalhes Then
                        LDetalhePagamentos = dboc.GetOrcamentoDespesaLinhaPessoal(AnoEconomico, lancConta_parafOrc, Num_FF, Num_Act, _ClEcoDesc, NumRubrica_Orc, OrigemLancamento.FCPAGFOLHASV.NomeReduzido, New List(Of String))
                        LDetalhePagamentos.AddRange(dboc.GetOrcamentoDespesaLinhaPessoal(AnoEconomico, lancConta_parafOrc, Num_FF, Num_Act, _ClEcoDesc, NumRubrica_Orc, OrigemLancamento.FCGUIASREPSALDO.NomeReduzido, New List(Of String) From {"0272", "0281"}))
                        ValorPagamentos = UtilService.Arredonda(GetOrcamentoDespesaLinhaPessoal_Valor_2018(LDetalhePagamentos, False, False, True).Item1, 2)
                    End If


                    Dim dtoa As DTOOrcamentoLinha
                    ' The constructor arguments are positional. Two empty strings follow the
                    ' classification text, and Nothing plus an empty list fill two slots between
                    ' the detail lists. Reordering them would silently put values into the wrong
                    ' fields.
                    dtoa = New DTOOrcamentoLinha(PK_Row, FK_ClEco, _ClEcoDesc, "", "", row.Try(Of String)("Bloco", ""), row.Try(Of String)("Descricao", ""),
                                                 Valor,
                                                 ObrigLiquidas,
                                                 Percentagem,
                                                 Saldo,
                                                 lancConta_OrcIniciaOuIns,
                                                 lancConta_Autoriz,
                                                 lancConta_Cabimentos,
                                                 lancConta_Compromisso,
                                                 lancConta_Pagamentos,
                                                 lancConta_Regularizacoes,
                                                 ValorLiquidoComp,
                                                 ValorLiquidoComp_comImposto,
                                                 ValorCabimentos,
                                                 ValorCompromissos,
                                                 OutrasCorrecoes,
                                                 ValorPagamentos,
                                                 Nothing,
                                                 LDetalheCabimentos,
                                                 LDetalheCompromissos,
                                                 ListaGuiasADD,
                                                 New List(Of DTOLancamentoContaPOC),
                                                 LDetalhePagamentos)

                    LinhasOrc.Add(dtoa)


                Next


                ' Blocks come from a distinct list, so Add never meets a duplicate key. Every
                ' block has at least one line because the blocks were taken from the rows
                ' themselves.
                Resultado.Add(ListaBlocos(nd), LinhasOrc)
            Next


            ' The caller receives one entry per block, with lines in classification order.
            Return Resultado

        End Function


    End Class
End Namespace
