' Builds and saves the data for a school's management account (conta de gerência) wizard.
' GetContaGerenciaDespCompReceita_RubricasPessoal builds personnel rubric rows from payroll and
' fund-request balances, adds previous-year balances net of balance-return guides, and can
' subtract those rows from the state budget rows held in the DTO, recomputing their totals.
' SaveContaGerenciaDados saves the account header, its minutes and its responsible persons, then
' marks other accounts of the same school and year inactive. SaveGerencia deletes every section
' row of the account and rewrites them from the DTO lists. Both LResult and DTOGerencia are
' changed in place instead of being returned.
Imports TipoEscola

Namespace DAL
Partial Public Class ContaGerenciaService

#Region "Conta Gerência"

#Region "Página nova-wizard"

#Region "Pagina 5-Despesas-Programas"


    ''' <summary>
    ''' Appends rows to the caller's LResult and may change DTOGerencia's state budget rows and
    ''' totals. When Ano is 2018 or later, LBalanceteJaneiro and GuiasRepSaldos must not be null.
    ''' When RetirarOrCamentoEstado is set, DTOGerencia.OrcamEstado_Registos must not be null.
    ''' </summary>
    Public Sub GetContaGerenciaDespCompReceita_RubricasPessoal(ByVal LResult As List(Of DALDTOs.DTOContGerenciaRegisto), ByVal DTOGerencia As DALDTOs.DTOContaGerencia, ByVal TipoRegisto As String, ByVal IDEscola As Integer, ByVal Ano As Integer, ByVal MesInicio As Integer, ByVal MesFim As Integer, ByVal LFFPessoal As String, ByVal RetirarOrCamentoEstado As Boolean, ByVal LBalanceteJaneiro As List(Of DALDTOs.DTOBalancete), ByVal GuiasRepSaldos As List(Of DALDTOs.DTOGuiaDescSaldos))
        Dim bl As New VencimentosService
        ' Only rows whose Tipo_Rubrica is Pessoal are used below. Other rubric types returned by
        ' this call are ignored.
        Dim LBalancete As List(Of DALDTOs.DTOBalancete) = bl.GetValoresFolhasVencReqFundosParaContaGerencia(IDEscola, Ano, MesInicio, MesFim, LFFPessoal)

        'adicionar só despesas com pessoal
        For Each item In LBalancete
            Select Case item.Tipo_Rubrica
                Case TipoRubrica.Pessoal
                    Dim Debito As Double = item.Dispendido_Acumulado
                    Dim Credito As Double = 0
                    ' A rubric with nothing requisitioned and nothing spent gets no row. For
                    ' example, 1000 requisitioned and 750 spent gives a row whose saldo is 0 +
                    ' 1000 - 750 = 250.
                    If item.Requisitado_Acumulado <> 0 Or Debito <> 0 Then
                        LResult.Add(New DALDTOs.DTOContGerenciaRegisto(0, TipoRegisto, item.Nome_Atividade, item.Nome_Rubrica, Credito, item.Requisitado_Acumulado, UtilService.Arredonda(Debito, 2), UtilService.Arredonda(Credito + item.Requisitado_Acumulado - Debito, 2), True, True))
                    End If

            End Select
        Next

        'adiciona à LResult o saldo do ano anterior
        If Ano >= 2018 Then
            ' Carries previous-year balances only from 2018 on. Each personnel rubric in the
            ' January balance sheet is merged into LResult by rubric name.
            For Each item In LBalanceteJaneiro.Where(Function(x) x.Tipo_Rubrica = TipoRubrica.Pessoal)
                Dim SaldoAnterior As Double = item.Saldo_AnoAnterior
                Dim NomeRubrica As String = item.Nome_Rubrica

                Dim totalSubTipoAtividade As Double = 0
                ' Sums the balances of every guide for this rubric. If no guide matches, the total
                ' stays 0 and the full previous balance remains.
                For Each guia In GuiasRepSaldos.Where(Function(g) g.Nome_Rubrica = NomeRubrica)
                    totalSubTipoAtividade += guia.Saldo
                Next

                ' Matches on Codigo_Registo against the rubric name. If several rows match, only
                ' the first one receives the previous-year amounts.
                Dim Regist As DALDTOs.DTOContGerenciaRegisto = LResult.FirstOrDefault(Function(x) x.Codigo_Registo = NomeRubrica)

                If Regist Is Nothing Then

                    'nova linha caso não existe registo:
                    Dim nomeRubProcesso = New VencimentosService().GetNomeRubricaPessoal(NomeRubrica)
                    ' The new row has no movement of its own, so its saldo is the previous balance
                    ' minus the guides. For example, 500 - 120 = 380.
                    LResult.Add(New DALDTOs.DTOContGerenciaRegisto(0, TipoRegisto, NomeRubrica, nomeRubProcesso, SaldoAnterior, 0, totalSubTipoAtividade, UtilService.Arredonda(SaldoAnterior - totalSubTipoAtividade, 2), True, True))
                Else
                    ' Accumulates instead of overwriting, so a rubric appearing twice in
                    ' LBalanceteJaneiro adds both balances.
                    Regist.Saldo_AnoAnterior = UtilService.Arredonda(Regist.Saldo_AnoAnterior + SaldoAnterior, 2)
                    Regist.Valor_Credito = UtilService.Arredonda(Regist.Valor_Credito + totalSubTipoAtividade, 2)
                    ' The saldo is recomputed from the rounded fields. For example, previous 500,
                    ' debit 1000 and credit 870 gives 500 + 1000 - 870 = 630.
                    Regist.Valor_Saldo = UtilService.Arredonda(Regist.Saldo_AnoAnterior + Regist.Valor_Debito - Regist.Valor_Credito, 2)
                End If

            Next


        End If

        ' Removes the personnel amounts from the state budget rows with the same code, so they are
        ' not counted in both sections.
        If RetirarOrCamentoEstado Then

            For Each itemF In LResult
                If DTOGerencia.OrcamEstado_Registos.Exists(Function(x) x.Codigo_Registo = itemF.Codigo_Registo) Then
                    ' Only the first state budget row with the matching code is adjusted.
                    Dim RegisAux As DALDTOs.DTOContGerenciaRegisto = DTOGerencia.OrcamEstado_Registos.FirstOrDefault(Function(x) x.Codigo_Registo = itemF.Codigo_Registo)
                    If RegisAux IsNot Nothing Then
                        Dim DebitoFinal As Double = UtilService.Arredonda(RegisAux.Valor_Debito - itemF.Valor_Debito, 2)
                        ' Clamped at zero. For example, a state budget debit of 300 minus a
                        ' personnel debit of 450 becomes 0, not -150.
                        If DebitoFinal < 0 Then DebitoFinal = 0
                        Dim CreditoFinal As Double = UtilService.Arredonda(RegisAux.Valor_Credito - itemF.Valor_Credito, 2)
                        If CreditoFinal < 0 Then CreditoFinal = 0
                        ' A row with no previous balance and no movement left is dropped. The
                        ' removal is on DTOGerencia's list, not on LResult, which is the list
                        ' being enumerated.
                        If RegisAux.Saldo_AnoAnterior = 0 And DebitoFinal = 0 And CreditoFinal = 0 Then
                            'linha será removida
                            DTOGerencia.OrcamEstado_Registos.Remove(RegisAux)
                        Else
                            'atualizar DTO OE
                            RegisAux.Valor_Debito = DebitoFinal
                            RegisAux.Valor_Credito = CreditoFinal
                            ' Uses the clamped values. For example, previous 0, debit 200 and
                            ' credit 50 gives a saldo of 150.
                            RegisAux.Valor_Saldo = UtilService.Arredonda(RegisAux.Saldo_AnoAnterior + DebitoFinal - CreditoFinal, 2)
                        End If
                    End If
                End If
            Next
            'calcular totais
            Dim TotalSaldoAnt As Double = 0
            Dim TotalDebito As Double = 0
            Dim TotalCredito As Double = 0

            ' Totals are rebuilt from the rows that remain, so removed rows no longer count. They
            ' are summed unrounded and rounded once. An empty list gives all zeros.
            For Each item In DTOGerencia.OrcamEstado_Registos
                TotalSaldoAnt += item.Saldo_AnoAnterior
                TotalDebito += item.Valor_Debito
                TotalCredito += item.Valor_Credito
            Next

            DTOGerencia.OrcamEstado_SaldoAnterior = UtilService.Arredonda(TotalSaldoAnt, 2)
            DTOGerencia.OrcamEstado_Debito = UtilService.Arredonda(TotalDebito, 2)
            DTOGerencia.OrcamEstado_Credito = UtilService.Arredonda(TotalCredito, 2)
            ' The total saldo uses the same formula as each row: previous balance plus debit minus
            ' credit.
            DTOGerencia.OrcamEstado_Saldo = UtilService.Arredonda(TotalSaldoAnt + TotalDebito - TotalCredito, 2)

        End If

    End Sub

#Region "Grava página 5"


    ''' <summary>
    ''' Saves the header first, because the minutes and responsible persons are keyed by
    ''' MCG.PK_ContaGerencia. The other child rows come from SaveGerencia.
    ''' </summary>
    Public Sub SaveContaGerenciaDados(ByVal IDEscola As Integer, ByVal FKAnoEconomico As Integer, ByVal dtoC As DALDTOs.DTOContaGerenciaDados, ByVal LogUtilizadorIP As String)
        Dim MCG As New DALContab.M_ContaGerencia(dtoC.PK_ContaGerenciaDados)
        MCG.FK_Escola = IDEscola
        MCG.FK_AnoEconomico = FKAnoEconomico
        ' .Date drops any time part, so only the calendar day is stored.
        MCG.DataInicio = UtilService.CDateMinha(dtoC.Data_Inicio).Date
        MCG.DataTermo = UtilService.CDateMinha(dtoC.Data_Termo).Date
        MCG.Ativo = dtoC.Gerencia_Ativa
        MCG.Save(LogUtilizadorIP)

        ' Loaded only to read Ano for the minutes rule below.
        Dim AnoEconomico As New DALContab.D_AnoEconomico(FKAnoEconomico)

        ' Minutes are saved whenever a number is given. From economic year 2023 on, a valid
        ' meeting date alone is also enough. Otherwise nothing is written for the minutes.
        If Trim(dtoC.Numero_Ata) <> "" Then
            SaveContaGerenciaAta(MCG.PK_ContaGerencia, dtoC.Numero_Ata, dtoC.Data_Reuniao, dtoC.Texto_Ata, LogUtilizadorIP)
        ElseIf AnoEconomico.Ano >= 2023 Then
            If IsDate(dtoC.Data_Reuniao) Then
                SaveContaGerenciaAta(MCG.PK_ContaGerencia, dtoC.Numero_Ata, dtoC.Data_Reuniao, dtoC.Texto_Ata, LogUtilizadorIP)
            End If
        End If

        ' Upserts the responsible persons from the DTO. Rows removed on screen are deleted
        ' separately through DeleteResponsavelContaGerencia.
        SaveContaGerenciaResponsaveis(MCG.PK_ContaGerencia, dtoC.Relacao_Responsaveis, LogUtilizadorIP)

        ' Keeps at most this account active for the school and year. Every other account for the
        ' same pair is set inactive. An inactive save leaves the others untouched.
        If dtoC.Gerencia_Ativa Then
            Dim duplas As Integer = 0
            Dim ds As DataSet

            ds = DALContab.DB.Select(DALContab.M_ContaGerencia.Columns.PK_ContaGerencia) _
                    .From(DALContab.M_ContaGerencia.Schema) _
                    .Where(DALContab.M_ContaGerencia.Columns.FK_Escola).IsEqualTo(IDEscola) _
                    .And(DALContab.M_ContaGerencia.Columns.FK_AnoEconomico).IsEqualTo(FKAnoEconomico) _
                    .And(DALContab.M_ContaGerencia.Columns.PK_ContaGerencia).IsNotEqualTo(MCG.PK_ContaGerencia) _
                    .ExecuteDataSet

            For Each row As DataRow In ds.Tables(0).Rows
                Dim MCGDupla As New DALContab.M_ContaGerencia(CInt(row("PK_ContaGerencia")))
                ' A record that loads as new has no stored row, so nothing is saved for it.
                If MCGDupla.IsNew Then
                Else
                    MCGDupla.Ativo = False
                    MCGDupla.Save(LogUtilizadorIP)
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' The minutes are looked up by FK_ContaGerencia rather than by their own key, so each account
    ''' holds one minutes record, which is updated on every save.
    ''' </summary>
    Public Sub SaveContaGerenciaAta(ByVal PKGerencia As Integer, ByVal NumeroAta As String, ByVal DataReuniao As String, ByVal TextoAta As String, ByVal LogUtilizadorIP As String)
        Dim MAta As New DALContab.M_ContaGerenciaAta(DALContab.M_ContaGerenciaAta.Columns.FK_ContaGerencia, PKGerencia)
        MAta.FK_ContaGerencia = PKGerencia
        MAta.NumeroAta = NumeroAta
        ' A trimmed date string of 5 characters or fewer, including an empty one, is treated as no
        ' date and clears the stored value instead of being parsed.
        If Len(Trim(DataReuniao)) > 5 Then
            MAta.DataAta = UtilService.CDateMinha(DataReuniao)
        Else
            MAta.DataAtaHasValue = False
        End If
        MAta.TextoAta = TextoAta
        MAta.Save(LogUtilizadorIP)
    End Sub

    ''' <summary>
    ''' Each responsible person is loaded by its own key and saved. Nobody is deleted here, and an
    ''' empty list writes nothing.
    ''' </summary>
    Private Sub SaveContaGerenciaResponsaveis(ByVal FKContaGerencia As Integer, ByVal LDTO As List(Of DALDTOs.DTOContaGerenciaReponsavel), LogUtilizadorIP As String)

        For Each dto In LDTO
            Dim MResp As New DALContab.M_ContaGerenciaResponsaveis(dto.PK_ContaGerenciaResponsavel)
            MResp.FK_ContaGerencia = FKContaGerencia
            MResp.Cargo = dto.Nome_Cargo
            MResp.Nome = dto.Nome_Responsavel
            MResp.Morada = dto.Morada_Responsavel
            MResp.CodigoPostal4Digitos = dto.CodigoPostal_CP4
            MResp.CodigoPostal3Digitos = dto.CodigoPostal_CP3
            MResp.CodigoPostalLocalidade = dto.Codigo_PostalLocalidade

            MResp.Sexo = dto.Sexo_Responsavel
            MResp.Contato = dto.Contato_Responsavel
            MResp.Fax = dto.Fax_Responsavel
            MResp.Email = dto.Email_Responsavel
            ' Same date rule as the minutes: 5 characters or fewer after trimming leaves the start
            ' date empty. The end date below follows the same rule.
            If Len(Trim(dto.Inicio_Cargo)) > 5 Then
                MResp.InicioFuncoes = UtilService.CDateMinha(dto.Inicio_Cargo)
            Else
                MResp.InicioFuncoesHasValue = False
            End If
            If Len(Trim(dto.Termo_Cargo)) > 5 Then
                MResp.TermoFuncoes = UtilService.CDateMinha(dto.Termo_Cargo)
            Else
                MResp.TermoFuncoesHasValue = False
            End If

            MResp.TipoCargo = dto.Tipo_Cargo
            MResp.Subscreve = dto.Subscreve
            MResp.Fk_ContaGerenciaTipoResponsabilidade = dto.Fk_ContaGerenciaTipoResponsabilidade
            MResp.Save(LogUtilizadorIP)
        Next


    End Sub


    ''' <summary>
    ''' Deletes a single responsible person by key, independent of the save methods.
    ''' </summary>
    Public Sub DeleteResponsavelContaGerencia(ByVal PKContaGResponsavel As Integer)
        DALContab.M_ContaGerenciaResponsaveis.Delete(PKContaGResponsavel)
    End Sub

#End Region

#Region "Grava página 6"
    ''' <summary>
    ''' Rewrites every section of the account from the DTO. Rows missing from the DTO lists are gone
    ''' after this runs.
    ''' </summary>
    Public Sub SaveGerencia(ByVal IDEscola As Integer, ByVal FKAnoEconomico As Integer, ByVal DTOCC As DALDTOs.DTOContaGerencia, ByVal LogUtilizadorIP As String)

        Dim PKGerencia As Integer = GetPKContaGerencia(IDEscola, FKAnoEconomico)

        ' Saved before the child rows so that MC.PK_ContaGerencia holds the key used by the
        ' deletes and inserts.
        Dim MC As New DALContab.M_ContaGerencia(PKGerencia)
        MC.FK_Escola = IDEscola
        MC.FK_AnoEconomico = FKAnoEconomico
        MC.Save(LogUtilizadorIP)

        'apagar registos anteriores
        DALContab.M_ContaGerenciaSaldoAnterior.Delete(DALContab.M_ContaGerenciaSaldoAnterior.Columns.FK_ContaGerencia, MC.PK_ContaGerencia)
        DALContab.M_ContaGerenciaOrcamentoEstado.Delete(DALContab.M_ContaGerenciaOrcamentoEstado.Columns.FK_ContaGerencia, MC.PK_ContaGerencia)
        DALContab.M_ContaGerenciaDespCompReceita.Delete(DALContab.M_ContaGerenciaDespCompReceita.Columns.FK_ContaGerencia, MC.PK_ContaGerencia)
        DALContab.M_ContaGerenciaImportanciasEstado.Delete(DALContab.M_ContaGerenciaImportanciasEstado.Columns.FK_ContaGerencia, MC.PK_ContaGerencia)
        DALContab.M_ContaGerenciaReceitasProprias.Delete(DALContab.M_ContaGerenciaReceitasProprias.Columns.FK_ContaGerencia, MC.PK_ContaGerencia)
        DALContab.M_ContaGerenciaSaldoSeguinte.Delete(DALContab.M_ContaGerenciaSaldoSeguinte.Columns.FK_ContaGerencia, MC.PK_ContaGerencia)
        DALContab.M_ContaGerenciaSASE.Delete(DALContab.M_ContaGerenciaSASE.Columns.FK_ContaGerencia, MC.PK_ContaGerencia)
        'gravar saldo ano anterior
        For Each item In DTOCC.SaldoAnterior_Registos
            Dim M As New DALContab.M_ContaGerenciaSaldoAnterior(item.PK_ContaGerenciaRegisto)
            M.FK_ContaGerencia = MC.PK_ContaGerencia
            M.TipoRegisto = item.Tipo_Registo
            M.DescricaoRegisto = item.Descricao_Registo
            M.ValorDebito = item.Valor_Debito
            M.ValorCredito = item.Valor_Credito
            M.ValorSaldo = item.Valor_Saldo

            M.Save(LogUtilizadorIP)
        Next

        'gravar orçamento estado
        For Each item In DTOCC.OrcamEstado_Registos
            Dim M As New DALContab.M_ContaGerenciaOrcamentoEstado(item.PK_ContaGerenciaRegisto)
            M.FK_ContaGerencia = MC.PK_ContaGerencia
            M.TipoRegisto = item.Tipo_Registo
            M.CodigoRegisto = item.Codigo_Registo
            M.DescricaoRegisto = item.Descricao_Registo
            M.SaldoAnoAnterior = item.Saldo_AnoAnterior
            M.ValorDebito = item.Valor_Debito
            M.ValorCredito = item.Valor_Credito
            M.ValorSaldo = item.Valor_Saldo
            M.Save(LogUtilizadorIP)
        Next

        'gravar orçamento despesas
        For Each item In DTOCC.OrcamDespesas_Registos
            Dim M As New DALContab.M_ContaGerenciaDespCompReceita(item.PK_ContaGerenciaRegisto)
            M.FK_ContaGerencia = MC.PK_ContaGerencia
            M.TipoRegisto = item.Tipo_Registo
            M.DescricaoRegisto = item.Descricao_Registo
            M.SaldoAnoAnterior = item.Saldo_AnoAnterior
            M.ValorDebito = item.Valor_Debito
            M.ValorCredito = item.Valor_Credito
            M.ValorSaldo = item.Valor_Saldo
            M.CodigoRegisto = item.Codigo_Registo
            M.Save(LogUtilizadorIP)
        Next

        'gravar importâncias
        For Each item In DTOCC.ImportanciasEstado_Registos
            Dim M As New DALContab.M_ContaGerenciaImportanciasEstado(item.PK_ContaGerenciaRegisto)
            M.FK_ContaGerencia = MC.PK_ContaGerencia
            M.TipoRegisto = item.Tipo_Registo
            M.DescricaoRegisto = item.Descricao_Registo
            M.SaldoAnoAnterior = item.Saldo_AnoAnterior
            M.ValorDebito = item.Valor_Debito
            M.ValorCredito = item.Valor_Credito
            M.ValorSaldo = item.Valor_Saldo
            M.Save(LogUtilizadorIP)
        Next

        'gravar receitas próprias
        For Each item In DTOCC.ReceitasProprias_Registos
            Dim M As New DALContab.M_ContaGerenciaReceitasProprias(item.PK_ContaGerenciaRegisto)
            M.FK_ContaGerencia = MC.PK_ContaGerencia
            M.TipoRegisto = item.Tipo_Registo
            M.DescricaoRegisto = item.Descricao_Registo
            M.SaldoAnoAnterior = item.Saldo_AnoAnterior
            M.ValorDebito = item.Valor_Debito
            M.ValorCredito = item.Valor_Credito
            M.ValorSaldo = item.Valor_Saldo
            M.Save(LogUtilizadorIP)
        Next

        'gravar saldo a transitar
        For Each item In DTOCC.SaldoSeguinte_Registos
            Dim M As New DALContab.M_ContaGerenciaSaldoSeguinte(item.PK_ContaGerenciaRegisto)
            M.FK_ContaGerencia = MC.PK_ContaGerencia
            M.TipoRegisto = item.Tipo_Registo
            M.DescricaoRegisto = item.Descricao_Registo
            M.ValorDebito = item.Valor_Debito
            M.ValorCredito = item.Valor_Credito
            M.ValorSaldo = item.Valor_Saldo
            M.Save(LogUtilizadorIP)
        Next

        ' The ASE list is written to the SASE table with the same fields as the other sections
        ' that keep a previous balance.
        For Each item In DTOCC.ASE_Registos
            Dim M As New DALContab.M_ContaGerenciaSASE(item.PK_ContaGerenciaRegisto)
            M.FK_ContaGerencia = MC.PK_ContaGerencia
            M.TipoRegisto = item.Tipo_Registo
            M.DescricaoRegisto = item.Descricao_Registo
            M.SaldoAnoAnterior = item.Saldo_AnoAnterior
            M.ValorDebito = item.Valor_Debito
            M.ValorCredito = item.Valor_Credito
            M.ValorSaldo = item.Valor_Saldo
            M.Save(LogUtilizadorIP)
        Next

    End Sub

#End Region

#End Region

#End Region

#End Region

End Class
End Namespace
