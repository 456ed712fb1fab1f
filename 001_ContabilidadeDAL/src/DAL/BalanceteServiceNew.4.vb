' Builds one month's balance rows (DTOBalancete) for a school by carrying forward the previous
' month's rows and adding that month's requisitions, charges, cash-sheet column values and
' discriminated guides. When CheckUsamProgramaInovarPessoal holds, it first gathers paid payroll
' sheets, paid fund requisitions and guide totals, grouped by funding-source name. One pass over
' the prior rows then creates new rows by rubric type, sending personnel rubrics to
' InsertLineBalanceteRubricaPessoal_V2 and collecting per-source totals through
' CheckValoresEntidadesPatronais. After that pass, helper checks add rubrics that were not
' matched, title rows get their monthly amounts recomputed, January runs the funding-source
' transitions, and rows are merged before the list is returned.
Imports IgefeLIB.IGFDB
Imports ContabilidadeDAL.DALDTOs
Imports InovarServices.DALDTOs
Imports IgefeLIB.IGFDB.BD
Imports InovarServices
Imports InovarServices.DALDTOsPESSOAL

Namespace DAL

    Partial Public Class BalanceteServiceNew


#Region "Geração Balancete"

        ''' <summary>
        ''' Returns the rows for month Mes of Ano for school IDEscola, and forwards UsaSase only to
        ''' the prior-balance and guide lookups. Matching works on rubric, activity name and
        ''' funding-source name. Matched guides are flagged in place, so the main loop must run
        ''' before the Check calls that follow it. Balanco is handed by reference to every helper
        ''' after the loop, so each call sees the rows that earlier calls left in the list.
        ''' </summary>
        Private Function GenerateBalancete_APartir2023_V2(IDEscola As Integer, Ano As Integer, Mes As Integer, UsaSase As Boolean) As List(Of DTOBalancete)

            ' Each service is created locally and used only inside this call. No state is kept
            ' between balances except what the services themselves read.
            Dim RequisicaoFundosService As New RequisicaoFundosService
            Dim EncargosService As New EncargosService
            Dim FolhaCofreService As New FolhaCofreService
            Dim GuiasService As New GuiasService
            Dim BalanceteService As New BalanceteService

            ' Balanco is the output list. Rows added earlier in the main loop are visible to the
            ' Balanco.Exists test in the guide fallback, so the order of the prior rows affects
            ' that matching.
            Dim Balanco As New List(Of DTOBalancete)
            Dim AnoBalancete As Integer = 0
            Dim MesBalancete As Integer = 0
            ' In these tuple lists, Item1 is compared with a funding-source key and Item2 with a
            ' funding-source name further down, and Item3 is the amount. They stay empty unless
            ' the personnel branch fills them.
            Dim ValorTotalGuias As New List(Of Tuple(Of Integer, String, Double))
            Dim ValorTotalGuiasPagas As New List(Of Tuple(Of Integer, String, Double))
            Dim TabelasService As New TabelasService
            Dim VencimentosService As New VencimentosService

            ' The base is the month before Mes. For example, Ano 2024 with Mes 1 reads month 12 of
            ' 2023, and Ano 2024 with Mes 5 reads month 4 of 2024.
            Select Case Mes
                Case 1
                    MesBalancete = 12
                    AnoBalancete = Ano - 1
                Case Else
                    MesBalancete = Mes - 1
                    AnoBalancete = Ano
            End Select
            ' The prior balance is the only source of rows for the main loop. A rubric that has no
            ' row here can only enter Balanco through the Check helpers that run after the loop.
            Dim BalanceteAnterior As List(Of DTOBalancete) = BalanceteService.GetBalancete(IDEscola, AnoBalancete, MesBalancete, False, UsaSase)
            ' In January the prior rows belong to the previous year. These transformations run
            ' before the loop, which then remaps activity and funding-source keys by name into
            ' year Ano.
            If Mes = 1 Then
                If Ano = 2025 Then TransformaAtividades_Balancete2024_2025(BalanceteAnterior)
                TransformaRubricas_FF_BalanceteDespesaCapital2023(BalanceteAnterior, Ano)
                BalanceteService.CheckColuna5BalanceteJaneiro2017(BalanceteAnterior, IDEscola, Ano)
            End If

            ' These collections stay empty when the personnel branch is skipped. The personnel
            ' inserts and the CheckRubricasFaltamBalancete_Pessoal calls then receive empty lists.
            Dim Folhas_111 As New List(Of DTOFolhaVencimentosDescricao)
            Dim Folhas_123 As New List(Of DTOFolhaVencimentosDescricao)
            Dim Requisicoes_111 As New List(Of DALDTOs.DTORequisicaoFundosRubrica)
            Dim Requisicoes_123 As New List(Of DALDTOs.DTORequisicaoFundosRubrica)
            Dim FolhasVenc_AnoAnterior As New Dictionary(Of String, List(Of DTOFolhaVencimentosDescricao))
            Dim RequisicoesVenc_AnoAnterior As New Dictionary(Of String, List(Of DALDTOs.DTORequisicaoFundosRubrica))
            ' Each key is looked up by funding-source number for year Ano. FK_FF123_ExtraPessoal
            ' depends on Mes, while FK_FF123_ExtraPessoal_AnoCorr_Dez uses a fixed code. The two
            ' are compared after the loop to decide whether a second extra-personnel pass is
            ' needed.
            Dim FK_FF111 As Integer = TabelasService.GetPKFonteFinanciamentoPeloNumero(Ano, FFService.GetFF_111(Ano, ""))
            Dim FK_FF096 As Integer = TabelasService.GetPKFonteFinanciamentoPeloNumero(Ano, FFService.GetFF_111(Ano, "096"))
            Dim FK_FF243 As Integer = TabelasService.GetPKFonteFinanciamentoPeloNumero(Ano, FFService.GetFF_243(Ano, ""))
            Dim FK_FF123 As Integer = TabelasService.GetPKFonteFinanciamentoPeloNumero(Ano, FFService.GetFF_123(Ano, ""))
            Dim FK_FF123_ExtraPessoal As Integer = TabelasService.GetPKFonteFinanciamentoPeloNumero(Ano, FFService.GetFF_123_ExtraPessoal(Ano, Mes, ""))
            Dim FK_FF123_ExtraPessoal_Dez As Integer = TabelasService.GetPKFonteFinanciamentoPeloNumero(Ano - 1, "486096")
            Dim FK_FF123_ExtraPessoal_AnoCorr_Dez As Integer = TabelasService.GetPKFonteFinanciamentoPeloNumero(Ano, "486096")
            Dim ReqFundosResumo As New Dictionary(Of Integer, List(Of DTOReqFundosResumo))
            Dim ValoresGuiasMesAno As New List(Of Tuple(Of Integer, String, Double))
            Dim AbonosRepostosFolha As New Dictionary(Of String, Double)

            ' Everything in this block fills the payroll sheets, requisitions, guide totals and
            ' ReqFundosResumo. Without it, the abono and title-row adjustments further down have
            ' no data and add nothing.
            If UtilService.CheckUsamProgramaInovarPessoal() Then
                Dim UtilVencimentosFolhasPessoal As New InovarServices.Pessoal.UtilVencimentosFolhas
                Dim ReqFundosServicePessoal As New InovarServices.Pessoal.RequisicaoFundosService

                ' The dictionary maps a funding-source name to the months whose sheets were paid
                ' in Mes. For every month under a key, that month's sheets go to one of three
                ' collections depending on which source the key equals.
                Dim FolhasAnosDiferentesEfetuadasMesCorrente As Dictionary(Of String, List(Of Integer)) = VencimentosService.GetMesesFolhasPagasNoMes_ComFF(IDEscola, Ano, Mes)
                For Each AnoKey As String In FolhasAnosDiferentesEfetuadasMesCorrente.Keys
                    For i As Integer = 0 To FolhasAnosDiferentesEfetuadasMesCorrente.Item(AnoKey).Count - 1
                        If AnoKey = FFService.GetFF_111(Ano, "") Then
                            '111
                            Folhas_111.AddRange(VencimentosService.GetValoresFolhasVencimento(IDEscola, Ano, FolhasAnosDiferentesEfetuadasMesCorrente.Item(AnoKey).Item(i), False, FFService.GetFF_111(Ano, "")))
                        ElseIf AnoKey = FFService.GetFF_243(Ano, "") Then
                            ' Sheets for the GetFF_243 source are stored in Folhas_123, which is
                            ' later passed together with FK_FF243.
                            Folhas_123.AddRange(VencimentosService.GetValoresFolhasVencimento(IDEscola, Ano, FolhasAnosDiferentesEfetuadasMesCorrente.Item(AnoKey).Item(i), False, FFService.GetFF_243(Ano, "")))
                        Else '123
                            ' Any other key is kept only from 2021 on. For example, if key K lists
                            ' months 11 and 12, the sheets of both months are converted and
                            ' appended to FolhasVenc_AnoAnterior(K).
                            If Ano >= 2021 Then
                                For Each _Folha In VencimentosService.GetValoresFolhasVencimento(IDEscola, Ano, FolhasAnosDiferentesEfetuadasMesCorrente.Item(AnoKey).Item(i), False, AnoKey)
                                    'coloca rubricas com 0.
                                    For Each RubricaFolha In _Folha.FolhaVencDescr_Rubricas
                                        'acerta formato rubrica*****************************************************
                                        RubricaFolha.Sigla_Rubrica = UiExtensions.RubricaPessoalToDotFormat_C1C2C3ALSA(RubricaFolha.Sigla_Rubrica)
                                    Next
                                    ' Sheets with PK 0 are skipped after their rubrics were
                                    ' already reformatted, so the key is created only when at
                                    ' least one real sheet exists.
                                    If _Folha.PK_FolhaVencDescricao = 0 Then
                                        Continue For
                                    End If
                                    ' The list for a key is created on first use, so later months
                                    ' of the same key append to the same list.
                                    If Not FolhasVenc_AnoAnterior.ContainsKey(AnoKey) Then
                                        FolhasVenc_AnoAnterior.Add(AnoKey, New List(Of DTOFolhaVencimentosDescricao))
                                    End If
                                    FolhasVenc_AnoAnterior.Item(AnoKey).Add(_Folha)
                                Next
                            End If
                        End If

                    Next

                Next
                ' Sheets for the 111 and 243 sources were collected unconverted, so here they get
                ' the same dot format that the other keys got inline. After this step every sheet
                ' list uses one rubric format before the payment-date checks and the matching.
                For Each _Folha In Folhas_111
                    'coloca rubricas com 0.
                    For Each RubricaFolha In _Folha.FolhaVencDescr_Rubricas
                        'acerta formato rubrica*****************************************************
                        RubricaFolha.Sigla_Rubrica = UiExtensions.RubricaPessoalToDotFormat_C1C2C3ALSA(RubricaFolha.Sigla_Rubrica)
                    Next
                Next
                For Each _Folha In Folhas_123
                    'coloca rubricas com 0.
                    For Each RubricaFolha In _Folha.FolhaVencDescr_Rubricas
                        'acerta formato rubrica*****************************************************
                        RubricaFolha.Sigla_Rubrica = UiExtensions.RubricaPessoalToDotFormat_C1C2C3ALSA(RubricaFolha.Sigla_Rubrica)
                    Next
                Next

                ' Each sheet list is passed to ChekRubricasPessoalSemDataPagamento with Mes. This
                ' happens after the format conversion and before the paid-sheet test below reads
                ' Data_Pagamento.
                BalanceteService.ChekRubricasPessoalSemDataPagamento(Folhas_111, Mes)
                BalanceteService.ChekRubricasPessoalSemDataPagamento(Folhas_123, Mes)
                For Each AnoKey As String In FolhasVenc_AnoAnterior.Keys
                    BalanceteService.ChekRubricasPessoalSemDataPagamento(FolhasVenc_AnoAnterior.Item(AnoKey), Mes)
                Next

                'Ver abonos e f´rias repostos para as folhas de 111
                AbonosRepostosFolha = New VencimentosServiceNew().GetDescontosFolhasVencPagasNoMes_ComFF(IDEscola, Ano, Mes)

                'requisicoes de anos anteriores
                Dim RequisicoesAnosDiferentesEfetuadasMesCorrente As Dictionary(Of String, List(Of Integer)) = VencimentosService.GetMesesRequisicoesPagasNoMes_ComFF(IDEscola, Ano, Mes)
                ' Requisitions are grouped the same way as the sheets: a funding-source name maps
                ' to the months whose requisitions were paid in Mes.
                For Each AnoKey As String In RequisicoesAnosDiferentesEfetuadasMesCorrente.Keys
                    For i As Integer = 0 To RequisicoesAnosDiferentesEfetuadasMesCorrente.Item(AnoKey).Count - 1
                        ' Only rubrics with a non-empty Data_Pagamento are kept and converted with
                        ' ParaRubricaRequisicao. The source-specific filter then removes more rows
                        ' before they are appended.
                        If AnoKey = FFService.GetFF_111(Ano, "") Then
                            '111
                            Dim ReqPagas_111 As List(Of DALDTOs.DTORequisicaoFundosRubrica) = ReqFundosServicePessoal.DaDadosRequisicaoFundos(IDEscola, Ano, RequisicoesAnosDiferentesEfetuadasMesCorrente.Item(AnoKey).Item(i), FFService.GetFF_111(Ano, ""), True, "CybeLioilidade", 0).ReqFundos_Rubricas.Where(Function(x) x.Data_Pagamento <> "").Select(AddressOf ParaRubricaRequisicao).ToList
                            ReqPagas_111.RemoveAll(Function(x) FiltroRequisicao_111_RemoveRubricas(Ano, x))
                            Requisicoes_111.AddRange(ReqPagas_111)
                        ElseIf AnoKey = FFService.GetFF_243(Ano, "") Then
                            ' As for the sheets, requisitions of the GetFF_243 source go into
                            ' Requisicoes_123.
                            Dim ReqPagas_123 As List(Of DALDTOs.DTORequisicaoFundosRubrica) = ReqFundosServicePessoal.DaDadosRequisicaoFundos(IDEscola, Ano, RequisicoesAnosDiferentesEfetuadasMesCorrente.Item(AnoKey).Item(i), FFService.GetFF_243(Ano, ""), True, "CybeLioilidade", 0).ReqFundos_Rubricas.Where(Function(x) x.Data_Pagamento <> "").Select(AddressOf ParaRubricaRequisicao).ToList
                            ReqPagas_123.RemoveAll(Function(x) FiltroRequisicao_123_RemoveRubricas(Ano, x))
                            Requisicoes_123.AddRange(ReqPagas_123)
                        Else '123
                            If Ano >= 2021 Then
                                ' For other keys, rows with PK 0 and rows rejected by
                                ' FiltroRequisicao_123ExtraPessoal_RemoveRubricas are dropped. A
                                ' key is stored only if something remains.
                                Dim Req123Extra As List(Of DALDTOs.DTORequisicaoFundosRubrica) = ReqFundosServicePessoal.DaDadosRequisicaoFundos(IDEscola, Ano, RequisicoesAnosDiferentesEfetuadasMesCorrente.Item(AnoKey).Item(i), AnoKey, True, "CybeLioilidade", 0).ReqFundos_Rubricas.Where(Function(x) x.Data_Pagamento <> "").Select(AddressOf ParaRubricaRequisicao).ToList
                                Req123Extra.RemoveAll(Function(x) x.PK_RequisicaoFundos_Rubrica = 0)
                                Req123Extra.RemoveAll(Function(x) FiltroRequisicao_123ExtraPessoal_RemoveRubricas(Ano, x))
                                If Req123Extra.Count > 0 Then
                                    'coloca rubricas com 0.
                                    For Each RubricaReq In Req123Extra
                                        'acerta formato rubrica*****************************************************
                                        RubricaReq.Sigla_Rubrica = UiExtensions.RubricaPessoalToDotFormat_C1C2C3ALSA(RubricaReq.Sigla_Rubrica)
                                    Next
                                    ' The first surviving list for a key becomes the dictionary
                                    ' value itself. Later months of that key are appended to it
                                    ' with AddRange.
                                    If Not RequisicoesVenc_AnoAnterior.ContainsKey(AnoKey) Then
                                        RequisicoesVenc_AnoAnterior.Add(AnoKey, Req123Extra)
                                    Else
                                        RequisicoesVenc_AnoAnterior.Item(AnoKey).AddRange(Req123Extra)
                                    End If
                                End If
                            End If

                        End If

                    Next

                Next
                'coloca rubricas com 0.
                For Each RubricaReq In Requisicoes_111
                    'acerta formato rubrica*****************************************************
                    RubricaReq.Sigla_Rubrica = UiExtensions.RubricaPessoalToDotFormat_C1C2C3ALSA(RubricaReq.Sigla_Rubrica)
                Next
                'coloca rubricas com 0.
                For Each RubricaReq In Requisicoes_123
                    'acerta formato rubrica*****************************************************
                    RubricaReq.Sigla_Rubrica = UiExtensions.RubricaPessoalToDotFormat_C1C2C3ALSA(RubricaReq.Sigla_Rubrica)
                Next
                'temos de ver se as folhas já estão pagas para não multiplicar o valor das guias no balancete
                Dim FolhasJaPagas As Boolean = False
                ' A sheet counts as paid when its Data_Pagamento has more than five characters. An
                ' empty value or a short placeholder does not count, but a full date string does.
                If Folhas_111.Where(Function(x) Len(x.Data_Pagamento) > 5).Count <> 0 OrElse Folhas_123.Where(Function(x) Len(x.Data_Pagamento) > 5).Count <> 0 Then
                    FolhasJaPagas = True
                End If

                ' Sheets kept per funding source for other keys also count, so one paid sheet in
                ' any collection is enough.
                If FolhasVenc_AnoAnterior.SelectMany(Function(x) x.Value).Where(Function(x) Len(x.Data_Pagamento) > 5).Count <> 0 Then
                    FolhasJaPagas = True
                End If

                If Not FolhasJaPagas Then
                    ' If no collected sheet shows a payment date, the service check for month Mes
                    ' decides.
                    FolhasJaPagas = VencimentosService.CheckFolhasVencimentosPagas(IDEscola, Ano, Mes, Mes)
                End If

                'Não há guia na despesa, porque já foi incluída no vencimento (Pagamento de Vencimentos)
                ValorTotalGuias = If(FolhasJaPagas, VencimentosService.GetValorTotalGuiasMesAno(IDEscola, Ano, Mes), {Tuple.Create(0, "0", 0.0)}.ToList)

                'Não é esta função que trata das pagas parciais
                'Esta função já é para trazer SOMENTE as Guias Pagas. Já não é para trazer pagas parciais
                ValorTotalGuiasPagas = VencimentosService.GetValorTotalGuiasPagasMesAno(IDEscola, Ano, Mes)

                'Valor Total das Guias para calcular abonos repostos *******************
                ValoresGuiasMesAno = VencimentosService.GetValorTotalGuiasMesAno(IDEscola, Ano, Mes)
                ' ReqFundosResumo is keyed by an integer. Later lookups pass the funding-source
                ' name string, which Visual Basic converts implicitly. For that reason each lookup
                ' first checks IsNumeric, since a non-numeric string cannot convert.
                ReqFundosResumo = (New InovarServices.Pessoal.RequisicaoFundosService()).GetRequisicaoFundosResumoPelaEntradaFC(Ano, Mes)
            End If
            ' These are the requisition rubrics from month 1 to Mes. FK_Rubrica is overwritten
            ' with FkClassificacao so that the match against a prior row's FK_Rubrica compares
            ' classification keys.
            Dim RequisicoesFF111AteMes As List(Of ContabilidadeDAL.DALDTOs.DTORequisicaoFundosRubrica) = RequisicaoFundosService.GetRequisicaoFundosRubricasParaBalancete(IDEscola, Ano, 1, Mes, False)
            RequisicoesFF111AteMes.ForEach(Sub(x) x.FK_Rubrica = x.FkClassificacao)
            ' Rows matched in the loop are collected here. The full list and the matched list then
            ' go together to CheckRubricasFaltamBalancete_Contabilidade_APartir2017.
            Dim RequisicoesFF111AteMesGeradas As New List(Of ContabilidadeDAL.DALDTOs.DTORequisicaoFundosRubrica)

            ' These are charges from month 1 to Mes. They are matched like the requisitions but
            ' add to Dispendido_Mes instead of Requisitado_Mes.
            Dim EncargosFF111AteMes As List(Of ContabilidadeDAL.DALDTOs.DTORequisicaoFundosRubrica) = EncargosService.GetEncargosParaBalancete(IDEscola, Ano, 1, Mes, False)
            Dim EncargosFF111AteMesGeradas As New List(Of ContabilidadeDAL.DALDTOs.DTORequisicaoFundosRubrica)

            ' The keys actually used are the strings "Coluna 6" and "Coluna 7". They are compared
            ' with a subtitle row's Nome_Rubrica, and each matched entry is removed after use.
            Dim ValoresColunas As New Dictionary(Of String, DTOFolhaCofre)    ' Key FK_FonteFinanciamento
            ' Column 5 values are a list looked up by funding-source key, not by name. They are
            ' not removed when used.
            Dim ValoresColuna5 As List(Of DTOValoresColunaBalancete) = FolhaCofreService.GetValoresColuna5ParaBalancete(IDEscola, Ano, Mes)
            ValoresColunas.Add("Coluna 6", FolhaCofreService.GetValoresColuna567ParaBalancete(IDEscola, 6, Ano, 1, Mes, Date.MinValue, Date.MinValue, False))
            ValoresColunas.Add("Coluna 7", FolhaCofreService.GetValoresColuna567ParaBalancete(IDEscola, 7, Ano, 1, Mes, Date.MinValue, Date.MinValue, False))

            ' These are the discriminated guides paid in the month. PK_NGuiaDescriminiada is
            ' negated in the loop to mark a guide as consumed, so this list carries state into
            ' every later Check call that receives it.
            Dim GuiasDescontoRepostoSaldos As List(Of DTOGuiaDescSaldos) = GuiasService.GetListaGuiasRepSaldosPagosMes(IDEscola, Ano, Mes, False, UsaSase)
            If GuiasDescontoRepostoSaldos.Count > 0 Then
                ' Material guides without a rubric key take their economic classification key.
                ' This lets the material fallback in the loop, which needs FK_Rubrica between 1
                ' and 11, consider them.
                For Each row As DTOGuiaDescSaldos In GuiasDescontoRepostoSaldos.Where(Function(x) x.Rubrica_Material = True AndAlso x.FK_Rubrica = 0 AndAlso x._FKClassificacaoEconomica > 0)
                    row.FK_Rubrica = row._FKClassificacaoEconomica
                Next
            End If

            ' These types are used only to decide whether dots are inserted into an undotted
            ' rubric name.
            Dim TiposRubricaAEvitar As Integer() = {DTOBalancete.Tipos.TipoRubrica.Rubrica.Subalinea, DTOBalancete.Tipos.TipoRubrica.Rubrica.Alinea121}
            ' The list holds funding-source names, despite the FKFF prefix. Once a name has
            ' received an abono reposto, later lines of the same source skip the abono
            ' calculation.
            Dim FKFF_JaColocadasPagasParciais As New List(Of String)

            ' These five per-source dictionaries are handed only to CheckValoresEntidadesPatronais
            ' in this method. They are then read in the title-row pass, so whatever that call
            ' records per source name feeds those adjustments.
            Dim SaldosAnosAnteriores_POrFF As New Dictionary(Of String, Double)
            Dim Requisicoes_POrFF As New Dictionary(Of String, Double)
            Dim Dispendido_POrFF As New Dictionary(Of String, Double)
            Dim Despesa_POrFF As New Dictionary(Of String, Double)
            Dim Transitar_POrFF As New Dictionary(Of String, Double)
            Dim ListaFolhasVencimento_123Extra As List(Of DTOFolhaVencimentosDescricao)
            Dim ListaRequisicoesVencimento_123Extra As List(Of DALDTOs.DTORequisicaoFundosRubrica)
            'rubricas gerais
            For Each Linha2017 As DTOBalancete In BalanceteAnterior

                ' All accumulators are reset for each prior row. Which group gets filled depends
                ' on whether the month is January and on the rubric type. Groups that are not
                ' filled stay 0 when the row is emitted.
                Dim SaldoAnoAnterior As Double = 0
                Dim Requisitado_Acumulado As Double = 0
                Dim Dispendido_Acumulado As Double = 0
                Dim Saldo_Transitar As Double = 0
                Dim Requisitado_Mes As Double = 0
                Dim Dispendido_Mes As Double = 0
                Dim Total_Mes As Double = 0
                Dim Mes_Transferencia As Double = 0
                Dim Saldo_AnoAnterior_111 As Double = 0
                Dim Requisitado_111 As Double = 0
                Dim Dispendido_111 As Double = 0
                Dim Saldo_Acumulado_111 As Double = 0
                Dim Saldo_AnoAnterior_243 As Double = 0
                Dim Requisicoes_243 As Double = 0
                Dim Dispendido_243 As Double = 0
                Dim Saldo_Acumulado_243 As Double = 0
                Dim Saldo_AnoAnterior_288 As Double = 0
                Dim Requisicoes_288 As Double = 0
                Dim Dispendido_288 As Double = 0
                Dim Saldo_Acumulado_288 As Double = 0
                Dim Saldo_AnoAnterior_123_EXTRA As Double = 0
                Dim Requisicoes_123_EXTRA As Double = 0
                Dim Dispendido_123_EXTRA As Double = 0
                Dim Saldo_Acumulado_123_EXTRA As Double = 0
                Dim Saldo_AnoAnterior_96 As Double = 0
                Dim Saldo_Acumulado_96 As Double = 0
                Dim Saldo_AnoAnterior_486096 As Double = 0
                Dim Saldo_Acumulado_486096 As Double = 0

                'ver se o número da rubrica não tem pontos tem de ter pontos(mudança realizada para a migraçao)
                If TiposRubricaAEvitar.Contains(Linha2017.Tipo_Rubrica) AndAlso Linha2017.Nome_Rubrica.Length >= 6 AndAlso Not Linha2017.Nome_Rubrica.Contains(".") Then
                    ' Dots go in at positions 2 and 5. For example, "020201" becomes "02.0201" and
                    ' then "02.02.01"; a longer "02020101" becomes "02.02.0101".
                    Linha2017.Nome_Rubrica = Linha2017.Nome_Rubrica.Insert(2, ".")
                    Linha2017.Nome_Rubrica = Linha2017.Nome_Rubrica.Insert(5, ".")
                End If
                ' For names that start with a digit, spaces are removed so that they compare equal
                ' to the guide rubrics, which also have their spaces stripped before comparison.
                If IsNumeric(Left(Linha2017.Nome_Rubrica, 1)) Then Linha2017.Nome_Rubrica = Linha2017.Nome_Rubrica.Replace(" ", "")

                'Estamos em Janeiro. Isto é o balanco de Dezembro Inicial. 
                'Mas se o ano passado era bissexto estamos no 3º balanço, logo temos de agarrar valores também nas contas 96 PPR
                If Mes = 1 Then        'é pre-balancete
                    'temos de as rubricas, atividades e fontes de financiamento correspondentes ao Ano Corrente


                    If Linha2017.FK_Atividade Then Linha2017.FK_Atividade = TabelasService.GetPKAtividadePeloNumero(Ano, Linha2017.Nome_Atividade)
                    ' In Visual Basic an Integer used as a condition is True when it is non-zero,
                    ' so only rows with a key are remapped by name to year Ano.
                    If Linha2017.FK_FonteFinanciamento Then Linha2017.FK_FonteFinanciamento = TabelasService.GetPKFonteFinanciamentoPeloNumero(Ano, Linha2017.Nome_FonteFinanc)

                    ' In January the prior month's Saldo_Transitar becomes the opening balance and
                    ' the accumulated columns restart. For example, 150.25 carried over gives
                    ' SaldoAnoAnterior 150.25 and Saldo_Transitar 150.25.
                    SaldoAnoAnterior = Linha2017.Saldo_Transitar
                    Requisitado_Acumulado = 0
                    Dispendido_Acumulado = 0
                    Saldo_Transitar = UtilService.Arredonda(SaldoAnoAnterior + Requisitado_Acumulado - Dispendido_Acumulado, 2)


                    'Reporte Saldos
                    '111  
                    Requisitado_111 = 0
                    Dispendido_111 = 0
                    '123
                    Requisicoes_243 = 0
                    Dispendido_243 = 0

                    ' Cases are tried in order and the first match wins. "242" and the GetFF_243
                    ' name share the 243 variables, so either name opens the year with the carried
                    ' balance.
                    Select Case Linha2017.Nome_FonteFinanc
                        Case FFService.GetFF_111(Ano, "")
                            Saldo_AnoAnterior_111 = Linha2017.Saldo_Transitar
                            Saldo_Acumulado_111 = Linha2017.Saldo_Transitar
                        Case "242", FFService.GetFF_243(Ano, "")
                            Saldo_AnoAnterior_243 = Linha2017.Saldo_Transitar
                            Saldo_Acumulado_243 = Linha2017.Saldo_Transitar
                        Case "311096"
                            Saldo_AnoAnterior_96 = Linha2017.Saldo_Transitar
                            Saldo_Acumulado_96 = Linha2017.Saldo_Transitar
                        Case "486096"
                            Saldo_AnoAnterior_486096 = Linha2017.Saldo_Transitar
                            Saldo_Acumulado_486096 = Linha2017.Saldo_Transitar
                    End Select


                ElseIf New Integer() {DTOBalancete.Tipos.TipoRubrica.Rubrica.Subalinea, DTOBalancete.Tipos.TipoRubrica.Rubrica.Alinea121}.Contains(Linha2017.Tipo_Rubrica) Then
                    Select Case Linha2017.Nome_FonteFinanc
                        Case FFService.GetFF_111(Ano, "")
                            Saldo_AnoAnterior_111 = Linha2017.Saldo_AnoAnterior
                            Requisitado_111 = UtilService.Arredonda(Linha2017.Requisitado_Acumulado + Linha2017.Requisitado_Mes, 2)
                            Dispendido_111 = UtilService.Arredonda(Linha2017.Dispendido_Acumulado + Linha2017.Dispendido_Mes, 2)
                            Saldo_Acumulado_111 = UtilService.Arredonda(Saldo_AnoAnterior_111 + Requisitado_111 - Dispendido_111, 2)
                        Case "242", FFService.GetFF_243(Ano, "")
                            Saldo_AnoAnterior_243 = Linha2017.Saldo_AnoAnterior
                            Requisicoes_243 = UtilService.Arredonda(Linha2017.Requisitado_Acumulado + Linha2017.Requisitado_Mes, 2)
                            Dispendido_243 = UtilService.Arredonda(Linha2017.Dispendido_Acumulado + Linha2017.Dispendido_Mes, 2)
                            Saldo_Acumulado_243 = UtilService.Arredonda(Saldo_AnoAnterior_243 + Requisicoes_243 - Dispendido_243, 2)
                        Case FFService.GetFF_288(Ano, "")
                            Saldo_AnoAnterior_288 = Linha2017.Saldo_AnoAnterior
                            Requisicoes_288 = UtilService.Arredonda(Linha2017.Requisitado_Acumulado + Linha2017.Requisitado_Mes, 2)
                            Dispendido_288 = UtilService.Arredonda(Linha2017.Dispendido_Acumulado + Linha2017.Dispendido_Mes, 2)
                            Saldo_Acumulado_288 = UtilService.Arredonda(Saldo_AnoAnterior_288 + Requisicoes_288 - Dispendido_288, 2)
                        Case FFService.GetFF_288(Ano, "096")
                            Saldo_AnoAnterior_288 = Linha2017.Saldo_AnoAnterior
                            Requisicoes_288 = UtilService.Arredonda(Linha2017.Requisitado_Acumulado + Linha2017.Requisitado_Mes, 2)
                            Dispendido_288 = UtilService.Arredonda(Linha2017.Dispendido_Acumulado + Linha2017.Dispendido_Mes, 2)
                            Saldo_Acumulado_288 = UtilService.Arredonda(Saldo_AnoAnterior_288 + Requisicoes_288 - Dispendido_288, 2)
                        ' Three ExtraPessoal names (for MesBalancete, 0 and Mes) and "486096" all
                        ' fill the same _123_EXTRA variables. If two of them produce the same
                        ' string, the earlier case handles it with identical arithmetic.
                        Case FFService.GetFF_123_ExtraPessoal(Ano, MesBalancete, "")
                            Saldo_AnoAnterior_123_EXTRA = Linha2017.Saldo_AnoAnterior
                            Requisicoes_123_EXTRA = UtilService.Arredonda(Linha2017.Requisitado_Acumulado + Linha2017.Requisitado_Mes, 2)
                            Dispendido_123_EXTRA = UtilService.Arredonda(Linha2017.Dispendido_Acumulado + Linha2017.Dispendido_Mes, 2)
                            Saldo_Acumulado_123_EXTRA = UtilService.Arredonda(Saldo_AnoAnterior_123_EXTRA + Requisicoes_123_EXTRA - Dispendido_123_EXTRA, 2)
                        Case FFService.GetFF_123_ExtraPessoal(Ano, 0, "")
                            Saldo_AnoAnterior_123_EXTRA = Linha2017.Saldo_AnoAnterior
                            Requisicoes_123_EXTRA = UtilService.Arredonda(Linha2017.Requisitado_Acumulado + Linha2017.Requisitado_Mes, 2)
                            Dispendido_123_EXTRA = UtilService.Arredonda(Linha2017.Dispendido_Acumulado + Linha2017.Dispendido_Mes, 2)
                            Saldo_Acumulado_123_EXTRA = UtilService.Arredonda(Saldo_AnoAnterior_123_EXTRA + Requisicoes_123_EXTRA - Dispendido_123_EXTRA, 2)
                        Case FFService.GetFF_123_ExtraPessoal(Ano, Mes, "")
                            Saldo_AnoAnterior_123_EXTRA = Linha2017.Saldo_AnoAnterior
                            Requisicoes_123_EXTRA = UtilService.Arredonda(Linha2017.Requisitado_Acumulado + Linha2017.Requisitado_Mes, 2)
                            Dispendido_123_EXTRA = UtilService.Arredonda(Linha2017.Dispendido_Acumulado + Linha2017.Dispendido_Mes, 2)
                            Saldo_Acumulado_123_EXTRA = UtilService.Arredonda(Saldo_AnoAnterior_123_EXTRA + Requisicoes_123_EXTRA - Dispendido_123_EXTRA, 2)
                        Case "486096"
                            Saldo_AnoAnterior_123_EXTRA = Linha2017.Saldo_AnoAnterior
                            Requisicoes_123_EXTRA = UtilService.Arredonda(Linha2017.Requisitado_Acumulado + Linha2017.Requisitado_Mes, 2)
                            Dispendido_123_EXTRA = UtilService.Arredonda(Linha2017.Dispendido_Acumulado + Linha2017.Dispendido_Mes, 2)
                            Saldo_Acumulado_123_EXTRA = UtilService.Arredonda(Saldo_AnoAnterior_123_EXTRA + Requisicoes_123_EXTRA - Dispendido_123_EXTRA, 2)

                    End Select
                Else
                    ' Other row types follow the same arithmetic on the general columns. This
                    ' month's movements are folded into the accumulated totals, and
                    ' Saldo_Transitar is the opening balance plus requisitions minus spending.
                    SaldoAnoAnterior = Linha2017.Saldo_AnoAnterior
                    Requisitado_Acumulado = UtilService.Arredonda(Linha2017.Requisitado_Acumulado + Linha2017.Requisitado_Mes, 2)
                    Dispendido_Acumulado = UtilService.Arredonda(Linha2017.Dispendido_Acumulado + Linha2017.Dispendido_Mes, 2)
                    Saldo_Transitar = UtilService.Arredonda(SaldoAnoAnterior + Requisitado_Acumulado - Dispendido_Acumulado, 2)
                End If

                ' Subalinea and Alinea121 rows go to personnel handling, subtitles are matched
                ' against requisitions, charges and guides, and titles are copied for
                ' recalculation later. Other types produce no row.
                Select Case Linha2017.Tipo_Rubrica
                    Case DTOBalancete.Tipos.TipoRubrica.Rubrica.Subalinea, DTOBalancete.Tipos.TipoRubrica.Rubrica.Alinea121
                        Dim JaColocadosPagasParciais As Boolean = False
                        Dim FKFF As Integer = Linha2017.FK_FonteFinanciamento
                        Dim AbonoReposto As Double = 0
                        ' The abono check runs once per funding-source name. It stops running for
                        ' a name only after a line of that source has been accepted as the
                        ' principal abono rubric.
                        If Not FKFF_JaColocadasPagasParciais.Contains(Linha2017.Nome_FonteFinanc) Then

                            'Estamos a ver as FF que são um caso específico, porque podem ser adiantamentos a fornecedores
                            '111, 123, 123 extra Pessoal, 486096


                            If IsNumeric(Linha2017.Nome_FonteFinanc) AndAlso ReqFundosResumo.ContainsKey(Linha2017.Nome_FonteFinanc) AndAlso ReqFundosResumo.Item(Linha2017.Nome_FonteFinanc).Exists(Function(x) x._TipoRegisto = 10) Then
                                ' Only a non-zero entry value triggers the calculation. For
                                ' example, guide total 500 and replaced discounts 120 give
                                ' AbonoReposto 380.
                                If ReqFundosResumo.Item(Linha2017.Nome_FonteFinanc).FirstOrDefault(Function(x) x._TipoRegisto = 10)._ValorEntradaFC <> 0 Then
                                    Dim Valor As Double = 0
                                    Dim ValoresRepor As Double = 0
                                    If ValoresGuiasMesAno.Exists(Function(x) x.Item2 = Linha2017.Nome_FonteFinanc) Then
                                        Valor = ValoresGuiasMesAno.FirstOrDefault(Function(x) x.Item2 = Linha2017.Nome_FonteFinanc).Item3
                                    End If
                                    If AbonosRepostosFolha.ContainsKey(Linha2017.Nome_FonteFinanc) Then
                                        ValoresRepor = AbonosRepostosFolha.Item(Linha2017.Nome_FonteFinanc)
                                    End If

                                    'Foi colocado uma Entrada em Conta Corrente para repor abonos. Isto tem de ser reconhecido 
                                    'e se calhar o Cabimento já foi efetuado de acordo com o decréscimo de vencimento o que não vai repetir em baixo
                                    AbonoReposto = UtilService.Arredonda(Valor - ValoresRepor, 2)
                                End If
                            End If

                            'TEMOS DE COLOCAR AQUI O VALOR DE ABONO REPOSTO CASO EXISTA
                            If AbonoReposto <> 0 Then
                                ' Only a principal abono rubric keeps the value, and then the
                                ' source is recorded so that later lines get 0. Otherwise the
                                ' amount is dropped, and the next line of the same source may
                                ' still receive it.
                                If VencimentosService.CheckAbono_RubricaPrincipal(Linha2017.Nome_Rubrica) Then
                                    FKFF_JaColocadasPagasParciais.Add(Linha2017.Nome_FonteFinanc)
                                Else
                                    'A INSCRIÇÃO EM CONTA CORRENTE NÃO FOI FEITA PARA REPOR ABONO SEGURAMENTE
                                    AbonoReposto = 0
                                End If
                            End If
                        End If


                        'ver se é 111
                        If Linha2017.Nome_FonteFinanc = FFService.GetFF_111(Ano, "") Then
                            ' Lines of the 111 source use the 111 sheets and requisitions together
                            ' with the per-source totals computed above.
                            InsertLineBalanceteRubricaPessoal_V2(Linha2017, Balanco, GuiasDescontoRepostoSaldos, Folhas_111, Requisicoes_111, Mes, FK_FF111, FFService.GetFF_111(Ano, ""),
                                                 Saldo_AnoAnterior_111, Requisitado_111, Dispendido_111, Saldo_Acumulado_111, AbonoReposto)
                        End If
                        'é para ir buscar os saldos do ano anterior das folhas e requisições
                        'coloca valores de folha anterior à FF correspondente
                        Dim ListaFolhasVencimento_AnoAnterior As List(Of DTOFolhaVencimentosDescricao) = AuxGetListaRubricasFolhasVenc(FolhasVenc_AnoAnterior, Linha2017.Nome_FonteFinanc)
                        Dim ListaRequisicoesVencimento_AnoAnterior As List(Of DALDTOs.DTORequisicaoFundosRubrica) = AuxGetListaRubricasRequicaoVenc(RequisicoesVenc_AnoAnterior, Linha2017.Nome_FonteFinanc)

                        'temos de ver as rubricas para ir buscar da pré-escrita e tem de passar rubrica dot, para ver em GetValores Guias os valores de dezembro com ano anterior.        
                        'nos primeiros meses do ano há rubricas que estão em ano trasacto e não em ano corrente
                        'quando é a FF 2732 ou 2731 ou 086 tem de ir por pre-escrita a requisicao                    
                        If Mes > 1 AndAlso (Linha2017.Nome_FonteFinanc = FFService.GetFF_288(Ano, "") OrElse Linha2017.Nome_FonteFinanc = FFService.GetFF_288(Ano, "096")) AndAlso
                     (Linha2017.Saldo_Transitar <> 0 OrElse Linha2017.Saldo_AnoAnterior <> 0) Then

                            'pode ser necessário acrescentar linha
                            Balanco.Add(New DTOBalancete(0, Linha2017.FK_Rubrica, Linha2017.Nome_Rubrica, DTOBalancete.Tipos.TipoRubrica.Rubrica.Alinea121, Linha2017.FK_Atividade, Linha2017.Nome_Atividade,
                                   Linha2017.FK_FonteFinanciamento, Linha2017.Nome_FonteFinanc, Saldo_AnoAnterior_288, Requisicoes_288, Dispendido_288, Saldo_Acumulado_288, 0,
                                                             Linha2017.Saldo_Transitar, AbonoReposto, Linha2017.Saldo_Transitar, False, False))
                            ' The flag stops the 243 and extra-personnel inserts below for this
                            ' same line.
                            JaColocadosPagasParciais = True
                        End If

                        'quando é a FF 123 tem de ir por pre-escrita a requisicao
                        'ficou um apanhado quando já foi executado todo o cabimento, este não pode contar, ainda falta inscrever em conta corrente porque como 
                        'já foi gasto o valor toda a requisição está no mesmo MES e a diferença fica no ano sem qualquer afeto orçamental
                        If Linha2017.Nome_FonteFinanc = FFService.GetFF_243(Ano, "") AndAlso Not JaColocadosPagasParciais Then
                            'pode ser necessário acrescentar linha
                            InsertLineBalanceteRubricaPessoal_V2(Linha2017, Balanco, GuiasDescontoRepostoSaldos, Folhas_123, Requisicoes_123, Mes, FK_FF243, FFService.GetFF_243(Ano, ""),
                                                 Saldo_AnoAnterior_243, Requisicoes_243, Dispendido_243, Saldo_Acumulado_243, AbonoReposto)
                        End If

                        'ver se é 123 extraPessoal

                        If Linha2017.Nome_FonteFinanc = FFService.GetFF_123_ExtraPessoal(Ano, 0, "") AndAlso Not JaColocadosPagasParciais Then
                            'pode ser necessário acrescentar linha
                            InsertLineBalanceteRubricaPessoal_V2(Linha2017, Balanco, GuiasDescontoRepostoSaldos, ListaFolhasVencimento_AnoAnterior, ListaRequisicoesVencimento_AnoAnterior, Mes, FK_FF123_ExtraPessoal_AnoCorr_Dez, FFService.GetFF_123_ExtraPessoal(Ano, 0, ""),
                                                 Saldo_AnoAnterior_123_EXTRA, Requisicoes_123_EXTRA, Dispendido_123_EXTRA, Saldo_Acumulado_123_EXTRA, AbonoReposto)
                        End If
                        ' This is separate from the month-0 case above. When both names are the
                        ' same, only the month-0 call above runs.
                        If Linha2017.Nome_FonteFinanc = FFService.GetFF_123_ExtraPessoal(Ano, Mes, "") AndAlso FFService.GetFF_123_ExtraPessoal(Ano, Mes, "") <> FFService.GetFF_123_ExtraPessoal(Ano, 0, "") AndAlso Not JaColocadosPagasParciais Then
                            'pode ser necessário acrescentar linha
                            InsertLineBalanceteRubricaPessoal_V2(Linha2017, Balanco, GuiasDescontoRepostoSaldos, ListaFolhasVencimento_AnoAnterior, ListaRequisicoesVencimento_AnoAnterior, Mes, FK_FF123_ExtraPessoal, FFService.GetFF_123_ExtraPessoal(Ano, Mes, ""),
                                                 Saldo_AnoAnterior_123_EXTRA, Requisicoes_123_EXTRA, Dispendido_123_EXTRA, Saldo_Acumulado_123_EXTRA, AbonoReposto)
                        End If

                        ' This runs for every personnel line, whether or not an insert happened.
                        ' It feeds the per-source dictionaries that the title-row pass reads
                        ' later.
                        Call CheckValoresEntidadesPatronais(Linha2017.Nome_Rubrica, Balanco, Linha2017.Nome_FonteFinanc, SaldosAnosAnteriores_POrFF, Dispendido_POrFF, Despesa_POrFF, Requisicoes_POrFF, Transitar_POrFF)
                    Case DTOBalancete.Tipos.TipoRubrica.Rubrica.Subtitulo
                        ' Subtitle rows with no rubric key are column rows. "Coluna 5" reads the
                        ' column 5 list, and any other name is looked up among columns 6 and 7.
                        If Linha2017.FK_Rubrica = 0 Then
                            'rubricas que não existem, são inscritas a zero ver se é linha da Coluna 5
                            If Linha2017.Nome_Rubrica = "Coluna 5" Then
                                ' If column 5 has values for this source, they become the month's
                                ' movement and Total_Mes is the carried balance plus the
                                ' requisitions.
                                Dim ValorColuna5 As DTOValoresColunaBalancete = ValoresColuna5.FirstOrDefault(Function(x) x.Fk_FonteFianciamento = Linha2017.FK_FonteFinanciamento)
                                If ValorColuna5 IsNot Nothing Then
                                    Requisitado_Mes = ValorColuna5.Requisitado
                                    Dispendido_Mes = ValorColuna5.Dispendido
                                    Total_Mes = UtilService.Arredonda(Saldo_Transitar + Requisitado_Mes, 2)
                                Else
                                    ' When nothing is found outside January, Total_Mes equals
                                    ' Saldo_Transitar, because Requisitado_Mes is still 0.
                                    If Mes <> 1 Then Total_Mes = UtilService.Arredonda(Saldo_Transitar + Requisitado_Mes, 2)
                                End If
                                ' In January a column 5 row with no values would stay at 0. This
                                ' step still carries its nonzero Saldo_Transitar into Total_Mes.
                                If Total_Mes = 0 AndAlso Mes = 1 AndAlso Saldo_Transitar <> 0 Then
                                    Total_Mes = UtilService.Arredonda(Saldo_Transitar + Requisitado_Mes, 2)
                                End If
                            Else 'colunas 6 e 7
                                ' The column entry is removed once used, so the later call to
                                ' CheckRubricasFaltamBalancete_Contabilidade_APartir2017 no longer
                                ' receives it.
                                If ValoresColunas.ContainsKey(Linha2017.Nome_Rubrica) Then
                                    Requisitado_Mes = ValoresColunas.Item(Linha2017.Nome_Rubrica).Escola_Credito
                                    Dispendido_Mes = ValoresColunas.Item(Linha2017.Nome_Rubrica).Escola_Debito
                                    Total_Mes = UtilService.Arredonda(Saldo_Transitar + Requisitado_Mes, 2)
                                    'temos de tra-la da lista para quando chegamos às rubricas do Cofre não entrar de novo. Rubrica com 400 
                                    ValoresColunas.Remove(Linha2017.Nome_Rubrica)
                                End If

                            End If

                            'ver se é linha da Requisição, e anexa já a inscrição em Conta Corrente
                        Else

                            ' Every requisition with the same classification key, activity name
                            ' and source name adds to Requisitado_Mes and is recorded as matched.
                            For Each row As ContabilidadeDAL.DALDTOs.DTORequisicaoFundosRubrica In RequisicoesFF111AteMes
                                Dim RubricaNome As String = ""
                                If row.Nome_Rubrica.Contains(" ") Then
                                    RubricaNome = row.Nome_Rubrica
                                Else
                                    RubricaNome = row.Nome_Rubrica & " " & row.Sub_Alinea
                                End If
                                If row.FK_Rubrica = Linha2017.FK_Rubrica And row.Nome_Atividade = Linha2017.Nome_Atividade And row.Nome_FF = Linha2017.Nome_FonteFinanc Then
                                    Requisitado_Mes += UtilService.Arredonda(row.Valor_Rubrica, 2)
                                    RequisicoesFF111AteMesGeradas.Add(row)
                                End If
                            Next
                            Total_Mes = UtilService.Arredonda(Saldo_Transitar + Requisitado_Mes, 2)

                            ' Charges are matched with the same three keys and add to
                            ' Dispendido_Mes.
                            For Each row As ContabilidadeDAL.DALDTOs.DTORequisicaoFundosRubrica In EncargosFF111AteMes
                                Dim RubricaNome As String = ""
                                If row.Nome_Rubrica.Contains(" ") Then
                                    RubricaNome = row.Nome_Rubrica
                                Else
                                    RubricaNome = row.Nome_Rubrica & " " & row.Sub_Alinea
                                End If
                                If row.FK_Rubrica = Linha2017.FK_Rubrica And row.Nome_Atividade = Linha2017.Nome_Atividade And row.Nome_FF = Linha2017.Nome_FonteFinanc Then
                                    Dispendido_Mes += UtilService.Arredonda(row.Valor_Rubrica, 2)
                                    EncargosFF111AteMesGeradas.Add(row)
                                End If
                            Next

                            ' Guides are compared by rubric text rather than key, so rubric names
                            ' must share the spaceless format produced above.
                            For Each row As DTOGuiaDescSaldos In GuiasDescontoRepostoSaldos
                                Dim Rubrica As String = row.Rubrica
                                Dim Atividade = Linha2017.Nome_Atividade
                                Dim NumFF = Linha2017.Nome_FonteFinanc
                                ' An eight-character guide rubric gains " 00" when the balance
                                ' name is longer. All spaces are then stripped, so the comparison
                                ' ignores spacing.
                                If Trim(Rubrica).Length = 8 And Trim(Linha2017.Nome_Rubrica).Length > 8 Then
                                    Rubrica = Rubrica & " 00"
                                End If
                                Rubrica = Rubrica.Replace(" ", "")
                                ' A matched guide adds its Saldo to spending, and its key is
                                ' multiplied by -999. For example, 12 becomes -11988, so the >= 0
                                ' test rejects it on every later line.
                                If Rubrica = Linha2017.Nome_Rubrica And row.Actividade = Atividade And row.Num_FF = NumFF And row.PK_NGuiaDescriminiada >= 0 Then
                                    Dispendido_Mes += row.Saldo
                                    row.PK_NGuiaDescriminiada = -999 * row.PK_NGuiaDescriminiada
                                Else    'linhas de despesas em que clicamos em Material e não colocamos a rubrica no Cabimento/Requisição
                                    ' Material guides whose key is between 1 and 11 count here
                                    ' only when no row with that key, activity and source is
                                    ' already in Balanco. Otherwise the existing row is assumed to
                                    ' hold the amount.
                                    If row.Rubrica_Material = True AndAlso row.FK_Rubrica > 0 AndAlso row.FK_Rubrica < 12 Then
                                        'Vou buscar a rubrica Ex: 08 01 02 000 e vejo se está no balancete com o formato 8.1.1 e daí sei se FK_rubrica=1
                                        Dim FKRubrica As Integer = row.FK_Rubrica
                                        If Not Balanco.Exists(Function(x) x.FK_Rubrica = FKRubrica AndAlso x.Nome_Atividade = Atividade AndAlso x.Nome_FonteFinanc = NumFF) Then
                                            If row.Actividade = Linha2017.Nome_Atividade And Linha2017.FK_Rubrica = FKRubrica And row.Num_FF = Linha2017.Nome_FonteFinanc And row.Saldo <> 0 And row.PK_NGuiaDescriminiada >= 0 Then
                                                Dispendido_Mes += row.Saldo
                                                row.PK_NGuiaDescriminiada = -999 * row.PK_NGuiaDescriminiada
                                            End If
                                        End If
                                    End If
                                End If
                            Next


                        End If

                        ' Transfer is the month total minus spending. For example, Saldo_Transitar
                        ' 450, requisitions 300 and spending 200 give Total_Mes 750 and
                        ' Mes_Transferencia 550.
                        Mes_Transferencia = UtilService.Arredonda(Total_Mes - Dispendido_Mes, 2)
                        ' Rows with an empty rubric name leave the Select without being added,
                        ' after all their matching has already been done.
                        If Linha2017.Nome_Rubrica = "" Then
                            Exit Select
                        End If
                        ' In January a row is dropped only when every amount is zero. A single
                        ' nonzero column keeps it.
                        If (Mes = 1 AndAlso (SaldoAnoAnterior = 0 AndAlso Requisitado_Acumulado = 0 AndAlso Dispendido_Acumulado = 0 AndAlso Saldo_Transitar = 0 AndAlso Requisitado_Mes = 0 AndAlso Total_Mes = 0 AndAlso Mes_Transferencia = 0)) Then
                            Exit Select
                        Else
                            Balanco.Add(New DTOBalancete(0, Linha2017.FK_Rubrica, Linha2017.Nome_Rubrica, Linha2017.Tipo_Rubrica, Linha2017.FK_Atividade, Linha2017.Nome_Atividade,
                                   Linha2017.FK_FonteFinanciamento, Linha2017.Nome_FonteFinanc, SaldoAnoAnterior, Requisitado_Acumulado, Dispendido_Acumulado, Saldo_Transitar, Requisitado_Mes,
                                                             Total_Mes, UtilService.Arredonda(Dispendido_Mes, 2), Mes_Transferencia, False, False))
                        End If

                    ' Title rows are copied with their balance columns. Requisitado and Dispendido
                    ' are 0, and Total_Mes and Mes_Transferencia are still 0 for titles; the
                    ' title-row pass below sets the month columns.
                    Case DTOBalancete.Tipos.TipoRubrica.Rubrica.Titulo
                        Dim FKFF As Integer = Linha2017.FK_FonteFinanciamento
                        Dim Nome As String = Linha2017.Nome_FonteFinanc
                        Dim Requisitado As Double = 0
                        Dim Dispendido As Double = 0
                        Balanco.Add(New DTOBalancete(0, Linha2017.FK_Rubrica, Linha2017.Nome_Rubrica, Linha2017.Tipo_Rubrica, Linha2017.FK_Atividade, Linha2017.Nome_Atividade, FKFF, Nome,
                               SaldoAnoAnterior, Requisitado_Acumulado, Dispendido_Acumulado, Saldo_Transitar, UtilService.Arredonda(Requisitado, 2), Total_Mes, Dispendido, Mes_Transferencia, False, False))
                End Select


            Next

            ' After the loop, the personnel checks for the 111 and 243 sources get the same
            ' sheets, requisitions and guide list, including the guides already marked as used.
            BalanceteService.CheckRubricasFaltamBalancete_Pessoal_APartir2015(FK_FF111, FFService.GetFF_111(Ano, ""), Balanco, Folhas_111, Requisicoes_111, GuiasDescontoRepostoSaldos, Ano)
            BalanceteService.CheckRubricasFaltamBalancete_Pessoal_APartir2015(FK_FF243, FFService.GetFF_243(Ano, ""), Balanco, Folhas_123, Requisicoes_123, GuiasDescontoRepostoSaldos, Ano)

            ' The extra-personnel check runs only when sheets or requisitions were kept under the
            ' month-0 name.
            ListaFolhasVencimento_123Extra = AuxGetListaRubricasFolhasVenc(FolhasVenc_AnoAnterior, FFService.GetFF_123_ExtraPessoal(Ano, 0, ""))
            ListaRequisicoesVencimento_123Extra = AuxGetListaRubricasRequicaoVenc(RequisicoesVenc_AnoAnterior, FFService.GetFF_123_ExtraPessoal(Ano, 0, ""))
            If ListaFolhasVencimento_123Extra.Count > 0 OrElse ListaRequisicoesVencimento_123Extra.Count > 0 Then
                BalanceteService.CheckRubricasFaltamBalancete_Pessoal_APartir2015(FK_FF123_ExtraPessoal_AnoCorr_Dez, FFService.GetFF_123_ExtraPessoal(Ano, 0, ""), Balanco, ListaFolhasVencimento_123Extra, ListaRequisicoesVencimento_123Extra, GuiasDescontoRepostoSaldos, Ano)
            End If
            'quando muda de ano, tem mudança de FF 
            If FK_FF123_ExtraPessoal_AnoCorr_Dez <> FK_FF123_ExtraPessoal Then

                ListaFolhasVencimento_123Extra = AuxGetListaRubricasFolhasVenc(FolhasVenc_AnoAnterior, FFService.GetFF_123_ExtraPessoal(Ano, Mes, ""))
                ListaRequisicoesVencimento_123Extra = AuxGetListaRubricasRequicaoVenc(RequisicoesVenc_AnoAnterior, FFService.GetFF_123_ExtraPessoal(Ano, Mes, ""))
                If ListaFolhasVencimento_123Extra.Count > 0 OrElse ListaRequisicoesVencimento_123Extra.Count > 0 Then
                    BalanceteService.CheckRubricasFaltamBalancete_Pessoal_APartir2015(FK_FF123_ExtraPessoal, FFService.GetFF_123_ExtraPessoal(Ano, Mes, ""), Balanco, ListaFolhasVencimento_123Extra, ListaRequisicoesVencimento_123Extra, GuiasDescontoRepostoSaldos, Ano)
                End If
            End If

            ' This receives both the full and the matched requisition and charge lists, the column
            ' entries that are left, and the guide totals.
            BalanceteService.CheckRubricasFaltamBalancete_Contabilidade_APartir2017(Ano, Balanco, RequisicoesFF111AteMes, RequisicoesFF111AteMesGeradas,
                                                               EncargosFF111AteMes, EncargosFF111AteMesGeradas, ValoresColunas,
                                                               ValoresColuna5, GuiasDescontoRepostoSaldos, ValorTotalGuias, ValorTotalGuiasPagas)

            ' Rows whose PK_BalanceteDiscriminacao is -999999 are run through the per-source
            ' totals as well. Rows added directly in this method pass 0 as the first constructor
            ' argument.
            For Each row As DTOBalancete In Balanco.Where(Function(x) x.PK_BalanceteDiscriminacao = -999999)
                ' ver se contem rubrica ent
                CheckValoresEntidadesPatronais(row.Nome_Rubrica, Balanco, row.Nome_FonteFinanc, SaldosAnosAnteriores_POrFF, Dispendido_POrFF, Despesa_POrFF, Requisicoes_POrFF, Transitar_POrFF)
            Next


            'ver se existem linhas de pagas parciais para 123
            Dim ReqFundos123Complemento As New List(Of Tuple(Of Integer, String, Integer, Date, Double, Integer))
            ' The guide details are read only before 2024, because only the pre-2024 branch below
            ' uses them.
            If Ano < 2024 Then
                ReqFundos123Complemento = VencimentosService.GetValorTotalGuiasAno_ComTipoDescontoEData(IDEscola, Ano, Mes)
            End If

            ' For each title row with a numeric source name, the month columns are rebuilt from
            ' the entry records of ReqFundosResumo and the paid guide total.
            For Each row In Balanco.Where(Function(x) x.Tipo_Rubrica = DTOBalancete.Tipos.TipoRubrica.Rubrica.Titulo)
                Dim FK_Fonte As Integer = row.FK_FonteFinanciamento
                Dim FF_Fonte As String = row.Nome_FonteFinanc
                If Not IsNumeric(FF_Fonte) Then Continue For
                Dim ValorTotalReqGuias As Double = 0
                Dim ValorFolhasGuias_123_Complemento As Double = 0
                ' Paid guides are matched by funding-source key. Without a match, spending stays
                ' 0.
                Dim tTotalFFComplemento As Tuple(Of Integer, String, Double) = ValorTotalGuiasPagas.FirstOrDefault(Function(x) x.Item1 = FK_Fonte)
                If tTotalFFComplemento IsNot Nothing Then ValorFolhasGuias_123_Complemento = tTotalFFComplemento.Item3

                If Ano >= 2024 Then
                    'IMPORTANTE COMENTAR QUANDO EntradasPagasExtra.Count > 0
                    'Há casos em que é posto numa ano a entrada de 123 e no ano a seguir a requisicao. O ano da reqisição pode ser igual ou menor ao ano que está a ser executado.
                    'Na verdade como já vamos fazer depois da alteração tem ser sempre o mesmo ano.
                    'Há instituições com esta bronca. TOmar atenção Redes de 9 que já passaram a usar anulação!!!!!!
                    'Por isso não somos radicais e vemos o desconto da folha quer sejado ano corrente quer de outro ano.
                    If ReqFundosResumo.ContainsKey(row.Nome_FonteFinanc) Then
                        Dim ValorTotalEntradasPagasExtra_Exterior As Double = 0
                        Dim ValorTotalEntradasPagasExtra_Continente As Double = 0
                        Dim ValorTotalEntradasPagasExtra_AcSanitaria As Double = 0
                        Dim EntradasPagasExtra_IRS As Double = 0
                        Dim EntradasPagasExtra_CGA As Double = 0

                        Dim EntradasPagasExtra As List(Of DTOReqFundosResumo) = ReqFundosResumo.Item(row.Nome_FonteFinanc).Where(Function(x) x._TipoRegisto = 30).ToList
                        If EntradasPagasExtra IsNot Nothing AndAlso EntradasPagasExtra.Count > 0 Then
                            ValorTotalEntradasPagasExtra_Exterior = EntradasPagasExtra.Sum(Function(x) x._ValorEntradaFC)
                        End If

                        EntradasPagasExtra = ReqFundosResumo.Item(row.Nome_FonteFinanc).Where(Function(x) x._TipoRegisto = 40).ToList
                        If EntradasPagasExtra IsNot Nothing AndAlso EntradasPagasExtra.Count > 0 Then
                            ValorTotalEntradasPagasExtra_Continente = EntradasPagasExtra.Sum(Function(x) x._ValorEntradaFC)
                        End If

                        EntradasPagasExtra = ReqFundosResumo.Item(row.Nome_FonteFinanc).Where(Function(x) x._TipoRegisto = 50).ToList
                        If EntradasPagasExtra IsNot Nothing AndAlso EntradasPagasExtra.Count > 0 Then
                            ValorTotalEntradasPagasExtra_AcSanitaria = EntradasPagasExtra.Sum(Function(x) x._ValorEntradaFC)
                        End If

                        EntradasPagasExtra = ReqFundosResumo.Item(row.Nome_FonteFinanc).Where(Function(x) x._TipoRegisto = 20).ToList
                        If EntradasPagasExtra IsNot Nothing AndAlso EntradasPagasExtra.Count > 0 Then
                            EntradasPagasExtra_IRS = EntradasPagasExtra.Sum(Function(x) x._ValorEntradaFC)
                        End If

                        EntradasPagasExtra = ReqFundosResumo.Item(row.Nome_FonteFinanc).Where(Function(x) x._TipoRegisto = 60).ToList
                        If EntradasPagasExtra IsNot Nothing AndAlso EntradasPagasExtra.Count > 0 Then
                            EntradasPagasExtra_CGA = EntradasPagasExtra.Sum(Function(x) x._ValorEntradaFC)
                        End If

                        ' The CGA sum is reduced by the amount this source has in Transitar_POrFF.
                        If EntradasPagasExtra_CGA <> 0 AndAlso Transitar_POrFF.ContainsKey(row.Nome_FonteFinanc) Then EntradasPagasExtra_CGA -= Transitar_POrFF.Item(row.Nome_FonteFinanc)

                        ' For example, records of type 30 totalling 1000, IRS 200 and CGA 300
                        ' reduced by 50 give 1450. Subtracting 400 from Despesa_POrFF then gives
                        ' 1050.
                        ValorTotalReqGuias = ValorTotalEntradasPagasExtra_Exterior + EntradasPagasExtra_IRS + EntradasPagasExtra_CGA

                        If ValorTotalEntradasPagasExtra_Exterior <> 0 AndAlso Despesa_POrFF.ContainsKey(row.Nome_FonteFinanc) Then ValorTotalReqGuias -= Despesa_POrFF.Item(row.Nome_FonteFinanc)
                        ' The type 40 amount is added net of Requisicoes_POrFF. Only source
                        ' "443017" adds it in full when no entry exists.
                        If ValorTotalEntradasPagasExtra_Continente <> 0 Then
                            If Requisicoes_POrFF.ContainsKey(row.Nome_FonteFinanc) Then
                                ValorTotalReqGuias += ValorTotalEntradasPagasExtra_Continente - Requisicoes_POrFF.Item(row.Nome_FonteFinanc)
                            ElseIf row.Nome_FonteFinanc = "443017" Then
                                ValorTotalReqGuias += ValorTotalEntradasPagasExtra_Continente
                            End If
                        End If
                        ' The type 50 amount is added net of SaldosAnosAnteriores_POrFF, and only
                        ' when that source has an entry.
                        If ValorTotalEntradasPagasExtra_AcSanitaria <> 0 AndAlso SaldosAnosAnteriores_POrFF.ContainsKey(row.Nome_FonteFinanc) Then ValorTotalReqGuias += ValorTotalEntradasPagasExtra_AcSanitaria - SaldosAnosAnteriores_POrFF.Item(row.Nome_FonteFinanc)
                    End If
                Else
                    'SECALHAR É BLOCO IGUAL AO DE CIMA E FICA ESTE 2024 . IRS E RECIBOS DÃO PARA TED E COLOCAÇÃO DE CHEQUE. NÃO UTILIZAM O CGA DIFERIDO. JA É PELA ANULAÇÃO
                    'IMPORTANTE COMENTAR QUANDO EntradasPagasExtra.Count > 0
                    'Há casos em que é posto numa ano a entrada de 123 e no ano a seguir a requisicao. O ano da reqisição pode ser igual ou menor ao ano que está a ser executado
                    'Ficamos pela parcial uma vez que a requisição veio sem cabimento. Provavelmente por anulação de cabimento que teve o começo no ano anterior
                    'Há instituições com esta bronca.
                    If ReqFundosResumo.ContainsKey(row.Nome_FonteFinanc) Then
                        Dim ValorTotalEntradas_Ordenados_Parcial As Double = 0
                        Dim ValorTotalEntradas_Ordenados_Complemento As Double = 0
                        Dim ValorTotalEntradas_Ss_Parcial As Double = 0
                        Dim ValorTotalEntradas_Ss_Complemento As Double = 0
                        Dim ValorTotalEntradas_Ss_Reposto As Double = 0
                        ' Before 2024, each record group is valued through
                        ' GetValoresGuias_DVencimentos with a code list. The year comes from the
                        ' first record of the group, and the months are the group's distinct
                        ' request months.
                        Dim EntradasPagasExtra As List(Of DTOReqFundosResumo) = ReqFundosResumo.Item(row.Nome_FonteFinanc).Where(Function(x) x._TipoRegisto = 30 Or x._TipoRegisto = 33).ToList
                        If EntradasPagasExtra IsNot Nothing AndAlso EntradasPagasExtra.Count > 0 Then
                            ValorTotalEntradas_Ordenados_Parcial = GetValoresGuias_DVencimentos(ReqFundos123Complemento, EntradasPagasExtra.FirstOrDefault._AnoRequisicao, EntradasPagasExtra.Select(Function(x) x._MesRequisicao).Distinct.ToList, row.Nome_FonteFinanc, {3, 33}.ToList, Nothing)
                        End If

                        EntradasPagasExtra = ReqFundosResumo.Item(row.Nome_FonteFinanc).Where(Function(x) x._TipoRegisto = 40).ToList
                        If EntradasPagasExtra IsNot Nothing AndAlso EntradasPagasExtra.Count > 0 Then
                            ValorTotalEntradas_Ordenados_Complemento = GetValoresGuias_DVencimentos(ReqFundos123Complemento, EntradasPagasExtra.FirstOrDefault._AnoRequisicao, EntradasPagasExtra.Select(Function(x) x._MesRequisicao).Distinct.ToList, row.Nome_FonteFinanc, {4}.ToList, Nothing)
                        End If
                        EntradasPagasExtra = ReqFundosResumo.Item(row.Nome_FonteFinanc).Where(Function(x) x._TipoRegisto = 60).ToList
                        If EntradasPagasExtra IsNot Nothing AndAlso EntradasPagasExtra.Count > 0 Then
                            ValorTotalEntradas_Ss_Parcial = GetValoresGuias_DVencimentos(ReqFundos123Complemento, EntradasPagasExtra.FirstOrDefault._AnoRequisicao, EntradasPagasExtra.Select(Function(x) x._MesRequisicao).Distinct.ToList, row.Nome_FonteFinanc, {12}.ToList, Nothing)
                        End If
                        EntradasPagasExtra = ReqFundosResumo.Item(row.Nome_FonteFinanc).Where(Function(x) x._TipoRegisto = 50).ToList
                        If EntradasPagasExtra IsNot Nothing AndAlso EntradasPagasExtra.Count > 0 Then
                            ValorTotalEntradas_Ss_Complemento = GetValoresGuias_DVencimentos(ReqFundos123Complemento, EntradasPagasExtra.FirstOrDefault._AnoRequisicao, EntradasPagasExtra.Select(Function(x) x._MesRequisicao).Distinct.ToList, row.Nome_FonteFinanc, {5}.ToList, Nothing)
                        End If
                        EntradasPagasExtra = ReqFundosResumo.Item(row.Nome_FonteFinanc).Where(Function(x) x._TipoRegisto = 20).ToList
                        If EntradasPagasExtra IsNot Nothing AndAlso EntradasPagasExtra.Count > 0 Then
                            ' Type 20 passes Nothing as the fifth argument and the codes 3, 33, 4,
                            ' 12 and 5 as the last one, the reverse of the other groups.
                            ValorTotalEntradas_Ss_Reposto = GetValoresGuias_DVencimentos(ReqFundos123Complemento, EntradasPagasExtra.FirstOrDefault._AnoRequisicao, EntradasPagasExtra.Select(Function(x) x._MesRequisicao).Distinct.ToList, row.Nome_FonteFinanc, Nothing, {3, 33, 4, 12, 5}.ToList)
                        End If
                        ValorTotalReqGuias = ValorTotalEntradas_Ordenados_Parcial + ValorTotalEntradas_Ordenados_Complemento + ValorTotalEntradas_Ss_Parcial + ValorTotalEntradas_Ss_Complemento + ValorTotalEntradas_Ss_Reposto
                    End If
                End If

                ' For example, Saldo_Inicial 100 and entries 1050 give Total_Mes 1150. With paid
                ' guides of 900, Saldo_Transitar becomes 250.
                Dim _Requisitado As Double = UtilService.Arredonda(row.Saldo_Inicial + ValorTotalReqGuias, 2)
                Dim _Transitar As Double = UtilService.Arredonda(_Requisitado - ValorFolhasGuias_123_Complemento, 2)

                row.Requisitado_Mes = UtilService.Arredonda(ValorTotalReqGuias, 2)
                row.Total_Mes = _Requisitado
                row.Dispendido_Mes = ValorFolhasGuias_123_Complemento
                row.Saldo_Transitar = _Transitar

            Next
            ' In January, rubrics are moved across funding sources. These helpers run after the
            ' title recalculation and before merging.
            If Mes = 1 Then
                BalanceteService.CheckRubricasPassamFF121_2017(Ano, Balanco, GuiasDescontoRepostoSaldos)
                BalanceteService.CheckRubricasPassamFF121_019(Ano, Balanco, GuiasDescontoRepostoSaldos)
                CheckRubricasPassamFF121_095(Ano, Balanco, GuiasDescontoRepostoSaldos)
                CheckRubricasPassamFF121_096(Ano, Balanco, GuiasDescontoRepostoSaldos)
                BalanceteService.CheckRubricasPassamFF288(Ano, Balanco, GuiasDescontoRepostoSaldos)
                BalanceteService.CheckRubricasPassamFF288_019(Ano, Balanco, GuiasDescontoRepostoSaldos)
                BalanceteService.CheckRubricasPassamFF119(Ano, Balanco, GuiasDescontoRepostoSaldos)
                CheckRubricasPassamFF119_017(Ano, Balanco, GuiasDescontoRepostoSaldos)
                ' This extra transition between two fixed source codes runs only in January 2023.
                If Ano = 2023 Then CheckRubricasPassamFFXXX_YYY(Ano, Balanco, GuiasDescontoRepostoSaldos, "483102", "488017", 2)
            End If

            ' This runs after every step that marks guides as used, so it sees those negated keys.
            BalanceteService.CheckRubricasFaltamBalancete_Contabilidade_GuiasRepSaldos(Ano, Balanco, GuiasDescontoRepostoSaldos)

            ' Merging runs at level 2 first. Level 3 runs only when title rows exist, and level 1
            ' only when some Alinea121 row moved this month.
            BalanceteService.JuntaRubricasBalancete(Balanco, 2, Ano)
            If Balanco.Where(Function(x) x.Tipo_Rubrica = DTOBalancete.Tipos.TipoRubrica.Rubrica.Titulo).Count > 0 Then
                BalanceteService.JuntaRubricasBalancete(Balanco, 3, Ano)
            End If
            If Mes >= 1 AndAlso Balanco.Where(Function(x) x.Tipo_Rubrica = DTOBalancete.Tipos.TipoRubrica.Rubrica.Alinea121 AndAlso (x.Requisitado_Mes <> 0 OrElse x.Dispendido_Mes <> 0)).Count > 0 Then
                BalanceteService.JuntaRubricasBalancete(Balanco, 1, Ano)
            End If
            'temos de ver se tem linha de titulo
            If Balanco.Where(Function(x) x.Tipo_Rubrica = DTOBalancete.Tipos.TipoRubrica.Rubrica.Titulo).Count = 0 Then
                Balanco.Add(New DTOBalancete(0, 0, "D. Vencimentos", DTOBalancete.Tipos.TipoRubrica.Rubrica.Titulo, 0, "--", FK_FF111, FFService.GetFF_111(Ano, ""), 0, 0, 0, 0, 0, 0, 0, 0, False, False))
            End If
            ' Only January also merges rows by rubric key, after the funding-source transitions
            ' have run.
            If Mes = 1 Then
                BalanceteService.JuntaRubricasBalancetePorFKRubrica(Balanco)
            End If
            Return Balanco

        End Function


#End Region

    End Class

End Namespace
