' Builds the fund-request export payload for a school, year and month. ExReqFundos fills the
' shared header and joins personnel requests from ExReqFundosPessoal with material requests from
' ExReqFundosMaterial, while ExReqFundos_Detalhes builds the separate personnel detail payload.
' The material path fetches one stored request per derived period code and filters and sorts its
' rubric lines. It then groups them by rubric, alinea, sub-alinea and funding source, and emits
' funding-source, economic-classification and activity-amount nodes whose codes depend on the
' economic year. Each material request that reaches the end of its loop pass is marked as exported
' while the list is built, so calling the export changes stored data.
Imports System.Data
Imports System.Data.SqlClient
Imports ContabilidadeDAL.EXP_POCE
Imports ContabilidadeDAL.DTOs

Imports MilaLia.Core.Extensions
Imports RestSharp
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALAuxiliar
Imports InovarDal.Models

Namespace DAL
Partial Public Class ExpRequisicaoFundos

#Region "Requisições de Fundos"

    Public Function ExReqFundos(IdEscola As Integer, dataExportacao As Date, AnoEconomico As Integer, Mes As Integer, NomeVersao As String, _
                                CodUnidadeOrganica As String, Material As Boolean, Pessoal As Boolean, LdtoDadosExpReqFPesssoal As dtoVencExpReqFundosPessoal, Optional cnnPessoal As String = "", Optional cnnContab As String = "") As JS_ReqFundos

        ' Header fields come straight from the arguments; only the export date is reformatted, as
        ' zero-padded day-month-year text.
        Dim r As New JS_ReqFundos
        r.dt_ext = dataExportacao.To_ddmmyyyy_ZeroPadded()
        r.ano = AnoEconomico
        r.periodo = Mes
        r.sw_ver = NomeVersao
        r.uo = CodUnidadeOrganica
        Dim lista As New List(Of JS_ReqFundos.PReq)

        ' Personnel entries always come before material entries in p_req; with both flags False
        ' the empty list is still assigned. The connection strings go only to the personnel path.
        If Pessoal Then lista.AddRange(ExReqFundosPessoal(IdEscola, AnoEconomico, Mes, LdtoDadosExpReqFPesssoal, cnnPessoal, cnnContab))
        If Material Then lista.AddRange(ExReqFundosMaterial(IdEscola, AnoEconomico, Mes))

        r.p_req = lista

        Return r
    End Function

    Public Function ExReqFundos_Detalhes(IdEscola As Integer,
                                         NIFEscola As String,
                                         dataExportacao As Date,
                                         AnoEconomico As Integer,
                                         AnoLetivo As String,
                                         Mes As Integer,
                                         NomeVersao As String,
                                         CodUnidadeOrganica As String,
                                         cnnPessoal As String,
                                         LdtoDadosExpReqFPesssoal As dtoVencExpReqFundosPessoal) As JS_DetalheReqFundosPessoal

        Dim r As New JS_DetalheReqFundosPessoal

        r.dt_ext = dataExportacao.To_ddmmyyyy_ZeroPadded()
        r.sw_ver = NomeVersao
        r.uo = CodUnidadeOrganica
        r.ano = AnoEconomico
        ' Only the first four characters of AnoLetivo are read, so it must start with a four-digit
        ' year: "2023/24" gives "2023-2024". The + binds tighter than &, so the year is
        ' incremented before concatenation.
        r.ano_le = Left(AnoLetivo, 4) & "-" & CInt(Left(AnoLetivo, 4)) + 1
        ' NIFEscola must be numeric text, since CInt raises on anything else.
        r.nif_uo = CInt(NIFEscola)
        r.mes = Mes

        Dim lista As List(Of JS_DetalheReqFundosPessoal.DReqPReq) = ExReqFundosPessoalDetalhes(IdEscola, AnoEconomico, Mes, cnnPessoal, LdtoDadosExpReqFPesssoal)

        r.p_req = lista

        Return r
    End Function

    Private Function ExReqFundosMaterial(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, Mes As Integer) As List(Of JS_ReqFundos.PReq)


        '' Resultado
        Dim reqFService As New RequisicaoFundosService
        Dim ldtoLista As New List(Of JS_ReqFundos.PReq)

        ' The 17 period codes are built by text concatenation and converted back to Integer: for
        ' Mes = 3 they are 3, 23, 33 … 173, and for Mes = 11 they are 11, 211, 311 … 1711. Each
        ' code is queried separately below.
        Dim lMeses As New List(Of Integer)
        lMeses.Add(Mes)
        lMeses.Add(2 & Mes)
        lMeses.Add(3 & Mes)
        lMeses.Add(4 & Mes)
        lMeses.Add(5 & Mes)
        lMeses.Add(6 & Mes)
        lMeses.Add(7 & Mes)
        lMeses.Add(8 & Mes)
        lMeses.Add(9 & Mes)
        lMeses.Add(10 & Mes)
        lMeses.Add(11 & Mes)
        lMeses.Add(12 & Mes)
        lMeses.Add(13 & Mes)
        lMeses.Add(14 & Mes)
        lMeses.Add(15 & Mes)
        lMeses.Add(16 & Mes)
        lMeses.Add(17 & Mes)

        For m As Integer = 0 To lMeses.Count - 1

            ' Requests whose PK_RequisicaoFundos is 0, that are reversals, or that are flagged not
            ' to export are skipped before any output is built, and they are not marked as
            ' exported at the end of the loop.
            Dim pmz = reqFService.GetRequisicaoFundos(IdEscola, AnoEconomico, lMeses(m), 0, Nothing)

            If pmz.PK_RequisicaoFundos = 0 Then Continue For
            If pmz._Estorno Then Continue For
            If pmz._NaoExportarRequisicao Then Continue For

            ' Rubric lines for this request number are fetched once here; further down, a matching
            ' one's value is added to each activity amount.
            Dim DtoEscFFinanciamentoLista = reqFService.GetRequisicaoFundosEstornada(pmz.Numero_Requisicao, AnoEconomico, IdEscola)

            ' Loaded only for its creation date, which becomes dt_req.
            Dim DSReqFundosMes As New M_RequisicaoFundos(pmz.PK_RequisicaoFundos)

            ''Configurar lista de retorno. Uma requisição de fundos por cada mes
            ''
            Dim ReqFundos As New JS_ReqFundos.PReq

            ReqFundos.n_req = pmz.Numero_Requisicao.ToString
            ReqFundos.dt_req = DSReqFundosMes.CreatedOn.To_ddmmyyyy_ZeroPadded()
            ReqFundos.tipo = "F" ''  F- Fundos Próprios, C-Fundos Comparticipados, A-Admnistração Financeira, P-Pessoal
            ReqFundos.guias = GetGuiasDaRequisicao(pmz.PK_RequisicaoFundos, AnoEconomico)

            ReqFundos.obs = pmz.Observacoes_Requisicao
            ' Material requests always carry an empty p_ff, filled later, and an empty personnel
            ' block.
            ReqFundos.p_ff = New List(Of JS_ReqFundos.PFf)

            ReqFundos.pessoal = New JS_ReqFundos.Pessoal
            ReqFundos.pessoal.p_tp = New List(Of JS_ReqFundos.PTp)

            ' With a zero total, zero-value lines are kept, sorted by Nome_FF, when the period
            ' code is above 12, when _RequisicaoExportadaIGEFENoMes is positive, or from 2024 on.
            ' Otherwise only positive lines survive. Example: code 5, year 2023, marker 0 and all
            ' lines at zero leaves an empty list, so the Count check below skips the request. A
            ' nonzero total always drops zero and negative lines.
            If pmz.Requisicao_Rubricas.Sum(Function(x) x.Valor_Rubrica) = 0 Then
                If Not (lMeses(m) <= 12 AndAlso pmz._RequisicaoExportadaIGEFENoMes <= 0) OrElse AnoEconomico >= 2024 Then
                    pmz.Requisicao_Rubricas = pmz.Requisicao_Rubricas.OrderBy(Function(x) x.Nome_FF).ToList()
                Else
                    pmz.Requisicao_Rubricas = pmz.Requisicao_Rubricas.FindAll(Function(x) x.Valor_Rubrica > 0).OrderBy(Function(x) x.Nome_FF).ToList()
                End If
            Else
                pmz.Requisicao_Rubricas = pmz.Requisicao_Rubricas.FindAll(Function(x) x.Valor_Rubrica > 0).OrderBy(Function(x) x.Nome_FF).ToList()
            End If

            '' Cabeçalho com dados dos primeiro registo da requisição( Rúbrica default, FF default)
            If pmz.Requisicao_Rubricas.Count = 0 Then Continue For

            ' From 2022 the stored document is attached only when its name is not blank; otherwise
            ' doc stays unset.
            If AnoEconomico >= 2022 Then

                Dim pReq As DTORequisicaoFundos.DTODocumentoReqFundos = reqFService.GetDocumentoRequisicaoFundos(pmz.PK_RequisicaoFundos)
                If pReq IsNot Nothing AndAlso Trim(pReq._NomeDocumento) <> "" Then
                    Dim pdf As New JS_ReqFundos.Doc
                    pdf.base64_req = pReq._DocumentoB64
                    pdf.filename_req = pReq._NomeDocumento
                    pdf.mimetype_req = pReq._TipoDocumento

                    ReqFundos.doc = pdf
                End If

            End If

            ' The request is added before its funding sources are filled; later steps append to
            ' this same object.
            ldtoLista.Add(ReqFundos)

            ' Holds the rubric+alinea+sub-alinea+FF keys already emitted, so each combination
            ' produces one PFf node even when several lines share it.
            Dim lFFClEco As New Dictionary(Of String, String)

            For Each linha In pmz.Requisicao_Rubricas

                Dim vlRubrica As String = linha.Nome_Rubrica
                Dim vlAlinea As String = linha.Alinea_Rubrica
                Dim vlSubAlinea As String = linha.Sub_Alinea
                Dim vlFF As String = linha.Nome_FF

                ' These defaults hold before 2018. The FF-list match and the year rules below
                ' overwrite them in order, so the last matching rule wins.
                Dim tpNum As String = "013"
                Dim svv As String = "017"
                Dim pct As String = "213"

                '2018
                If AnoEconomico >= 2018 Then tpNum = "011"

                ' For these funding sources svv becomes "019" and pct "2015". The tpNum set here
                ' survives only for years before 2018, because later years already use "011" and
                ' tpNum is reassigned from 2021.
                If {FFService.GetFF_119(AnoEconomico), FFService.GetFF_123(AnoEconomico, "019"), FFService.GetFF_129(AnoEconomico, "019"), "242019", FFService.GetFF_243(AnoEconomico, "019"), FFService.GetFF_121(AnoEconomico, "019"), FFService.GetFF_288(AnoEconomico, "019"), FFService.GetFF_113(AnoEconomico)}.Contains(vlFF) Then
                    tpNum = "011"
                    svv = "019"
                    pct = "2015"
                End If


                '2021
                If AnoEconomico >= 2021 Then tpNum = "014"
                ' tpNum by year: 2018–2020 "011", 2021 "014", 2022 "014" for Mes 1–6 and "012"
                ' from Mes 7, 2023–2024 "012", 2025 on "09". Mes is the argument, not the derived
                ' period code; for example, year 2022 with Mes 8 gives "012".
                If AnoEconomico = 2022 Then
                    If Mes < 7 Then tpNum = "014" Else tpNum = "012"
                End If
                If AnoEconomico > 2022 AndAlso AnoEconomico <= 2024 Then tpNum = "012" Else If AnoEconomico >= 2025 Then tpNum = "09"

                '2022
                If vlFF.EndsWith("095") Then
                    svv = "095"
                ElseIf vlFF.EndsWith("096") Then
                    svv = "096"
                ElseIf vlFF.EndsWith("102") Then
                    svv = "102"
                ElseIf vlFF.EndsWith("019") Then
                    svv = "019"
                    pct = "2015"
                End If

                Dim keyFFClEco As String = vlRubrica & vlAlinea & vlSubAlinea & "#" & vlFF

                If Not lFFClEco.ContainsKey(keyFFClEco) Then

                    ' só exportar ff e classificação económica se ante nao estiverem exportadas

                    Dim vFF As New JS_ReqFundos.PFf

                    ' From 2023 the first three characters of Nome_FF are used directly, with "0"
                    ' when empty. Earlier years convert numeric FF names through FFService and use
                    ' "0" for non-numeric ones.
                    If AnoEconomico >= 2023 Then
                        ' 2023 - Passam as FF a ser as novas FF de dez caracteres com 3 digitos para nivel de fundo
                        vFF.ff = Left(linha.Nome_FF, 3)
                        If String.IsNullOrEmpty(vFF.ff) Then vFF.ff = "0"
                    Else
                        vFF.ff = If(IsNumeric(linha.Nome_FF), Left(FFService.GetConversaoFFParaExp(linha.Nome_FF, AnoEconomico), 3), "0")
                    End If

                    vFF.p_cl_eco = New List(Of JS_ReqFundos.PClEco)

                    ' All lines sharing this key are gathered. vClEco is created once, so each
                    ' pass of the loop below replaces eco and p_act. The single entry added
                    ' therefore holds the classification of the last matching line and one
                    ' activity amount per matching line.
                    Dim ldtoRubricasParaEsteFF = pmz.Requisicao_Rubricas.FindAll(Function(x) x.Nome_Rubrica = vlRubrica AndAlso x.Alinea_Rubrica = vlAlinea AndAlso x.Sub_Alinea = vlSubAlinea AndAlso x.Nome_FF = vlFF)
                    Dim vClEco As New JS_ReqFundos.PClEco

                    For Each item In ldtoRubricasParaEsteFF

                        Dim ClassificacaoRubEliminada = False

                        vClEco.eco = New JS_ReqFundos.Eco(tpNum, svv, pct, "R", New JS_ReqFundos.ClEco)
                        ' Dots are stripped and the result is cut to six characters: "06.02.03"
                        ' becomes "060203".
                        vClEco.eco.cl_eco.rub = Left(item.Nome_Rubrica.Replace(".", ""), 6)
                        vClEco.eco.cl_eco.ali = item.Alinea_Rubrica
                        vClEco.eco.cl_eco.sali = item.Sub_Alinea

                        ' Before 2023, rubrics 06.02.03 and 11.02.00 are remapped. Sub-alinea "D0"
                        ' yields alinea "D0" with sub-alinea "00"; any other yields alinea "C0"
                        ' and keeps the line's sub-alinea. Other rubrics take alinea and
                        ' sub-alinea from TabelasService when FK_Rubrica is positive.
                        If AnoEconomico < 2023 Then
                            If item.Nome_Rubrica = "06.02.03" Then
                                ClassificacaoRubEliminada = True

                                Select Case item.Sub_Alinea
                                    Case "D0"
                                        vClEco.eco.cl_eco.ali = "D0"
                                        vClEco.eco.cl_eco.sali = "00"
                                    Case Else
                                        vClEco.eco.cl_eco.ali = "C0"
                                End Select
                            ElseIf item.Nome_Rubrica = "11.02.00" Then
                                ClassificacaoRubEliminada = True

                                Select Case item.Sub_Alinea
                                    Case "00"
                                        vClEco.eco.cl_eco.ali = "C0"
                                    Case "D0"
                                        vClEco.eco.cl_eco.ali = "D0"
                                        vClEco.eco.cl_eco.sali = "00"
                                    Case Else
                                        vClEco.eco.cl_eco.ali = "C0"
                                End Select
                            Else

                                If item.FK_Rubrica > 0 Then
                                    Dim dRubricaContabilidade = New TabelasService().GetDadosRubricaContabilidade(item.FK_Rubrica)
                                    vClEco.eco.cl_eco.ali = dRubricaContabilidade._Alinea
                                    vClEco.eco.cl_eco.sali = dRubricaContabilidade._SubAlinea
                                End If

                            End If

                            ' From 2017 the two remapped rubrics are overwritten again from
                            ' TabelasService when FK_Rubrica is above 7. The fixed mapping above
                            ' therefore remains only for earlier years or for FK_Rubrica up to 7.
                            If AnoEconomico >= 2017 Then

                                If ClassificacaoRubEliminada AndAlso item.FK_Rubrica > 7 Then

                                    Dim dRubricaContabilidade = New TabelasService().GetDadosRubricaContabilidade(item.FK_Rubrica)
                                    vClEco.eco.cl_eco.ali = dRubricaContabilidade._Alinea
                                    vClEco.eco.cl_eco.sali = dRubricaContabilidade._SubAlinea

                                End If

                            End If
                        End If

                        vClEco.p_act = New List(Of JS_ReqFundos.PAct)

                        Dim actNome = item.Nome_Atividade

                        For Each linhaAtv In ldtoRubricasParaEsteFF

                            ' The line amount grows by the value of the matching fetched line,
                            ' matched on rubric and FF plus classification when FkClassificacao is
                            ' positive, otherwise plus activity. Example: 150.00 with a 30.00
                            ' match gives mnt 180.00; with no match it stays 150.00.
                            Dim nrReq As Double = linhaAtv.Valor_Rubrica

                            If DtoEscFFinanciamentoLista.Count > 0 Then

                                Dim IdRubrica = linhaAtv.FK_Rubrica
                                Dim IdFFinanciamento = linhaAtv.FK_FonteFinanciamento
                                Dim IdActividade = linhaAtv.FK_Atividade
                                Dim IdClassificacao = linhaAtv.FkClassificacao

                                Dim DtoEscFFinanciamento As DTORequisicaoFundosRubrica = Nothing

                                If IdClassificacao > 0 Then
                                    DtoEscFFinanciamento = DtoEscFFinanciamentoLista.FirstOrDefault(Function(x) x.FK_Rubrica = IdRubrica AndAlso x.FK_FonteFinanciamento = IdFFinanciamento AndAlso x.FkClassificacao = IdClassificacao)
                                Else
                                    DtoEscFFinanciamento = DtoEscFFinanciamentoLista.FirstOrDefault(Function(x) x.FK_Rubrica = IdRubrica AndAlso x.FK_FonteFinanciamento = IdFFinanciamento AndAlso x.FK_Atividade = IdActividade)
                                End If

                                If DtoEscFFinanciamento IsNot Nothing Then nrReq += DtoEscFFinanciamento.Valor_Rubrica
                            End If


                            Dim vAct As New JS_ReqFundos.PAct

                            ' Non-numeric activity names are exported as activity 0.
                            vAct.act = If(IsNumeric(linhaAtv.Nome_Atividade), CInt(linhaAtv.Nome_Atividade), 0)
                            vAct.mnt = UtilService.Arredonda(nrReq, 2)

                            vClEco.p_act.Add(vAct)

                        Next

                    Next

                    vFF.p_cl_eco.Add(vClEco)


                    ' This finds the same ReqFundos object by reference, so the PFf is appended to
                    ' the request added above.
                    ldtoLista.Where(Function(r) r Is ReqFundos).ElementAtOrDefault(0).p_ff.Add(vFF)

                    ' Recording the key makes later lines with the same combination skip this
                    ' block.
                    lFFClEco.Add(keyFFClEco, keyFFClEco)

                End If


            Next

            ' Marking uses Mes rather than the derived period code. It happens while the list is
            ' still being built, for every request that reached this point, including those found
            ' under codes such as 23 or 173.
            reqFService.SetRequisicaoExportadaIGEFE(pmz.PK_RequisicaoFundos, Mes, "EXPORTACAO IGEFE", "M")

        Next

        ' Holds at most one entry per period code, in the order of lMeses.
        Return ldtoLista

    End Function

#End Region

End Class
End Namespace
