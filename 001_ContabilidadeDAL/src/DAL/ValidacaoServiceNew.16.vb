' Runs five validation checks over accounting and payroll data. Each returns a list of
' DTOValidadorDadosGerais entries, each holding an id, a code and a message for one offending
' record. The chart-of-accounts check works only on the list it is given. The opening-movements
' check combines three services: the active management period, that period's trial balance and the
' opening POC entries. The remaining checks run SQL through Q with a named parameter and turn each
' returned row into one entry. The methods share no state and need no call order.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports InovarDal
Imports MilaLia.Core.SQL
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Namespace DAL
    Partial Public Class ValidacaoServiceNew
        ''' <summary>
        ''' Flags accounts whose code starts with 1 to 8 and whose active flag disagrees with their
        ''' place in the sorted list. An account followed by a longer code counts as a parent and
        ''' must be inactive; every other account must be active. If no code qualifies, the loop and
        ''' the final check are skipped and an empty list is returned.
        ''' </summary>
        Public Function Check_ContasEstadoAtivoPlanoContas(lstContas As List(Of DTOContas)) As List(Of DTOValidadorDadosGerais)
            Dim lstReviews As New List(Of DTOValidadorDadosGerais)
            Dim lstFirstDigits = {"1", "2", "3", "4", "5", "6", "7", "8"}.ToList
            ' Ordering is by string, so "11" sorts right after "1" and before "12". This puts each
            ' longer code directly after the code that precedes it in that order, which is what
            ' the length comparison below relies on.
            Dim lstContasFiltro = lstContas.FindAll(Function(c) lstFirstDigits.Contains(c._CodigoConta.Substring(0, 1))).OrderBy(Function(x) x._CodigoConta).ToList
            For i As Integer = 0 To lstContasFiltro.Count - 1
                Dim conta = lstContasFiltro(i)
                If (i > 0) Then
                    Dim contaAnterior = lstContasFiltro(i - 1)
                    ' The expected state of the previous account comes only from comparing code
                    ' lengths, not from a prefix match. With previous "21" and current "211", 2 <
                    ' 3 gives False (inactive). With previous "211" and current "212", the lengths
                    ' are equal, so the result is True (active).
                    Dim contaEstadoAntesFilha = If(contaAnterior._CodigoConta.Length < conta._CodigoConta.Length, False, True)
                    Dim txtEstadoAntesFilha = If(contaEstadoAntesFilha = True, "ativo", "não ativo")
                    Dim estadoAtualConta = If(contaAnterior._ContaAtiva = True, "ativo", "não ativo")
                    ' Each entry reports the previous account, so every account except the last is
                    ' judged while its successor is visited. The last one is handled after the
                    ' loop.
                    If contaAnterior._ContaAtiva <> contaEstadoAntesFilha Then
                        Dim descricao = "Estado atual: " & estadoAtualConta & ", correto: " & txtEstadoAntesFilha
                        lstReviews.Add(New DTOValidadorDadosGerais(contaAnterior._PKConta, contaAnterior._CodigoConta, descricao))
                    End If
                End If
            Next
            ' The last account has no following code, so it has no children and is expected to be active.
            If lstContasFiltro.Count > 0 Then
                Dim contaUltima = lstContasFiltro(lstContasFiltro.Count - 1)
                If contaUltima._ContaAtiva <> True Then
                    ' The texts are fixed here because the only expected state for the last
                    ' account is active.
                    Dim descricao = "Estado atual: " & "não ativo" & ", correto: " & "ativo"
                    lstReviews.Add(New DTOValidadorDadosGerais(contaUltima._PKConta, contaUltima._CodigoConta, descricao))
                End If
            End If
            Return lstReviews
        End Function

        ''' <summary>
        ''' Nota: este check leva em consideração a Despesa Pessoal e não a Natureza PLC. Dados de despesa quase sempre estão  por natureza PLC, no entanto,
        ''' este check é usado para (forçada) a passagem de despesa de um PLC a outro, estando na mesma PLC. Quando tal acontece, despesas de pessoal terão
        ''' de passar a configuração de despesas pessoal, caso estejam em Orçamentos de Despesas. Assim, tende-se a etar a duplicar os registos de
        ''' despesa, como têm tantas possibilidade de alocação, estes registos verificados, são parametrizados por: Atividade, Fonte de Financiamento e Classificação Econ
        ''' </summary>
        Public Function CheckOrcamentoDespesaPessoalDuplicado(anoEconomico As Integer) As List(Of DTOValidadorDadosGerais)
            ' Groups personnel budget values (Pessoal=1) of the year by budget, classification,
            ' description, activity number and funding source. HAVING COUNT > 1 keeps only
            ' combinations recorded more than once, so each returned row is one duplicated
            ' allocation, not each duplicate record.
            Dim sql = "SELECT fk_orcamento, FK_ClassificacaoEconomica, ClassificacaoEconomica, e_orcamentoValores.Descricao, NumAtividade, NumFonteFinanciamento " &
                "FROM e_orcamentoValores " &
                "INNER JOIN E_Orcamento ON pk_orcamento=fk_orcamento " &
                "INNER JOIN D_Atividade ON Pk_Atividade=Fk_Atividade " &
                "INNER JOIN D_FonteFinanciamento ON Pk_FonteFinanciamento=Fk_FonteFinanciamento " &
                "WHERE e_orcamento.anoEconomico = @anoEconomico AND Pessoal=1 " &
                "GROUP BY fk_orcamento, FK_ClassificacaoEconomica, ClassificacaoEconomica, e_orcamentoValores.Descricao, NumAtividade, NumFonteFinanciamento " &
                "HAVING COUNT(FK_ClassificacaoEconomica) > 1 " &
                "ORDER BY fk_orcamento, fk_classificacaoEconomica"
            ' Runs on the Contabilidade connection, with the year bound as @anoEconomico instead
            ' of being concatenated into the text.
            Dim dt = Q(SubsonicProviderHelpers.Contabilidade, sql, Parameter("anoEconomico", anoEconomico))
            Dim lstRetorno As New List(Of DTOValidadorDadosGerais)
            For Each row As DataRow In dt.Rows
                ' row.Try returns the given default (0, empty text or "0") when the column value
                ' cannot be read, so a bad row still yields an entry.
                Dim PK_ClassificacaoEco As Integer = row.Try("FK_ClassificacaoEconomica", 0)
                Dim codClasseEco = row.Try("ClassificacaoEconomica", "")
                Dim naturezaPLC = row.Try("Descricao", "")
                Dim atividade = row.Try("NumAtividade", 0)
                Dim ff = row.Try("NumFonteFinanciamento", "0")
                ' For funding source "311" and activity 5, the code slot becomes "311/5". A
                ' classification "01.01" described as "X" gives "01.01 - X" for the message.
                Dim descricao = "{0}/{1}".FormatWith(ff, atividade)
                Dim alocacao = "{0} - {1}".FormatWith(codClasseEco, naturezaPLC)
                ' The classification id fills the id slot, which differs from the other checks
                ' here, where the id is 0.
                lstRetorno.Add(New DTOValidadorDadosGerais(PK_ClassificacaoEco, descricao, alocacao))
            Next
            Return lstRetorno
        End Function
        ''' <summary>
        ''' Compares, per POC account, the trial balance of the previous management year (ano - 1)
        ''' with the opening entries recorded for ano.
        ''' </summary>
        Public Function CheckGravacaoMovimentosDeAbertura(idEscola As Integer, ano As Integer) As List(Of DTOValidadorDadosGerais)
            Dim lstRetorno As New List(Of DTOValidadorDadosGerais)
            Dim _cgService As New ContaGerenciaService
            Dim anoGerencia As Integer = ano - 1
            Dim periodoDatas = _cgService.GetPeriodoGerenciaAtiva(idEscola, anoGerencia)
            ' The balance month number is derived from the period start. It is used both to find
            ' the trial balance and to label the messages.
            Dim numMesBalancete As Integer = DTOContaGerenciaDados.DaMes14ParaBalancete(periodoDatas.DataInicio)
            '1. começar por carregar os dados de lancamentos em POC de Abertura
            Dim _saldoIniciosService As New SaldosIniciaisServiceV2
            Dim lstLancamentosPOC = _saldoIniciosService.GetLancamentosPOC(idEscola, ano)
            ' Loads the economic year row whose Ano equals anoGerencia only to get its key, which
            ' GetPKBalancete needs.
            Dim pkAno = New D_AnoEconomico(D_AnoEconomico.Columns.Ano, anoGerencia).PK_AnoEconomico
            '2. carregar balancete referência fim de período ano gerência
            Dim _balanceteService As New MapaBalanceteService
            Dim pkBalancete = _balanceteService.GetPKBalancete(idEscola, pkAno, numMesBalancete, periodoDatas.DataInicio, periodoDatas.DataFim)
            Dim lstBalancetePOC = _balanceteService.GetBalancetePOC(pkBalancete, anoGerencia, True)
            ' 3 Check: saldos devedor, creditor Balancete vs saldos devedor, creditor movimento movimento de Abertura
            Dim lstContasUnicasParaCheck As New HashSet(Of String)(lstBalancetePOC.Select(Function(x) x._ContaPoc))
            For Each lancamento In lstLancamentosPOC
                ' Opening-entry codes are normalised to the text before the first '#' with dots
                ' removed; for example "21.1#A" becomes "211". The entries themselves are changed,
                ' so the FindAll below matches normalised codes. Balance codes are used as stored.
                Dim arrayContaPOC = lancamento._ContaPOC.Split("#"c)
                Dim contaPOC = arrayContaPOC(0).Replace(".", "")
                lancamento._ContaPOC = contaPOC
                lstContasUnicasParaCheck.Add(contaPOC)
            Next
            Dim descricaoPeriodoBalancente = DTOContaGerenciaDados.DaDescricaoBalanceteContaGerencia(numMesBalancete, periodoDatas.DataInicio, periodoDatas.DataFim)
            For Each contaCheck In lstContasUnicasParaCheck
                Dim lstBalanceteRefFim = lstBalancetePOC.FindAll(Function(x) x._ContaPoc = contaCheck)
                ' All balance lines and entries for the account are summed. Both totals go through
                ' the same UtilService.Arredonda(…, 2) call, so each pair is compared after
                ' identical treatment.
                Dim saldoDebitoBalanceteContaRefFim = UtilService.Arredonda(lstBalanceteRefFim.Sum(Function(x) x._SaldoDebito), 2)
                Dim saldoCreditoBalanceteContaRefFim = UtilService.Arredonda(lstBalanceteRefFim.Sum(Function(x) x._SaldoCredito), 2)
                Dim lstMovimentosAbertura = lstLancamentosPOC.FindAll(Function(x) x._ContaPOC = contaCheck)
                Dim saldoDebitoMovimentoAbertura = UtilService.Arredonda(lstMovimentosAbertura.Sum(Function(x) x._ValorDebito), 2)
                Dim saldoCreditoMovimentoAbertura = UtilService.Arredonda(lstMovimentosAbertura.Sum(Function(x) x._ValorCredito), 2)
                ' Debit and credit are checked separately, so one account can produce two entries.
                ' The account code fills the code slot and the id is 0.
                If saldoDebitoBalanceteContaRefFim <> saldoDebitoMovimentoAbertura Then
                    Dim descricao = "Dif. débito, movimentos abertura: {0}, Balancente periodo {1}: {2}".FormatWith(
                                                                saldoDebitoMovimentoAbertura,
                                                                descricaoPeriodoBalancente,
                                                                saldoDebitoBalanceteContaRefFim)
                    lstRetorno.Add(New DTOValidadorDadosGerais(0, contaCheck, descricao))
                End If
                If saldoCreditoBalanceteContaRefFim <> saldoCreditoMovimentoAbertura Then
                    Dim descricao = "Dif. crédito, movimentos abertura: {0}, Balancente periodo {1}: {2}".FormatWith(
                        saldoCreditoMovimentoAbertura,
                        descricaoPeriodoBalancente,
                        saldoCreditoBalanceteContaRefFim)
                    lstRetorno.Add(New DTOValidadorDadosGerais(0, contaCheck, descricao))
                End If
                ' Each code is visited once, so removing its lines does not change later results;
                ' it only shrinks the lists that later FindAll calls scan.
                lstBalancetePOC.RemoveAll(Function(x) x._ContaPoc = contaCheck)
                lstLancamentosPOC.RemoveAll(Function(x) x._ContaPOC = contaCheck)
            Next
            Return lstRetorno
        End Function
        ''' <summary>
        ''' Lists fund requests for the year whose rubric lines of tipo abono 24 carry a payment
        ''' date in a month other than the request's month.
        ''' </summary>
        Public Function CheckMesPagamentoRFpessoal_ValorLiq_DifMesRequisicao(ano As Integer) As List(Of DTOValidadorDadosGerais)
            Dim lstRetorno As New List(Of DTOValidadorDadosGerais)
            ' The builder produces only SELECT DISTINCT … FROM … INNER JOIN. The filter is
            ' appended as raw text below, and the year is passed as the @ano parameter.
            Dim sqlRubrica = DALPESSOAL.DB _
                .Select(
                         "DISTINCT " & DALPESSOAL.RequisicaoFundo.Columns.Mes,
                         DALPESSOAL.RequisicaoFundo.Columns.FonteFinanciamento,
                         DALPESSOAL.RequisicaoFundo.Columns.NumeroRequisicao,
                         DALPESSOAL.RequisicaoFundo.Columns.Pk_RequisicaoFundos,
                         DALPESSOAL.RequisicaoFundosRubrica.Columns.DataPagamento) _
                .From(DALPESSOAL.RequisicaoFundosRubrica.Schema) _
                .InnerJoin(DALPESSOAL.RequisicaoFundo.Pk_RequisicaoFundosColumn,
                DALPESSOAL.RequisicaoFundosRubrica.Fk_RequisicaoFundosColumn) _
                .InnerJoin(DALPESSOAL.TabelaRubrica.Pk_TabelaRubricaColumn,
                DALPESSOAL.RequisicaoFundosRubrica.Fk_RubricaColumn) _
                .BuildSqlStatement()
            ' The SQL already drops null payment dates and matching months. The loop repeats both
            ' tests on the values as read.
            sqlRubrica &=
            "WHERE " &
            DALPESSOAL.RequisicaoFundo.AnoColumn.QualifiedName &
            " = @ano AND " &
            DALPESSOAL.TabelaRubrica.Columns.TipoAbono &
            " = 24 AND " &
            DALPESSOAL.RequisicaoFundosRubrica.Columns.DataPagamento &
            " IS NOT NULL AND MONTH(" &
            DALPESSOAL.RequisicaoFundosRubrica.Columns.DataPagamento &
            ") <> " &
            DALPESSOAL.RequisicaoFundo.Columns.Mes

            Dim dt = Q(SubsonicProviderHelpers.Pessoal, sqlRubrica, Parameter("ano", ano))
            For Each row As DataRow In dt.Rows
                Dim mesRequisicao As Integer = row.Try(DALPESSOAL.RequisicaoFundo.Columns.Mes, 0)
                ' Request months above 12 are skipped and produce no entry.
                If (mesRequisicao > 12) Then Continue For
                Dim dataPagRubrica = row.Try(Of DateTime)(DALPESSOAL.RequisicaoFundosRubrica.Columns.DataPagamento, DateTime.MinValue)
                ' DateTime.MinValue is the fallback when the payment date cannot be read, so such
                ' rows are skipped.
                If dataPagRubrica = DateTime.MinValue Then Continue For
                Dim mesPagamentoRubrica As Integer = dataPagRubrica.Month
                If Not mesRequisicao = mesPagamentoRubrica Then
                    Dim numeroRF = row.Try(DALPESSOAL.RequisicaoFundo.Columns.NumeroRequisicao, 0)
                    Dim ff = row.Try(DALPESSOAL.RequisicaoFundo.Columns.FonteFinanciamento, "0")
                    ' For month 3, FF "311" and a payment on the second of April, the detail reads
                    ' "Mês 3, FF 311, Pagamento: 02-04-" followed by the year.
                    Dim detalhe = "Mês {0}, FF {1}, Pagamento: {2}".FormatWith(mesRequisicao, ff, dataPagRubrica.ToString("dd-MM-yyyy"))
                    ' DISTINCT covers month, funding source, number, key and payment date. A
                    ' request with several distinct payment dates therefore yields one entry per
                    ' date.
                    lstRetorno.Add(New DTOValidadorDadosGerais(0, "RF {0}".FormatWith(numeroRF), detalhe))
                End If
            Next
            Return lstRetorno
        End Function
        ''' <summary>
        ''' Same check for salary sheets. Rubric types 14, 15 and 16 are excluded, and the payment
        ''' date comes from the sheet description, not the rubric line.
        ''' </summary>
        Public Function CheckMesPagamentoFolhapessoal_DifMesFolha(ano As Integer) As List(Of DTOValidadorDadosGerais)
            Dim lstRetorno As New List(Of DTOValidadorDadosGerais)
            Dim sqlRubrica = DALPESSOAL.DB _
                .Select(
                         "DISTINCT " & DALPESSOAL.FolhasVencimento.MesColumn.QualifiedName,
                         DALPESSOAL.FolhasVencimento.FonteFinanciamentoColumn.QualifiedName,
                         DALPESSOAL.FolhasVencimentosDescricao.NumeroFolhaColumn.QualifiedName,
                         DALPESSOAL.FolhasVencimento.Columns.Pk_FolhasVencimentos,
                         DALPESSOAL.FolhasVencimentosDescricao.Columns.DataPagamento) _
                .From(DALPESSOAL.FolhasVencimento.Schema) _
                .InnerJoin(DALPESSOAL.FolhasVencimentosDescricao.Fk_FolhaVencimentosColumn,
                DALPESSOAL.FolhasVencimento.Pk_FolhasVencimentosColumn) _
                .InnerJoin(DALPESSOAL.FolhasVencimentosDescricaoRubrica.Fk_FolhaVencimentosDescricaoColumn,
                DALPESSOAL.FolhasVencimentosDescricao.Pk_FolhasVencimentosDescricaoColumn) _
                .InnerJoin(DALPESSOAL.TabelaRubrica.Pk_TabelaRubricaColumn,
                DALPESSOAL.FolhasVencimentosDescricaoRubrica.Fk_RubricaColumn) _
                .BuildSqlStatement()
            sqlRubrica &=
            "WHERE " &
            DALPESSOAL.FolhasVencimento.AnoColumn.QualifiedName &
            " = @ano AND " &
            DALPESSOAL.FolhasVencimentosDescricao.DataPagamentoColumn.QualifiedName &
            " IS NOT NULL AND " &
            DALPESSOAL.TabelaRubrica.TipoAbonoColumn.QualifiedName &
            " NOT IN(14,15,16) AND MONTH(" &
            DALPESSOAL.FolhasVencimentosDescricao.DataPagamentoColumn.QualifiedName &
            ") <> " &
            DALPESSOAL.FolhasVencimento.MesColumn.QualifiedName

            Dim dt = Q(SubsonicProviderHelpers.Pessoal, sqlRubrica, Parameter("ano", ano))
            For Each row As DataRow In dt.Rows
                Dim mesFolha As Integer = row.Try(DALPESSOAL.FolhasVencimento.Columns.Mes, 0)
                ' Sheet months above 12 are skipped, as in the fund-request check.
                If (mesFolha > 12) Then Continue For
                Dim dataPagRubrica = row.Try(Of DateTime)(DALPESSOAL.FolhasVencimentosDescricao.Columns.DataPagamento, DateTime.MinValue)
                If dataPagRubrica = DateTime.MinValue Then Continue For
                Dim mesPagamentoRubrica As Integer = dataPagRubrica.Month
                If Not mesFolha = mesPagamentoRubrica Then
                    Dim numeroFolha = row.Try(DALPESSOAL.FolhasVencimentosDescricao.Columns.NumeroFolha, 0)
                    Dim ff = row.Try(DALPESSOAL.FolhasVencimento.Columns.FonteFinanciamento, "0")
                    Dim detalhe = "Mês {0}, FF {1}, Pagamento: {2}".FormatWith(mesFolha, ff, dataPagRubrica.ToString("dd-MM-yyyy"))
                    ' The code slot shows "Folha nº" with the sheet number; a number that cannot
                    ' be read appears as 0.
                    lstRetorno.Add(New DTOValidadorDadosGerais(0, "Folha nº {0}".FormatWith(numeroFolha), detalhe))
                End If
            Next
            Return lstRetorno
        End Function

    End Class
End Namespace
