' Schema and data upgrade steps for the accounting database, plus helpers that manage application
' and profile rows through the CnnUtilizadores connection. Every Actualizacao_ step first asks
' CheckVersaoBDJaExiste about its VersaoP label and leaves before any change when that returns
' True. Past the guard, a step creates columns or tables, inserts or updates reference records, or
' corrects existing postings, in a fixed order within the step. GravaVersao records a label in
' D_Versao and returns False when that label is already there.
Namespace DAL
Partial Public Class ActualizacoesService

    ''' <summary>
    ''' Adds five nullable columns to M_LancamentoPOC. Like every step below, it runs only when the
    ''' version label is not yet recorded.
    ''' </summary>
    Private Sub Actualizacao_2014_01_21(ByVal VersaoP As String)
        ' Exiting before any change keeps a repeated run from creating the same columns again or
        ' inserting duplicate reference rows.
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' Each column is declared NULL, so existing M_LancamentoPOC rows stay valid without a
        ' default value.
        CriaCampo("FK_Escola", "M_LancamentoPOC", "INT NULL")
        CriaCampo("AnoEconomico", "M_LancamentoPOC", "INT NULL")
        CriaCampo("AnulacaoDePK_LancamentoPOC", "M_LancamentoPOC", "INT NULL")
        CriaCampo("FK_FolhaCofre", "M_LancamentoPOC", "INT NULL")
        CriaCampo("AlteracaoManual", "M_LancamentoPOC", "BIT NULL")

    End Sub

    Private Sub Actualizacao_2014_01_24(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        CriaCampo("FK_ReqFundosMaterial", "M_LancamentoPOC", "INT NULL")
        CriaCampo("FK_ReqFundosPessoal", "M_LancamentoPOC", "INT NULL")
        CriaCampo("FK_GuiaMaterial", "M_LancamentoPOC", "INT NULL")
        CriaCampo("FK_GuiaPessoal", "M_LancamentoPOC", "INT NULL")
        CriaCampo("FK_FolhaVencimentos", "M_LancamentoPOC", "INT NULL")

    End Sub

    Private Sub Actualizacao_2014_02_03(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' The fourth argument is the first three joined by dots, e.g. "01", "02", "04A" gives
        ' "01.02.04A". The same holds for every call in this step.
        CriaNovoRegistoTabelaClassificacaoEconomica("01", "02", "04A", "01.02.04A", "Ajudas de Custo - Exames", "A0", "00", "")
        CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "10C", "02.02.10C", "Transportes - Exames", "C0", "00", "")
        CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "09A", "02.02.09A", "Comunicações – Acessos à Internet", "A0", "00", "")
        CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "09C", "02.02.09C", "Comunicações Fixas de Voz", "C0", "00", "")
        CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "09D", "02.02.09D", "Comunicações Móveis", "D0", "00", "")
        CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "09F", "02.02.09F", "Outros Serviços de Comunicações", "F0", "00", "")
        CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "25A", "02.02.25A", "Outros serviços Aluguer de Instalações Desportivas)", "A0", "00", "")

    End Sub

    Private Sub Actualizacao_2014_03_07(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        CriaTabela("M_EncargoSubEncargo")

        ' This adds a single revenue code for 2014, in the same step as the M_EncargoSubEncargo
        ' table is created.
        CriaNovaRubricaReceitaEstado("123", 5, "02.02.05.01.12", "Imposto indirectos - Outros - Apostas (ME)", "Apostas", 2014, "")

    End Sub

    Private Sub Actualizacao_2014_03_20(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        CreateContasPOC()

    End Sub

    Private Sub Actualizacao_2014_04_02(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' The abbreviations of these two 2014 codes are changed first.
        ' VerificaRubricasOrcamentaisQueFaltam then receives the same codes, the same "123" value
        ' and the same year.
        UpdateAbreviaturaRubricasReceitaEstado("16.01.03.01.12", "123", "Saldo P. Serviço", 2014, "INOVAR ATUALIZACAO 2012.61")
        UpdateAbreviaturaRubricasReceitaEstado("16.01.05.01.12", "123", "Saldo P. Tesouro", 2014, "INOVAR ATUALIZACAO 2012.61")

        VerificaRubricasOrcamentaisQueFaltam("123", "5", "16.01.03.01.12", 2014, "")
        VerificaRubricasOrcamentaisQueFaltam("123", "5", "16.01.05.01.12", 2014, "")

    End Sub

    Private Sub Actualizacao_2014_04_29(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' These two accounts are created with False as the last argument, while the accounts added
        ' in a later step pass True.
        CriaNovoRegistoTabela_ContasPOC("633.1", "Bolsas de estudo estagiários (alunos)", 1, "INOVAR AZ - ATUALIZAÇÃO 2012.62", False)
        CriaNovoRegistoTabela_ContasPOC("631.1", "Subsidio de refeição (alunos)", 1, "INOVAR AZ - ATUALIZAÇÃO 2012.62", False)

    End Sub

    Private Sub Actualizacao_2014_05_05(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' Called here with no arguments, unlike the later calls that name one account code, a
        ' value, a label and a trailing 0.
        UpdateContasPOC_Ativo_NAtivo()

    End Sub

    Private Sub Actualizacao_2014_05_06(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        UpdateContasPOC_NovosRegistos("INOVAR AZ - ATUALIZAÇÃO 2012.64")

    End Sub

    Private Sub Actualizacao_2014_05_29(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' Creating the table is the whole step, so the version label records only that this table
        ' exists.
        CriaTabela("ControloAcessosContabilidade")

    End Sub

    Private Sub Actualizacao_2014_07_09(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        CriaCampo("ObservacoesEncargo", "M_Encargo", "VARCHAR(500) NULL")

    End Sub

    Private Sub Actualizacao_2014_07_21(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        CriaCampo("Ativo", "P_Produto", "BIT NULL")

    End Sub

    Private Sub Actualizacao_2014_09_05(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' The same IBAN and BICSWIFT pair, with the same widths, is added to both D_Escola and
        ' F_Fornecedor.
        CriaCampo("IBAN", "D_Escola", "VARCHAR(100) NULL")
        CriaCampo("BICSWIFT", "D_Escola", "VARCHAR(50) NULL")

        CriaCampo("IBAN", "F_Fornecedor", "VARCHAR(100) NULL")
        CriaCampo("BICSWIFT", "F_Fornecedor", "VARCHAR(50) NULL")

    End Sub

    Private Sub Actualizacao_2014_12_01(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' The two budget tables are created before the M_LancamentoPOC columns that point to
        ' budget value rows are added.
        CriaTabela("E_OrcamentoReceita")
        CriaTabela("E_OrcamentoReceitaValores")

        CriaCampo("FK_OrcamentoReceitaValor", "M_LancamentoPOC", "INT NULL")
        CriaCampo("FK_OrcamentoDespesaValor", "M_LancamentoPOC", "INT NULL")

        CriaNovaRubricaReceitaEstado("129", 5, "06.03.01.01.12", "Desporto Escolar - Medidas 1 e 2", "Desp. Esc.", 2014, "")

    End Sub

    Private Sub Actualizacao_2014_12_17(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        CriaTabela("M_ContaPOCSaldoFinal")

    End Sub

    Private Sub Actualizacao_2014_12_22(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        CriaTabela("M_EncargoProdutoRelNecessidadesValor")

        ' The new table is created first. The old column is then renamed with a _Deleted suffix
        ' rather than dropped, so its existing data stays in M_EncargoProduto.
        AlteraNomeCampoNaTabela("M_EncargoProduto", "FK_RelacaoNecessidadesValor", "FK_RelacaoNecessidadesValor_Deleted")

    End Sub

    Private Sub Actualizacao_2015_01_02(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' Deleted is added to D_ContasPOC in this same step, immediately before
        ' UpdateContasPOC_2015 runs.
        CriaCampo("Deleted", "D_ContasPOC", "BIT NULL")
        ' UpdateContasPOC_2015 is called again by later steps with other labels, each behind its
        ' own version guard.
        UpdateContasPOC_2015("INOVAR AZ - ATUALIZAÇÃO 2012.72")

    End Sub

    Private Sub Actualizacao_2015_01_05(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' Renaming SaldoFinal to SaldoFinalDebito keeps existing balances in the debit column.
        ' SaldoFinalCredito is then added empty (NULL) for every existing row.
        AlteraNomeCampoNaTabela("M_ContaPOCSaldoFinal", "SaldoFinal", "SaldoFinalDebito")
        CriaCampo("SaldoFinalCredito", "M_ContaPOCSaldoFinal", "FLOAT NULL")

    End Sub

    Private Sub Actualizacao_2015_01_20(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        CriaCampo("CodigoRegisto", "M_ContaGerenciaDespCompReceita", "VARCHAR(100) NULL")

    End Sub

    Private Sub Actualizacao_2015_02_03(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        CriaCampo("ExtraOrcamental", "M_Encargo", "BIT NULL")

    End Sub

    Private Sub Actualizacao_2015_02_10(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' The last argument is True for every account created in this step.
        CriaNovoRegistoTabela_ContasPOC("219.1", "Adiantamento de alunos", 1, "INOVAR AZ - ATUALIZAÇÃO 2012.76", True)
        CriaNovoRegistoTabela_ContasPOC("219.2", "Adiantamento de clientes", 1, "INOVAR AZ - ATUALIZAÇÃO 2012.76", True)
        CriaNovoRegistoTabela_ContasPOC("219.3", "Adiantamento de utentes", 1, "INOVAR AZ - ATUALIZAÇÃO 2012.76", True)

        CriaNovoRegistoTabela_ContasPOC("643.91.111", "Outras Pensões PD", 1, "INOVAR AZ - ATUALIZAÇÃO 2012.76", True)
        CriaNovoRegistoTabela_ContasPOC("643.91.123", "Outras Pensões PD", 1, "INOVAR AZ - ATUALIZAÇÃO 2012.76", True)
        CriaNovoRegistoTabela_ContasPOC("643.91.242", "Outras Pensões PD", 1, "INOVAR AZ - ATUALIZAÇÃO 2012.76", True)

        CriaNovoRegistoTabela_ContasPOC("643.92.111", "Outras Pensões PND", 1, "INOVAR AZ - ATUALIZAÇÃO 2012.76", True)
        CriaNovoRegistoTabela_ContasPOC("643.92.123", "Outras Pensões PND", 1, "INOVAR AZ - ATUALIZAÇÃO 2012.76", True)
        CriaNovoRegistoTabela_ContasPOC("643.92.242", "Outras Pensões PND", 1, "INOVAR AZ - ATUALIZAÇÃO 2012.76", True)

        ' The three 643.9 codes passed with 0 end in the same last segments (111, 123, 242) as the
        ' 643.91 and 643.92 accounts created just above.
        UpdateContasPOC_Ativo_NAtivo("643.9.111", 0, "INOVAR AZ - ATUALIZAÇÃO 2012.76", 0)
        UpdateContasPOC_Ativo_NAtivo("643.9.123", 0, "INOVAR AZ - ATUALIZAÇÃO 2012.76", 0)
        UpdateContasPOC_Ativo_NAtivo("643.9.242", 0, "INOVAR AZ - ATUALIZAÇÃO 2012.76", 0)

    End Sub

    Private Sub Actualizacao_2015_02_13(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        CriaCampo("Encerrada", "M_RelacaoNecessidades", "BIT NULL")
        CriaCampo("FK_RelacaoNecessidade", "M_LancamentoPOC", "INT NULL")

    End Sub

    Private Sub Actualizacao_2015_02_20(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' The second code is passed beside the first, and the year given is 2015.
        UpdateRubricaDescricaoReceitaEstado("15.01.01.01.12", "Reposições não Abatidas nos Pagamentos", "16.01.03.01.12", 2015, "ATUALIZACAO 2012.078")

    End Sub

    Private Sub Actualizacao_2015_02_24(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' The two accounts are restored before the renames and status updates below.
        UnDeleteContasPOC("735", "Administração Local", 1, "INOVAR AZ - ATUALIZAÇÃO 2012.79")
        UnDeleteContasPOC("736", "Administração Central", 1, "INOVAR AZ - ATUALIZAÇÃO 2012.79")

        UpdateContasPOC_CodigoConta("76.9", "769", "INOVAR AZ - ATUALIZAÇÃO 2012.79")

        UpdateContasPOC_Ativo_NAtivo("743.2", 1, "INOVAR AZ - ATUALIZAÇÃO 2012.79", 0)
        UpdateContasPOC_Ativo_NAtivo("769", 1, "INOVAR AZ - ATUALIZAÇÃO 2012.79", 0)
        UpdateContasPOC_Ativo_NAtivo("781.8", 1, "INOVAR AZ - ATUALIZAÇÃO 2012.79", 0)
        UpdateContasPOC_Ativo_NAtivo("784.1", 1, "INOVAR AZ - ATUALIZAÇÃO 2012.79", 0)
        UpdateContasPOC_Ativo_NAtivo("784.2", 1, "INOVAR AZ - ATUALIZAÇÃO 2012.79", 0)
    End Sub

    Private Sub Actualizacao_2015_03_06(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' Both folio routines receive the same label.
        ColocaFolioContasPOC_RDFAUT("ATUALIZACAO 2012.080")
        ColocaFolioContasPOC_FCPRDF("ATUALIZACAO 2012.080")
    End Sub

    Private Sub Actualizacao_2015_03_26(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        CriaTabela("M_BalancetePOC")
        CriaTabela("M_BalancetePOCValores")

    End Sub

    Private Sub Actualizacao_2015_04_01(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        CriaTabela("M_DemonstracaoResultadoPOC")
        CriaTabela("M_DemonstracaoResultadoPOCValor")

    End Sub

    Private Sub Actualizacao_2015_04_07(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' This creates code "02.02.02.01.12" for 2015. The next step removes that same code for
        ' 2015 and creates a different one in its place.
        CriaNovoRegistoTabelaReceitasEstado(2015, True, False, "02.02.02.01.12", "Imposto do Selo", "Imp. Selo", 5, "Imp. Selo", VersaoP)
    End Sub

    Private Sub Actualizacao_2015_04_09(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' The delete runs before the create, so the 2015 table holds "06.03.07.01.12" instead of
        ' "02.02.02.01.12" once this step is done.
        ApagaRegistoTabelaReceitasEstado(2015, 123, "02.02.02.01.12")
        CriaNovoRegistoTabelaReceitasEstado(2015, True, False, "06.03.07.01.12", "Serviços e Fundos Autónomos", "Serv. Fund.", 5, "Serv. Fund.", VersaoP)
    End Sub

    Private Sub Actualizacao_2015_04_13(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' This reruns the routine first called together with the Deleted column, now with a newer
        ' label.
        UpdateContasPOC_2015("INOVAR AZ - ATUALIZAÇÃO 2012.85")

    End Sub

    Private Sub Actualizacao_2015_04_14(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        CriaTabela("M_BalancoPOC")
        CriaTabela("M_BalancoPOCValor")

    End Sub

    Private Sub Actualizacao_2015_04_17(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        UpdateContasPOC_2015("INOVAR AZ - ATUALIZAÇÃO 2012.87")

    End Sub

    Private Sub Actualizacao_2015_05_21(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        CriaTabela("D_POCEEscola")
        CriaTabela("D_POCEEscolaTurma")
        CriaTabela("D_POCEEscolaTurmaDisciplina")

    End Sub

    Private Sub Actualizacao_2015_06_15(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' The two new M_RelacaoNecessidades columns and the D_TipoRelacaoNecessidades table exist
        ' before the posting corrections below run.
        CriaCampo("FK_TipoRelacaoNecessidades", "M_RelacaoNecessidades", "INT NULL")
        CriaCampo("DescricaoTipoRelacaoNecessidades", "M_RelacaoNecessidades", "VARCHAR(250) NULL")

        CriaTabela("D_TipoRelacaoNecessidades")

        ' The two correction routines receive only the short label, without the prefix used for
        ' the account updates.
        CorrigeLancamentosPOC_221("2012.89")
        CorrigeLancamentosPOC_027("2012.89")

        UpdateContasPOC_Ativo_NAtivo("269", 1, "INOVAR AZ - ATUALIZAÇÃO 2012.89", 0)

    End Sub

    Private Sub Actualizacao_2015_06_24(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' New account records are added before the 0221 postings are corrected.
        UpdateContasPOC_NovosRegistos("INOVAR AZ - ATUALIZAÇÃO 2012.90")

        ' The cancellation correction runs before the reinforcement correction.
        CorrigeLancamentosPOC_0221_Anulacao("ATUALIZAÇÃO 2012.90")
        CorrigeLancamentosPOC_0221_Reforco("ATUALIZAÇÃO 2012.90")
    End Sub

    Private Sub Actualizacao_2015_06_29(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' Each of the six accounts 361 to 366 gets value 1, after which new account records are
        ' added.
        UpdateContasPOC_Ativo_NAtivo("361", 1, "INOVAR AZ - ATUALIZAÇÃO 2012.91", 0)
        UpdateContasPOC_Ativo_NAtivo("362", 1, "INOVAR AZ - ATUALIZAÇÃO 2012.91", 0)
        UpdateContasPOC_Ativo_NAtivo("363", 1, "INOVAR AZ - ATUALIZAÇÃO 2012.91", 0)
        UpdateContasPOC_Ativo_NAtivo("364", 1, "INOVAR AZ - ATUALIZAÇÃO 2012.91", 0)
        UpdateContasPOC_Ativo_NAtivo("365", 1, "INOVAR AZ - ATUALIZAÇÃO 2012.91", 0)
        UpdateContasPOC_Ativo_NAtivo("366", 1, "INOVAR AZ - ATUALIZAÇÃO 2012.91", 0)

        UpdateContasPOC_NovosRegistos("INOVAR AZ - ATUALIZAÇÃO 2012.91")
        
    End Sub

    Private Sub Actualizacao_2015_07_20(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' Accounts 024 and 025 get value 0 and new account records are added. The postings on
        ' those two codes for 2015 are then corrected one code per call.
        UpdateContasPOC_Ativo_NAtivo("024", 0, "INOVAR AZ - ATUALIZAÇÃO 2012.92", 0)
        UpdateContasPOC_Ativo_NAtivo("025", 0, "INOVAR AZ - ATUALIZAÇÃO 2012.92", 0)

        UpdateContasPOC_NovosRegistos("INOVAR AZ - ATUALIZAÇÃO 2012.92")

        CorrigeLancamentosPOC_024_025("024", 2015, "ATUALIZAÇÃO 2012.92")
        CorrigeLancamentosPOC_024_025("025", 2015, "ATUALIZAÇÃO 2012.92")
    End Sub

    Private Sub Actualizacao_2015_07_27(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        CriaTabela("D_POCEEscolaTipoEnsino")
        CriaTabela("D_POCEEscolaTipoEnsinoCustos")
    End Sub

    Private Sub Actualizacao_2015_08_12(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        CriaTabela("D_POCECustAuxTipoEnsino")
        CriaTabela("D_POCECustAuxTipoEnsEscola")
        CriaTabela("D_POCECustAuxTipoEnsEscolaCusto")
        CriaTabela("D_POCECustUtenteTipoEnsino")
        CriaTabela("D_POCECustUteTipoEnsEscola")
        CriaTabela("D_POCECustUteTipoEnsEscolaCusto")
    End Sub

    Private Sub Actualizacao_2015_09_08(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' A fresh DatabaseMigration instance is used for both calls. The account update runs
        ' before CriaContasPOC_V2 creates accounts.
        Dim migracaoBD As DatabaseMigration = New DatabaseMigration
        migracaoBD.UpdateContasVersao_2012_095()
        migracaoBD.CriaContasPOC_V2("Atualização 2012.095")


    End Sub

    Private Sub Actualizacao_2015_09_15(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' The eight tables are created in the order listed, each parent table before the tables
        ' whose names extend it.
        CriaTabela("D_POCEASESetor")
        CriaTabela("D_POCEASESetorCusto")
        CriaTabela("D_POCEOutrasAtiv")
        CriaTabela("D_POCEOutrasAtivTipoEnsino")
        CriaTabela("D_POCEOutrasAtivTipoEnsCusto")
        CriaTabela("D_POCECustosNaoImput")
        CriaTabela("D_POCECustosNaoImputTipoEnsino")
        CriaTabela("D_POCECustosNaoImputTipoEnsCusto")


    End Sub

    Private Sub Actualizacao_2015_09_30(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        CriaTabela("D_POCECargaHorariaPessoal")
        CriaTabela("D_POCECargaHorariaPessoalValores")
        CriaTabela("D_POCECargaHorariaPessoalDisciplinas")
        CriaTabela("D_POCECargaHorariaPessoalTurmas")
        CriaTabela("D_POCEAmortizacoes")
        CriaTabela("D_POCEAmortizacoesValores")
        CriaTabela("D_Analitica")
        ' Unlike the other columns added in this file, these two definitions state neither NULL
        ' nor NOT NULL.
        CriaCampo("FK_POCEAmortizacoes", "M_LancamentoPOC", "INT")
        CriaCampo("FK_POCECargaHorVenc", "M_LancamentoPOC", "INT")
        CriaTabela("D_POCEAmortizacoesDisciplinas")
        CriaTabela("D_POCEAmortizacoesTurmas")
        CriaTabela("D_AnaliticaDisciplinas")
        CriaTabela("D_AnaliticaTurmas")
    End Sub

    Private Sub Actualizacao_2015_10_09(ByVal VersaoP As String)
        If CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        CriaCampo("EndPointCIBE", "D_Configuracao", "VARCHAR(255) NULL")

    End Sub

    ''' <summary>
    ''' Finds a profile by its old name, matched case-insensitively, under the application named in
    ''' the query. It then renames it by primary key in a second statement. If no profile matches,
    ''' or the key is null, nothing changes.
    ''' </summary>
    Private Sub AlteraNomeTipoUtilizadorPrograma(ByVal NomeAntigo As String, ByVal NomeAtual As String)
        Dim strSQL As String = ""

        'Obtem o ID do tipo de utilizador
        strSQL = "SELECT PK_PerfilDaAplicacao "
        strSQL += "FROM Aplicacao INNER JOIN PerfilDaAplicacao ON Aplicacao.PK_Aplicacao = PerfilDaAplicacao.FK_Aplicacao "
        ' Both sides are uppercased, and single quotes in the name are doubled before embedding.
        ' For example, NomeAntigo "ab'c" becomes 'AB''C' in the query.
        strSQL += "WHERE ({ fn UCASE(Aplicacao.Nome) } = 'CYBELIOILIDADE') AND ({ fn UCASE(PerfilDaAplicacao.Nome) } = '" & UCase(Replace(NomeAntigo, "'", "''")) & "') "
        ' GROUP BY returns each matching key once. Only the first returned key is renamed, even
        ' when several profiles match.
        strSQL += "GROUP BY PK_PerfilDaAplicacao "


        Dim ds As DataSet
        ds = GetDataSet(CnnUtilizadores, strSQL)
        If ds.Tables(0).Rows.Count = 0 Then
            Exit Sub
        End If

        If ds.Tables(0).Rows(0).Item(0) Is DBNull.Value Then
            Exit Sub
        End If
        Dim PK_PerfilDaAplicacao As Integer = ds.Tables(0).Rows(0).Item(0)


        ' The new name keeps the case it was given and has its single quotes doubled, just like
        ' the lookup value.
        strSQL = "UPDATE PerfilDaAplicacao SET Nome = '" & Replace(NomeAtual, "'", "''") & "' WHERE (PK_PerfilDaAplicacao = " & PK_PerfilDaAplicacao & ")"
        ExecuteSQL(CnnUtilizadores, strSQL)
    End Sub

    ''' <summary>
    ''' Does nothing when the application row already exists. Otherwise it inserts the application,
    ''' reads back its key, creates two profiles, and links the lowest-numbered user to the
    ''' Supervisor profile. Each read-back that finds no row or a null key ends the routine at that
    ''' point.
    ''' </summary>
    Private Sub CriaTipoProgramaContabilidade_UtilizadoresMaisPermissoes()
        Dim strSQL As String = ""

        'Obtem o ID do programa de contabilidade
        strSQL = "SELECT PK_Aplicacao FROM Aplicacao "
        strSQL += "GROUP BY PK_Aplicacao, Nome "
        ' HAVING filters on the grouped Nome with both sides uppercased, so the stored name
        ' matches regardless of its case.
        strSQL += "HAVING ({ fn UCASE(Nome) } = 'CYBELIOILIDADE')"

        Dim ds As DataSet
        ds = GetDataSet(CnnUtilizadores, strSQL)

        If ds.Tables(0).Rows.Count = 0 Then
            'Cria programa Inovar Contabilidade
            Dim strSQL2 As String = "INSERT INTO Aplicacao (Nome) VALUES ('CybeLioilidade')"
            ExecuteSQL(CnnUtilizadores, strSQL2)

            'Obtem o ID do programa
            Dim PK_Programa As Integer = 0
            Dim ds2 As DataSet
            ' strSQL still holds the application lookup query here, so the new row is found by the
            ' same case-insensitive match. strSQL is only reassigned after this read.
            ds2 = GetDataSet(CnnUtilizadores, strSQL)
            If ds2.Tables(0).Rows.Count = 0 Then Exit Sub
            If ds2.Tables(0).Rows(0).Item(0) Is DBNull.Value Then Exit Sub
            PK_Programa = ds2.Tables(0).Rows(0).Item(0)
            If PK_Programa = 0 Then Exit Sub

            'Cria tipos de utilizador: Supervisor e Pessoal Administrativo
            strSQL = "INSERT INTO PerfilDaAplicacao (Nome, FK_Aplicacao) VALUES ('Supervisor', " & PK_Programa & "); "
            strSQL += "INSERT INTO PerfilDaAplicacao (Nome, FK_Aplicacao) VALUES ('Pessoal Administrativo', " & PK_Programa & ") "
            ExecuteSQL(CnnUtilizadores, strSQL)

            'Obtem ID do tipo de utilizador Supervisor
            Dim PK_TipoUtilizador As Integer = 0
            Dim PK_PrimeiroUtilizador As Integer = 0

            ' This lookup compares Nome exactly, without UCASE, against the text just inserted.
            ' When no row is found, PK_TipoUtilizador stays 0.
            strSQL = "SELECT PK_PerfilDaAplicacao FROM PerfilDaAplicacao WHERE (Nome = 'Supervisor') AND (FK_Aplicacao = " & PK_Programa & ") GROUP BY PK_PerfilDaAplicacao"

            ds2 = GetDataSet(CnnUtilizadores, strSQL)
            If Not ds2.Tables(0).Rows.Count = 0 Then
                If Not ds2.Tables(0).Rows(0).Item(0) Is DBNull.Value Then
                    PK_TipoUtilizador = ds2.Tables(0).Rows(0).Item(0)
                End If
            End If

            'Obtem o ID do primeiro utilizador
            strSQL = "SELECT MIN(PK_Utilizador) AS Util FROM Utilizador"
            ds2 = GetDataSet(CnnUtilizadores, strSQL)
            If ds2.Tables(0).Rows.Count = 0 Then Exit Sub
            If ds2.Tables(0).Rows(0).Item(0) Is DBNull.Value Then Exit Sub
            PK_PrimeiroUtilizador = ds2.Tables(0).Rows(0).Item(0)

            'CRIA UTILIZADOR NO PERFIL

            If PK_Programa = 0 Or PK_PrimeiroUtilizador = 0 Then Exit Sub

            ' The link row is inserted with PodeApagar set to 0.
            strSQL = "INSERT INTO UtilizadorNoPerfil (FK_Utilizador, FK_PerfilDaAplicacao, PodeApagar) VALUES (" & PK_PrimeiroUtilizador & ", " & PK_TipoUtilizador & ", 0)"
            ExecuteSQL(CnnUtilizadores, strSQL)

        End If
    End Sub

    ''' <summary>
    ''' Creates a profile with the given name under the application, unless a profile with that name
    ''' already exists, matched case-insensitively. It stops when the application row cannot be
    ''' found.
    ''' </summary>
    Private Sub CriaTipoUtilizadorProgramaContabilidade_UtilizadoresMaisPermissoes(ByVal TipoUtilizador As String)
        Dim strSQL As String = ""
        Dim PK_Programa As Integer = 0

        'Obtem o ID do programa de contabilidade
        strSQL = "SELECT PK_Aplicacao FROM Aplicacao "
        strSQL += "GROUP BY PK_Aplicacao, Nome "
        strSQL += "HAVING ({ fn UCASE(Nome) } = 'CYBELIOILIDADE')"

        Dim ds As DataSet
        ds = GetDataSet(CnnUtilizadores, strSQL)
        If Not ds.Tables(0).Rows.Count = 0 Then
            If Not ds.Tables(0).Rows(0).Item(0) Is DBNull.Value Then
                PK_Programa = ds.Tables(0).Rows(0).Item(0)
            End If
        End If
        ' A missing row and a null key both leave PK_Programa at 0, and that single check covers
        ' both.
        If PK_Programa = 0 Then Exit Sub


        strSQL = "SELECT PK_PerfilDaAplicacao "
        strSQL += "FROM PerfilDaAplicacao "
        ' The profile lookup is limited to this application's key, so a profile with the same name
        ' under another application does not block the insert.
        strSQL += "WHERE (FK_Aplicacao = " & PK_Programa & ") AND ({ fn UCASE(Nome) } = '" & UCase(Replace(TipoUtilizador, "'", "''")) & "') "
        strSQL += "GROUP BY PK_PerfilDaAplicacao"

        ds = GetDataSet(CnnUtilizadores, strSQL)

        If ds.Tables(0).Rows.Count = 0 Then
            ' The name is stored in the case the caller gave, not uppercased. A later lookup still
            ' finds it because the comparison uppercases both sides.
            strSQL = "INSERT INTO PerfilDaAplicacao (Nome, FK_Aplicacao) VALUES ('" & Replace(TipoUtilizador, "'", "''") & "', " & PK_Programa & "); "
            ExecuteSQL(CnnUtilizadores, strSQL)
        End If
    End Sub

    ''' <summary>
    ''' Returns False without writing when the label is already in D_Versao. Otherwise it inserts
    ''' one row for the label and returns True. The check and the insert both use the accounting
    ''' connection, not CnnUtilizadores.
    ''' </summary>
    Public Function GravaVersao(ByVal Versao As String) As Boolean
        'Verifica se a versão já existe
        Dim strSQL As String = ""

        strSQL = "SELECT Versao FROM D_Versao WHERE Versao = '" & Replace(Versao, "'", "''") & "'"
        Dim ds As DataSet
        ds = GetDataSet(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL)
        ' The label is compared with quotes doubled, the same way it is written by the insert
        ' below.
        If ds.Tables(0).Rows.Count > 0 Then

            Return False
        Else
            ' CONVERT style 105 reads the text as dd-mm-yyyy, so the Date.Now string is formatted
            ' day-first with a 24-hour time, independent of the running culture. fkEscola is
            ' written as it stands and is 0 until assigned.
            Dim agora As String = Date.Now.ToString("dd-MM-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
            ' CreatedOn and ModifiedOn receive the same timestamp string. CreatedBy and ModifiedBy
            ' are written as empty text.
            strSQL = "INSERT INTO D_Versao (FK_Escola, Versao, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (" & fkEscola & ", '" & Replace(Versao, "'", "''") & "', CONVERT(DATETIME,'" & agora & "',105), '', CONVERT(DATETIME,'" & agora & "',105), '' )"
            ExecuteSQL(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL)
            Return True
        End If
    End Function
End Class
End Namespace
