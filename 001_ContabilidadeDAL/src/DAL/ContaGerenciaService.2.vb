' Builds the yearly management account summary (DTOContaGerencia) for one school and one stored
' account record. When no matching M_ContaGerenciaOrcamentoEstado row exists, or a recalculation
' is requested, it first gathers the reference data: paid guias, the last balancete of the period
' and the balancete for the period's first month, fund requisition rubrics, and encargos.
' Otherwise it only reads the stored period dates and the creation and modification dates. It then
' calls seven section builders in a fixed order. Each returns a list of registos whose prior-year,
' debit and credit columns are summed, rounded and written into the matching totals of the same
' DTO.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports SubSonic

Namespace DAL

    Partial Public Class ContaGerenciaService

        ''' <summary>
        ''' Returns a DTO with every total at zero when PKContaGerencia is 0. Otherwise the totals
        ''' hold rounded sums of what each section builder returns. The variables declared below are
        ''' shared by both branches and by all section calls, so a value left unset by a branch
        ''' reaches the builders as 0, Nothing or an empty list.
        ''' </summary>
        Function GetContaGerencia(IDEscola As Integer, FKAnoEconomico As Integer, PKContaGerencia As Integer, Recalcular As Boolean, UsaSase As Boolean) As DTOContaGerencia
            Dim PrimeiroMesAnoEconomico As Integer = 0
            Dim UltimoMesAnoEconomico As Integer = 0
            Dim DataInicioAnoEconomico As Date = Nothing
            Dim DataTermoAnoEconomico As Date = Nothing
            Dim UltimoBalancete As New List(Of DTOBalancete)
            Dim UltimoBalanceteAnoAnterior As New List(Of DTOBalancete)
            Dim ACF As New AnoEconomicoConfService
            Dim dataCriacao As String = ""
            Dim dataAlteracao As String = ""
            Dim AnoEconomico As Integer
            Dim ListReq As New List(Of DTORequisicaoFundosRubrica)
            ' The year number is looked up before the zero-key check, so that lookup runs even for
            ' the empty result. It is later compared with Date.Now.Year and with fixed years.
            AnoEconomico = ACF.GetAnoEconomico_Numero(FKAnoEconomico)
            Dim EncargosList As New List(Of DTORequisicaoFundosRubrica)
            Dim EncargosListAno As New List(Of DTORequisicaoFundosRubrica)
            Dim GuiaSaldosList As New List(Of DTOGuiaDescSaldos)

            ' Every amount starts at 0.0, every registos list at Nothing, and both date strings at
            ' empty. The recalculation branch never fills the date strings, so they stay empty on
            ' that path.
            Dim oContaGerencia As New DTOContaGerencia(PKContaGerencia,
                                                       0.0, 0.0, 0.0, Nothing,
                                                       0.0, 0.0, 0.0, 0.0, Nothing,
                                                       0.0, 0.0, 0.0, 0.0, Nothing,
                                                       0.0, 0.0, 0.0, 0.0, Nothing,
                                                       0.0, 0.0, 0.0, 0.0, Nothing,
                                                       0.0, 0.0, 0.0, 0.0, Nothing,
                                                       0.0, 0.0, 0.0, Nothing,
                                                       dataCriacao, dataAlteracao)
            If PKContaGerencia = 0 Then
                Return oContaGerencia
            End If

            Dim thisPK As Integer = PKContaGerencia
            Dim chk As Boolean = False
            ' Loads the stored row by its FK_ContaGerencia column. IsNew is True when no row
            ' matched, and that selects the recalculation branch just as Recalcular does.
            Dim oContabilidadeAnoEconomico As New M_ContaGerenciaOrcamentoEstado(M_ContaGerenciaOrcamentoEstado.Columns.FK_ContaGerencia, PKContaGerencia)

            chk = oContabilidadeAnoEconomico.IsNew
            If chk = True Or Recalcular = True Then
                ' thisPK is the key handed to every section builder. PKContaGerencia keeps the
                ' real key, which the SASE call below still uses when Recalcular is set.
                thisPK = 0 ' vai forçar a recalculo do saldo anterior
                Dim oBalanceteService As New BalanceteService
                Dim oReqFundosService As New RequisicaoFundosService
                Dim oEncargosService As New EncargosService
                Dim oGuiasService As New GuiasService
                Dim oContaGerencia_ As New M_ContaGerencia(PKContaGerencia)

                'valores de referencia tais como datas, balancetes e requisicao de fundos
                PrimeiroMesAnoEconomico = oContaGerencia_.DataInicio.Month
                ' Only the month numbers are kept here. For example, a period running from January
                ' to December gives 1 and 12, and these bound the requisition and encargos
                ' queries.
                UltimoMesAnoEconomico = oContaGerencia_.DataTermo.Month

                ' Time parts are stripped so that the IsBetween check below compares whole days
                ' with the equally truncated payment dates.
                DataInicioAnoEconomico = oContaGerencia_.DataInicio.Date
                DataTermoAnoEconomico = oContaGerencia_.DataTermo.Date

                ' Every column is a GroupBy, so each distinct combination of guia key, funding
                ' source number and payment date comes back once. Guias with no payment date are
                ' excluded in the query.
                Dim data = DB.Select(New Aggregate(G_GuiaRepSaldos.PK_GuiaRepSaldosColumn, "PK", AggregateFunction.GroupBy),
                                     New Aggregate(D_FonteFinanciamento.NumFonteFinanciamentoColumn, "FF", AggregateFunction.GroupBy),
                                     New Aggregate(G_GuiaRepSaldos.PagamentoColumn.QualifiedName, "DataPagamento", AggregateFunction.GroupBy)) _
                    .From(G_GuiaRepSaldos.Schema) _
                    .InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn,
                               G_GuiaRepSaldos.FK_FonteFinanciamentoColumn) _
                    .Where(G_GuiaRepSaldos.Columns.FK_Escola) _
                    .IsEqualTo(IDEscola) _
                    .And(G_GuiaRepSaldos.Columns.AnoEconomico) _
                    .IsEqualTo(AnoEconomico) _
                    .And(G_GuiaRepSaldos.Columns.Pagamento) _
                    .IsNotNull _
                    .ExecuteDataSet

                For Each x As DataRow In data.Tables(0).Rows
                    ' If the payment date cannot be read, it falls back to a fixed early default,
                    ' and that default still goes through the period check below.
                    Dim PagamentoData As Date = DataRows.Try(x, "DataPagamento", New Date(1900, 1, 1)).Date

                    ' Only guias paid within the period contribute descriptor saldos. Each
                    ' qualifying row adds its list to GuiaSaldosList, which is shared by two
                    ' section builders.
                    If PagamentoData.IsBetween(DataInicioAnoEconomico, DataTermoAnoEconomico) Then _
                        GuiaSaldosList.AddRange(oGuiasService.GetListaGuiaDescSaldos(CType(x("PK"), Integer), IDEscola,
                                                                                     AnoEconomico, 0, UsaSase))
                Next

                'balanceteservice.getbalancete(para o ano em causa
                If AnoEconomico <> Date.Now.Year Then
                    ' For a year other than the current one, the balancete is taken at the
                    ' period's last month. For the current year the month is capped at today's
                    ' month, so with a last month of 12 and today in month 5, month 5 is used.
                    UltimoBalancete = oBalanceteService.GetBalancete(IDEscola, AnoEconomico, UltimoMesAnoEconomico, True, UsaSase)
                Else
                    'Se exercicio em curso meter apenas até mes atual
                    UltimoBalancete = _
                        oBalanceteService.GetBalancete(IDEscola, AnoEconomico,
                                                       If(UltimoMesAnoEconomico > Date.Now.Month, Date.Now.Month,
                                                          UltimoMesAnoEconomico), True, UsaSase)
                End If
                'balanceteservice.getbalancete(para o ano anterior do inicio do ano economico)
                UltimoBalanceteAnoAnterior = oBalanceteService.GetBalancete(IDEscola, AnoEconomico, PrimeiroMesAnoEconomico, False, UsaSase)

                'GET RUBRICAS DAS REQUISICOES DE FUNDOS PARA CONSTRUIR OS ESTADOS
                ListReq = _
                    oReqFundosService.GetRequisicaoFundosRubricasParaBalancete(IDEscola, AnoEconomico,
                                                                               PrimeiroMesAnoEconomico,
                                                                               UltimoMesAnoEconomico, True)

                If AnoEconomico >= 2023 Then
                    ' From 2023 on, each requisition item is changed in place. Anything that reads
                    ' FK_Rubrica from ListReq afterwards gets the FkClassificacao value instead.
                    ListReq.ForEach(Sub(x) x.FK_Rubrica = x.FkClassificacao)
                End If

                ' Encargos cover the same month range as the requisitions. The SASE encargos below
                ' are appended to this same list, so the builders receive a single merged list.
                EncargosList = _
                    oEncargosService.GetEncargosParaBalancete(IDEscola, AnoEconomico, PrimeiroMesAnoEconomico,
                                                              UltimoMesAnoEconomico, True)

                'Sase junta lista de encargos sase
                If AnoEconomico = 2016 AndAlso UsaSase Then
                    ' Applies only when the year is exactly 2016 and UsaSase is set. Other years
                    ' never add SASE encargos here.
                    EncargosList.AddRange(New SaseService().GetEncargosParaBalancete_Sase(IDEscola, AnoEconomico, PrimeiroMesAnoEconomico, UltimoMesAnoEconomico, True))
                End If

            Else
                ' Non-recalculated path: only dates and metadata are read. The month variables
                ' stay 0 and the balancete, requisition, encargos and guia lists stay empty when
                ' passed to the builders, while thisPK keeps the real key.
                Dim cM = New M_ContaGerencia(PKContaGerencia)
                ' CreatedOn is copied only when present; otherwise the empty string set earlier is
                ' kept.
                If cM.CreatedOnHasValue Then
                    dataCriacao = cM.CreatedOn
                End If
                ' The modification date is obtained separately from the record itself and stored
                ' as text alongside the creation date.
                dataAlteracao = GetDataModificacaoContaGerencia(PKContaGerencia)
                oContaGerencia.Data_Criacao = dataCriacao
                oContaGerencia.Data_Alteracao = dataAlteracao

                DataInicioAnoEconomico = cM.DataInicio.Date
                DataTermoAnoEconomico = cM.DataTermo.Date
            End If
            Dim somadebitosaldo As Double = 0.0
            Dim somacreditosaldo As Double = 0.0
            ' The prior balance uses the period start date. It has no prior-year column, so its
            ' saldo is just debit minus credit.
            Dim SaldoAnterior As List(Of DTOContGerenciaRegisto) = _
                    GetContaGerenciaSaldoAnterior(thisPK, IDEscola, AnoEconomico, DataInicioAnoEconomico, UsaSase)
            For Each item In SaldoAnterior
                somadebitosaldo += item.Valor_Debito
                somacreditosaldo += item.Valor_Credito
            Next

            ' Each total is rounded on its own, while the saldo is computed from the unrounded
            ' sums. For example, 10.004 and 5.001 give 10.00, 5.00 and 5.00, but 10.006 and 5.001
            ' give 10.01, 5.00 and 5.01, one cent off the difference of the rounded figures.
            oContaGerencia.Saldo_AnteriorDebito = UtilService.Arredonda(somadebitosaldo, 2)
            oContaGerencia.SaldoAnterior_Credito = UtilService.Arredonda(somacreditosaldo, 2)
            oContaGerencia.SaldoAnterior_Saldo = UtilService.Arredonda(somadebitosaldo - somacreditosaldo, 2)
            oContaGerencia.SaldoAnterior_Registos = SaldoAnterior

            Dim somadespesasanoanterior As Double = 0.0
            Dim somadespesasdebito As Double = 0.0
            Dim somadespesascredito As Double = 0.0
            ' The state budget section receives the full reference set: requisitions, encargos,
            ' the first-month balancete and the guia saldos.
            Dim OrcamentoEstado As List(Of DTOContGerenciaRegisto) = _
                    GetContaGerenciaOrcamentoEstado(thisPK, IDEscola, AnoEconomico, PrimeiroMesAnoEconomico,
                                                    UltimoMesAnoEconomico, DataInicioAnoEconomico, ListReq, EncargosList, UltimoBalanceteAnoAnterior, GuiaSaldosList)
            For Each item In OrcamentoEstado
                somadespesasanoanterior += item.Saldo_AnoAnterior
                somadespesasdebito += item.Valor_Debito
                somadespesascredito += item.Valor_Credito
            Next

            oContaGerencia.OrcamEstado_SaldoAnterior = UtilService.Arredonda(somadespesasanoanterior, 2)
            oContaGerencia.OrcamEstado_Debito = UtilService.Arredonda(somadespesasdebito, 2)
            oContaGerencia.OrcamEstado_Credito = UtilService.Arredonda(somadespesascredito, 2)
            ' For this and the later budget sections, saldo = prior year + debit − credit. For
            ' example, 100 + 40 − 25 gives 115.
            oContaGerencia.OrcamEstado_Saldo = _
                UtilService.Arredonda(somadespesasanoanterior + somadespesasdebito - somadespesascredito, 2)
            oContaGerencia.OrcamEstado_Registos = OrcamentoEstado

            Dim somadespesasanoanteriorOrcamDespesas As Double = 0.0
            Dim somadespesasdebitoOrcamDespesas As Double = 0.0
            Dim somadespesascreditoOrcamDespesas As Double = 0.0
            ' This builder also receives oContaGerencia itself. By now the prior balance and state
            ' budget totals are already set, so moving this call earlier would hand it a DTO with
            ' those fields still at zero.
            Dim OrcamentoDespesas As List(Of DTOContGerenciaRegisto) = _
                    GetContaGerenciaDespesaCompReceita(thisPK, oContaGerencia, IDEscola, AnoEconomico,
                                                       PrimeiroMesAnoEconomico, UltimoMesAnoEconomico,
                                                       DataInicioAnoEconomico, ListReq, EncargosList, UltimoBalanceteAnoAnterior,
                                                       GuiaSaldosList)
            For Each item In OrcamentoDespesas
                somadespesasanoanteriorOrcamDespesas += item.Saldo_AnoAnterior
                somadespesasdebitoOrcamDespesas += item.Valor_Debito
                somadespesascreditoOrcamDespesas += item.Valor_Credito
            Next

            oContaGerencia.OrcamDespesas_SaldoAnterior = UtilService.Arredonda(somadespesasanoanteriorOrcamDespesas, 2)
            oContaGerencia.OrcamDespesas_Debito = UtilService.Arredonda(somadespesasdebitoOrcamDespesas, 2)
            oContaGerencia.OrcamDespesas_Credito = UtilService.Arredonda(somadespesascreditoOrcamDespesas, 2)
            oContaGerencia.OrcamDespesas_Saldo =
                UtilService.Arredonda(
                    somadespesasanoanteriorOrcamDespesas + somadespesasdebitoOrcamDespesas - somadespesascreditoOrcamDespesas, 2)
            oContaGerencia.OrcamDespesas_Registos = OrcamentoDespesas

            Dim somarImportanciasEstado As Double = 0.0
            Dim somarImportanciasEstadoDebito As Double = 0.0
            Dim somarImportanciasEstadoCredito As Double = 0.0
            ' Unlike the two budget sections, this one gets only the first-month balancete and no
            ' requisitions, encargos or guias.
            Dim ImportaciasEstados As List(Of DTOContGerenciaRegisto) = _
                    GetContaGerenciaImportanciasEstado(thisPK, IDEscola, AnoEconomico, PrimeiroMesAnoEconomico,
                                                       UltimoMesAnoEconomico, DataInicioAnoEconomico, UltimoBalanceteAnoAnterior)
            For Each item In ImportaciasEstados
                somarImportanciasEstado += item.Saldo_AnoAnterior
                somarImportanciasEstadoDebito += item.Valor_Debito
                somarImportanciasEstadoCredito += item.Valor_Credito
            Next
            oContaGerencia.ImportanciasEstado_SaldoAnterior = UtilService.Arredonda(somarImportanciasEstado, 2)
            oContaGerencia.ImportanciasEstado_Debito = UtilService.Arredonda(somarImportanciasEstadoDebito, 2)
            oContaGerencia.ImportanciasEstado_Credito = UtilService.Arredonda(somarImportanciasEstadoCredito, 2)
            oContaGerencia.ImportanciasEstado_Saldo = _
                UtilService.Arredonda(
                    somarImportanciasEstado + somarImportanciasEstadoDebito - somarImportanciasEstadoCredito, 2)
            oContaGerencia.ImportanciasEstado_Registos = ImportaciasEstados

            Dim somarReceitaPropria As Double = 0.0
            Dim somarReceitaPropriaDebito As Double = 0.0
            Dim somarReceitaPropriaCredito As Double = 0.0
            ' This is the only section builder given both the start and end dates of the period.
            Dim ReceitasProprias As List(Of DTOContGerenciaRegisto) = _
                    GetContaGerenciaReceitasProprias(thisPK, IDEscola, AnoEconomico, DataInicioAnoEconomico,
                                                     DataTermoAnoEconomico, UltimoBalanceteAnoAnterior)
            For Each item In ReceitasProprias
                somarReceitaPropria += item.Saldo_AnoAnterior
                somarReceitaPropriaDebito += item.Valor_Debito
                somarReceitaPropriaCredito += item.Valor_Credito
            Next
            oContaGerencia.ReceitasProprias_SaldoAnterior = UtilService.Arredonda(somarReceitaPropria, 2)
            oContaGerencia.ReceitasProprias_Debito = UtilService.Arredonda(somarReceitaPropriaDebito, 2)
            oContaGerencia.ReceitasProprias_Credito = UtilService.Arredonda(somarReceitaPropriaCredito, 2)
            oContaGerencia.ReceitasProprias_Saldo = _
                UtilService.Arredonda(somarReceitaPropria + somarReceitaPropriaDebito - somarReceitaPropriaCredito, 2)
            oContaGerencia.ReceitasProprias_Registos = ReceitasProprias


            Dim SomaSaldoDebito As Double = 0.0
            Dim SomaSaldoCredito As Double = 0.0
            ' The end date is passed as ToShortDateString text, whose format follows the current
            ' culture. It is paired with the last-month balancete, which stays empty on the
            ' non-recalculated path.
            Dim Saldo_Seguinte As List(Of DTOContGerenciaRegisto) = _
                    GetContaGerenciaSaldoSeguinte(thisPK, IDEscola, AnoEconomico, DataTermoAnoEconomico.ToShortDateString(),
                                                  UltimoBalancete)
            For Each item In Saldo_Seguinte
                SomaSaldoDebito += item.Valor_Debito
                SomaSaldoCredito += item.Valor_Credito
            Next

            oContaGerencia.SaldoSeguinte_Debito = UtilService.Arredonda(SomaSaldoDebito, 2)
            oContaGerencia.SaldoSeguinte_Credito = UtilService.Arredonda(SomaSaldoCredito, 2)
            ' As with the opening balance, there is no prior-year column here, so saldo is debit
            ' minus credit.
            oContaGerencia.SaldoSeguinte_Saldo = UtilService.Arredonda(SomaSaldoDebito - SomaSaldoCredito, 2)
            oContaGerencia.SaldoSeguinte_Registos = Saldo_Seguinte

            Dim somarsaldosase As Double = 0.0
            Dim sasedebito As Double = 0.0
            Dim asecredito As Double = 0.0
            Dim linhasASE As List(Of DTOContGerenciaRegisto) = New List(Of DTOContGerenciaRegisto)
            ' With Recalcular set, SASE lines are fetched only for years up to 2016, using the
            ' real key and a True flag; later years leave the list empty, so every ASE total is 0.
            ' Without Recalcular the call always runs with thisPK, which is 0 if the stored row
            ' was missing, and the flag is True only for years up to 2016.
            If Recalcular Then
                If AnoEconomico <= 2016 Then
                    linhasASE = GetContaGerenciaSASE(PKContaGerencia, IDEscola, DataInicioAnoEconomico, True)
                End If
            Else
                linhasASE = GetContaGerenciaSASE(thisPK, IDEscola, DataInicioAnoEconomico, AnoEconomico <= 2016)
            End If

            For Each ind In linhasASE
                somarsaldosase += ind.Saldo_AnoAnterior
                sasedebito += ind.Valor_Debito
                asecredito += ind.Valor_Credito
            Next

            oContaGerencia.Ase_AnosAnteriores = UtilService.Arredonda(somarsaldosase, 2)
            oContaGerencia.ASE_Debito = UtilService.Arredonda(sasedebito, 2)
            oContaGerencia.ASE_Credito = UtilService.Arredonda(asecredito, 2)
            ' ASE follows the same rule as the budget sections: prior years + debit − credit,
            ' rounded after summing.
            oContaGerencia.ASE_Saldo = UtilService.Arredonda(somarsaldosase + sasedebito - asecredito, 2)
            oContaGerencia.ASE_Registos = linhasASE

            ' The caller receives the same DTO instance that the DespesaCompReceita builder was
            ' given earlier.
            Return oContaGerencia
        End Function

    End Class

End Namespace
