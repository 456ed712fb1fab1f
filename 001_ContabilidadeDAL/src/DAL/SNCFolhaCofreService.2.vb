' Appends the ledger entries for a requisition's guides to the caller's Pacote list, for posting
' dates before 2020; later dates go to the 2020 variant. For each guide it collects the itemised
' lines that still carry a balance. These come either from a previous-year complementary revenue
' guide or from a balance-transfer guide. It then resolves counterpart accounts from the supplied
' tuple lists, the folha-cofre configuration and the official POC mapper, and adds balanced
' debit/credit pairs for each line. Nothing is persisted here: entries are only added to Pacote,
' in order, and the caller owns that list.
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DAL.DistribuicoesDespesaService
Imports ContabilidadeDAL.DAL.SANSFService
Imports ContabilidadeDAL.DAL.UtilsSNCService
Imports ContabilidadeDAL.DAL.V2_ApuramentoContaCorrenteService
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALGA
Imports InovarDal
Imports InovarServices

Namespace DAL
Partial Public Class SNCFolhaCofreService

    ''' <summary>
    ''' Pacote is changed in place. LContas205 is matched on Item2 and LContas751 on Item3 against
    ''' the line's FF number. GuiasRAP is only forwarded to the 2020 variant.
    ''' </summary>
    Private Sub ParaEntradaRequisicaoMaterial_GuiasRepSaldos_2018(idFolhaCofre As Integer, idRequisicao As Integer, LGuias As List(Of DTORequisicaoFundosGuia), dataLancamento As DateTime, UsaContaTesouro As Boolean, Pacote As List(Of DTOLancamentoContaPOC), LContas205 As List(Of Tuple(Of String, String, String)), LContas751 As List(Of Tuple(Of String, String, String, String)), GuiasRAP As Boolean)
        ' Not (Year < 2020) means 2020 or later. A date in 2021, for example, is delegated and the
        ' method returns without adding anything here.
        If Not (dataLancamento.Year < 2020) Then
            Call ParaEntradaRequisicaoMaterial_GuiasRepSaldos_2020(idFolhaCofre, idRequisicao, LGuias, dataLancamento, UsaContaTesouro, Pacote, LContas205, LContas751, GuiasRAP)
            Return
        End If
        Dim GService As New GuiasService
        Dim USService As New UtilsSNCService
        ' The same origin is passed to every entry, and its NomeLongo starts every entry
        ' description.
        Dim origem = OrigemLancamento.FCREQMATE

        ' Loaded once per call; its AnoEconomico and FK_Escola scope both guide lookups below.
        Dim ReqFundos As New DALContab.M_RequisicaoFundos(idRequisicao)
        ' anoAberto always equals dataLancamento.Year, so the two are interchangeable in the
        ' lookups below.
        Dim anoAberto = dataLancamento.Year

        For Each guia In LGuias
            ' Reset for each guide; it stays "" unless the complementary branch runs for a 2019 or
            ' later date.
            Dim ContaTesouro As String = ""
            Dim LGuiasDesc As New List(Of DTOGuiaDescSaldos)
            Dim IsGuiaComp As Boolean = False
            ' The complementary branch needs all four conditions: a recorded previous year, that
            ' year earlier than the posting year, no balance-transfer guide, and a complementary
            ' revenue guide. Any other guide is read as a balance-transfer guide, even when
            ' FK_GuiaRepSaldos is 0.
            If (guia._GuiaAnosAnteriores_Ano <> 0) AndAlso (guia._GuiaAnosAnteriores_Ano < dataLancamento.Year) AndAlso (guia.FK_GuiaRepSaldos = 0) AndAlso (guia.FK_GuiaCompRec <> 0) Then
                Dim LGDesc = GService.GetListaGuiaDescriminada(guia.FK_GuiaCompRec, ReqFundos.AnoEconomico, ReqFundos.FK_Escola, guia.FK_FonteFinanciamento, dataLancamento, Nothing)
                For Each G In LGDesc
                    LGuiasDesc.Add(New DTOGuiaDescSaldos(G.PK_NGuiaDescriminiada, G.FK_ReceitaEstado, G.ClassEc, True, 0, "", guia.FK_FonteFinanciamento, guia.Nome_FF, 0, 0, G.Valor))
                Next
                IsGuiaComp = True
                ' The treasury suffix is read only from 2019 on. For a 2018 date ContaTesouro
                ' stays "" and the 0715/07913 pair below is skipped.
                If Not (dataLancamento.Year < 2019) Then
                    Dim guiaDados = New G_GuiaCompRec(guia.FK_GuiaCompRec)
                    Dim ff = New D_FonteFinanciamento(guiaDados.FK_FonteFinanciamento)
                    ContaTesouro = ff.Descricao
                    ' A Nothing description becomes "", so "0715" & ContaTesouro further down
                    ' always yields a string.
                    If ContaTesouro Is Nothing Then ContaTesouro = ""
                End If
            Else
                LGuiasDesc = GService.GetListaGuiaDescSaldos(guia.FK_GuiaRepSaldos, ReqFundos.FK_Escola, ReqFundos.AnoEconomico, guia.FK_FonteFinanciamento, False)
            End If

            ' Lines with a zero Saldo are skipped and produce no entries at all.
            For Each desc In LGuiasDesc.Where(Function(x) x.Saldo <> 0)
                ' Marks where this line's entries begin in Pacote, so the filter further down can
                ' isolate exactly them.
                Dim inicioLinha = Pacote.Count

                Dim Rubrica = desc.Rubrica

                Dim cc205 = ""
                '15.01.01.02.10 - Depositos
                cc205 = "15.01.01.02.10"
                ' isFr picks between the FR and RE codes in each Select branch. Any rubric
                ' beginning "11" counts as FR.
                Dim isFr = rubrica.StartsWith("11")
                Dim ff As String = desc.Num_FF

                Dim Descr As String = origem.NomeLongo & " - " & rubrica
                Dim CP205 As String = ""
                Dim CP2121 As String = ""
                Dim CPTesouro As String = ""

                'CP205
                Dim cp205Tuple = LContas205.FirstOrDefault(Function(x) x.Item2 = ff)
                If cp205Tuple IsNot Nothing Then
                    CP205 = cp205Tuple.Item1
                End If

                'Devolvido - 12211
                CP2121 = New FolhaCofreServiceNew().GetContaConfigFolhaCofre(1, dataLancamento.Year, 10, "12211", ff)
                '12214 -> NriFF = 121 or 121019
                If {FFService.GetFF_243(anoAberto, ""), FFService.GetFF_243(anoAberto, "019")}.Contains(ff) Then
                    CP2121 = New FolhaCofreServiceNew().GetContaConfigFolhaCofre(1, dataLancamento.Year, 20, "12214", ff)
                End If
                '12213 -> EMIS ASE
                If USService.CheckFFAseParaSNC(ff, anoAberto) Then
                    CP2121 = New FolhaCofreServiceNew().GetContaConfigFolhaCofre(1, dataLancamento.Year, 30, "12213", ff)
                End If

                'CPTEsouro
                Dim cpTesouroTuple = LContas751.FirstOrDefault(Function(x) x.Item3 = ff)
                ' With no match CPTesouro stays "", just like CP205.
                If cpTesouroTuple IsNot Nothing Then
                    CPTesouro = cpTesouroTuple.Item1
                End If

                Dim cpEstado1316 = ""
                Select Case ff
                    Case FFService.GetFF_111(dataLancamento.Year, ""), "153"
                        If isFr Then
                            cpEstado1316 = "13530" 'FR
                        Else
                            cpEstado1316 = "13531" 'RE
                        End If
                    Case FFService.GetFF_121(dataLancamento.Year, ""),
                        FFService.GetFF_113(dataLancamento.Year, ""),
                        FFService.GetFF_121(dataLancamento.Year, "019")
                        If isFr Then
                            cpEstado1316 = "13531" 'FR
                        Else
                            cpEstado1316 = "13532" 'RE
                        End If
                    Case FFService.GetFF_123(dataLancamento.Year, ""),
                        FFService.GetFF_123(dataLancamento.Year, "019")
                        If isFr Then
                            cpEstado1316 = "13532" 'FR
                        Else
                            cpEstado1316 = "13533" 'RE
                        End If
                    Case FFService.GetFF_129(dataLancamento.Year, ""),
                        FFService.GetFF_129(dataLancamento.Year, "019")
                        If isFr Then
                            cpEstado1316 = "13534" 'FR
                        Else
                            cpEstado1316 = "13535" 'RE
                        End If
                    Case FFService.GetFF_243(dataLancamento.Year, ""),
                        FFService.GetFF_243(dataLancamento.Year, "019")
                        If isFr Then
                            cpEstado1316 = "16.01.05.01.10" 'FR
                        Else
                            cpEstado1316 = "16.01.03.01.10" 'RE
                        End If
                    Case "280", "280019", FFService.GetFF_282(dataLancamento.Year, "")
                        If isFr Then
                            cpEstado1316 = "16.01.05.01.10" 'FR
                        Else
                            cpEstado1316 = "16.01.03.01.10" 'RE
                        End If
                    Case FFService.GetFF_288(dataLancamento.Year, ""),
                        FFService.GetFF_288(dataLancamento.Year, "019")
                        If isFr Then
                            cpEstado1316 = "16.01.05.01.10" 'FR
                        Else
                            cpEstado1316 = "16.01.03.01.10" 'RE
                        End If
                End Select

                ' The base account for the 0152/014/0171/0153 lookups depends only on whether the
                ' guide came from the complementary branch.
                Dim contaPOC_1316 As String = "16.01.03.01.10"
                If IsGuiaComp Then
                    contaPOC_1316 = "16.01.05.01.10"
                End If

                ' Normalises the FF code for the official-account lookup only. The 017 variant of
                ' 113 maps to plain 113, and any code ending in 095 or 096 keeps its first three
                ' characters, so "121095" becomes "121". The unchanged ff is still passed to
                ' BuildContaPoc.
                Dim getFF As String = ff
                If ff = FFService.GetFF_113(dataLancamento.Year, "017") Then
                    getFF = FFService.GetFF_113(dataLancamento.Year, "")
                ElseIf ff.EndsWith("095") OrElse ff.EndsWith("096") Then
                    getFF = Left(ff, 3)
                End If

                Dim cp1316Base = MapeadorPOC_Oficial.BuildContaPoc(dataLancamento.Year, MapeadorPOC_Oficial.GetContaPocOficial(dataLancamento.Year, 0, contaPOC_1316, getFF, New List(Of String) From {"0152"}), ff)
                If Not (dataLancamento.Year < 2020) Then
                    cp1316Base = Replace(cp1316Base, "16.01.05.01.10", "16.01.05.01.13")
                    cp1316Base = Replace(cp1316Base, "16.01.03.01.10", "16.01.03.01.13")
                End If

                'parte complementar, se a contaPOC tiver '#', vamos ter que somar a ela: 04-Despesa-Rub-Ano.. , para que a dos lados bata certo
                'corrigido 2020-06-23 ao colocar tb a medida
                'corrigido 2021-10-07 ao não colocar o que existir após a segunda cardinal (#)
                Dim contaPOCParteComplementar = ""

                ' Only the text between the first and a possible second '#' is kept. For example
                ' "X#121_000_00000#Y" gives "#121_000_00000".
                If cp1316Base IsNot Nothing Then
                    Dim PartsCp1316 = Split(cp1316Base, "#")
                    '#1
                    If PartsCp1316.Count > 1 Then
                        ' Suffixes ending in _017, _019, _095 or _096 are kept as split. Any other
                        ' suffix gets the FF's measure appended.
                        contaPOCParteComplementar = "#" & PartsCp1316(1)

                        'corrigido 2021-10-07
                        If Not contaPOCParteComplementar.EndsWith("_017") AndAlso
                            Not contaPOCParteComplementar.EndsWith("_019") AndAlso
                            Not contaPOCParteComplementar.EndsWith("_095") AndAlso
                            Not contaPOCParteComplementar.EndsWith("_096") Then
                            'corrigido 2020-06-23
                            contaPOCParteComplementar &= USService.SetMedidaNaContaSNC(dataLancamento.Year, guia.Nome_FF)
                        End If
                    End If
                End If
                ' Fallback when the base had no '#' or was Nothing. For example, ff "121" gives
                ' "#121_000_00000" followed by the measure.
                If contaPOCParteComplementar = "" Then '#000_00000
                    contaPOCParteComplementar = "#" & ff & "_000_00000" & USService.SetMedidaNaContaSNC(dataLancamento.Year, guia.Nome_FF)
                End If

                '11-Operacoes de tesouraria
                Pacote.Add(MapeadorLancamentosPoc.LancarDebito(0, idFolhaCofre, idRequisicao, Nothing, origem, CP205 & If(Not CP205.Contains("#"), contaPOCParteComplementar, ""), desc.Saldo, dataLancamento, Descr, -2))
                Pacote.Add(MapeadorLancamentosPoc.LancarCredito(0, idFolhaCofre, idRequisicao, Nothing, origem, CP205 & If(Not CP205.Contains("#"), contaPOCParteComplementar, ""), desc.Saldo, dataLancamento, Descr, -2))

                Pacote.Add(MapeadorLancamentosPoc.LancarDebito(0, idFolhaCofre, idRequisicao, Nothing, origem, CP2121 & If(Not CP2121.Contains("#"), contaPOCParteComplementar, ""), desc.Saldo, dataLancamento, Descr, -2))

                Pacote.Add(MapeadorLancamentosPoc.LancarCredito(0, idFolhaCofre, idRequisicao, Nothing, origem, CPTesouro & If(Not CPTesouro.Contains("#"), contaPOCParteComplementar, ""), desc.Saldo, dataLancamento, Descr, -2))


                ' The last argument equals the prefix length: 5 for "0152." and 0171/0153, 4 for
                ' "014.".
                Dim CP1316 = MapeadorPOC_Oficial.BuildContaPoc("0152.", cp1316Base, dataLancamento.Year, 5)

                ' Each of the 014, 0171 and 0153 bases repeats the line-152 lookup with only the
                ' code list changed.
                Dim cp014Base = MapeadorPOC_Oficial.BuildContaPoc(dataLancamento.Year, MapeadorPOC_Oficial.GetContaPocOficial(dataLancamento.Year, 0, contaPOC_1316, getFF, New List(Of String) From {"014"}), ff)
                Dim CP014 = MapeadorPOC_Oficial.BuildContaPoc("014.", cp014Base, dataLancamento.Year, 4)
                If Not (dataLancamento.Year < 2020) Then
                    CP014 = Replace(CP014, "16.01.05.01.10", "16.01.05.01.13")
                    CP014 = Replace(CP014, "16.01.03.01.10", "16.01.03.01.13")
                End If

                Dim cp0171Base = MapeadorPOC_Oficial.BuildContaPoc(dataLancamento.Year, MapeadorPOC_Oficial.GetContaPocOficial(dataLancamento.Year, 0, contaPOC_1316, getFF, New List(Of String) From {"0171"}), ff)
                Dim CP0171 = MapeadorPOC_Oficial.BuildContaPoc("0171.", cp0171Base, dataLancamento.Year, 5)
                If Not (dataLancamento.Year < 2020) Then
                    CP0171 = Replace(CP0171, "16.01.05.01.10", "16.01.05.01.13")
                    CP0171 = Replace(CP0171, "16.01.03.01.10", "16.01.03.01.13")
                End If

                Dim cp0153Base = MapeadorPOC_Oficial.BuildContaPoc(dataLancamento.Year, MapeadorPOC_Oficial.GetContaPocOficial(dataLancamento.Year, 0, contaPOC_1316, getFF, New List(Of String) From {"0153"}), ff)
                Dim CP0153 = MapeadorPOC_Oficial.BuildContaPoc("0153.", cp0153Base, dataLancamento.Year, 5)
                If Not (dataLancamento.Year < 2020) Then
                    CP0153 = Replace(CP0153, "16.01.05.01.10", "16.01.05.01.13")
                    CP0153 = Replace(CP0153, "16.01.03.01.10", "16.01.03.01.13")
                End If


                ' Two more balanced pairs for desc.Saldo: 0152 against 014, then 0171 against
                ' 0153.
                Pacote.Add(MapeadorLancamentosPoc.LancarDebito(0, idFolhaCofre, idRequisicao, Nothing, origem, CP1316, desc.Saldo, dataLancamento, Descr, -1))
                Pacote.Add(MapeadorLancamentosPoc.LancarCredito(0, idFolhaCofre, idRequisicao, Nothing, origem, CP014, desc.Saldo, dataLancamento, Descr, -1))

                Pacote.Add(MapeadorLancamentosPoc.LancarDebito(0, idFolhaCofre, idRequisicao, Nothing, origem, CP0171, desc.Saldo, dataLancamento, Descr, -1))
                Pacote.Add(MapeadorLancamentosPoc.LancarCredito(0, idFolhaCofre, idRequisicao, Nothing, origem, CP0153, desc.Saldo, dataLancamento, Descr, -1))


                ' Runs only for complementary guides posted in 2019 or later, so ContaTesouro has
                ' been read by this point.
                If IsGuiaComp AndAlso Not (dataLancamento.Year < 2019) Then
                    ' With an empty ContaTesouro this is just "0715".
                    Dim ccestado = "0715" & ContaTesouro
                    '12-Operacoes de tesouraria- e conta tesouro
                    Pacote.Add(MapeadorLancamentosPoc.LancarDebito(0, idFolhaCofre, idRequisicao, Nothing, origem, ccestado, desc.Saldo, dataLancamento, Descr, -1))
                    Pacote.Add(MapeadorLancamentosPoc.LancarCredito(0, idFolhaCofre, idRequisicao, Nothing, origem, "07913", desc.Saldo, dataLancamento, Descr, -1))

                    ' The filter works only on the entries added for this line. Every such entry
                    ' whose account starts with "7" is dropped, as is every such debit on an
                    ' account starting with "2". It runs after the adds above, so those are
                    ' filtered too.
                    Dim entradasLinha = Pacote.GetRange(inicioLinha, Pacote.Count - inicioLinha)
                    Pacote.RemoveRange(inicioLinha, entradasLinha.Count)
                    Pacote.AddRange(entradasLinha.Where(Function(x) Not (x._ContaPOC.StartsWith("7") OrElse (x._ContaPOC.StartsWith("2") AndAlso x._ValorDebito > 0))))
                End If

                ' This extra pair is added after the filter above, so it is never filtered. The
                ' Case values use anoAberto, which matches the dataLancamento.Year calls
                ' elsewhere.
                Select Case ff
                    Case FFService.GetFF_121(anoAberto, ""),
                        FFService.GetFF_121(anoAberto, "019"),
                        FFService.GetFF_288(anoAberto, ""),
                        FFService.GetFF_288(anoAberto, "019")
                        Dim doc = ""
                        ' Within this method anoAberto is below 2020, so only the Else branch can
                        ' apply here.
                        If anoAberto >= 2021 Then
                            'corrigido 2020-06-23 colocar medida
                            doc = If(ff.StartsWith(FFService.GetFF_121(anoAberto, "")), "0715522", "0715488") & contaPOCParteComplementar
                        Else
                            'corrigido 2020-06-23 colocar medida
                            doc = If(ff.StartsWith(FFService.GetFF_121(anoAberto, "")), "0715121", "0715288") & contaPOCParteComplementar
                        End If
                        Call Pacote.Add(MapeadorLancamentosPoc.LancarDebito(0, idFolhaCofre, idRequisicao, Nothing, origem, doc, desc.Saldo, dataLancamento, Descr, -1))
                        ' The credit uses 07913 with the same suffix as the debit, unlike the
                        ' complementary pair above, which posts 07913 bare.
                        doc = "07913" & contaPOCParteComplementar
                        Pacote.Add(MapeadorLancamentosPoc.LancarCredito(0, idFolhaCofre, idRequisicao, Nothing, origem, doc, desc.Saldo, dataLancamento, Descr, -1))
                End Select
            Next
        Next
    End Sub
End Class
End Namespace
