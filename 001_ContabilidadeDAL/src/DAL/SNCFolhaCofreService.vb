' Turns a requisition's revenue guides into double-entry postings for a safe sheet, and appends
' every entry to the caller's pacote list instead of returning anything. Each guide's itemised
' lines are loaded and lines with a zero amount are dropped. The remaining lines are split by
' whether their economic classification matches a recurring rubric for the requisition's economic
' year. Non-recurring lines are handed, one guide at a time, to
' ParaEntradaRequisicaoMaterial_GuiasReceita_2019. Recurring lines are posted here: each line gets
' a cofre debit against a budget credit and a 0715 debit against a 07913 credit, and each guide
' with a prior-year value gets two more debit/credit pairs typed GastoProcessamento.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALContab
Imports System.Web
Imports ContabilidadeDAL.MapeadorPOC_PLMO

Namespace DAL
Partial Public Class SNCFolhaCofreService

    ''' <summary>
    ''' The requisition supplies the school, economic year and funding source used for lookups,
    ''' while the posting year always comes from dataLancamento. usaContaTesouro and lContas751 are
    ''' only forwarded to the 2019 routine for non-recurring lines. lContas205 maps classification
    ''' suffixes (Item2) to budget account codes (Item1) for the recurring lines.
    ''' </summary>
    Public Sub ParaEntradaRequisicaoMaterial_GuiasNotaReceita_2024(idFolhaCofre As Integer, idRequisicao As Integer, lGuias As List(Of DTOGuiaReceita), dataLancamento As Date, usaContaTesouro As Boolean, pacote As List(Of DTOLancamentoContaPOC), lContas205 As List(Of Tuple(Of String, String, String)), lContas751 As List(Of Tuple(Of String, String, String, String)))
        Dim gServ As New GuiasService
        Dim utilsService As New UtilsSNCService

        Dim org As OrigemLancamento = OrigemLancamento.FCREQMATE
        Dim requisicao As New M_RequisicaoFundos(idRequisicao)

        'Gerar cruzamentos
        Dim anoLancamento = dataLancamento.Year
        ' The rubric list is keyed by the requisition's economic year, not by the posting year, so
        ' a guide posted in a later year is still classified against its requisition's rubrics.
        Dim rubricasRecorrentes = New AnoEconomicoConfService2().GetListaRubricasReceita2019(requisicao.AnoEconomico)

        ' Each tuple pairs a guide with only the lines of it that fell into that group, so one
        ' guide can appear in both lists.
        Dim guiasRecorrentes As New List(Of Tuple(Of DTOGuiaReceita, List(Of DTOGuiasDescriminadas)))
        Dim guiasNaoRecorrentes As New List(Of Tuple(Of DTOGuiaReceita, List(Of DTOGuiasDescriminadas)))

        For Each guia In lGuias
            'Isolar as verbas de cada guia de receita
            'Isolar recorrentes de não recorrentes
            Dim lVerbasGuiasRecorrentes As New List(Of DTOGuiasDescriminadas)
            Dim lVerbasGuiasNaoRecorrentes As New List(Of DTOGuiasDescriminadas)


            Dim lGuiasDescriminadas = gServ.GetListaGuiaReceitaDescriminada(guia._PKGuia, requisicao.AnoEconomico, requisicao.FK_Escola, guia._FF, dataLancamento)
            ' Zero-valued lines are removed before classification, so they neither produce
            ' postings nor make a guide count as having lines in a group.
            lGuiasDescriminadas = lGuiasDescriminadas.FindAll(Function(x) x.Valor <> 0)
            lGuiasDescriminadas.ForEach(Sub(x)
                                        End Sub)

            For Each verba In lGuiasDescriminadas
                ' Mid is 1-based, so this compares characters 20 to 27 of the classification with
                ' the rubric. A classification shorter than 20 characters yields an empty string
                ' and only matches an empty rubric.
                Dim existeNaListaRubricas = rubricasRecorrentes.Exists(Function(x) x.Rubrica = Mid(verba.ClassEc, 20, 8))
                If existeNaListaRubricas Then
                    lVerbasGuiasRecorrentes.Add(verba)
                Else
                    lVerbasGuiasNaoRecorrentes.Add(verba)
                End If
            Next

            ' A guide with no lines in a group is left out of that group, so it triggers no call
            ' or posting for it.
            If lVerbasGuiasRecorrentes.Count > 0 Then
                guiasRecorrentes.Add(Tuple.Create(guia, lVerbasGuiasRecorrentes))
            End If

            If lVerbasGuiasNaoRecorrentes.Count > 0 Then
                guiasNaoRecorrentes.Add(Tuple.Create(guia, lVerbasGuiasNaoRecorrentes))
            End If
        Next

        If guiasNaoRecorrentes.Count > 0 Then
            For Each gnr In guiasNaoRecorrentes
                ' Each non-recurring guide is posted separately, wrapped in a one-element list and
                ' restricted to its non-recurring lines through the last argument.
                ParaEntradaRequisicaoMaterial_GuiasReceita_2019(requisicao.FK_Escola, requisicao.AnoEconomico, idFolhaCofre, idRequisicao, {gnr.Item1}.ToList, dataLancamento, usaContaTesouro, pacote, lContas205, lContas751, gnr.Item2)
            Next
        End If

        ' Accounts are resolved inside this loop because they depend on each guide's FF and on its
        ' prior-year record.
        For Each gr In guiasRecorrentes
            Dim _gui = gr.Item1
            Dim _listVerbas = gr.Item2

            'Devemos buscar as contas orçamentais antes de lhe dar movimento
            '1 Buscar o valor de transferencia que é o normal
            'Dentro do For Each porque depende da FF
            Dim vgAA = gServ.GetDadosGuiaValoresReceitasAnos(0, _gui._PKGuia)
            ' The base revenue account depends on the posting year: 16.01.03.01.10 up to 2019,
            ' 16.01.03.01.13 in 2020 and 16.01.03.CS.00 from 2021 on.
            Dim conta_221 = "16.01.03.01.10"
            Dim contaRecebiFc = ""
            Dim contaOutras = ""
            Dim contaJurosHigien = ""
            Dim contaJuros = ""

            Select Case dataLancamento.Year
                Case = 2020
                    conta_221 = "16.01.03.01.13"
                Case >= 2021
                    conta_221 = "16.01.03.CS.00"
                Case Else
            End Select
            ' The four accounts are only resolved when a prior-year record exists with a non-zero
            ' amount. Otherwise they stay empty, and the budget suffix below falls back to the
            ' default built from the FF.
            If vgAA.Pk_ValoresReceitasAnos > 0 AndAlso vgAA.ValorAnoAnterior <> 0 Then
                contaRecebiFc = MapeadorPOC_Oficial.BuildContaPoc(dataLancamento.Year, MapeadorPOC_Oficial.GetContaPocOficial(dataLancamento.Year, 0, conta_221, requisicao.Fk_FonteFinanciamento, {"0152"}.ToList), _gui._FF)
                contaOutras = MapeadorPOC_Oficial.BuildContaPoc(dataLancamento.Year, MapeadorPOC_Oficial.GetContaPocOficial(dataLancamento.Year, 0, conta_221, requisicao.Fk_FonteFinanciamento, {"014"}.ToList), _gui._FF)
                contaJurosHigien = MapeadorPOC_Oficial.BuildContaPoc(dataLancamento.Year, MapeadorPOC_Oficial.GetContaPocOficial(dataLancamento.Year, 0, conta_221, requisicao.Fk_FonteFinanciamento, {"0171"}.ToList), _gui._FF)
                contaJuros = MapeadorPOC_Oficial.BuildContaPoc(dataLancamento.Year, MapeadorPOC_Oficial.GetContaPocOficial(dataLancamento.Year, 0, conta_221, requisicao.Fk_FonteFinanciamento, {"0153"}.ToList), _gui._FF)
            End If

            Dim contaOrçamental = ""

            If contaRecebiFc IsNot Nothing Then
                ' Only the segment after the first '#' is kept and re-prefixed with '#'. It
                ' becomes the suffix appended to every account that does not carry one of its own.
                Dim x = Split(contaRecebiFc, "#")
                If x.Count > 1 Then
                    contaOrçamental = "#" + x(1)

                    ' Suffixes ending in _017, _019, _095 or _096 are kept as they are; any other
                    ' suffix gets the measure returned by SetMedidaNaContaSNC for the year and FF.
                    If Not contaOrçamental.EndsWith("_017") AndAlso Not contaOrçamental.EndsWith("_019") AndAlso Not contaOrçamental.EndsWith("_095") AndAlso Not contaOrçamental.EndsWith("_096") Then
                        contaOrçamental = contaOrçamental & UtilsSNCService.SetMedidaNaContaSNC(dataLancamento.Year, _gui._FF)
                    End If

                End If
            End If
            ' Reached when contaRecebiFc is empty or has no '#'. For example, FF "X" gives
            ' "#X_000_00000" followed by the measure.
            If contaOrçamental = "" Then
                contaOrçamental = "#" + _gui._FF + "_000_00000" + UtilsSNCService.SetMedidaNaContaSNC(dataLancamento.Year, _gui._FF)
            End If

            For Each verba In _listVerbas

                Dim clss = verba.ClassEc
                Dim currVerba = verba

                Dim _ePessoal = clss.StartsWith("11")
                Dim _ff = _gui._FF
                Dim objecto = org.NomeLongo + " - " + clss

                Dim codigoOrcamental = ""

                ' From 2020 on the five accounts are rewritten for each line. For personnel lines
                ' (classification starting with "11"), the 01.13 code and the CS code become
                ' 16.01.03.CT.00; for other lines, the 01.13 code and the CT code become
                ' 16.01.03.CS.00. The variables live outside this loop, so each rewrite carries
                ' into later lines and into the prior-year postings after the loop, which use the
                ' form left by the last line.
                Dim contacofre = ""
                'Não precisa gerar contrapartida usando 0713... usar apenas 0715
                If dataLancamento.Year >= 2020 Then
                    Dim conta_231 = If(_ePessoal, "16.01.03.CT.00", "16.01.03.CS.00")
                    If _ePessoal Then
                        'Alterar as contas de receita para CT #
                        If Not contaRecebiFc Is Nothing AndAlso contaRecebiFc <> "" Then
                            contaRecebiFc = Replace(contaRecebiFc, "16.01.03.01.13", conta_231, 1).Replace("16.01.03.CS.00", conta_231)
                        End If
                        If Not contaOutras Is Nothing AndAlso contaOutras <> "" Then
                            contaOutras = Replace(contaOutras, "16.01.03.01.13", conta_231, 1).Replace("16.01.03.CS.00", conta_231)
                        End If
                        If Not contaJurosHigien Is Nothing AndAlso contaJurosHigien <> "" Then
                            contaJurosHigien = Replace(contaJurosHigien, "16.01.03.01.13", conta_231, 1).Replace("16.01.03.CS.00", conta_231)
                        End If
                        If Not contaJuros Is Nothing AndAlso contaJuros <> "" Then
                            contaJuros = Replace(contaJuros, "16.01.03.01.13", conta_231, 1).Replace("16.01.03.CS.00", conta_231)
                        End If
                        If Not contaOrçamental Is Nothing AndAlso contaOrçamental <> "" Then
                            contaOrçamental = Replace(contaOrçamental, "16.01.03.01.13", conta_231, 1).Replace("16.01.03.CS.00", conta_231)
                        End If
                    Else
                        If Not contaRecebiFc Is Nothing AndAlso contaRecebiFc <> "" Then
                            contaRecebiFc = Replace(contaRecebiFc, "16.01.03.01.13", conta_231, 1).Replace("16.01.03.CT.00", conta_231)
                        End If
                        If Not contaOutras Is Nothing AndAlso contaOutras <> "" Then
                            contaOutras = Replace(contaOutras, "16.01.03.01.13", conta_231, 1).Replace("16.01.03.CT.00", conta_231)
                        End If
                        If Not contaJurosHigien Is Nothing AndAlso contaJurosHigien <> "" Then
                            contaJurosHigien = Replace(contaJurosHigien, "16.01.03.01.13", conta_231, 1).Replace("16.01.03.CT.00", conta_231)
                        End If
                        If Not contaJuros Is Nothing AndAlso contaJuros <> "" Then
                            contaJuros = Replace(contaJuros, "16.01.03.01.13", conta_231, 1).Replace("16.01.03.CT.00", conta_231)
                        End If
                        If Not contaOrçamental Is Nothing AndAlso contaOrçamental <> "" Then
                            contaOrçamental = Replace(contaOrçamental, "16.01.03.01.13", conta_231, 1).Replace("16.01.03.CT.00", conta_231)
                        End If
                    End If

                End If

                ' The first lContas205 entry whose Item2 ends the classification gives the budget
                ' credit code. With no match, the credit goes to the suffix alone.
                Dim conta = lContas205.FirstOrDefault(Function(x) currVerba.ClassEc.EndsWith(x.Item2))
                If (conta IsNot Nothing) Then
                    codigoOrcamental = conta.Item1
                End If

                'Debito Cofre
                contacofre = New FolhaCofreServiceNew().GetContaConfigFolhaCofre(1, dataLancamento.Year, 10, "12211", _ff)

                ' The cofre account starts from configuration entry 10 for the FF. FF 513017 with
                ' classification 07.01.05.00.00 takes 12116 outright. Otherwise, FF_243 in its
                ' plain or 019 form switches to entry 20, and an FF accepted by CheckFFAseParaSNC
                ' switches to entry 30, overriding entry 20 when both apply.
                If _ff = "513017" AndAlso verba.ClassEc = "07.01.05.00.00" Then
                    contacofre = "12116"
                Else
                    If {FFService.GetFF_243(anoLancamento, ""), FFService.GetFF_243(anoLancamento, "019")}.Contains(_ff) Then
                        contacofre = New FolhaCofreServiceNew().GetContaConfigFolhaCofre(1, dataLancamento.Year, 20, "12214", _ff)
                    End If
                    If utilsService.CheckFFAseParaSNC(_ff, anoLancamento) Then
                        contacofre = New FolhaCofreServiceNew().GetContaConfigFolhaCofre(1, dataLancamento.Year, 30, "12213", _ff)
                    End If
                End If

                ' An account that already contains '#' is used as it is; otherwise the budget
                ' suffix is appended. Debit and credit carry the same amount, so the pair
                ' balances.
                pacote.Add(MapeadorLancamentosPoc.LancarDebito(0, idFolhaCofre, idRequisicao, 0, org,
                                                               contacofre + If(contacofre.Contains("#"), "", contaOrçamental),
                                                           verba.Valor, dataLancamento, objecto, TipoLancamentoNota.Normal))

                pacote.Add(MapeadorLancamentosPoc.LancarCredito(0, idFolhaCofre, idRequisicao, 0, org,
                                                               codigoOrcamental + If(codigoOrcamental.Contains("#"), "", contaOrçamental),
                                                                verba.Valor, dataLancamento, objecto, TipoLancamentoNota.Normal))

                Dim _ff0715 = ""
                Dim ff_ = _ff
                ' Up to 2020 only the first three characters of the FF are matched, so
                ' ff_.EndsWith("019") is false there and only the plain FF variants can match.
                If dataLancamento.Year <= 2020 Then
                    ff_ = Left(_ff, 3)
                End If

                'Era usado a FF do lancamento e não da verba

                Dim ff_17 = FFService.GetFF_462(dataLancamento.Year, "017")
                Dim ff_19 = FFService.GetFF_462(dataLancamento.Year, "019")
                ' Each known FF, in its 019 variant when ff_ ends in 019, maps to 0715 followed by
                ' the first three characters of its plain form. FF_462 in both its 017 and 019
                ' forms maps to the 017 prefix. The first matching Case wins.
                Select Case ff_
                    Case FFService.GetFF_119(dataLancamento.Year, If(ff_.EndsWith("019"), "019", ""))
                        _ff0715 = "0715" + Left(FFService.GetFF_119(dataLancamento.Year, ""), 3)
                    Case FFService.GetFF_123(dataLancamento.Year, If(ff_.EndsWith("019"), "019", ""))
                        _ff0715 = "0715" + Left(FFService.GetFF_123(dataLancamento.Year, ""), 3)
                    Case FFService.GetFF_129(dataLancamento.Year, If(ff_.EndsWith("019"), "019", ""))
                        _ff0715 = "0715" + Left(FFService.GetFF_129(dataLancamento.Year, ""), 3)
                    Case FFService.GetFF_243(dataLancamento.Year, If(ff_.EndsWith("019"), "019", ""))
                        _ff0715 = "0715" + Left(FFService.GetFF_243(dataLancamento.Year, ""), 3)
                    Case FFService.GetFF_282(dataLancamento.Year, If(ff_.EndsWith("019"), "019", ""))
                        _ff0715 = "0715" + Left(FFService.GetFF_282(dataLancamento.Year, ""), 3)
                    Case ff_17, ff_19
                        _ff0715 = "0715" + Left(ff_17, 3)
                End Select
                ' From 2021, an unmatched FF ending in 095, 096 or 102 uses its own first three
                ' characters; for example, "456096" gives "0715456". If _ff0715 stays empty, the
                ' debit goes to the budget suffix alone.
                If _ff0715 = "" AndAlso dataLancamento.Year >= 2021 AndAlso (_ff.EndsWith("095") OrElse _ff.EndsWith("096") OrElse _ff.EndsWith("102")) Then
                    _ff0715 = "0715" + Left(_ff, 3)
                End If

                ' 07913 has no '#', so the budget suffix is always appended to this credit.
                Dim _ff0792 = "07913"

                pacote.Add(MapeadorLancamentosPoc.LancarDebito(0, idFolhaCofre, idRequisicao, 0, org,
                                                                          _ff0715 + If(_ff0715.Contains("#"), "", contaOrçamental),
                                                                          verba.Valor, dataLancamento, objecto, TipoLancamentoNota.Normal))

                pacote.Add(MapeadorLancamentosPoc.LancarCredito(0, idFolhaCofre, idRequisicao, 0, org,
                                                                         _ff0792 + If(_ff0792.Contains("#"), "", contaOrçamental),
                                                                          verba.Valor, dataLancamento, objecto, TipoLancamentoNota.Normal))
            Next

            ' This tests only the amount, not whether the record exists. With
            ' Pk_ValoresReceitasAnos at 0, the four accounts are still empty at this point.
            If vgAA.ValorAnoAnterior <> 0 Then
                'Contas antes de cruzamento de conta juntado a classificação
                Dim contaRecebiFC_2 = MapeadorPOC_Oficial.BuildContaPoc("0152.", contaRecebiFc, dataLancamento.Year, 5)
                ' Each call passes the code prefix with its dot, the account resolved above, and
                ' that prefix's length (5 for "0152.", 4 for "014.").
                Dim contaOutras_2 = MapeadorPOC_Oficial.BuildContaPoc("014.", contaOutras, dataLancamento.Year, 4)
                Dim contaJurosHigien_2 = MapeadorPOC_Oficial.BuildContaPoc("0171.", contaJurosHigien, dataLancamento.Year, 5)
                Dim contaJuros_2 = MapeadorPOC_Oficial.BuildContaPoc("0153.", contaJuros, dataLancamento.Year, 5)
                Dim key = org.NomeLongo
                ' The description is the origin's long name, extended with the third '_' field
                ' after the '#' when one exists. For example, "#A_B_C" gives the long name plus "
                ' - C"; otherwise it is just the long name.
                Dim itens = contaRecebiFC_2.Split("#"c)
                If itens.Length > 1 Then
                    Dim lnh = itens(1).Split("_"c)
                    If lnh.Length > 2 Then key = key + " - " + lnh(2)
                End If
                'Carregar Transferencia
                pacote.Add(MapeadorLancamentosPoc.LancarDebito(0, idFolhaCofre, idRequisicao, 0, org, contaRecebiFC_2, vgAA.ValorAnoAnterior, dataLancamento, key, TipoLancamentoNota.GastoProcessamento))
                ' Two balanced pairs of the prior-year amount are posted: a 0152 debit against a
                ' 014 credit, then a 0171 debit against a 0153 credit, all typed
                ' GastoProcessamento.
                pacote.Add(MapeadorLancamentosPoc.LancarCredito(0, idFolhaCofre, idRequisicao, 0, org, contaOutras_2, vgAA.ValorAnoAnterior, dataLancamento, key, TipoLancamentoNota.GastoProcessamento))

                'Recebimento de Juros e Multas
                pacote.Add(MapeadorLancamentosPoc.LancarDebito(0, idFolhaCofre, idRequisicao, 0, org, contaJurosHigien_2, vgAA.ValorAnoAnterior, dataLancamento, key, TipoLancamentoNota.GastoProcessamento))
                pacote.Add(MapeadorLancamentosPoc.LancarCredito(0, idFolhaCofre, idRequisicao, 0, org, contaJuros_2, vgAA.ValorAnoAnterior, dataLancamento, key, TipoLancamentoNota.GastoProcessamento))
            End If

        Next

    End Sub

End Class
End Namespace
