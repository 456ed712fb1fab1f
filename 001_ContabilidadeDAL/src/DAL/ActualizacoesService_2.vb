Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports System.Data
Imports MilaLia.Core
Imports MilaLia.Core.Extensions

Namespace DAL
    Partial Public Class ActualizacoesService

#Region "Criar/Verificar Tabelas Contabilidade,Pessoal e Imagens"

        ''' <summary>
        ''' Creates one table by name when it is not already there, and for some tables writes
        ''' starting rows right after the CREATE. A table that already exists is left untouched: its
        ''' columns are never compared with the layout below. Changing a column list here therefore
        ''' affects only databases that do not yet have that table. A name with no Case label does
        ''' nothing. Any exception is logged and not rethrown, so a caller cannot tell from the call
        ''' whether the table now exists.
        ''' </summary>
        Public Sub CriaTabela(NomeTabela As String)

            ' The Try also covers both existence checks, so an error while checking is logged
            ' under the same 'Criar Tabela' label as an error while creating.
            Try

                ' These five names are exactly the tables whose Case below runs on the Imagens
                ' connection, so this list and those branches must change together. Contains on a
                ' string array uses ordinal, case-sensitive equality, so only an exact match is
                ' checked in the images database. Suppose a table were created on the Imagens
                ' connection without being listed here. It would then be checked only in the
                ' accounting database and never found there, so it would reach CREATE TABLE again
                ' on every run. SQL Server rejects creating a table that already exists, so every
                ' such run would log an error.
                If ({"CybeLio_DocRelNecessidades", "CybeLio_DocEncargos", "LogotiposRelatoriosContabilidade", "CybeLio_DocFornecedores", "ControloAcessosContabilidade"}).Contains(NomeTabela) Then
                    ' When the images check returns True the method stops. Otherwise the name
                    ' still goes through the accounting-database check below, so these tables are
                    ' created only when neither check returns True.
                    If VerificaExisteTabelaImagens(NomeTabela) = True Then
                        ' Exit Sub inside the Try leaves without running the Catch, so an image
                        ' table already present in the Imagens database ends the call with no log
                        ' entry at all.
                        Exit Sub
                    End If
                End If

                ' Every seeding call below follows its CREATE in the same branch, so starting rows
                ' are written only on the call that actually creates the table. If a seeding step
                ' throws after its CREATE succeeded, this check ends every later call for that
                ' name. The seeding is then not tried again by this routine.
                If VerificaExisteTabela(NomeTabela) = True Then
                    ' Like the earlier exit, this one writes nothing to the log. A run over a
                    ' database that already holds every table therefore passes through this method
                    ' silently. Only names that reach a CREATE, or a check that throws, can
                    ' produce log lines.
                    Exit Sub
                End If

                ' Reused after the CREATE in two branches for a SELECT, so each statement is built
                ' from scratch.
                Dim sql As String

                ' Select Case compares strings under the project's Option Compare setting, while
                ' the Contains check above is always ordinal. Names should therefore be passed
                ' with exactly the casing of these labels. Each label is also the text
                ' concatenated between the brackets, so only a name matching one of these fixed
                ' labels ever reaches a CREATE statement.
                Select Case NomeTabela

                    ' D_Versao has no seed call, so the new table starts with zero rows. Each row
                    ' pairs an FK_Escola with a Versao text of up to 50 characters. Nothing stops
                    ' two rows from sharing the same FK_Escola, so a reader that expects one
                    ' version per school must pick between them.
                    Case "D_Versao"

                        ' Every table in this method follows the same pattern. The primary key is
                        ' an INT IDENTITY column named PK_..., numbered from 1 in steps of 1 by
                        ' default, and every other column is nullable. FK_ columns are plain INT
                        ' with no FOREIGN KEY constraint, so the database enforces no link between
                        ' tables, and deleting a parent row leaves its child rows in place. The
                        ' [dbo]. prefix places the table in dbo whatever the connecting login's
                        ' default schema is.
                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_Versao INT IDENTITY PRIMARY KEY, "
                        ' Every fragment except the last ends with a comma, and the last closes
                        ' the column list with ')'. A dropped comma or parenthesis shows up only
                        ' at run time as a SQL error, which the Catch logs.
                        sql += "FK_Escola INT NULL, Versao VARCHAR(50) NULL, "
                        ' Audit columns here are VARCHAR(100), while most tables use 50 and a few
                        ' use 255. With SQL Server's default ANSI_WARNINGS setting, a value longer
                        ' than the column makes the whole INSERT or UPDATE fail rather than being
                        ' cut short.
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"
                        ' Each ExecuteSQL call runs as its own statement, and this method opens no
                        ' transaction. A CREATE that succeeded stays in place even if a later step
                        ' in the same branch throws.
                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Created empty, with no seed call. PK_Fornecedor values from this table are
                    ' what FK_Fornecedor holds in F_FornecedorApagado, P_ProdutoFornecedor,
                    ' M_Encargo and M_Recibo. The same column name also appears in
                    ' CybeLio_DocFornecedores, which is created on the Imagens connection.
                    Case "F_Fornecedor"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_Fornecedor INT IDENTITY PRIMARY KEY, "
                        ' FK_Escola matches the PK_Escola key of D_Escola by name only. A row with
                        ' FK_Escola NULL is accepted, because every FK_ column in this method is
                        ' nullable and none is declared NOT NULL.
                        sql += "FK_Escola INT NULL, "
                        ' Activo is a nullable BIT, so a row can hold 1, 0 or NULL, and a filter
                        ' on Activo = 1 skips rows left NULL. D_AnoEconomico and
                        ' D_DestinatarioSaida spell their flag Ativo, without the c, so the column
                        ' name differs from table to table.
                        sql += "Activo BIT NULL, "
                        sql += "TipoFornecedor VARCHAR(50) NULL, "
                        ' VARCHAR is non-Unicode. Characters outside the collation's code page are
                        ' not kept as entered.
                        sql += "Nome VARCHAR(255) NULL, "
                        ' NIF is stored as text here, so leading zeros are kept exactly as entered
                        ' and the column applies no digit or length check beyond the 50-character
                        ' limit.
                        sql += "NIF VARCHAR(50) NULL, "
                        sql += "Morada VARCHAR(255) NULL, "
                        sql += "FK_CodigoPostal INT NULL, "
                        sql += "NIB VARCHAR(50) NULL, "
                        sql += "Telefone VARCHAR(50) NULL, "
                        sql += "Telemovel VARCHAR(50) NULL, "
                        sql += "Fax VARCHAR(50) NULL, "
                        ' Email allows 100 characters here, while D_Escola and
                        ' M_ContaGerenciaResponsaveis allow only 50. With the default
                        ' ANSI_WARNINGS setting, copying an address of 51 to 100 characters from
                        ' here into either of those tables makes the write fail.
                        sql += "Email VARCHAR(100) NULL, "
                        ' DATETIME is accurate to about 3.33 milliseconds, so a time written with
                        ' finer precision is rounded when stored. A value carrying only a date is
                        ' kept with a time of midnight.
                        sql += "ValidadeSS DATETIME NULL, "
                        sql += "ValidadeFinancas DATETIME NULL, "
                        sql += "Observacoes VARCHAR(255) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"
                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Created empty, with no seed call. FK_Fornecedor carries a PK_Fornecedor
                    ' value next to a full copy of the F_Fornecedor columns. Because its own key
                    ' PK_FornecedorApagado is separate, the same FK_Fornecedor can appear in
                    ' several rows here.
                    Case "F_FornecedorApagado"

                        ' Same columns as F_Fornecedor, with FK_Fornecedor added after the key.
                        ' The two layouts are kept in step only by hand.
                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_FornecedorApagado INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Fornecedor INT NULL, "
                        sql += "FK_Escola INT NULL, "
                        sql += "Activo BIT NULL, "
                        sql += "TipoFornecedor VARCHAR(50) NULL, "
                        sql += "Nome VARCHAR(255) NULL, "
                        sql += "NIF VARCHAR(50) NULL, "
                        sql += "Morada VARCHAR(255) NULL, "
                        sql += "FK_CodigoPostal INT NULL, "
                        sql += "NIB VARCHAR(50) NULL, "
                        sql += "Telefone VARCHAR(50) NULL, "
                        sql += "Telemovel VARCHAR(50) NULL, "
                        sql += "Fax VARCHAR(50) NULL, "
                        sql += "Email VARCHAR(100) NULL, "
                        sql += "ValidadeSS DATETIME NULL, "
                        sql += "ValidadeFinancas DATETIME NULL, "
                        sql += "Observacoes VARCHAR(255) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"
                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Unlike most tables in this method, this one has no FK_Escola, no
                    ' AnoEconomico and no audit columns, so its rows are not separated by school
                    ' or by year. The rows written by its seeder are the source for the per-year
                    ' copies made in the D_ClassificacaoEcAnoEc branch.
                    Case "D_ClassificacaoEconomica"

                        ' The Bloco and EmUso values of every row in this table are read back by
                        ' the D_ClassificacaoEcAnoEc branch and passed once per economic year.
                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_ClassificacaoEconomica INT IDENTITY PRIMARY KEY, "
                        sql += "Classif1 VARCHAR(50) NULL, "
                        sql += "Classif2 VARCHAR(50) NULL, "
                        sql += "Classif3 VARCHAR(50) NULL, "
                        sql += "Classificacao VARCHAR(50) NULL, "
                        ' Descricao is 250 characters here, while E_OrcamentoValores.Descricao
                        ' allows 255, so a description copied from here into that table always
                        ' fits.
                        sql += "Descricao VARCHAR(250) NULL, "
                        sql += "Alinea VARCHAR(50) NULL, "
                        sql += "SubAlinea VARCHAR(50) NULL, "
                        sql += "IDGestContEscContabilidade INT NULL, "
                        sql += "Bloco VARCHAR(50) NULL, "
                        ' This fragment closes the column list with no CreatedOn or ModifiedOn
                        ' columns. That places this table with D_DRE, D_CAE, D_SAE, D_OrgaoGestao
                        ' and _NomeBdContabilidade among the tables that have no audit fields.
                        sql += "EmUso BIT NULL)"
                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                        ' Runs only after the CREATE above returns. The D_ClassificacaoEcAnoEc
                        ' branch depends on the rows written here, so this table must be created
                        ' first.
                        ActualizacoesFuncoes.ColocaRegistosTabelaClassifEconomicas()

                    ' Seeded through CriaRegistosTabelaAtividade right after the CREATE. Rows hold
                    ' AnoEconomico and NumAtividade, but no UNIQUE constraint prevents two rows
                    ' with the same pair. Its PK_Atividade is what FK_Atividade holds in
                    ' E_Orcamento, D_Folio and several detail tables below.
                    Case "D_Atividade"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_Atividade INT IDENTITY PRIMARY KEY, "
                        sql += "AnoEconomico INT NULL, "
                        sql += "NumAtividade INT NULL, "
                        sql += "Descricao VARCHAR(255) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"
                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                        ActualizacoesFuncoes.CriaRegistosTabelaAtividade()

                    ' Seeded by CriaRegistosTabelaFonteFinanciamento. PK_FonteFinanciamento values
                    ' appear as FK_FonteFinanciamento in E_Orcamento, D_Folio, D_ReceitasEstado,
                    ' the three G_Guia tables, M_BalanceteDiscriminacao,
                    ' M_RequisicaoFundosRubricas and E_OrcamentoReceita.
                    Case "D_FonteFinanciamento"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_FonteFinanciamento INT IDENTITY PRIMARY KEY, "
                        sql += "AnoEconomico INT NULL, "
                        sql += "NumFonteFinanciamento INT NULL, "
                        ' Descricao is only 50 characters here, against 255 in D_Atividade and
                        ' most other lookup tables. With the default ANSI_WARNINGS setting, a
                        ' longer description makes its INSERT fail, including one written by the
                        ' seeder.
                        sql += "Descricao VARCHAR(50) NULL, "
                        sql += "FFConjunta BIT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                        ActualizacoesFuncoes.CriaRegistosTabelaFonteFinanciamento()

                    ' Not seeded. Each row combines FK_Escola, AnoEconomico, FK_Atividade and
                    ' FK_FonteFinanciamento. Its PK_Orcamento is what E_OrcamentoValores stores in
                    ' FK_Orcamento. Nothing here makes the combination unique, so two rows for the
                    ' same school, year, activity and source are accepted.
                    Case "E_Orcamento"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_Orcamento INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Escola INT NULL, "
                        sql += "AnoEconomico INT NULL, "
                        sql += "FK_Atividade INT NULL, "
                        sql += "FK_FonteFinanciamento INT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Holds FK_ClassificacaoEconomica and also copies the classification code,
                    ' Bloco and Descricao as text. Nothing in this schema updates these copies
                    ' when the D_ClassificacaoEconomica row changes.
                    Case "E_OrcamentoValores"

                        ' The key is PK_OrcamentoValor, singular, while the table name is plural.
                        ' Several tables follow this pattern, such as PK_RubricaOrcamental and
                        ' PK_FolioDuodecimo, so queries must use the names exactly as declared.
                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_OrcamentoValor INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Orcamento INT NULL, "
                        sql += "FK_ClassificacaoEconomica INT NULL, "
                        ' Bloco has the same 50-character width as D_ClassificacaoEconomica.Bloco,
                        ' so a value copied from there always fits.
                        sql += "Bloco VARCHAR(50) NULL, "
                        ' The classification code is held here as text with the same 50-character
                        ' width as the Classificacao column of D_ClassificacaoEconomica.
                        sql += "ClassificacaoEconomica VARCHAR(50) NULL, "
                        sql += "Descricao VARCHAR(255) NULL, "
                        ' FLOAT is SQL Server's 8-byte binary floating point, so decimal amounts
                        ' are stored approximately. For example, 0.1 + 0.2 sums to
                        ' 0.30000000000000004. Totals should be rounded before being compared or
                        ' printed. This applies to every FLOAT amount column in this method.
                        sql += "Valor FLOAT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Created empty, with no seed call, on the accounting connection like its
                    ' source table. Its own key PK_OrcamentoValorApagado is separate from
                    ' FK_OrcamentoValor, so the same source key can appear in several rows.
                    Case "E_OrcamentoValoresApagado"

                        ' Repeats the columns of E_OrcamentoValores and adds Tipo,
                        ' FK_OrcamentoValor and EnderecoIP. Its audit columns are VARCHAR(255)
                        ' against 50 in the source table, so copied audit values always fit.
                        ' Columns later added to E_OrcamentoValores are not mirrored here, since
                        ' this routine never alters an existing table.
                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_OrcamentoValorApagado INT IDENTITY PRIMARY KEY,"
                        ' The key fragment before this one ends in a comma with no trailing space.
                        ' The statement still parses, because this fragment begins directly with
                        ' the next column name.
                        sql += "Tipo VARCHAR(50) NULL, "
                        sql += "FK_OrcamentoValor INT NULL, "
                        sql += "FK_Orcamento INT NULL, "
                        sql += "FK_ClassificacaoEconomica INT NULL, "
                        sql += "Bloco VARCHAR(50) NULL, "
                        sql += "ClassificacaoEconomica VARCHAR(50) NULL, "
                        sql += "Descricao VARCHAR(255) NULL, "
                        sql += "Valor FLOAT NULL, "
                        ' EnderecoIP is 50 characters here, in M_FolhaCofreApagada and in
                        ' D_ExportacaoMISILOG, but 255 in ControloAcessosContabilidade. With the
                        ' default ANSI_WARNINGS setting, a value over 50 characters copied from
                        ' that table into any of these three fails.
                        sql += "EnderecoIP VARCHAR(50) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(255) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(255) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Seeded by CriaRegistosTabelaAnoEconomico. Rows pair FK_Escola with Ano, and
                    ' nothing stops the same pair from being stored twice. Each such duplicate
                    ' adds another round of calls in the D_MesesAnoEconomico and
                    ' D_ClassificacaoEcAnoEc branches when those tables are created.
                    Case "D_AnoEconomico"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_AnoEconomico INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Escola INT NULL, "
                        sql += "Ano INT NULL, "
                        sql += "Ativo BIT NULL, "
                        ' Eight FLOAT balance columns sit side by side, and no constraint relates
                        ' them. For example, SaldoInicialEmDeposito 100 and
                        ' SaldoInicialEmNumerario 20 give a SaldoInicial of 120 only if the writer
                        ' stores 120.
                        sql += "SaldoInicial FLOAT NULL, "
                        sql += "SaldoInicialEmDeposito FLOAT NULL, "
                        sql += "SaldoInicialEmNumerario FLOAT NULL, "
                        ' Columns 3 to 7 are numbered only by their names. Adding another such
                        ' column means a new fragment here, and databases that already have this
                        ' table need a separate change, because this routine never alters an
                        ' existing table.
                        sql += "Coluna3SaldoInicial FLOAT NULL, "
                        sql += "Coluna4SaldoInicial FLOAT NULL, "
                        sql += "Coluna5SaldoInicial FLOAT NULL, "
                        sql += "Coluna6SaldoInicial FLOAT NULL, "
                        sql += "Coluna7SaldoInicial FLOAT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                        ' D_MesesAnoEconomico and D_ClassificacaoEcAnoEc both loop over the rows
                        ' of D_AnoEconomico. The rows written here decide how many month rows and
                        ' per-year classification rows those branches produce when they are
                        ' created later.
                        ActualizacoesFuncoes.CriaRegistosTabelaAnoEconomico()

                    ' Seeded by CriaRegistosTabelaColunaCaixa. D_Folio stores PK_ColunaCaixa in
                    ' FK_ColunaCaixa, whereas M_FolhaCofre and M_FolhaCofreApagada keep a
                    ' ColunaCaixa text of up to 50 characters instead of a key, so the two kinds
                    ' of reference need different joins.
                    Case "D_ColunaCaixa"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_ColunaCaixa INT IDENTITY PRIMARY KEY, "
                        sql += "AnoEconomico INT NULL, "
                        sql += "NumColunaCaixa INT NULL, "
                        sql += "Descricao VARCHAR(50) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                        ActualizacoesFuncoes.CriaRegistosTabelaColunaCaixa()

                    ' Not seeded. PK_Folio is stored as FK_Folio by D_FolioDuodecimos,
                    ' D_FolioDuodecimosDiscriminacao, M_RelacaoNecessidadesValores and M_Encargo.
                    Case "D_Folio"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_Folio INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Escola INT NULL, "
                        sql += "AnoEconomico INT NULL, "
                        sql += "TipoFolio INT NULL, "
                        sql += "Descricao VARCHAR(255) NULL, "
                        ' ClassificacaoEconomica, Alinea and SubAlinea are text columns with the
                        ' same 50-character widths as in D_ClassificacaoEconomica. This table
                        ' holds no FK_ClassificacaoEconomica key, so matching a folio to a
                        ' classification row goes through these text values.
                        sql += "ClassificacaoEconomica VARCHAR(50) NULL, "
                        sql += "Alinea VARCHAR(50) NULL, "
                        sql += "SubAlinea VARCHAR(50) NULL, "
                        sql += "FK_Atividade INT NULL, "
                        sql += "FK_FonteFinanciamento INT NULL, "
                        sql += "FK_ColunaCaixa INT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded. Each row holds one FK_Folio, a Tipo INT, a FLOAT Valor and a
                    ' Data. Nothing limits how many rows share one FK_Folio, and Tipo accepts any
                    ' integer.
                    Case "D_FolioDuodecimos"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_FolioDuodecimo INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Folio INT NULL, "
                        sql += "Tipo INT NULL, "
                        sql += "Descricao VARCHAR(255) NULL, "
                        sql += "Valor FLOAT NULL, "
                        sql += "Data DATETIME NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded. NumMes is an INT and NomeMes a text, stored side by side. No
                    ' constraint keeps them consistent, so a row with NumMes 3 can hold any
                    ' NomeMes at all.
                    Case "D_FolioDuodecimosDiscriminacao"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_FolioDuodecimoDiscriminacao INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Folio INT NULL, "
                        sql += "NumMes INT NULL, "
                        sql += "NomeMes VARCHAR(50) NULL, "
                        sql += "Valor FLOAT NULL, "
                        sql += "Data DATETIME NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded. PK_Produto is stored as FK_Produto by every P_Produto link table
                    ' below, by M_RelacaoNecessidadesValores, by M_EncargoProduto and by
                    ' P_ProdutoSaida.
                    Case "P_Produto"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_Produto INT IDENTITY PRIMARY KEY, "
                        ' Null written in mixed case is accepted here and in R_Diferenca, because
                        ' T-SQL keywords are not case-sensitive.
                        sql += "Nome VARCHAR(255) Null, "
                        sql += "FK_IVA INT NULL, "
                        sql += "FK_Escola INT NULL, "
                        ' Three prices are stored independently. For example, a PrecoVendaSemIva
                        ' of 100 with a 23 percent rate gives a PrecoVendaComIva of 123 only if
                        ' the writer computes and stores 123. The database derives neither price
                        ' from the other or from FK_IVA.
                        sql += "PrecoCompraSemIva FLOAT NULL, "
                        sql += "PrecoVendaComIva FLOAT NULL, "
                        sql += "PrecoVendaSemIva FLOAT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Link rows between P_Produto and F_Fornecedor, each with its own
                    ' PrecoVendaSemIva. There is no UNIQUE constraint, so the same product and
                    ' supplier pair can be stored more than once, each time with a different
                    ' price.
                    Case "P_ProdutoFornecedor"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_ProdutoFornecedor INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Produto INT NULL, "
                        sql += "FK_Fornecedor INT NULL, "
                        sql += "PrecoVendaSemIva FLOAT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"
                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Link rows between P_Produto and D_Familia. As with the other link tables, no
                    ' constraint keeps a product from being linked to the same FK_Familia twice.
                    Case "P_ProdutoFamilia"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_ProdutoFamilia INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Produto INT NULL, "
                        sql += "FK_Familia INT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded, so the table starts with zero rows. Rows are kept per FK_Escola,
                    ' and P_ProdutoFamilia stores PK_Familia as FK_Familia.
                    Case "D_Familia"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_Familia INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Escola INT NULL, "
                        sql += "Descricao VARCHAR(255) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Seeded by CriaRegistosTabelaIva. The table has no FK_Escola, so its rows are
                    ' not separated by school. P_Produto stores its key as FK_IVA and
                    ' M_EncargoProduto as FK_Iva. The two spellings differ only in letter case.
                    Case "D_IVA"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_IVA INT IDENTITY PRIMARY KEY, "
                        sql += "IVA FLOAT NULL, "
                        sql += "DescricaoIVA VARCHAR(255) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                        ActualizacoesFuncoes.CriaRegistosTabelaIva()

                    ' Not seeded. Rows carry FK_Escola and AnoEconomico, so each year has its own
                    ' rows. M_EncargoCentroCustos stores PK_CentroCustos as FK_CentroCustos, while
                    ' D_POCEAmortizacoesValores keeps a CentroCustos text instead.
                    Case "D_CentroCustos"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_CentroCustos INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Escola INT NULL, "
                        sql += "Sigla VARCHAR(50) NULL, "
                        sql += "NomeCentroCustos VARCHAR(255) NULL, "
                        sql += "AnoEconomico INT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded. M_RelacaoNecessidades stores PK_Requisitante as FK_Requisitante.
                    ' FK_Utilizador matches no key name of any table created in this method.
                    Case "D_Requisitante"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_Requisitante INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Escola INT NULL, "
                        sql += "TipoRequisitante VARCHAR(100) NULL, "
                        sql += "NomeRequisitante VARCHAR(255) NULL, "
                        sql += "RequisitanteAtivo BIT NULL, "
                        sql += "FK_Utilizador INT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded. NumeroRelacao and CodigoRelacao are stored separately, and no
                    ' constraint makes either one unique, so numbering within a school and year is
                    ' left to the writer. Its key is stored as FK_RelacaoNecessidades by
                    ' M_RelacaoNecessidadesValores and CybeLio_DocRelNecessidades.
                    Case "M_RelacaoNecessidades"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_RelacaoNecessidades INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Escola INT NULL, "
                        sql += "AnoEconomico INT NULL, "
                        sql += "NumeroRelacao INT NULL, "
                        sql += "CodigoRelacao VARCHAR(100) NULL, "
                        sql += "FK_Requisitante INT NULL, "
                        sql += "DataRelacao DATETIME NULL, "
                        ' Observacoes takes 500 characters, while each of the three later
                        ' Observacoes columns in this table takes 255. A note moved from here into
                        ' one of those later columns can therefore fail on length.
                        sql += "Observacoes VARCHAR(500) NULL, "
                        sql += "DataEconomato DATETIME NULL, "
                        sql += "ObservacoesEconomato VARCHAR(255) NULL, "
                        sql += "DataCabimento DATETIME NULL, "
                        sql += "ObservacoesCabimento VARCHAR(255) NULL, "
                        sql += "DataAutorizacao DATETIME NULL, "
                        sql += "ObservacoesAutorizacao VARCHAR(255) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Child rows of M_RelacaoNecessidades through FK_RelacaoNecessidades. Its key,
                    ' PK_RelacaoNecessidadesValor, is what M_EncargoProduto and
                    ' M_EncargoProdutoRelNecessidadesValor store as FK_RelacaoNecessidadesValor.
                    Case "M_RelacaoNecessidadesValores"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_RelacaoNecessidadesValor INT IDENTITY PRIMARY KEY, "
                        sql += "FK_RelacaoNecessidades INT NULL, "
                        sql += "FK_Produto INT NULL, "
                        ' Quantity and unit value are stored, but no line-total column exists. A
                        ' total such as 4 times 2.50 = 10.00 must be computed by the reader, with
                        ' the FLOAT rounding of both factors in mind.
                        sql += "Quantidade FLOAT NULL, "
                        sql += "ValorUnitario FLOAT NULL, "
                        sql += "StockExistente FLOAT NULL, "
                        sql += "FK_ClassificacaoEconomica INT NULL, "
                        sql += "FK_Folio INT NULL, "
                        ' Cabimentacao and Autorizacao are two nullable BITs. Each can be 1, 0 or
                        ' NULL on its own, independent of the other and of the matching dates in
                        ' M_RelacaoNecessidades.
                        sql += "Cabimentacao BIT NULL, "
                        sql += "Autorizacao BIT NULL, "
                        sql += "FK_RequisicaoProduto INT NULL, "
                        sql += "FK_RegistoDiarioFaturas INT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' The FK_ columns of the five tables created on the Imagens connection refer
                    ' by name to tables in the accounting database. SQL Server cannot declare a
                    ' FOREIGN KEY across two databases, so keeping these values consistent is left
                    ' entirely to the application.
                    Case "CybeLio_DocRelNecessidades"

                        ' Not seeded. Several documents can share one FK_RelacaoNecessidades,
                        ' since nothing makes that column unique.
                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_DocRelacaoNecessidades INT IDENTITY PRIMARY KEY, "
                        sql += "FK_RelacaoNecessidades INT NULL, "
                        ' An IMAGE column holds up to 2,147,483,647 bytes, so one stored document
                        ' is limited to just under 2 GB.
                        sql += "Documento IMAGE NULL, "
                        sql += "NomeFicheiro VARCHAR(255) NULL, "
                        sql += "Descricao VARCHAR(255) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ' Runs on the Imagens connection, so this name must stay in the list
                        ' checked at the top. The same holds for the other four image tables.
                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Imagens, sql)

                    ' Not seeded. PK_Encargo is stored as FK_Encargo by M_EncargoProduto,
                    ' M_EncargoCentroCustos, M_EncargoIRSTipoB, M_LancamentoPOC and
                    ' M_EncargoSubEncargo. CybeLio_DocEncargos, on the Imagens connection, holds
                    ' the same column.
                    Case "M_Encargo"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_Encargo INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Escola INT NULL, "
                        sql += "AnoEconomico INT NULL, "
                        ' The requisition and the RDF each have an INT number and a text code of
                        ' up to 100 characters. The schema does not keep a number and its code in
                        ' step.
                        sql += "NumeroRequisicao INT NULL, "
                        sql += "CodigoRequisicao VARCHAR(100) NULL, "
                        sql += "NumeroRDF INT NULL, "
                        sql += "CodigoRDF VARCHAR(100) NULL, "
                        sql += "DataRequisicao DATETIME NULL, "
                        sql += "DataRDF DATETIME NULL, "
                        sql += "FK_Fornecedor INT NULL, "
                        sql += "FK_Folio INT NULL, "
                        sql += "FK_ClassificacaoEconomica INT NULL, "
                        ' FK_FolhaCofre matches the PK_FolhaCofre key of M_FolhaCofre by name
                        ' only.
                        sql += "FK_FolhaCofre INT NULL, "
                        ' NumeroFatura is text, so values with letters or leading zeros are kept
                        ' as entered. NumeroDocumento in M_FolhaCofre is an INT and cannot hold
                        ' them.
                        sql += "NumeroFatura VARCHAR(100) NULL, "
                        sql += "DataFatura DATETIME NULL, "
                        sql += "DataPagamento DATETIME NULL, "
                        ' No table created here has a PK_TipoPagamento key. D_FormaPagamento's key
                        ' is named PK_FormaPagamento, so the column name alone does not tie
                        ' FK_TipoPagamento to any table.
                        sql += "FK_TipoPagamento INT NULL, "
                        ' The three totals sit side by side with no constraint tying them
                        ' together. For example, 100.00 without IVA plus 23.00 IVA equals 123.00
                        ' only if the writer keeps them consistent.
                        sql += "ValorTotalSemIva FLOAT NULL, "
                        sql += "ValorTotalIva FLOAT NULL, "
                        sql += "ValorTotalComIva FLOAT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded. Each row holds a single FK_RelacaoNecessidadesValor. The link
                    ' table M_EncargoProdutoRelNecessidadesValor can pair one M_EncargoProduto row
                    ' with several need lines, and its branch makes a fill call right after its
                    ' CREATE.
                    Case "M_EncargoProduto"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_EncargoProduto INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Encargo INT NULL, "
                        sql += "FK_Produto INT NULL, "
                        sql += "FK_RelacaoNecessidadesValor INT NULL, "
                        ' Only the price without IVA and FK_Iva are stored. For example, 2 units
                        ' at 10.00 with a 23 percent rate come to 24.60 only when a reader
                        ' computes 2 × 10.00 × 1.23.
                        sql += "QuantidadeRequisitada FLOAT NULL, "
                        sql += "PrecoSemIva FLOAT NULL, "
                        sql += "FK_Iva INT NULL, "
                        sql += "NotaCredito BIT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Rows pair an FK_Encargo with an FK_CentroCustos and store a Percentagem and
                    ' a ValorAtribuido for the pair. No constraint makes the Percentagem values of
                    ' one FK_Encargo add up to 100, so 60 and 30 are accepted together.
                    Case "M_EncargoCentroCustos"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_EncargoCentroCusto INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Encargo INT NULL, "
                        sql += "FK_CentroCustos INT NULL, "
                        ' Percentagem and ValorAtribuido are both stored, and the database does
                        ' not derive either from the other.
                        sql += "Percentagem FLOAT NULL, "
                        sql += "ValorAtribuido FLOAT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Same layout as the other CybeLio_Doc tables on the Imagens connection,
                    ' linked through FK_Encargo. Not seeded.
                    Case "CybeLio_DocEncargos"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_DocEncargos INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Encargo INT NULL, "
                        sql += "Documento IMAGE NULL, "
                        sql += "NomeFicheiro VARCHAR(255) NULL, "
                        sql += "Descricao VARCHAR(255) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Imagens, sql)

                    ' Seeded by CriaRegistosTabelaFormaPagamento. The table has no FK_Escola or
                    ' year column, so its rows are not split by school. M_Recibo stores a
                    ' FormaPagamento text instead of this table's key.
                    Case "D_FormaPagamento"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_FormaPagamento INT IDENTITY PRIMARY KEY, "
                        sql += "Tipo INT NULL, "
                        sql += "Sigla VARCHAR(50) NULL, "
                        sql += "Descricao VARCHAR(255) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                        ActualizacoesFuncoes.CriaRegistosTabelaFormaPagamento()

                    ' Seeded by CriaRegistosTabelaRubricasOrcamentais. Each row carries FK_Escola,
                    ' AnoEconomico, a Coluna number, a FLOAT Valor and an FK_ReceitaEstado that
                    ' matches PK_ReceitaEstado of D_ReceitasEstado by name.
                    Case "D_RubricasOrcamentais"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_RubricaOrcamental INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Escola INT NULL, "
                        sql += "AnoEconomico INT NULL, "
                        sql += "Coluna INT NULL, "
                        sql += "Descricao VARCHAR(255) NULL, "
                        sql += "Valor FLOAT NULL, "
                        sql += "FK_ReceitaEstado INT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                        ActualizacoesFuncoes.CriaRegistosTabelaRubricasOrcamentais()

                    ' Seeded by CriaRegistosTabelaReceitasEstado. PK_ReceitaEstado is stored as
                    ' FK_ReceitaEstado by D_RubricasOrcamentais, G_GuiaCompRecDescriminada and
                    ' E_OrcamentoReceitaValores.
                    Case "D_ReceitasEstado"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_ReceitaEstado INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Escola INT NULL, "
                        sql += "AnoEconomico INT NULL, "
                        sql += "FK_FonteFinanciamento INT NULL, "
                        ' Rubrica is 50 characters here and in E_OrcamentoReceitaValores, so a
                        ' copied code fits there. M_BalanceteDiscriminacao allows 100 characters
                        ' for its own Rubrica.
                        sql += "Rubrica VARCHAR(50) NULL, "
                        sql += "Designacao VARCHAR(255) NULL, "
                        sql += "Abreviatura VARCHAR(50) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                        ActualizacoesFuncoes.CriaRegistosTabelaReceitasEstado()

                    ' Not seeded. Same columns as G_GuiaRepSaldos, but the two are separate
                    ' tables. M_RequisicaoFundosGuias keeps a separate FK column for each of them.
                    Case "G_GuiaCompRec"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_GuiaCompRec INT IDENTITY PRIMARY KEY, "
                        ' NGuia is a plain INT, and no constraint makes it unique per FK_Escola
                        ' and AnoEconomico.
                        sql += "NGuia INT NULL, "
                        sql += "FK_FonteFinanciamento INT NULL, "
                        sql += "Valor FLOAT NULL, "
                        ' Pagamento is a DATETIME here and in G_GuiaRepSaldos, while
                        ' M_BalanceteAuxiliarMovimento has a FLOAT column of the same name. The
                        ' same name therefore carries different types in different tables.
                        sql += "Pagamento DATETIME NULL, "
                        sql += "NReqFundos INT NULL, "
                        sql += "FK_Escola INT NULL, "
                        sql += "AnoEconomico INT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Detail rows of G_GuiaCompRec through FK_GuiaCompRec, each naming an
                    ' FK_ReceitaEstado. Its key is shortened to PK_GuiaCompRecDesc. Valor and
                    ' Saldo are both stored, and nothing derives Saldo from Valor.
                    Case "G_GuiaCompRecDescriminada"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_GuiaCompRecDesc INT IDENTITY PRIMARY KEY, "
                        sql += "FK_GuiaCompRec INT NULL, "
                        sql += "FK_ReceitaEstado INT NULL, "
                        sql += "Valor FLOAT NULL, "
                        sql += "Saldo FLOAT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded. PK_GuiaRepSaldos is stored as FK_GuiaRepSaldos by
                    ' G_GuiaRepSaldosDiscriminada and M_RequisicaoFundosGuias.
                    Case "G_GuiaRepSaldos"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_GuiaRepSaldos INT IDENTITY PRIMARY KEY, "
                        sql += "NGuia INT NULL, "
                        sql += "FK_FonteFinanciamento INT NULL, "
                        sql += "Valor FLOAT NULL, "
                        sql += "Pagamento DATETIME NULL, "
                        sql += "NReqFundos INT NULL, "
                        sql += "FK_Escola INT NULL, "
                        sql += "AnoEconomico INT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Detail rows keep both FK_Rubrica and a Rubrica text. No table here has a
                    ' PK_Rubrica key, so FK_Rubrica is not tied by name to any of them.
                    ' FundosRecebidos 500 and ValorPagamento 200 give a Saldo of 300 only if the
                    ' writer stores 300.
                    Case "G_GuiaRepSaldosDiscriminada"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_GuiaRepSaldosDesc INT IDENTITY PRIMARY KEY, "
                        sql += "FK_GuiaRepSaldos INT NULL, "
                        sql += "FK_Rubrica INT NULL, "
                        sql += "Rubrica VARCHAR(50) NULL, "
                        sql += "RubricaMaterial BIT NULL, "
                        sql += "FK_FonteFinanciamento INT NULL, "
                        sql += "FK_Atividade INT NULL, "
                        sql += "FundosRecebidos FLOAT NULL, "
                        sql += "ValorPagamento FLOAT NULL, "
                        sql += "Saldo FLOAT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Child rows of R_RecMes through FK_RecMes, each with a Descricao and a FLOAT
                    ' Valor. Not seeded.
                    Case "R_Deposito"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_Deposito INT IDENTITY PRIMARY KEY, "
                        sql += "Descricao VARCHAR(255) NULL, "
                        sql += "Valor FLOAT NULL, "
                        sql += "FK_RecMes INT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Also a child of R_RecMes. Diferenca holds text of up to 255 characters and
                    ' Tipo a free text of up to 50. DataAnulacaoDiferenca stays NULL until
                    ' written, since no column here has a default.
                    Case "R_Diferenca"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_Diferenca INT IDENTITY PRIMARY KEY, "
                        sql += "Diferenca VARCHAR(255) NULL, "
                        sql += "Tipo VARCHAR(50) NULL, "
                        sql += "Valor FLOAT NULL, "
                        sql += "DataDiferenca DATETIME NULL, "
                        sql += "DataAnulacaoDiferenca DATETIME Null, "
                        sql += "FK_RecMes INT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded. Rows combine Mes, AnoEconomico and FK_Escola, and nothing
                    ' prevents two rows for the same month, year and school. Its key is stored as
                    ' FK_RecMes by R_Deposito and R_Diferenca.
                    Case "R_RecMes"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_RecMes INT IDENTITY PRIMARY KEY, "
                        ' No CHECK constraint limits Mes to 1–12. The same is true in M_Balancete,
                        ' M_RequisicaoFundos and D_MesesAnoEconomico.
                        sql += "Mes INT NULL, "
                        sql += "AnoEconomico INT NULL, "
                        sql += "FK_Escola INT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded. Rows combine Mes, AnoEconomico and FK_Escola with no uniqueness
                    ' rule. M_BalanceteDiscriminacao and M_BalanceteAta store its key as
                    ' FK_Balancete.
                    Case "M_Balancete"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_Balancete INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Escola INT NULL, "
                        sql += "AnoEconomico INT NULL, "
                        sql += "Mes INT NULL, "
                        sql += "DataReuniao DATETIME NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Detail rows of M_Balancete. The eight FLOAT amounts are stored side by side,
                    ' and the database computes none of them. Any relation between Saldo, the
                    ' monthly columns and SaldoTransitar exists only in the code that writes them.
                    Case "M_BalanceteDiscriminacao"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_BalanceteDiscriminacao INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Balancete INT NULL, "
                        sql += "FK_Atividade INT NULL, "
                        sql += "FK_FonteFinanciamento INT NULL, "
                        sql += "FK_Rubrica INT NULL, "
                        sql += "TipoRubrica INT NULL, "
                        sql += "Rubrica VARCHAR(100) NULL, "
                        sql += "SaldoAnoAnterior FLOAT NULL, "
                        sql += "RequisitadoMesAnterior FLOAT NULL, "
                        sql += "DispendidoMesAnterior FLOAT NULL, "
                        sql += "Saldo FLOAT NULL, "
                        sql += "RequisitadoMes FLOAT NULL, "
                        sql += "TotalMes FLOAT NULL, "
                        sql += "DispendidoMes FLOAT NULL, "
                        sql += "SaldoTransitar FLOAT NULL, "
                        sql += "RegistoManual BIT NULL, "
                        sql += "CorrigiuManualmente BIT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Seeded by CriaRegistosTabelaRubricasContabilidade. Its key is
                    ' PK_RubricasContabilidade, plural, while M_RequisicaoFundosRubricas names its
                    ' column FK_RubricaContabilidade, singular, so joins must pair the two names
                    ' explicitly.
                    Case "D_RubricasContabilidade"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_RubricasContabilidade INT IDENTITY PRIMARY KEY, "
                        sql += "Rubrica VARCHAR(50) NULL, "
                        sql += "SubAlinea VARCHAR(50) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                        ActualizacoesFuncoes.CriaRegistosTabelaRubricasContabilidade()

                    ' Not seeded. Its key is stored as FK_RequisicaoFundos by
                    ' M_RequisicaoFundosRubricas and M_RequisicaoFundosGuias. NumeroRequisicao is
                    ' a plain INT with no uniqueness rule per school, year or month.
                    Case "M_RequisicaoFundos"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_RequisicaoFundos INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Escola INT NULL, "
                        sql += "AnoEconomico INT NULL, "
                        sql += "Mes INT NULL, "
                        sql += "NumeroRequisicao INT NULL, "
                        sql += "Observacoes VARCHAR(500) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Each row names an FK_RubricaContabilidade, FK_FonteFinanciamento and
                    ' FK_Atividade for one request and stores seven FLOAT amounts. The accumulated
                    ' columns are stored values, not sums the database keeps up to date as other
                    ' rows change.
                    Case "M_RequisicaoFundosRubricas"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_RequisicaoFundosRubrica INT IDENTITY PRIMARY KEY, "
                        sql += "FK_RequisicaoFundos INT NULL, "
                        sql += "FK_RubricaContabilidade INT NULL, "
                        sql += "FK_FonteFinanciamento INT NULL, "
                        sql += "FK_Atividade INT NULL, "
                        sql += "Valor FLOAT NULL, "
                        sql += "RequisitadoAcumulado FLOAT NULL, "
                        sql += "EncLiquidadosAcumulados FLOAT NULL, "
                        sql += "Saldo FLOAT NULL, "
                        sql += "EncargosLiquidar FLOAT NULL, "
                        sql += "AplicacaoDasImportancias FLOAT NULL, "
                        sql += "DataPagamento DATETIME NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Link rows with both an FK_GuiaCompRec and an FK_GuiaRepSaldos column.
                    ' Nothing requires either one to be NULL, so a row may carry one, both or
                    ' neither.
                    Case "M_RequisicaoFundosGuias"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_RequisicaoFundosGuia INT IDENTITY PRIMARY KEY, "
                        sql += "FK_RequisicaoFundos INT NULL, "
                        sql += "FK_GuiaCompRec INT NULL, "
                        sql += "FK_GuiaRepSaldos INT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded. In a new table the first inserted row gets PK_Escola 1, the
                    ' value that the D_Configuracao seed row writes in FK_Escola.
                    Case "D_Escola"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_Escola INT IDENTITY PRIMARY KEY, "
                        sql += "IDDaEscola INT NULL, "
                        sql += "FK_EscolaMISI INT NULL, "
                        sql += "CodigoEscola VARCHAR(50) NULL, "
                        sql += "NomeEscola VARCHAR(255) NULL, "
                        sql += "CodCliente VARCHAR(50) NULL, "
                        ' FK_DRE and FK_CAE match the keys of D_DRE and D_CAE, both seeded lookup
                        ' tables. FK_OrgaoGestao below likewise matches the key of D_OrgaoGestao.
                        sql += "FK_DRE INT NULL, "
                        sql += "FK_CAE INT NULL, "
                        sql += "Morada VARCHAR(255) NULL, "
                        sql += "FK_CodigoPostal INT NULL, "
                        sql += "Telefone VARCHAR(50) NULL, "
                        sql += "Telemovel VARCHAR(50) NULL, "
                        sql += "Fax VARCHAR(50) NULL, "
                        sql += "Email VARCHAR(50) NULL, "
                        sql += "PortariaEscola VARCHAR(50) NULL, "
                        sql += "DataPortaria DATETIME NULL, "
                        sql += "ObsPortaria VARCHAR(255) NULL, "
                        sql += "FK_Distrito INT NULL, "
                        sql += "FK_Concelho INT NULL, "
                        sql += "FK_Freguesia INT NULL, "
                        sql += "FK_OrgaoGestao INT NULL, "
                        sql += "NomeOrgaoGestao VARCHAR(255) NULL, "
                        ' Only two characters fit. With the default ANSI_WARNINGS setting, a
                        ' longer value makes the INSERT fail; the same applies to SexoServicosAdm.
                        sql += "SexoOrgaoGestao VARCHAR(2) NULL, "
                        ' No table here has a PK_ServicosAdm key, and D_SAE's key is PK_SAE, so
                        ' the column name alone does not tie FK_ServicosAdm to D_SAE.
                        sql += "FK_ServicosAdm INT NULL, "
                        sql += "NomeServicosAdm VARCHAR(255) NULL, "
                        sql += "SexoServicosAdm VARCHAR(2) NULL, "
                        ' The school NIF is INT here, while F_Fornecedor and M_EncargoIRSTipoB
                        ' store NIF as VARCHAR. INT reaches 2,147,483,647, so any nine-digit
                        ' number such as 999999999 fits. Leading zeros are lost, and copying a NIF
                        ' between the two kinds of column needs a conversion.
                        sql += "NIF INT NULL, "
                        sql += "NIB VARCHAR(50) NULL, "
                        sql += "FK_Natureza INT NULL, "
                        sql += "NumAlvara VARCHAR(50) NULL, "
                        sql += "InicioActividade DATETIME NULL, "
                        sql += "NomeImpressao VARCHAR(255) NULL, "
                        sql += "FK_TipoContratoME INT NULL, "
                        sql += "LocalidadeImpressao VARCHAR(255) NULL, "
                        sql += "Niss VARCHAR(50) NULL, "
                        sql += "Ncga VARCHAR(50) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Seeded straight after creation. Its key is stored as FK_DRE by D_CAE and
                    ' D_Escola.
                    Case "D_DRE"

                        ' D_DRE, D_CAE, D_SAE and D_OrgaoGestao have no CreatedOn or ModifiedOn
                        ' columns. Code that writes audit fields to every table must skip these
                        ' four.
                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_DRE INT IDENTITY PRIMARY KEY, "
                        sql += "Descricao VARCHAR(255) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                        ' Called unqualified, unlike the ActualizacoesFuncoes seeders used in
                        ' other branches. InsereCAEs, InsereSAEs and InsereOrgaos are called in
                        ' the same form.
                        InsereDREs()

                    ' Seeded by InsereCAEs. D_Escola stores its key as FK_CAE.
                    Case "D_CAE"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_CAE INT IDENTITY PRIMARY KEY, "
                        sql += "Descricao VARCHAR(255) NULL, "
                        ' D_CAE rows carry an FK_DRE value, and no constraint checks that a
                        ' matching D_DRE row exists.
                        sql += "FK_DRE INT NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                        InsereCAEs()

                    ' Seeded by InsereSAEs. Like D_DRE, the table holds only a key and one
                    ' Descricao column.
                    Case "D_SAE"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_SAE INT IDENTITY PRIMARY KEY, "
                        sql += "Descricao VARCHAR(255) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                        InsereSAEs()

                    ' Seeded by InsereOrgaos. Besides Descricao it has an INT CodigoDAPP. D_Escola
                    ' stores this table's key as FK_OrgaoGestao and also keeps a NomeOrgaoGestao
                    ' text copy, which nothing here updates.
                    Case "D_OrgaoGestao"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_OrgaoGestao INT IDENTITY PRIMARY KEY, "
                        sql += "Descricao VARCHAR(255) NULL, "
                        sql += "CodigoDAPP INT NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                        InsereOrgaos()

                    ' Seeded lookup table. M_FolhaCofre and M_FolhaCofreApagada store its key as
                    ' FK_TipoMovimentoFolhaCofre. The CodigoMovimento text is separate from that
                    ' key.
                    Case "D_TipoMovimentoFolhaCofre"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_TipoMovimentoFolhaCofre INT IDENTITY PRIMARY KEY, "
                        sql += "CodigoMovimento VARCHAR(50) NULL, "
                        sql += "DescricaoMovimento VARCHAR(255) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                        ' Keys of seeded lookup tables come from IDENTITY, so they follow the
                        ' order in which the seeder inserts rows, starting at 1 in a new table.
                        ' Any stored FK_TipoMovimentoFolhaCofre value relies on that order. The
                        ' same applies to D_FormaPagamento, D_IVA and the other seeded tables.
                        ActualizacoesFuncoes.CriaRegistosTabelaTipoMovimentoFolhaCofre()

                    ' Not seeded. Its key is stored as FK_FolhaCofre by M_FolhaCofreApagada,
                    ' M_FolhaCofreEntrada, M_FolhaCofreGuia, M_FolhaCofreFolhasVenc and M_Encargo.
                    Case "M_FolhaCofre"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_FolhaCofre INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Escola INT NULL, "
                        sql += "AnoEconomico INT NULL, "
                        sql += "FK_TipoMovimentoFolhaCofre INT NULL, "
                        sql += "Data DATETIME NULL, "
                        sql += "Descricao VARCHAR(255) NULL, "
                        ' NumeroDocumento is an INT, so unlike NumeroFatura in M_Encargo it cannot
                        ' hold letters or leading zeros.
                        sql += "NumeroDocumento INT NULL, "
                        sql += "ColunaCaixa VARCHAR(50) NULL, "
                        ' The four amounts are independent columns. The database enforces neither
                        ' that only one of them is filled per row nor any balance between the
                        ' Escola and Caixa pairs.
                        sql += "EscolaDebito FLOAT NULL, "
                        sql += "EscolaCredito FLOAT NULL, "
                        sql += "CaixaDebito FLOAT NULL, "
                        sql += "CaixaCredito FLOAT NULL, "
                        sql += "FK_FolhaCofreInicial INT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded. FK_FolhaCofre sits beside a full copy of the M_FolhaCofre
                    ' columns, and its own key PK_FolhaCofreApagada lets the same FK_FolhaCofre
                    ' appear in several rows.
                    Case "M_FolhaCofreApagada"

                        ' Mirrors M_FolhaCofre and adds FK_FolhaCofre and EnderecoIP, with audit
                        ' columns widened to 255. A column added to one layout must be added to
                        ' the other by hand.
                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_FolhaCofreApagada INT IDENTITY PRIMARY KEY, "
                        sql += "FK_FolhaCofre INT NULL, "
                        sql += "FK_Escola INT NULL, "
                        sql += "AnoEconomico INT NULL, "
                        sql += "FK_TipoMovimentoFolhaCofre INT NULL, "
                        sql += "Data DATETIME NULL, "
                        sql += "Descricao VARCHAR(255) NULL, "
                        sql += "NumeroDocumento INT NULL, "
                        sql += "ColunaCaixa VARCHAR(50) NULL, "
                        sql += "EscolaDebito FLOAT NULL, "
                        sql += "EscolaCredito FLOAT NULL, "
                        sql += "CaixaDebito FLOAT NULL, "
                        sql += "CaixaCredito FLOAT NULL, "
                        sql += "FK_FolhaCofreInicial INT NULL, "
                        sql += "EnderecoIP VARCHAR(50) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(255) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(255) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Child of M_FolhaCofre with three FLOAT columns numbered 5 to 7, which match
                    ' the Coluna5 to Coluna7 columns of D_AnoEconomico only by name.
                    ' M_FolhaCofreEntradaReqFundos stores its key as FK_FolhaCofreEntrada.
                    Case "M_FolhaCofreEntrada"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_FolhaCofreEntrada INT IDENTITY PRIMARY KEY, "
                        sql += "FK_FolhaCofre INT NULL, "
                        sql += "ValorColuna5 FLOAT NULL, "
                        sql += "ValorColuna6 FLOAT NULL, "
                        sql += "ValorColuna7 FLOAT NULL, "
                        ' Neither column name matches the PK_RequisicaoFundos key exactly, so
                        ' joins to M_RequisicaoFundos must name these columns explicitly.
                        sql += "FK_RequisicaoFundosContabilidade INT NULL, "
                        sql += "FK_RequisicaoFundosPessoal INT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' ValorRubrica, ValorRecebido and ValorPorReceber are all stored. For example,
                    ' a ValorRubrica of 300 with 100 recorded in ValorRecebido gives a
                    ' ValorPorReceber of 200 only if the writer stores 200.
                    Case "M_FolhaCofreEntradaReqFundos"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_FolhaCofreEntradaReqFundos INT IDENTITY PRIMARY KEY, "
                        sql += "FK_FolhaCofreEntrada INT NULL, "
                        ' No table here has a PK_RequisicaoFundosValor key.
                        ' M_RequisicaoFundosRubricas uses PK_RequisicaoFundosRubrica, so the name
                        ' alone ties this column to nothing.
                        sql += "FK_RequisicaoFundosValor INT NULL, "
                        sql += "FK_Rubrica INT NULL, "
                        sql += "NomeRubrica VARCHAR(50) NULL, "
                        sql += "DescricaoRubrica VARCHAR(255) NULL, "
                        sql += "ValorRubrica FLOAT NULL, "
                        sql += "ValorRecebido FLOAT NULL, "
                        sql += "ValorPorReceber FLOAT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' A single FK_Guia sits beside three BIT flags. No constraint makes exactly
                    ' one flag 1, so a row with all three NULL is accepted. The table that FK_Guia
                    ' refers to is therefore not fixed by the schema.
                    Case "M_FolhaCofreGuia"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_FolhaCofreGuia INT IDENTITY PRIMARY KEY, "
                        sql += "FK_FolhaCofre INT NULL, "
                        sql += "FK_Guia INT NULL, "
                        sql += "GuiaRepSaldo BIT NULL, "
                        sql += "GuiaCompRec BIT NULL, "
                        sql += "GuiaPessoal BIT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' The key is PK_FolhaCofreFolhaVenc, singular. FK_FolhaVencDescricao matches
                    ' no table created here. ValorPorPagar and ValorPago are stored independently,
                    ' and neither is derived from the other.
                    Case "M_FolhaCofreFolhasVenc"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_FolhaCofreFolhaVenc INT IDENTITY PRIMARY KEY, "
                        sql += "FK_FolhaCofre INT NULL, "
                        sql += "FK_FolhaVencDescricao INT NULL, "
                        sql += "ValorPorPagar FLOAT NULL, "
                        sql += "ValorPago FLOAT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded. Rows use Ano rather than AnoEconomico, and nothing makes
                    ' FK_Escola, Ano and Mes unique. D_ExportacaoMISILOG stores this table's key
                    ' as FK_ExportacaoMISI.
                    Case "D_ExportacaoMISI"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_ExportacaoMISI INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Escola INT NULL, "
                        sql += "Ano INT NULL, "
                        sql += "Mes INT NULL, "
                        sql += "CodigoEscolaAgrupamento VARCHAR(50) NULL, "
                        sql += "NomeResponsavel VARCHAR(255) NULL, "
                        ' EmailResponsavel allows 255 characters, the widest email column in this
                        ' method, so copying it into Email in D_Escola, limited to 50, can fail.
                        sql += "EmailResponsavel VARCHAR(255) NULL, "
                        sql += "TelefoneResponsavel VARCHAR(50) NULL, "
                        sql += "FaxResponsavel VARCHAR(50) NULL, "
                        sql += "Observacoes VARCHAR(255) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Child rows of D_ExportacaoMISI. EnviouFicheiro and EnvioComSucesso are
                    ' separate nullable flags, so any mix of 1, 0 and NULL is accepted.
                    Case "D_ExportacaoMISILOG"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_ExportacaoMISILOG INT IDENTITY PRIMARY KEY, "
                        sql += "FK_ExportacaoMISI INT NULL, "
                        sql += "EnviouFicheiro BIT NULL, "
                        sql += "EnvioComSucesso BIT NULL, "
                        sql += "RelatorioEnvio VARCHAR(255) NULL, "
                        sql += "DataEnvio DATETIME NULL, "
                        ' VersaoSoftware has the same 50-character width as D_Versao.Versao.
                        sql += "VersaoSoftware VARCHAR(50) NULL, "
                        ' IMAGE columns are not confined to the images database. This table and
                        ' D_LOG keep binary data in the accounting database.
                        sql += "RelatorioErros IMAGE NULL, "
                        sql += "FicheiroXML IMAGE NULL, "
                        ' NomeFicheiroXML allows only 50 characters, against 255 for NomeFicheiro
                        ' in the CybeLio_Doc tables. With the default ANSI_WARNINGS setting, a
                        ' longer name makes the INSERT fail.
                        sql += "NomeFicheiroXML VARCHAR(50) NULL, "
                        sql += "EnderecoIP VARCHAR(50) NULL, "
                        ' Utilizador is free text of up to 255 characters, not an INT key like
                        ' FK_Utilizador in D_Requisitante.
                        sql += "Utilizador VARCHAR(255) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Created on the accounting connection and then filled in the same branch from
                    ' D_AnoEconomico, not by a dedicated seeder called with no arguments.
                    Case "D_MesesAnoEconomico"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_MesAnoEconomico INT IDENTITY PRIMARY KEY, "
                        sql += "Mes INT NULL, "
                        sql += "Bloqueado BIT NULL, "
                        sql += "AnoEconomico INT NULL, "
                        sql += "FK_Escola INT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                        ' Reads D_AnoEconomico on the accounting connection, so that table must be
                        ' created before this one. If D_AnoEconomico has no rows, the new table
                        ' stays empty. Because the existence check then stops every later call,
                        ' this routine will not add the month rows afterwards.
                        sql = "SELECT * FROM D_AnoEconomico"
                        ' Only the first result table returned by GetDataSet is used.
                        Dim TabelaTemp As DataTable = GetDataSet(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql).Tables(0)

                        ' No ORDER BY is given, so the calls below run in whatever order SQL
                        ' Server returns the rows. Try is given 0 as its second argument for both
                        ' Ano and FK_Escola.
                        For Each dr As DataRow In TabelaTemp.Rows

                            ' One call per row of D_AnoEconomico. Two schools with two years each
                            ' give four calls, each with that row's Ano and FK_Escola.
                            ActualizacoesFuncoes.CriaRegistosMeses(dr.Try("Ano", 0), dr.Try("FK_Escola", 0))

                        Next

                    ' Not seeded, and created on the Imagens connection, so its name appears in
                    ' the array checked first. Each row holds an FK_Escola, two IMAGE logos and
                    ' one BIT flag.
                    Case "LogotiposRelatoriosContabilidade"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_LogotipoRelatorioContabilidade INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Escola INT NULL, "
                        sql += "LogotipoEscola IMAGE NULL, "
                        sql += "LogotipoMinisterio IMAGE NULL, "
                        sql += "LogotipoEscolaDireita BIT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ' Imagens connection. The two logo columns can each hold up to
                        ' 2,147,483,647 bytes.
                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Imagens, sql)

                    ' Link rows between P_Produto and D_ClassificacaoEconomica. Nothing makes a
                    ' product and classification pair unique.
                    Case "P_ProdutoClEc"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_ProdutoClEc INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Produto INT NULL, "
                        ' The column name here is FK_Classificacao_Economica, with an underscore,
                        ' while other tables use FK_ClassificacaoEconomica. Queries must use each
                        ' table's spelling exactly; D_ClassificacaoEcAnoEc uses the underscored
                        ' form too.
                        sql += "FK_Classificacao_Economica INT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Created empty and then filled in this branch from two tables read after the
                    ' CREATE, rather than by a dedicated seeder.
                    Case "D_ClassificacaoEcAnoEc"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_ClassificacaoEcAnoEc INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Classificacao_Economica INT NULL, "
                        sql += "AnoEconomico INT NULL, "
                        sql += "Bloco VARCHAR(50) NULL, "
                        sql += "EmUso BIT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                        ' This branch depends on D_AnoEconomico and D_ClassificacaoEconomica
                        ' already existing and holding rows, so callers must create and fill both
                        ' first. No transaction wraps the loop. If one call throws, the Catch ends
                        ' the method with the table created and only the earlier pairs processed.
                        ' The check at the top then stops any later run from processing the
                        ' remaining pairs.
                        sql = "SELECT * FROM D_AnoEconomico"
                        ' Only the first table of the returned DataSet is used. All columns of
                        ' D_AnoEconomico are loaded, although the loop below reads only Ano.
                        Dim TabelaAnoEconomicoTemp As DataTable = GetDataSet(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql).Tables(0)
                        sql = "SELECT * FROM D_ClassificacaoEconomica"
                        ' All columns are loaded, and the loop reads PK_ClassificacaoEconomica,
                        ' Bloco and EmUso from each row.
                        Dim TabelaClassifEconomicTemp As DataTable = GetDataSet(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql).Tables(0)

                        ' Both source tables are read in full once, before the loops. The nested
                        ' loop makes one call for every pair of economic-year row and
                        ' classification row. For example, 3 rows in D_AnoEconomico and 200 in
                        ' D_ClassificacaoEconomica give 600 calls. Each call carries that
                        ' classification's current Bloco and EmUso. If either table is empty, no
                        ' call is made and the new table stays empty.
                        For Each dr As DataRow In TabelaAnoEconomicoTemp.Rows

                            ' For each year row, the classification rows are walked again from the
                            ' DataTable already in memory, so no further query runs inside the
                            ' loops.
                            For Each dr2 As DataRow In TabelaClassifEconomicTemp.Rows

                                ' Try is given 0, an empty string and False as its second
                                ' arguments. The fixed text INOVAR is passed unchanged on every
                                ' call. FK_Escola is not passed, so two D_AnoEconomico rows with
                                ' the same Ano for different schools lead to calls with identical
                                ' arguments.
                                ActualizacoesFuncoes.CriaRegistosBlocosClassificacaoEconomica(dr.Try("Ano", 0), dr2.Try("PK_ClassificacaoEconomica", 0), dr2.Try("Bloco", ""), dr2.Try("EmUso", False), "INOVAR")

                            Next

                        Next

                    ' Not seeded. Its key is stored as FK_ContaGerencia by every M_ContaGerencia
                    ' table created below, including M_ContaGerenciaAta,
                    ' M_ContaGerenciaResponsaveis and M_ContaGerenciaApagada.
                    Case "M_ContaGerencia"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_ContaGerencia INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Escola INT NULL, "
                        ' This table holds FK_AnoEconomico, not the AnoEconomico column used by
                        ' most tables above. They are distinct columns, and queries must use the
                        ' one each table declares.
                        sql += "FK_AnoEconomico INT NULL, "
                        ' No CHECK constraint keeps DataTermo after DataInicio, so any pair of
                        ' dates is accepted.
                        sql += "DataInicio DATETIME NULL, "
                        sql += "DataTermo DATETIME NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded. TipoRegisto is an unconstrained INT, so its set of values is
                    ' fixed only by the code that writes it. The same holds in every table of this
                    ' layout.
                    Case "M_ContaGerenciaSaldoAnterior"

                        ' The ContaGerencia detail tables share one layout: FK_ContaGerencia,
                        ' TipoRegisto, DescricaoRegisto, and debit, credit and balance. Only
                        ' M_ContaGerenciaOrcamentoEstado adds CodigoRegisto. ValorSaldo is stored,
                        ' not computed from the other two.
                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_ContaGerenciaSaldoAnterior INT IDENTITY PRIMARY KEY, "
                        sql += "FK_ContaGerencia INT NULL, "
                        sql += "TipoRegisto INT NULL, "
                        sql += "DescricaoRegisto VARCHAR(255) NULL, "
                        sql += "ValorDebito FLOAT NULL, "
                        sql += "ValorCredito FLOAT NULL, "
                        sql += "ValorSaldo FLOAT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    Case "M_ContaGerenciaOrcamentoEstado"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_ContaGerenciaOrcamentoEstado INT IDENTITY PRIMARY KEY, "
                        sql += "FK_ContaGerencia INT NULL, "
                        ' This fragment ends in a comma with no trailing space. The next fragment
                        ' starts with a column name, so the statement still parses.
                        sql += "TipoRegisto INT NULL,"
                        sql += "CodigoRegisto VARCHAR(100) NULL, "
                        sql += "DescricaoRegisto VARCHAR(255) NULL, "
                        sql += "ValorDebito FLOAT NULL, "
                        sql += "ValorCredito FLOAT NULL, "
                        sql += "ValorSaldo FLOAT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded, with the shared layout. Rows from this table and the others of
                    ' the layout are told apart only by the table they sit in.
                    Case "M_ContaGerenciaDespCompReceita"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_ContaGerenciaDespCompReceita INT IDENTITY PRIMARY KEY, "
                        sql += "FK_ContaGerencia INT NULL, "
                        sql += "TipoRegisto INT NULL, "
                        sql += "DescricaoRegisto VARCHAR(255) NULL, "
                        sql += "ValorDebito FLOAT NULL, "
                        sql += "ValorCredito FLOAT NULL, "
                        ' ValorSaldo is written by the caller. ValorDebito 300 and ValorCredito
                        ' 100 leave ValorSaldo as whatever is stored, whether 200 or -200. The
                        ' sign convention therefore has to match across all tables of this layout.
                        sql += "ValorSaldo FLOAT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded, with the shared layout. Its key is
                    ' PK_ContaGerenciaImportanciasEstado.
                    Case "M_ContaGerenciaImportanciasEstado"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_ContaGerenciaImportanciasEstado INT IDENTITY PRIMARY KEY, "
                        sql += "FK_ContaGerencia INT NULL, "
                        sql += "TipoRegisto INT NULL, "
                        sql += "DescricaoRegisto VARCHAR(255) NULL, "
                        sql += "ValorDebito FLOAT NULL, "
                        sql += "ValorCredito FLOAT NULL, "
                        sql += "ValorSaldo FLOAT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded, with the shared layout and no extra columns.
                    Case "M_ContaGerenciaReceitasProprias"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_ContaGerenciaReceitasProprias INT IDENTITY PRIMARY KEY, "
                        sql += "FK_ContaGerencia INT NULL, "
                        sql += "TipoRegisto INT NULL, "
                        sql += "DescricaoRegisto VARCHAR(255) NULL, "
                        sql += "ValorDebito FLOAT NULL, "
                        sql += "ValorCredito FLOAT NULL, "
                        sql += "ValorSaldo FLOAT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded, with the shared layout. Nothing links its rows to
                    ' M_ContaGerenciaSaldoAnterior rows of a following M_ContaGerencia.
                    Case "M_ContaGerenciaSaldoSeguinte"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_ContaGerenciaSaldoSeguinte INT IDENTITY PRIMARY KEY, "
                        sql += "FK_ContaGerencia INT NULL, "
                        sql += "TipoRegisto INT NULL, "
                        sql += "DescricaoRegisto VARCHAR(255) NULL, "
                        sql += "ValorDebito FLOAT NULL, "
                        sql += "ValorCredito FLOAT NULL, "
                        sql += "ValorSaldo FLOAT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded, with the shared layout. Its key is PK_ContaGerenciaSASE.
                    Case "M_ContaGerenciaSASE"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_ContaGerenciaSASE INT IDENTITY PRIMARY KEY, "
                        sql += "FK_ContaGerencia INT NULL, "
                        sql += "TipoRegisto INT NULL, "
                        sql += "DescricaoRegisto VARCHAR(255) NULL, "
                        sql += "ValorDebito FLOAT NULL, "
                        sql += "ValorCredito FLOAT NULL, "
                        sql += "ValorSaldo FLOAT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    Case "M_ContaGerenciaApagada"

                        ' Mirrors M_ContaGerencia plus FK_ContaGerencia. Unlike the other
                        ' deleted-row tables, its audit columns stay at VARCHAR(50) and it has no
                        ' EnderecoIP.
                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_ContaGerenciaApagada INT IDENTITY PRIMARY KEY, "
                        ' FK_ContaGerencia sits beside copied columns. Because
                        ' PK_ContaGerenciaApagada is the key, the same FK_ContaGerencia can appear
                        ' in several rows.
                        sql += "FK_ContaGerencia INT NULL, "
                        sql += "FK_Escola INT NULL, "
                        sql += "FK_AnoEconomico INT NULL, "
                        sql += "DataInicio DATETIME NULL, "
                        sql += "DataTermo DATETIME NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Document table on the Imagens connection, with the same layout as
                    ' CybeLio_DocEncargos but linked through FK_Fornecedor. Its name appears in
                    ' the array checked first.
                    Case "CybeLio_DocFornecedores"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_DocFornecedores INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Fornecedor INT NULL, "
                        sql += "Documento IMAGE NULL, "
                        sql += "NomeFicheiro VARCHAR(255) NULL, "
                        sql += "Descricao VARCHAR(255) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Imagens, sql)

                    ' Child rows of M_Encargo. ValorTributavel and ValorRetencao are both stored.
                    ' For example, 1000 at a 25 percent rate gives 250 only if the writer stores
                    ' 250.
                    Case "M_EncargoIRSTipoB"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_EncargoIRSTipoB INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Encargo INT NULL, "
                        sql += "NIF VARCHAR(50) NULL, "
                        sql += "ValorTributavel FLOAT NULL, "
                        sql += "ValorRetencao FLOAT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded. NumeroAta is text here but INT in M_BalanceteAta, so moving
                    ' values between the two needs a conversion.
                    Case "M_ContaGerenciaAta"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_ContaGerenciaAta INT IDENTITY PRIMARY KEY, "
                        sql += "FK_ContaGerencia INT NULL, "
                        sql += "NumeroAta VARCHAR(50) NULL, "
                        sql += "DataAta DATETIME NULL, "
                        ' TEXT holds non-Unicode text of up to 2,147,483,647 bytes. Like every
                        ' VARCHAR in this method, it keeps only characters the column collation's
                        ' code page can represent.
                        sql += "TextoAta TEXT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded. CodigoPostal is split into CodigoPostal4Digitos,
                    ' CodigoPostal3Digitos and CodigoPostalLocalidade text columns, rather than
                    ' the FK_CodigoPostal INT used by D_Escola and F_Fornecedor.
                    Case "M_ContaGerenciaResponsaveis"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_ContaGerenciaResponsavel INT IDENTITY PRIMARY KEY, "
                        sql += "FK_ContaGerencia INT NULL, "
                        sql += "Cargo VARCHAR(255) NULL, "
                        sql += "Nome VARCHAR(255) NULL, "
                        sql += "Morada VARCHAR(255) NULL, "
                        sql += "CodigoPostal4Digitos VARCHAR(50) NULL, "
                        sql += "CodigoPostal3Digitos VARCHAR(50) NULL, "
                        sql += "CodigoPostalLocalidade VARCHAR(255) NULL, "
                        ' Sexo allows 50 characters here, while SexoOrgaoGestao and
                        ' SexoServicosAdm in D_Escola allow 2. Copying a value of 3 or more
                        ' characters from here into D_Escola fails under the default ANSI_WARNINGS
                        ' setting.
                        sql += "Sexo VARCHAR(50) NULL, "
                        sql += "Contato VARCHAR(100) NULL, "
                        sql += "Fax VARCHAR(50) NULL, "
                        sql += "Email VARCHAR(50) NULL, "
                        sql += "InicioFuncoes DATETIME NULL, "
                        sql += "TermoFuncoes DATETIME NULL, "
                        sql += "TipoCargo INT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded. Each row has a Descricao and a SaldoInicial.
                    ' M_BalanceteAuxiliarMovimento stores this table's key as
                    ' FK_BalanceteAuxiliar.
                    Case "M_BalanceteAuxiliar"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_BalanceteAuxiliar INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Escola INT NULL, "
                        sql += "AnoEconomico INT NULL, "
                        sql += "Descricao VARCHAR(255) NULL, "
                        sql += "SaldoInicial FLOAT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Saldo is stored, not computed from Recebimento and Pagamento. Any running
                    ' balance therefore depends on the writer and on the order in which rows are
                    ' read. The only columns that can set that order are Data and the IDENTITY
                    ' key.
                    Case "M_BalanceteAuxiliarMovimento"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_BalanceteAuxiliarMovimento INT IDENTITY PRIMARY KEY, "
                        sql += "FK_BalanceteAuxiliar INT NULL, "
                        sql += "Data DATETIME NULL, "
                        sql += "Movimento VARCHAR(255) NULL, "
                        sql += "Recebimento FLOAT NULL, "
                        sql += "Pagamento FLOAT NULL, "
                        sql += "Saldo FLOAT NULL, "
                        sql += "RegistoInicial BIT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded. Rows carry AnoEconomico but no FK_Escola, so log entries are not
                    ' separated by school. Its audit columns are VARCHAR(255).
                    Case "D_LOG"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_LOG INT IDENTITY PRIMARY KEY, "
                        sql += "AnoEconomico INT NULL, "
                        sql += "TipoLOG VARCHAR(255) NULL, "
                        ' Log text is capped at 500 characters, and a longer message makes the
                        ' INSERT into this table fail.
                        sql += "RegistoLOG VARCHAR(500) NULL, "
                        sql += "AnexoLOG IMAGE NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(255) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(255) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded. Keeps FK_Fornecedor beside NIFEntidade and NomeEntidade text
                    ' copies, which the schema does not update when the F_Fornecedor row changes.
                    ' NumeroRecibo is text.
                    Case "M_Recibo"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_Recibo INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Escola INT NULL, "
                        sql += "AnoEconomico INT NULL, "
                        sql += "NumeroRecibo VARCHAR(50) NULL, "
                        sql += "DataRecibo DATETIME NULL, "
                        sql += "FK_Fornecedor INT NULL, "
                        sql += "NIFEntidade VARCHAR(50) NULL, "
                        sql += "NomeEntidade VARCHAR(255) NULL, "
                        sql += "Descricao VARCHAR(255) NULL, "
                        sql += "ValorRecibo FLOAT NULL, "
                        sql += "FormaPagamento VARCHAR(50) NULL, "
                        sql += "NumeroCheque VARCHAR(50) NULL, "
                        sql += "NomeBanco VARCHAR(100) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Child of M_Balancete through FK_Balancete. It holds a TEXT body of the same
                    ' type as M_ContaGerenciaAta.TextoAta.
                    Case "M_BalanceteAta"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_BalanceteAta INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Balancete INT NULL, "
                        sql += "NumeroAta INT NULL, "
                        sql += "TextoAta TEXT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Seeded inline with a single INSERT in this branch, after the CREATE, rather
                    ' than by a seeder method.
                    Case "D_Configuracao"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_Configuracao INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Escola INT NULL, "
                        sql += "SMTP VARCHAR(100) NULL, "
                        sql += "LoginSMTP VARCHAR(100) NULL, "
                        sql += "PasswordSMTP VARCHAR(100) NULL, "
                        sql += "PortaSMTP VARCHAR(50) NULL, "
                        sql += "SMTPEnableSSL BIT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                        ' Exactly one configuration row is inserted, for FK_Escola 1. No other
                        ' school gets a row from this routine. GETDATE() returns the server's
                        ' local date and time, not UTC, and both timestamps come from it.
                        sql = "INSERT INTO D_Configuracao (FK_Escola, SMTP, LoginSMTP, PasswordSMTP, PortaSMTP, SMTPEnableSSL, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                        ' SMTPEnableSSL starts as NULL rather than 0, so code reading this row
                        ' sees three possible states, not two.
                        sql += "VALUES (1, '', '', '', '', NULL, GETDATE(), 'INOVAR +AZ', GETDATE(), 'INOVAR +AZ') "

                        ' The INSERT names its columns and leaves out PK_Configuracao, so the
                        ' IDENTITY key is generated and is 1 in the new table.
                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    Case "_NomeBdContabilidade"

                        ' This is the only table created without an identity key. It has one
                        ' nullable INT column and no constraint, so it accepts any number of rows,
                        ' duplicates included.
                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (ID INT NULL)"
                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded. Rows are kept per FK_Produto and AnoCivil, a column separate
                    ' from AnoEconomico. No constraint stops two rows for the same product and
                    ' AnoCivil.
                    Case "P_ProdutoExistencia"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_ProdutoExistencia INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Produto INT NULL, "
                        sql += "AnoCivil INT NULL, "
                        sql += "UnidadesInicial FLOAT NULL, "
                        sql += "CustoMedioInicial FLOAT NULL, "
                        ' The total is stored beside the units and average cost and is not
                        ' computed by the database. For example, 10 units at 2.50 should give
                        ' 25.00 only if the writer stores it so. The same applies to the Final
                        ' columns in P_ProdutoExistenciaFinal.
                        sql += "TotalInicial FLOAT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded. Same shape as P_ProdutoExistencia with Final columns, and
                    ' nothing links its rows to P_ProdutoExistencia rows for the same FK_Produto
                    ' and AnoCivil.
                    Case "P_ProdutoExistenciaFinal"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_ProdutoExistenciaFinal INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Produto INT NULL, "
                        sql += "AnoCivil INT NULL, "
                        sql += "UnidadesFinal FLOAT NULL, "
                        sql += "CustoMedioFinal FLOAT NULL, "
                        sql += "TotalFinal FLOAT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded. Rows are kept per FK_Escola, with a CodigoConta of up to 255
                    ' characters and an Ativa flag. P_ProdutoContasPOC stores this table's key,
                    ' singular PK_ContaPOC, as FK_ContaPOC.
                    Case "D_ContasPOC"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_ContaPOC INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Escola INT NULL, "
                        sql += "CodigoConta VARCHAR(255) NULL, "
                        sql += "Descricao VARCHAR(255) NULL, "
                        sql += "Ativa BIT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Link rows between P_Produto and D_ContasPOC. The key PK_ProdutoContaPOC is
                    ' singular, although the table name is plural.
                    Case "P_ProdutoContasPOC"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_ProdutoContaPOC INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Produto INT NULL, "
                        sql += "FK_ContaPOC INT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded. P_ProdutoSaida refers to these rows through a column named
                    ' FK_Destinatario, not FK_DestinatarioSaida.
                    Case "D_DestinatarioSaida"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_DestinatarioSaida INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Escola INT NULL, "
                        sql += "Destinatario VARCHAR(255) NULL, "
                        sql += "Ativo BIT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Quantidade is FLOAT, so fractional amounts are accepted. Nothing ties these
                    ' rows to the unit counts in P_ProdutoExistencia.
                    Case "P_ProdutoSaida"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_ProdutoSaida INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Produto INT NULL, "
                        sql += "DataSaida DATETIME NULL, "
                        sql += "Quantidade FLOAT NULL, "
                        sql += "FK_Destinatario INT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Child of M_Encargo through FK_Encargo. D_Analitica stores this table's key
                    ' as FK_LancamentoPOC.
                    Case "M_LancamentoPOC"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_LancamentoPOC INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Encargo INT NULL, "
                        sql += "DataLancamento DATETIME NULL, "
                        sql += "CodigoTipoLancamento VARCHAR(50) NULL, "
                        sql += "NumeroLancamento INT NULL, "
                        sql += "DescricaoLancamento VARCHAR(255) NULL, "
                        ' ContaPOC holds the account code as text of at most 50 characters, while
                        ' D_ContasPOC.CodigoConta allows 255. A code longer than 50 can be stored
                        ' there but makes the INSERT here fail.
                        sql += "ContaPOC VARCHAR(50) NULL, "
                        ' No constraint requires the debit and credit rows of one NumeroLancamento
                        ' to balance, so 100 in debit against 90 in credit is accepted.
                        sql += "ValorDebito FLOAT NULL, "
                        sql += "ValorCredito FLOAT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Both link columns are plain INTs. FK_SubEncargo matches no key name of a
                    ' table created here.
                    Case "M_EncargoSubEncargo"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_EncargoSubEncargo INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Encargo INT NULL, "
                        sql += "FK_SubEncargo INT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)


                    ' Created on the Imagens connection, and listed in the array checked first.
                    ' DataSaida and DeletedOn stay NULL until written, since no column has a
                    ' default.
                    Case "ControloAcessosContabilidade"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_ControloAcessosContabilidade INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Utilizador INT NULL, "
                        sql += "TipoUtilizador VARCHAR(255) NULL, "
                        sql += "EnderecoIP VARCHAR(255) NULL, "
                        sql += "DataEntrada DATETIME NULL, "
                        sql += "DataSaida DATETIME NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL, "
                        ' This is the only table here with DeletedOn and DeletedBy columns. It is
                        ' created on the Imagens connection, not beside the accounting tables.
                        sql += "DeletedOn DATETIME NULL, DeletedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Imagens, sql)

                    ' Not seeded. Rows carry FK_Escola, AnoEconomico and FK_FonteFinanciamento.
                    ' E_OrcamentoReceitaValores stores this table's key as FK_OrcamentoReceita.
                    Case "E_OrcamentoReceita"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_OrcamentoReceita INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Escola INT NULL, "
                        sql += "AnoEconomico INT NULL, "
                        sql += "FK_FonteFinanciamento INT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Child rows linked through FK_ReceitaEstado. They keep Rubrica and Descricao
                    ' text copies with the same widths as Rubrica and Designacao in
                    ' D_ReceitasEstado, so copied values fit.
                    Case "E_OrcamentoReceitaValores"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_OrcamentoReceitaValor INT IDENTITY PRIMARY KEY, "
                        sql += "FK_OrcamentoReceita INT NULL, "
                        sql += "FK_ReceitaEstado INT NULL, "
                        sql += "Rubrica VARCHAR(50) NULL, "
                        sql += "Descricao VARCHAR(255) NULL, "
                        sql += "ValorOrcamentado FLOAT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(50) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(50) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded. Uses FK_AnoEconomico and has no FK_Escola. ContaPOC here allows
                    ' 100 characters, against 50 in M_LancamentoPOC.
                    Case "M_ContaPOCSaldoFinal"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_ContaPOCSaldoFinal INT IDENTITY PRIMARY KEY, "
                        sql += "FK_AnoEconomico INT NULL, "
                        sql += "ContaPOC VARCHAR(100) NULL, "
                        sql += "Descricao VARCHAR(255) NULL, "
                        sql += "ValorDebito FLOAT NULL, "
                        sql += "ValorCredito FLOAT NULL, "
                        ' SaldoFinal is stored, not computed. ValorDebito 500 and ValorCredito 200
                        ' give 300, or -300, only as the writer stores it.
                        sql += "SaldoFinal FLOAT NULL, "
                        sql += "RegistoManual BIT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Link rows between M_EncargoProduto and M_RelacaoNecessidadesValores, each
                    ' with a QuantidadeUsada. They sit alongside the single
                    ' FK_RelacaoNecessidadesValor column that M_EncargoProduto already has.
                    Case "M_EncargoProdutoRelNecessidadesValor"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_EncargoProdutoRelNecessidadesValor INT IDENTITY PRIMARY KEY, "
                        sql += "FK_EncargoProduto INT NULL, "
                        sql += "FK_RelacaoNecessidadesValor INT NULL, "
                        sql += "QuantidadeUsada FLOAT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                        ' Called once, right after this table is created. Later runs stop at the
                        ' existence check before reaching this call.
                        ActualizacoesFuncoes.PreencheRegistosTabela_EncargoProdutoRelNecessidadesValor()

                    ' Not seeded. Rows combine Mes, FK_AnoEconomico and FK_Escola with no
                    ' uniqueness rule. M_BalancetePOCValores stores this table's key as
                    ' FK_BalancetePOC.
                    Case "M_BalancetePOC"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_BalancetePOC INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Escola INT NULL, "
                        sql += "FK_AnoEconomico INT NULL, "
                        sql += "Mes INT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Holds five debit and credit pairs, all stored rather than computed, so
                    ' totals across pairs are consistent only as far as the writer keeps them so.
                    Case "M_BalancetePOCValores"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_BalancetePOCValor INT IDENTITY PRIMARY KEY, "
                        sql += "FK_BalancetePOC INT NULL, "
                        sql += "ContaPOC VARCHAR(100) NULL, "
                        sql += "Descricao VARCHAR(255) NULL, "
                        sql += "AnoAnteriorDebito FLOAT NULL, "
                        sql += "AnoAnteriorCredito FLOAT NULL, "
                        sql += "AcumuladoDebito FLOAT NULL, "
                        sql += "AcumuladoCredito FLOAT NULL, "
                        sql += "SaldoAnteriorDebito FLOAT NULL, "
                        sql += "SaldoAnteriorCredito FLOAT NULL, "
                        sql += "AtualDebito FLOAT NULL, "
                        sql += "AtualCredito FLOAT NULL, "
                        sql += "SaldoDebito FLOAT NULL, "
                        sql += "SaldoCredito FLOAT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded. Rows hold FK_Escola and FK_AnoEconomico, and
                    ' M_DemonstracaoResultadoPOCValor stores this table's key as
                    ' FK_DemonstracaoResultadoPOC.
                    Case "M_DemonstracaoResultadoPOC"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_DemonstracaoResultadoPOC INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Escola INT NULL, "
                        sql += "FK_AnoEconomico INT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' TipoResultado and LinhaRegisto are text of up to 50 characters. Valor and
                    ' ValorAnoAnterior are stored in the same row, not looked up from another
                    ' year's rows.
                    Case "M_DemonstracaoResultadoPOCValor"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_DemonstracaoResultadoPOCValor INT IDENTITY PRIMARY KEY, "
                        sql += "FK_DemonstracaoResultadoPOC INT NULL, "
                        sql += "TipoResultado VARCHAR(50) NULL, "
                        sql += "LinhaRegisto VARCHAR(50) NULL, "
                        sql += "ContaPOC VARCHAR(100) NULL, "
                        sql += "Valor FLOAT NULL, "
                        sql += "ValorAnoAnterior FLOAT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded. Rows hold FK_Escola and FK_AnoEconomico, and M_BalancoPOCValor
                    ' stores this table's key as FK_BalancoPOC.
                    Case "M_BalancoPOC"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_BalancoPOC INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Escola INT NULL, "
                        sql += "FK_AnoEconomico INT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Six amount columns, six Sub columns and a RegistoSubTotal flag are all
                    ' stored. The database does not sum lines into the Sub columns.
                    Case "M_BalancoPOCValor"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_BalancoPOCValor INT IDENTITY PRIMARY KEY, "
                        sql += "FK_BalancoPOC INT NULL, "
                        sql += "TipoBalanco VARCHAR(50) NULL, "
                        sql += "LinhaRegisto VARCHAR(50) NULL, "
                        sql += "TituloRegisto VARCHAR(100) NULL, "
                        sql += "SubTituloRegisto VARCHAR(100) NULL, "
                        sql += "ContaPOC VARCHAR(100) NULL, "
                        sql += "DescricaoRegisto VARCHAR(255) NULL, "
                        sql += "ValorAB FLOAT NULL, "
                        sql += "ValorAP FLOAT NULL, "
                        sql += "ValorAL FLOAT NULL, "
                        sql += "ValorAnoAnteriorAB FLOAT NULL, "
                        sql += "ValorAnoAnteriorAP FLOAT NULL, "
                        sql += "ValorAnoAnteriorAL FLOAT NULL, "
                        sql += "RegistoSubTotal BIT NULL, "
                        sql += "SubTAB FLOAT NULL, "
                        sql += "SubTAP FLOAT NULL, "
                        sql += "SubTAL FLOAT NULL, "
                        sql += "SubAnoAnteriorAB FLOAT NULL, "
                        sql += "SubAnoAnteriorAP FLOAT NULL, "
                        sql += "SubAnoAnteriorAL FLOAT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded. Child tables name their link column FK_POCEEscola, while the key
                    ' here is PK_PoceEscola. The names differ only in letter case, which SQL
                    ' Server ignores only under a case-insensitive database collation.
                    Case "D_POCEEscola"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_PoceEscola INT IDENTITY PRIMARY KEY, "
                        sql += "FK_EscolaAgrupamento INT NULL, "
                        sql += "AnoLetivo INT NULL, "
                        sql += "NivelEnsino INT NULL, "
                        ' CodigoEscola is INT here but VARCHAR(50) in D_Escola, D_Analitica and
                        ' D_POCEAmortizacoesValores. Joins or copies between them need a
                        ' conversion.
                        sql += "CodigoEscola INT NULL, "
                        sql += "CodigoPOCEscola VARCHAR(50) NULL, "
                        sql += "NomeEscola VARCHAR(100) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Child of D_POCEEscola. Its key, PK_PoceEscolaTurma, is stored as
                    ' FK_POCEEscolaTurma by D_POCEEscolaTurmaDisciplina. FK_Turma and CodigoTurma
                    ' are separate INTs.
                    Case "D_POCEEscolaTurma"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_PoceEscolaTurma INT IDENTITY PRIMARY KEY, "
                        sql += "FK_POCEEscola INT NULL, "
                        sql += "TipoPrograma VARCHAR(50) NULL, "
                        sql += "FK_Turma INT NULL, "
                        sql += "NomeTurma VARCHAR(100) NULL, "
                        sql += "FK_Ano INT NULL, "
                        sql += "CodigoTurma INT NULL, "
                        sql += "CodigoPOCTurma VARCHAR(50) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Last table in the D_POCEEscola chain, not seeded. FK_Disciplina and
                    ' CodigoDisciplina are separate INTs, and CodigoPOCDisciplina is text.
                    Case "D_POCEEscolaTurmaDisciplina"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_PoceEscolaTurmaDisciplina INT IDENTITY PRIMARY KEY, "
                        sql += "FK_POCEEscolaTurma INT NULL, "
                        sql += "FK_Disciplina INT NULL, "
                        sql += "NomeDisciplina VARCHAR(100) NULL, "
                        sql += "CodigoDisciplina INT NULL, "
                        sql += "CodigoPOCDisciplina VARCHAR(50) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Seeded by ColocaRegistosTabelaTipoRelNecessidades. CodigoInterno is an INT
                    ' stored separately from the IDENTITY key PK_TipoRelacaoNecessidades, so the
                    ' two values can differ.
                    Case "D_TipoRelacaoNecessidades"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_TipoRelacaoNecessidades INT IDENTITY PRIMARY KEY, "
                        sql += "CodigoInterno INT NULL, "
                        sql += "DescricaoTipo VARCHAR(255) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
                        ActualizacoesFuncoes.ColocaRegistosTabelaTipoRelNecessidades()

                    ' Child of D_POCEEscola. D_POCEEscolaTipoEnsinoCustos stores this table's key
                    ' as FK_POCEEscolaTipoEnsino.
                    Case "D_POCEEscolaTipoEnsino"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_PoceEscolaTipoEnsino INT IDENTITY PRIMARY KEY, "
                        sql += "FK_POCEEscola INT NULL, "
                        sql += "TipoEnsino VARCHAR(50) NULL, "
                        sql += "DescricaoTipoEnsino VARCHAR(100) NULL, "
                        sql += "CodigoPOCTipoEnsino VARCHAR(50) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Its key is PK_POCEEscolaTipoEnsinoCusto, singular and with an upper-case
                    ' POCE, unlike the Poce prefix of its neighbours.
                    Case "D_POCEEscolaTipoEnsinoCustos"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_POCEEscolaTipoEnsinoCusto INT IDENTITY PRIMARY KEY, "
                        sql += "FK_POCEEscolaTipoEnsino INT NULL, "
                        sql += "TipoCusto VARCHAR(50) NULL, "
                        sql += "NomeCusto VARCHAR(100) NULL, "
                        sql += "CodigoPOCCusto VARCHAR(50) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded, and has no FK_Escola. Rows are kept by AnoLetivo.
                    ' D_POCECustAuxTipoEnsEscola stores this table's key as
                    ' FK_PoceCustAuxTipoEnsino.
                    Case "D_POCECustAuxTipoEnsino"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_PoceCustAuxTipoEnsino INT IDENTITY PRIMARY KEY, "
                        sql += "AnoLetivo INT NULL, "
                        ' Column names such as CodigoPOCESeguncoNivel must be used exactly as
                        ' written here. The same name recurs in D_POCECustUtenteTipoEnsino,
                        ' D_POCEASESetor, D_POCEOutrasAtiv and D_POCECustosNaoImput.
                        sql += "CodigoPOCESeguncoNivel VARCHAR(50) NULL, "
                        sql += "NivelEnsino INT NULL, "
                        sql += "CodigoPOCTipoEnsino VARCHAR(50) NULL, "
                        sql += "DescricaoTipoEnsino VARCHAR(100) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Middle table of a three-level chain. D_POCECustAuxTipoEnsEscolaCusto stores
                    ' its key as FK_PoceCustAuxTipoEnsEscola.
                    Case "D_POCECustAuxTipoEnsEscola"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_PoceCustAuxTipoEnsEscola INT IDENTITY PRIMARY KEY, "
                        sql += "FK_PoceCustAuxTipoEnsino INT NULL, "
                        sql += "FK_EscolaAgrupamento INT NULL, "
                        sql += "CodigoEscola INT NULL, "
                        sql += "CodigoPOCTipoEnsEscola VARCHAR(50) NULL, "
                        sql += "NomeEscola VARCHAR(100) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Uses the same TipoCusto, NomeCusto and CodigoPOCCusto columns as
                    ' D_POCEEscolaTipoEnsinoCustos.
                    Case "D_POCECustAuxTipoEnsEscolaCusto"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_PoceCustAuxTipoEnsEscolaCusto INT IDENTITY PRIMARY KEY, "
                        sql += "FK_PoceCustAuxTipoEnsEscola INT NULL, "
                        sql += "TipoCusto VARCHAR(50) NULL, "
                        sql += "NomeCusto VARCHAR(100) NULL, "
                        sql += "CodigoPOCCusto VARCHAR(50) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Same columns, in the same order, as D_POCECustAuxTipoEnsino. The two are
                    ' separate tables, and their layouts are kept in step only by hand.
                    Case "D_POCECustUtenteTipoEnsino"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_PoceCustUtenteTipoEnsino INT IDENTITY PRIMARY KEY, "
                        sql += "AnoLetivo INT NULL, "
                        sql += "CodigoPOCESeguncoNivel VARCHAR(50) NULL, "
                        sql += "NivelEnsino INT NULL, "
                        sql += "CodigoPOCTipoEnsino VARCHAR(50) NULL, "
                        sql += "DescricaoTipoEnsino VARCHAR(100) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Same columns as D_POCECustAuxTipoEnsEscola apart from the link column.
                    Case "D_POCECustUteTipoEnsEscola"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_PoceCustUteTipoEnsEscola INT IDENTITY PRIMARY KEY, "
                        ' The key column is FK_PoceCustUtenteTipoEnsino in full, even though this
                        ' table's own name is shortened to CustUte.
                        sql += "FK_PoceCustUtenteTipoEnsino INT NULL, "
                        sql += "FK_EscolaAgrupamento INT NULL, "
                        sql += "CodigoEscola INT NULL, "
                        sql += "CodigoPOCTipoEnsEscola VARCHAR(50) NULL, "
                        sql += "NomeEscola VARCHAR(100) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Last table under D_POCECustUteTipoEnsEscola, with the shared three-column
                    ' cost layout.
                    Case "D_POCECustUteTipoEnsEscolaCusto"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_PoceCustUteTipoEnsEscolaCusto INT IDENTITY PRIMARY KEY, "
                        sql += "FK_PoceCustUteTipoEnsEscola INT NULL, "
                        sql += "TipoCusto VARCHAR(50) NULL, "
                        sql += "NomeCusto VARCHAR(100) NULL, "
                        sql += "CodigoPOCCusto VARCHAR(50) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded. Holds a Setor INT plus CodigoPOCSetor text. D_POCEASESetorCusto
                    ' stores this table's key as FK_PoceAseSetor.
                    Case "D_POCEASESetor"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_PoceAseSetor INT IDENTITY PRIMARY KEY, "
                        sql += "AnoLetivo INT NULL, "
                        sql += "CodigoPOCESeguncoNivel VARCHAR(50) NULL, "
                        sql += "Setor INT NULL, "
                        sql += "CodigoPOCSetor VARCHAR(50) NULL, "
                        sql += "DescricaoSetor VARCHAR(100) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Cost rows under D_POCEASESetor, with the shared cost layout.
                    Case "D_POCEASESetorCusto"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_PoceAseSetorCusto INT IDENTITY PRIMARY KEY, "
                        sql += "FK_PoceAseSetor INT NULL, "
                        sql += "TipoCusto VARCHAR(50) NULL, "
                        sql += "NomeCusto VARCHAR(100) NULL, "
                        sql += "CodigoPOCCusto VARCHAR(50) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Its key is PK_PoceOutraAtiv, singular, and D_POCEOutrasAtivTipoEnsino refers
                    ' to it as FK_PoceOutraAtiv.
                    Case "D_POCEOutrasAtiv"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_PoceOutraAtiv INT IDENTITY PRIMARY KEY, "
                        sql += "AnoLetivo INT NULL, "
                        sql += "CodigoPOCESeguncoNivel VARCHAR(50) NULL, "
                        sql += "Atividade INT NULL, "
                        sql += "CodigoPOCAtividade VARCHAR(50) NULL, "
                        sql += "DescricaoAtividade VARCHAR(100) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' FK_NivelEnsino matches no key of a table created here. NivelEnsino in other
                    ' tables is a plain INT, not a key.
                    Case "D_POCEOutrasAtivTipoEnsino"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_PoceOutraAtivTipoEnsino INT IDENTITY PRIMARY KEY, "
                        sql += "FK_PoceOutraAtiv INT NULL, "
                        sql += "FK_NivelEnsino INT NULL, "
                        sql += "CodigoPOCOutraAtivTipoEns VARCHAR(50) NULL, "
                        sql += "NomeNivelEnsino VARCHAR(100) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Cost rows under D_POCEOutrasAtivTipoEnsino, with the shared cost layout.
                    Case "D_POCEOutrasAtivTipoEnsCusto"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_PoceOutraAtivTipoEnsCusto INT IDENTITY PRIMARY KEY, "
                        sql += "FK_PoceOutraAtivTipoEnsino INT NULL, "
                        sql += "TipoCusto VARCHAR(50) NULL, "
                        sql += "NomeCusto VARCHAR(100) NULL, "
                        sql += "CodigoPOCCusto VARCHAR(50) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' The key PK_PoceCustoNaoImputado is spelled out in full, while the table name
                    ' is shortened to Imput. The child table uses FK_PoceCustoNaoImputado.
                    Case "D_POCECustosNaoImput"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_PoceCustoNaoImputado INT IDENTITY PRIMARY KEY, "
                        sql += "AnoLetivo INT NULL, "
                        sql += "CodigoPOCESeguncoNivel VARCHAR(50) NULL, "
                        sql += "TipoCustoNaoImput INT NULL, "
                        sql += "CodigoPOCTipoCusto VARCHAR(50) NULL, "
                        sql += "DescricaoTipoCusto VARCHAR(100) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Its key is PK_PoceCustosNaoImputTipoEnsino, and its child stores it under
                    ' the same name as FK_PoceCustosNaoImputTipoEnsino.
                    Case "D_POCECustosNaoImputTipoEnsino"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_PoceCustosNaoImputTipoEnsino INT IDENTITY PRIMARY KEY, "
                        sql += "FK_PoceCustoNaoImputado INT NULL, "
                        sql += "FK_NivelEnsino INT NULL, "
                        sql += "CodigoPOCCustoNaoImputTipoEns VARCHAR(50) NULL, "
                        sql += "NomeNivelEnsino VARCHAR(100) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Last table of the CustosNaoImput chain, with the shared cost layout, not
                    ' seeded.
                    Case "D_POCECustosNaoImputTipoEnsCusto"

                        ' This key is PK_CustosNaoImputTipoEnsCusto, without the Poce prefix the
                        ' neighbouring tables use.
                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_CustosNaoImputTipoEnsCusto INT IDENTITY PRIMARY KEY, "
                        sql += "FK_PoceCustosNaoImputTipoEnsino INT NULL, "
                        sql += "TipoCusto VARCHAR(50) NULL, "
                        sql += "NomeCusto VARCHAR(100) NULL, "
                        sql += "CodigoPOCCusto VARCHAR(50) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded. Rows hold only Ano and Mes, with no FK_Escola. The Valores,
                    ' Disciplinas and Turmas tables below store this table's key as
                    ' FK_CargaHorariaPessoal.
                    Case "D_POCECargaHorariaPessoal"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_CargaHorariaPessoal INT IDENTITY PRIMARY KEY, "
                        sql += "Ano INT NULL, "
                        sql += "Mes INT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Carries five CodNivel and Nivel pairs. The same ten columns appear in
                    ' D_POCEAmortizacoesValores and D_Analitica.
                    Case "D_POCECargaHorariaPessoalValores"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_CargaHorariaPessoalValores INT IDENTITY PRIMARY KEY, "
                        ' Many fragments in this and later branches end in a comma with no space.
                        ' SQL Server still parses them, because each following fragment begins
                        ' with a column name.
                        sql += "FK_CargaHorariaPessoal INT NULL,"
                        sql += "CodNivel1 VARCHAR(50) NULL, "
                        sql += "CodNivel2 VARCHAR(50) NULL, "
                        sql += "CodNivel3 VARCHAR(50) NULL, "
                        sql += "CodNivel4 VARCHAR(50) NULL,"
                        sql += "CodNivel5 VARCHAR(50) NULL,"
                        sql += "Nivel1 VARCHAR(255) NULL, "
                        sql += "Nivel2 VARCHAR(255) NULL,"
                        sql += "Nivel3 VARCHAR(255) NULL,"
                        sql += "Nivel4 VARCHAR(255) NULL,"
                        sql += "Nivel5 VARCHAR(255) NULL,"
                        sql += "Turma VARCHAR(50) NULL,"
                        sql += "Disciplina VARCHAR(255) NULL,"
                        sql += "Horas FLOAT NULL,"
                        sql += "CustoTipologia FLOAT NULL,"
                        sql += "NumAlunos INT NULL,"
                        ' CodTipoCusto holds a single character, while TipoCusto in
                        ' D_POCEAmortizacoesValores and D_Analitica holds five. A longer value
                        ' makes the INSERT fail.
                        sql += "CodTipoCusto VARCHAR(1) NULL,"
                        sql += "IdEscola INT NULL,"
                        sql += "IdNivel INT NULL,"
                        sql += "TipoEnsino VARCHAR(100) NULL,"
                        sql += "Docente BIT NULL,"
                        sql += "NomePessoal VARCHAR(255) NULL,"
                        ' NIF is limited to 15 characters here, against 50 in F_Fornecedor.
                        sql += "NIF VARCHAR(15) NULL,"
                        sql += "ContaRefletida VARCHAR(50) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Stores both FK_CargaHorariaPessoal and FK_CargaHorariaPessoalValores,
                    ' although the Valores row already holds the first. The schema does not keep
                    ' the two values consistent.
                    Case "D_POCECargaHorariaPessoalDisciplinas"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_CargaHorariaPessoalDisciplinas INT IDENTITY PRIMARY KEY, "
                        sql += "FK_CargaHorariaPessoal INT NULL,"
                        sql += "FK_CargaHorariaPessoalValores INT NULL,"
                        sql += "IdDisciplina INT NULL,"
                        sql += "Disciplina VARCHAR(255) NULL, "
                        sql += "IdEscola INT NULL,"
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Same double link as the Disciplinas table, with IdTurma and IdAnoEscolar
                    ' INTs and a Turma text.
                    Case "D_POCECargaHorariaPessoalTurmas"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_CargaHorariaPessoalTurmas INT IDENTITY PRIMARY KEY, "
                        sql += "FK_CargaHorariaPessoal INT NULL,"
                        sql += "FK_CargaHorariaPessoalValores INT NULL,"
                        sql += "IdTurma INT NULL,"
                        sql += "IdEscola INT NULL,"
                        sql += "Turma VARCHAR(255) NULL,"
                        sql += "IdAnoEscolar INT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded. Rows combine FK_Escola, Ano and Mes. The Valores, Disciplinas
                    ' and Turmas tables below store this table's key as FK_POCEAmortizacoes.
                    Case "D_POCEAmortizacoes"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_POCEAmortizacoes INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Escola INT NULL,"
                        sql += "Ano INT NULL,"
                        sql += "Mes INT NULL,"
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Shares the CodNivel, Nivel, TipoEnsino, FK_Agrupamento, NivelEnsino and
                    ' TipoCusto columns with D_Analitica, in the same order.
                    Case "D_POCEAmortizacoesValores"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_POCEAmortizacoesValores INT IDENTITY PRIMARY KEY, "
                        sql += "FK_POCEAmortizacoes INT NULL,"
                        sql += "ClPatrimonial VARCHAR(100) NULL,"
                        sql += "Valor FLOAT NULL,"
                        sql += "ContaAmort VARCHAR(100) NULL,"
                        ' The three Amort amounts are separate stored columns, and none is derived
                        ' from Valor or from the others.
                        sql += "AmortAnoAnterior FLOAT NULL,"
                        sql += "AmortMesAnterior FLOAT NULL,"
                        sql += "AmortMesCorrente FLOAT NULL,"
                        sql += "CustoAmort VARCHAR(100) NULL,"
                        ' CentroCustos is text here, not an FK_CentroCustos key to D_CentroCustos.
                        sql += "CentroCustos VARCHAR(100) NULL,"
                        sql += "CodigoEscola VARCHAR(50) NULL,"
                        ' ContaRefletida is the only column in this list written without NULL or
                        ' NOT NULL. Whether it accepts NULL is therefore decided by the session
                        ' and database nullability defaults, not by this text.
                        sql += "ContaRefletida VARCHAR(50), NumAlunos INT NULL,"
                        sql += "CodNivel1 VARCHAR(50) NULL, "
                        sql += "CodNivel2 VARCHAR(50) NULL, "
                        sql += "CodNivel3 VARCHAR(50) NULL, "
                        sql += "CodNivel4 VARCHAR(50) NULL,"
                        sql += "CodNivel5 VARCHAR(50) NULL,"
                        sql += "Nivel1 VARCHAR(255) NULL, "
                        sql += "Nivel2 VARCHAR(255) NULL,"
                        sql += "Nivel3 VARCHAR(255) NULL,"
                        sql += "Nivel4 VARCHAR(255) NULL,"
                        sql += "Nivel5 VARCHAR(255) NULL,"
                        ' TipoEnsino allows 50 characters here and in D_Analitica, but 100 in
                        ' D_POCECargaHorariaPessoalValores, so copying a longer value from there
                        ' fails.
                        sql += "TipoEnsino VARCHAR(50) NULL,"
                        sql += "FK_Agrupamento INT NULL,"
                        sql += "NivelEnsino INT NULL,"
                        sql += "TipoCusto VARCHAR(5) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Not seeded. Each row carries an FK_LancamentoPOC and a Valor.
                    ' D_AnaliticaDisciplinas and D_AnaliticaTurmas store this table's key as
                    ' FK_Analitica.
                    Case "D_Analitica"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_Analitica INT IDENTITY PRIMARY KEY,"
                        sql += "FK_LancamentoPOC INT NULL, "
                        sql += "Valor FLOAT NULL,"
                        sql += "CodigoEscola VARCHAR(50) NULL,"
                        ' Same as in D_POCEAmortizacoesValores: ContaRefletida carries no
                        ' nullability keyword, unlike every other column here.
                        sql += "ContaRefletida VARCHAR(50),"
                        sql += "NumAlunos INT NULL,"
                        ' NumeroLancamento is stored beside FK_LancamentoPOC. The schema does not
                        ' keep it equal to the NumeroLancamento of that M_LancamentoPOC row.
                        sql += "NumeroLancamento INT NULL,"
                        sql += "Ano INT NULL, "
                        sql += "CodNivel1 VARCHAR(50) NULL, "
                        sql += "CodNivel2 VARCHAR(50) NULL, "
                        sql += "CodNivel3 VARCHAR(50) NULL, "
                        sql += "CodNivel4 VARCHAR(50) NULL,"
                        sql += "CodNivel5 VARCHAR(50) NULL,"
                        sql += "Nivel1 VARCHAR(255) NULL, "
                        sql += "Nivel2 VARCHAR(255) NULL,"
                        sql += "Nivel3 VARCHAR(255) NULL,"
                        sql += "Nivel4 VARCHAR(255) NULL,"
                        sql += "Nivel5 VARCHAR(255) NULL,"
                        sql += "TipoEnsino VARCHAR(50) NULL,"
                        sql += "FK_Agrupamento INT NULL,"
                        sql += "NivelEnsino INT NULL,"
                        sql += "TipoCusto VARCHAR(5) NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Same layout as D_POCECargaHorariaPessoalDisciplinas, with the
                    ' FK_POCEAmortizacoes key stored next to the Valores key.
                    Case "D_POCEAmortizacoesDisciplinas"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_AmortizacoesDisciplinas INT IDENTITY PRIMARY KEY, "
                        sql += "FK_POCEAmortizacoes INT NULL,"
                        sql += "FK_POCEAmortizacoesValores INT NULL,"
                        sql += "IdDisciplina INT NULL,"
                        sql += "Disciplina VARCHAR(255) NULL, "
                        sql += "IdEscola INT NULL,"
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Same layout as D_POCECargaHorariaPessoalTurmas, linked to the
                    ' D_POCEAmortizacoes tables instead.
                    Case "D_POCEAmortizacoesTurmas"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_AmortizacoesTurmas INT IDENTITY PRIMARY KEY, "
                        sql += "FK_POCEAmortizacoes INT NULL,"
                        sql += "FK_POCEAmortizacoesValores INT NULL,"
                        sql += "IdTurma INT NULL,"
                        sql += "IdEscola INT NULL,"
                        sql += "Turma VARCHAR(255) NULL,"
                        sql += "IdAnoEscolar INT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Like the other Disciplinas tables, but with the single link FK_Analitica.
                    Case "D_AnaliticaDisciplinas"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_AnaliticaDisciplinas INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Analitica INT NULL,"
                        sql += "IdDisciplina INT NULL,"
                        sql += "Disciplina VARCHAR(255) NULL, "
                        sql += "IdEscola INT NULL,"
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

                    ' Like the other Turmas tables, but with the single link FK_Analitica.
                    Case "D_AnaliticaTurmas"

                        sql = "CREATE TABLE [dbo].[" + NomeTabela + "] (PK_AnaliticaTurmas INT IDENTITY PRIMARY KEY, "
                        sql += "FK_Analitica INT NULL,"
                        sql += "IdTurma INT NULL,"
                        sql += "IdEscola INT NULL,"
                        sql += "Turma VARCHAR(255) NULL,"
                        sql += "IdAnoEscolar INT NULL, "
                        sql += "CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, "
                        sql += "ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"

                        ExecuteSQL(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)


                    ' An unrecognised name ends here with nothing created and nothing logged. A
                    ' misspelled or differently cased name is therefore silent.
                    Case Else

                        Exit Sub

                End Select

            Catch ex As Exception
                ' Only ex.Message is written. The stack trace and any inner exception are dropped,
                ' and the exception does not reach the caller. The label names the table but not
                ' which of the two databases the failing statement ran against.
                EscreveLogErro("Criar Tabela '" & NomeTabela & "'", ex.Message)
            End Try

        End Sub

#End Region

    End Class
End Namespace
