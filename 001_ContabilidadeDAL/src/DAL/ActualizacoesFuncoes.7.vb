' Migration helpers for the accounting database, each run as one step of a versioned update.
' Public methods build SQL text and send it through the private ExecuteSQL and GetDataSet helpers,
' all against the SubsonicProviderHelpers.Contabilidade connection string. The insert helpers
' first query for an existing row and insert only when none is found, so running them again adds
' nothing. The updates stamp ModifiedBy with the version text passed in.
' CorrigeLancamentosPOC_024_025 reads folios, fund requisitions and matching entries into memory,
' then rewrites each entry's account code one row at a time.
Imports System.Data.SqlClient
Imports System.Linq
Imports System.IO
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Namespace DAL
Partial Public Class ActualizacoesFuncoes

#Region "METODOS AUXILIARES"


    ''' <summary>
    ''' Finds the revenue-budget value key for one year, funding-source number and rubrica,
    ''' returning 0 when nothing matches; when several rows match, the first one the query returns
    ''' is used.
    ''' </summary>
    Shared Function GetPkorcamentoReceitaValor(anoEconomico As Integer, ff As Integer, rubrica As String) As Integer
        Dim sqlTexto As String

        sqlTexto = "SELECT v.pk_orcamentoReceitaValor from e_orcamentoReceita o INNER JOIN e_orcamentoReceitaValores v ON v.fk_orcamentoReceita=o.pk_orcamentoReceita INNER JOIN d_fonteFinanciamento ON pk_fonteFinanciamento=o.Fk_fonteFinanciamento WHERE o.anoEconomico={0} AND numFonteFinanciamento ={1} AND v.rubrica=@rubrica"

        ' Only the two integers are formatted into the text; the rubrica stays a bound parameter.
        sqlTexto = sqlTexto.FormatWith(anoEconomico, ff)

        Dim dt = GetDataSet(SubsonicProviderHelpers.Contabilidade, sqlTexto, Parametro("@rubrica", rubrica)).Tables(0)

        ' An empty result is reported as 0 rather than as an error, so callers must treat 0 as
        ' "not found".
        If dt.Rows.Count = 0 Then
            Return 0
        Else
            Dim r = dt.Rows(0)
            Return r.Try("pk_orcamentoReceitaValor", 0)
        End If

    End Function

    ''' <summary>
    ''' Runs one statement or a semicolon-separated batch with no result; the Using blocks dispose
    ''' the command and connection even when execution throws.
    ''' </summary>
    Private Shared Sub ExecuteSQL(ByVal connectionString As String, ByVal query As String, ByVal ParamArray parametros() As SqlParameter)
        Using objConnection As SqlConnection = New SqlConnection(connectionString)
            Using objCommand As SqlCommand = New SqlCommand(query, objConnection)
                ' An empty ParamArray adds nothing, so callers can pass only the query. Each
                ' SqlParameter may belong to one collection only, which is why every caller builds
                ' new parameters with Parametro.
                objCommand.Parameters.AddRange(parametros)
                objConnection.Open()
                objCommand.ExecuteNonQuery()
                objConnection.Close()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Fills a new DataSet from a query; SqlDataAdapter opens and closes the connection itself
    ''' during Fill. Callers read Tables(0), so the query must return at least one result set.
    ''' </summary>
    Private Shared Function GetDataSet(ByVal connectionString As String, ByVal query As String, ByVal ParamArray parametros() As SqlParameter) As DataSet
        Dim resultado As DataSet = New DataSet()
        Dim dataAdapter As New SqlClient.SqlDataAdapter(query, connectionString)
        dataAdapter.SelectCommand.Parameters.AddRange(parametros)
        dataAdapter.Fill(resultado)

        Return resultado
    End Function

    ''' <summary>
    ''' A Nothing value is sent as an empty string, so the command never has a parameter without a
    ''' value and the column receives '' instead of NULL.
    ''' </summary>
    Private Shared Function Parametro(ByVal nome As String, ByVal valor As String) As SqlParameter
        Return New SqlParameter(nome, CObj(If(valor, "")))
    End Function

#End Region


    'NOVAS TABELAS COM CONNECTIONSTRING
    Shared Function CriateTabelaComConnection(tabela As String, schema As Dictionary(Of String, String), ConnectionString As String, Optional identityName As String = "") As Boolean
        ' Delegates entirely to AtualizacaoHelper with the given connection string and optional
        ' identity column name.
        Return AtualizacaoHelper.CriaTabelaComConnection(tabela, schema, ConnectionString, identityName)
    End Function
    ''' <summary>
    ''' Adds a chart-of-accounts row only when no row with this CodigoConta exists in any year.
    ''' FK_Escola is fixed at 1, and both CreatedBy and ModifiedBy get the version text.
    ''' </summary>
    Shared Sub CriaNovoRegistoTabela_ContasPOC(ByVal CodigoConta As String, ByVal DescricaoConta As String, ByVal Ativa As Integer, VersaoAtualizacao As String, ByVal TemCampoDeleted As Boolean)
        Dim Tmp As String = ""

        Tmp = "SELECT PK_ContaPOC FROM D_ContasPOC WHERE (CodigoConta = @CodigoConta) GROUP BY PK_ContaPOC"
        Dim ds As DataSet = GetDataSet(SubsonicProviderHelpers.Contabilidade, Tmp, Parametro("@CodigoConta", CodigoConta))
        If ds.Tables(0).Rows.Count = 0 Then
            ' TemCampoDeleted picks the column list, so the same call works on tables with or
            ' without the Deleted column; when present, Deleted is written as 0.
            If TemCampoDeleted Then
                Tmp = "INSERT INTO D_ContasPOC (FK_Escola, CodigoConta, Descricao, Ativa, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy, Deleted) "
                ' Ativa is an Integer, so it is concatenated as a plain number; the text values
                ' stay parameters.
                Tmp = Tmp & "VALUES(1, @CodigoConta, @Descricao, " & Ativa & ", GETDATE(), @Versao, GETDATE(), @Versao, 0)"
            Else
                Tmp = "INSERT INTO D_ContasPOC (FK_Escola, CodigoConta, Descricao, Ativa, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                Tmp = Tmp & "VALUES(1, @CodigoConta, @Descricao, " & Ativa & ", GETDATE(), @Versao, GETDATE(), @Versao)"
            End If
            ExecuteSQL(SubsonicProviderHelpers.Contabilidade, Tmp, Parametro("@CodigoConta", CodigoConta), Parametro("@Descricao", DescricaoConta), Parametro("@Versao", VersaoAtualizacao))
        End If
    End Sub

    ''' <summary>
    ''' Same existence check on CodigoConta as the overload above, but it always writes Deleted and
    ''' also stores both classification codes.
    ''' </summary>
    Shared Sub CriaNovoRegistoTabela_ContasPOC(ByVal CodigoConta As String, ByVal DescricaoConta As String, ByVal Classificacao As String, ByVal ClassificacaoAA As String, ByVal Ativa As Integer, VersaoAtualizacao As String)
        Dim Tmp As String = ""

        Tmp = "SELECT PK_ContaPOC FROM D_ContasPOC WHERE (CodigoConta = @CodigoConta) GROUP BY PK_ContaPOC"
        Dim ds As DataSet = GetDataSet(SubsonicProviderHelpers.Contabilidade, Tmp, Parametro("@CodigoConta", CodigoConta))
        If ds.Tables(0).Rows.Count = 0 Then
            Tmp = "INSERT INTO D_ContasPOC (FK_Escola, CodigoConta, Descricao, Ativa, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy, Deleted, Classificacao, ClassificacaoAA) "
            Tmp = Tmp & "VALUES(1, @CodigoConta, @Descricao, " & Ativa & ", GETDATE(), @Versao, GETDATE(), @Versao, 0, @Classificacao, @ClassificacaoAA)"
            ExecuteSQL(SubsonicProviderHelpers.Contabilidade, Tmp, Parametro("@CodigoConta", CodigoConta), Parametro("@Descricao", DescricaoConta), Parametro("@Versao", VersaoAtualizacao),
                       Parametro("@Classificacao", Classificacao), Parametro("@ClassificacaoAA", ClassificacaoAA))
        End If
    End Sub

    ''' <summary>
    ''' Full variant that keys existence on CodigoConta together with AnoCivil, so one account code
    ''' can have a separate row for each calendar year.
    ''' </summary>
    Shared Sub CriaNovoRegistoTabela_ContasPOC(ByVal CodigoConta As String, ByVal DescricaoConta As String, ByVal Ativa As Integer, ByVal Ano As Integer, ByVal Classificacao As String,
                                               ByVal ClassificacaoAA As String, ByVal PCC As String, ByVal PCL As String, ByVal ContaIGEFEOficial As String, ByVal VidaUtilInventario As Double, ByVal TipoContaReceitaDespesa As String, ByVal BLC_DR1 As String,
                                               ByVal BLC_DR2 As String, ByVal SinalNegativo As Integer, VersaoAtualizacao As String)
        Dim Tmp As String = ""

        Tmp = "SELECT PK_ContaPOC FROM D_ContasPOC WHERE (CodigoConta = @CodigoConta) AND (AnoCivil = " & Ano & ") GROUP BY PK_ContaPOC"
        Dim dt As DataTable = GetDataSet(SubsonicProviderHelpers.Contabilidade, Tmp, Parametro("@CodigoConta", CodigoConta)).Tables(0)
        If dt.Rows.Count = 0 Then
            Tmp = "INSERT INTO D_ContasPOC (FK_Escola, CodigoConta, Descricao, Ativa, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy, Deleted, " & _
                  "Classificacao, ClassificacaoAA, AnoCivil, PCC, PCL, AlteracaoEscola, ContaIGEFEOficial, VidaUtilInventario, TipoContaReceitaDespesa, BLC_DR1, BLC_DR2, SinalNegativo) "
            ' VidaUtilInventario is turned into text using the current culture and any comma is
            ' then replaced by a dot so SQL reads it as a decimal literal, e.g. 8.5 formatted as
            ' "8,5" becomes 8.5. AlteracaoEscola is always inserted as 0.
            Tmp = Tmp & "VALUES(1, @CodigoConta, @Descricao, " & Ativa & ", GETDATE(), @Versao, GETDATE(), @Versao, 0, " &
                "@Classificacao, @ClassificacaoAA, " & Ano & ", @PCC, @PCL, 0, @ContaIGEFEOficial, " & Replace(VidaUtilInventario, ",", ".") & ", " &
                "@TipoContaReceitaDespesa, @BLC_DR1, @BLC_DR2, " & SinalNegativo & ")"
            ExecuteSQL(SubsonicProviderHelpers.Contabilidade, Tmp, Parametro("@CodigoConta", CodigoConta), Parametro("@Descricao", DescricaoConta), Parametro("@Versao", VersaoAtualizacao),
                       Parametro("@Classificacao", Classificacao), Parametro("@ClassificacaoAA", ClassificacaoAA), Parametro("@PCC", PCC), Parametro("@PCL", PCL),
                       Parametro("@ContaIGEFEOficial", ContaIGEFEOficial), Parametro("@TipoContaReceitaDespesa", TipoContaReceitaDespesa),
                       Parametro("@BLC_DR1", BLC_DR1), Parametro("@BLC_DR2", BLC_DR2))
        End If
    End Sub

    ''' <summary>
    ''' Tabela and Campo are written straight into the statement, so they must be identifiers, and
    ''' the table needs a NIB column.
    ''' </summary>
    Shared Sub ColocaIBAN(ByVal Tabela As String, ByVal Campo As String)
        Dim SqlQuery As String = ""

        ' Builds the IBAN by removing dots, dashes and commas from NIB and adding the fixed
        ' prefix, e.g. NIB "0035.0001-123,45" gives "PT500035000112345". Rows whose NIB is NULL,
        ' empty or only commas are left unchanged.
        SqlQuery = "UPDATE " & Tabela & " SET " & Campo & " = 'PT50' + REPLACE(REPLACE(REPLACE(NIB, '.', ''), '-', ''),',','') WHERE (NIB IS NOT NULL) AND (NIB <> '') AND (REPLACE(NIB,',','') <> '')"

        ExecuteSQL(SubsonicProviderHelpers.Contabilidade, SqlQuery)
    End Sub

    ''' <summary>
    ''' Adds a cash-sheet configuration for a year and account type only when none exists yet. The
    ''' given account code fills both the suggested and the intended account.
    ''' </summary>
    Shared Sub CriaNovoRegistoTabela_ConfiguracoesFC(ByVal Ano As Integer, ByVal TipoConta As Integer, ByVal CodigoConta As String, ByVal DescricaoConta As String, VersaoAtualizacao As String)
        Dim SqlQuery As String = ""


        ' Existence is checked per TipoConta and year, regardless of account code.
        SqlQuery = "SELECT PK_ConfiguracaoFolhaCofre FROM D_ConfiguracoesFolhaCofre WHERE (TipoConta = " & TipoConta & ") AND (AnoEconomico = " & Ano & ") GROUP BY PK_ConfiguracaoFolhaCofre"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, SqlQuery, SQL.EmptyParam)
        If dt.Rows.Count = 0 Then
            SqlQuery = "INSERT INTO D_ConfiguracoesFolhaCofre (FK_Escola, AnoEconomico, TipoConta, DescricaoTipoConta, ContaSugerida, ContaPretendida, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
            SqlQuery = SqlQuery & "VALUES(1, " & Ano & ", " & TipoConta & ", @Descricao, @CodigoConta, @CodigoConta, GETDATE(), @Versao, GETDATE(), @Versao)"
            ExecuteSQL(SubsonicProviderHelpers.Contabilidade, SqlQuery, Parametro("@Descricao", DescricaoConta), Parametro("@CodigoConta", CodigoConta), Parametro("@Versao", VersaoAtualizacao))
        End If
    End Sub

    ''' <summary>
    ''' Sets the field to a fixed code chosen from the first four characters of NIB. The prefix sets
    ''' of the statements do not overlap, so their order does not change the result. Rows with any
    ''' other prefix keep their current value.
    ''' </summary>
    Shared Sub ColocaBICSWIFT(ByVal Tabela As String, ByVal Campo As String)
        Dim SqlQuery As String = ""

        SqlQuery = "UPDATE " & Tabela & " SET " & Campo & " = 'CGDIPTPL' WHERE  LEFT(NIB, 4) = '0035'; "
        SqlQuery = SqlQuery & "UPDATE " & Tabela & " SET " & Campo & " = 'BESCPTPL' WHERE  LEFT(NIB, 4) = '0007'; "
        SqlQuery = SqlQuery & "UPDATE " & Tabela & " SET " & Campo & " = 'TOTAPTPL' WHERE  (LEFT(NIB, 4) = '0030') OR (LEFT(NIB, 4) = '0018'); "
        SqlQuery = SqlQuery & "UPDATE " & Tabela & " SET " & Campo & " = 'BCOMPTPL' WHERE  (LEFT(NIB, 4) = '0033') OR (LEFT(NIB, 4) = '0078'); "
        SqlQuery = SqlQuery & "UPDATE " & Tabela & " SET " & Campo & " = 'BBPIPTPL' WHERE  (LEFT(NIB, 4) = '0027') OR (LEFT(NIB, 4) = '0010'); "
        SqlQuery = SqlQuery & "UPDATE " & Tabela & " SET " & Campo & " = 'BNIFPTPL' WHERE  (LEFT(NIB, 4) = '0038') OR (LEFT(NIB, 4) = '0063'); "
        SqlQuery = SqlQuery & "UPDATE " & Tabela & " SET " & Campo & " = 'CCCMPTPL' WHERE  (LEFT(NIB, 4) = '0045') OR (LEFT(NIB, 4) = '0098') OR (LEFT(NIB, 4) = '0097'); "
        SqlQuery = SqlQuery & "UPDATE " & Tabela & " SET " & Campo & " = 'BARCPTPL' WHERE  LEFT(NIB, 4) = '0032'; "
        SqlQuery = SqlQuery & "UPDATE " & Tabela & " SET " & Campo & " = 'BBVAPTPL' WHERE  LEFT(NIB, 4) = '0019'; "
        SqlQuery = SqlQuery & "UPDATE " & Tabela & " SET " & Campo & " = 'BCOMPTPL' WHERE  LEFT(NIB, 4) = '0023'; "
        SqlQuery = SqlQuery & "UPDATE " & Tabela & " SET " & Campo & " = 'MPIOPTPL' WHERE  LEFT(NIB, 4) = '0036' "

        ExecuteSQL(SubsonicProviderHelpers.Contabilidade, SqlQuery)
    End Sub

    ''' <summary>
    ''' Copies every product-to-needs link found in M_EncargoProduto into the new link table, using
    ''' the needs row's Quantidade as the quantity used.
    ''' </summary>
    Shared Sub PreencheRegistosTabela_EncargoProdutoRelNecessidadesValor()
        Dim SqlQuery As String

        SqlQuery = "INSERT INTO M_EncargoProdutoRelNecessidadesValor (FK_EncargoProduto, FK_RelacaoNecessidadesValor, QuantidadeUsada, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
        SqlQuery = SqlQuery & "SELECT M_EncargoProduto.PK_EncargoProduto AS FK_EncargoProduto, M_EncargoProduto.FK_RelacaoNecessidadesValor, M_RelacaoNecessidadesValores.Quantidade AS QuantidadeUsada, GETDATE(), 'INOVAR ATUALIZACAO 2012.071', GETDATE(), 'INOVAR ATUALIZACAO 2012.071' "
        SqlQuery = SqlQuery & "FROM  M_EncargoProduto INNER JOIN "
        SqlQuery = SqlQuery & "M_RelacaoNecessidadesValores ON M_EncargoProduto.FK_RelacaoNecessidadesValor = M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValor "
        ' Products with FK 0 have no needs row and are skipped. Nothing checks for rows already
        ' copied, so a second run inserts the same links again.
        SqlQuery = SqlQuery & "WHERE (M_EncargoProduto.FK_RelacaoNecessidadesValor <> 0) "

        ExecuteSQL(SubsonicProviderHelpers.Contabilidade, SqlQuery)
    End Sub

    Shared Sub ColocaFolioContasPOC_RDFAUT(VersaoAtualizacao As String)
        Dim SqlQuery As String

        SqlQuery = "UPDATE M_LancamentoPOC "
        SqlQuery = SqlQuery & "SET M_LancamentoPOC.ContaPOC = '252.1.' + CAST(D_Folio.TipoFolio AS VARCHAR(10)) + '.' + D_ClassificacaoEconomica.Classificacao, ModifiedBy = @Versao "
        SqlQuery = SqlQuery & "FROM D_Folio INNER JOIN "
        SqlQuery = SqlQuery & "M_Encargo ON D_Folio.PK_Folio = M_Encargo.FK_Folio INNER JOIN "
        SqlQuery = SqlQuery & "M_LancamentoPOC ON M_Encargo.PK_Encargo = M_LancamentoPOC.FK_Encargo INNER JOIN "
        ' The join matches only the old form, "252.1." directly followed by the classification, so
        ' entries already converted no longer match and a rerun changes nothing.
        SqlQuery = SqlQuery & "D_ClassificacaoEconomica ON M_Encargo.FK_ClassificacaoEconomica = D_ClassificacaoEconomica.PK_ClassificacaoEconomica AND M_LancamentoPOC.ContaPOC = '252.1.' + D_ClassificacaoEconomica.Classificacao "
        SqlQuery = SqlQuery & "WHERE (M_LancamentoPOC.CodigoTipoLancamento = 'RDFAUT') "

        ExecuteSQL(SubsonicProviderHelpers.Contabilidade, SqlQuery, Parametro("@Versao", VersaoAtualizacao))
    End Sub

    ''' <summary>
    ''' Same rewrite as the RDFAUT method, for FCPRDF entries.
    ''' </summary>
    Shared Sub ColocaFolioContasPOC_FCPRDF(VersaoAtualizacao As String)
        Dim SqlQuery As String

        SqlQuery = "UPDATE M_LancamentoPOC "
        SqlQuery = SqlQuery & "SET M_LancamentoPOC.ContaPOC = '252.1.' + CAST(D_Folio.TipoFolio AS VARCHAR(10)) + '.' + D_ClassificacaoEconomica.Classificacao, ModifiedBy = @Versao "
        SqlQuery = SqlQuery & "FROM D_Folio INNER JOIN "
        SqlQuery = SqlQuery & "M_Encargo ON D_Folio.PK_Folio = M_Encargo.FK_Folio INNER JOIN "
        SqlQuery = SqlQuery & "M_LancamentoPOC ON M_Encargo.PK_Encargo = M_LancamentoPOC.FK_Encargo INNER JOIN "
        ' Here the old form is "252.1" directly followed by the classification, with no dot
        ' between, e.g. "252.102.01" becomes "252.1.3.02.01" for TipoFolio 3.
        SqlQuery = SqlQuery & "D_ClassificacaoEconomica ON M_Encargo.FK_ClassificacaoEconomica = D_ClassificacaoEconomica.PK_ClassificacaoEconomica AND M_LancamentoPOC.ContaPOC = '252.1' + D_ClassificacaoEconomica.Classificacao "
        SqlQuery = SqlQuery & "WHERE (M_LancamentoPOC.CodigoTipoLancamento = 'FCPRDF') "

        ExecuteSQL(SubsonicProviderHelpers.Contabilidade, SqlQuery, Parametro("@Versao", VersaoAtualizacao))
    End Sub

    ''' <summary>
    ''' Inserts the four fixed need-relation types, internal codes 1 to 4, in one batch. There is no
    ''' existence check, so each call adds all four rows again.
    ''' </summary>
    Shared Sub ColocaRegistosTabelaTipoRelNecessidades()
        Dim SqlQuery As String

        SqlQuery = "INSERT INTO D_TipoRelacaoNecessidades (CodigoInterno, DescricaoTipo, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
        SqlQuery = SqlQuery & "VALUES (1, 'Aquisição por Ajuste Direto - Regime Simplificado nos termos do art.º 128 e 129º do CCP anexo ao DL 18/2008, de 29/01 com as respetivas alterações', GETDATE(), 'Atualização 2012.89', GETDATE(), 'Atualização 2012.89'); "
        SqlQuery = SqlQuery & "INSERT INTO D_TipoRelacaoNecessidades (CodigoInterno, DescricaoTipo, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
        SqlQuery = SqlQuery & "VALUES (2, 'Aquisição por Ajuste Direto - Regime Normal nos termos do Art.º 26º e 27º do CCP anexo ao DL 18/2008, de 29/01 com as respetivas alterações', GETDATE(), 'Atualização 2012.89', GETDATE(), 'Atualização 2012.89'); "
        SqlQuery = SqlQuery & "INSERT INTO D_TipoRelacaoNecessidades (CodigoInterno, DescricaoTipo, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
        SqlQuery = SqlQuery & "VALUES (3, 'Aquisição ao abrigo dos acordos-quadro em vigor nos termos do art.º 5º do Decreto-Lei n.o 37/2007 de 19 de Fevereiro e respetivas alterações', GETDATE(), 'Atualização 2012.89', GETDATE(), 'Atualização 2012.89'); "
        SqlQuery = SqlQuery & "INSERT INTO D_TipoRelacaoNecessidades (CodigoInterno, DescricaoTipo, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
        SqlQuery = SqlQuery & "VALUES (4, 'Outro', GETDATE(), 'Atualização 2012.89', GETDATE(), 'Atualização 2012.89'); "

        ExecuteSQL(SubsonicProviderHelpers.Contabilidade, SqlQuery)
    End Sub



    Shared Sub CorrigeLancamentosPOC_221(VersaoAtualizacao As String)
        Dim SqlQuery As String

        SqlQuery = "UPDATE M_LancamentoPOC "
        SqlQuery = SqlQuery & "SET ContaPOC = REPLACE(ContaPOC, '221.', '221.1.') , ModifiedOn = GETDATE(), ModifiedBy = @Versao "
        SqlQuery = SqlQuery & "WHERE (ContaPOC LIKE '221.%') AND (ContaPOC NOT LIKE '221.1.%') AND (FK_Encargo <> 0) "

        ExecuteSQL(SubsonicProviderHelpers.Contabilidade, SqlQuery, Parametro("@Versao", VersaoAtualizacao))
    End Sub

    ''' <summary>
    ''' Moves debit entries tied to an encargo from 027 to 024, e.g. "027.2.01" becomes "024.2.01";
    ''' entries with a zero debit are not touched.
    ''' </summary>
    Shared Sub CorrigeLancamentosPOC_027(VersaoAtualizacao As String)
        Dim SqlQuery As String

        SqlQuery = "UPDATE M_LancamentoPOC "
        SqlQuery = SqlQuery & "SET ContaPOC = REPLACE(ContaPOC, '027.', '024.') , ModifiedOn = GETDATE(), ModifiedBy = @Versao "
        SqlQuery = SqlQuery & "WHERE (ContaPOC LIKE '027.%') AND (ContaPOC NOT LIKE '024.%') AND (FK_Encargo <> 0) AND (ValorDebito <> 0)"

        ExecuteSQL(SubsonicProviderHelpers.Contabilidade, SqlQuery, Parametro("@Versao", VersaoAtualizacao))
    End Sub

    Shared Sub CorrigeLancamentosPOC_0221_Anulacao(VersaoAtualizacao As String)
        Dim SqlQuery As String

        SqlQuery = "UPDATE M_LancamentoPOC "
        SqlQuery = SqlQuery & "SET ContaPOC = REPLACE(ContaPOC, '0221.1', '022.11.1') , ModifiedOn = GETDATE(), ModifiedBy = @Versao "
        SqlQuery = SqlQuery & "WHERE (ContaPOC LIKE '0221.1%') AND (ContaPOC NOT LIKE '022.11.1%') AND (CodigoTipoLancamento = 'ORCDESPANUL')"

        ExecuteSQL(SubsonicProviderHelpers.Contabilidade, SqlQuery, Parametro("@Versao", VersaoAtualizacao))
    End Sub

    Shared Sub CorrigeLancamentosPOC_0221_Reforco(VersaoAtualizacao As String)
        Dim SqlQuery As String

        SqlQuery = "UPDATE M_LancamentoPOC "
        SqlQuery = SqlQuery & "SET ContaPOC = REPLACE(ContaPOC, '0221.1', '022.12.1') , ModifiedOn = GETDATE(), ModifiedBy = @Versao "
        SqlQuery = SqlQuery & "WHERE (ContaPOC LIKE '0221.1%') AND (ContaPOC NOT LIKE '022.12.1%') AND (CodigoTipoLancamento = 'ORCDESPREF')"

        ExecuteSQL(SubsonicProviderHelpers.Contabilidade, SqlQuery, Parametro("@Versao", VersaoAtualizacao))
    End Sub

    ''' <summary>
    ''' Rebuilds the account codes under PrefixoConta for one economic year, replacing the
    ''' folio-type segment with the funding source and activity it stands for.
    ''' </summary>
    Shared Sub CorrigeLancamentosPOC_024_025(PrefixoConta As String, AnoEconomico As Integer, VersaoAtualizacao As String)
        Dim SqlQuery As String
        ' Maps folio type to (funding-source number, activity number).
        Dim dictSubitem As New Dictionary(Of Integer, Tuple(Of Integer, Integer))

        SqlQuery = "SELECT D_Folio.TipoFolio, D_Atividade.NumAtividade, D_FonteFinanciamento.NumFonteFinanciamento " &
            "FROM D_Folio INNER JOIN D_Atividade ON D_Folio.FK_Atividade = D_Atividade.PK_Atividade INNER JOIN D_FonteFinanciamento ON D_Folio.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento "
        SqlQuery = SqlQuery & "WHERE (D_Folio.AnoEconomico = " & AnoEconomico & ") "
        ' Folios of the year are read with their activity and funding-source numbers.
        Dim dtFolios As DataTable = GetDataSet(SubsonicProviderHelpers.Contabilidade, SqlQuery).Tables(0)

        For Each dr As DataRow In dtFolios.Rows
            Dim tipoFolio As Integer = dr.Try("TipoFolio", 0)
            Dim FF As Integer = dr.Try("NumFonteFinanciamento", 0)
            Dim Atividade As Integer = dr.Try("NumAtividade", 0)

            ' When several folios share a type, the first row read sets the entry and later ones
            ' are ignored.
            If Not dictSubitem.ContainsKey(tipoFolio) Then
                dictSubitem.Add(tipoFolio, Tuple.Create(FF, Atividade))
            End If
        Next

        ' One row per requisition and funding source, with the total rounded to 2 decimals and the
        ' lowest activity number; groups that sum to 0 are left out by HAVING.
        SqlQuery = "SELECT M_RequisicaoFundosRubricas.FK_RequisicaoFundos, ROUND(SUM(M_RequisicaoFundosRubricas.Valor),2) AS Total, MIN(D_Atividade.NumAtividade) AS NumAtividade, D_FonteFinanciamento.NumFonteFinanciamento "
        SqlQuery = SqlQuery & "FROM M_RequisicaoFundosRubricas INNER JOIN D_FonteFinanciamento ON M_RequisicaoFundosRubricas.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento INNER JOIN "
        SqlQuery = SqlQuery & "D_Atividade ON M_RequisicaoFundosRubricas.FK_Atividade = D_Atividade.PK_Atividade INNER JOIN M_RequisicaoFundos ON M_RequisicaoFundosRubricas.FK_RequisicaoFundos = M_RequisicaoFundos.PK_RequisicaoFundos "
        SqlQuery = SqlQuery & "WHERE (M_RequisicaoFundos.AnoEconomico = " & AnoEconomico & ") "
        SqlQuery = SqlQuery & "GROUP BY M_RequisicaoFundosRubricas.FK_RequisicaoFundos, D_FonteFinanciamento.NumFonteFinanciamento "
        SqlQuery = SqlQuery & "HAVING (SUM(M_RequisicaoFundosRubricas.Valor) <> 0) "

        Dim dtRequisicoesFundos As DataTable = GetDataSet(SubsonicProviderHelpers.Contabilidade, SqlQuery).Tables(0)

        SqlQuery = "SELECT PK_LancamentoPOC, ContaPOC, ValorDebito, ValorCredito, FK_FolhaCofre, FK_ReqFundosMaterial "
        SqlQuery = SqlQuery & "FROM M_LancamentoPOC "
        ' Entries whose ModifiedBy already equals this version were rewritten by an earlier run
        ' and are skipped. By SQL rules, rows with a NULL ModifiedBy also fail the comparison and
        ' are not read.
        SqlQuery = SqlQuery & "WHERE (ContaPOC LIKE @PrefixoConta + '.%') AND (AnoEconomico = " & AnoEconomico & ") AND (ModifiedBy <> @Versao) "

        Dim dtLancamentos As DataTable = GetDataSet(SubsonicProviderHelpers.Contabilidade, SqlQuery, Parametro("@PrefixoConta", PrefixoConta), Parametro("@Versao", VersaoAtualizacao)).Tables(0)

        For Each dr As DataRow In dtLancamentos.Rows
            Dim contaPOC As String = dr.Try(Of String)("ContaPOC", "")
            Dim cp() As String = Split(contaPOC, "#")
            Dim cpresumida As String = If(UBound(cp) > 0, cp(0), contaPOC)
            Dim cpNova As String = ""

            Dim pt() As String = Split(cpresumida, ".")
            ' Codes whose third segment is empty, such as "024.3.", are skipped.
            If UBound(pt) > 1 AndAlso Len(pt(2)) = 0 Then
                Continue For
            End If

            ' Segment "0" has no folio type, so the entry is matched to a requisition of
            ' FK_ReqFundosMaterial by amount instead; when the debit is zero, the credit is used
            ' as the amount.
            If pt(1) = "0" Then
                Dim REQfun_Id As Integer = dr.Try("FK_ReqFundosMaterial", 0)
                Dim debito As Double = dr.Try(Of Double)("ValorDebito", 0)
                If debito = 0.0 Then
                    debito = dr.Try(Of Double)("ValorCredito", 0)
                End If

                ' Takes the first requisition row for this requisition whose rounded total equals
                ' the entry's amount; when none matches, cpNova stays empty and the entry is not
                ' updated.
                Dim rows = dtRequisicoesFundos.Select("FK_RequisicaoFundos = " & REQfun_Id & " ")
                For Each row In rows
                    Dim TotalREQ As Double = row.Try(Of Double)("Total", 0)
                    If debito = TotalREQ Then
                        Dim ff As String = row.Try(Of String)("NumFonteFinanciamento", "")
                        Dim at As String = row.Try(Of String)("NumAtividade", "")

                        cpNova = PrefixoConta & "." & ff & "." & at
                        Exit For
                    End If
                Next
            ElseIf dictSubitem.ContainsKey(pt(1)) Then
                Dim ff As String = dictSubitem(pt(1)).Item1
                Dim at As String = dictSubitem(pt(1)).Item2

                cpNova = PrefixoConta & "." & ff & "." & at
            End If


            ' Only entries for which a funding source and activity were found are updated.
            If Trim(cpNova) <> "" Then
                Dim copiapt = pt.ToList
                copiapt.RemoveAt(0)
                copiapt.RemoveAt(0)

                Dim classe = String.Join(".", copiapt)

                ' cpNova was built as prefix.ff.at, so newpt(1) is the funding source and newpt(2)
                ' the activity that are passed to the builder.
                Dim newpt() As String = Split(cpNova, ".")
                cpNova = MapeadorLancamentosPoc.BuildConta_024_025(PrefixoConta, newpt(1), newpt(2), classe, AnoEconomico)

                ' Adds back the "#" suffix set aside earlier, so "…#X" keeps its tail.
                If UBound(cp) > 0 Then
                    cpNova = cpNova & "#" & cp(1)
                End If

                ' Each entry is updated by its key and stamped with the version, so the ModifiedBy
                ' filter above skips it in a later run.
                SqlQuery = "UPDATE M_LancamentoPOC "
                SqlQuery = SqlQuery & "SET ContaPOC = @ContaPOC , ModifiedOn = GETDATE(), ModifiedBy = @Versao "
                SqlQuery = SqlQuery & "WHERE (PK_LancamentoPOC = " & dr.Try("PK_LancamentoPOC", 0) & ")"

                ExecuteSQL(SubsonicProviderHelpers.Contabilidade, SqlQuery, Parametro("@ContaPOC", cpNova), Parametro("@Versao", VersaoAtualizacao))
            End If
        Next

    End Sub

End Class
End Namespace
