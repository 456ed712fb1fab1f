' Builds the payments side of a school's cash-flow map for one economic year and month, and
' returns its rows as a DTOFluxosCaixa. GetListaFluxosCaixaPagamentos loads the month's balancete,
' ledger entries, guides and revenue notes. It then emits header and value rows in a fixed order:
' own-fund expense from OE allocations (I) and from own revenues (II), delivery to the treasury
' (III), total payments (IV), third-party funds received and delivered with their total (V), the
' balance carried forward (VI), and the grand total IV+V+VI. It shares instance state with the
' rest of MapasFluxoService: LancamentosPOC is reloaded on every call, while DcClassDescricao and
' SaldoInicialColuna5 are loaded only while still Nothing and are then reused by later calls on
' the same instance. Amounts go into rows as strings formatted "0.00", and some of them are later
' parsed back to build totals.
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
Partial Public Class MapasFluxoService

    ''' <summary>
    ''' Returns a new DTOFluxosCaixa built from the rows gathered in lst, in the order they were
    ''' added. Every total row is computed from values obtained earlier in the method, so the
    ''' sections must stay in this order. ReceitasComoOpTesouraria chooses between the month-only
    ''' and the accumulated treasury balance, and it is also passed to the own-revenue block. UsaAse
    ''' is passed only to the balancete loads.
    ''' </summary>
    Public Function GetListaFluxosCaixaPagamentos(AnoEconomico As Integer, IdEscola As Integer, Mes As Integer, FluxosRecebimentos As DTOFluxosCaixa, UsaAse As Boolean, FkAnoEconomico As Integer, Optional ReceitasComoOpTesouraria As Boolean = False) As DTOFluxosCaixa

        Dim BalanceteFF As New BalanceteService
        ' Balancete of the requested month. Rows are told apart by Tipo_Rubrica: 1 holds
        ' funding-source balances, 2 holds the "Coluna 5" and "Coluna 6" rows, and 3 holds
        ' complementary allowance rows. Each kind feeds a different part of the map below.
        Dim lstBalancete As List(Of DTOBalancete) = BalanceteFF.GetBalancete(IdEscola, AnoEconomico, Mes, False, UsaAse)
        Dim lst As New List(Of DTOFluxosCaixa.Linha)

        'ALGUNS DADOS JUSTIFICAM QUE SEJAM CARREGADOS PREVIAMENTE POIS AS INFORMAÇÕES A PARTIR DELES VÊM A SER CARREGADOS EM PRIVADAS DAS QUAIS NÃO DERIVA O CARREGAMENTO PRÉVIO
        LancamentosPOC = GetLancamentos(IdEscola, AnoEconomico, Mes)
        ' Loaded only once per service instance. A later call for another school or year keeps the
        ' dictionary from the first load, plus any personnel rubrics merged into it below.
        If DcClassDescricao Is Nothing Then
            DcClassDescricao = GetDcClassifEconomicasDescricao(IdEscola, AnoEconomico)
        End If
        Dim DcRubricas = GetDcRubricasDescricaoPessoal() 'Tem que haver uma descrição para  todo o tipo de rubricas independentemente da sua natureza; Podem portanto haver rubricas que não estão nem na lista de relatório nem na contabilidade que sejam referidas  dentro deste handle; Assim, todas as rubricas existentes devem ser mapeadas na memória para este efeito;
        For Each rub In DcRubricas.Keys 'Só o iremos procurar se não existir
            ' On a duplicate key the description from the economic classification is kept, and the
            ' personnel rubric description is added only for keys that are not yet present.
            If Not DcClassDescricao.ContainsKey(rub) Then
                DcClassDescricao.Add(rub, DcRubricas(rub))
            End If

        Next

        'Calcula-se aqui apenas com o interesse de verificar se existe algum valor nas despesas correspondentes ao ponto IV; Se não houver calculam-se a zeros. Se houver serão calculadas na altura do seu apuramento
        Dim GuiasAdicionaisColuna6 = GetGuiasReposicaoSaldoComDataPagamento(AnoEconomico, Mes)
        Dim GuiasAdicionaisColuna6CompReceita = GetGuiasCompReceita(AnoEconomico, Mes)
        Dim TotalRecebimentosRpCol6Devido = GuiasAdicionaisColuna6CompReceita.Sum(Function(x) x.Valor) 'As rubricas dentro do grupo do pessoal recebem o valor registado em lançamento sem qcra de que os recebiemntos correspondentes tenham ou não sido recebidos; As outras rubricas dentro das despesas de fundos próprios permitem a sua inclusão a partir da coluna 6 apenas se tiverem guia associada, já que se supõe que os seus recebimentos já houveram obrigatoriamente sido recebidos;
        Dim TotalRecebimentosRpCol6 As Double = 0
        Dim guiasNaoPessoalColuna6 = GuiasAdicionaisColuna6.FindAll(Function(x) x.TemReqFundosAssociada = True)
        If Not guiasNaoPessoalColuna6 Is Nothing Then TotalRecebimentosRpCol6 = guiasNaoPessoalColuna6.Sum(Function(y) y.Valor)

        Dim NotasReceita = GetNotasReceita(AnoEconomico, Mes)
        ' Revenue notes make up the third part of the treasury delivery total III.
        Dim TotalNotasReceitaRpCol6 = NotasReceita.Sum(Function(x) x.Valor)

        'Carrega Elementos de Cache de Varios
        If SaldoInicialColuna5 Is Nothing Then
            Dim RubF As New AnoEconomicoConfService
            SaldoInicialColuna5 = RubF.GetListaRubricas(AnoEconomico, IdEscola, 5, New List(Of String) From {FFService.GetFF_113(AnoEconomico),
                                                                                                             FFService.GetFF_119(AnoEconomico),
                                                                                                             FFService.GetFF_121(AnoEconomico), FFService.GetFF_121(AnoEconomico, "019"),
                                                                                                             FFService.GetFF_123(AnoEconomico), FFService.GetFF_123(AnoEconomico, "019"),
                                                                                                             FFService.GetFF_129(AnoEconomico), FFService.GetFF_129(AnoEconomico, "019"),
                                                                                                             "242", "242019",
                                                                                                             FFService.GetFF_243(AnoEconomico), FFService.GetFF_243(AnoEconomico, "019"),
                                                                                                             "280",
                                                                                                             FFService.GetFF_282(AnoEconomico),
                                                                                                             FFService.GetFF_288(AnoEconomico), FFService.GetFF_288(AnoEconomico, "019")})

        End If

        'Carrega valores por rubrica de receita não cobrada que devem ser descontados
        Dim valRecNaoCobColuna5 = GetValoresReceitasNCobradasCol5(IdEscola, AnoEconomico, Mes)

        'Saldo da gerência anterior                                                  
        Dim LstBalanceteMesAnterior = BalanceteFF.GetBalancete(IdEscola, AnoEconomico, 1, False, UsaAse)
        Dim NaoFFPropriosCorrentes = lstBalancete.FindAll(Function(x) Not x.Tipo_Rubrica = 1)
        Dim CActs As New ContaGerenciaService
        Dim PkCg = CActs.GetPKContaGerencia(IdEscola, FkAnoEconomico)
        ' The previous-period balance is read from the conta de gerência key for the school and
        ' FkAnoEconomico. It receives the balancete of month 1, not the requested month. The
        ' returned records are later looked up by Tipo_Registo "4" and "5".
        Dim SaldoGerenciaAnterior = GetSaldoGerenciaAnteriorImportanciasEstado(PkCg, IdEscola, AnoEconomico, Mes, FkAnoEconomico, LstBalanceteMesAnterior)

        Dim SaldoInicialReceitasPropriasPST As Double = 0
        Dim SaldoInicialDostesouro As Double = 0
        Dim DadosColuna5Estado As DTOBalancete = Nothing
        Dim DadosColuna5POC As DTOBalancete = Nothing
        If Not lstBalancete Is Nothing Then
            DadosColuna5POC = lstBalancete.Find(Function(x) x.Tipo_Rubrica = 2 AndAlso x.Nome_Rubrica = "Coluna 6")
            If Not DadosColuna5POC Is Nothing Then SaldoInicialReceitasPropriasPST = DadosColuna5POC.Dispendido_Acumulado + DadosColuna5POC.Dispendido_Mes
            For Each elVal In lstBalancete.Where(Function(x) x.Tipo_Rubrica = 2 AndAlso x.Nome_Rubrica = "Coluna 5")
                SaldoInicialDostesouro += elVal.Saldo_Transitar
            Next
        End If

        Dim TotSaldoAtributiFundosComplementaresCol5 As Double = 0
        Dim TotAbonosComplementaresCol5 As Double = 0
        ' Starts as an empty list, never Nothing. When there are no Tipo 3 rows, every sum taken
        ' over it later is simply 0.
        Dim LstTotAbonAtributosComplementaresCol5 As New List(Of DTOBalancete)
        If Not lstBalancete Is Nothing Then
            If lstBalancete.Exists(Function(x) x.Tipo_Rubrica = 3) Then
                LstTotAbonAtributosComplementaresCol5 = lstBalancete.Where(Function(x) x.Tipo_Rubrica = 3).ToList

            End If
        End If


        ' Section header rows carry text but no amounts.
        lst.Add(New DTOFluxosCaixa.Linha("", "Despesas de fundos próprios", "", "", "", True))
        lst.Add(New DTOFluxosCaixa.Linha("", "  Dotações orçamentais OE", "", "", "", True))
        'Despesas de fundos proprios                                        
        Dim ValorGuiasSaldoTransitadoColuna6 As Double = 0
        Dim ValorGuiasDotacoesOrcamentaisColuna6 As Double = 0
        ' Only guides whose FF is an own-fund source for the year are passed.
        Dim LinhasDotacoesOrcamentais = ProcessaDespesaFundosProprios(FFService.GetFF_111(AnoEconomico), ValorGuiasSaldoTransitadoColuna6, ValorGuiasDotacoesOrcamentaisColuna6, GuiasAdicionaisColuna6.Where(Function(x) FFService.VerificaFFProprios(AnoEconomico, x.FF)).ToList, AnoEconomico)
        lst.AddRange(LinhasDotacoesOrcamentais)
        Dim TotalDespesaPorOE = ValorGuiasSaldoTransitadoColuna6 + ValorGuiasDotacoesOrcamentaisColuna6
        lst.Add(New DTOFluxosCaixa.Linha("", "          I - Total da despesa por c/ OE", "", "", TotalDespesaPorOE.ToString("0.00"), True))

        ' Each own-revenue funding source is processed with empty guide lists. The variable names
        ' do not match the code passed; for example, FF111Correntes processes GetFF_113. Each
        ' Total line at 177 to 192 reads the list with the same variable name, so a rename must
        ' keep those pairs together.
        Dim FF111Correntes = ProcessaDespesaOrcamentaisComCompensacao(FFService.GetFF_113(AnoEconomico), New List(Of DadosGuias), New List(Of DadosGuias), AnoEconomico)
        If FF111Correntes.Exists(Function(x) Not (x.Valor1 = "" AndAlso x.Valor2 = "") OrElse x.Valor3 <> "") Then
            lst.AddRange(FF111Correntes)
        End If

        Dim FF113Capital = ProcessaDespesaOrcamentaisComCompensacao(FFService.GetFF_119(AnoEconomico), New List(Of DadosGuias), New List(Of DadosGuias), AnoEconomico)
        If FF113Capital.Exists(Function(x) Not (x.Valor1 = "" AndAlso x.Valor2 = "") OrElse x.Valor3 <> "") Then
            lst.AddRange(FF113Capital)
        End If

        Dim FF117Servicos = ProcessaDespesaOrcamentaisComCompensacao(FFService.GetFF_121(AnoEconomico), New List(Of DadosGuias), New List(Of DadosGuias), AnoEconomico)
        If FF117Servicos.Exists(Function(x) Not (x.Valor1 = "" AndAlso x.Valor2 = "") OrElse x.Valor3 <> "") Then
            lst.AddRange(FF117Servicos)
        End If

        Dim FF117Capital = ProcessaDespesaOrcamentaisComCompensacao(FFService.GetFF_121(AnoEconomico, "019"), New List(Of DadosGuias), New List(Of DadosGuias), AnoEconomico)
        If FF117Capital.Exists(Function(x) Not (x.Valor1 = "" AndAlso x.Valor2 = "") OrElse x.Valor3 <> "") Then
            lst.AddRange(FF117Capital)
        End If

        Dim FF119Correntes = ProcessaDespesaOrcamentaisComCompensacao(FFService.GetFF_123(AnoEconomico), New List(Of DadosGuias), New List(Of DadosGuias), AnoEconomico)
        If FF119Correntes.Exists(Function(x) Not (x.Valor1 = "" AndAlso x.Valor2 = "") OrElse x.Valor3 <> "") Then
            lst.AddRange(FF119Correntes)
        End If

        Dim FF119Capital = ProcessaDespesaOrcamentaisComCompensacao(FFService.GetFF_123(AnoEconomico, "019"), New List(Of DadosGuias), New List(Of DadosGuias), AnoEconomico)
        If FF119Capital.Exists(Function(x) Not (x.Valor1 = "" AndAlso x.Valor2 = "") OrElse x.Valor3 <> "") Then
            lst.AddRange(FF119Capital)
        End If

        Dim FF121Servicos = ProcessaDespesaOrcamentaisComCompensacao(FFService.GetFF_129(AnoEconomico), New List(Of DadosGuias), New List(Of DadosGuias), AnoEconomico)
        If FF121Servicos.Exists(Function(x) Not (x.Valor1 = "" AndAlso x.Valor2 = "") OrElse x.Valor3 <> "") Then
            lst.AddRange(FF121Servicos)
        End If

        Dim FF121Capital = ProcessaDespesaOrcamentaisComCompensacao(FFService.GetFF_129(AnoEconomico, "019"), New List(Of DadosGuias), New List(Of DadosGuias), AnoEconomico)
        If FF121Capital.Exists(Function(x) Not (x.Valor1 = "" AndAlso x.Valor2 = "") OrElse x.Valor3 <> "") Then
            lst.AddRange(FF121Capital)
        End If

        Dim FF242 = ProcessaDespesaOrcamentaisComCompensacao("242", New List(Of DadosGuias), New List(Of DadosGuias), AnoEconomico)
        If FF242.Exists(Function(x) Not (x.Valor1 = "" AndAlso x.Valor2 = "") OrElse x.Valor3 <> "") Then
            lst.AddRange(FF242)
        End If

        Dim FF242Capital = ProcessaDespesaOrcamentaisComCompensacao("242019", New List(Of DadosGuias), New List(Of DadosGuias), AnoEconomico)
        If FF242Capital.Exists(Function(x) Not (x.Valor1 = "" AndAlso x.Valor2 = "") OrElse x.Valor3 <> "") Then
            lst.AddRange(FF242Capital)
        End If

        Dim FF243 = ProcessaDespesaOrcamentaisComCompensacao(FFService.GetFF_243(AnoEconomico), New List(Of DadosGuias), New List(Of DadosGuias), AnoEconomico)
        If FF243.Exists(Function(x) Not (x.Valor1 = "" AndAlso x.Valor2 = "") OrElse x.Valor3 <> "") Then
            lst.AddRange(FF243)
        End If

        Dim FF243Capital = ProcessaDespesaOrcamentaisComCompensacao(FFService.GetFF_243(AnoEconomico, "019"), New List(Of DadosGuias), New List(Of DadosGuias), AnoEconomico)
        If FF243Capital.Exists(Function(x) Not (x.Valor1 = "" AndAlso x.Valor2 = "") OrElse x.Valor3 <> "") Then
            lst.AddRange(FF243Capital)
        End If

        Dim FF280 = ProcessaDespesaOrcamentaisComCompensacao("280", New List(Of DadosGuias), New List(Of DadosGuias), AnoEconomico)
        If FF280.Exists(Function(x) Not (x.Valor1 = "" AndAlso x.Valor2 = "") OrElse x.Valor3 <> "") Then
            lst.AddRange(FF280)
        End If

        Dim FF303Corrente = ProcessaDespesaOrcamentaisComCompensacao(FFService.GetFF_282(AnoEconomico), New List(Of DadosGuias), New List(Of DadosGuias), AnoEconomico)
        If FF303Corrente.Exists(Function(x) Not (x.Valor1 = "" AndAlso x.Valor2 = "") OrElse x.Valor3 <> "") Then
            lst.AddRange(FF303Corrente)
        End If

        Dim FF320 = ProcessaDespesaOrcamentaisComCompensacao(FFService.GetFF_288(AnoEconomico), New List(Of DadosGuias), New List(Of DadosGuias), AnoEconomico)
        If FF320.Exists(Function(x) Not (x.Valor1 = "" AndAlso x.Valor2 = "") OrElse x.Valor3 <> "") Then
            lst.AddRange(FF320)
        End If

        Dim FF320Capital = ProcessaDespesaOrcamentaisComCompensacao(FFService.GetFF_288(AnoEconomico, "019"), New List(Of DadosGuias), New List(Of DadosGuias), AnoEconomico)
        If FF320Capital.Exists(Function(x) Not (x.Valor1 = "" AndAlso x.Valor2 = "") OrElse x.Valor3 <> "") Then
            lst.AddRange(FF320Capital)
        End If

        ' Only rows whose Valor1 parses as a number are summed, so text rows and blank rows are
        ' skipped. Example: Valor1 values "10.00", "" and "5.50" give 15.5. IsNumeric and CDbl use
        ' the current culture, as ToString("0.00") did when the rows were built.
        Dim TotalFF111Correntes = FF111Correntes.FindAll(Function(x) IsNumeric(x.Valor1)).Sum(Function(x) CDbl(x.Valor1))
        Dim TotalFF113Capital = FF113Capital.FindAll(Function(x) IsNumeric(x.Valor1)).Sum(Function(x) CDbl(x.Valor1))
        Dim TotalFF117Servicos = FF117Servicos.FindAll(Function(x) IsNumeric(x.Valor1)).Sum(Function(x) CDbl(x.Valor1))
        Dim TotalFF117Capital = FF117Capital.FindAll(Function(x) IsNumeric(x.Valor1)).Sum(Function(x) CDbl(x.Valor1))
        Dim TotalFF119Correntes = FF119Correntes.FindAll(Function(x) IsNumeric(x.Valor1)).Sum(Function(x) CDbl(x.Valor1))
        Dim TotalFF119Capital = FF119Capital.FindAll(Function(x) IsNumeric(x.Valor1)).Sum(Function(x) CDbl(x.Valor1))
        Dim TotalFF121Servicos = FF121Servicos.FindAll(Function(x) IsNumeric(x.Valor1)).Sum(Function(x) CDbl(x.Valor1))
        Dim TotalFF121Capital = FF121Capital.FindAll(Function(x) IsNumeric(x.Valor1)).Sum(Function(x) CDbl(x.Valor1))
        Dim TotalFF242 = FF242.FindAll(Function(x) IsNumeric(x.Valor1)).Sum(Function(x) CDbl(x.Valor1))
        Dim TotalFF242019 = FF242Capital.FindAll(Function(x) IsNumeric(x.Valor1)).Sum(Function(x) CDbl(x.Valor1))
        Dim TotalFF243Correntes = FF243.FindAll(Function(x) IsNumeric(x.Valor1)).Sum(Function(x) CDbl(x.Valor1))
        Dim TotalFF243Capital = FF243Capital.FindAll(Function(x) IsNumeric(x.Valor1)).Sum(Function(x) CDbl(x.Valor1))
        Dim TotalFF280 = FF280.FindAll(Function(x) IsNumeric(x.Valor1)).Sum(Function(x) CDbl(x.Valor1))
        Dim TotalFF282Correntes = FF303Corrente.FindAll(Function(x) IsNumeric(x.Valor1)).Sum(Function(x) CDbl(x.Valor1))
        Dim TotalFF288Correntes = FF320.FindAll(Function(x) IsNumeric(x.Valor1)).Sum(Function(x) CDbl(x.Valor1))
        Dim TotalFF288Capital = FF320Capital.FindAll(Function(x) IsNumeric(x.Valor1)).Sum(Function(x) CDbl(x.Valor1))
        ' Total II is the sum of all 16 own-revenue funding-source blocks. This includes blocks
        ' that were not appended to lst, which add 0.
        Dim TotalDespesaPOR_C_RP = TotalFF111Correntes + TotalFF113Capital + TotalFF117Servicos + TotalFF117Capital + TotalFF119Correntes + TotalFF119Capital + TotalFF121Servicos + TotalFF121Capital + TotalFF242 + TotalFF242019 + TotalFF243Correntes + TotalFF243Capital + TotalFF280 + TotalFF282Correntes + TotalFF288Correntes + TotalFF288Capital

        Dim TotalDespesaExercicio_4 = TotalDespesaPorOE + TotalDespesaPOR_C_RP

        Dim LancamentosConta132 = LancamentosPOC.FindAll(Function(x) x._ContaPOC.StartsWith("132"))

        Dim TotalEntregaTesouro_5 = TotalRecebimentosRpCol6 + TotalRecebimentosRpCol6Devido + TotalNotasReceitaRpCol6

        Dim TotalPag = TotalDespesaExercicio_4 + TotalEntregaTesouro_5

        lst.Add(New DTOFluxosCaixa.Linha("", "          II - Total da despesa por c/ receitas próprias", "", "", TotalDespesaPOR_C_RP.ToString("0.00"), True))
        ' Rows that carry a TipoRegisto value can be told apart from the untyped rows around them;
        ' only some rows get one.
        lst.Add(New DTOFluxosCaixa.Linha("", "          Total da despesa do exercicio (I+II)", "", "", TotalDespesaExercicio_4.ToString("0.00"), True, DTOFluxosCaixa.TipoRegisto.Pag_TotalDespesaExercicio))
        lst.Add(New DTOFluxosCaixa.Linha("", "          III - Total da entrega ao tesouro c/ receitas próprias", "", "", TotalEntregaTesouro_5.ToString("0.00"), True, DTOFluxosCaixa.TipoRegisto.Pag_EntregaTesouroContaReceitasProprias))
        lst.Add(New DTOFluxosCaixa.Linha("", "          IV - Total de pagamento do exercicio (I+II+III)", "", "", TotalPag.ToString("0.00"), True))

        Dim ContaColuna4 As DTOContGerenciaRegisto = SaldoGerenciaAnterior.Find(Function(x) x.Tipo_Registo = "4")
        Dim ContaPagamentos5 As DTOContGerenciaRegisto = SaldoGerenciaAnterior.Find(Function(x) x.Tipo_Registo = "5")
        ' If the previous-period records have no Tipo_Registo "4", the balance used here is 0. Its
        ' credit value is reused in the State revenue received row and in total 6.1.
        Dim SaldoColuna4 = If(ContaColuna4 Is Nothing, 0, ContaColuna4.Valor_Credito)
        Dim ValorGuiasOperTesourariaCol6 As Double = 0
        If Not LstTotAbonAtributosComplementaresCol5 Is Nothing Then
            For Each elt In LstTotAbonAtributosComplementaresCol5
                ' The amount spent on complementary allowances is the accumulated spent amount
                ' plus this month's, summed over all Tipo 3 rows.
                ValorGuiasOperTesourariaCol6 += (elt.Dispendido_Acumulado + elt.Dispendido_Mes)

            Next
        End If

        Dim TotalEstadoOutrasEntidades_3 = If(LstTotAbonAtributosComplementaresCol5 Is Nothing, 0, ValorGuiasOperTesourariaCol6 - SaldoColuna4)

        lst.Add(New DTOFluxosCaixa.Linha("", "Importâncias recebidas para entrega ao Estado ou outras entidades - fundos alheios", "", "", "", True))
        Dim ReceitasEstadoTratadasC = UtilService.Arredonda(SaldoColuna4, 2) 'Saldo gerência anterior
        Dim OperTesourariaTratadaC = If(ContaPagamentos5 Is Nothing, 0, ContaPagamentos5.Valor_Credito)
        ' The treasury-operations received amount is the Tipo_Registo "5" credit (0 when that
        ' record is missing) plus the spent amount from the "Coluna 6" row, rounded to 2 decimals.
        Dim TotalRecebimentosReceitasProprias = UtilService.Arredonda(OperTesourariaTratadaC + SaldoInicialReceitasPropriasPST, 2)

        'Adicionar o total de valor que é devido e que não foi recebido (Guias de liquidação de receita)                      
        If AnoEconomico <= 2016 Then
            ' Up to and including 2016, the Tipo_Registo "3" credit is also read from the SASE
            ' gerência account dated 1 January of the year. It is added after rounding, so the
            ' total is not rounded again.
            Dim CgUC = CActs.GetContaGerenciaSASE(PkCg, IdEscola, New Date(AnoEconomico, 1, 1).Date, False)
            If Not CgUC Is Nothing AndAlso CgUC.Count > 0 Then
                Dim RegistoColuna5CG = CgUC.FirstOrDefault(Function(x) x.Tipo_Registo = "3")
                Dim ValorColuna5CG = If(RegistoColuna5CG Is Nothing, 0, RegistoColuna5CG.Valor_Credito) 'Apenar o compensado pois o que não é compensado, exceptuando as excepções, deverão ser recebidas e portanto a inserir no "ValorColuna5POC"
                TotalRecebimentosReceitasProprias += ValorColuna5CG
            End If
        End If

        'Total de guias sem data de pagamento
        Dim GuiasSemDataPagamentoColuna6 = GuiasAdicionaisColuna6.FindAll(Function(x) x.TemReqFundosAssociada = False)
        ' Guides with no funds request are added to the State revenue received row, not to total
        ' III.
        Dim ValorGuiasSemDtPag As Double = 0
        If Not GuiasSemDataPagamentoColuna6 Is Nothing Then
            ValorGuiasSemDtPag = GuiasSemDataPagamentoColuna6.Sum(Function(y) y.Valor)
        End If
        ' The State revenue received amount is the rounded previous column-4 credit plus the
        ' guides without a funds request, rounded again to 2 decimals.
        lst.Add(New DTOFluxosCaixa.Linha("", "  Receitas do Estado", "", UtilService.Arredonda(ReceitasEstadoTratadasC + ValorGuiasSemDtPag, 2).ToString("0.00"), "", False, DTOFluxosCaixa.TipoRegisto.Pag_ImportEntreguesEstadoOutrasEntReceitasEstado))
        lst.Add(New DTOFluxosCaixa.Linha("", "  Operações de tesouraria", "", TotalRecebimentosReceitasProprias.ToString("0.00"), "", False, DTOFluxosCaixa.TipoRegisto.Pag_ImportEntreguesEstadoOutrasEntOperTesouraria))


        'Total entregue ao estado
        Dim TotalDespesasFundosAlheios_6_1 = UtilService.Arredonda(TotalEstadoOutrasEntidades_3, 2)

        lst.Add(New DTOFluxosCaixa.Linha("", "Importâncias entregues ao Estado e outras entidades - fundos alheios", "", "", "", True))
        ' The two delivered rows show their amount inside the label text and also store it
        ' numerically in Val0. Their amount columns are empty, so they add nothing to any
        ' string-based sum.
        Dim L6_1Etapa1L6EstadoP4 As New DTOFluxosCaixa.Linha("", "  Receitas do Estado ............... " & ReceitasEstadoTratadasC.ToString("0.00"), "", "", "", False, DTOFluxosCaixa.TipoRegisto.Pag_DescontosVencSalariosReceitasEstado, "")
        ' This shows total 6.1: allowance spending minus the previous column-4 credit, rounded.
        Dim L6_1Etapa1L6POC As New DTOFluxosCaixa.Linha("", "  Operações de tesouraria .......... " & TotalDespesasFundosAlheios_6_1.ToString("0.00"), "", "", "", False, DTOFluxosCaixa.TipoRegisto.Pag_DescontosVencSalariosOperTesouraria, "")

        L6_1Etapa1L6EstadoP4.Val0 = ReceitasEstadoTratadasC
        L6_1Etapa1L6POC.Val0 = TotalDespesasFundosAlheios_6_1

        lst.Add(L6_1Etapa1L6EstadoP4)
        lst.Add(L6_1Etapa1L6POC)

        Dim TotalRece_Desp_FA_6_CAP6 = ReceitasEstadoTratadasC + ValorGuiasSemDtPag + TotalRecebimentosReceitasProprias
        lst.Add(New DTOFluxosCaixa.Linha("", "          V - Total das despesas de fundos alheios", "", "", TotalRece_Desp_FA_6_CAP6.ToString("0.00"), True))

        lst.Add(New DTOFluxosCaixa.Linha("", "Saldo para a gerência seguinte:", "", "", "", True))
        lst.Add(New DTOFluxosCaixa.Linha("", "  Execução orçamental - fundos próprios:", "", "", "", False))

        lst.Add(New DTOFluxosCaixa.Linha("", "      De dotações orçamentais (OE)", "", "", "", False))
        Dim ValorFundosPropriosCorrentes = lstBalancete.FindAll(Function(x) x.Tipo_Rubrica = 1 AndAlso x.Nome_Rubrica = FFService.GetFF_111(AnoEconomico)).Sum(Function(x) x.Saldo_Transitar)
        Dim ValorFundosPropriosCapital = lstBalancete.FindAll(Function(x) x.Tipo_Rubrica = 1 AndAlso x.Nome_Rubrica = FFService.GetFF_111(AnoEconomico) & "-19").Sum(Function(x) x.Saldo_Transitar)
        lst.Add(New DTOFluxosCaixa.Linha("", "        FF " & FFService.GetFF_111(AnoEconomico) & " Correntes", ValorFundosPropriosCorrentes.ToString("0.00"), "", "", False, DTOFluxosCaixa.TipoRegisto.Pag_SaldoGerSeguinteDotacoesOrcamentaisOE))
        lst.Add(New DTOFluxosCaixa.Linha("", "        FF " & FFService.GetFF_111(AnoEconomico) & " Capital", ValorFundosPropriosCapital.ToString("0.00"), "", "", False, DTOFluxosCaixa.TipoRegisto.Pag_SaldoGerSeguinteDotacoesOrcamentaisOE))

        lst.Add(New DTOFluxosCaixa.Linha("", "      De receitas próprias", "", "", "", False, DTOFluxosCaixa.TipoRegisto.SemTipo))
        'Na posse do serviço
        lst.Add(New DTOFluxosCaixa.Linha("", "          Na posse do serviço", "", "", "", False, DTOFluxosCaixa.TipoRegisto.SemTipo))

        Dim LstContasPosseServicoCol6 = Pagamentos_ProcessaReceitasPropriasPosseServico(lstBalancete, SaldoInicialColuna5, valRecNaoCobColuna5, GuiasAdicionaisColuna6CompReceita, ReceitasComoOpTesouraria, AnoEconomico)
        lst.AddRange(LstContasPosseServicoCol6)

        'Na posse do tesouro
        lst.Add(New DTOFluxosCaixa.Linha("", "          Na posse do tesouro", "", "", "", False))

        'Etapa 1 -> Saldo das contas 1 a 6 da coluna 4
        Dim SaldoColuna4TesouroAnterior = If(ContaColuna4 Is Nothing, 0, ContaColuna4.Valor_Saldo)
        ' DadosColuna5Estado is declared as Nothing above, so this evaluates to 0 here.
        Dim FFReceitasEstado = If(DadosColuna5Estado Is Nothing, 0, DadosColuna5Estado.Saldo_Transitar)
        Dim FFReceitasProprias = If(DadosColuna5POC Is Nothing, 0, DadosColuna5POC.Saldo_Transitar)
        ' The carried balance of complementary allowances is summed over every Tipo 3 row.
        Dim Atributos = If(LstTotAbonAtributosComplementaresCol5 Is Nothing, 0, LstTotAbonAtributosComplementaresCol5.Sum(Function(x) x.Saldo_Transitar))

        Dim MeiaF As Double = 0

        ' Month-only variant: own-revenue carried balance plus allowances, minus the previous
        ' column-4 balance. Example: 300 + 200 - 100 = 400.
        If ReceitasComoOpTesouraria = False Then  'Realizado no mês                                                                                                             
            MeiaF = FFReceitasProprias + Atributos - SaldoColuna4TesouroAnterior
        Else 'Acumulado
            ' Accumulated variant: the same sum plus the "Coluna 5" carried balances. Example:
            ' with SaldoInicialDostesouro = 50, 50 + 300 + 200 - 100 = 450.
            MeiaF = SaldoInicialDostesouro + FFReceitasProprias + Atributos - SaldoColuna4TesouroAnterior
        End If

        'Este cálculo subjaz na idéia que por cada coluna fica sempre  a existir em balancete uma conta que reflete
        'O círculo fica fechado com o lucro

        'Trabalho efectuado para evitar estar a  determinar para cada elemento da enumração de FLUXO_FF_RECEITA

        Dim SaldoOperTesourariaTesouro = Atributos - SaldoColuna4TesouroAnterior

        ' The previous column-4 balance is written into two amount columns of the same row.
        lst.Add(New DTOFluxosCaixa.Linha("", "      De receita de Estado - Fundos alheios", SaldoColuna4TesouroAnterior.ToString("0.00"), SaldoColuna4TesouroAnterior.ToString("0.00"), "", False, DTOFluxosCaixa.TipoRegisto.Pag_SaldoGerSeguinteReceitaEstado))
        lst.Add(New DTOFluxosCaixa.Linha("", "      De operações de tesouraria - Fundos alheios", MeiaF.ToString("0.00"), MeiaF.ToString("0.00"), "", False, DTOFluxosCaixa.TipoRegisto.Pag_SaldoGerSeguinteOperTesouraria))
        lst.Add(New DTOFluxosCaixa.Linha("", "  Descontos em vencimentos e salários - retenção no tesouro", "", "", "", False, DTOFluxosCaixa.TipoRegisto.SemTipo))
        Dim SaldoColuna4TesouroAnteriorL1 As New DTOFluxosCaixa.Linha("", "      Receita do Estado " & SaldoColuna4TesouroAnterior.ToString("0.00"), "", "", "", False, DTOFluxosCaixa.TipoRegisto.Pag_SaldoGerSeguinteDescontosVencSalariosReceitaEstado)

        ' Math.Round with only a digits argument rounds midpoints to even. The label above shows
        ' the value formatted but unrounded.
        SaldoColuna4TesouroAnteriorL1.Val0 = Math.Round(SaldoColuna4TesouroAnterior, 2)
        lst.Add(SaldoColuna4TesouroAnteriorL1)

        ' The label shows Atributos minus the previous column-4 balance, while Val0 below stores
        ' MeiaF. These differ by the own-revenue balance, and in the accumulated variant also by
        ' SaldoInicialDostesouro.
        Dim VDeZonaAzulL1 As New DTOFluxosCaixa.Linha("", "      Operações de tesouraria " & SaldoOperTesourariaTesouro.ToString("0.00"), "", "", "", False, DTOFluxosCaixa.TipoRegisto.Pag_SaldoGerSeguinteExecOrcReceitasPropPosseTesouro)

        VDeZonaAzulL1.Val0 = Math.Round(MeiaF, 2)
        lst.Add(VDeZonaAzulL1)
        Dim LstCreditosPCl6 = LstContasPosseServicoCol6.FindAll(Function(x) IsNumeric(x.Valor1))
        ' Only rows from the own-revenue block whose Valor1 parses as a number are counted; header
        ' rows in that list add nothing.
        Dim TotalCreditosPcl6 = LstCreditosPCl6.Sum(Function(x) CDbl(x.Valor1))
        ' Total VI adds the own-revenue balances held by the service, the current and capital FF
        ' 111 balances, the previous column-4 balance and MeiaF. Example: 120 + 80 + 20 + 100 +
        ' 400 = 720.
        Dim TotalSaldoGerencia_6 = TotalCreditosPcl6 + ValorFundosPropriosCorrentes + ValorFundosPropriosCapital + SaldoColuna4TesouroAnterior + MeiaF
        ' Declared without a type and initialised with 0, so it is inferred as Integer and stays 0
        ' through to the return.
        Dim TotalSaldoGerenciajaPago_6 = 0
        lst.Add(New DTOFluxosCaixa.Linha("", "          VI - Total saldo da gerência na posse do serviço", "", TotalSaldoGerencia_6.ToString("0.00"), "", True, DTOFluxosCaixa.TipoRegisto.Pag_TotalSaldoGerenciaPosseServico))

        ' Grand total is IV + V + VI, formatted "0.00" in the row below.
        Dim TotalGeralMapaFluxo_7 = TotalPag + TotalRece_Desp_FA_6_CAP6 + TotalSaldoGerencia_6


        lst.Add(New DTOFluxosCaixa.Linha("", "          Total geral do mapa de fluxos de caixa (IV+V+VI)", "", "", TotalGeralMapaFluxo_7.ToString("0.00"), True, DTOFluxosCaixa.TipoRegisto.Pag_TotalGeralMapaFluxosCaixa))

        Dim Retorno As DTOFluxosCaixa
        ' The rows are passed with 0 and TotalSaldoGerenciajaPago_6 (also 0) as the two numeric
        ' arguments, together with the year and month requested.
        Retorno = New DTOFluxosCaixa(lst, 0, TotalSaldoGerenciajaPago_6, AnoEconomico, Mes)

        Return Retorno

    End Function

End Class
End Namespace
