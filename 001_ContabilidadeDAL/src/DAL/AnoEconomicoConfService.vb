' Builds a new economic year for a school by copying the previous year's configuration forward and
' then applying data updates tied to particular target years. CreateNovoAnoEconomico is the single
' entry point. Under a process-wide lock it copies year-wide tables, then school-keyed tables,
' then the economic-year record itself, and then runs update routines chosen by exact comparisons
' on NovoAno. CheckUpdatesNovoAno and CheckUpdatesNovoAno_2017 create funding sources and revenue
' rubrics through ActualizacoesFuncoes and rewrite rows with raw SQL via SQL.X and SQL.Q on the
' Contabilidade provider. Later steps look up rows that earlier steps create, so the order of
' calls inside the lock matters.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports InovarDAL.DALConst
Imports InovarDAL.InovarDB
Imports Inovar.PortalBaseModels
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Partial Public Class AnoEconomicoConfService

        ''' <summary>
        ''' Shared by every instance of the class, so the lock below serializes year creation for
        ''' all callers in the process, not only for callers that share one service object. SyncLock
        ''' is an in-process lock and does not coordinate separate processes.
        ''' </summary>
        Private Shared ReadOnly _semaforo As New Object

        ''' <summary>
        ''' Copies year AnoAnterior into NovoAno for school IDEscola. LogUtilizadorIP is forwarded
        ''' to most steps for logging. UsaSase gates the SASE copy and is passed on to several year
        ''' routines. The two dictionaries reach only the encargos copy, so they have an effect only
        ''' when NovoAno is 2017 or earlier.
        ''' </summary>
        Public Sub CreateNovoAnoEconomico(ByVal IDEscola As Integer,
                                             ByVal AnoAnterior As Integer,
                                             ByVal NovoAno As Integer,
                                             ByVal LogUtilizadorIP As String,
                                             ByVal UsaSase As Boolean,
                                             ByVal DcIdsEncargoNovaFkClEconomica As Dictionary(Of Integer, Integer),
                                             ByVal DcIdsEncargoSASENovaFkClEconomica As Dictionary(Of Integer, Integer))
            ' The whole sequence runs inside the lock, so a second call waits until the first has
            ' finished every step. No transaction is opened here, so an exception thrown by one
            ' step leaves the earlier steps' changes in place.
            SyncLock _semaforo
                '-----------------------------------------------------------------------------------
                CreateNovoAno_TabelaAtividade(AnoAnterior, NovoAno, LogUtilizadorIP)               '
                CreateNovoAno_TabelaFonteFinanciamento(AnoAnterior, NovoAno, LogUtilizadorIP)      '
                CreateNovoAno_TabelaClassificacaoEcAnoEc(AnoAnterior, NovoAno, LogUtilizadorIP)    '
                CreateNovoAno_TabelaColunaCaixa(AnoAnterior, NovoAno, LogUtilizadorIP)             '
                '-----------------------------------------------------------------------------------
                CreateNovoAno_TabelaFolio(IDEscola, AnoAnterior, NovoAno, LogUtilizadorIP)         '
                CreateNovoAno_TabelaMesesAnoEconomico(IDEscola, AnoAnterior, NovoAno, LogUtilizadorIP)
                CreateNovoAno_TabelaReceitasEstadoRubricasOrcamentais(IDEscola, AnoAnterior, NovoAno, LogUtilizadorIP)
                ' Encargos are copied only for target years up to 2017. From 2018 on, both
                ' dictionaries passed to this method go unused.
                If NovoAno <= 2017 Then
                    CreateNovoAno_TabelaEncargos(IDEscola, AnoAnterior, NovoAno, DcIdsEncargoNovaFkClEconomica, DcIdsEncargoSASENovaFkClEconomica, UsaSase, LogUtilizadorIP)    'Tem de vir depois de CreateNovoAno_TabelaAtividade
                End If

                CreateNovoAno_TabelaConfigFolhaCofre(AnoAnterior, NovoAno, LogUtilizadorIP)
                'Como estou a trocar tabelas tenho de fazer isto em último lugar
                CreateNovoAno_TabelaAnoEconomico(IDEscola, AnoAnterior, NovoAno, LogUtilizadorIP, UsaSase)
                '-----------------------------------------------------------------------------------
                CheckUpdatesNovoAno(IDEscola, NovoAno, LogUtilizadorIP)

                ' From 2017 on, MudarEstadoAtivoFoliosFF is called for NovoAno with the numbers
                ' 242 and 280 and False. This runs after CheckUpdatesNovoAno, whose 2017 branch
                ' has already repointed folios that referenced sources with those numbers.
                If NovoAno > 2016 Then
                    Dim fs As New FolioService
                    fs.MudarEstadoAtivoFoliosFF(IDEscola, NovoAno, New List(Of Integer)({242, 280}), False)
                End If
                ' The SASE year is created only for target years after 2016, and only when the
                ' school uses SASE.
                If NovoAno > 2016 And UsaSase Then
                    CreateNovoAnoEconomicoSASE(IDEscola, AnoAnterior, NovoAno, LogUtilizadorIP)
                End If

                ' Cost centres are copied for every target year from 2024 upward, including years
                ' that have no explicit block below.
                If NovoAno >= 2024 Then
                    Copy_TabelaCentroCustos(AnoAnterior, NovoAno, IDEscola)
                End If

                ' For 2018, the D_ContasPOC rows of civil year 2018 whose AlteracaoEscola is NULL
                ' or 0 are deleted first, so only rows with a non-zero AlteracaoEscola remain. The
                ' DELETE has no school filter. InsertPlanoContasSNCBaseDados then fills the plan
                ' for NovoAno, and the 2018 updates run last. The literal 2018 in the SQL equals
                ' NovoAno inside this block.
                If NovoAno = 2018 Then
                    Dim strSql As String = "DELETE FROM " & Tables.D_ContasPOC & " WHERE (AnoCivil = 2018) AND (ISNULL(AlteracaoEscola,0) = 0)"
                    SQL.X(SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
                    Dim cS = New ContasSNCService
                    cS.InsertPlanoContasSNCBaseDados(IDEscola, NovoAno, True, LogUtilizadorIP, Nothing, 5000)
                    CheckUpdatesNovoAno_2018(NovoAno, LogUtilizadorIP)
                End If

                ' Each block from here on is chosen by exact equality. A target year with no block
                ' of its own, such as 2026, gets only the generic steps above plus the cost-centre
                ' copy. Supporting a further year needs a block here and a matching case in
                ' Check_DAL_M_Lancamentos.
                If NovoAno = 2019 Then
                    Dim cS = New ContasSNCService
                    ' The log text is cut to 50 characters. The prefix "N.A.- " uses 6 of them, so
                    ' at most 44 characters of LogUtilizadorIP are kept; a 50-character value
                    ' loses its last 6.
                    cS.CopyPlanoContasSNCNovoAno(IDEscola, AnoAnterior, NovoAno, Left("N.A.- " & LogUtilizadorIP, 50))
                    Dim a2s = New AnoEconomicoConfService2
                    a2s.CheckUpdatesNovoAno_2019(NovoAno, True, LogUtilizadorIP)
                    Dim mt = New MigracaoTabelasPorAno
                    mt.CreateNewTables_PorAno(NovoAno, LogUtilizadorIP)
                    ' For 2019, Check_DAL_M_Lancamentos has no matching case, so this call only
                    ' performs its table-name lookup.
                    Check_DAL_M_Lancamentos(NovoAno)
                End If


                ' Same order as 2019: copy the plan of accounts, run the year's updates, create
                ' the per-year tables, then read the lançamento schemas.
                If NovoAno = 2020 Then
                    Dim cS = New ContasSNCService
                    cS.CopyPlanoContasSNCNovoAno(IDEscola, AnoAnterior, NovoAno, Left("N.A.- " & LogUtilizadorIP, 50))
                    Dim a2s = New AnoEconomicoConfService2
                    a2s.CheckUpdatesNovoAno_2020(NovoAno, LogUtilizadorIP)
                    Dim mt = New MigracaoTabelasPorAno
                    mt.CreateNewTables_PorAno(NovoAno, LogUtilizadorIP)
                    Check_DAL_M_Lancamentos(NovoAno)
                End If

                If NovoAno = 2021 Then
                    Dim cS = New ContasSNCService
                    cS.CopyPlanoContasSNCNovoAno(IDEscola, AnoAnterior, NovoAno, Left("N.A.- " & LogUtilizadorIP, 50))
                    Dim a2s = New AnoEconomicoConfService2
                    a2s.CheckUpdatesNovoAno_2021(NovoAno, UsaSase, LogUtilizadorIP)
                    Dim mt = New MigracaoTabelasPorAno
                    mt.CreateNewTables_PorAno(NovoAno, LogUtilizadorIP)
                    Check_DAL_M_Lancamentos(NovoAno)
                    ' 2021 and 2022 also call DeleteAndCreateContas_Tabela after the per-year
                    ' tables and updates, using the same truncated log text.
                    UtilsSNCService.DeleteAndCreateContas_Tabela(NovoAno, Left("N.A.- " & LogUtilizadorIP, 50))
                End If

                If NovoAno = 2022 Then
                    Dim cS = New ContasSNCService
                    cS.CopyPlanoContasSNCNovoAno(IDEscola, AnoAnterior, NovoAno, Left("N.A.- " & LogUtilizadorIP, 50))
                    Dim a2s = New AnoEconomicoConfService2
                    a2s.CheckUpdatesNovoAno_2022(NovoAno, UsaSase, LogUtilizadorIP)
                    Dim mt = New MigracaoTabelasPorAno
                    mt.CreateNewTables_PorAno(NovoAno, LogUtilizadorIP)
                    Check_DAL_M_Lancamentos(NovoAno)
                    UtilsSNCService.DeleteAndCreateContas_Tabela(NovoAno, Left("N.A.- " & LogUtilizadorIP, 50))
                End If

                ' From 2023 on, no plan of accounts is copied here. The per-year tables are
                ' created and Check_DAL_M_Lancamentos runs before the year's update routine, which
                ' is the reverse of the 2019–2022 order.
                If NovoAno = 2023 Then
                    Dim mt = New MigracaoTabelasPorAno
                    mt.CreateNewTables_PorAno(NovoAno, LogUtilizadorIP)
                    Check_DAL_M_Lancamentos(NovoAno)
                    Dim a2s = New AnoEconomicoConfService2
                    a2s.CheckUpdatesNovoAno_2023(NovoAno, UsaSase, LogUtilizadorIP)
                End If

                If NovoAno = 2024 Then
                    Dim mt = New MigracaoTabelasPorAno
                    mt.CreateNewTables_PorAno(NovoAno, LogUtilizadorIP)
                    Check_DAL_M_Lancamentos(NovoAno)
                    Dim a2s = New AnoEconomicoConfService2
                    a2s.CheckUpdatesNovoAno_2024(NovoAno, UsaSase, LogUtilizadorIP)
                End If

                If NovoAno = 2025 Then
                    Dim mt = New MigracaoTabelasPorAno
                    mt.CreateNewTables_PorAno(NovoAno, LogUtilizadorIP)
                    Check_DAL_M_Lancamentos(NovoAno)
                    Dim a2s = New AnoEconomicoConfService2
                    a2s.CheckUpdatesNovoAno_2025(NovoAno, UsaSase, LogUtilizadorIP)
                End If
            End SyncLock
        End Sub


        ''' <summary>
        ''' Reads the Schema property of the year's M_LancamentoPOC and M_LancamentoPOCDadosExtra
        ''' classes and discards the results, so its effect is whatever reading Schema does for
        ''' those classes. Only 2020 to 2025 have a case; for any other year, 2019 included, only
        ''' the table-name lookup runs.
        ''' </summary>
        Private Sub Check_DAL_M_Lancamentos(ByVal Ano As Integer)
            Dim nomeTabelaLancamento As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)

            Select Case Ano
                Case 2020
                    Dim t1 = M_LancamentoPOC_2020.Schema
                    Dim t2 = M_LancamentoPOCDadosExtra_2020.Schema
                Case 2021
                    Dim t1 = M_LancamentoPOC_2021.Schema
                    Dim t2 = M_LancamentoPOCDadosExtra_2021.Schema
                Case 2022
                    Dim t1 = M_LancamentoPOC_2022.Schema
                    Dim t2 = M_LancamentoPOCDadosExtra_2022.Schema
                Case 2023
                    Dim t1 = M_LancamentoPOC_2023.Schema
                    Dim t2 = M_LancamentoPOCDadosExtra_2023.Schema
                Case 2024
                    Dim t1 = M_LancamentoPOC_2024.Schema
                    Dim t2 = M_LancamentoPOCDadosExtra_2024.Schema
                Case 2025
                    Dim t1 = M_LancamentoPOC_2025.Schema
                    Dim t2 = M_LancamentoPOCDadosExtra_2025.Schema
            End Select

        End Sub


        ''' <summary>
        ''' Applies data changes tied to one target year. Only 2014, 2016 and 2017 have a branch;
        ''' any other year returns without doing anything. It is called after the economic-year
        ''' record is written, so what it creates lands in the already copied year.
        ''' </summary>
        Private Sub CheckUpdatesNovoAno(ByVal IDEscola As Integer, ByVal NovoAno As Integer, ByVal LogUtilizadorIP As String)

            If NovoAno = 2014 Then
                Dim av = New AuxiliosService
                av.CheckAtualizacao2014()
            ElseIf NovoAno = 2016 Then
                ' Sources 121 and 119 are created before CheckNovaFonteFinanc_ReceitasEstado,
                ' which receives the previous year (NovoAno - 1, so 2015 here) together with the
                ' numbers 119 and 123.
                ActualizacoesFuncoes.CriaNovaFonteFinanciamento("121", NovoAno, LogUtilizadorIP, 0)
                ActualizacoesFuncoes.CriaNovaFonteFinanciamento("119", NovoAno, LogUtilizadorIP, 0)
                CheckNovaFonteFinanc_ReceitasEstado(IDEscola, NovoAno - 1, NovoAno, "119", "123", LogUtilizadorIP)
                ActualizacoesFuncoes.UpdateRubricasReceitaEstado_2016(LogUtilizadorIP)
                ActualizacoesFuncoes.UpdateRubricasReceitaEstado_2016_V2(LogUtilizadorIP)
                ActualizacoesFuncoes.UpdateRubricasReceitaEstado_2016_V3(LogUtilizadorIP)
                ActualizacoesFuncoes.CriaNovaFonteFinanciamento("123019", NovoAno, LogUtilizadorIP, 0)
                ActualizacoesFuncoes.CriaNovaFonteFinanciamento("129019", NovoAno, LogUtilizadorIP, 0)
                ' Each rubric call passes a funding-source number, the value 5, a rubric code, a
                ' description, a short name, the year and a final text argument. Sources 123019
                ' and 129019 are created just above, so their rubrics come after them.
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("123019", 5, "07.01.07.01.10", "Produtos Alimentares e Bebidas (Bufete)", "PAB-Bufete", NovoAno, "")
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("123019", 5, "07.01.08.01.10", "Vendas Bens / Mercadorias (Papelaria)", "VBM-Papelaria", NovoAno, "")
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("123019", 5, "07.02.07.01.10", "Alimentação e Alojamento", "ALIM. ALOJ.", NovoAno, "")
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("129019", 5, "06.05.01.01.10", "Administração Local (Ministério da Educação)", "Administração Local", NovoAno, "")
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("129019", 5, "06.03.01.01.10", "Administração Central DGESTE", "AC DGESTE", NovoAno, "")
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("123019", 5, "06.08.01.99.10", "Famílias (Ministério da Educação)", "Famílias", NovoAno, "")
                ' The six 15.01.01.01.10 rubrics created here do not keep that code, because the
                ' UPDATE below rewrites every D_ReceitasEstado row of NovoAno that carries it.
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("119", 5, "15.01.01.01.10", "Reposições não Abatidas nos Pagamentos", "Saldo P. Serviço", NovoAno, "")
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("129", 5, "15.01.01.01.10", "Reposições não Abatidas nos Pagamentos", "Saldo P. Serviço", NovoAno, "")
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("280", 5, "15.01.01.01.10", "Reposições não Abatidas nos Pagamentos", "Saldo P. Serviço", NovoAno, "")
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("123019", 5, "15.01.01.01.10", "Reposições não Abatidas nos Pagamentos", "Saldo P. Serviço", NovoAno, "")
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("129019", 5, "15.01.01.01.10", "Reposições não Abatidas nos Pagamentos", "Saldo P. Serviço", NovoAno, "")
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("121", 5, "15.01.01.01.10", "Reposições não Abatidas nos Pagamentos", "Saldo P. Serviço", NovoAno, "")
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("121", 5, "16.01.05.01.10", "Saldo Orçamental na Posse do Tesouro (ME)", "", NovoAno, "")

                ' Runs after the creations above and matches every row of the year with code
                ' 15.01.01.01.10, whether created a moment ago or already present. For example, a
                ' 2016 row for source 121 with 15.01.01.01.10 becomes 15.01.01.02.10.
                Dim strSql As String = "UPDATE " & Tables.D_ReceitasEstado _
                  & " SET " & D_ReceitasEstado.Columns.Rubrica & " = '15.01.01.02.10'" _
                  & " WHERE (" & D_ReceitasEstado.Columns.AnoEconomico & " = @NovoAno) AND (" & D_ReceitasEstado.Columns.Rubrica & " = '15.01.01.01.10') "
                SQL.X(SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("NovoAno", NovoAno))

                ' From here on the year is written as the literal 2016 instead of NovoAno. The two
                ' are equal, because this branch runs only when NovoAno = 2016.
                ActualizacoesFuncoes.CriaNovaFonteFinanciamento("242019", 2016, LogUtilizadorIP, 0)
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("242019", 5, "06.06.03.01.10", "Fundo Social Europeu (ME)", "FSE", 2016, LogUtilizadorIP)
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("242019", 5, "15.01.01.02.10", "Reposições não Abatidas nos Pagamentos", "", 2016, LogUtilizadorIP)
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("242019", 5, "16.01.05.01.10", "Saldo Orçamental na Posse do Tesouro (ME)", "", 2016, LogUtilizadorIP)
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("242019", 5, "17.03.01.01.10", "Reposições Abatidas nos Pagamentos (Min. Edu.)", "Reposições", 2016, LogUtilizadorIP)
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("242019", 5, "08.02.09.01.10", "Subsídios - Segurança Social (Min. Edu.)", "Seg. Social", 2016, LogUtilizadorIP)

                'Nova RubRece  07.02.99.99.10 Serviços
                ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("123019", 5, "07.02.99.99.10", "Serviços (Ministério da Educação)", "Serviços", 2016, LogUtilizadorIP)
            ElseIf NovoAno = 2017 Then
                Call CheckUpdatesNovoAno_2017(NovoAno, LogUtilizadorIP)
            End If

        End Sub

        ''' <summary>
        ''' Creates the 2017 funding sources and their revenue rubrics, moves sources 280, 242 and
        ''' 242019 out of the year, and then repoints every folio of the year to the replacement
        ''' sources. The replacement sources must exist before the folio loop, because
        ''' GetPKFonteFinanciamentoPeloNumero looks them up by number for NovoAno; this is why their
        ''' creation comes first.
        ''' </summary>
        Private Sub CheckUpdatesNovoAno_2017(ByVal NovoAno As Integer, ByVal LogUtilizadorIP As String)

            '113
            ActualizacoesFuncoes.CriaNovaFonteFinanciamento(FFService.GetFF_113(NovoAno, ""), NovoAno, LogUtilizadorIP, 0)
            ' The source number is recomputed from FFService.GetFF_113 with the same arguments in
            ' each call, so the rubrics attach to the source created on the line above.
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(FFService.GetFF_113(NovoAno, ""), 5, "06.06.04.01.10", "Outras transferências - Segurança Social", "Outras SS", NovoAno, LogUtilizadorIP)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(FFService.GetFF_113(NovoAno, ""), 5, "06.03.01.01.10", "Administração Central DGESTE", "AC DGESTE", NovoAno, LogUtilizadorIP)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado(FFService.GetFF_113(NovoAno, ""), 5, "15.01.01.02.10", "Reposições não Abatidas nos Pagamentos", "Saldo P. Serviço", NovoAno, LogUtilizadorIP)
            '243
            ActualizacoesFuncoes.CriaNovaFonteFinanciamento("243", NovoAno, LogUtilizadorIP, 0)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("243", 5, "06.06.03.01.10", "Fundo Social Europeu (ME)", "FSE", NovoAno, LogUtilizadorIP)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("243", 5, "15.01.01.02.10", "Reposições não Abatidas nos Pagamentos", "", NovoAno, LogUtilizadorIP)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("243", 5, "16.01.05.01.10", "Saldo Orçamental na Posse do Tesouro (ME)", "", NovoAno, LogUtilizadorIP)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("243", 5, "17.03.01.01.10", "Reposições Abatidas nos Pagamentos (Min. Edu.)", "Reposições", NovoAno, LogUtilizadorIP)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("243", 5, "08.02.09.01.10", "Subsídios - Segurança Social (Min. Edu.)", "Seg. Social", NovoAno, LogUtilizadorIP)
            '243019
            ActualizacoesFuncoes.CriaNovaFonteFinanciamento("243019", NovoAno, LogUtilizadorIP, 0)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("243019", 5, "06.06.03.01.10", "Fundo Social Europeu (ME)", "FSE", NovoAno, LogUtilizadorIP)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("243019", 5, "15.01.01.02.10", "Reposições não Abatidas nos Pagamentos", "", NovoAno, LogUtilizadorIP)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("243019", 5, "16.01.05.01.10", "Saldo Orçamental na Posse do Tesouro (ME)", "", NovoAno, LogUtilizadorIP)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("243019", 5, "17.03.01.01.10", "Reposições Abatidas nos Pagamentos (Min. Edu.)", "Reposições", NovoAno, LogUtilizadorIP)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("243019", 5, "08.02.09.01.10", "Subsídios - Segurança Social (Min. Edu.)", "Seg. Social", NovoAno, LogUtilizadorIP)

            ' Sources 282, 288, 121019 and 288019 each get their rubrics right after they are
            ' created.
            ActualizacoesFuncoes.CriaNovaFonteFinanciamento("282", NovoAno, LogUtilizadorIP, 0)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("282", 5, "06.09.01.99.10", "Receitas PROALV", "PROALV", NovoAno, LogUtilizadorIP)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("282", 5, "15.01.01.02.10", "Reposições não Abatidas nos Pagamentos", "Saldo P. Serviço", NovoAno, LogUtilizadorIP)

            ActualizacoesFuncoes.CriaNovaFonteFinanciamento("288", NovoAno, LogUtilizadorIP, 0)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("288", 5, "15.01.01.02.10", "Reposições não Abatidas nos Pagamentos", "Saldo P. Serviço", NovoAno, LogUtilizadorIP)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("288", 5, "16.01.05.01.10", "Saldo Orçamental na Posse do Tesouro (ME)", "", NovoAno, LogUtilizadorIP)

            ActualizacoesFuncoes.CriaNovaFonteFinanciamento("121019", NovoAno, LogUtilizadorIP, 0)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("121019", 5, "15.01.01.02.10", "Reposições não Abatidas nos Pagamentos", "Saldo P. Serviço", NovoAno, LogUtilizadorIP)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("121019", 5, "16.01.05.01.10", "Saldo Orçamental na Posse do Tesouro (ME)", "", NovoAno, LogUtilizadorIP)

            ActualizacoesFuncoes.CriaNovaFonteFinanciamento("288019", NovoAno, LogUtilizadorIP, 0)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("288019", 5, "15.01.01.02.10", "Reposições não Abatidas nos Pagamentos", "Saldo P. Serviço", NovoAno, LogUtilizadorIP)
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("288019", 5, "16.01.05.01.10", "Saldo Orçamental na Posse do Tesouro (ME)", "", NovoAno, LogUtilizadorIP)

            ' Negating the year hides a source without deleting it. For 2017, the row for source
            ' 280 gets AnoEconomico -2017, so queries that filter on AnoEconomico = 2017 no longer
            ' see it, while folios still hold a valid PK reference to it.
            Dim strSql As String = "UPDATE D_FonteFinanciamento " _
                                & "SET AnoEconomico = -1 * @NovoAno " _
                                & "WHERE (AnoEconomico = @NovoAno) AND (NumFonteFinanciamento = 280) "
            SQL.X(SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("NovoAno", NovoAno))

            ' Same negation for source 242, and below for 242019. All three run before the folio
            ' SELECT, which does not depend on the source's year.
            strSql = "UPDATE D_FonteFinanciamento " _
                                & "SET AnoEconomico = -1 * @NovoAno " _
                                & "WHERE (AnoEconomico = @NovoAno) AND (NumFonteFinanciamento = 242) "
            SQL.X(SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("NovoAno", NovoAno))

            strSql = "UPDATE D_FonteFinanciamento " _
                                & "SET AnoEconomico = -1 * @NovoAno " _
                                & "WHERE (AnoEconomico = @NovoAno) AND (NumFonteFinanciamento = 242019) "
            SQL.X(SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("NovoAno", NovoAno))


            ActualizacoesFuncoes.CriaNovoRegistoTabelaRubricasContabilidade("06.02.03", "D0", "09")
            ActualizacoesFuncoes.CriaNovoRegistoTabelaRubricasContabilidade("11.02.00", "D0", "09")
            ActualizacoesFuncoes.CriaNovoRegistoTabelaRubricasContabilidade("06.02.03", "R0", "00")


            ' Lists every folio of NovoAno with its rubric's alinea and sub-alinea and the number
            ' of its funding source. The join goes through the source's PK, so folios still tied
            ' to the sources just moved to a negative year come back with NumFonteFinanciamento
            ' 242, 242019 or 280.
            strSql = "SELECT D_Folio.PK_Folio, D_RubricasContabilidade.SubAlinea, D_RubricasContabilidade.RubricaAlinea, D_FonteFinanciamento.NumFonteFinanciamento, D_Folio.FK_FonteFinanciamento "
            strSql = strSql & "FROM D_Folio INNER JOIN "
            strSql = strSql & "D_RubricasContabilidade ON D_Folio.FK_RubricaDaContabilidade = D_RubricasContabilidade.PK_RubricasContabilidade INNER JOIN "
            strSql = strSql & "D_FonteFinanciamento ON D_Folio.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento "
            strSql = strSql & "WHERE (D_Folio.AnoEconomico = @NovoAno) "
            Dim dataT As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("NovoAno", NovoAno))

            ' Every folio is updated once, even when nothing changes. Alinea always takes the
            ' rubric's RubricaAlinea, and FK_FonteFinanciamento keeps its current value unless the
            ' source number is remapped below. Columns are read through DataRows.Try with a
            ' default of 0 or an empty string.
            For Each row As DataRow In dataT.Rows
                Dim PK_Folio As Integer = DataRows.Try(row, "PK_Folio", 0)
                Dim ra As String = DataRows.Try(row, "RubricaAlinea", "")
                Dim sa As String = DataRows.Try(row, "SubAlinea", "")
                Dim ff As Integer = DataRows.Try(row, "FK_FonteFinanciamento", 0)
                Dim NumFF As Integer = DataRows.Try(row, "NumFonteFinanciamento", 0)

                ' Remaps the three moved numbers to PKs of the replacement sources for NovoAno:
                ' 242 to the GetFF_243 source with no suffix, 242019 to the GetFF_243 source with
                ' suffix "019", and 280 to the GetFF_282 source. A new TabelasService is created
                ' for each remapped folio.
                Select Case NumFF
                    Case 242
                        ff = (New TabelasService).GetPKFonteFinanciamentoPeloNumero(NovoAno, FFService.GetFF_243(NovoAno, ""))
                    Case 242019
                        ff = (New TabelasService).GetPKFonteFinanciamentoPeloNumero(NovoAno, FFService.GetFF_243(NovoAno, "019"))
                    Case 280
                        ff = (New TabelasService).GetPKFonteFinanciamentoPeloNumero(NovoAno, FFService.GetFF_282(NovoAno, ""))
                End Select
                ' Example: a rubric with RubricaAlinea D0 and SubAlinea D0 gives the folio Alinea
                ' D0 and SubAlinea 00. A D0 rubric with SubAlinea 09 keeps 09, and any other pair
                ' is copied unchanged.
                If ra = "D0" AndAlso sa = "D0" Then
                    sa = "00"
                End If

                strSql = "UPDATE D_Folio SET Alinea = @Alinea, SubAlinea = @SubAlinea, FK_FonteFinanciamento = @FKFF WHERE (PK_Folio = @PK)"
                SQL.X(SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter("Alinea", ra), SQL.Parameter("SubAlinea", sa), SQL.Parameter("FKFF", ff), SQL.Parameter("PK", PK_Folio))
            Next

            ' Runs VerificaRubricasOrcamentaisQueFaltam for rubric 06.07.01.01.10 under both the
            ' plain and the "019" variant of the GetFF_123 source for NovoAno.
            ActualizacoesFuncoes.VerificaRubricasOrcamentaisQueFaltam(FFService.GetFF_123(NovoAno, ""), "5", "06.07.01.01.10", NovoAno, LogUtilizadorIP)
            ActualizacoesFuncoes.VerificaRubricasOrcamentaisQueFaltam(FFService.GetFF_123(NovoAno, "019"), "5", "06.07.01.01.10", NovoAno, LogUtilizadorIP)

            'ME - Administração Central - DGESTE
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("119", 5, "06.03.01.01.10.DI", "Administração Central DGESTE (DI)", "DGESTE-DI", NovoAno, "")
            ' Suffixed variants of 06.03.01.01.10 are created under sources 119 and 129019, each
            ' with its own description and short name. The unsuffixed code for 129019 is added at
            ' the end of the method with the user log text.
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("119", 5, "06.03.01.01.10.BM", "Administração Central DGESTE (BM)", "DGESTE-BM", NovoAno, "")
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("119", 5, "06.03.01.01.10.AL", "Administração Central DGESTE (AL)", "DGESTE-AL", NovoAno, "")
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("119", 5, "06.03.01.01.10.SE", "Administração Central DGESTE (SE)", "DGESTE-SE", NovoAno, "")
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("119", 5, "06.03.01.01.10.LE", "Administração Central DGESTE (LE)", "DGESTE-LE", NovoAno, "")
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("129019", 5, "06.03.01.01.10.DI", "Administração Central DGESTE (DI)", "DGESTE-DI", NovoAno, "")
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("129019", 5, "06.03.01.01.10.BM", "Administração Central DGESTE (BM)", "DGESTE-BM", NovoAno, "")
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("129019", 5, "06.03.01.01.10.AL", "Administração Central DGESTE (AL)", "DGESTE-AL", NovoAno, "")
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("129019", 5, "06.03.01.01.10.SE", "Administração Central DGESTE (SE)", "DGESTE-SE", NovoAno, "")
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("129019", 5, "06.03.01.01.10.LE", "Administração Central DGESTE (LE)", "DGESTE-LE", NovoAno, "")
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("129019", 5, "06.03.01.01.10.RF", "Administração Central DGESTE (RF)", "DGESTE-RF", NovoAno, "")
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("129019", 5, "06.05.01.01.10.RF", "Administração Local (RF)", "Administração Local-RF", NovoAno, "")
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("129019", 5, "06.05.01.01.10.BM", "Administração Local (BM)", "Administração Local-BM", NovoAno, "")

            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("123019", 5, "04.01.99.99.10", "Taxas (Ministério da Educação)", "Taxas", NovoAno, "")
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("123", 5, "02.02.99.01.10", "Apostas Desportivas à Cota", "Apostas Cota", NovoAno, "")
            ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("129019", 5, "06.03.01.01.10", "Administração Central DGESTE", "AC DGESTE", NovoAno, LogUtilizadorIP)
        End Sub
    End Class
End Namespace
