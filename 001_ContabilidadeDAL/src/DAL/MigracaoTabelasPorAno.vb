' Builds year-suffixed copies of the POC entry table and its extra-data table, and moves one
' year's rows into them. CreateNewTables_PorAno and MigrateParaTabela_2019 both go through the two
' private creators. Each creator returns at once when its table already exists; otherwise it fills
' a column map, passes it to AtualizacaoHelper.CriaTabela with the key column name, adjusts the
' table and writes a log entry. The migration creates the 2019 tables, then runs two transactional
' SQL batches that copy rows and re-mark the originals, and logs either success or the exception
' text.
Imports System.Data.SqlClient
Imports MilaLia
Imports MilaLia.Core
Imports TribunalContasModels

Namespace DAL
Public Class MigracaoTabelasPorAno

    ''' <summary>
    ''' Creates both tables for Ano, for example M_LancamentoPOC_2021 and
    ''' M_LancamentoPOCDadosExtra_2021 when Ano is 2021. Calling it again for the same year does
    ''' nothing apart from the existence checks, because each creator returns early.
    ''' </summary>
    Public Sub CreateNewTables_PorAno(Ano As Integer, UtilizadorLOG As String)

        CreateNewTable_M_LancPOC(Ano, UtilizadorLOG)
        CreateNewTable_M_LancPOCExtra(Ano, UtilizadorLOG)

        Dim sSQL As String
    End Sub
    Private Sub CreateNewTable_M_LancPOC(Ano As Integer, UtilizadorLOG As String)

        'POC
        Dim tab As String = "M_LancamentoPOC_" & Ano
        ' The early return also skips the DROP COLUMN, index and log steps, so those run only
        ' once, right after the table is first created.
        If UtilService.VerificaExisteTabela(tab) Then
            Return
        End If

        ' Keys are column names and values are SQL type strings. Dictionary.Add throws on a
        ' duplicate key, so each column name may appear only once.
        Dim columns As New Dictionary(Of String, String)

        columns.Add("FK_Encargo", "INT")

        columns.Add("DataLancamento", "DATETIME")
        columns.Add("CodigoTipoLancamento", "varchar(50)")
        columns.Add("NumeroLancamento", "int")
        columns.Add("DescricaoLancamento", "varchar(255)")
        columns.Add("ContaPOC", "varchar(100)")
        columns.Add("ValorDebito", "float")
        columns.Add("ValorCredito", "float")
        columns.Add("FK_Escola", "int")
        columns.Add("AnoEconomico", "int")
        columns.Add("AnulacaoDePK_LancamentoPOC", "int")
        columns.Add("FK_FolhaCofre", "int")
        columns.Add("AlteracaoManual", "bit")
        columns.Add("FK_ReqFundosMaterial", "int")
        columns.Add("FK_ReqFundosPessoal", "int")
        columns.Add("FK_GuiaMaterial", "int")
        columns.Add("FK_GuiaPessoal", "int")
        columns.Add("FK_FolhaVencimentos", "int")
        columns.Add("FK_OrcamentoReceitaValor", "int")
        columns.Add("FK_OrcamentoDespesaValor", "int")
        columns.Add("FK_RelacaoNecessidade", "int")
        columns.Add("FK_POCEAmortizacoes", "int")
        columns.Add("FK_POCECargaHorVenc", "int")
        columns.Add("FK_RelacaoNecessidadeSASE", "int")
        columns.Add("FK_EncargoSASE", "int")
        columns.Add("FK_ReceitaNaoCobrada", "int")
        columns.Add("FK_FolhaCofreSASE", "int")
        columns.Add("FK_BalancoValorSASE", "int")
        columns.Add("Fk_SaldosIniciais", "int")
        columns.Add("Fk_BalancoExistencias", "int")
        columns.Add("Fk_AquisicaoBens", "int")
        columns.Add("Fk_AbateBens", "int")
        columns.Add("AnoEncerrAnalitica", "int")
        columns.Add("TipoEncerrAbertura", "varchar(50)")

        'Cria a Tabela
        AtualizacaoHelper.CriaTabela(tab, columns, "PK_LancamentoPOC")


        ' This must stay outside the Try block. If either DeletedOn or DeletedBy is not on the new
        ' table, the exception leaves the method before the indexes and the log entry.
        Dim sSQL As String = "ALTER TABLE " & tab & " DROP COLUMN DeletedOn;"
        sSQL &= "ALTER TABLE " & tab & " DROP COLUMN DeletedBy"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.EmptyParam)

        Try

            ' The sysindexes lookup matches on the name alone, with no table filter. The year
            ' suffix is what keeps an existing idx_MLancPOC_New_2019 from causing the 2020 index
            ' to be skipped.
            Dim sIdxName As String = "idx_MLancPOC_New_" & Ano
            sSQL = "IF NOT EXISTS (SELECT name FROM sysindexes "
            sSQL &= "WHERE name = '" & sIdxName & "') "
            ' The key columns come first, with FK_Escola and AnoEconomico leading. The remaining
            ' POC columns are carried in INCLUDE, so queries that filter on the keys can read
            ' every listed column from the index alone.
            sSQL &= "CREATE NONCLUSTERED INDEX [" & sIdxName & "] "
            sSQL &= "ON [dbo].[" & tab & "] ("
            sSQL &= "[FK_Escola],"
            sSQL &= "[AnoEconomico],"
            sSQL &= "[DataLancamento],"
            sSQL &= "[CodigoTipoLancamento],"
            sSQL &= "[FK_Encargo],"
            sSQL &= "[ValorCredito],"
            sSQL &= "[FK_EncargoSASE],"
            sSQL &= "[FK_RelacaoNecessidadeSASE],"
            sSQL &= "[FK_FolhaCofreSASE],"
            sSQL &= "[AnulacaoDePK_LancamentoPOC]"
            sSQL &= ") "
            sSQL &= "INCLUDE ("
            sSQL &= "[NumeroLancamento],"
            sSQL &= "[DescricaoLancamento],"
            sSQL &= "[ContaPOC],"
            sSQL &= "[ValorDebito],"
            sSQL &= "[FK_FolhaCofre],"
            sSQL &= "[AlteracaoManual],"
            sSQL &= "[FK_ReqFundosMaterial],"
            sSQL &= "[FK_ReqFundosPessoal],"
            sSQL &= "[FK_GuiaMaterial],"
            sSQL &= "[FK_GuiaPessoal],"
            sSQL &= "[FK_FolhaVencimentos],"
            sSQL &= "[FK_OrcamentoReceitaValor],"
            sSQL &= "[FK_OrcamentoDespesaValor],"
            sSQL &= "[FK_RelacaoNecessidade],"
            sSQL &= "[FK_POCEAmortizacoes],"
            sSQL &= "[FK_POCECargaHorVenc],"
            sSQL &= "[FK_ReceitaNaoCobrada],"
            sSQL &= "[FK_BalancoValorSASE],"
            sSQL &= "[Fk_SaldosIniciais],"
            sSQL &= "[Fk_BalancoExistencias],"
            sSQL &= "[Fk_AquisicaoBens],"
            sSQL &= "[Fk_AbateBens],"
            sSQL &= "[AnoEncerrAnalitica],"
            sSQL &= "[TipoEncerrAbertura]) "

            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.EmptyParam)


            ' The second index is keyed only on DataLancamento and has its own year-suffixed name,
            ' so the same name check applies to it independently.
            Dim sIdxName1 As String = "idx_MLancPOC_New2_" & Ano
            sSQL = "IF NOT EXISTS (SELECT name FROM sysindexes "
            sSQL &= "WHERE name = '" & sIdxName1 & "') "
            sSQL &= "CREATE NONCLUSTERED INDEX [" & sIdxName1 & "] "
            sSQL &= "ON [dbo].[" & tab & "] ([DataLancamento]) "
            ' CreatedOn is not in the column map, so this index depends on CriaTabela having added
            ' that audit column.
            sSQL &= "INCLUDE ([CodigoTipoLancamento],[NumeroLancamento],[DescricaoLancamento],[ContaPOC],[ValorDebito],[ValorCredito],[CreatedOn],[AnulacaoDePK_LancamentoPOC],[AlteracaoManual],[FK_OrcamentoReceitaValor],[FK_OrcamentoDespesaValor]) "

            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.EmptyParam)

        Catch ex As Exception
            ' Any failure while building either index is caught here. Execution then continues, so
            ' the table still counts as created and the log entry below is written.
            Dim Aqui As String = ""
        End Try

        Dim objUtilService As New UtilService
        ' The method name passed here is the public entry point, even when MigrateParaTabela_2019
        ' triggered the call.
        objUtilService.SaveRegistoLOG(Ano, "CreateNewTables_PorAno", "Criou nova tabela " & tab & "", Nothing, UtilizadorLOG)

    End Sub
    Private Sub CreateNewTable_M_LancPOCExtra(Ano As Integer, UtilizadorLOG As String)

        'POC
        Dim tab As String = "M_LancamentoPOCDadosExtra_" & Ano
        If UtilService.VerificaExisteTabela(tab) Then
            Return
        End If

        ' As in the POC table, each key must be unique. The migration later fills CreatedOn,
        ' CreatedBy, ModifiedOn, ModifiedBy, DeletedOn and DeletedBy as well, so the created table
        ' must carry those columns beyond the ones listed here.
        Dim columns As New Dictionary(Of String, String)

        columns.Add("Ano", "int")
        columns.Add("FK_Escola", "int")

        columns.Add("NumeroLancamentoPOC", "int")
        columns.Add("NumeroCabimento", "int")
        columns.Add("DataCabimento", "datetime")
        columns.Add("NumeroAutorizacao", "int")
        columns.Add("DataAutorizacao", "datetime")
        columns.Add("NumeroCompromisso", "int") 'Errado na modelação
        columns.Add("DataCompromisso", "datetime") 'Não existe na modelação

        columns.Add("NumAlteracaoOrcamental", "int")

        columns.Add("NExp", "varchar(50)")
        columns.Add("NCab", "varchar(50)")
        columns.Add("NComp", "varchar(50)")
        columns.Add("NProc", "varchar(50)")
        columns.Add("MntDoc", "float")
        columns.Add("NFat", "varchar(50)")
        columns.Add("DataFatura", "varchar(50)")
        columns.Add("NIFFornecedor", "varchar(50)")
        columns.Add("NacionalidadeFornecedor", "varchar(50)")
        columns.Add("ValorRDF", "float")

        'Cria a Tabela
        AtualizacaoHelper.CriaTabela(tab, columns, "PK_LancamentoPOCDadosExtra")

        ' A log entry is written only when the table did not exist before this call.
        Dim objUtilService As New UtilService
        objUtilService.SaveRegistoLOG(Ano, "CreateNewTables_PorAno", "Criou nova tabela " & tab & "", Nothing, UtilizadorLOG)

    End Sub

    'Esta função só devia ser chamada 1 vez para popular os dados por ano para 2019
    Public Sub MigrateParaTabela_2019(UtilizadorLOG As String)
        'Fazer um insert igual para as 2 tabelas
        Try

            ' Creating the tables first lets the migration run on a database where the 2019 tables
            ' are missing. The existence checks below then stop the migration if creation failed
            ' without throwing.
            CreateNewTable_M_LancPOC(2019, UtilizadorLOG)
            CreateNewTable_M_LancPOCExtra(2019, UtilizadorLOG)

            Dim sSQL As String = ""
            Dim cTab As String = "dbo.M_LancamentoPOC_2019"
            Dim cTabDadosExtra As String = "dbo.M_LancamentoPOCDadosExtra_2019"
            If UtilService.VerificaExisteTabela("M_LancamentoPOC_2019") = False Then
                Return
            End If
            If UtilService.VerificaExisteTabela("M_LancamentoPOCDadosExtra_2019") = False Then
                Return
            End If

            ' XACT_ABORT ON makes any runtime error roll back the whole batch. The copy and the
            ' re-marking of the source rows therefore either both happen or neither does.
            sSQL = "SET XACT_ABORT ON; BEGIN TRANSACTION; "
            ' IDENTITY_INSERT lets the original PK_LancamentoPOC values be copied as they are, and
            ' the UPDATE's IN subquery depends on those matching keys. SQL Server allows only one
            ' table per session to have it ON, which is why it is switched OFF before the next
            ' statement.
            sSQL &= "SET IDENTITY_INSERT " & cTab & " ON; "
            sSQL &= "INSERT INTO " & cTab & " (PK_LancamentoPOC, FK_Encargo, DataLancamento, CodigoTipoLancamento, NumeroLancamento, DescricaoLancamento, ContaPOC, ValorDebito, "
            sSQL &= "ValorCredito, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy, FK_Escola, AnoEconomico, AnulacaoDePK_LancamentoPOC, FK_FolhaCofre, AlteracaoManual, "
            sSQL &= "FK_ReqFundosMaterial, FK_ReqFundosPessoal, FK_GuiaMaterial, FK_GuiaPessoal, FK_FolhaVencimentos, FK_OrcamentoReceitaValor, FK_OrcamentoDespesaValor, "
            sSQL &= "FK_RelacaoNecessidade, FK_POCEAmortizacoes, FK_POCECargaHorVenc, FK_RelacaoNecessidadeSASE, FK_EncargoSASE, FK_ReceitaNaoCobrada, "
            sSQL &= "FK_FolhaCofreSASE, FK_BalancoValorSASE, Fk_SaldosIniciais, Fk_BalancoExistencias, Fk_AquisicaoBens, Fk_AbateBens, AnoEncerrAnalitica, "
            sSQL &= "TipoEncerrAbertura) "
            sSQL &= "SELECT PK_LancamentoPOC, FK_Encargo, DataLancamento, CodigoTipoLancamento, NumeroLancamento, DescricaoLancamento, ContaPOC, ValorDebito, "
            sSQL &= "ValorCredito, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy, FK_Escola, AnoEconomico, AnulacaoDePK_LancamentoPOC, FK_FolhaCofre, AlteracaoManual, "
            sSQL &= "FK_ReqFundosMaterial, FK_ReqFundosPessoal, FK_GuiaMaterial, FK_GuiaPessoal, FK_FolhaVencimentos, FK_OrcamentoReceitaValor, FK_OrcamentoDespesaValor, "
            sSQL &= "FK_RelacaoNecessidade, FK_POCEAmortizacoes, FK_POCECargaHorVenc, FK_RelacaoNecessidadeSASE, FK_EncargoSASE, FK_ReceitaNaoCobrada, "
            sSQL &= "FK_FolhaCofreSASE, FK_BalancoValorSASE, Fk_SaldosIniciais, Fk_BalancoExistencias, Fk_AquisicaoBens, Fk_AbateBens, AnoEncerrAnalitica, "
            sSQL &= "TipoEncerrAbertura "
            sSQL &= "FROM dbo.M_LancamentoPOC "
            ' Only rows with FK_Escola = 1 and AnoEconomico = 2019 are copied.
            sSQL &= "WHERE (dbo.M_LancamentoPOC.FK_Escola = 1) AND (dbo.M_LancamentoPOC.AnoEconomico = 2019); "
            sSQL &= "SET IDENTITY_INSERT " & cTab & " OFF; "

            ' Matching rows in the source table are moved out of the filter by negating their
            ' values, so FK_Escola becomes -1 and AnoEconomico becomes -2019. A rerun therefore
            ' finds nothing to copy and creates no duplicate keys. The IN subquery restricts the
            ' UPDATE to rows that actually reached the new table.
            sSQL &= "UPDATE dbo.M_LancamentoPOC SET FK_Escola = -1, AnoEconomico = -2019, ModifiedON = GETDATE(), ModifiedBY = @UtilizadorLOG WHERE (FK_Escola = 1) AND (AnoEconomico = 2019) AND PK_LancamentoPOC IN (SELECT PK_LancamentoPOC FROM " & cTab & "); "
            sSQL &= "COMMIT TRANSACTION;"

            ' The batch text goes to SQL.X together with the UtilizadorLOG parameter, which fills
            ' @UtilizadorLOG in the ModifiedBY assignment.
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, 900, New SqlParameter() {SQL.Parameter("UtilizadorLOG", UtilizadorLOG)})

            '!!!!! Inserções na Tabela M_LancamentoPOCDadosExtra_2019
            sSQL = "SET XACT_ABORT ON; BEGIN TRANSACTION; "
            ' This is a separate transaction. If it fails, the POC rows moved by the previous
            ' batch stay committed, and only the error log entry records that this step failed.
            sSQL &= "SET IDENTITY_INSERT " & cTabDadosExtra & " ON; "
            sSQL &= "INSERT INTO " & cTabDadosExtra & " (PK_LancamentoPOCDadosExtra, Ano, FK_Escola, NumeroLancamentoPOC, NumeroCabimento, DataCabimento, NumeroAutorizacao, DataAutorizacao, "
            sSQL &= "NumeroCompromisso, DataCompromisso, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy, DeletedOn, DeletedBy, NumAlteracaoOrcamental, NExp, NCab, NComp, "
            sSQL &= "NProc, MntDoc, NFat, DataFatura, NIFFornecedor, NacionalidadeFornecedor, ValorRDF) "
            sSQL &= "SELECT PK_LancamentoPOCDadosExtra, Ano, FK_Escola, NumeroLancamentoPOC, NumeroCabimento, DataCabimento, NumeroAutorizacao, DataAutorizacao, "
            sSQL &= "NumeroCompromisso, DataCompromisso, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy, DeletedOn, DeletedBy, NumAlteracaoOrcamental, NExp, NCab, NComp, "
            sSQL &= "NProc, MntDoc, NFat, DataFatura, NIFFornecedor, NacionalidadeFornecedor, ValorRDF "
            sSQL &= "FROM dbo.M_LancamentoPOCDadosExtra "
            ' The extra-data table filters on its Ano column instead of AnoEconomico. Its source
            ' rows are later re-marked to Ano = -2019 in the same way.
            sSQL &= "WHERE (dbo.M_LancamentoPOCDadosExtra.FK_Escola = 1) AND (dbo.M_LancamentoPOCDadosExtra.Ano = 2019); "
            sSQL &= "SET IDENTITY_INSERT " & cTabDadosExtra & " OFF; "

            sSQL &= "UPDATE dbo.M_LancamentoPOCDadosExtra SET FK_Escola = -1, Ano = -2019, ModifiedON = GETDATE(), ModifiedBY = @UtilizadorLOG WHERE (FK_Escola = 1) AND (Ano = 2019) AND PK_LancamentoPOCDadosExtra IN (SELECT PK_LancamentoPOCDadosExtra FROM " & cTabDadosExtra & "); "
            sSQL &= "COMMIT TRANSACTION;"

            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, 900, New SqlParameter() {SQL.Parameter("UtilizadorLOG", UtilizadorLOG)})

            Dim objUtilService As New UtilService
            ' The success entry is written only after both batches have returned without an
            ' exception.
            objUtilService.SaveRegistoLOG(2019, "MIGROU LANC. POC PARA TABELA POR ANO", "Migrou dados", Nothing, UtilizadorLOG)


        Catch ex As Exception

            Dim objUtilService As New UtilService
            ' The exception text is cut to its first 8000 characters; for example, a
            ' 12000-character stack trace is stored as its first 8000. The exception is not
            ' rethrown, so callers cannot tell from the call itself that the migration failed.
            objUtilService.SaveRegistoLOG(2019, "MIGROU LANC. POC PARA TABELA POR ANO - ERRO", Left(ex.ToString, 8000), Nothing, UtilizadorLOG)

        End Try

    End Sub

End Class
End Namespace
