' Builds the totals of a cash-flow statement and loads the ledger and trial-balance data it is
' filled from. CalculaTotais first totals each detail line, then builds the subtotal and
' grand-total lines in dependency order, and last sets the reconciliation line from the opening
' and closing cash lines. AgrupaDadosPorCE merges lines that share an economic classification. The
' two loaders read one school's year of ledger movements, map each account to an entry of a
' caller-supplied account dictionary, and sum debits and credits per key. GetDadosBalancete
' fetches trial-balance rows for the year.
Imports System.Data.SqlClient
Imports MilaLia.Core
Imports MilaLia.Core.Extensions

Imports ContabilidadeDAL.DALDTOs
Imports Galmelio.ComponentModel

Namespace DAL
    Partial Public Class FluxosCaixa2018Service

        ''' <summary>
        ''' Works on the whole list in place, so every subtotal line must already be in LstDados.
        ''' Each target type is filled from lines of earlier types. The call order is therefore part
        ''' of the logic, and moving a step above the one that feeds it would sum values that are
        ''' still stale.
        ''' </summary>
        Private Sub CalculaTotais(ByRef LstDados As List(Of Dados))

            For Each d In LstDados
                ' Detail lines are totalled first, because every later step reads their ValorN and
                ' ValorN1.
                d.CalculaTotais()

                d.Linha.ValorN = d.Linha.ValorN
                d.Linha.ValorN1 = d.Linha.ValorN1

                ' The string copies use the "0.00" format with the current culture. A value of
                ' 1234.5 becomes "1234.50", or "1234,50" under a comma-decimal culture.
                d.Linha.ValorNstr = d.Linha.ValorN.ToString("0.00")
                d.Linha.ValorN1str = d.Linha.ValorN1.ToString("0.00")
            Next

            ' CaixaGeradaOperacoes is built from these five lines and must exist before alinea A,
            ' which includes it.
            Dim lstTipos As New List(Of TipoItem) From {TipoItem.RecebClientes, TipoItem.RecebContribuintes, TipoItem.RecebUtentes, TipoItem.PagmtoFornecedores, TipoItem.PagmtoPessoal}
            CalculaTotais_Linha(LstDados, lstTipos, TipoItem.CaixaGeradaOperacoes)

            ' Alinea A is built differently from the other totals. Its own values are zeroed, then
            ' SomaValores runs on the lines of three types. If no line has this type, the step is
            ' skipped without error.
            Dim d_Alinea_A = LstDados.Find(Function(x) x.Linha.Tipo = TipoItem.FluxosCaixaAtividadesOperacionais_Alinea_A)
            If d_Alinea_A IsNot Nothing Then
                d_Alinea_A.Linha.ValorN = 0
                d_Alinea_A.Linha.ValorN1 = 0

                lstTipos = New List(Of TipoItem) From {TipoItem.CaixaGeradaOperacoes, TipoItem.OutrosRecebimentos, TipoItem.OutrosPagamentos}
                Dim LstDad = LstDados.FindAll(Function(x) lstTipos.Contains(x.Linha.Tipo))
                d_Alinea_A.SomaValores(LstDad)
            End If

            lstTipos = New List(Of TipoItem) From {TipoItem.PagmtoAtivosFixosTangiveis, TipoItem.PagmtoAtivosIntangiveis,
                                                   TipoItem.PagmtoPropriedadesInvestimento, TipoItem.PagmtoInvestimentosFinanceiros, TipoItem.PagmtoOutrosAtivos,
                                                   TipoItem.RecebAtivosFixosTangiveis, TipoItem.RecebAtivosIntangiveis, TipoItem.RecebPropriedadesInvestimento, TipoItem.recebInvestimentosFinanceiros, TipoItem.RecebOutrosAtivos,
                                                   TipoItem.RecebSubsidiosInvestimento, TipoItem.RecebTransfCapital, TipoItem.RecebJurosRendimentosSimilares, TipoItem.RecebJurosRendimentosSimilares, TipoItem.RecebDividendos
                                                  }
            ' The investment-activities total (B) is built from the payment and receipt lines
            ' listed above.
            CalculaTotais_Linha(LstDados, lstTipos, TipoItem.FluxosCaixaAtividadesInvestimento_Aliena_B)

            lstTipos = New List(Of TipoItem) From {TipoItem.Financ_RecebFinanciamentosObtidos, TipoItem.Financ_RecebRealizCapitalOutrosInstrumentosCapital, TipoItem.Financ_RecebCoberturaPrejuizos,
                                                   TipoItem.Financ_RecebDoacoes, TipoItem.Financ_RecebOutrasOperacoesFinanciamento,
                                                   TipoItem.Financ_pagmtoFinanciamentoObtidos, TipoItem.Financ_pagmtoJurosGastosSimilares, TipoItem.Financ_pagmtoDividendos,
                                                   TipoItem.Financ_pagmtoReducoesCapitalOutosInstrumentosCapital, TipoItem.Financ_pagmtoOutrasOperacoesFinanciamento
                                                  }
            ' The financing-activities total (C) is built from the financing receipt and payment
            ' lines.
            CalculaTotais_Linha(LstDados, lstTipos, TipoItem.FluxosCaixaAtividadesFinanciamento_Alinea_C)

            lstTipos = New List(Of TipoItem) From {TipoItem.FluxosCaixaAtividadesOperacionais_Alinea_A, TipoItem.FluxosCaixaAtividadesInvestimento_Aliena_B,
                                                   TipoItem.FluxosCaixaAtividadesFinanciamento_Alinea_C}
            ' The cash variation needs A, B and C, so it has to come after the three steps that
            ' fill them.
            CalculaTotais_Linha(LstDados, lstTipos, TipoItem.VariacaoCaixaEquivalentes)

            lstTipos = New List(Of TipoItem) From {TipoItem.SaldoGer_VariacoesCambiaisCaixaInicioPeriodo,
                                                   TipoItem.CaixaEquivalentesInicioPeriodo}
            ' The opening and closing saldo-gerência lines each combine a cash-and-equivalents
            ' line with its exchange-difference line.
            CalculaTotais_Linha(LstDados, lstTipos, TipoItem.SaldoGer_SaldoGerenciaAnterior)

            lstTipos = New List(Of TipoItem) From {TipoItem.SaldoGer_VariacoesCambiaisCaixaFimPeriodo,
                                                      TipoItem.CaixaEquivalentesFimPeriodo}
            CalculaTotais_Linha(LstDados, lstTipos, TipoItem.SaldoGer_SaldoGerenciaSeguinte)

            ' The reconciliation runs last because it reads the variation and the opening and
            ' closing cash lines set above.
            CalculaConciliacaoEntreCaixa(LstDados)

        End Sub


        ''' <summary>
        ''' Measures how far the computed cash variation is from the actual change in cash, for both
        ''' periods. Nothing happens if the list has no reconciliation line.
        ''' </summary>
        Private Sub CalculaConciliacaoEntreCaixa(ByRef LstDados As List(Of Dados))

            Dim d_Alinea = LstDados.Find(Function(x) x.Linha.Tipo = TipoItem.ConciliacaoCaixaEquivalentesSaldoGerencia)
            If d_Alinea Is Nothing Then Return


            ' A missing opening or closing line counts as 0, so the reconciliation can still be
            ' computed.
            Dim d_Inicial = LstDados.Find(Function(x) x.Linha.Tipo = TipoItem.CaixaEquivalentesInicioPeriodo)
            Dim ValorN_Inicial As Double = 0
            Dim ValorN1_Inicial As Double = 0

            If d_Inicial IsNot Nothing Then
                ValorN_Inicial = d_Inicial.Linha.ValorN
                ValorN1_Inicial = d_Inicial.Linha.ValorN1
            End If

            Dim d_Final = LstDados.Find(Function(x) x.Linha.Tipo = TipoItem.CaixaEquivalentesFimPeriodo)
            Dim ValorN_Final As Double = 0
            Dim ValorN1_Final As Double = 0

            If d_Final IsNot Nothing Then
                ValorN_Final = d_Final.Linha.ValorN
                ValorN1_Final = d_Final.Linha.ValorN1
            End If

            ' The actual change is the closing balance minus the opening balance, rounded to 2
            ' decimals. Opening 1000.00 and closing 1250.50 give 250.50.
            Dim ValN = UtilService.Arredonda(ValorN_Final - ValorN_Inicial, 2)
            Dim ValN1 = UtilService.Arredonda(ValorN1_Final - ValorN1_Inicial, 2)

            Dim d_Var = LstDados.Find(Function(x) x.Linha.Tipo = TipoItem.VariacaoCaixaEquivalentes)
            Dim ValorN_Var As Double = 0
            Dim ValorN1_Var As Double = 0
            If d_Var IsNot Nothing Then
                ValorN_Var = d_Var.Linha.ValorN
                ValorN1_Var = d_Var.Linha.ValorN1
            End If

            ' The difference is the computed variation minus the actual change. With a variation
            ' of 240.50 against 250.50, ValN_Dif is -10.00, and it is 0.00 when the statement
            ' balances.
            Dim ValN_Dif = UtilService.Arredonda(ValorN_Var - ValN, 2)
            Dim ValN1_Dif = UtilService.Arredonda(ValorN1_Var - ValN1, 2)

            d_Alinea.Linha.SetValores(ValN_Dif, ValN1_Dif)

        End Sub


        ''' <summary>
        ''' Collapses lines that share ClEconomica into one line per code and returns the merged
        ''' lines. The first line seen for a code is deep-cloned, so the lines in Lst are never
        ''' changed by the summing.
        ''' </summary>
        Private Function AgrupaDadosPorCE(Lst As List(Of Dados.DadosLinha)) As List(Of Dados.DadosLinha)
            Dim dic = New Dictionary(Of String, Dados.DadosLinha)

            For Each Linha In Lst
                Dim codigo = Linha.ClEconomica
                If Not dic.ContainsKey(codigo) Then
                    dic.Add(codigo, Linha.DeepClone)
                Else
                    ' Later lines add into the clone, and each running sum is rounded to 2
                    ' decimals. Lines with 10.10 and 5.25 merge into 15.35, and the string forms
                    ' are refreshed to match. The first line's own values are kept as they were,
                    ' not rounded.
                    Dim lStAux = dic(codigo)
                    lStAux.ValorN += Linha.ValorN
                    lStAux.ValorN = UtilService.Arredonda(lStAux.ValorN, 2)
                    lStAux.ValorN1 += Linha.ValorN1
                    lStAux.ValorN1 = UtilService.Arredonda(lStAux.ValorN1, 2)
                    lStAux.ValorNstr = lStAux.ValorN.ToString("0.00")
                    lStAux.ValorN1str = lStAux.ValorN1.ToString("0.00")
                End If
            Next

            Return dic.Values.ToList
        End Function

        ''' <summary>
        ''' Returns one ValoresConta per account and cofre-sheet/encargo combination, holding summed
        ''' debit and credit for the school, year and date range. Years up to 2017 return an empty
        ''' list before any query runs.
        ''' </summary>
        Private Function CarregaInfoContasValores(IdEscola As Integer, AnoEconomico As Integer, Mes As Integer, DcContaDados As Dictionary(Of String, List(Of DTOContas)), DataInicio As Date, DataFim As Date) As List(Of ValoresConta)

            If AnoEconomico <= 2017 Then
                Return New List(Of ValoresConta)
            End If

            ' The movements table and its column prefix depend on the year, so the SQL text is
            ' built from TabelaMov rather than written as a literal.
            Dim TabelaMov As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

            Dim cmdSQLString = "SELECT " & TabelaMov._NomeTabelaPCampos & "ContaPOC,"
            cmdSQLString = cmdSQLString & TabelaMov._NomeTabelaPCampos & "ValorDebito,"
            cmdSQLString = cmdSQLString & TabelaMov._NomeTabelaPCampos & "ValorCredito,"
            cmdSQLString = cmdSQLString & TabelaMov._NomeTabelaPCampos & "FK_FolhaCofre, " & TabelaMov._NomeTabelaPCampos & "FK_FolhaCofreSASE, "
            cmdSQLString = cmdSQLString & TabelaMov._NomeTabelaPCampos & "FK_Encargo, " & TabelaMov._NomeTabelaPCampos & "PK_LancamentoPOC," & TabelaMov._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC "
            cmdSQLString = cmdSQLString & "FROM " & TabelaMov._NomeTabela & " "
            cmdSQLString = cmdSQLString & "WHERE " & TabelaMov._NomeTabelaPCampos & "AnoEconomico= @AnoEconomico AND " & TabelaMov._NomeTabelaPCampos & "FK_Escola = @IdEscola "

            ' Only accounts whose code starts with 01, 02, 07, 44 or 43, or with 2, are read. A
            ' movement must also point at a cofre sheet, a SASE cofre sheet or an encargo.
            cmdSQLString = cmdSQLString & "AND (LEFT(" & TabelaMov._NomeTabelaPCampos & "ContaPOC,2) IN ('01','02','07','44','43') "
            cmdSQLString = cmdSQLString & "OR LEFT(" & TabelaMov._NomeTabelaPCampos & "ContaPOC,1) = '2') "
            cmdSQLString = cmdSQLString & "AND (" & TabelaMov._NomeTabelaPCampos & "FK_FolhaCofre > 0 OR " & TabelaMov._NomeTabelaPCampos & "FK_FolhaCofreSASE > 0 OR " & TabelaMov._NomeTabelaPCampos & "FK_Encargo > 0 ) "
            cmdSQLString = cmdSQLString & "AND " & TabelaMov._NomeTabelaPCampos & "DataLancamento BETWEEN @DataInicio AND @DataFim "

            cmdSQLString = cmdSQLString & "ORDER BY " & TabelaMov._NomeTabelaPCampos & "FK_FolhaCofre, " & TabelaMov._NomeTabelaPCampos & "FK_FolhaCofreSASE "

            ' Year, school and dates are bound as parameters. Only the table and column names are
            ' concatenated into the SQL text.
            Dim dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, cmdSQLString, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico),
                           {SQL.Parameter(Of Integer)("IdEscola", IdEscola),
                            SQL.Parameter(Of String)("DataInicio", DataInicio.ToSqlDate),
                            SQL.Parameter(Of String)("DataFim", DataFim.ToSqlDate)})

            Dim cserv As New ContasService
            ' The rows become lancamento DTOs, and that list is then passed through
            ' ContasService.GetLancamentosSemAnulacoes before any summing.
            Dim LstLancamentos = cserv.BuildDTOLancamentoPOC_v2(New Dictionary(Of String, String), dt)
            LstLancamentos = ContasService.GetLancamentosSemAnulacoes(LstLancamentos)

            Dim Dc As Dictionary(Of String, ValoresConta) = New Dictionary(Of String, ValoresConta)

            Dim ListaValores As List(Of ValoresConta) = New List(Of ValoresConta)

            For Each Lanc In LstLancamentos
                Dim ContaPoc As String = Lanc._ContaPOC
                Dim ValorD As Double = Lanc._ValorDebito
                Dim ValorC As Double = Lanc._ValorCredito

                Dim FKFolhaCofre As Integer = Lanc._FKFolhaCofre
                Dim FKFolhaCofreSASE As Integer = Lanc._FKFolhaCofreSASE
                Dim FKEncargo As Integer = Lanc._FKEncargo

                ' Text before the first "#" with its dots removed is the lookup key. The third
                ' "_"-separated piece of the text after "#" is used as the origin. For
                ' "2.1.1#A_B_C" the key is "211" and auxCT is "C".
                Dim ssConta As String() = ContaPoc.Split("#"c)
                Dim ChaveFCConta As String = ssConta(0).Replace(".", "")
                Dim dadosConta As DTOContas

                If DcContaDados.ContainsKey(ChaveFCConta) Then
                    ' The list comes from the caller's dictionary. When it is empty, the blank
                    ' account added on the next line stays in the caller's data for later lookups.
                    Dim LstAux As List(Of DTOContas) = DcContaDados(ChaveFCConta)
                    ' Adiciona uma conta vazia para o caso de não ser encontrada uma conta com a origem de registo pretendida!
                    If LstAux.Count = 0 Then LstAux.Add(New DTOContas(0, ChaveFCConta, "", True, False, "", "", "", "", 0, "", "", "", False, "", False))
                    Dim auxCT As String = ""
                    If ssConta.Length > 1 Then
                        Dim ssCT = ssConta(1).Split("_"c)
                        If ssCT.Length > 2 Then auxCT = ssCT(2)
                    End If
                    ' The first entry is the default, and a deep clone keeps the truncation below
                    ' from changing the dictionary's entry.
                    dadosConta = LstAux(0).DeepClone
                    ' When a key has several entries and the movement carries an origin, the entry
                    ' whose _OrigemFinanciamento matches is chosen. Accounts classified with 06 or
                    ' 10 always keep the first entry, and so does any origin with no match.
                    If LstAux.Count > 1 AndAlso (Not auxCT = "") AndAlso Not Left(dadosConta._Classificacao, 2).IsIn(New String() {"06", "10"}) Then
                        Dim LstO = LstAux.Find(Function(x) x._OrigemFinanciamento = auxCT)
                        If LstO IsNot Nothing Then
                            dadosConta = LstO.DeepClone
                        End If
                    End If
                    ' The funding source is cut to its first 3 characters, so "1234" becomes
                    ' "123".
                    If dadosConta._FonteFinanc.Length > 3 Then dadosConta._FonteFinanc = Left(dadosConta._FonteFinanc, 3)

                Else
                    ' An account missing from the dictionary still gets a blank DTOContas with its
                    ' key, so its amounts are kept rather than dropped.
                    dadosConta = New DTOContas(0, ChaveFCConta, "", True, False, "", "", "", "", 0, "", "", "", False, "", False)
                End If

                ' Movements merge only when account, cofre sheet, SASE sheet and encargo all
                ' match. For example, 100.10 and 20.05 debited under "211#5#0#0" sum to 120.15.
                Dim keyCH = ChaveFCConta & "#" & FKFolhaCofre & "#" & FKFolhaCofreSASE & "#" & FKEncargo
                If Not Dc.ContainsKey(keyCH) Then
                    ' Data is taken from the first movement for each key. Later movements only add
                    ' to the debit and credit sums.
                    Dc.Add(keyCH, New ValoresConta(ValorD, ValorC, FKFolhaCofre, FKFolhaCofreSASE, FKEncargo, dadosConta, AnoEconomico, 0) With {.Data = Lanc._Data})
                Else
                    Dim ValAux = Dc(keyCH)
                    ValAux.ValorDebito = UtilService.Arredonda(ValAux.ValorDebito + ValorD, 2)
                    ValAux.ValorCredito = UtilService.Arredonda(ValAux.ValorCredito + ValorC, 2)
                End If

            Next

            Return Dc.Values.ToList

        End Function

        ''' <summary>
        ''' Like CarregaInfoContasValores, but reads only account 0281 movements of the
        ''' FCGUIASREPSALDO type whose description names a guide number. It keeps only guides that
        ''' GuiasService returns for the school and year.
        ''' </summary>
        Private Function CarregaInfoContasValoresGuiasRAP(IdEscola As Integer, AnoEconomico As Integer, Mes As Integer, DcContaDados As Dictionary(Of String, List(Of DTOContas)), DataInicio As Date, DataFim As Date) As List(Of ValoresConta)

            If AnoEconomico <= 2017 Then Return New List(Of ValoresConta)

            Dim gserv As New GuiasService()
            ' From 2023 the RNAPNC guide numbers are added to the RAP set. With no numbers at all,
            ' the method returns before querying.
            Dim hs As HashSet(Of Integer) = gserv.GetNumerosGuiasRAP(IdEscola, AnoEconomico)
            If AnoEconomico >= 2023 Then
                Dim Lst2023 = gserv.GetNumerosGuiasRNAPNC(IdEscola, AnoEconomico)
                If Lst2023.Count > 0 Then
                    hs.UnionWith(Lst2023)
                End If
            End If
            If hs.Count = 0 Then Return New List(Of ValoresConta)


            Dim TabelaMov As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

            Dim cmdSQLString = "SELECT " & TabelaMov._NomeTabelaPCampos & "ContaPOC,"
            cmdSQLString = cmdSQLString & TabelaMov._NomeTabelaPCampos & "ValorDebito,"
            cmdSQLString = cmdSQLString & TabelaMov._NomeTabelaPCampos & "ValorCredito,"
            cmdSQLString = cmdSQLString & TabelaMov._NomeTabelaPCampos & "FK_FolhaCofre, " & TabelaMov._NomeTabelaPCampos & "FK_FolhaCofreSASE, "
            cmdSQLString = cmdSQLString & TabelaMov._NomeTabelaPCampos & "PK_LancamentoPOC," & TabelaMov._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC, "
            cmdSQLString = cmdSQLString & TabelaMov._NomeTabelaPCampos & "DescricaoLancamento," & TabelaMov._NomeTabelaPCampos & "CodigoTipoLancamento "
            cmdSQLString = cmdSQLString & "FROM " & TabelaMov._NomeTabela & " "
            cmdSQLString = cmdSQLString & "WHERE " & TabelaMov._NomeTabelaPCampos & "AnoEconomico= @AnoEconomico AND " & TabelaMov._NomeTabelaPCampos & "FK_Escola = @IdEscola "

            cmdSQLString = cmdSQLString & "AND LEFT(" & TabelaMov._NomeTabelaPCampos & "ContaPOC,4) ='0281' "

            ' The description must start with "Guia Nº ". The number is read back from that text
            ' in the loop below.
            cmdSQLString = cmdSQLString & "AND " & TabelaMov._NomeTabelaPCampos & "CodigoTipoLancamento = @CodigoTipoLancamento AND " & TabelaMov._NomeTabelaPCampos & "DescricaoLancamento LIKE 'Guia Nº %' "
            cmdSQLString = cmdSQLString & "AND " & TabelaMov._NomeTabelaPCampos & "DataLancamento BETWEEN @DataInicio AND @DataFim "

            Dim dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, cmdSQLString, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico),
                           {SQL.Parameter(Of Integer)("IdEscola", IdEscola),
                            SQL.Parameter(Of String)("CodigoTipoLancamento", OrigemLancamento.FCGUIASREPSALDO.NomeReduzido),
                            SQL.Parameter(Of String)("DataInicio", DataInicio.ToSqlDate),
                            SQL.Parameter(Of String)("DataFim", DataFim.ToSqlDate)})

            Dim cserv As New ContasService
            Dim LstLancamentos = cserv.BuildDTOLancamentoPOC_v2(New Dictionary(Of String, String), dt)
            LstLancamentos = ContasService.GetLancamentosSemAnulacoes(LstLancamentos)

            Dim Dc As Dictionary(Of String, ValoresConta) = New Dictionary(Of String, ValoresConta)
            Dim ListaValores As List(Of ValoresConta) = New List(Of ValoresConta)

            For Each Lanc In LstLancamentos

                ' "Guia Nº 37" becomes "37". Non-numeric text, and numbers not in hs, make the
                ' movement be skipped.
                Dim NrGuia = Lanc._DescricaoLancamento.Replace("Guia Nº ", "")
                If Not IsNumeric(NrGuia) Then Continue For
                If Not hs.Contains(CInt(NrGuia)) Then Continue For


                Dim ContaPoc As String = Lanc._ContaPOC
                Dim ValorD As Double = Lanc._ValorDebito
                Dim ValorC As Double = Lanc._ValorCredito

                Dim FKFolhaCofre As Integer = Lanc._FKFolhaCofre
                Dim FKFolhaCofreSASE As Integer = Lanc._FKFolhaCofreSASE

                Dim ssConta As String() = ContaPoc.Split("#"c)
                Dim ChaveFCConta As String = ssConta(0).Replace(".", "")
                Dim dadosConta As DTOContas

                If DcContaDados.ContainsKey(ChaveFCConta) Then

                    Dim LstAux As List(Of DTOContas) = DcContaDados(ChaveFCConta)
                    ' Adiciona uma conta vazia para o caso de não ser encontrada uma conta com a origem de registo pretendida!
                    If LstAux.Count = 0 Then LstAux.Add(New DTOContas(0, ChaveFCConta, "", True, False, "", "", "", "", 0, "", "", "", False, "", False))
                    ' Here the first account entry is always used, with no origin matching, and
                    ' the funding source is still cut to 3 characters.
                    dadosConta = LstAux(0).DeepClone
                    If dadosConta._FonteFinanc.Length > 3 Then dadosConta._FonteFinanc = Left(dadosConta._FonteFinanc, 3)

                Else
                    dadosConta = New DTOContas(0, ChaveFCConta, "", True, False, "", "", "", "", 0, "", "", "", False, "", False)
                End If

                ' Unlike the other loader, the key is only the account. Movements from different
                ' cofre sheets merge, and the sheet references come from the first movement for
                ' the account. The encargo is always 0.
                Dim keyCH = ChaveFCConta
                If Not Dc.ContainsKey(keyCH) Then
                    Dc.Add(keyCH, New ValoresConta(ValorD, ValorC, FKFolhaCofre, FKFolhaCofreSASE, 0, dadosConta, AnoEconomico, 0))
                Else
                    Dim ValAux = Dc(keyCH)
                    ValAux.ValorDebito = UtilService.Arredonda(ValAux.ValorDebito + ValorD, 2)
                    ValAux.ValorCredito = UtilService.Arredonda(ValAux.ValorCredito + ValorC, 2)
                End If

            Next

            Return Dc.Values.ToList

        End Function

        ''' <summary>
        ''' From 2023, when reading a previous year, GetPKBalancete is called for period 11. If it
        ''' returns 0, the result is an empty list and GetBalancete is not called.
        ''' </summary>
        Private Function GetDadosBalancete(IdEscola As Integer, AnoEconomico As Integer, Mes As Integer, UsaASE As Boolean, isAnoAnterior As Boolean) As List(Of DTOBalancete)
            Dim bserv As New BalanceteService

            If AnoEconomico >= 2023 AndAlso isAnoAnterior Then
                Dim pk = bserv.GetPKBalancete(IdEscola, AnoEconomico, 11)
                If pk = 0 Then Return New List(Of DTOBalancete)
            End If

            ' In every other case the trial balance for the given month is returned, with UsaASE
            ' passed through.
            Return bserv.GetBalancete(IdEscola, AnoEconomico, Mes, False, UsaASE)
        End Function

    End Class
End Namespace
