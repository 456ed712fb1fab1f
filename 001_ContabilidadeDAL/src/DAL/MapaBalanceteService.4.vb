' Builds the monthly trial balance rows for a school and fiscal year from 2018 onwards by
' combining opening balances, a previously stored balancete and the month's journal entries. The
' single function first loads the account plan and several lookup dictionaries. It then carries
' the prior balancete forward, keyed by account code, and creates one row per journal entry. Next
' it adds rows for accounts that have only an opening balance or only prior movement. Codes in the
' inactive-account set never become detail rows; instead each such code that prefixes detail codes
' gets a total line. Every row's balances come from two chained CalculaSaldoFinal_Dec calls:
' opening plus accumulated gives the previous final balance, and that plus the current movement
' gives the final balance.
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions.Collections
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class MapaBalanceteService
#Region "FASE 2): 1-A partir de 2018"

    ''' <summary>
    ''' "FASE 2): 1-A partir de 2018")
    ''' </summary>
    ''' <param name="IDEscola"></param>
    ''' <param name="AnoEconomico"></param>
    ''' <param name="Mes"></param>
    ''' <param name="TemProgramaASE">
    ''' True: Adaptação no plano de Contas para adequar ao ASE.
    ''' </param>
    ''' <param name="DataInicio">Pode ter valor apartir de 2021.</param>
    ''' <param name="DataFim">Pode ter valor apartir de 2021.</param>
    ''' <returns></returns>
    Function GenerateBalanceteAPartir2018(IDEscola As Integer,
                                          AnoEconomico As Integer,
                                          Mes As Integer,
                                          TemProgramaASE As Boolean,
                                          DataInicio As Date?,
                                          DataFim As Date?) As List(Of DTOBalancetePOC)

        ' Detail rows go in first and total lines last; each later pass checks this list to find
        ' codes still missing, so the order of the filling passes matters.
        Dim result As New List(Of DTOBalancetePOC)
        Dim ContasSaldoFinalService As New ContasSaldoFinalService()
        Dim svcContas As New ContasService()
        ' contas geral
        Dim dcContas = svcContas.GetContas(IDEscola, False, AnoEconomico)
        Dim tlContas As List(Of DTOContas) = dcContas.Values.ToList()

        ' Accounts whose _ContaAtiva flag is False form the set of codes kept out of the detail
        ' rows and later used as total lines. The dictionary builder tolerates repeated codes
        ' instead of throwing.
        Dim tlContasAnaliticas = tlContas.FindAll(Function(x) x._ContaAtiva = False).ToDictionaryIgnoreDuplicates(Function(x) x._CodigoConta,
                                                                                  Function(y) y._DescricaoConta)

        ' Full plan keyed by code, used only as a description lookup for GetDescricaoContaPOCE.
        Dim dcContasGeral = dcContas.ToDictionary(Function(x) x.Key,
                                                  Function(y) y.Value._DescricaoConta)

        Dim tlContasSinteticas = tlContas.FindAll(Function(x) x._ContaAtiva).ToDictionaryIgnoreDuplicates(Function(x) x._CodigoConta,
                                                                                  Function(y) y._DescricaoConta)


        Dim svcAno As New AnoEconomicoConfService()
        Dim svcContabilidadeAnalitica As New ContabilidadeAnaliticaService() 'inicia contas analíticas registadas
        ' Analytic descriptions for the fiscal year, passed with the supplier list to every
        ' description lookup below.
        Dim dcContasAnaliticas = svcContabilidadeAnalitica.GetDescricaoContasAnalitica(AnoEconomico)
        Dim tlContasFornecedores = svcContas.GetFornecedoresParaDescricaoContas(IDEscola, TemProgramaASE)

        ' VERIFICAR CONTAS QUE ESTAVAM ATIVAS NO ANO ANTERIOR
        Dim AnoParaVerificacao = AnoEconomico
        ' Worked example: Mes 5 of fiscal year 2021 checks 2020, while Mes 9 of 2021 checks 2021.
        If Mes <= 8 Then AnoParaVerificacao -= 1

        ' The reflected non-active accounts of the check year are merged into the excluded set
        ' further down.
        Dim tlContasRefletidasNaoAtivas = svcContabilidadeAnalitica.DevContasRefletidasNaoAtivas(AnoParaVerificacao)

        Dim dcPlanoHistorico As New Dictionary(Of String, String)

        ' The historic plan is filled only when the check year is at least 2019 and the fiscal
        ' year at least 2020. For example, 2020 with Mes 3 checks 2019 and loads it, but 2019 with
        ' Mes 10 leaves it empty.
        If AnoParaVerificacao >= 2019 Then
            If AnoEconomico < 2020 Then
            Else
                Dim svcPlanoAnalitico As New PlanoAnaliticoService()
                Dim dcHistorico = svcPlanoAnalitico.GetDcContaDados(AnoParaVerificacao)
                For Each key In dcHistorico.Keys
                    Dim valor = dcHistorico(key)
                    ' Only active entries are kept, so a code starting with "9" listed here
                    ' survives the later filters even when ContaAtiva reports it inactive now.
                    If valor.Ativa Then
                        dcPlanoHistorico(key) = valor.Descricao
                    End If
                Next
            End If
        End If


        ' verificar data de inicio e fim para o(s) mes(es):
        If DataInicio IsNot Nothing Then
            ' Start dates in 2021 or later are kept; earlier ones clear both dates so the plain
            ' monthly keys are used. A DataFim passed without a DataInicio is left as given.
            If DataInicio.Value.Year > 2020 Then
            Else
                DataInicio = Nothing
                DataFim = Nothing
            End If
        End If


        Dim PKAnoEconomico = svcAno.GetPKAnoEconomico(IDEscola, AnoEconomico)

        For Each item In tlContasRefletidasNaoAtivas
            ' Codes are added only when absent, so Add never meets a duplicate key and existing
            ' descriptions are not replaced.
            If tlContasAnaliticas.ContainsKey(item.CodigoConta) = False Then
                tlContasAnaliticas.Add(item.CodigoConta, item.Descricao)
            End If
        Next
        'busca,os saldos iniciais
        Dim dcContaSaldosIniciais = GetDcContaSaldosIniciais(AnoEconomico,
                                                             IDEscola,
                                                             PKAnoEconomico,
                                                             Mes,
                                                             True,
                                                             TemProgramaASE)

        'dados das contas
        Dim dcBalancetes As New Dictionary(Of String, DTOBalancetePOC)

        'valor do saldo inicial
        Dim MesParaSaldoInicial = If(AnoEconomico > 2018, 0, 1)

        '############################## dados apartir de 2021:
        If DataInicio IsNot Nothing Then
            ' With a start date, the threshold month comes from DaMesZeroParaBalancete instead of
            ' the year rule above.
            MesParaSaldoInicial = DTOContaGerenciaDados.DaMesZeroParaBalancete(DataInicio.Value)
        End If
        '##############################################
        If Mes > MesParaSaldoInicial Then
            ' Example of the threshold: for fiscal year 2019, Mes 1 exceeds 0, so the balancete of
            ' month 0 is loaded. For 2018, Mes 1 does not exceed 1, so no prior balancete is read
            ' and every accumulated value starts at zero.
            Dim MesPorChaveBalancete = Mes - 1
            '############################## dados apartir de 2021:
            If DataInicio IsNot Nothing Then
                Dim MesDataInicio As Integer = DTOContaGerenciaDados.DaMes13ParaBalancete(DataInicio.Value)
                ' When the month derived from DataInicio equals Mes, the lookup month comes from
                ' DaMesParaBalancete(DataInicio, 1) instead of Mes - 1.
                If MesDataInicio = Mes Then
                    '#se o mes da data de inicio == mes do balancete
                    MesPorChaveBalancete = DTOContaGerenciaDados.DaMesParaBalancete(DataInicio.Value, 1)
                End If
            End If
            ''##############################################
            Dim PerdaKeyNaoOraze = GetPKBalancete(IDEscola, PKAnoEconomico, MesPorChaveBalancete, DataInicio, DataFim)
            ' A key of 0 skips the load, leaving dcBalancetes empty and all accumulated values
            ' zero.
            If PerdaKeyNaoOraze <> 0 Then
                Dim tlUltimoBalancete = GetBalancetePOC(PerdaKeyNaoOraze, AnoEconomico, True)
                For Each item In tlUltimoBalancete
                    ' Each stored code is passed through GetEquivalenciaConta9 for this year and
                    ' month. An empty return keeps the stored code; otherwise the item itself is
                    ' rekeyed to the returned code before it is stored.
                    Dim ContaPocAtualizadoPelaEquivalencia = GetEquivalenciaConta9(AnoEconomico,
                                                                                   Mes,
                                                                                   item._ContaPoc)

                    If ContaPocAtualizadoPelaEquivalencia <> "" Then
                        item._ContaPoc = ContaPocAtualizadoPelaEquivalencia
                    End If

                    ' The first row per code wins. If two stored rows end up under the same code,
                    ' the later one is dropped, not summed.
                    If dcBalancetes.ContainsKey(item._ContaPoc) = False Then
                        '#para que a key não fique repetida
                        dcBalancetes.Add(item._ContaPoc, item)
                    End If
                Next
            End If
        End If


        'IMPORTAÇÂO DE LANÇAMENTOS:
        Dim dtLancamentos = GetDataTableLancamentosParaBalancete(IDEscola,
                                                                 AnoEconomico,
                                                                 Mes,
                                                                 DataInicio,
                                                                 DataFim)
        Dim ArrLancamentos = dtLancamentos.Select
        For Each dr As DataRow In ArrLancamentos
            ' DataRows.Try is given "" and 0D as fallbacks for the code and the two amounts.
            Dim CodigoConta As String = DataRows.Try(dr, "Conta", "")
            If tlContasAnaliticas.ContainsKey(CodigoConta) = True Then
                ' GoTo jumps to the label just before Next, skipping the row. Codes in the
                ' excluded set are skipped. Codes starting with "9" that ContaAtiva reports
                ' inactive are also skipped unless the historic plan lists them. The two later
                ' passes repeat the same filter.
                GoTo ProximoItem 'continue como no C#
            Else
                If CodigoConta.StartsWith("9") And svcContabilidadeAnalitica.ContaAtiva(CodigoConta) = False Then
                    If dcPlanoHistorico.ContainsKey(CodigoConta) = False Then
                        GoTo ProximoItem 'continue como no C#
                    End If
                End If
            End If
            Dim DescricaoConta = svcContas.GetDescricaoContaPOCE(dcContasGeral,
                                                                 CodigoConta,
                                                                 dcContasAnaliticas,
                                                                 tlContasFornecedores)

            Dim VDebito = DataRows.Try(dr, "ValorDebito", 0D)
            Dim VCredito = DataRows.Try(dr, "ValorCredito", 0D)

            Dim SinicialDebito = 0D
            Dim SinicialCredito = 0D

            ' The opening balance comes from dcContaSaldosIniciais and stays zero for codes
            ' without one.
            If dcContaSaldosIniciais.ContainsKey(CodigoConta) Then
                SinicialDebito = CDec(dcContaSaldosIniciais(CodigoConta)._SaldoDebito)
                SinicialCredito = CDec(dcContaSaldosIniciais(CodigoConta)._SaldoCredito)
            End If

            'MOVIMENTO.. PEGA DADOS ADICIONADOS
            Dim AcumDebito = 0D
            Dim AcumCredito = 0D
            If dcBalancetes.ContainsKey(CodigoConta) Then
                Dim MovimentoAcumulado = dcBalancetes(CodigoConta)
                ' Accumulated equals prior accumulated plus prior current movement, so last
                ' month's movement rolls into this month's accumulated. Example: prior accumulated
                ' debit 100 and prior current debit 40 give 140. Codes absent from the prior
                ' balancete accumulate zero.
                AcumDebito = CDec(MovimentoAcumulado._AcumuladoDebito) + CDec(MovimentoAcumulado._AtualDebito)
                AcumCredito = CDec(MovimentoAcumulado._AcumuladoCredito) + CDec(MovimentoAcumulado._AtualCredito)
            End If

            'calcula o Saldo Final anterior
            Dim SaldoFinalAnterior = ContasSaldoFinalService.CalculaSaldoFinal_Dec(CodigoConta,
                                                                                   SinicialDebito,
                                                                                   SinicialCredito,
                                                                                   AcumDebito,
                                                                                   AcumCredito)

            'calcula o Saldo Final da conta
            Dim SaldoFinal = ContasSaldoFinalService.CalculaSaldoFinal_Dec(CodigoConta,
                                                                           SaldoFinalAnterior.Item1,
                                                                           SaldoFinalAnterior.Item2,
                                                                           VDebito,
                                                                           VCredito)

            ' Balances are computed in Decimal and converted to Double only for the DTO; the id is
            ' 0 and the two trailing flags are False and True.
            Dim dto As New DTOBalancetePOC(0, 'id
                                           CodigoConta,
                                           DescricaoConta,
                                           CDbl(SinicialDebito),
                                           CDbl(SinicialCredito),
                                           CDbl(AcumDebito),
                                           CDbl(AcumCredito),
                                           CDbl(SaldoFinalAnterior.Item1),
                                           CDbl(SaldoFinalAnterior.Item2),
                                           CDbl(VDebito),
                                           CDbl(VCredito),
                                           CDbl(SaldoFinal.Item1),
                                           CDbl(SaldoFinal.Item2),
                                           False,
                                           True)

            ' Each journal row yields its own result row, so a code with several rows appears
            ' several times. The total lines built at the end sum all of them.
            result.Add(dto)
ProximoItem:
        Next


        ' CONTAS ADICIONADAS MANUALMENTE:
        Dim tl1 = result.Select(Function(x) x._ContaPoc).Distinct.ToList()
        Dim tl2 = dcContaSaldosIniciais.Select(Function(x) x.Key).ToList()
        ' These are codes that have an opening balance but no journal row this month. Except also
        ' drops duplicates, so each code is handled once.
        Dim tlDifferent = tl2.Except(tl1).ToList()

        If tlDifferent.Count > 0 Then
            Dim tlLista = dcContaSaldosIniciais.Where(Function(x) tlDifferent.Contains(x.Key)).Select(Function(x) x.Value).ToList()
            For Each item In tlLista
                '#analíticas podem estar nas sintéticas, mas não pode passar no resultado:
                If tlContasAnaliticas.ContainsKey(item._ContaPoc) Then
                    Continue For
                Else
                    If item._ContaPoc.StartsWith("9") And svcContabilidadeAnalitica.ContaAtiva(item._ContaPoc) = False Then
                        If dcPlanoHistorico.ContainsKey(item._ContaPoc) = False Then
                            Continue For 'pula esta linha
                        End If
                    End If
                End If

                ' Current movement stays zero for these rows; only the prior balancete can supply
                ' accumulated values.
                Dim atualDebito = 0D
                Dim atualCredito = 0D
                Dim acumuladoDebito = 0D
                Dim acumuladoCredito = 0D
                If dcBalancetes.ContainsKey(item._ContaPoc) = True Then
                    Dim balanceteDTO = dcBalancetes(item._ContaPoc)
                    acumuladoDebito = CDec(balanceteDTO._AcumuladoDebito) + CDec(balanceteDTO._AtualDebito)
                    acumuladoCredito = CDec(balanceteDTO._AcumuladoCredito) + CDec(balanceteDTO._AtualCredito)
                End If

                ' An empty description is filled by the same lookup used for journal rows and
                ' written back onto the item.
                If item._DescricaoContaPOC = "" Then
                    item._DescricaoContaPOC = svcContas.GetDescricaoContaPOCE(dcContasGeral,
                                                                         item._ContaPoc,
                                                                         dcContasAnaliticas,
                                                                         tlContasFornecedores)
                End If

                Dim saldoFinalAnterior = ContasSaldoFinalService.CalculaSaldoFinal_Dec(item._ContaPoc,
                                                                                     CDec(item._SaldoDebito),
                                                                                     CDec(item._SaldoCredito),
                                                                                     acumuladoDebito,
                                                                                     acumuladoCredito)

                Dim saldoFinalAtual = ContasSaldoFinalService.CalculaSaldoFinal_Dec(item._ContaPoc,
                                                                                    saldoFinalAnterior.Item1,
                                                                                    saldoFinalAnterior.Item2,
                                                                                    atualDebito,
                                                                                    atualCredito)

                ' Opening balances are passed straight from the item's own fields, with no Decimal
                ' round trip.
                Dim NovoLancamento As New DTOBalancetePOC(0,
                                                          item._ContaPoc,
                                                          item._DescricaoContaPOC,
                                                          item._SaldoDebito,
                                                          item._SaldoCredito,
                                                          CDbl(acumuladoDebito),
                                                          CDbl(acumuladoCredito),
                                                          CDbl(saldoFinalAnterior.Item1),
                                                          CDbl(saldoFinalAnterior.Item2),
                                                          CDbl(atualDebito),
                                                          CDbl(atualCredito),
                                                          CDbl(saldoFinalAtual.Item1),
                                                          CDbl(saldoFinalAtual.Item2),
                                                          False,
                                                          True)

                result.Add(NovoLancamento)
            Next

        End If


        'CONTAS SINTÉTICAS REGISTADAS, ADICIONADO CONDIÇÃO DE CONTA SÓ COM ACUMULADO:
        tl2 = dcBalancetes.Select(Function(x) x.Key).ToList()
        ' tl1 is recomputed after the previous pass, so codes just added from opening balances are
        ' not added twice. What remains are codes seen only in the prior balancete.
        tl1 = result.Select(Function(x) x._ContaPoc).Distinct.ToList()
        tlDifferent = tl2.Except(tl1).ToList()

        If tlDifferent.Count > 0 Then
            Dim tlLista = dcBalancetes.Where(Function(x) tlDifferent.Contains(x.Key)).Select(Function(x) x.Value).ToList()
            For Each item In tlLista
                '#analíticas podem estar nas sintéticas, mas não pode passar no resultado:
                If tlContasAnaliticas.ContainsKey(item._ContaPoc) Then
                    Continue For
                Else
                    If item._ContaPoc.StartsWith("9") And svcContabilidadeAnalitica.ContaAtiva(item._ContaPoc) = False Then
                        If dcPlanoHistorico.ContainsKey(item._ContaPoc) = False Then
                            Continue For 'pula esta linha
                        End If
                    End If
                End If

                Dim AtualDebito = 0D
                Dim AtualCredito = 0D
                Dim SinicialDebito = 0D
                Dim SinicialCredito = 0D
                If dcContaSaldosIniciais.ContainsKey(item._ContaPoc) = True Then
                    SinicialDebito = CDec(dcContaSaldosIniciais(item._ContaPoc)._SaldoDebito)
                    SinicialCredito = CDec(dcContaSaldosIniciais(item._ContaPoc)._SaldoCredito)
                End If

                ' The prior row's accumulated and current amounts merge into this month's
                ' accumulated; current movement stays zero.
                Dim AcumuladoDebito = CDec(item._AcumuladoDebito) + CDec(item._AtualDebito)
                Dim AcumuladoCredito = CDec(item._AcumuladoCredito) + CDec(item._AtualCredito)

                If item._DescricaoContaPOC = "" Then
                    item._DescricaoContaPOC = svcContas.GetDescricaoContaPOCE(dcContasGeral,
                                                                         item._ContaPoc,
                                                                         dcContasAnaliticas,
                                                                         tlContasFornecedores)
                End If

                Dim saldoFinalAnterior = ContasSaldoFinalService.CalculaSaldoFinal_Dec(item._ContaPoc,
                                                                                      SinicialDebito,
                                                                                      SinicialCredito,
                                                                                      AcumuladoDebito,
                                                                                      AcumuladoCredito)

                Dim saldoFinalAtual = ContasSaldoFinalService.CalculaSaldoFinal_Dec(item._ContaPoc,
                                                                                    saldoFinalAnterior.Item1,
                                                                                    saldoFinalAnterior.Item2,
                                                                                    AtualDebito,
                                                                                    AtualCredito)

                Dim NovoLancamento As New DTOBalancetePOC(0,
                                                          item._ContaPoc,
                                                          item._DescricaoContaPOC,
                                                          CDbl(SinicialDebito),
                                                          CDbl(SinicialCredito),
                                                          CDbl(AcumuladoDebito),
                                                          CDbl(AcumuladoCredito),
                                                          CDbl(saldoFinalAnterior.Item1),
                                                          CDbl(saldoFinalAnterior.Item2),
                                                          CDbl(AtualDebito),
                                                          CDbl(AtualCredito),
                                                          CDbl(saldoFinalAtual.Item1),
                                                          CDbl(saldoFinalAtual.Item2),
                                                          False,
                                                          True)

                result.Add(NovoLancamento)
            Next
        End If

        'Contas Sintéticas Analíticas registados:
        '#preenche o resultado com os sub grupos que ficaram de fora
        Dim tlSubGrupos = result.Select(Function(x) x._ContaPoc).Distinct().ToList()

        Dim SubGrupos As New List(Of DTOBalancetePOC)

        ' A total line is only built for codes in the analytic set that prefix a code present in
        ' result. It sums every line under that code, so several detail rows collapse into one
        ' total.
        For Each contaDesc In tlContasAnaliticas.Keys
            If tlSubGrupos.Exists(Function(x) x.StartsWith(contaDesc, StringComparison.Ordinal)) Then
                Dim Desc = tlContasAnaliticas(contaDesc)
                ' Codes in the excluded set with an empty description fall back to the general
                ' lookup.
                If Desc = "" Then
                    Desc = svcContas.GetDescricaoContaPOCE(dcContasGeral,
                                              contaDesc,
                                              dcContasAnaliticas,
                                              tlContasFornecedores)
                End If

                ' Example: with detail codes 6211 and 6212, keys "62" and "621" each produce a
                ' total over those two rows. Totals are appended only after the loop, so no total
                ' ever includes another total.
                Dim tlLancamentosComSubGrupo = result.FindAll(Function(x) x._ContaPoc.StartsWith(contaDesc, StringComparison.Ordinal))
                Dim NovoLancamento = DTOBalancetePOC.CalculaTotaisLinhaPorLista(tlLancamentosComSubGrupo)
                ' CalculaTotaisLinhaPorLista returns a summed line whose code and description are
                ' then overwritten with the group's own.
                NovoLancamento._ContaPoc = contaDesc
                NovoLancamento._DescricaoContaPOC = Desc
                SubGrupos.Add(NovoLancamento)
            End If
        Next

        ' After the final sort by code string, each total line appears before the codes it
        ' prefixes, since a shorter prefix sorts first.
        result.AddRange(SubGrupos)

        'orderBy no final
        result = result.OrderBy(Function(x) x._ContaPoc).ToList()
        Return result
    End Function

#End Region

End Class
End Namespace
