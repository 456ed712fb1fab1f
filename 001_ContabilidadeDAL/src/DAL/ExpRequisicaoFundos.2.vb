' Builds the personnel fund-request export for one school, economic year and month as a list of
' JS_ReqFundos.PReq objects. For each funding source in a year-dependent list and each of four
' month prefixes, it loads a request through the Inovar service and skips it if it has no key or
' no rubric lines. It then fills the header, staff-type counts, totals, an optional support
' document and one economic classification per rubric with its activity amounts. Each exported
' request is marked through SetRequisicaoExportadaIGEFE, so a call changes stored state as well as
' reading it.
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.EXP_POCE

Imports Inovar.InovarCSVLogic
Imports Inovar.MOD.Logic
Imports MilaLia.Core.Extensions

Imports InovarDal
Imports InovarDal.DALCONTAB
Imports InovarDal.DAL
Imports InovarDal.DALPESSOAL

Imports InovarServices
Imports InovarServices.DALDTOs

Namespace DAL
Partial Public Class ExpRequisicaoFundos

#Region "Pessoal"
    ''' <summary>
    ''' Returns one PReq per request found across all source and prefix combinations, or an empty
    ''' list if none exist. Empty connection strings fall back to the SubSonic provider defaults
    ''' where they are resolved.
    ''' </summary>
    Private Function ExReqFundosPessoal(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal Mes As Integer, ByVal LdtoVencExpReqFPessoal As dtoVencExpReqFundosPessoal, Optional CnnPessoal As String = "", Optional cnnContab As String = "") As System.Collections.Generic.List(Of EXP_POCE.JS_ReqFundos.PReq)

        Dim InovarRequisicaoFundosService As New InovarServices.Pessoal.RequisicaoFundosService
        Dim ReqsFundosService As New RequisicaoFundosService


        Dim ListaPReq As New List(Of EXP_POCE.JS_ReqFundos.PReq)
        ' Base funding sources: three come from FFService for the year, plus the literal "242".
        Dim lstFF As List(Of String) = {FFService.GetFF_111(AnoEconomico, ""), FFService.GetFF_123(AnoEconomico, ""), "242", FFService.GetFF_243(AnoEconomico, "")}.ToList
        ' From 2021 the month's extra-personnel source is appended. The Contains check keeps a
        ' source from being queried and exported twice.
        If AnoEconomico >= 2021 AndAlso Not lstFF.Contains(FFService.GetFF_123_ExtraPessoal(AnoEconomico, Mes, "")) Then
            lstFF.Add(FFService.GetFF_123_ExtraPessoal(AnoEconomico, Mes, ""))
        End If


        If AnoEconomico >= 2022 AndAlso Not lstFF.Contains("486096") Then
            lstFF.Add("486096")
        End If

        ' For 2021 and 2022 only, "541017" is dropped if the service calls returned it.
        If (AnoEconomico >= 2021 AndAlso AnoEconomico <= 2022) Then
            lstFF.RemoveAll(Function(x) x = "541017")
        End If

        Dim lstMeses As List(Of Integer) = {0, 2, 3, 4}.ToList

        For c = 0 To lstFF.Count - 1

            Dim StrFF = lstFF(c)

            For Each prefixoMes As Integer In lstMeses

                ' The prefix and month are concatenated as text, then parsed. For Mes 7: prefix 0
                ' gives "07" → 7, prefix 2 gives 27. For Mes 11: prefix 3 gives 311.
                Dim mesFF As Integer = CInt(CStr(prefixoMes) & CStr(Mes))

                Dim LdtoReqFundos As DTORequisicaoFundos = InovarRequisicaoFundosService.DaDadosRequisicaoFundos(IdEscola, AnoEconomico, mesFF, CInt(StrFF), True, "", 0)

                ' A missing request or one without rubric lines is skipped, so it is neither
                ' exported nor marked as exported.
                If LdtoReqFundos.PK_RequisicaoFundos = 0 Then
                    Continue For
                End If

                If LdtoReqFundos.ReqFundos_Rubricas Is Nothing OrElse LdtoReqFundos.ReqFundos_Rubricas.Count = 0 Then
                    Continue For
                End If

                ' The DAL record supplies CreatedOn for the date, and later the Mes and
                ' FonteFinanciamento used for the totals.
                Dim DalRequisicaoFundos As New DALPESSOAL.RequisicaoFundo(LdtoReqFundos.PK_RequisicaoFundos)

                Dim PReq As New EXP_POCE.JS_ReqFundos.PReq

                PReq.n_req = LdtoReqFundos.Numero_Requisicao.ToString
                PReq.dt_req = DalRequisicaoFundos.CreatedOn.To_ddmmyyyy_ZeroPadded
                PReq.tipo = "P" ' requisicao de pessoal
                PReq.guias = GetGuiasReceitaDaRequisicao(LdtoReqFundos.PK_RequisicaoFundos, True, If(cnnContab = "", ConnString.SubsonicProviderHelpers.Contabilidade, cnnContab), If(CnnPessoal = "", ConnString.SubsonicProviderHelpers.Pessoal, CnnPessoal))
                PReq.obs = LdtoReqFundos.Observacoes_Requisicao
                PReq.p_ff = New List(Of EXP_POCE.JS_ReqFundos.PFf)()

                PReq.pessoal = New EXP_POCE.JS_ReqFundos.Pessoal
                PReq.pessoal.p_tp = New List(Of EXP_POCE.JS_ReqFundos.PTp)
                PReq.pessoal.p_tot = New List(Of EXP_POCE.JS_ReqFundos.PTot)

                ' CnnPessoal is passed as given here, without the default applied on the line
                ' above.
                Dim ListaDadospessoal As List(Of DadosExpPessoal) = GetDadosPessoal(AnoEconomico, mesFF, StrFF, CnnPessoal)

                ' Used as a set keyed by Tipo#CodVinculo#Indice#HorarioSemanal, so each distinct
                ' combination yields exactly one PTp.
                Dim dictBagTP As New Dictionary(Of String, String)

                For Each Dado In ListaDadospessoal

                    'EXP_POCE.JS_ReqFundos.PTp 
                    '"tp": [
                    '     {
                    '        "qtd": 1,
                    '        "tp": "T",
                    '        "vnc": 71,
                    '        "ind": 1,
                    '        "hrs": 194, = da atribuicao componente
                    '     }
                    '],

                    Dim bagtp As String = Dado.Tipo & "#" & Dado.CodVinculo & "#" & Dado.Indice & "#" & Dado.HorarioSemanal

                    If dictBagTP.ContainsKey(bagtp) Then
                        Continue For
                    End If

                    Dim pTipo = Dado.Tipo
                    Dim pCodVinculo = Dado.CodVinculo
                    Dim pIndice = Dado.Indice
                    Dim pHrsSem = Dado.HorarioSemanal

                    ' Gathers every row with the same combination. For example, three rows
                    ' covering two distinct PKPessoal produce qtd = 2.
                    Dim LdataAtribuicoesFunc = ListaDadospessoal.FindAll(Function(x) x.Tipo = pTipo And x.CodVinculo = pCodVinculo AndAlso x.Indice = pIndice AndAlso x.HorarioSemanal = pHrsSem)


                    Dim LFuncs = (From x In LdataAtribuicoesFunc Select x.PKPessoal).Distinct.ToList

                    Dim dtoPess = LdataAtribuicoesFunc.First

                    Dim PTp As New EXP_POCE.JS_ReqFundos.PTp
                    ' A non-numeric Indice is exported as 0.
                    PTp.ind = If(IsNumeric(dtoPess.Indice), CInt(dtoPess.Indice), 0) 'Integer?  ind = IGEFE S-E é Indice
                    PTp.tp = dtoPess.Tipo ' Integer?  tp = IGEFE S-E é TipoVinculo
                    PTp.vnc = dtoPess.CodVinculo ' Integer? vnc = Integer?  IGEFE S-E é numero Vinculo
                    PTp.qtd = LFuncs.Count 'Integer?  qtd = QUANTIDALDEDE DE FUNCIONART DOS VINCULOS

                    PTp.hrs = pHrsSem

                    PReq.pessoal.p_tp.Add(PTp)

                    dictBagTP.Add(bagtp, bagtp)

                Next


                ' From 2023, a request whose rubric values sum to zero still gets totals. Every
                ' activity line is then emitted even when its amount is zero.
                Dim mustAddP_Tot As Boolean = False

                If AnoEconomico >= 2023 Then '20221215 - Professores Interino

                    If LdtoReqFundos.PK_RequisicaoFundos > 0 Then
                        If LdtoReqFundos.ReqFundos_Rubricas.Sum(Function(x) x.Valor_Total) = 0 Then
                            mustAddP_Tot = True

                        End If
                    End If

                End If

                ' Totals are added from 2023 whenever the rubric sum is non-negative. Only a
                ' negative sum without mustAddP_Tot skips them.
                If AnoEconomico >= 2023 AndAlso (LdtoReqFundos.ReqFundos_Rubricas.Sum(Function(x) x.Valor_Total) > 0 OrElse mustAddP_Tot) Then
                    Dim LPT = GetP_Tot_Requisicao(DalRequisicaoFundos.Mes, DalRequisicaoFundos.FonteFinanciamento, LdtoVencExpReqFPessoal, True)
                    PReq.pessoal.p_tot.AddRange(LPT)

                End If


                'SE EXISTIR DOCUMENTO DE SUPORTE COM REQUISIÇÃO
                'E ANO POCE IGUAL OU SUPERIOR A 2022
                If AnoEconomico >= 2022 Then
                    ' From 2022 a support document is attached, but only when its name is not
                    ' blank.
                    Dim dtoDocReq As DTORequisicaoFundos.DTODocumentoReqFundos = InovarRequisicaoFundosService.GetDocumentoRequisicaoFundos(LdtoReqFundos.PK_RequisicaoFundos)
                    If Not dtoDocReq Is Nothing Then
                        If Not Trim(dtoDocReq._NomeDocumento) = "" Then
                            'FAZER DOCUMENTO DE SUPORTE
                            Dim DocReqFundos As New EXP_POCE.JS_ReqFundos.Doc
                            DocReqFundos.base64_req = dtoDocReq._DocumentoB64
                            DocReqFundos.filename_req = dtoDocReq._NomeDocumento
                            DocReqFundos.mimetype_req = dtoDocReq._TipoDocumento
                            PReq.doc = DocReqFundos
                        End If
                    End If
                End If

                ' The request is added before p_ff is filled. The rubric loop below finds it again
                ' by n_req.
                ListaPReq.Add(PReq)

                ' If all rubrics are zero they are all kept, so the zero lines still export.
                ' Otherwise only rubrics with a positive Valor_Total remain. Both orders are by
                ' Sigla_Rubrica.
                If LdtoReqFundos.ReqFundos_Rubricas.Sum(Function(x) x.Valor_Total) = 0 Then
                    LdtoReqFundos.ReqFundos_Rubricas = LdtoReqFundos.ReqFundos_Rubricas.OrderBy(Function(x) x.Sigla_Rubrica).ToList
                Else
                    LdtoReqFundos.ReqFundos_Rubricas = LdtoReqFundos.ReqFundos_Rubricas.FindAll(Function(x) x.Valor_Total > 0) _
                                                                                   .OrderBy(Function(x) x.Sigla_Rubrica).ToList
                End If

                ' Later assignments override earlier ones, and the month test uses Mes, not mesFF.
                ' Traces: 2020 → "011"; 2022 month 6 → "014"; 2022 month 7 → "012"; 2024 → "012";
                ' 2025 → "09".
                Dim Eco As String = "013" '2018

                If AnoEconomico >= 2018 Then

                    Eco = "011" 'Mudou por determinação do IGEFE - 2018022

                End If

                If AnoEconomico >= 2021 Then

                    Eco = "014" 'Mudou por determinação do IGEFE - 20210208

                End If

                If AnoEconomico = 2022 Then
                    If Mes < 7 Then
                        Eco = "014" ' de janeiro a Jun.22
                    Else
                        Eco = "012"
                    End If
                End If

                If AnoEconomico > 2022 AndAlso AnoEconomico <= 2024 Then
                    Eco = "012"
                ElseIf AnoEconomico >= 2025 Then
                    Eco = "09" 'Ver e as seguinte de 2025
                End If

                For Each rub In LdtoReqFundos.ReqFundos_Rubricas

                    ' Spaces are removed before the fixed-width split below.
                    Dim rub2 = Replace(rub.Sigla_Rubrica, " ", "")

                    Dim PFF As New EXP_POCE.JS_ReqFundos.PFf

                    ' Only the first three characters of the converted source code are exported.
                    PFF.ff = Left(FFService.GetConversaoFFParaExp(StrFF, AnoEconomico), 3)
                    PFF.p_cl_eco = New List(Of EXP_POCE.JS_ReqFundos.PClEco)

                    Dim PClEco As New EXP_POCE.JS_ReqFundos.PClEco()


                    ' Sources ending in "096" (such as "486096") use "096" in the classification;
                    ' all others use "017".
                    Dim add As String = "017"
                    If StrFF.EndsWith("096") Then
                        add = "096"
                    End If


                    PClEco.eco = New EXP_POCE.JS_ReqFundos.Eco(Eco, add, "213", "R", New EXP_POCE.JS_ReqFundos.ClEco)
                    ' Splits the code into widths of 6, 2 and 2. For example, "0201010102" gives
                    ' rub "020101", ali "01", sali "02". Shorter codes leave the trailing parts
                    ' short or empty.
                    PClEco.eco.cl_eco.rub = Mid(rub2, 1, 6)
                    PClEco.eco.cl_eco.ali = Mid(rub2, 7, 2)
                    PClEco.eco.cl_eco.sali = Mid(rub2, 9, 2)
                    PClEco.p_act = New List(Of EXP_POCE.JS_ReqFundos.PAct)

                    ' Each activity line is written only for a non-zero amount, unless
                    ' mustAddP_Tot forces it.
                    If rub.Valor_Activ190 <> 0 OrElse mustAddP_Tot Then
                        PClEco.p_act.Add(getActiv(CInt(TabelasService.GetAtividadeCorreta(AnoEconomico, "190")), rub.Valor_Activ190))                       'Vencimentos e Salários
                    End If

                    ' From 2025, 191 and 192 are merged into one line under the code returned for
                    ' "192". For example, 100 + 50 gives a single line of 150.
                    If AnoEconomico >= 2025 Then
                        If rub.Valor_Activ191 + rub.Valor_Activ192 <> 0 OrElse mustAddP_Tot Then
                            PClEco.p_act.Add(getActiv(CInt(TabelasService.GetAtividadeCorreta(AnoEconomico, "192")), rub.Valor_Activ191 + rub.Valor_Activ192))                       'Vencimentos ACD - 20241010
                        End If
                    Else

                        ' Before 2025, 191 and 192 use fixed codes with no year conversion.
                        If rub.Valor_Activ191 <> 0 OrElse mustAddP_Tot Then
                            PClEco.p_act.Add(getActiv(191, rub.Valor_Activ191))                                                                                                 'Gratificações
                        End If

                        If rub.Valor_Activ192 <> 0 OrElse mustAddP_Tot Then
                            PClEco.p_act.Add(getActiv(192, rub.Valor_Activ192))                                                                                                 'Vencimentos ACD
                        End If

                    End If

                    If rub.Valor_Activ197 <> 0 OrElse mustAddP_Tot Then
                        PClEco.p_act.Add(getActiv(CInt(TabelasService.GetAtividadeCorreta(AnoEconomico, "197")), rub.Valor_Activ197))                       'Ajudas de Custo
                    End If

                    If rub.Valor_Activ198 <> 0 OrElse mustAddP_Tot Then
                        PClEco.p_act.Add(getActiv(CInt(TabelasService.GetAtividadeCorreta(AnoEconomico, "198")), rub.Valor_Activ198))                       'Abono 196
                    End If

                    If rub.Valor_Activ199 <> 0 OrElse mustAddP_Tot Then
                        PClEco.p_act.Add(getActiv(CInt(TabelasService.GetAtividadeCorreta(AnoEconomico, "199")), rub.Valor_Activ199))                       'Outras Remunerações Acessórias
                    End If

                    If rub.Valor_Activ957 <> 0 OrElse mustAddP_Tot Then
                        PClEco.p_act.Add(getActiv(957, rub.Valor_Activ957))
                    End If

                    PFF.p_cl_eco.Add(PClEco)

                    ' Each rubric becomes its own PFf with a single PClEco. It goes to the first
                    ' request in ListaPReq with this number, so equal numbers from different
                    ' sources share the first one's p_ff.
                    ListaPReq.Where(Function(x) x.n_req = LdtoReqFundos.Numero_Requisicao.ToString).ElementAtOrDefault(0).p_ff.Add(PFF)

                Next

                ' Marks the request as exported with Mes rather than mesFF and the type "P". It
                ' runs even when the request had no rubric lines left after filtering.
                ReqsFundosService.SetRequisicaoExportadaIGEFE(LdtoReqFundos.PK_RequisicaoFundos, Mes, "EXPORTACAO IGEFE", "P")

            Next

        Next

        ' Order follows the source list, then the prefixes 0, 2, 3, 4.
        Return ListaPReq

    End Function

#End Region


End Class
End Namespace
