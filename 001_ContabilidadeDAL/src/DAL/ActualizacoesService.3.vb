' Keeps the accounting database's dated update steps and a version gate that decides whether a
' database update runs at all. FazActualizacoes_V2 turns the requested major and minor into one
' number, reads the database's number through DaVersaoBD, and only when the request is newer runs
' BDsUpdater for the school ID, putting its error text into ListaErrosActualizacaoWeb. Each
' Actualizacao_ method is one step named by a version or date that creates tables, adds or drops
' columns, or inserts and corrects reference records through the ActualizacoesFuncoes helpers.
' Most steps from 2012_05_09 on take VersaoP and return early when CheckVersaoBDJaExiste(VersaoP)
' is True; the rest run their calls every time they are invoked. Several steps add columns to
' tables created by earlier steps, so they depend on running in date order.
Imports ContabilidadeDAL.DAL.ActualizacoesFuncoes
Imports contabilidadeDAL.DAL.ContaGerenciaDAL
Imports ContabilidadeDAL.Models
Imports InovarDotNet
Imports i9.Services

Imports TribunalContasModels
Imports SubSonic

Namespace DAL
Partial Public Class ActualizacoesService

#Region "Actualizações Web Service"
    'Não colocar funções de update sem versão pois não garantimos que corre.
    Public Function FazActualizacoes_V2(major As Integer, minor As Integer, IDEscola As Integer) As List(Of String)
        ' A new list is built on every call and returned on both exit paths, so a list returned by
        ' an earlier call is never filled by a later one.
        ListaErrosActualizacaoWeb = New List(Of String)
        ' The version text is major, a dot, then minor padded to three digits; for example, major
        ' 2013 with minor 5 gives "2013.005".
        Dim StrVersao As String = major & "." & ConstroiMinor(minor)
        ' Dropping the dot and assigning to an Integer relies on VB's implicit string conversion,
        ' so "2013.005" becomes 2013005. The fixed three-digit padding keeps minors in order:
        ' minor 5 gives 2013005 and minor 50 gives 2013050.
        Dim VersaoNumero As Integer = StrVersao.Replace(".", "")
        ' New Integer yields 0, so _VersaoBaseDados is set back to zero before DaVersaoBD is
        ' called.
        _VersaoBaseDados = New Integer
        Dim VersaoBD As Integer = DaVersaoBD()

        ' An equal or lower request does nothing and returns the still-empty list. For example, a
        ' request of 2013005 against a database at 2013005 exits here.
        If VersaoNumero <= VersaoBD Then
            Return ListaErrosActualizacaoWeb
        End If


        ' Major and minor are used only for the gate above; BDsUpdater receives just the school
        ' ID, and Run gets the fixed arguments 0 and False.
        Dim b As New BDsUpdater(IDEscola)
        b.Run(0, False)

        ' Because of Trim, an Erro made only of spaces counts as no error. Any other text becomes
        ' the single entry in the returned list.
        If Trim(b.Erro) <> "" Then ListaErrosActualizacaoWeb.Add(b.Erro)

        Return ListaErrosActualizacaoWeb
    End Function

    ''' <summary>
    ''' Left-pads the minor with zeros to three characters: 7 becomes "007", 42 becomes "042", and
    ''' 123 stays "123". Text of four or more characters is returned unchanged.
    ''' </summary>
    Private Function ConstroiMinor(Valor As Integer) As String
        Select Case CStr(Valor).Length
            Case 1
                Return "00" & CStr(Valor)
            Case 2
                Return "0" & CStr(Valor)
            Case Else
                Return CStr(Valor)
        End Select
    End Function
#End Region


    ''' <summary>
    ''' The base schema step creates the user and permission structures first, then the accounting
    ''' tables grouped by area, then the extra columns and a SAE record.
    ''' </summary>
    Private Sub Actualizacao_2012_001()

        ' One Try covers every call. The first exception skips everything after it in this method
        ' and is only logged, so the caller sees no failure.
        Try
            CriaTipoProgramaContabilidade_UtilizadoresMaisPermissoes()

            'Fornecedores
            CriaTabela("F_Fornecedor")
            CriaTabela("F_FornecedorApagado")

            'Orçamentos
            CriaTabela("D_ClassificacaoEconomica")
            CriaTabela("D_Atividade")
            CriaTabela("D_FonteFinanciamento")
            CriaTabela("E_Orcamento")
            CriaTabela("E_OrcamentoValores")
            CriaTabela("E_OrcamentoValoresApagado")

            CriaTabela("D_AnoEconomico")

            'Tronco de registos
            CriaTabela("D_Folio")
            'Duodécimos
            CriaTabela("D_FolioDuodecimos")
            CriaTabela("D_FolioDuodecimosDiscriminacao")
            CriaTabela("D_ColunaCaixa")

            'Produtos
            CriaTabela("P_Produto")
            CriaTabela("P_ProdutoFamilia")
            CriaTabela("P_ProdutoFornecedor")
            CriaTabela("D_Familia")
            CriaTabela("D_IVA")
            CriaTabela("D_CentroCustos")
            CriaTabela("D_Requisitante")

            'Rel necessidades
            CriaTabela("M_RelacaoNecessidades")
            CriaTabela("M_RelacaoNecessidadesValores")
            CriaTabela("CybeLio_DocRelNecessidades")

            'Encargos
            CriaTabela("M_Encargo")
            CriaTabela("M_EncargoProduto")
            CriaTabela("M_EncargoCentroCustos")
            CriaTabela("CybeLio_DocEncargos")
            CriaTabela("D_FormaPagamento")
            CriaTabela("D_RubricasOrcamentais")
            CriaTabela("D_ReceitasEstado")

            'Receita Estado
            CriaTabela("G_GuiaCompRec")
            CriaTabela("G_GuiaCompRecDescriminada")
            CriaTabela("G_GuiaRepSaldos")
            CriaTabela("R_Deposito")
            CriaTabela("R_Diferenca")
            CriaTabela("R_RecMes")

            'Balancete
            CriaTabela("M_Balancete")
            CriaTabela("M_BalanceteDiscriminacao")
            CriaTabela("D_RubricasContabilidade")

            'Requisição de fundos
            CriaTabela("M_RequisicaoFundos")
            CriaTabela("M_RequisicaoFundosRubricas")
            CriaTabela("M_RequisicaoFundosGuias")

            CriaTabela("D_Escola")
            CriaTabela("D_DRE")
            CriaTabela("D_CAE")

            CriaTabela("D_SAE")


            CriaTabela("D_OrgaoGestao")

            ' These two columns go onto D_AnoEconomico, which was requested earlier in this same
            ' method. Moving them above that CriaTabela would target a table that may not exist
            ' yet.
            CriaCampo("SaldoInicialDebito", "D_AnoEconomico", "FLOAT NULL")
            CriaCampo("SaldoInicialCredito", "D_AnoEconomico", "FLOAT NULL")

            CriaTabela("D_TipoMovimentoFolhaCofre")
            CriaTabela("M_FolhaCofre")
            CriaTabela("M_FolhaCofreApagada")
            CriaTabela("M_FolhaCofreEntrada")
            CriaTabela("M_FolhaCofreEntradaReqFundos")
            CriaTabela("M_FolhaCofreGuia")
            CriaTabela("M_FolhaCofreFolhasVenc")

            CriaTabela("D_ExportacaoMISI")
            CriaTabela("D_ExportacaoMISILOG")

            CriaTabela("D_MesesAnoEconomico")

            CriaTabela("LogotiposRelatoriosContabilidade")

            CriaTabela("P_ProdutoClEc")

            ' M_FolhaCofre is requested a few lines above, before this column is added to it.
            CriaCampo("DataLevantamento", "M_FolhaCofre", "DATETIME NULL")

            ' The SAE record is inserted with code 4, after D_SAE has been requested above.
            ActualizacoesFuncoes.CriaNovoRegisto_SAE(4, "Coordenador(a) Técnico(a)")

            ' R_Diferenca is requested earlier in this method. If creating it had thrown, the
            ' Catch would already have ended the method before these date columns.
            CriaCampo("DataDiferenca", "R_Diferenca", "DATETIME NULL")
            CriaCampo("DataAnulacaoDiferenca", "R_Diferenca", "DATETIME NULL")

            CriaCampo("FK_RubricaOrcamental", "M_FolhaCofreEntrada", "INTEGER NULL")
        Catch ex As Exception
            ' The label passed to the log names the step, so each of the two Try-wrapped steps can
            ' be told apart in the log.
            EscreveLogErro("Inovar Contabilidade 2012.001", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' This step creates the per-year classification table and then drops two columns from
    ''' D_ClassificacaoEconomica. Like 2012_001, it logs any exception instead of rethrowing it.
    ''' </summary>
    Private Sub Actualizacao_2012_002()
        Try
            CriaTabela("D_ClassificacaoEcAnoEc")
            ' The columns are dropped only after CriaTabela returns. If that call throws, both
            ' columns stay in place.
            ApagaCampo("Bloco", "D_ClassificacaoEconomica")
            ApagaCampo("EmUso", "D_ClassificacaoEconomica")

        Catch ex As Exception
            EscreveLogErro("Inovar Contabilidade 2012.002", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' This step has no Try and no version guard. Each call reaches both CriaCampo calls, and any
    ''' exception propagates to the caller.
    ''' </summary>
    Private Sub Actualizacao_2012_003()
        CriaCampo("NumeroCompromisso", "M_Encargo", "INT NULL")
        CriaCampo("DataCompromisso", "M_Encargo", "DATETIME NULL")
    End Sub

    Private Sub Actualizacao_2012_004()
        CriaCampo("FK_Aluno", "M_Encargo", "INT NULL")
        CriaCampo("FK_Pessoal", "M_Encargo", "INT NULL")
        CriaCampo("CodigoInterno", "F_Fornecedor", "INT NULL")
    End Sub

    ''' <summary>
    ''' All seven columns are nullable VARCHAR on D_Escola: 255 characters for the name column and
    ''' 10 for each of the short code columns.
    ''' </summary>
    Private Sub Actualizacao_2012_018_22_00_00()
        CriaCampo("Tesoureiro", "D_Escola", "VARCHAR(255) NULL")
        CriaCampo("SexoTesoureiro", "D_Escola", "VARCHAR(10) NULL")

        CriaCampo("CapituloME", "D_Escola", "VARCHAR(10) NULL")
        CriaCampo("DivisaoME", "D_Escola", "VARCHAR(10) NULL")
        CriaCampo("SubDivisaoME", "D_Escola", "VARCHAR(10) NULL")

        CriaCampo("EscolaMinME", "D_Escola", "VARCHAR(10) NULL")
        CriaCampo("EscolaSecME", "D_Escola", "VARCHAR(10) NULL")
    End Sub

    Private Sub Actualizacao_2012_019()
        ' The discriminated table sits alongside G_GuiaRepSaldos, which 2012_001 creates.
        CriaTabela("G_GuiaRepSaldosDiscriminada")
    End Sub

    ''' <summary>
    ''' The three user types are registered one after another with the same helper, and there is no
    ''' version check.
    ''' </summary>
    Private Sub Actualizacao_2012_04_30()
        CriaTipoUtilizadorProgramaContabilidade_UtilizadoresMaisPermissoes("Contabilidade")
        CriaTipoUtilizadorProgramaContabilidade_UtilizadoresMaisPermissoes("Tesoureiro")
        CriaTipoUtilizadorProgramaContabilidade_UtilizadoresMaisPermissoes("Requisitante")
    End Sub

    ''' <summary>
    ''' From here on, a step that takes VersaoP does nothing when CheckVersaoBDJaExiste(VersaoP)
    ''' returns True. Its body runs only while that check returns False.
    ''' </summary>
    Private Sub Actualizacao_2012_05_09(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ActualizacoesFuncoes.CorrigeClassificacoesEconomicasDuplicadas()
    End Sub

    Private Sub Actualizacao_2012_05_10(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' The two names are passed in this order, "Pessoal Administrativo" first and "Consulta"
        ' second, and only behind the version guard.
        AlteraNomeTipoUtilizadorPrograma("Pessoal Administrativo", "Consulta")
    End Sub

    Private Sub Actualizacao_2012_05_24(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        CriaTipoUtilizadorProgramaContabilidade_UtilizadoresMaisPermissoes("Economato")
    End Sub

    ''' <summary>
    ''' This step creates eight M_ContaGerencia tables. 2012_06_12, 2012_07_10 and 2012_08_03 add
    ''' columns to some of them, so this step must have run before those.
    ''' </summary>
    Private Sub Actualizacao_2012_06_01()
        CriaTabela("M_ContaGerencia")
        CriaTabela("M_ContaGerenciaSaldoAnterior")
        CriaTabela("M_ContaGerenciaOrcamentoEstado")
        CriaTabela("M_ContaGerenciaDespCompReceita")
        CriaTabela("M_ContaGerenciaImportanciasEstado")
        CriaTabela("M_ContaGerenciaReceitasProprias")
        CriaTabela("M_ContaGerenciaSaldoSeguinte")
        CriaTabela("M_ContaGerenciaSASE")
    End Sub

    ''' <summary>
    ''' SaldoAnoAnterior goes only on these five tables. M_ContaGerencia,
    ''' M_ContaGerenciaSaldoAnterior and M_ContaGerenciaSaldoSeguinte do not get it.
    ''' </summary>
    Private Sub Actualizacao_2012_06_12()
        CriaCampo("SaldoAnoAnterior", "M_ContaGerenciaOrcamentoEstado", "FLOAT NULL")
        CriaCampo("SaldoAnoAnterior", "M_ContaGerenciaDespCompReceita", "FLOAT NULL")
        CriaCampo("SaldoAnoAnterior", "M_ContaGerenciaImportanciasEstado", "FLOAT NULL")
        CriaCampo("SaldoAnoAnterior", "M_ContaGerenciaReceitasProprias", "FLOAT NULL")
        CriaCampo("SaldoAnoAnterior", "M_ContaGerenciaSASE", "FLOAT NULL")
    End Sub

    Private Sub Actualizacao_2012_06_21(VersaoP As String)
        ' CriaTabela sits above the guard, so the table is requested on every call. Only the
        ' duplicate cleanup below is skipped when the version check returns True.
        CriaTabela("CybeLio_DocFornecedores")

        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ActualizacoesFuncoes.ApagaRegistoDuplicadosTabelaEscola()
    End Sub

    Private Sub Actualizacao_2012_06_26(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' M_EncargoIRSTipoB gets its TipoRendimento column later, in 2013_02_14.
        CriaTabela("M_EncargoIRSTipoB")
    End Sub

    Private Sub Actualizacao_2012_07_03(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' The two rubric corrections run in this order, both inside the same guard.
        ActualizacoesFuncoes.CorrigeDescricaoRubricaOrcamental()
        ActualizacoesFuncoes.CorrigeRubricasOrcamentaisSemFKReceitaEstado()
    End Sub

    Private Sub Actualizacao_2012_07_10()
        ' This is a nullable BIT with no default, so existing M_ContaGerencia rows hold NULL in it
        ' rather than False.
        CriaCampo("Ativo", "M_ContaGerencia", "BIT NULL")
    End Sub

    Private Sub Actualizacao_2012_07_12()
        CriaTabela("M_ContaGerenciaApagada")
    End Sub

    Private Sub Actualizacao_2012_08_03()

        CriaCampo("Juros", "M_ContaGerencia", "FLOAT NULL")
        CriaCampo("DepositosEfetuados", "M_ContaGerencia", "FLOAT NULL")
        CriaCampo("ChequesPorLevantar", "M_ContaGerencia", "FLOAT NULL")

        ' The Ata and Responsaveis tables are created after the three FLOAT columns are added to
        ' M_ContaGerencia itself.
        CriaTabela("M_ContaGerenciaAta")
        CriaTabela("M_ContaGerenciaResponsaveis")
    End Sub

    Private Sub Actualizacao_2012_08_27()
        ' This helper is called with no arguments and no version guard, so it runs every time the
        ' step is invoked.
        ActualizacoesFuncoes.ApagaRegisto060203_110200Orcamentos()
    End Sub

    Private Sub Actualizacao_2012_09_05()
        ' The map holds 54 entries, from column name to SQL type: sixteen X/Y pairs, Col1 to Col7
        ' and Row1 to Row15, all "FLOAT NULL". Each name is assigned through the indexer, so a
        ' repeated name would overwrite the earlier one instead of throwing.
        Dim CamposX As New Dictionary(Of String, String)
        CamposX("GeneroX") = "FLOAT NULL"
        CamposX("GeneroY") = "FLOAT NULL"
        CamposX("MinisterioX") = "FLOAT NULL"
        CamposX("MinisterioY") = "FLOAT NULL"
        CamposX("A_X") = "FLOAT NULL"
        CamposX("A_Y") = "FLOAT NULL"
        CamposX("B_X") = "FLOAT NULL"
        CamposX("B_Y") = "FLOAT NULL"
        CamposX("D_X") = "FLOAT NULL"
        CamposX("D_Y") = "FLOAT NULL"
        CamposX("NumerioGuiaX") = "FLOAT NULL"
        CamposX("NumerioGuiaY") = "FLOAT NULL"
        CamposX("ValorNumerioX") = "FLOAT NULL"
        CamposX("ValorNumerioY") = "FLOAT NULL"
        CamposX("ValorEstensoX") = "FLOAT NULL"
        CamposX("ValorEstensoY") = "FLOAT NULL"
        CamposX("AnoEconomicoX") = "FLOAT NULL"
        CamposX("AnoEconomicoY") = "FLOAT NULL"
        CamposX("FuncionarioX") = "FLOAT NULL"
        CamposX("FuncionarioY") = "FLOAT NULL"
        CamposX("CofreX") = "FLOAT NULL"
        CamposX("CofreY") = "FLOAT NULL"
        CamposX("ConselhoX") = "FLOAT NULL"
        CamposX("ConselhoY") = "FLOAT NULL"
        CamposX("TesourariaX") = "FLOAT NULL"
        CamposX("TesourariaY") = "FLOAT NULL"
        CamposX("AnoX") = "FLOAT NULL"
        CamposX("AnoY") = "FLOAT NULL"
        CamposX("MesX") = "FLOAT NULL"
        CamposX("MesY") = "FLOAT NULL"
        CamposX("DiaX") = "FLOAT NULL"
        CamposX("DiaY") = "FLOAT NULL"
        CamposX("Col1") = "FLOAT NULL"
        CamposX("Col2") = "FLOAT NULL"
        CamposX("Col3") = "FLOAT NULL"
        CamposX("Col4") = "FLOAT NULL"
        CamposX("Col5") = "FLOAT NULL"
        CamposX("Col6") = "FLOAT NULL"
        CamposX("Col7") = "FLOAT NULL"
        CamposX("Row1") = "FLOAT NULL"
        CamposX("Row2") = "FLOAT NULL"
        CamposX("Row3") = "FLOAT NULL"
        CamposX("Row4") = "FLOAT NULL"
        CamposX("Row5") = "FLOAT NULL"
        CamposX("Row6") = "FLOAT NULL"
        CamposX("Row7") = "FLOAT NULL"
        CamposX("Row8") = "FLOAT NULL"
        CamposX("Row9") = "FLOAT NULL"
        CamposX("Row10") = "FLOAT NULL"
        CamposX("Row11") = "FLOAT NULL"
        CamposX("Row12") = "FLOAT NULL"
        CamposX("Row13") = "FLOAT NULL"
        CamposX("Row14") = "FLOAT NULL"
        CamposX("Row15") = "FLOAT NULL"
        ' This uses the CriaTabela overload that takes the column map, unlike every other
        ' CriaTabela call here, which passes only a table name.
        CriaTabela("G_ConfigImpressaoReceitaEstado", CamposX)
    End Sub

    Private Sub Actualizacao_2012_10_01()
        ' This column is 250 characters wide, while the other D_Escola text columns in
        ' 2012_018_22_00_00 use 255 and 10.
        CriaCampo("CofreTesouraria", "D_Escola", "VARCHAR(250) NULL")
    End Sub

    Private Sub Actualizacao_2012_10_17()
        ' The code "11.02.00" with "D0" is written here to the accounting rubrics. 2012_10_23
        ' writes the same code and "D0" to the economic classification, and neither step is
        ' guarded.
        ActualizacoesFuncoes.CriaNovoRegistoTabelaRubricasContabilidade("11.02.00", "D0")
    End Sub

    Private Sub Actualizacao_2012_10_23()
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("11", "02", "00", "11.02.00", "Parque Escolar", "D0", "00", "")
    End Sub

    Private Sub Actualizacao_2012_11_13(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' VersaoP serves twice: it is the guard key above and the last argument of the new record.
        ' The year argument is 2012.
        ActualizacoesFuncoes.CriaNovoRegistoTabelaReceitasEstado(2012, True, True, "17.03.01.01.11", "Reposições Abatidas nos Pagamentos (Min. Edu.)", "Reposições", 5, "Reposições", VersaoP)
    End Sub

    Private Sub Actualizacao_2012_11_26()
        ' This correction runs with no guard here. 2013_02_07 calls it again behind a guard.
        ActualizacoesFuncoes.CorrigeClassificacoesBalancete()
    End Sub

    Private Sub Actualizacao_2013_02_07(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ActualizacoesFuncoes.CorrigeClassificacoesBalancete()
        ' NISS is added to F_Fornecedor only after the balancete correction above has returned.
        CriaCampo("NISS", "F_Fornecedor", "VARCHAR(50) NULL")
    End Sub

    Private Sub Actualizacao_2013_02_14(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        CriaCampo("TipoRendimento", "M_EncargoIRSTipoB", "VARCHAR(50) NULL")
    End Sub

    Private Sub Actualizacao_2013_02_15(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' Each five-argument call passes three two-digit code parts and then two codes. The third
        ' call ends in "00", where the first two end in "A0".
        ActualizacoesFuncoes.UpdateAlineaSubAlinea_ClassifEconomica("01", "01", "03", "A0", "A0")
        ActualizacoesFuncoes.UpdateAlineaSubAlinea_ClassifEconomica("01", "01", "15", "A0", "A0")
        ActualizacoesFuncoes.UpdateAlineaSubAlinea_ClassifEconomica("01", "03", "03", "A0", "00")

        ' The arguments are passed exactly as given: "123", "5", the rubric text, the year 2013
        ' and an empty string.
        ActualizacoesFuncoes.VerificaRubricasOrcamentaisQueFaltam("123", "5", "06.07.01.01.11", 2013, "")
    End Sub

    Private Sub Actualizacao_2013_02_19(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' The year 2013 is the only argument that reaches the ContaGerencia cleanup.
        ActualizacoesFuncoes.ApagaContaGerenciaDatasErradas(2013)
    End Sub

    Private Sub Actualizacao_2013_03_04(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ActualizacoesFuncoes.CorrigeContaGerenciaSase_2012()
    End Sub

    Private Sub Actualizacao_2013_03_05(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        CriaCampo("DataGuia", "G_GuiaCompRec", "DATETIME NULL")
    End Sub

    Private Sub Actualizacao_2013_03_07(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' The auxiliary balancete table is created before its movement table. 2013_06_05 later
        ' adds NumeroRegisto to the movement table.
        CriaTabela("M_BalanceteAuxiliar")
        CriaTabela("M_BalanceteAuxiliarMovimento")
    End Sub

    Private Sub Actualizacao_2013_03_12(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        CriaTabela("D_LOG")
    End Sub

    Private Sub Actualizacao_2013_04_01(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        CriaTabela("M_Recibo")
    End Sub

    Private Sub Actualizacao_2013_04_02(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        CriaTabela("M_BalanceteAta")
    End Sub

    Private Sub Actualizacao_2013_04_04(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ActualizacoesFuncoes.UpdateAlineaSubAlinea_ClassifEconomica("01", "01", "04", "A0", "A0")
    End Sub

    Private Sub Actualizacao_2013_04_05(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' D_Configuracao gets its ImprimeDataRelatorios column later, in 2013_10_10.
        CriaTabela("D_Configuracao")
    End Sub

    Private Sub Actualizacao_2013_04_18(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub


        ' Four entries share "01.03.05" and two share "01.03.01". Within each code, the entries
        ' differ only in their text and the last code argument.
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("01", "03", "05", "01.03.05", "Caixa Geral de Aposentações (Anos Ant.) - Pessoal Não Docente", "A0", "F9", "")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("01", "03", "05", "01.03.05", "Contribuições para a Segurança Social (Anos Ant.) - Pessoal Não Docente", "A0", "E9", "")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("01", "03", "05", "01.03.05", "Caixa Geral de Aposentações (Anos Ant.) - Pessoal Docente", "A0", "A9", "")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("01", "03", "05", "01.03.05", "Contribuições para a Segurança Social (Anos Ant.) - Pessoal Docente", "A0", "D9", "")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("01", "03", "01", "01.03.01", "Contribuições da Entidade Patronal P/ ADSE (Anos Ant.) - Pessoal Não Docente", "A0", "B9", "")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("01", "03", "01", "01.03.01", "Contribuições da Entidade Patronal P/ ADSE (Anos Ant.) - Pessoal Docente", "A0", "A9", "")
    End Sub

    Private Sub Actualizacao_2013_04_22(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' The table name starts with an underscore and is passed exactly as written.
        CriaTabela("_NomeBdContabilidade")
    End Sub

    Private Sub Actualizacao_2013_05_08(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' This uses CriaTabelaEmUtilizadoresMaisPermissoes rather than CriaTabela, in line with
        ' the UtilizadoresMaisPermissoes helpers used in 2012_001 and 2012_04_30.
        CriaTabelaEmUtilizadoresMaisPermissoes("PerfisManuais")
    End Sub

    Private Sub Actualizacao_2013_05_23(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' Four entries under "01.03.10" all use "P0". Their last codes are "B0", "B9", "A0" and
        ' "A9", one for each text.
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("01", "03", "10", "01.03.10", "Parentalidade - Pessoal Não Docente", "P0", "B0", "")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("01", "03", "10", "01.03.10", "Parentalidade (Anos Ant.) - Pessoal Não Docente", "P0", "B9", "")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("01", "03", "10", "01.03.10", "Parentalidade - Pessoal Docente", "P0", "A0", "")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("01", "03", "10", "01.03.10", "Parentalidade (Anos Ant.) - Pessoal Docente", "P0", "A9", "")
    End Sub

    Private Sub Actualizacao_2013_06_05(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' The "Inicial" columns sit alongside the existing value, quantity, price and IVA fields.
        ' Being nullable, they hold NULL on rows that already exist.
        CriaCampo("ValorTotalSemIvaInicial", "M_Encargo", "FLOAT NULL")
        CriaCampo("ValorTotalIvaInicial", "M_Encargo", "FLOAT NULL")
        CriaCampo("ValorTotalComIvaInicial", "M_Encargo", "FLOAT NULL")

        CriaCampo("QuantidadeRequisitadaInicial", "M_EncargoProduto", "FLOAT NULL")
        CriaCampo("PrecoSemIvaInicial", "M_EncargoProduto", "FLOAT NULL")
        CriaCampo("FK_IvaInicial", "M_EncargoProduto", "INT NULL")

        ' This targets the movement table created in 2013_03_07.
        CriaCampo("NumeroRegisto", "M_BalanceteAuxiliarMovimento", "INT NULL")
    End Sub

    Private Sub Actualizacao_2013_08_26(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' This is the six-argument form, which has a text argument before the two codes. It is
        ' followed by creating the matching Não Docente entry under "B0".
        ActualizacoesFuncoes.UpdateAlineaSubAlinea_ClassifEconomica("01", "02", "12", "Indeminizaçoes por cessaçao de funçoes - Pessoal Docente", "A0", "00")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("01", "02", "12", "01.02.12", "Indeminizaçoes por cessaçao de funçoes - Pessoal Não Docente", "B0", "00", "")
    End Sub

    Private Sub Actualizacao_2013_09_27(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        CriaCampo("Presidente", "M_BalanceteAta", "VARCHAR(255) NULL")
        CriaCampo("VicePresidente", "M_BalanceteAta", "VARCHAR(255) NULL")
        CriaCampo("Secretario", "M_BalanceteAta", "VARCHAR(255) NULL")

        ' ColocaMembrosdaAta is called only after Presidente, VicePresidente and Secretario have
        ' been added to M_BalanceteAta.
        ActualizacoesFuncoes.ColocaMembrosdaAta()
    End Sub

    Private Sub Actualizacao_2013_10_10(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        CriaCampo("ImprimeDataRelatorios", "D_Configuracao", "BIT NULL")
    End Sub

    Private Sub Actualizacao_2013_10_23(VersaoP As String)

        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' The same pattern repeats for each code: the existing entry is updated with a Pessoal
        ' Docente text under "A0", then a Pessoal Não Docente entry is created with the same code
        ' parts.
        ActualizacoesFuncoes.UpdateAlineaSubAlinea_ClassifEconomica("01", "01", "04", "Pessoal dos quadros - Reg de contrato individual trabalho - Pessoal Docente", "A0", "A0")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("01", "01", "04", "01.01.04", "Pessoal dos quadros - Reg de contrato individual trabalho - Pessoal Não Docente", "A0", "B0", "")

        ActualizacoesFuncoes.UpdateAlineaSubAlinea_ClassifEconomica("01", "01", "08", "Pessoal aguardando aposentaçao - Pessoal Docente", "A0", "A0")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("01", "01", "08", "01.01.08", "Pessoal aguardando aposentaçao - Pessoal Não Docente", "A0", "B0", "")

        ActualizacoesFuncoes.UpdateAlineaSubAlinea_ClassifEconomica("01", "01", "12", "Suplementos e prémios - Pessoal Docente", "A0", "A0")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("01", "01", "12", "01.01.12", "Suplementos e prémios - Pessoal Não Docente", "A0", "B0", "")

        ActualizacoesFuncoes.UpdateAlineaSubAlinea_ClassifEconomica("01", "03", "04", "Outras prestaçoes familiares - Pessoal Docente", "A0", "00")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("01", "03", "04", "01.03.04", "Outras prestaçoes familiares - Pessoal Não Docente", "B0", "00", "")

        ActualizacoesFuncoes.UpdateAlineaSubAlinea_ClassifEconomica("01", "03", "04", "Outras prestaçoes familiares - Pessoal Docente", "A0", "00")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("01", "03", "04", "01.03.04", "Outras prestaçoes familiares - Pessoal Não Docente", "B0", "00", "")
        ' The Anos Anteriores entries end in "09", with "A0" for the docente entry and "B0" for
        ' the não docente one.
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("01", "03", "04", "01.03.04", "Outras prestaçoes familiares Anos Anteriores - Pessoal Docente", "A0", "09", "")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("01", "03", "04", "01.03.04", "Outras prestaçoes familiares Anos Anteriores - Pessoal Não Docente", "B0", "09", "")

        ' This line only updates an existing entry. No docente counterpart is created for code
        ' "01.02.05".
        ActualizacoesFuncoes.UpdateAlineaSubAlinea_ClassifEconomica("01", "02", "05", "Abono para falhas - Pessoal Não Docente", "B0", "00")

        ActualizacoesFuncoes.UpdateAlineaSubAlinea_ClassifEconomica("04", "08", "02", "Outras - Pessoal Não Docente", "B0", "00")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("04", "08", "02", "04.08.02", "Outras - Pessoal Docente", "A0", "00", "")

        ' These last three entries are created without a matching update call before them.
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("01", "01", "15", "01.01.15", "Remuneraçoes por doença e maternidade/paternidade - Pessoal Não Docente", "A0", "B0", "")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("01", "03", "03", "01.03.03", "Subsídio familiar a crianças e jovens - Pessoal Não Docente", "B0", "00", "")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("01", "01", "03", "01.01.03", "Pessoal dos quadros-Regime de funçao pública - Pessoal Não Docente", "A0", "B0", "")
    End Sub

    Private Sub Actualizacao_2013_12_03(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' FK_Iva is a nullable INT and ValorTotalComIva a nullable FLOAT, on the same values table
        ' created in 2012_001.
        CriaCampo("FK_Iva", "M_RelacaoNecessidadesValores", "INT NULL")
        CriaCampo("ValorTotalComIva", "M_RelacaoNecessidadesValores", "FLOAT NULL")
    End Sub

    Private Sub Actualizacao_2013_12_05(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        CriaTabela("P_ProdutoExistencia")
    End Sub

    Private Sub Actualizacao_2013_12_10(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' Each D_ table is created before the P_ table that carries the same name part, so
        ' D_ContasPOC comes before P_ProdutoContasPOC and D_DestinatarioSaida before
        ' P_ProdutoSaida.
        CriaTabela("P_ProdutoExistenciaFinal")
        CriaTabela("D_ContasPOC")
        CriaTabela("P_ProdutoContasPOC")
        CriaTabela("D_DestinatarioSaida")
        CriaTabela("P_ProdutoSaida")
    End Sub

    Private Sub Actualizacao_2013_12_24(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        CriaCampo("CodigoFornecedor", "F_Fornecedor", "VARCHAR(50) NULL")
        ' The two columns go onto different tables, F_Fornecedor and M_Encargo, within one guarded
        ' step.
        CriaCampo("DataAutorizacaoPagam", "M_Encargo", "DATETIME NULL")
    End Sub

    Private Sub Actualizacao_2014_01_08(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' Order matters within this step: fonte "129" for 2014 is created before the call that
        ' passes "129" with rubric "06.05.01.01.12". The same label text is given to the first two
        ' calls.
        ActualizacoesFuncoes.UpdateRubricasReceitaEstado_2014("INOVAR ATUALIZACAO 2012.51")
        ActualizacoesFuncoes.CriaNovaFonteFinanciamento("129", 2014, "INOVAR ATUALIZACAO 2012.51", 0)
        ActualizacoesFuncoes.UpdateFFRubricaReceitaEstado("06.05.01.01.12", "129", 2014)
    End Sub

    Private Sub Actualizacao_2014_01_09(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        CriaTabela("M_LancamentoPOC")
        ' The rubric is created with code "242", the value 5, year 2014 and an empty final
        ' argument.
        ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado("242", 5, "08.02.09.01.12", "Subsídios - Segurança Social (Min. Edu.)", "Seg. Social", 2014, "")
    End Sub

    Private Sub Actualizacao_2014_01_10(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' This runs in the step after the one that creates fonte "129" for 2014.
        ActualizacoesFuncoes.PassaFF129Para123GuiasJaneiro2014()
    End Sub

    Private Sub Actualizacao_2014_01_11(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' Both new "Parque Escolar" entries take "00" for both trailing codes, unlike the "D0"
        ' entry created in 2012_10_23.
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("02", "02", "03", "02.02.03", "Parque Escolar", "00", "00", "")
        ActualizacoesFuncoes.CriaNovoRegistoTabelaClassificacaoEconomica("07", "01", "03", "07.01.03", "Parque Escolar", "00", "00", "")
    End Sub

    Private Sub Actualizacao_2014_01_16(VersaoP As String)
        If ActualizacoesFuncoes.CheckVersaoBDJaExiste(VersaoP) = True Then Exit Sub

        ' This is the last guarded step: a single ContaGerencia correction with no arguments.
        ActualizacoesFuncoes.CorrigeRubricasPessoalContaGerencia2013()
    End Sub


End Class
End Namespace
