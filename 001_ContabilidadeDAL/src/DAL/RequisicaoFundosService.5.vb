' Calculates and saves fund requisitions for a school. The balancete calculation fills each rubric
' DTO with four amounts: accumulated requested value, paid charges, the balance between them and
' charges still to settle. The save methods then write the header, its rubrics and its guias, and
' the header must be saved first because the child rows take its primary key. Saving a guia writes
' the requisition number onto the linked source document, and deleting a guia resets that number
' to 0. GetGuiasAssociarRequisicaoFundos offers only documents whose number is still 0, so saves
' and deletes decide which documents can be associated.
Imports ContabilidadeDAL.DALContab
Imports System.Data
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
    Partial Public Class RequisicaoFundosService

        ''' <summary>
        ''' Fills the balance fields of every rubric in lr in place and returns nothing. Each rubric
        ''' is matched on its economic classification, activity and funding source, and four amounts
        ''' are derived from three queries. The caller must set Compromisssos on each rubric
        ''' beforehand, because SaldoComp is computed from it at the end.
        ''' </summary>
        Public Sub CalculateAplicacaoVerbasBalancete2023(IDEscola As Integer, ano As Integer, mes As Integer, lr As List(Of DTORequisicaoFundosRubrica))
            ' Years before 2023 return at once, so the rubric DTOs keep whatever values they
            ' already had.
            If ano < 2023 Then
                Exit Sub
            End If

            ' Month numbers above 12 are additional months and are mapped to a normal month before
            ' any date is built; a normal month passes through unchanged.
            Dim _mes As Integer = mes
            If mes > 12 Then
                _mes = UtilService.GetNumMesNormalDoMesAdicional(mes)
            End If
            Dim util As New UtilService
            ' This month list is the only month filter on the requisition sum (R1); the encargo
            ' queries filter by dates instead.
            Dim l As List(Of Integer) = util.GetListaMesesAnteriorAoMes(_mes)

            ' Builds a day-month-year string padded to two digits, e.g. month 3 of 2023 gives
            ' "01-03-2023".
            Dim dataInicio As String = "01-" + If(_mes < 10, "0", "") & _mes & "-" & ano
            ' One month is added to the first day, so month 3 of 2023 yields 1 April 2023,
            ' formatted with the current culture's short date pattern and parsed again further
            ' down.
            Dim dataFinal As String = DateAdd(DateInterval.Month, 1, UtilService.CDateMinha("01-" + If(_mes < 10, "0", "") & _mes & "-" & ano)).ToShortDateString()

            Dim dbf As New BalanceteService

            '     Conforme o exigido pela plataforma, os Encargos de Folha complementar só podem ser pagos depois de o Cofre ter sido pago e estar tudo anexado, assim, 
            '        para resolver o problema dos Saldos de Aplicação de Verbas onde os encargos da folha complementar apareciam como EncargoLiquidado mas depois quando 
            '        os encargos do cofre ainda não tinham sido pagos e passavam a Por liquidar já estavam a reduzir o saldo da conta porque já não eram considerados 
            '        encargos liquidados no "Por liquidar" --> "encargo pagos" decidiu-se que, só para o balancete dos saldos de aplicação de verbas, mais nada, não alterando a classificação económica que é necessária para as contas correntes, 
            '        os encargos ligados a uma folha complementar deixam de ser considerados nos encargos pagos.

            Dim guiaFolhaCofreComplementar As List(Of Integer) = dbf.GetListaPKEncargosFolhaCofreComplementar(IDEscola, ano)


            ' This is the first day of the following month, not the last day of the selected one,
            ' and it is the upper bound for the R3 date tests.
            Dim dataFimMesSelecionado As Date = UtilService.CDateMinha(dataFinal).Date
            Dim dataInicioSel As Date = UtilService.CDateMinha(dataInicio).Date

            ' Every rubric runs its own three queries, so the cost grows with the length of lr.
            For Each rub In lr

                ' The four totals start at 0 for each rubric, so a query that returns no row
                ' leaves its total at 0.
                Dim R1 As Double = 0.0 'Movimentos Requisitados Acumulados do mês de encargos
                Dim R2 As Double = 0.0 'Encargos Pagos Acumulado desse mês
                Dim R1_R2 As Double = 0.0
                Dim R3 As Double = 0.0 'Encargos por liquidar acumulados do ano

                ' R1 sums the Valor of requisition rubrics for this school and year whose
                ' requisition month is in l and whose classification, activity and funding source
                ' match the current rubric.
                Dim dsX As DataTable = DB.Select("SUM(" + M_RequisicaoFundosRubricas.Columns.Valor + ") AS Total").From(M_RequisicaoFundosRubricas.Schema).InnerJoin(M_RequisicaoFundos.PK_RequisicaoFundosColumn, M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn).
                           Where(M_RequisicaoFundos.Columns.FK_Escola).IsEqualTo(IDEscola).
                           And(M_RequisicaoFundos.Columns.AnoEconomico).IsEqualTo(ano).
                           And(M_RequisicaoFundos.Columns.Mes).In(l).
                           And(M_RequisicaoFundosRubricas.Columns.Fk_ClEconomica).IsEqualTo(rub.FkClassificacao).
                           And(M_RequisicaoFundosRubricas.Columns.FK_Atividade).IsEqualTo(rub.FK_Atividade).
                           And(M_RequisicaoFundosRubricas.Columns.FK_FonteFinanciamento).IsEqualTo(rub.FK_FonteFinanciamento).
                           ExecuteDataSet().Tables(0)

                ' A SUM query returns one row even when nothing matches; if Total cannot be read,
                ' the 0.0 passed to DataRows.Try is kept. The total is rounded to 2 decimals.
                If dsX.Rows.Count > 0 Then
                    R1 = UtilService.Arredonda(DataRows.Try(Of Double)(dsX.Rows(0), "Total", 0.0), 2)
                End If

                ' R2 is built as SQL text so the date condition and the NOT IN list can be
                ' appended. The school and year are bound as @IDEscola and @ano, while the rubric
                ' keys are concatenated in as numbers.
                Dim query As String = DB.Select("SUM(" + M_Encargo.Columns.ValorTotalComIva + ") AS Total").From(M_Encargo.Schema).InnerJoin(D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, M_Encargo.FK_ClassificacaoEconomicaColumn).InnerJoin(D_Folio.PK_FolioColumn, M_Encargo.FK_FolioColumn).BuildSqlStatement
                query = query & "WHERE (" & Tables.M_Encargo & "." & M_Encargo.Columns.FK_Escola & " = @IDEscola) "
                query = query & "AND (" & M_Encargo.AnoEconomicoColumn.QualifiedName & " = @ano) "
                query = query & "AND (" & M_Encargo.Columns.FK_ClassificacaoEconomica & " = " & rub.FkClassificacao & ") "
                query = query & "AND (" & D_Folio.Columns.FK_FonteFinanciamento & " = " & rub.FK_FonteFinanciamento & ") "
                query = query & "AND (" & D_Folio.Columns.FK_Atividade & " = " & rub.FK_Atividade & ") "
                ' Only encargos with a payment date before the first day of the selected month
                ' count as paid. For month 3 this means payments made before 1 March.
                query = query & "AND (" & util.SQLDateLess(M_Encargo.Columns.DataPagamento, UtilService.CDateMinha(dataInicio).Date) & ") "
                ' Encargo PKs tied to a complementary payroll (folha complementar) are left out of
                ' the paid total only, as the comment above explains; the R3 query further down
                ' does not apply this exclusion.
                query = query & "AND (" & M_Encargo.PK_EncargoColumn.QualifiedName & " NOT IN " & UtilService.BuildIN(guiaFolhaCofreComplementar, "") & ") "
                'Os PK de encargos de folha complementar deixam de ser considerados nas despesas, conforme o exigido pela plataforma

                dsX = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("ano", ano))

                If dsX.Rows.Count > 0 Then
                    R2 = UtilService.Arredonda(DataRows.Try(Of Double)(dsX.Rows(0), "Total", 0.0), 2)
                End If


                ' Worked example: R1 = 1000.00 requested and R2 = 400.00 paid gives a
                ' Saldo_AplicacaoVerbas of 600.00, rounded to 2 decimals.
                R1_R2 = UtilService.Arredonda(R1 - R2, 2)


                ' R3 starts with the same SELECT and joins as R2, so an encargo is matched to the
                ' rubric through its folio's funding source and activity.
                query = DB.Select("SUM(" + M_Encargo.Columns.ValorTotalComIva + ") AS Total").From(M_Encargo.Schema).InnerJoin(D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, M_Encargo.FK_ClassificacaoEconomicaColumn).InnerJoin(D_Folio.PK_FolioColumn, M_Encargo.FK_FolioColumn).BuildSqlStatement
                query = query & "WHERE (" & Tables.M_Encargo & "." & M_Encargo.Columns.FK_Escola & " = @IDEscola) "
                query = query & "AND (" & M_Encargo.AnoEconomicoColumn.QualifiedName & " = @ano) "
                query = query & "AND (" & M_Encargo.Columns.FK_ClassificacaoEconomica & " = " & rub.FkClassificacao & ") "
                query = query & "AND (" & D_Folio.Columns.FK_FonteFinanciamento & " = " & rub.FK_FonteFinanciamento & ") "
                query = query & "AND (" & D_Folio.Columns.FK_Atividade & " = " & rub.FK_Atividade & ") "
                ' The text appended here forms AND (((DataPagamento IS NULL) AND commitment date
                ' before dataFimMesSelecionado) OR (payment date between dataInicioSel and
                ' dataFimMesSelecionado)). An encargo therefore counts if it is still unpaid and
                ' was committed by the end of the period, or if it was paid within the selected
                ' month.
                query = query & "AND ((("

                query = query & M_Encargo.Columns.DataPagamento & " IS NULL) "
                query = query & "AND " & util.SQLDateLess(M_Encargo.Columns.DataCompromisso, dataFimMesSelecionado) & " ) "

                query = query & "OR (" & util.SQLIsBetween(M_Encargo.Columns.DataPagamento, dataInicioSel, dataFimMesSelecionado) & "))"
                ' The non-zero NumeroRDF test sits outside the OR group, so it applies to both
                ' branches.
                query = query & " AND (" & M_Encargo.NumeroRDFColumn.QualifiedName & " <> 0) "

                ' This runs with the same two named parameters as the R2 query.
                dsX = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, query, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("ano", ano))

                If dsX.Rows.Count > 0 Then
                    R3 = UtilService.Arredonda(DataRows.Try(Of Double)(dsX.Rows(0), "Total", 0.0), 2)
                End If

                ' The totals are written back onto the DTO passed in, which is how the caller
                ' receives the results.
                rub.Requisitado_Acumulado = R1
                rub.EncLiquidado_Acumulado = R2
                rub.Saldo_AplicacaoVerbas = R1_R2
                rub.Encargos_Liquidar = R3
                ' SaldoComp subtracts commitments from the requested total, not from the balance.
                ' With 1000.00 requested and 250.00 of Compromisssos it is 750.00.
                rub.SaldoComp = UtilService.Arredonda(rub.Requisitado_Acumulado - rub.Compromisssos, 2)
            Next
        End Sub
        ''' <summary>
        ''' Saves the requisition header from the DTO, then its rubrics and guias, and returns the
        ''' header's primary key.
        ''' </summary>
        Public Function SaveRequisicaoFundos(dto As DTORequisicaoFundos, LogUtilizadorIP As String) As Integer

            ' The header record is built from the DTO's PK, so the same method serves for new and
            ' existing requisitions.
            Dim dal As New M_RequisicaoFundos(dto.PK_RequisicaoFundos)

            dal.FK_Escola = dto.FK_Escola
            dal.AnoEconomico = dto.Ano_Requisicao
            dal.Mes = dto.Mes_Requisicao
            dal.NumeroRequisicao = dto.Numero_Requisicao
            dal.Observacoes = dto.Observacoes_Requisicao
            dal.RequisicaoExportadaIGEFENoMes = dto._RequisicaoExportadaIGEFENoMes
            dal.Estorno = dto._Estorno
            dal.NaoExportarRequisicao = dto._NaoExportarRequisicao
            dal.FK_ReqOrigemRegularizacao = dto._FKReqOrigemRegularizacao
            dal.MedidaRequisicao = dto._MedidaRequisicao
            dal.Fk_FonteFinanciamento = dto.Fk_FonteFinanciamento

            ' The header must be saved before the child saves below, because they read
            ' dal.PK_RequisicaoFundos, which a new header only has after Save.
            dal.Save(LogUtilizadorIP)

            SaveRequisicaoFundosRubricas(dal.PK_RequisicaoFundos, dto.Requisicao_Rubricas, LogUtilizadorIP)
            ' The saved number is passed on so that every linked guia document is stamped with
            ' this requisition's number.
            SaveRequisicaoFundosGuias(dal.PK_RequisicaoFundos, dal.NumeroRequisicao, dto.Requisicao_Guias, LogUtilizadorIP)

            Return dal.PK_RequisicaoFundos

        End Function

        ''' <summary>
        ''' Writes each rubric DTO as a row under IDRequisicao, including the balance values set by
        ''' the balancete calculation. It then points the rubric's unpaid receipts at the saved
        ''' rubric row.
        ''' </summary>
        Public Sub SaveRequisicaoFundosRubricas(IDRequisicao As Integer, ldto As List(Of DTORequisicaoFundosRubrica), LogUtilizadorIP As String)

            For Each dto In ldto
                ' The DTO's own PK decides which rubric row is loaded or created; IDRequisicao
                ' then sets its parent whatever the DTO held.
                Dim dal As New M_RequisicaoFundosRubricas(dto.PK_RequisicaoFundosRubrica)

                dal.FK_RequisicaoFundos = IDRequisicao
                dal.FK_RubricaContabilidade = dto.FK_Rubrica
                dal.FK_FonteFinanciamento = dto.FK_FonteFinanciamento
                dal.FK_Atividade = dto.FK_Atividade
                dal.Valor = dto.Valor_Rubrica
                dal.RequisitadoAcumulado = dto.Requisitado_Acumulado
                dal.EncLiquidadosAcumulados = dto.EncLiquidado_Acumulado
                dal.Saldo = dto.Saldo_AplicacaoVerbas
                dal.EncargosLiquidar = dto.Encargos_Liquidar
                dal.AplicacaoDasImportancias = dto.Aplicacao_Importancias

                ' A payment date is stored only if it has at least 10 characters and is neither
                ' blank nor the literal "  -  -" pattern. For example "05-03-2023" is parsed,
                ' while an empty string clears DataPagamentoHasValue.
                If Trim(dto.Data_Pagamento) = "" Or dto.Data_Pagamento = "  -  -" Or Len(dto.Data_Pagamento) < 10 Then
                    dal.DataPagamentoHasValue = False
                Else
                    dal.DataPagamento = UtilService.CDateMinha(dto.Data_Pagamento)
                End If

                dal.Compromisssos = dto.Compromisssos
                dal.SaldoComp = dto.SaldoComp
                dal.Fk_ClEconomica = dto.FkClassificacao

                ' The rubric is saved before its receipts are processed so that
                ' PK_RequisicaoFundosRubrica is available to them.
                dal.Save(LogUtilizadorIP)

                ' Only unpaid-receipt records that already exist are relinked to this rubric; an
                ' unknown PK is skipped and no new record is created.
                For Each receitaNC In dto._ReceitasNC
                    Dim dalRec As New M_ReceitasNaoCobradas(receitaNC._PKReceitaNaoCobrada)
                    If dalRec.IsNew Then
                    Else
                        dalRec.FK_RequisicaoFundosRubrica = dal.PK_RequisicaoFundosRubrica
                        dalRec.Save(LogUtilizadorIP)
                    End If
                Next

            Next

        End Sub
        ''' <summary>
        ''' Saves each guia link under IDRequisicao and stamps NumeroRequisicao onto whichever
        ''' source documents the guia references.
        ''' </summary>
        Public Sub SaveRequisicaoFundosGuias(IDRequisicao As Integer, NumeroRequisicao As Integer, ByRef ldto As List(Of DTORequisicaoFundosGuia), LogUtilizadorIP As String)

            For Each dto In ldto
                Dim dal As New M_RequisicaoFundosGuias(dto.PK_RequisicaoFundosGuia)

                dal.FK_RequisicaoFundos = IDRequisicao
                dal.FK_GuiaCompRec = dto.FK_GuiaCompRec
                dal.FK_GuiaRepSaldos = dto.FK_GuiaRepSaldos
                dal.FK_GuiaReceita = dto._FKGuiaReceita

                dal.Save(LogUtilizadorIP)

                ' The saved PK is copied back onto the DTO, so the entry in the list passed in
                ' carries the row's key after saving.
                dto.PK_RequisicaoFundosGuia = dal.PK_RequisicaoFundosGuia

                'Atualizamos no documento o n.º da Requisição associado ao Documento
                If dto.FK_GuiaCompRec <> 0 Then
                    ' A guia can reference up to three kinds of document; each non-zero key is
                    ' handled by its own block, and only documents that already exist are updated.
                    Dim dalDoc As New G_GuiaCompRec(dto.FK_GuiaCompRec)
                    If dalDoc.IsNew Then
                    Else
                        dalDoc.NReqFundos = NumeroRequisicao
                        dalDoc.Save(LogUtilizadorIP)
                    End If
                End If

                ' Reposition-of-balance guias get the number in NReqFundos, the same field
                ' GetGuiasAssociarRequisicaoFundos tests for 0.
                If dto.FK_GuiaRepSaldos <> 0 Then
                    Dim dalDoc As New G_GuiaRepSaldos(dto.FK_GuiaRepSaldos)
                    If dalDoc.IsNew Then
                    Else
                        dalDoc.NReqFundos = NumeroRequisicao
                        dalDoc.Save(LogUtilizadorIP)
                    End If
                End If

                ' Revenue guias keep the number in a differently named field, NRequisicaoFundos.
                If dto._FKGuiaReceita <> 0 Then
                    Dim dalDoc As New G_GuiaReceita(dto._FKGuiaReceita)
                    If dalDoc.IsNew Then
                    Else
                        dalDoc.NRequisicaoFundos = NumeroRequisicao
                        dalDoc.Save(LogUtilizadorIP)
                    End If
                End If

            Next

        End Sub

        ''' <summary>
        ''' Deletes a whole requisition. It writes the log entry first, then removes the guias, then
        ''' the rubrics, then the header, and finally clears the unpaid-receipt associations.
        ''' </summary>
        Public Sub DeleteRequisicaoFundos(dto As DTORequisicaoFundos, LogUtilizadorIP As String)

            'region Dados do Log
            Dim uTil As New UtilService
            ' The log text records the PK, number and month; the year is passed separately as the
            ' first argument of SaveRegistoLOG.
            Dim stringUpdate As String = "Apagou Requisicao PK:" & dto.PK_RequisicaoFundos & " Numero:" & dto.Numero_Requisicao & " Mes:" & dto.Mes_Requisicao & ""
            uTil.SaveRegistoLOG(dto.Ano_Requisicao, "APAGOU REQUISIÇÃO FUNDOS", stringUpdate, Nothing, LogUtilizadorIP)
            'region Dados do Log

            'Início do MANUAL DOS TRIGGERS

            For Each guia In dto.Requisicao_Guias
                ' The requisition's number, month and year are passed to every guia delete along
                ' with the guia PK.
                DeleteRequisicaoFundosGuia(guia.PK_RequisicaoFundosGuia, dto.PK_RequisicaoFundos, dto.Numero_Requisicao, dto.Mes_Requisicao, dto.Ano_Requisicao, LogUtilizadorIP)
            Next

            ' Despite its name, this list collects the rubric PKs, which are later used to clear
            ' the unpaid-receipt links to those rubrics.
            Dim lPKReceitaNC0 As New List(Of Integer)
            For Each rubr In dto.Requisicao_Rubricas

                lPKReceitaNC0.Add(rubr.PK_RequisicaoFundosRubrica)

                ' Each rubric is deleted individually before the header row goes.
                DeleteRequisicaoFundosRubrica(rubr.PK_RequisicaoFundosRubrica, dto.PK_RequisicaoFundos, dto.Numero_Requisicao, dto.Mes_Requisicao, dto.Ano_Requisicao, LogUtilizadorIP)
            Next

            M_RequisicaoFundos.Delete(dto.PK_RequisicaoFundos)
            ' The associations are cleared only for a requisition with a non-zero PK; otherwise
            ' the collected list is not used.
            If dto.PK_RequisicaoFundos <> 0 Then
                Dim receitaNCService As New ReceitaNaoCobradaService
                receitaNCService.DeleteAssociacaoRequisicaoFundos(lPKReceitaNC0)
            End If

            'Fim do MANUAL DOS TRIGGERS

        End Sub

        ''' <summary>
        ''' Removes one rubric row by its PK and touches no other table.
        ''' </summary>
        Public Sub DeleteRubricaRequisicaoFundos(IDRequisicaoFundosRubrica As Integer)

            'Início do MANUAL DOS TRIGGERS

            'NOTA IMPORTANTE: Para facilitar o trabalho aos TRIGGERS quando é retirada uma Rubrica de uma Requisição,
            'deverá colocar sempre os valores a 0, tanto na Despesa (Tabela M_RequisicaoFundosRubrica) como no Débito (Tabela D_Folio).
            'Esta regra não se aplica ao apagar a Requisição pois como um todo, desaparece

            M_RequisicaoFundosRubricas.Delete(IDRequisicaoFundosRubrica)
            ' - Remove a Rubrica da Requisição

            'Fim do MANUAL DOS TRIGGERS

        End Sub

        ''' <summary>
        ''' Removes one guia link and first resets the requisition number to 0 on every existing
        ''' document it references. This makes those documents eligible again in
        ''' GetGuiasAssociarRequisicaoFundos.
        ''' </summary>
        Public Sub DeleteGuiaRequisicaoFundos(IDRequisicaoFundosGuia As Integer, LogUtilizadorIP As String)

            'Início do MANUAL DOS TRIGGERS

            Dim dalGuia As New M_RequisicaoFundosGuias(IDRequisicaoFundosGuia)

            'Condição para garantir de que na BD ainda existe esta M_RequisicaoFundosGuias(é apagada pelo DeleteRequisicao)
            If dalGuia.IsNew = False Then

                'Início retirar número de requisição ao documento associado a esta guia
                If dalGuia.FK_GuiaCompRec <> 0 Then
                    ' A missing document is skipped, so a guia whose document was already removed
                    ' can still be deleted.
                    Dim dalDoc As New G_GuiaCompRec(dalGuia.FK_GuiaCompRec)
                    If dalDoc.IsNew Then
                    Else
                        dalDoc.NReqFundos = 0
                        dalDoc.Save(LogUtilizadorIP)
                    End If
                End If

                If dalGuia.FK_GuiaRepSaldos <> 0 Then
                    Dim dalDoc As New G_GuiaRepSaldos(dalGuia.FK_GuiaRepSaldos)
                    If dalDoc.IsNew Then
                    Else
                        dalDoc.NReqFundos = 0
                        dalDoc.Save(LogUtilizadorIP)
                    End If
                End If

                ' The revenue guia key is tested for HasValue before being compared with 0, unlike
                ' the other two keys.
                If dalGuia.FK_GuiaReceitaHasValue AndAlso dalGuia.FK_GuiaReceita <> 0 Then
                    Dim dalDoc As New G_GuiaReceita(dalGuia.FK_GuiaReceita)
                    If dalDoc.IsNew Then
                    Else
                        dalDoc.NRequisicaoFundos = 0
                        dalDoc.Save(LogUtilizadorIP)
                    End If
                End If

                ' The link row is deleted only inside the existence check, so calling this for a
                ' guia that is already gone does nothing.
                M_RequisicaoFundosGuias.Delete(IDRequisicaoFundosGuia)
            End If

            'Fim do MANUAL DOS TRIGGERS

        End Sub

        ''' <summary>
        ''' Builds the list of documents of this school and year that have no requisition number yet
        ''' and can be offered for association. The list has three sources plus earlier years. Every
        ''' DTO has PK 0 because no link row exists yet, and each source fills only its own document
        ''' key and leaves the others at 0.
        ''' </summary>
        Public Function GetGuiasAssociarRequisicaoFundos(IDEscola As Integer, AnoEconomico As Integer) As List(Of DTORequisicaoFundosGuia)

            Dim lDTOs As New List(Of DTORequisicaoFundosGuia)
            Dim dsGuias As New DataSet

            'Fundos de Compensação de Recursos (G_GuiaCompRec)
            dsGuias = DB.Select(G_GuiaCompRec.Columns.PK_GuiaCompRec, G_GuiaCompRec.Columns.NGuia, G_GuiaCompRec.Columns.FK_FonteFinanciamento,
                            D_FonteFinanciamento.Columns.NumFonteFinanciamento, G_GuiaCompRec.Columns.Valor, G_GuiaCompRec.Columns.Pagamento, G_GuiaCompRec.GuiaDePessoalColumn.QualifiedName).
                            From(G_GuiaCompRec.Schema).
                            InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, G_GuiaCompRec.FK_FonteFinanciamentoColumn).
                        Where(G_GuiaCompRec.Columns.NReqFundos).IsEqualTo(0).
                        And(G_GuiaCompRec.Columns.FK_Escola).IsEqualTo(IDEscola).
                        And(G_GuiaCompRec.Columns.AnoEconomico).IsEqualTo(AnoEconomico).
                        ExecuteDataSet
            ' The query returns payroll guias as well; they are dropped here by the GuiaDePessoal
            ' test instead of in the WHERE clause.
            For Each dr As DataRow In dsGuias.Tables(0).Rows

                If DataRows.Try(Of Boolean)(dr, "GuiaDePessoal", False) Then
                    Continue For
                End If

                Dim pagamento As String = ""
                ' A NULL Pagamento becomes an empty string; any other value is converted
                ' implicitly to String.
                If dr("Pagamento") IsNot DBNull.Value Then pagamento = dr("Pagamento")

                lDTOs.Add(New DTORequisicaoFundosGuia(0,
                                                      DataRows.Try(Of Integer)(dr, "PK_GuiaCompRec", 0),
                                                      0,
                                                      DataRows.Try(Of String)(dr, "NGuia", "0"),
                                                      DataRows.Try(Of Integer)(dr, "FK_FonteFinanciamento", 0),
                                                      DataRows.Try(Of String)(dr, "NumFonteFinanciamento", "0"),
                                                      DataRows.Try(Of Double)(dr, "Valor", 0),
                                                      pagamento,
                                                      0, 0, "", DataRows.Try(Of Boolean)(dr, "GuiaDePessoal", False)))
            Next

            'Fundos de Compensação de Recursos de Reposição de Saldos (G_GuiaRepSaldos)
            dsGuias = DB.Select(G_GuiaRepSaldos.Columns.PK_GuiaRepSaldos, G_GuiaRepSaldos.Columns.NGuia, G_GuiaRepSaldos.Columns.FK_FonteFinanciamento,
                                D_FonteFinanciamento.Columns.NumFonteFinanciamento, G_GuiaRepSaldos.Columns.Valor, G_GuiaRepSaldos.Columns.Pagamento, G_GuiaRepSaldos.TipoDeGuiaColumn.QualifiedName, G_GuiaRepSaldos.GuiaTipoPessoalColumn.QualifiedName).
                                 From(G_GuiaRepSaldos.Schema).
                                 InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, G_GuiaRepSaldos.FK_FonteFinanciamentoColumn).
                            Where(G_GuiaRepSaldos.Columns.NReqFundos).IsEqualTo(0).
                            And(G_GuiaRepSaldos.Columns.FK_Escola).IsEqualTo(IDEscola).
                            And(G_GuiaRepSaldos.Columns.AnoEconomico).IsEqualTo(AnoEconomico).
                            And(D_FonteFinanciamento.Columns.NumFonteFinanciamento).IsNotEqualTo(FFService.GetFF_111(AnoEconomico, "")).
                            ExecuteDataSet
            ' Rows whose funding source number equals the value returned by FFService.GetFF_111
            ' for the year are excluded in the query, so every row read here is added.
            For Each dr As DataRow In dsGuias.Tables(0).Rows

                Dim pagamento As String = ""
                If dr("Pagamento") IsNot DBNull.Value Then pagamento = dr("Pagamento")

                lDTOs.Add(New DTORequisicaoFundosGuia(0,
                                                      0,
                                                      DataRows.Try(Of Integer)(dr, "PK_GuiaRepSaldos", 0),
                                                      DataRows.Try(Of String)(dr, "NGuia", "0"),
                                                      DataRows.Try(Of Integer)(dr, "FK_FonteFinanciamento", 0),
                                                      DataRows.Try(Of String)(dr, "NumFonteFinanciamento", "0"),
                                                      DataRows.Try(Of Double)(dr, "Valor", 0),
                                                      pagamento,
                                                      0, 0, DataRows.Try(Of String)(dr, "TipoDeGuia", ""), DataRows.Try(Of Boolean)(dr, "GuiaTipoPessoal", False)))
            Next

            ' Entries from earlier economic years are appended to the same list by this call,
            ' after the current-year guias and before the revenue guias.
            GetGuiasAssociarRequisicaoFundos_AnosAnteriores(lDTOs, IDEscola, AnoEconomico)

            ' Revenue guias are offered only from economic year 2020 onward, and only those whose
            ' GuiaMaterial is non-zero.
            If AnoEconomico >= 2020 Then 'Receitas

                'Guia de Receita (G_GuiaReceita)
                dsGuias = DB.Select(G_GuiaReceita.Columns.PK_GuiaReceita, G_GuiaReceita.Columns.NGuia, G_GuiaReceita.Columns.FonteFinanciamento, G_GuiaReceita.Columns.Valor, G_GuiaReceita.GuiaMaterialColumn.QualifiedName).
                                From(G_GuiaReceita.Schema).
                        Where(G_GuiaReceita.Columns.NRequisicaoFundos).IsEqualTo(0).
                        And(G_GuiaReceita.Columns.FK_Escola).IsEqualTo(IDEscola).
                        And(G_GuiaReceita.Columns.AnoEconomico).IsEqualTo(AnoEconomico).
                        And(G_GuiaReceita.Columns.GuiaMaterial).IsNotEqualTo(0).
                        ExecuteDataSet

                For Each dr As DataRow In dsGuias.Tables(0).Rows
                    Dim strFF As String = DataRows.Try(Of String)(dr, "FonteFinanciamento", "0")
                    ' The revenue table stores the funding source as a number string, so its PK is
                    ' looked up per row by year and number, one lookup for each guia.
                    Dim FK_FF As Integer = (New TabelasService).GetPKFonteFinanciamentoPeloNumero(AnoEconomico, strFF)
                    lDTOs.Add(New DTORequisicaoFundosGuia(0,
                                                      0,
                                                      0,
                                                      DataRows.Try(Of String)(dr, "NGuia", "0"),
                                                      FK_FF,
                                                      strFF,
                                                      DataRows.Try(Of Double)(dr, "Valor", 0),
                                                      "",
                                                      DataRows.Try(Of Integer)(dr, "PK_GuiaReceita", 0),
                                                      0, "", Not DataRows.Try(Of Boolean)(dr, "GuiaMaterial", False)))
                Next

            End If

            ' The list is ordered by source: compensation guias, balance-reposition guias, earlier
            ' years, then revenue guias.
            Return lDTOs
        End Function

    End Class

End Namespace
