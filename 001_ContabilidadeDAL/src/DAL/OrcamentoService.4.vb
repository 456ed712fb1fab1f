' Builds the personnel expense lines of a budget, grouped by block, for economic years before
' 2018; from 2018 on the work goes to SNCOrcamentoService. The main function first runs
' CheckNovasRubricasOrcamentoDespPessoal so that classifications found in salary sheets but
' missing from the budget get zero-value lines. Only then does it read the budget's value rows, so
' those new lines are included. Budget-origin entries and salary-sheet entries are each fetched
' once and then filtered in memory for every row. GetOrcamentoDespesaLinhaPessoal matches entries
' to a classification by a '#FF_Activity_Classification' term found in the entry's class or
' measure code.
Imports System.Web
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports galnevex.DTOs
Imports GalmelioDal.DALPESSOAL
Imports Milalia.Core
Imports Milalia.Core.Shared
Imports Milalia.Core.Extensions.Data


Namespace DAL
Partial Public Class OrcamentoService

#Region "Orçamento Despesas"

#Region "Pessoal"

    ''' <summary>
    ''' Returns a dictionary keyed by block, each value holding that block's lines in row order. If
    ''' the budget has no value rows, the dictionary is empty. When CalculaDetalhes is False, the
    ''' detail balances stay 0 and the detail lists stay empty, while the approved value, rate and
    ''' available amount are still filled.
    ''' </summary>
    Public Function GetOrcamentosDespesaLinhasPessoal(IDEscola As Integer, dtoOrc As DTOOrcamento, AnoEconomico As Integer, DataInicio As Date, DataFim As Date, LogUtilizadorIP As String, CalculaDetalhes As Boolean, LContas As List(Of DTOContas), DcContas As Dictionary(Of String, String), PBar As ProgressReporter) As Dictionary(Of String, List(Of DTOOrcamentoLinha))

        ' Because of this early return, everything below runs only for years up to 2017, so any
        ' GetOrcamentoDespesaLinhaPessoal call made from here takes its pre-2020 branch.
        If AnoEconomico >= 2018 Then
            Return (New SNCOrcamentoService().GetOrcamentosDespesaLinhasPessoal_2018(IDEscola, dtoOrc, AnoEconomico, DataInicio, DataFim, LogUtilizadorIP, CalculaDetalhes, LContas, DcContas, PBar))
        End If

        Dim svc As New ContasService
        Dim svcContasOrc As New ContasOrcamentoService

        Dim L As New Dictionary(Of String, List(Of DTOOrcamentoLinha))

        'Segmentos

        Dim L_Orc_Lanc_Iniciais As New List(Of DTOLancamentoContaPOC)

        ' Fund and activity numbers come from the budget header and are shared by every line; they
        ' build the search terms used in the detail lookups.
        Dim _IDFonteFinanciamento = dtoOrc.fk_FonteFinanciamento
        Dim _IDAtividade = dtoOrc.FK_Atividade
        Dim _NumFF = dtoOrc.Num_FonteFinanciamento
        Dim _NumAtiv = dtoOrc.Num_Atividade
        Dim IDOrcamento As Integer = dtoOrc.PK_Orcamento

        'Adiciona novas rubricas ao orçamento
        CheckNovasRubricasOrcamentoDespPessoal(IDEscola, AnoEconomico, _NumFF, _NumAtiv, DataInicio, DataFim, IDOrcamento, LogUtilizadorIP)

        ' The query sorts by block and then by classification, so the distinct block list comes
        ' out in block order and each block's rows follow classification order.
        Dim dt As DataSet = DB.Select(E_OrcamentoValores.Columns.PK_OrcamentoValor,
                   E_OrcamentoValores.Columns.FK_ClassificacaoEconomica, E_OrcamentoValores.ClassificacaoEconomicaColumn.QualifiedName,
                   E_OrcamentoValores.DescricaoColumn.QualifiedName,
                   E_OrcamentoValores.BlocoColumn.QualifiedName, E_OrcamentoValores.Columns.Valor) _
                 .From(E_OrcamentoValores.Schema) _
                 .Where(E_OrcamentoValores.Columns.FK_Orcamento).IsEqualTo(IDOrcamento).OrderAsc(E_OrcamentoValores.Columns.Bloco).OrderAsc(E_OrcamentoValores.Columns.ClassificacaoEconomica).ExecuteDataSet

        ' The range is the row count plus 3, which leaves room for the first "reading" step and
        ' one step per row. For example, 5 rows give a range of 1 to 8, and the reports use 1
        ' through 6.
        If PBar IsNot Nothing Then PBar.SetMinMaxProgressBar(1, (dt.Tables(0).Rows.Count + 3))

        Dim N_Linha As Integer = 1
        If PBar IsNot Nothing Then
            PBar.ReportProgress(N_Linha, "", $"A ler lançamentos (Orçamento) ...")
            N_Linha += 1
        End If

        ' Bloco values are distinct, so each dictionary key is added once and L.Add further down
        ' cannot meet a duplicate key.
        Dim Lanc_Blocos As List(Of String) = DataTables.Distinct(Of String)(dt.Tables(0), "Bloco").ToList()
        Dim Lanc_Clas_Economicas As List(Of String) = DataTables.Distinct(Of String)(dt.Tables(0), "ClassificacaoEconomica").ToList()

        ' The distinct value-row keys let one call fetch the budget entries for every line at
        ' once; each row then picks its own entries through _PKOrigem.
        Dim L_IDLinhas As List(Of Integer) = DataTables.Distinct(dt.Tables(0), "PK_OrcamentoValor").ToList()
        Dim L_Orc_Lancamentos As New List(Of DTOLancamentoContaPOC)

        ' Six budget origins are requested together (initial, reinforcement, annulment, credit,
        ' DOTCAT and DOTDESCAT), and the per-row filters below split them back apart by origin
        ' key.
        L_Orc_Lancamentos = svcContasOrc.GetLancamentosPOCOrcamentoDespesas(IDEscola, AnoEconomico, L_IDLinhas, {OrigemLancamento.ORCDESPINIC.NomeReduzido, OrigemLancamento.ORCDESPREF.NomeReduzido, OrigemLancamento.ORCDESPANUL.NomeReduzido, OrigemLancamento.ORCDESPCRED.NomeReduzido, OrigemLancamento.ORCDESPDOTCAT.NomeReduzido, OrigemLancamento.ORCDESPDOTDESCAT.NomeReduzido}.ToList(), LContas, DataInicio, DataFim)

        ' Entries from the five salary-sheet origins are loaded once for the whole budget. They
        ' are not tied to a row, so each row narrows them by type code and by search term in the
        ' detail lookups.
        L_Orc_Lanc_Iniciais = svcContasOrc.GetLancamentoContaPOC_ParaOrcamentosPessoal(DcContas, {OrigemLancamento.FOLHASV.NomeReduzido, OrigemLancamento.FOLHASVAUTPAG.NomeReduzido, OrigemLancamento.FOLHASVCAB.NomeReduzido, OrigemLancamento.FOLHASVCOMP.NomeReduzido, OrigemLancamento.FCPAGFOLHASV.NomeReduzido}.ToList(), DataInicio, DataFim, AnoEconomico)

        'Inicia o cálculo dos lançamentos de 'Folhas de Vencimento'
        Dim List_FolhasVenc As List(Of Tuple(Of Integer, String, String, Double, Integer, String)) = New VencimentosService().GetValorFolhasVencParaOrcamentoDespesaPessoal(IDEscola, AnoEconomico, _NumFF, _NumAtiv, DataInicio, DataFim, False, True)
        'Finaliza o cálculo dos lançamentos de 'Folhas de Vencimento'

        For i = 0 To Lanc_Blocos.Count - 1

            ' One list of lines per block, filled from the rows whose Bloco equals that block.
            Dim L_Linhas As New List(Of DTOOrcamentoLinha)

            For Each Rw As DataRow In dt.Tables(0).Select($"Bloco = '{Lanc_Blocos(i)}'")
                ' Missing values fall back to 0 or "", so a row with a null classification still
                ' produces a line.
                Dim _IDLinha = DataRows.Try(Rw, "PK_OrcamentoValor", 0)
                Dim _ClasfEconom = DataRows.Try(Of String)(Rw, "ClassificacaoEconomica", "")
                Dim _IDClasfEconom = DataRows.Try(Rw, "FK_ClassificacaoEconomica", 0)

                Dim _Val_Dot_Aprova = DataRows.Try(Of Double)(Rw, "Valor", 0)

                If PBar IsNot Nothing Then
                    PBar.ReportProgress(N_Linha, "", $"Classificação '{_ClasfEconom}'")
                    N_Linha += 1
                End If

                ' A nonzero result is made positive before the rubric is loaded. The extra
                ' classification stays "" when the result is 0 or no rubric is found, and in that
                ' case the lookups below add no second search term.
                Dim _ID_AA As Integer = GetPKAA_UpdateOrcamentoDespesPessoalPelaReqFundos(_IDClasfEconom, AnoEconomico)
                Dim _ClasfEconomAA As String = ""

                If _ID_AA <> 0 Then
                    Dim Rub As New InovarDal.DALPESSOAL.TabelaRubrica(If(_ID_AA < 0, -1 * _ID_AA, _ID_AA))
                    If Not Rub.IsNew Then
                        _ClasfEconomAA = Rub.ClassificacaoEconomica
                    End If
                End If

                ' The filters below read only this row's entries (those of its PK_OrcamentoValor),
                ' so each line gets its own selected lists and sums.
                Dim L_Orc_Linha As List(Of DTOLancamentoContaPOC) = L_Orc_Lancamentos.FindAll(Function(x) x._PKOrigem = _IDLinha)
                ' These six lists are stored on the line as filled by the selections below. The
                ' first four take negative-key entries with no processing order, for origins INIC,
                ' CRED, DOTCAT and ANUL in that order. The fifth takes positive-key REF entries
                ' with no processing order. The sixth takes positive-key DOTDESCAT entries whether
                ' or not they have a processing order.
                Dim LanctosCont_Vencimentos_Enc_Dotacao_Aprova As New List(Of DTOLancamentoContaPOC)
                Dim LanctosCont_Vencimentos_Enc_Cativos_Aprova As New List(Of DTOLancamentoContaPOC)
                Dim LanctosCont_Vencimentos_Enc_Antecipado As New List(Of DTOLancamentoContaPOC)
                Dim LanctosCont_Vencimentos_Enc_Estorno As New List(Of DTOLancamentoContaPOC)
                Dim LanctosCont_Vencimentos_Enc_Contabiliz As New List(Of DTOLancamentoContaPOC)
                Dim LanctosCont_Vencimentos_Enc_Pagamento As New List(Of DTOLancamentoContaPOC)

                ' DOTCAT debits minus ANUL debits, both on negative-key entries with no processing
                ' order, rounded to 2 places. For example, 300 - 100 = 200.
                Dim _SaldoAntecipado As Double = 0R
                ' The approved balance is REF debits plus INIC credits minus CRED and DOTDESCAT
                ' debits, rounded to 2 places. For example, 200 + 1000 - (50 + 30) = 1120.
                Dim _SaldoOrcAprovado As Double = 0R
                ' These four balances are set only inside the CalculaDetalhes blocks below;
                ' otherwise the line carries 0 for each.
                Dim _SaldoCabimentado As Double = 0R
                Dim _SaldoCabimentoEncargos As Double = 0R
                Dim _SaldoADJContrato As Double = 0R
                Dim _SaldoContabiliz As Double = 0R
                Dim _SaldoPorContabilizar As Double = 0R

                'Seleciona LANCTOS ENCARGOS Dotação Aprovada
                LanctosCont_Vencimentos_Enc_Dotacao_Aprova = L_Orc_Linha.Where(Function(x) x.PK_LancamentoContaPOC < 0 AndAlso
                                                                                          x.FK_OrdemProcessamento Is Nothing AndAlso
                                                                                          x.FK_OrigemLancamento = OrigemLancamento.ORCDESPINIC.PK_OrigemLancamento).ToList
                'Seleciona LANCTOS ENCARGOS Cativos
                LanctosCont_Vencimentos_Enc_Cativos_Aprova = L_Orc_Linha.Where(Function(x) x.PK_LancamentoContaPOC < 0 AndAlso
                                                                                         x.FK_OrdemProcessamento Is Nothing AndAlso
                                                                                         x.FK_OrigemLancamento = OrigemLancamento.ORCDESPCRED.PK_OrigemLancamento).ToList
                'Seleciona LANCTOS ENCARGOS Antecipado
                LanctosCont_Vencimentos_Enc_Antecipado = L_Orc_Linha.Where(Function(x) x.PK_LancamentoContaPOC < 0 AndAlso
                                                                                     x.FK_OrdemProcessamento Is Nothing AndAlso
                                                                                     x.FK_OrigemLancamento = OrigemLancamento.ORCDESPDOTCAT.PK_OrigemLancamento).ToList
                'Seleciona LANCTOS ENCARGOS Estorno (Olha para os lançamentos na conta inicial (Conta-->SGL) Único tipo que analisamos para além da origem Interna de Orçamento)
                LanctosCont_Vencimentos_Enc_Estorno = L_Orc_Linha.Where(Function(x) x.PK_LancamentoContaPOC < 0 AndAlso
                                                                                  x.FK_OrdemProcessamento Is Nothing AndAlso
                                                                                  x.FK_OrigemLancamento = OrigemLancamento.ORCDESPANUL.PK_OrigemLancamento).ToList
                'Seleciona LANCTOS ENCARGOS Contabilizados
                LanctosCont_Vencimentos_Enc_Contabiliz = L_Orc_Linha.Where(Function(x) x.PK_LancamentoContaPOC > 0 AndAlso
                                                                                     x.FK_OrdemProcessamento Is Nothing AndAlso
                                                                                     x.FK_OrigemLancamento = OrigemLancamento.ORCDESPREF.PK_OrigemLancamento).ToList
                'Seleciona LANCTOS ENCARGOS PagamentoS
                LanctosCont_Vencimentos_Enc_Pagamento = L_Orc_Linha.Where(Function(x) x.PK_LancamentoContaPOC > 0 AndAlso
                                                                                    x.FK_OrigemLancamento = OrigemLancamento.ORCDESPDOTDESCAT.PK_OrigemLancamento).ToList

                'CONTAS INICIAIS
                'Seleciona LANCTOS ENCARGOS Antecipado menos LANCTOS ENCARGOS Estorno
                _SaldoAntecipado = UtilService.Arredonda(L_Orc_Linha.Where(Function(x) x.PK_LancamentoContaPOC < 0 AndAlso
                                                                                     x.FK_OrdemProcessamento Is Nothing AndAlso
                                                                                     x.FK_OrigemLancamento = OrigemLancamento.ORCDESPDOTCAT.PK_OrigemLancamento).Sum(Function(x) x._ValorDebito) -
                                                         L_Orc_Linha.Where(Function(x) x.PK_LancamentoContaPOC < 0 AndAlso
                                                                                     x.FK_OrdemProcessamento Is Nothing AndAlso
                                                                                     x.FK_OrigemLancamento = OrigemLancamento.ORCDESPANUL.PK_OrigemLancamento).Sum(Function(x) x._ValorDebito), 2)

                'Seleciona LANCTOS ENCARGOS CONTABILIZADOS e Pagamentos para CONTAS INICIAIS
                _SaldoOrcAprovado = UtilService.Arredonda(L_Orc_Linha.Where(Function(x) x.PK_LancamentoContaPOC > 0 AndAlso
                                                                                      x.FK_OrdemProcessamento Is Nothing AndAlso
                                                                                      x.FK_OrigemLancamento = OrigemLancamento.ORCDESPREF.PK_OrigemLancamento).Sum(Function(x) x._ValorDebito) +
                                                          L_Orc_Linha.Where(Function(x) x.PK_LancamentoContaPOC < 0 AndAlso
                                                                                      x.FK_OrdemProcessamento Is Nothing AndAlso
                                                                                      x.FK_OrigemLancamento = OrigemLancamento.ORCDESPINIC.PK_OrigemLancamento).Sum(Function(x) x._ValorCredito) -
                                                          (L_Orc_Linha.Where(Function(x) x.PK_LancamentoContaPOC < 0 AndAlso
                                                                                       x.FK_OrdemProcessamento Is Nothing AndAlso
                                                                                       x.FK_OrigemLancamento = OrigemLancamento.ORCDESPCRED.PK_OrigemLancamento).Sum(Function(x) x._ValorDebito) +
                                                           L_Orc_Linha.Where(Function(x) x.PK_LancamentoContaPOC > 0 AndAlso
                                                                                       x.FK_OrigemLancamento = OrigemLancamento.ORCDESPDOTDESCAT.PK_OrigemLancamento).Sum(Function(x) x._ValorDebito)), 2)
                'CONTAS INICIAIS

                Dim TBL_Vencimentos_Enc As List(Of DTOEncargo) = New List(Of DTOEncargo)
                ' The overload with these arguments returns charge records from the salary-sheet
                ' entries and payroll values for this classification ID. The charge balance is
                ' their Valor_TotalComIva total.
                If CalculaDetalhes Then
                    TBL_Vencimentos_Enc = GetOrcamentoDespesaLinhaPessoal(L_Orc_Lanc_Iniciais, _IDClasfEconom, List_FolhasVenc, OrigemLancamento.FOLHASV)
                    _SaldoCabimentoEncargos = UtilService.Arredonda(TBL_Vencimentos_Enc.Sum(Function(x) x.Valor_TotalComIva), 2)
                End If

                ' Charges as a percentage of the approved value. For example, 250 / 1000 * 100 =
                ' 25. The value stays 0 when the approved value is 0, which avoids a division by
                ' zero.
                Dim _TaxValor As Double = 0R
                If Not _Val_Dot_Aprova = 0 Then
                    _TaxValor = UtilService.Arredonda(_SaldoCabimentoEncargos / _Val_Dot_Aprova * 100, 2)
                End If

                ' Approved value minus charges, rounded. For example, 1000 - 250 = 750; the result
                ' is negative when charges exceed the approved value.
                Dim _CabimentadoDisponivel As Double = UtilService.Arredonda(_Val_Dot_Aprova - _SaldoCabimentoEncargos, 2)

                ' Each of the next four blocks keeps only the salary-sheet entries of one type
                ' code and matches them to this line's classification and optional extra
                ' classification. It then totals them through the Boolean overload. That overload
                ' gets True for the CAB, COMP and FCPAG types and False for AUTPAG.
                Dim LanctosCont_Ordens_Processamento As List(Of DTOLancamentoContaPOC) = New List(Of DTOLancamentoContaPOC)
                If CalculaDetalhes Then
                    LanctosCont_Ordens_Processamento = GetOrcamentoDespesaLinhaPessoal(AnoEconomico, L_Orc_Lanc_Iniciais.Where(Function(x) x._CodigoTipoLancamento = OrigemLancamento.FOLHASVCAB.NomeReduzido).ToList, _NumFF, _NumAtiv, _ClasfEconom, _ClasfEconomAA, OrigemLancamento.FOLHASVCAB.NomeReduzido, New List(Of String))
                    _SaldoCabimentado = UtilService.Arredonda(GetOrcamentoDespesaLinhaPessoal(LanctosCont_Ordens_Processamento, True), 2)
                End If

                Dim LanctosCont_Ordens_Compromisso As List(Of DTOLancamentoContaPOC) = New List(Of DTOLancamentoContaPOC)
                If CalculaDetalhes Then
                    LanctosCont_Ordens_Compromisso = GetOrcamentoDespesaLinhaPessoal(AnoEconomico, L_Orc_Lanc_Iniciais.Where(Function(x) x._CodigoTipoLancamento = OrigemLancamento.FOLHASVCOMP.NomeReduzido).ToList, _NumFF, _NumAtiv, _ClasfEconom, _ClasfEconomAA, OrigemLancamento.FOLHASVCOMP.NomeReduzido, New List(Of String))
                    _SaldoADJContrato = UtilService.Arredonda(GetOrcamentoDespesaLinhaPessoal(LanctosCont_Ordens_Compromisso, True), 2)
                End If

                Dim LanctosCont_Pagamento As List(Of DTOLancamentoContaPOC) = New List(Of DTOLancamentoContaPOC)
                If CalculaDetalhes Then
                    LanctosCont_Pagamento = GetOrcamentoDespesaLinhaPessoal(AnoEconomico, L_Orc_Lanc_Iniciais.Where(Function(x) x._CodigoTipoLancamento = OrigemLancamento.FOLHASVAUTPAG.NomeReduzido).ToList, _NumFF, _NumAtiv, _ClasfEconom, _ClasfEconomAA, OrigemLancamento.FOLHASVAUTPAG.NomeReduzido, New List(Of String))
                    _SaldoContabiliz = UtilService.Arredonda(GetOrcamentoDespesaLinhaPessoal(LanctosCont_Pagamento, False), 2)
                End If

                Dim LanctosCont_Pagamento_DaContab As List(Of DTOLancamentoContaPOC) = New List(Of DTOLancamentoContaPOC)
                If CalculaDetalhes Then
                    LanctosCont_Pagamento_DaContab = GetOrcamentoDespesaLinhaPessoal(AnoEconomico, L_Orc_Lanc_Iniciais.Where(Function(x) x._CodigoTipoLancamento = OrigemLancamento.FCPAGFOLHASV.NomeReduzido).ToList, _NumFF, _NumAtiv, _ClasfEconom, _ClasfEconomAA, OrigemLancamento.FCPAGFOLHASV.NomeReduzido, New List(Of String))
                    _SaldoPorContabilizar = UtilService.Arredonda(GetOrcamentoDespesaLinhaPessoal(LanctosCont_Pagamento_DaContab, True), 2)
                End If

                ' Block and description are read again from the row with "" defaults. The lists
                ' and balances computed above are passed in the order the DTO constructor expects.
                L_Linhas.Add(New DTOOrcamentoLinha(_IDLinha, _IDClasfEconom, _ClasfEconom, "", "", DataRows.Try(Of String)(Rw, "Bloco", ""), DataRows.Try(Of String)(Rw, "Descricao", ""), _Val_Dot_Aprova, _SaldoCabimentoEncargos, _TaxValor, _CabimentadoDisponivel, LanctosCont_Vencimentos_Enc_Dotacao_Aprova, LanctosCont_Vencimentos_Enc_Cativos_Aprova, LanctosCont_Vencimentos_Enc_Antecipado, LanctosCont_Vencimentos_Enc_Estorno, LanctosCont_Vencimentos_Enc_Contabiliz, LanctosCont_Vencimentos_Enc_Pagamento, _SaldoAntecipado, _SaldoOrcAprovado, _SaldoCabimentado, _SaldoADJContrato, _SaldoContabiliz, _SaldoPorContabilizar, Nothing, LanctosCont_Ordens_Processamento, LanctosCont_Ordens_Compromisso, TBL_Vencimentos_Enc, LanctosCont_Pagamento, LanctosCont_Pagamento_DaContab))
            Next

            ' The block's lines are stored only after every row of that block has been processed.
            L.Add(Lanc_Blocos(i), L_Linhas)

        Next

        Return L

    End Function

    ''' <summary>
    ''' Adds a zero-value budget line, type code "P", for every salary-sheet item whose
    ''' classification ID (Item1) is not yet on the given budget. Existing lines are left unchanged.
    ''' </summary>
    Public Sub CheckNovasRubricasOrcamentoDespPessoal(IDEscola As Integer, AnoEconomico As Integer, FF As String, Atividade As String, DataInicio As Date, DataFim As Date, IDOrcamento As Integer, LogUtilizadorIP As String)

        Dim svc As New VencimentosService
        ' The item list has the same tuple shape as in the main function, but the final flag here
        ' is False instead of True.
        Dim List_FolhasVenc As List(Of Tuple(Of Integer, String, String, Double, Integer, String)) = svc.GetValorFolhasVencParaOrcamentoDespesaPessoal(IDEscola, AnoEconomico, FF, Atividade, DataInicio, DataFim, False, False)

        'Criamos uma lista de Classificações Econômicas do Orçamento
        Dim dt As DataSet = DB.Select(E_OrcamentoValores.Columns.FK_ClassificacaoEconomica) _
              .From(E_OrcamentoValores.Schema) _
              .Where(E_OrcamentoValores.Columns.FK_Orcamento).IsEqualTo(IDOrcamento).ExecuteDataSet

        ' Distinct classification IDs already present on the budget; an empty budget gives an
        ' empty list, so every salary-sheet item is then added.
        Dim Lanc_IDClassifEconom As List(Of Integer) = DataTables.Distinct(dt.Tables(0), "FK_ClassificacaoEconomica").ToList()

        'Caso o lançamento não tenha uma rubrica no orçamento então acrescentá-la

        List_FolhasVenc.RemoveAll(Function(x) Lanc_IDClassifEconom.Contains(x.Item1))

        For Each _Item In List_FolhasVenc
            ' SaveLinhaOrcamentoDespesa is called once per item left after the removal, using the
            ' item's second and third values as the line's other fields.
            SaveLinhaOrcamentoDespesa(IDEscola, AnoEconomico, IDOrcamento, 0, _Item.Item1, _Item.Item2, _Item.Item3, "P", 0R, LogUtilizadorIP)
        Next

    End Sub

    ''' <summary>
    ''' Filters L to the entries whose code holds '#' &amp; FF &amp; '_' &amp; Ativ &amp; '_' &amp;
    ''' Classif with spaces removed. For example, FF "311", Ativ "001" and Classif "01 01 03" give
    ''' "#311_001_010103". The code is uppercased before the Contains test.
    ''' </summary>
    Public Function GetOrcamentoDespesaLinhaPessoal(Ano As Integer, L As List(Of DTOLancamentoContaPOC), FF As String, Ativ As String, Classif As String, ClassifPara_AA As String, TipoLancamento As String, LContasIniciais As List(Of String)) As List(Of DTOLancamentoContaPOC)

        Dim L_Lanctos_Orig As List(Of DTOLancamentoContaPOC) = New List(Of DTOLancamentoContaPOC)

        Dim TermoPesquisa As String = "#" & FF & "_" & Ativ & "_" & Replace(Classif, " ", "")
        Dim TermoPesquisaSNC As String = ""
        ' From 2020 on, the term gets the measure suffix that UtilsSNCService derives from the
        ' year and fund. A Nothing result compares equal to "" here, so it adds nothing.
        If Ano >= 2020 Then
            Dim strConta As String = UtilsSNCService.SetMedidaNaContaSNC(Ano, FF)
            Dim Med As String = If(strConta <> "", strConta, "")
            TermoPesquisaSNC = TermoPesquisa & Med
        End If
        ' Before 2020 the term is looked for in CodigoClasse. In 2020 matches from CodigoClasse
        ' and from CodigoMedida are both appended. From 2021 only CodigoMedida is searched.
        Select Case Ano
            Case Is < 2020
                'Pesquisa o 'CodeClasse' pelo 'capítulo' da rubrica
                L_Lanctos_Orig = L.Where(Function(x) x.CodigoClasse.ToUpper().Contains(TermoPesquisa)).ToList
            Case 2020
                'Independentemente do tipo de lançamento então pesquisar o 'CodeClasse' pelo 'capítulo' da rubrica  
                L_Lanctos_Orig = L.Where(Function(x) x.CodigoClasse.ToUpper().Contains(TermoPesquisaSNC)).ToList
                L_Lanctos_Orig.AddRange(L.Where(Function(x) x.CodigoMedida.ToUpper().Contains(TermoPesquisaSNC)).ToList)
            Case Else
                'Independentemente do tipo de lançamento então pesquisar o 'CodeClasse' pelo 'capítulo' da rubrica 
                L_Lanctos_Orig = L.Where(Function(x) x.CodigoMedida.ToUpper().Contains(TermoPesquisaSNC)).ToList
        End Select

        ' When an extra classification is given, its matches are appended using the term without
        ' the measure suffix, in CodigoClasse, for every year.
        If Trim(ClassifPara_AA) <> "" Then

            Dim TermoPesquisa_AA As String = "#" & FF & "_" & Ativ & "_" & Replace(ClassifPara_AA, " ", "")
            'Independentemente do tipo de lançamento então pesquisar o 'CodeClasse' pelo 'capítulo' da rubrica 
            L_Lanctos_Orig.AddRange(L.Where(Function(x) x.CodigoClasse.ToUpper().Contains(TermoPesquisa_AA)).ToList)

        End If

        ' Drops entries whose class code is in LContasIniciais unless their type matches
        ' TipoLancamento. The main function always passes an empty list, so this step changes
        ' nothing for it.
        If LContasIniciais.Count > 0 Then L_Lanctos_Orig.RemoveAll(Function(x) LContasIniciais.Contains(x.CodigoClasse) AndAlso x.TipoLancamento <> TipoLancamento)

        Return L_Lanctos_Orig
    End Function

#End Region

#End Region

End Class
End Namespace
