Imports SubSonic
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DAL

Namespace DAL
Partial Public Class MapasFluxoService


#Region "Fluxos de Caixa de Recebimentos"

    ''' <summary>
    ''' Rows are appended in display order, so the position of each lst.Add decides where it appears
    ''' in the map. Mes must be 1 to 12, or building the end date throws. ReceitasComoOpTesouraria
    ''' moves column-5 State revenue into the treasury-operations line and is also passed to the row
    ''' helpers.
    ''' </summary>
    Public Function GetListaFluxosCaixaRecebimentos(ByVal AnoEconomico As Integer, ByVal IdEscola As Integer, ByVal Mes As Integer, ByVal UsaAse As Boolean, ByVal FkAnoEconomico As Integer, Optional ByVal ReceitasComoOpTesouraria As Boolean = False) As DTOFluxosCaixa
        Dim ano As Integer = AnoEconomico
        Dim desde As New DateTime(ano, 1, 1)
        ' The period ends on the last day of Mes. For example, ano 2020 and Mes 2 give 29 February
        ' 2020 through DaysInMonth. This date also limits which RP guide requisitions count as
        ' paid.
        Dim ate As New DateTime(ano, Mes, DateTime.DaysInMonth(ano, Mes))
        Dim balanceteService1 As New BalanceteService
        Dim rfs As New RequisicaoFundosService
        Dim encargosService As New EncargosService
        Dim gs As New GuiasService

        ' The balancete up to Mes drives almost every amount. The month-1 version on the next line
        ' is only handed to the conta de gerência helpers.
        Dim lstBalancete As List(Of DTOBalancete) = balanceteService1.GetBalancete(IdEscola, Ano, Mes, False, UsaASE) ' balancete ate ao mes 
        Dim lstBalanceteAct As List(Of DTOBalancete) = balanceteService1.GetBalancete(IdEscola, Ano, 1, False, UsaAse)

        Dim lst As New List(Of DTOFluxosCaixa.Linha)

        Dim cs As New ContasService

        'saldo da gerencia anterior

        Dim lstBalanceteOE As List(Of DTOBalancete) = lstBalancete.FindAll(Function(x) x.FF = FFService.GetFF_111(ano, ""))

        Dim cgs As New ContaGerenciaService
        ' pkcg identifies the conta de gerência for this school and FkAnoEconomico. Its records
        ' later give the State retention amounts (types "4" and "5") and the SASE balance.
        Dim pkcg As Integer = cgs.GetPKContaGerencia(IdEscola, FkAnoEconomico)
        Dim lstSaldoContaGerenciaAnterior As List(Of DTOContGerenciaRegisto) = GetSaldoGerenciaAnteriorImportanciasEstado(pkcg, IdEscola, ano, Mes, FkAnoEconomico, lstBalanceteAct)


        'receitas de conta gerencia
        Dim lstContaGerenciaReceitas As List(Of DTOContGerenciaRegisto) = GetContaGerenciaReceitasProprias(pkcg, IdEscola, ano, desde, ate, lstBalanceteAct)

        Dim pkActFundos As Integer = pkcg

        Dim lstNotasReceita As List(Of DadosGeraisRubrica) = GetNotasReceita(ano, Mes)
        Dim totalNotasReceita As Double = lstNotasReceita.Sum(Function(x) x.Valor)

        ' The column-5 rubricas for the listed FF codes are loaded only while the field is
        ' Nothing, so a later call on the same instance reuses the list loaded first. Their sum is
        ' the initial balance subtracted in the treasury-operations amount when
        ' ReceitasComoOpTesouraria is set.
        If SaldoInicialColuna5 Is Nothing Then
            Dim ase As New AnoEconomicoConfService
            SaldoInicialColuna5 = ase.GetListaRubricas(ano, IdEscola, 5, New String() {FFService.GetFF_113(ano, ""), FFService.GetFF_119(ano, ""), FFService.GetFF_121(ano, ""), FFService.GetFF_121(ano, "019"), FFService.GetFF_123(ano, ""), FFService.GetFF_123(ano, "019"), FFService.GetFF_129(ano, ""), FFService.GetFF_129(ano, "019"), "242", "242019", FFService.GetFF_243(ano, ""), FFService.GetFF_243(ano, "019"), "280", FFService.GetFF_282(ano, ""), FFService.GetFF_288(ano, ""), FFService.GetFF_288(ano, "019")}.ToList)
        End If

        Dim ofoe As New M_ContaGerenciaOrcamentoEstado(M_ContaGerenciaOrcamentoEstado.Columns.FK_ContaGerencia, pkcg)
        ' When no M_ContaGerenciaOrcamentoEstado row exists for pkcg, pkActFundos becomes 0,
        ' because Nothing assigned to an Integer yields its default value.
        If ofoe.IsNew Then
            pkActFundos = Nothing
        End If

        ' The prior-year balance of FF 111 rubricas is split by economic prefix: 06.02.03, 01 and
        ' 04 count as current, and 11.02.00 (next line) counts as capital. A rubrica matching
        ' neither prefix set enters neither total.
        Dim ofSal As Double = lstBalanceteOE.FindAll(Function(x) x.Nome_Rubrica.StartsWith("06.02.03") Or x.Nome_Rubrica.StartsWith("01") Or x.Nome_Rubrica.StartsWith("04")).Sum(Function(x) x.Saldo_AnoAnterior)
        Dim cpSal As Double = lstBalanceteOE.FindAll(Function(x) x.Nome_Rubrica.StartsWith("11.02.00")).Sum(Function(x) x.Saldo_AnoAnterior)

        lst.Add(New DTOFluxosCaixa.Linha("", "Saldo da gerência anterior", "", "", "", True, DTOFluxosCaixa.TipoRegisto.SemTipo, ""))

        lst.Add(New DTOFluxosCaixa.Linha("", "  Execução orçamental - fundos proprios", "", "", "", False, DTOFluxosCaixa.TipoRegisto.SemTipo, ""))

        ' The same figure fills both value columns, and the fifth column stays empty because
        ' section totals are placed there.
        lst.Add(New DTOFluxosCaixa.Linha("", "      De dotações orçamentais (OE) FF " & FFService.GetFF_111(ano, "") & " - Correntes", ofSal.ToString("0.00"), ofSal.ToString("0.00"), "", False, DTOFluxosCaixa.TipoRegisto.Rec_SaldoGerAnteriorOE, ""))
        lst.Add(New DTOFluxosCaixa.Linha("", "      De dotações orçamentais (OE) FF " & FFService.GetFF_111(ano, "") & " - Capital", cpSal.ToString("0.00"), cpSal.ToString("0.00"), "", False, DTOFluxosCaixa.TipoRegisto.Rec_SaldoGerAnteriorOE, ""))

        ' Own-revenue rows for the balance held by the service come from the period balancete and
        ' the column-5 list. They are added right after the two OE lines.
        Dim receitasPropriasSaldoGerPosseServico As List(Of DTOFluxosCaixa.Linha) = ProcessaReceitasPropriasPosseServico(lstBalancete, ano, IdEscola, SaldoInicialColuna5, ReceitasComoOpTesouraria)

        lst.AddRange(receitasPropriasSaldoGerPosseServico)

        Dim ssgv As List(Of DTOFluxosCaixa.Linha) = SaldoGerenciaAnteriorImportanciasEstado(lstSaldoContaGerenciaAnterior, lstBalancete, ReceitasComoOpTesouraria)
        lst.AddRange(ssgv)

        Dim totalorcamentalfundosproprios As Double = ofSal + cpSal

        ' Only rows whose first value is numeric are counted, so heading rows with empty values
        ' are skipped. sp and sgo are the helper subtotals that join ofSal and cpSal in total I.
        Dim sp As Double = (From x As DTOFluxosCaixa.Linha In receitasPropriasSaldoGerPosseServico
                             Where IsNumeric(x.Valor1)
                             Select CDbl(x.Valor1)).Sum
        Dim sgo As Double = (From x As DTOFluxosCaixa.Linha In ssgv
                             Where IsNumeric(x.Valor1)
                             Select CDbl(x.Valor1)).Sum

        Dim totalReceitasexercicio As Double = totalorcamentalfundosproprios + sp + sgo

        lst.Add(New DTOFluxosCaixa.Linha("", "          I- Total saldo gerência na posse do serviço", "", "", totalReceitasexercicio.ToString("0.00"), True, DTOFluxosCaixa.TipoRegisto.Rec_TotalSaldoGerenciaPosseServico, ""))

        lst.Add(New DTOFluxosCaixa.Linha("", "Receitas de fundos próprios", "", "", "", True, DTOFluxosCaixa.TipoRegisto.SemTipo, ""))

        lst.Add(New DTOFluxosCaixa.Linha("", "Dotações orçamentais OE (FF " & FFService.GetFF_111(ano, "") & ")", "", "", "", True, DTOFluxosCaixa.TipoRegisto.SemTipo, ""))
        ' Each amount is the requested accumulated value plus the current month for FF 111
        ' rubricas, excluding Tipo_Rubrica 3. Rubricas under 11.02.00 go to capital and all others
        ' to current, so each rubrica lands in exactly one of the two.
        Dim estadoCorrente As Double = (From x As DTOBalancete In lstBalanceteOE
                                         Where x.Tipo_Rubrica <> 3 AndAlso Not x.Nome_Rubrica.StartsWith("11.02.00")
                                         Select x.Requisitado_Acumulado + x.Requisitado_Mes).Sum

        Dim estadoCapital As Double = (From x As DTOBalancete In lstBalanceteOE
                                         Where x.Tipo_Rubrica <> 3 AndAlso x.Nome_Rubrica.StartsWith("11.02.00")
                                         Select x.Requisitado_Acumulado + x.Requisitado_Mes).Sum

        lst.Add(New DTOFluxosCaixa.Linha("", "Correntes", "", "", "", True, DTOFluxosCaixa.TipoRegisto.SemTipo, ""))
        ' The FF 111 code is passed as the last argument, unlike the heading rows, which pass an
        ' empty string.
        lst.Add(New DTOFluxosCaixa.Linha("06.03.01", "Transferências correntes - Adm central - Estado", estadoCorrente.ToString("0.00"), estadoCorrente.ToString("0.00"), "", False, DTOFluxosCaixa.TipoRegisto.Rec_LstClassEcoFFReceitas, FFService.GetFF_111(ano, "")))

        lst.Add(New DTOFluxosCaixa.Linha("", "Capital", "", "", "", True, DTOFluxosCaixa.TipoRegisto.SemTipo, ""))
        lst.Add(New DTOFluxosCaixa.Linha("10.03.01", "Transferências capital - Adm central - Estado", estadoCapital.ToString("0.00"), estadoCapital.ToString("0.00"), "", False, DTOFluxosCaixa.TipoRegisto.Rec_LstClassEcoFFReceitas, FFService.GetFF_111(ano, "")))

        'temos de ver as guias RP ja emitidas cuja requisição foi paga até à data indicada
        'cada fk de guia corresponde a uma requisição de fundos

        'neste dicionario meter a FF e somar os valores
        Dim dFFGuia As New Dictionary(Of String, Double)

        Dim novovaloragasto As Double = 0.0

        Dim getguiasrp As List(Of DTOGuias) = New GuiasService().GetListaGuiasRP(ano)


        ' Guides with NReqFundos 0 have no funds requisition and are skipped. A guide counts only
        ' if its requisition was paid on or before the period end. Amounts are summed per FF key;
        ' for example, two paid guides of FF "A" worth 40 and 60 give dFFGuia("A") = 100.
        For Each x As DTOGuias In getguiasrp.Where(Function(x1) x1.NReqFundos <> 0)
            Dim orf As Boolean = rfs.CheckPagamentoRequisicaoFundosMenorIgualDia(IdEscola, ano, x.NReqFundos, ate.Date)
            If Not orf Then
                Continue For
            End If
            If Not dFFGuia.ContainsKey(x.FF) Then
                dFFGuia.Add(x.FF, 0.0)
            End If


            dFFGuia(x.FF) += x.Valor
            novovaloragasto += x.Valor

        Next


        ' The per-FF guide totals go to ProcessaReceitasPropriasFF_V2, which returns the month's
        ' own-revenue rows. Its numeric rows are then summed into totdepdotmes, the same way as
        ' for total I.
        Dim lstReceitasPropriasMes As List(Of DTOFluxosCaixa.Linha) = ProcessaReceitasPropriasFF_V2(IdEscola, ano, Mes, ReceitasComoOpTesouraria, dFFGuia)

        Dim lstSoloRubrica As List(Of DTOFluxosCaixa.Linha) = (From x As DTOFluxosCaixa.Linha In lstReceitasPropriasMes
                                                                Where IsNumeric(x.Valor1)
                                                                Select x).ToList
        Dim totdepdotmes As Double = (From x As DTOFluxosCaixa.Linha In lstSoloRubrica
                                       Select CDbl(x.Valor1)).Sum


        lst.AddRange(lstReceitasPropriasMes)

        ' Total II is State current plus State capital plus the own-revenue rows. totald is I +
        ' II.
        Dim totrcmes As Double = estadoCapital + estadoCorrente + totdepdotmes

        Dim totald As Double = totalReceitasexercicio + totrcmes

        'calcular o total tesouro
        Dim lstRubricasTesouro As List(Of DTOBalancete) = (From x As DTOBalancete In lstBalancete
                                                            Where x.Nome_Rubrica.StartsWith("30.02.06.01") Or x.Nome_Rubrica.StartsWith("30.02.06.05") Or x.Nome_Rubrica.StartsWith("30.02.06.06") Or x.Nome_Rubrica.StartsWith("30.02.06.11") Or x.Nome_Rubrica.StartsWith("30.02.06.13") Or x.Nome_Rubrica.StartsWith("30.02.06.14")).ToList

        ' Treasury receipts come from rubricas under the six 30.02.06 prefixes. Both the
        ' accumulated and the month requested amounts are added and rounded to 2 decimals to give
        ' total III. With no matching rubricas both stay 0.
        Dim totalTesouroRequisitado As Double = 0.0
        Dim totaltesourosaldo As Double = 0.0
        If lstRubricasTesouro.Count > 0 Then
            totalTesouroRequisitado = (From x As DTOBalancete In lstRubricasTesouro
                                       Select x.Requisitado_Acumulado).Sum
            totaltesourosaldo = (From x As DTOBalancete In lstRubricasTesouro
                                 Select x.Requisitado_Mes).Sum
        End If

        Dim totaltesouro As Double = UtilService.Arredonda(totalTesouroRequisitado + totaltesourosaldo, 2)
        ' Total IV is I + II + III, which matches the label of the row added below.
        Dim totalRec As Double = totalReceitasexercicio + totrcmes + totaltesouro

        lst.Add(New DTOFluxosCaixa.Linha("", "  II- Total das receitas de fundos próprios", "", "", totrcmes.ToString("0.00"), True, DTOFluxosCaixa.TipoRegisto.Rec_TotalReceitasFundosProprios, ""))
        lst.Add(New DTOFluxosCaixa.Linha("", "  Total das receitas do exercicio (I+II)", "", "", totald.ToString("0.00"), True, DTOFluxosCaixa.TipoRegisto.SemTipo, ""))

        lst.Add(New DTOFluxosCaixa.Linha("", "  III- Total recebido do tesouro em receitas próprias", "", "", totaltesouro.ToString("0.00"), True, DTOFluxosCaixa.TipoRegisto.Rec_RecebidoTesouroEmContaReceitasProprias, ""))

        lst.Add(New DTOFluxosCaixa.Linha("", "  IV- Total de recebimentos do exercicio (I+II+III)", "", "", totalRec.ToString("0.00"), True, DTOFluxosCaixa.TipoRegisto.SemTipo, ""))

#Region "Receitas de Estado"


        Dim vlestadocorr As Double = 0.0
        Dim vlestadoreqcoluna5 As Double = 0.0
        Dim vlestadosaldotransitar As Double = 0.0
        If Not lstBalancete Is Nothing Then
            ' Only the first type-2 "Coluna 6" row is used for State revenue. Every type-2 "Coluna
            ' 5" row is summed, but only when ReceitasComoOpTesouraria is set. A Nothing balancete
            ' leaves all three values at 0.
            If lstBalancete.Exists(Function(x) x.Tipo_Rubrica = 2 AndAlso x.Nome_Rubrica = "Coluna 6") Then
                Dim vlestadocor As DTOBalancete = lstBalancete.FirstOrDefault(Function(x) x.Tipo_Rubrica = 2 AndAlso x.Nome_Rubrica = "Coluna 6")
                vlestadocorr = vlestadocor.Requisitado_Acumulado + vlestadocor.Requisitado_Mes
            End If
            If ReceitasComoOpTesouraria Then
                If lstBalancete.Exists(Function(x) x.Tipo_Rubrica = 2 AndAlso x.Nome_Rubrica = "Coluna 5") Then
                    For Each x As DTOBalancete In lstBalancete.Where(Function(x1) x1.Tipo_Rubrica = 2 AndAlso x1.Nome_Rubrica = "Coluna 5")
                        vlestadoreqcoluna5 += x.Requisitado_Acumulado + x.Requisitado_Mes
                        vlestadosaldotransitar += x.Saldo_Transitar  'SALDOS transitam por completo
                    Next
                End If
            End If
        End If

        ' Record type "4" gives the State revenue retention and type "5" gives the treasury
        ' retention. Each uses its debit value, or 0 when the record is absent.
        Dim rtgconta As DTOContGerenciaRegisto = lstSaldoContaGerenciaAnterior.Find(Function(x) x.Tipo_Registo = "4")
        Dim rtgtesouro As DTOContGerenciaRegisto = lstSaldoContaGerenciaAnterior.Find(Function(x) x.Tipo_Registo = "5")
        Dim vlrtgconta As Double = If(rtgconta Is Nothing, 0.0, rtgconta.Valor_Debito)
        Dim vlrtgtesouro As Double = If(rtgtesouro Is Nothing, 0.0, rtgtesouro.Valor_Debito)
        lst.Add(New DTOFluxosCaixa.Linha("", "Importâncias recebidas para entrega ao Estado ou outras entidades - fundos alheios", "", "", "", True, DTOFluxosCaixa.TipoRegisto.SemTipo, ""))

        Dim vlrtgcontaU2 As Double = UtilService.Arredonda(vlrtgconta, 2)
        lst.Add(New DTOFluxosCaixa.Linha("", "  Receitas de Estado", "", vlrtgcontaU2.ToString("0.00"), "", False, DTOFluxosCaixa.TipoRegisto.Rec_ImportRetidasEntregaEstadoOutrasEntReceitasEstado, ""))

        Dim vlrtgtiu2 As Double = 0.0
        ' With the flag, treasury operations equal the type-5 debit plus (column-5 balance carried
        ' forward minus the initial column-5 balance) plus the column-6 requested amount; for
        ' example, 100 + (50 − 20) + 30 = 160. Without the flag the column-5 part is left out,
        ' giving 130.
        If ReceitasComoOpTesouraria Then
            Dim saldoincial As Double = 0.0
            If Not SaldoInicialColuna5 Is Nothing AndAlso SaldoInicialColuna5.Count > 0 Then
                saldoincial = SaldoInicialColuna5.Sum(Function(x) x.Valor)
            End If
            vlrtgtiu2 = UtilService.Arredonda(vlrtgtesouro + (vlestadosaldotransitar - saldoincial) + vlestadocorr, 2)
        Else
            vlrtgtiu2 = UtilService.Arredonda(vlrtgtesouro + vlestadocorr, 2)
        End If
        lst.Add(New DTOFluxosCaixa.Linha("", "  Operações de Tesouraria", "", vlrtgtiu2.ToString("0.00"), "", False, DTOFluxosCaixa.TipoRegisto.Rec_ImportRetidasEntregaEstadoOutrasEntOperTesouraria, ""))

        ' Total V adds the two rounded lines above, so it matches the displayed figures.
        lst.Add(New DTOFluxosCaixa.Linha("", "      V - Totais das retenções de fundos alheios", "", "", (vlrtgcontaU2 + vlrtgtiu2).ToString("0.00"), True, DTOFluxosCaixa.TipoRegisto.SemTipo, ""))

#Region "====== descontos em vencimentos e salários"

        lst.Add(New DTOFluxosCaixa.Linha("", "Descontos em vencimentos e salários", "", "", "", False, DTOFluxosCaixa.TipoRegisto.SemTipo, ""))

        Dim vrtgCont As Double = UtilService.Arredonda(vlrtgconta, 2)
        ' The amount is written into the description text and also stored in Val0 for numeric use.
        ' The treasury line below shows only the type-5 debit, without the column-5 and column-6
        ' parts added earlier.
        Dim l2 As New DTOFluxosCaixa.Linha("", "  Receitas do Estado .....................".ToString & vrtgCont.ToString("0.00"), "", "", "", False, DTOFluxosCaixa.TipoRegisto.Rec_DescontosVencSalariosReceitasEstado, "")
        l2.Val0 = Math.Round(vrtgCont, 2)
        lst.Add(l2)

        Dim vrgTiu As Double = UtilService.Arredonda(vlrtgtesouro, 2)
        Dim l1 As New DTOFluxosCaixa.Linha("", "  Operações de tesouraria ............... ".ToString & vrgTiu.ToString("0.00"), "", "", "", False, DTOFluxosCaixa.TipoRegisto.Rec_DescontosVencSalariosOperTesouraria, "")
        l1.Val0 = Math.Round(vrgTiu, 2)
        lst.Add(l1)

#End Region


#End Region

#Region "SASE"


        Dim valorsasesaldoanterior As Double = 0.0

        ' The SASE section appears only for years up to 2016. For later years
        ' valorsasesaldoanterior stays 0 and no rows are added. The value is the debit of the
        ' first type-"1" record fetched with the period start date.
        If ano <= 2016 Then
            Dim lcs As List(Of DTOContGerenciaRegisto) = cgs.GetContaGerenciaSASE(pkcg, IdEscola, desde, False)
            If Not lcs Is Nothing AndAlso lcs.Count > 0 Then
                Dim rsase As DTOContGerenciaRegisto = lcs.FirstOrDefault(Function(x) x.Tipo_Registo = "1")
                valorsasesaldoanterior = If(rsase Is Nothing, 0.0, rsase.Valor_Debito)
            End If

            lst.Add(New DTOFluxosCaixa.Linha("", "SASE", "", "", "", False, DTOFluxosCaixa.TipoRegisto.SemTipo, ""))
            lst.Add(New DTOFluxosCaixa.Linha("", "    Saldo da Gerência Anterior", "", valorsasesaldoanterior.ToString("0.00"), "", False, DTOFluxosCaixa.TipoRegisto.Rec_SASESaldoGerenciaAnterior, ""))
        End If

#End Region

        ' The grand total is IV + V + the SASE prior balance. For example, after 2016, 1800 + 400
        ' + 0 = 2200.
        Dim tgcm As Double = totalRec + vlrtgcontaU2 + vlrtgtiu2 + valorsasesaldoanterior

        lst.Add(New DTOFluxosCaixa.Linha("", "      Total geral do mapa de fluxos de caixa (IV+V)", "", "", tgcm.ToString("0.00"), True, DTOFluxosCaixa.TipoRegisto.Rec_TotalGeralMapaFluxosCaixa, ""))

        ' The DTO carries the rows plus total II as a separate figure, and the third argument is
        ' fixed at 0.
        Dim dto As New DTOFluxosCaixa(lst, totrcmes, 0.0, ano, Mes)
        Return dto
    End Function

#End Region

End Class
End Namespace
