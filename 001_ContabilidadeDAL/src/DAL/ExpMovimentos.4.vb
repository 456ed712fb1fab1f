' Builds export headers of type EXP_POCE.PExp, each wrapping exactly one EXP_POCE.PVrb detail
' line, for several kinds of accounting movement: pay-sheet charges, needs-report closings, manual
' transfers, cofre sheets, sheet-payment regularizations and fund requisitions. Every builder
' follows the same order: resolve cancellation data and return Nothing when a referenced
' cancellation has no number, form a document key from a prefix plus an id, format the date, work
' out the value, set or receive the phase and code fields, call Get_PVRB, then wrap the result in
' a PExp. The builders share no state. Each one creates its own service instances and reads only
' the lists passed in.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.FastModels
Imports ContabilidadeDAL.TO_IGeFE
Imports InovarDTO.ServiceModels
Imports InovarDTO.ServiceResults
Imports SubSonic

Namespace DAL
Partial Public Class ExpMovimentos

#Region "Movimentos a Exportar Normais"

    ''' <summary>
    ''' Exports a pay-sheet charge (FKEncargo) or its Ase variant. The document key depends on
    ''' whether the charge is linked to a needs report. The value is the rounded sum of all debits.
    ''' The phase and code fields are fixed.
    ''' </summary>
    Private Function Get_PExp_RDF_TRANSF(Ano As Integer,
                                         AnoLetivo As String,
                                         NumLanc As Integer,
                                         LMov As List(Of DTOLancamentoContaPOC),
                                         FKEncargo As Integer, FKEncargoAse As Integer,
                                         CodigoPOC As String, DataPOC As Date,
                                         FKAnulacao As Integer,
                                         LDTOAnulacoes As List(Of DTOLancamentoContaPOC),
                                         LDTOAnulacoesFuturas As List(Of DTOLancamentoContaPOC),
                                         LDictRelNEc_Encargo_FolhaCofre As List(Of Dictionary(Of Integer, Integer))
                                         ) As EXP_POCE.PExp

        Dim contasService As New ContasService()
        Dim documento = ""
        Dim tipo As String
        Dim fase As Integer?
        Dim imputacao As String = ""
        Dim ano_lanc = ""
        Dim tb1_codigo As Integer?, rubrica As Integer?, financiamento As Integer?, financiador As Integer?
        Dim num_anulacao As String = ""

        'Folha de Vencimento
        If FKEncargo <> 0 Then
            ' Element 0 of the dictionary list maps a charge id to a needs-report id, and element
            ' 1 does the same for the Ase charge. FKEncargo wins over FKEncargoAse. For example,
            ' FKEncargo 12 mapped to 5 gives "RELNEC_5", and FKEncargo 12 with no mapping gives
            ' "RDF_12". When both ids are 0, documento stays "".
            If LDictRelNEc_Encargo_FolhaCofre(0).ContainsKey(FKEncargo) Then
                documento = "RELNEC_" & LDictRelNEc_Encargo_FolhaCofre(0)(FKEncargo)
            Else
                documento = "RDF_" & FKEncargo
            End If
        ElseIf FKEncargoAse <> 0 Then
            ' Same rule for the Ase charge, with "_S_" in both prefixes. For example, FKEncargoAse
            ' 9 with no mapping gives "RDF_S_9".
            If LDictRelNEc_Encargo_FolhaCofre(1).ContainsKey(FKEncargoAse) Then
                documento = "RELNEC_S_" & LDictRelNEc_Encargo_FolhaCofre(1)(FKEncargoAse)
            Else
                documento = "RDF_S_" & FKEncargoAse
            End If
        End If

        'Valor
        Dim valor As Double
        ' Sums the debit side of every movement line and rounds to cents. For example, 10.50 +
        ' 4.256 = 14.756, which becomes 14.76. An empty LMov gives 0.
        valor = Math.Round(LMov.Sum(Function(x) x._ValorDebito), 2)

        'Anulacao
        Dim desc_anulacao As String = "", obs_anulacao As String = ""
        ' With a cancellation id, only Item1 of GetDadosAnulacao is used. An empty Item1 makes the
        ' builder return Nothing, so callers must skip a Nothing result. Otherwise a future
        ' cancellation is looked up by the first movement's key, taking the description and notes.
        ' That branch reads LMov(0), so LMov needs at least one element there.
        If FKAnulacao <> 0 Then
            num_anulacao = GetDadosAnulacao(LDTOAnulacoes, FKAnulacao, 0).Item1 'kei_anulacao

            If num_anulacao = "" Then
                Return Nothing
            End If
        Else 'Anulação futura
            Dim t = GetDadosAnulacao(LDTOAnulacoesFuturas, 0, LMov(0)._PKLancamentoConta)
            desc_anulacao = t.Item1 'desc_anulacao
            obs_anulacao = t.Item2 'obs_anulacao
        End If

        ' The same formatted date string feeds both the detail line and the header, so the two
        ' always carry the same date.
        Dim data_poc = DataPOC.ToDDMMYYYY_ComTracos()

        ' These fixed values identify this movement kind in the export: type "D", phase 4,
        ' imputation "221" and year code "7". Changing them changes how the record is classified.
        tipo = "D"
        fase = 4
        imputacao = "221"
        ano_lanc = "7"
        Dim LVrb As New List(Of EXP_POCE.PVrb)
        ' Get_PVRB takes a long positional argument list, so inserting or removing an argument
        ' shifts every later field. rubrica, financiamento, financiador and tb1_codigo are never
        ' assigned here and are passed as Nothing. The flag argument is "A" only when FKAnulacao
        ' is set.
        LVrb.Add(Get_PVRB(LMov, NumLanc,
                          fase, NumLanc, imputacao, ano_lanc, data_poc, valor,
                          "", "", "", "", "", 0, rubrica, "", financiamento, financiador,
                          "", "", "", "", "", "", "", "", 0,
                          "", "", "", "", "", 0, tb1_codigo,
                          "", "", "",
                          If(FKAnulacao <> 0, "A", ""),
                          desc_anulacao, obs_anulacao, num_anulacao,
                          "", ""))
        ' The header carries the school year, the year, the document key, the date and the type,
        ' plus the single-element detail list.
        Dim ExpCab As New EXP_POCE.PExp(AnoLetivo, Ano, documento, data_poc, tipo, LVrb)
        Return ExpCab

    End Function

    ''' <summary>
    ''' Exports the closing of a needs report. It follows the same flow as the pay-sheet builder,
    ''' but the key comes straight from FKRelacaoNecessidades and the fixed codes differ.
    ''' </summary>
    Private Function Get_PExp_RelNec_Encerr(Ano As Integer,
                                            AnoLetivo As String,
                                            NumLanc As Integer,
                                            LMov As List(Of DTOLancamentoContaPOC),
                                            FKRelacaoNecessidades As Integer,
                                            CodigoPOC As String, DataPOC As Date,
                                            FKAnulacao As Integer,
                                            LDTOAnulacoes As List(Of DTOLancamentoContaPOC),
                                            LDTOAnulacoesFuturas As List(Of DTOLancamentoContaPOC)
                                            ) As EXP_POCE.PExp

        Dim contasService As New ContasService()

        Dim documento = ""
        Dim tipo As String
        Dim fase As Integer?
        Dim imputacao As String = ""
        Dim ano_lanc = ""
        Dim rubrica As Integer?, financiamento As Integer?, financiador As Integer?
        Dim valor As Double = 0
        Dim fonte_financ As Integer?
        Dim num_anulacao As String = ""

        Dim data_poc = DataPOC.ToDDMMYYYY_ComTracos()

        ' For example, FKRelacaoNecessidades 42 gives "RELNEC_42". The pay-sheet builder produces
        ' the same "RELNEC_" form for a mapped charge, so both builders can yield the same key for
        ' the same report id.
        documento = "RELNEC_" & FKRelacaoNecessidades
        valor = Math.Round(LMov.Sum(Function(x) x._ValorDebito), 2)

        'Anulacao
        Dim desc_anulacao As String = "", obs_anulacao As String = ""
        ' Same cancellation handling as the other builders. Here too, an empty Item1 from the
        ' cancellation list aborts the export of this movement with Nothing.
        If FKAnulacao <> 0 Then
            num_anulacao = GetDadosAnulacao(LDTOAnulacoes, FKAnulacao, 0).Item1 'kei_anulacao

            If num_anulacao = "" Then
                Return Nothing
            End If
        Else 'Anulação futura
            Dim t = GetDadosAnulacao(LDTOAnulacoesFuturas, 0, LMov(0)._PKLancamentoConta)
            desc_anulacao = t.Item1
            obs_anulacao = t.Item2
        End If

        ' Fixed codes for a needs-report closing: type "D", phase 3, imputation "103" and year
        ' code "6". fonte_financ is never assigned, so Nothing reaches Get_PVRB in its slot.
        tipo = "D"
        fase = 3
        imputacao = "103"
        ano_lanc = "6"
        Dim LVrb As New List(Of EXP_POCE.PVrb)
        LVrb.Add(Get_PVRB(LMov, NumLanc,
                          fase, NumLanc, imputacao, ano_lanc, data_poc, valor,
                          "", "", "", "", "", 0, rubrica, "", financiamento, financiador,
                          "", "", "", "", "", "", "", "", 0,
                          "", "", "", "", "", 0, fonte_financ,
                          "", "", "",
                          If(FKAnulacao <> 0, "A", ""),
                          desc_anulacao, obs_anulacao, num_anulacao,
                          "", ""))
        Dim ExpCab As New EXP_POCE.PExp(AnoLetivo, Ano, documento, data_poc, tipo, LVrb)
        Return ExpCab

    End Function

    'Dedicado às Transferencias manuais a exercer em M-Manual
    Private Function Get_PExp_Manual(Ano As Integer,
                                     AnoLetivo As String,
                                     NumLanc As Integer,
                                     LMov As List(Of DTOLancamentoContaPOC),
                                     CodigoPOC As String, DataPOC As Date,
                                     FKAnulacao As Integer,
                                     LDTOAnulacoes As List(Of DTOLancamentoContaPOC),
                                     LDTOAnulacoesFuturas As List(Of DTOLancamentoContaPOC)
                                     ) As EXP_POCE.PExp

        ' Same flow as the other builders, but nothing identifies the movement except its entry
        ' number, which becomes the document key.
        Dim contasService As New ContasService()
        Dim documento = ""
        Dim tipo As String
        Dim fase As Integer?
        Dim imputacao As String = ""
        Dim ano_lanc = ""
        Dim rubrica As Integer?, financiamento As Integer?, financiador As Integer?
        Dim valor As Double = 0
        Dim fonte_financ As Integer?
        Dim num_anulacao As String = ""

        Dim data_poc = DataPOC.ToDDMMYYYY_ComTracos()

        ' The entry number itself forms the key. For example, NumLanc 318 gives "MAN_318".
        documento = "MAN_" & NumLanc
        valor = Math.Round(LMov.Sum(Function(x) x._ValorDebito), 2)

        'Anulacao
        Dim desc_anulacao As String = "", obs_anulacao As String = ""
        ' An empty Item1 for a given cancellation id again returns Nothing. The else branch needs
        ' LMov(0) to exist.
        If FKAnulacao <> 0 Then
            num_anulacao = GetDadosAnulacao(LDTOAnulacoes, FKAnulacao, 0).Item1 'kei_anulacao

            If num_anulacao = "" Then
                Return Nothing
            End If
        Else 'Anulação futura
            Dim t = GetDadosAnulacao(LDTOAnulacoesFuturas, 0, LMov(0)._PKLancamentoConta)
            desc_anulacao = t.Item1
            obs_anulacao = t.Item2
        End If

        ' Only this builder uses type "O", with phase 21, imputation "291" and year code "44".
        tipo = "O"
        fase = 21
        imputacao = "291"
        ano_lanc = "44"
        Dim LVrb As New List(Of EXP_POCE.PVrb)
        LVrb.Add(Get_PVRB(LMov, NumLanc,
                          fase, NumLanc, imputacao, ano_lanc, data_poc, valor,
                          "", "", "", "", "", 0, rubrica, "", financiamento, financiador,
                          "", "", "", "", "", "", "", "", 0,
                          "", "", "", "", "", 0, fonte_financ,
                          "", "", "",
                          If(FKAnulacao <> 0, "A", ""),
                          desc_anulacao, obs_anulacao, num_anulacao,
                          "", ""))
        Dim ExpCab As New EXP_POCE.PExp(AnoLetivo, Ano, documento, data_poc, tipo, LVrb)
        Return ExpCab

    End Function

    ''' <summary>
    ''' Exports a cofre-sheet movement. Unlike the fixed-code builders, the header type (tpexp),
    ''' phase, journal (Diario) and document type (tpDoc) all come from the caller. Diario and tpDoc
    ''' fill the slots the other builders use for imputation and year code.
    ''' </summary>
    Private Function Get_PExp_FolhaCofre(Ano As Integer,
                                         AnoLetivo As String,
                                         NumLanc As Integer,
                                         LMov As List(Of DTOLancamentoContaPOC),
                                         FKFolhaCofre As Integer, FKFolhaCofreSase As Integer,
                                         CodigoPOC As String, DataPOC As Date,
                                         FKAnulacao As Integer,
                                         tpexp As String, Fase As Integer?,
                                         Diario As String, tpDoc As String,
                                         LDTOAnulacoes As List(Of DTOLancamentoContaPOC),
                                         LDTOAnulacoesFuturas As List(Of DTOLancamentoContaPOC)
                                         ) As EXP_POCE.PExp

        Dim contasService As New ContasService()
        Dim rubrica As Integer?, financiamento As Integer?, financiador As Integer?
        Dim info_regularizacao As String = ""
        Dim processamento As String = ""
        Dim desconto_vencimento As String = ""
        Dim conta_corrente As String = ""
        Dim operacao_bancaria As String = ""
        Dim valor As Double = 0
        Dim num_requisicao As Integer?
        Dim num_anulacao As String = ""
        Dim desc_anulacao As String = ""
        Dim obs_anulacao As String = ""

        'Anulacao
        If FKAnulacao <> 0 Then
            ' The cancellation is resolved before anything else. A cancellation id with no number
            ' stops the export with Nothing.
            num_anulacao = GetDadosAnulacao(LDTOAnulacoes, FKAnulacao, 0).Item1 'kei_anulacao

            If num_anulacao = "" Then
                Return Nothing
            End If
        Else 'Anulação futura
            Dim t = GetDadosAnulacao(LDTOAnulacoesFuturas, 0, LMov(0)._PKLancamentoConta)
            desc_anulacao = t.Item1
            obs_anulacao = t.Item2
        End If

        Dim LMovInfoComum = LMov(0)
        ' The main sheet id is used when non-zero, otherwise the Sase id. For example, 0 and 77
        ' give "FC_77".
        Dim documento = "FC_" & If(FKFolhaCofre <> 0, FKFolhaCofre, FKFolhaCofreSase)
        Dim data_poc = DataPOC.ToDDMMYYYY_ComTracos()
        ' The value comes from the first movement only, not from a sum: its debit when non-zero,
        ' otherwise its credit. For example, debit 0 and credit 250 give 250. The value is not
        ' rounded here.
        valor = If(LMovInfoComum._ValorDebito <> 0, LMovInfoComum._ValorDebito, LMovInfoComum._ValorCredito)
        Dim LVrb As New List(Of EXP_POCE.PVrb)
        LVrb.Add(Get_PVRB(LMov, NumLanc,
                          Fase, NumLanc, Diario, tpDoc, data_poc, valor,
                          "", "", "", "", "", 0, rubrica, "", financiamento, financiador,
                          "", "", "", "", "", "", "", "", 0,
                          "", "", "", "", "", 0, num_requisicao,
                          "", "", "",
                          If(FKAnulacao <> 0, "A", ""),
                          desc_anulacao, obs_anulacao, num_anulacao,
                          "", ""))
        ' The header type is the caller's tpexp rather than a fixed letter.
        Dim ExpCab As New EXP_POCE.PExp(AnoLetivo, Ano, documento, data_poc, tpexp, LVrb)
        Return ExpCab

    End Function

    'Dedicado a regularizacoes dos lancamentos de pagamentos de Folhas
    Private Function Get_PExp_FolhaCofre_PagFolhas(Ano As Integer,
                                                   AnoLetivo As String,
                                                   NumLanc As Integer,
                                                   LMov As List(Of DTOLancamentoContaPOC),
                                                   FKFolhaCofre As Integer,
                                                   CodigoPOC As String, DataPOC As Date,
                                                   FKAnulacao As Integer,
                                                   LDTOAnulacoes As List(Of DTOLancamentoContaPOC),
                                                   LDTOAnulacoesFuturas As List(Of DTOLancamentoContaPOC),
                                                   LDTOFolhaCofreApag As List(Of DTOFolhaCofreApagada)
                                                   ) As EXP_POCE.PExp

        ' Exports the regularization of a sheet payment. The document number and date come from
        ' the stored cofre sheet, or from the list of deleted sheets when the stored record is not
        ' found.
        Dim contasService As New ContasService()
        Dim vencimentosService As New VencimentosService()
        Dim tipo As String
        Dim fase As Integer?
        Dim imputacao As String = ""
        Dim ano_lanc = ""
        Dim rubrica As Integer?, financiamento As Integer?, financiador As Integer?
        Dim num_documento_desp As String = ""
        Dim data_doc As String = ""
        Dim valor As Double = 0
        Dim num_requisicao As Integer?
        Dim processamento As String = ""
        Dim kei_anulacao As String = ""
        Dim kei_regularizacao As String = ""
        Dim num_anulacao As String = ""
        Dim desc_anulacao As String = ""
        Dim obs_anulacao As String = ""

        'Anulacao
        If FKAnulacao <> 0 Then
            ' Same cancellation rule: a cancellation id whose lookup gives an empty Item1 returns
            ' Nothing before any service call is made.
            num_anulacao = GetDadosAnulacao(LDTOAnulacoes, FKAnulacao, 0).Item1 'kei_anulacao

            If num_anulacao = "" Then
                Return Nothing
            End If
        Else 'Anulação futura
            Dim t = GetDadosAnulacao(LDTOAnulacoesFuturas, 0, LMov(0)._PKLancamentoConta)
            desc_anulacao = t.Item1
            obs_anulacao = t.Item2
        End If

        Dim LMovInfoComum = LMov(0)
        ' The service gives the sheet numbers for this cofre sheet. The deleted-sheet branch below
        ' overwrites that result.
        Dim num_folhas_junto_igefe = vencimentosService.GetNumerosFolhasVencimentos_ParaIGEFE(0, 0, FKFolhaCofre)
        Dim documento = "FC_FV_" & FKFolhaCofre
        Dim data_poc = DataPOC.ToDDMMYYYY_ComTracos()
        ' Rounded total of all debits. It is passed to Get_PVRB twice: as the entry value and
        ' again in a later detail slot.
        Dim valor_total = Math.Round(LMov.Sum(Function(x) x._ValorDebito), 2)
        ' When the record loads as not new, its document number and date are used. Otherwise the
        ' first deleted-sheet entry with the same key supplies the sheet numbers, document number
        ' and date. If neither source matches, these fields stay "".
        Dim fc = New M_FolhaCofre(FKFolhaCofre)
        If Not fc.IsNew Then
            num_documento_desp = fc.NumeroDocumento
            data_doc = fc.Data.ToDDMMYYYY_ComTracos()
        Else
            Dim ifc_apagada = LDTOFolhaCofreApag.FirstOrDefault(Function(x) x._PKFolhaCofre = FKFolhaCofre)
            If ifc_apagada IsNot Nothing Then
                num_folhas_junto_igefe = ifc_apagada._NumeroFolhaVencimentos
                num_documento_desp = ifc_apagada._NumeroDocumento
                data_doc = ifc_apagada._DataFolhaCofre.ToDDMMYYYY_ComTracos()
            End If
        End If
        ' Fixed codes for sheet-payment regularizations: type "D", phase 13, imputation "202" and
        ' year code "19".
        tipo = "D"
        fase = 13
        imputacao = "202"
        ano_lanc = "19"
        Dim LVrb As New List(Of EXP_POCE.PVrb)
        ' Unlike the other builders, this call fills the sheet-number, document-number and
        ' document-date slots.
        LVrb.Add(Get_PVRB(LMov, NumLanc,
                          fase, NumLanc, imputacao, ano_lanc,
                          data_poc, valor_total,
                          "", "", num_folhas_junto_igefe, "", "", 0, rubrica, "", financiamento, financiador,
                          "", "", "", num_documento_desp, "", data_doc, "", "", valor_total,
                          "", "", "", "", "", 0, num_requisicao,
                          "", "", "",
                          If(FKAnulacao <> 0, "A", ""),
                          desc_anulacao, obs_anulacao, num_anulacao,
                          "", ""))
        Dim ExpCab As New EXP_POCE.PExp(AnoLetivo, Ano, documento, data_poc, tipo, LVrb)
        Return ExpCab

    End Function

    'Criado para exportar requisicoes de fundos de Pagamentos
    Private Function Get_PExp_Requisicao(Ano As Integer,
                                         AnoLetivo As String,
                                         NumLanc As Integer,
                                         LMov As List(Of DTOLancamentoContaPOC),
                                         FKRequisicaoMaterial As Integer, FKRequisicaoPessoal As Integer,
                                         CodigoPOC As String, DataPOC As Date,
                                         FKAnulacao As Integer,
                                         tpexp As String, Fase As Integer?,
                                         Diario As String, tpDoc As String,
                                         LDTOAnulacoes As List(Of DTOLancamentoContaPOC),
                                         LDTOAnulacoesFuturas As List(Of DTOLancamentoContaPOC),
                                         lReqEstornosFuturas As List(Of Tuple(Of Integer, String, String))
                                         ) As EXP_POCE.PExp

        ' Exports a fund requisition for either material or personnel. It handles reversals
        ' (estornos) by changing the sign, the document type and the cancellation number. For
        ' non-reversals, it can take cancellation text from a separate list of future reversals.
        Dim contasService As New ContasService()
        Dim requisicaoFundosService As New RequisicaoFundosService()
        Dim observacao_requisicao As String = ""
        Dim kei_devolucao_pessoal As String = ""
        Dim desc_devolucao_pessoal As String = ""
        Dim num_devolucao_pessoal As Integer?
        Dim requisicao_baixa As String = ""
        Dim desc_devolucao As String = ""
        Dim obs_devolucao As String = ""
        Dim num_anulacao As String = ""
        Dim desc_anulacao As String = ""
        Dim obs_anulacao As String = ""
        Dim LMovSemValorZero = LMov
        ' Takes the debit of the first movement whose debit is not zero. For example, debits 0,
        ' 150 and 30 give 150.
        Dim valor As Double = LMovSemValorZero.FirstOrDefault(Function(x) x._ValorDebito <> 0)._ValorDebito

        ' The service is given both ids. A material requisition flagged _NaoExportarRequisicao
        ' uses the original requisition number from GetNumRequisicaoOriginal_Regularizacao. Every
        ' other case uses Numero_Requisicao. If no info is found, the number stays Nothing and the
        ' notes stay "".
        Dim req_fundos = requisicaoFundosService.GetInfoRequisicaoFundos(FKRequisicaoMaterial, FKRequisicaoPessoal)
        If req_fundos IsNot Nothing Then
            If FKRequisicaoMaterial <> 0 AndAlso req_fundos._NaoExportarRequisicao Then
                num_devolucao_pessoal = requisicaoFundosService.GetNumRequisicaoOriginal_Regularizacao(FKRequisicaoMaterial)
            Else
                num_devolucao_pessoal = req_fundos.Numero_Requisicao
            End If
            observacao_requisicao = req_fundos.Observacoes_Requisicao
        End If

        'Cabeçalho
        Dim documento = ""
        ' Material takes precedence over personnel. For example, FKRequisicaoMaterial 15 gives
        ' "REQ_M_15". When both ids are 0, documento stays "".
        If FKRequisicaoMaterial <> 0 Then
            documento = "REQ_M_" & FKRequisicaoMaterial
        ElseIf FKRequisicaoPessoal <> 0 Then
            documento = "REQ_P_" & FKRequisicaoPessoal
        End If

        'Anulacao
        If FKAnulacao <> 0 Then
            ' An empty Item1 for a given cancellation id returns Nothing here, before the reversal
            ' logic below can set num_anulacao.
            num_anulacao = GetDadosAnulacao(LDTOAnulacoes, FKAnulacao, 0).Item1 'kei_anulacao

            If num_anulacao = "" Then
                Return Nothing
            End If
        Else 'Anulação futura
            Dim t = GetDadosAnulacao(LDTOAnulacoesFuturas, 0, LMov(0)._PKLancamentoConta)
            desc_anulacao = t.Item1
            obs_anulacao = t.Item2
        End If

        Dim dev_pessoal = ""
        If req_fundos IsNot Nothing Then
            ' A reversal runs after the cancellation step and overwrites num_anulacao with Item1
            ' of GetNumLancamentoOrigemEstornoReqFundos. The lookup uses the material id and the
            ' value found above.
            If req_fundos._Estorno Then
                Dim t As Tuple(Of String, String)

                'Em caso de "estorno", retira o "-" ao num da devolucao (ex: num_devolucao_pessoal = -957)
                If num_devolucao_pessoal < 0 Then
                    num_devolucao_pessoal = -1 * num_devolucao_pessoal
                End If

                ' tpDoc is a ByVal parameter, so forcing it to "41" affects only this call.
                ' dev_pessoal "E" becomes the flag, unless a cancellation id is present.
                tpDoc = "41"
                dev_pessoal = "E"

                'Anul de estorno exercido a regulariar
                t = GetNumLancamentoOrigemEstornoReqFundos(FKRequisicaoMaterial, valor, False)  'Ignoro o que esta FKAnulacao <> 0 porque nao pode ser anulada a F6
                num_anulacao = t.Item1 'kei_anulacao
            Else
                ' For a non-reversal, the first future-reversal tuple whose Item1 equals the
                ' material id supplies the description and notes. When it matches, these replace
                ' the future-cancellation values set earlier.
                If lReqEstornosFuturas IsNot Nothing AndAlso lReqEstornosFuturas.Count > 0 Then
                    Dim i = lReqEstornosFuturas.FirstOrDefault(Function(x) x.Item1 = FKRequisicaoMaterial)
                    If i IsNot Nothing Then
                        desc_anulacao = i.Item2
                        obs_anulacao = i.Item3
                    End If
                End If
            End If
        End If

        Dim data_poc = DataPOC.ToDDMMYYYY_ComTracos()

        'Detalhe
        Dim LVrb As New List(Of EXP_POCE.PVrb)
        ' The rubric and financing slots receive Nothing directly. The requisition number goes in
        ' the slot the other builders use for tb1_codigo or num_requisicao. The flag is "A" when
        ' cancelled, otherwise "E" for a reversal or "".
        LVrb.Add(Get_PVRB(LMov, NumLanc,
                          Fase, NumLanc, Diario, tpDoc, data_poc, valor,
                          "", "", "", "", "", 0, Nothing, "", Nothing, Nothing,
                          "", "", "", "", "", "", "", "", 0,
                          "", "", "", "", "", 0, num_devolucao_pessoal,
                          observacao_requisicao, "", "",
                          If(FKAnulacao <> 0, "A", dev_pessoal),
                          desc_anulacao, obs_anulacao, num_anulacao,
                          "", ""))
        ' The header type is the caller's tpexp. The detail may carry tpDoc "41" when the
        ' requisition is a reversal.
        Dim ExpCab As New EXP_POCE.PExp(AnoLetivo, Ano, documento, data_poc, tpexp, LVrb)
        Return ExpCab

    End Function

    ''' <summary>
    ''' Exports the link between a cofre sheet and a material requisition. The key comes from the
    ''' sheet id, while the value and number come from the requisition info, not from the movements.
    ''' </summary>
    Private Function Get_PExp_FolhaCofre_ReqMaterial(Ano As Integer,
                                                     AnoLetivo As String,
                                                     NumLanc As Integer,
                                                     LMov As List(Of DTOLancamentoContaPOC),
                                                     FKFolhaCofre As Integer, FKReqMaterial As Integer,
                                                     CodigoPOC As String, DataPOC As Date,
                                                     FKAnulacao As Integer,
                                                     LDTOAnulacoes As List(Of DTOLancamentoContaPOC),
                                                     LDTOAnulacoesFuturas As List(Of DTOLancamentoContaPOC),
                                                     lReqEstornosFuturas As List(Of Tuple(Of Integer, String, String))
                                                     ) As EXP_POCE.PExp

        Dim contasService As New ContasService()
        Dim requisicaoFundosService As New RequisicaoFundosService()
        Dim documento = ""
        Dim tipo As String
        Dim fase As Integer?
        Dim imputacao As String = ""
        Dim ano_lanc = ""
        Dim fonte_financ As Integer?
        Dim tb1_codigo As Integer?
        Dim rubrica As Integer?
        Dim processamento As String = ""
        Dim desconto_vencimento As String = ""
        Dim num_documento_desp As String = ""
        Dim data_doc As String = ""
        Dim valor As Double = 0
        Dim num_requisicao As Integer?
        Dim observacao_requisicao As String = ""
        Dim kei_anulacao As String = ""
        Dim num_anulacao As String = ""
        Dim desc_anulacao As String = ""
        Dim obs_anulacao As String = ""

        'Anulacao
        If FKAnulacao <> 0 Then
            ' The cancellation handling matches the other builders. Its else branch reads LMov(0).
            num_anulacao = GetDadosAnulacao(LDTOAnulacoes, FKAnulacao, 0).Item1 'kei_anulacao

            If num_anulacao = "" Then
                Return Nothing
            End If
        Else 'Anulação futura
            Dim t = GetDadosAnulacao(LDTOAnulacoesFuturas, 0, LMov(0)._PKLancamentoConta)
            desc_anulacao = t.Item1
            obs_anulacao = t.Item2
        End If

        Dim LMovInfoComum = LMov(0)
        'Cabeçalho
        documento = "FC_REQM_" & FKFolhaCofre
        Dim data_poc = DataPOC.ToDDMMYYYY_ComTracos()
        ' Only the material id is passed, with 0 for personnel. When no info is found, the value
        ' stays 0 and the number stays Nothing.
        Dim req_fundos_material = requisicaoFundosService.GetInfoRequisicaoFundos(FKReqMaterial, 0)
        If req_fundos_material IsNot Nothing Then
            If FKReqMaterial <> 0 AndAlso req_fundos_material._NaoExportarRequisicao Then
                num_requisicao = requisicaoFundosService.GetNumRequisicaoOriginal_Regularizacao(FKReqMaterial)
            Else
                num_requisicao = req_fundos_material.Numero_Requisicao
            End If
            ' The value is the first rubric's amount, taken from the requisition, not summed from
            ' LMov.
            valor = req_fundos_material.Requisicao_Rubricas(0).Valor_Rubrica
            observacao_requisicao = req_fundos_material.Observacoes_Requisicao
        End If
        'Cria Detalhe
        tipo = "R"
        fase = 20
        imputacao = "252"
        ano_lanc = "33"
        Dim dev_pessoal = ""
        Dim LVrb As New List(Of EXP_POCE.PVrb)
        ' A negative value is sent as positive, so -80.5 becomes 80.5. fonte_financ, tb1_codigo
        ' and rubrica are never assigned and reach Get_PVRB as Nothing. The flag is "A" only with
        ' a cancellation id, because dev_pessoal stays "".
        LVrb.Add(Get_PVRB(LMov, NumLanc,
                          fase, NumLanc, imputacao, ano_lanc,
                          data_poc, If(valor < 0, -1 * valor, valor),
                          "", "", "", "", "", 0, fonte_financ, "", tb1_codigo, rubrica,
                          "", "", "", num_documento_desp, "", data_doc, "", "", 0,
                          "", "", "", "", "", 0, num_requisicao,
                          observacao_requisicao, "", "",
                          If(FKAnulacao <> 0, "A", dev_pessoal),
                          desc_anulacao, obs_anulacao, num_anulacao,
                          "", ""))
        Dim ExpCab As New EXP_POCE.PExp(AnoLetivo, Ano, documento, data_poc, tipo, LVrb)
        Return ExpCab

    End Function

#End Region

End Class
End Namespace
