' Seeds and extends reference data in the accounting database. Each method builds SQL text and
' passes it to ExecuteSQL; lookups go through GetDataSet, and only the first table of the result
' is read. The bulk seeding methods insert fixed lists of rows without checking what already
' exists, so each call adds the whole set again. The single-record methods query first and insert
' only when nothing matches. CriaRegistosTabelaReceitasEstado needs the year's funding sources to
' exist in D_FonteFinanciamento, and CriaNovaFonteFinanciamento treats a 0 from
' GetPKFonteFinanciamento as "not found". Text values are embedded as literals after their single
' quotes are doubled.
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebControl
Imports System.Web.UI.HtmlControls.HtmlControl
Imports System.Web.UI.HtmlControls
Imports Microsoft.VisualBasic
Imports System
Imports SubSonic
Imports SubSonic.utilities
Imports System.Data
Imports System.Runtime.CompilerServices

Namespace DAL
Partial Public Class ActualizacoesFuncoes
    ''' <summary>
    ''' For every year from 2011 through the current year, finds three funding-source keys, inserts
    ''' twenty D_ReceitasEstado rows for school 1, and then links matching column-5 budget lines to
    ''' the new rows. Nothing checks for rows that already exist, so a second run inserts the twenty
    ''' rows per year again.
    ''' </summary>
    Public Shared Sub CriaRegistosTabelaReceitasEstado()
        Dim sql As String = ""
        ' The year is read from the server clock once, before the loop, so the loop's upper bound
        ' stays fixed even if the year changes during the run.
        Dim anoatual As Integer = Date.Now.Year

        ' Both bounds are inclusive. A run during 2014 processes 2011, 2012, 2013 and 2014, which
        ' is four iterations and eighty inserted rows.
        For Ano As Integer = 2011 To anoatual

            ' These keys are reset to 0 on every year. A year that lacks one of the sources
            ' therefore inserts its rows with foreign key 0 rather than reusing the previous
            ' year's key.
            Dim PKFF_ME As Integer = 0
            Dim PKFF_FSE As Integer = 0
            Dim PKFF_PROALV As Integer = 0

            Dim ds_FF As New DataSet
            ' The source number comes from FFService.GetFF_123 for the year and is concatenated
            ' unquoted into the filter. The key found here feeds sixteen of the inserts and the
            ' UPDATE below.
            sql = "SELECT PK_FonteFinanciamento " & _
                 " FROM D_FonteFinanciamento WHERE (AnoEconomico = " & Ano & ") AND (NumFonteFinanciamento = " & FFService.GetFF_123(Ano, "") & ")" & _
                 " GROUP BY PK_FonteFinanciamento"
            ' The same ds_FF variable is reused for all three lookups. Each GetDataSet call
            ' replaces the previous result before it is read.
            ds_FF = GetDataSet(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
            ' An empty result or a NULL first cell leaves the key at 0. When several rows match,
            ' the first row returned is used.
            If ds_FF.Tables(0).Rows.Count <> 0 Then
                If ds_FF.Tables(0).Rows(0).Item(0) IsNot DBNull.Value Then
                    ' The Object cell is converted implicitly to Integer here, with no explicit
                    ' cast.
                    PKFF_ME = ds_FF.Tables(0).Rows(0).Item(0)
                End If
            End If

            ' Looks up source number 242. Its key is used by the three FSE rows inserted further
            ' down.
            sql = "SELECT PK_FonteFinanciamento " & _
                     " FROM D_FonteFinanciamento WHERE (AnoEconomico = " & Ano & ") AND (NumFonteFinanciamento = 242)" & _
                     " GROUP BY PK_FonteFinanciamento"
            ds_FF = GetDataSet(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
            If ds_FF.Tables(0).Rows.Count <> 0 Then
                If ds_FF.Tables(0).Rows(0).Item(0) IsNot DBNull.Value Then
                    PKFF_FSE = ds_FF.Tables(0).Rows(0).Item(0)
                End If
            End If

            ' Looks up source number 280. Its key is used only by the single PROALV row at the end
            ' of the batch.
            sql = "SELECT PK_FonteFinanciamento " & _
            " FROM D_FonteFinanciamento WHERE (AnoEconomico = " & Ano & ") AND (NumFonteFinanciamento = 280)" & _
            " GROUP BY PK_FonteFinanciamento"

            ds_FF = GetDataSet(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
            If ds_FF.Tables(0).Rows.Count <> 0 Then
                If ds_FF.Tables(0).Rows(0).Item(0) IsNot DBNull.Value Then
                    PKFF_PROALV = ds_FF.Tables(0).Rows(0).Item(0)
                End If
            End If

            ' Starts one batch of twenty semicolon-separated INSERTs, all for FK_Escola 1 and the
            ' loop year. The first sixteen use the key from the first lookup.
            sql = "INSERT INTO D_ReceitasEstado (FK_Escola, AnoEconomico, FK_FonteFinanciamento, Rubrica, Designacao, Abreviatura, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                               "VALUES (1, " & Ano & ", " & PKFF_ME & ", '02.02.01.01.11', 'Imposto indirectos - Outros - Lotarias (ME)', 'Lotarias', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO') ;"
            sql = sql & "INSERT INTO D_ReceitasEstado (FK_Escola, AnoEconomico, FK_FonteFinanciamento, Rubrica, Designacao, Abreviatura, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                            "VALUES (1, " & Ano & ", " & PKFF_ME & ", '04.01.99.99.11', 'Taxas (Ministério da Educação)', 'Taxas', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO') ;"
            sql = sql & "INSERT INTO D_ReceitasEstado (FK_Escola, AnoEconomico, FK_FonteFinanciamento, Rubrica, Designacao, Abreviatura, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                            "VALUES (1, " & Ano & ", " & PKFF_ME & ", '04.02.99.99.11', 'Multas e Outras Penalidades (Min. Edu.)', 'Multas', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO') ;"
            sql = sql & "INSERT INTO D_ReceitasEstado (FK_Escola, AnoEconomico, FK_FonteFinanciamento, Rubrica, Designacao, Abreviatura, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                            "VALUES (1, " & Ano & ", " & PKFF_ME & ", '05.02.01.01.11', 'Juros - Sociedades Financeiras (Min. Edu.)', 'Juros', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO') ;"
            sql = sql & "INSERT INTO D_ReceitasEstado (FK_Escola, AnoEconomico, FK_FonteFinanciamento, Rubrica, Designacao, Abreviatura, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                            "VALUES (1, " & Ano & ", " & PKFF_ME & ", '06.01.02.99.11', 'Sociedades e Quase Institu. Não Financ. (ME)', 'Soc. Não Financeiras', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO') ;"
            sql = sql & "INSERT INTO D_ReceitasEstado (FK_Escola, AnoEconomico, FK_FonteFinanciamento, Rubrica, Designacao, Abreviatura, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                            "VALUES (1, " & Ano & ", " & PKFF_ME & ", '06.02.01.01.11', 'Sociedades Financeiras (Min. Edu.)', 'Soc. Financeiras', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO') ;"
            sql = sql & "INSERT INTO D_ReceitasEstado (FK_Escola, AnoEconomico, FK_FonteFinanciamento, Rubrica, Designacao, Abreviatura, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                            "VALUES (1, " & Ano & ", " & PKFF_ME & ", '06.03.07.07.11', 'Administração Central (IEFP)', 'IEFP', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO') ;"

            ' The Abreviatura values on these rows ('Administração Central', 'Famílias' and so on)
            ' matter. The UPDATE below matches them against D_RubricasOrcamentais.Descricao, so
            ' changing one here breaks the link for that line.
            sql = sql & "INSERT INTO D_ReceitasEstado (FK_Escola, AnoEconomico, FK_FonteFinanciamento, Rubrica, Designacao, Abreviatura, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                            "VALUES (1, " & Ano & ", " & PKFF_ME & ", '06.03.07.99.11', 'Administração Central (Min. Edu.)', 'Administração Central', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO') ;"
            sql = sql & "INSERT INTO D_ReceitasEstado (FK_Escola, AnoEconomico, FK_FonteFinanciamento, Rubrica, Designacao, Abreviatura, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                            "VALUES (1, " & Ano & ", " & PKFF_ME & ", '06.05.01.01.11', 'Administração Local (Ministério da Educação)', 'Administração Local', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO') ;"
            sql = sql & "INSERT INTO D_ReceitasEstado (FK_Escola, AnoEconomico, FK_FonteFinanciamento, Rubrica, Designacao, Abreviatura, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                            "VALUES (1, " & Ano & ", " & PKFF_ME & ", '06.07.01.01.11', 'Instituições S/ Fins Lucrativos (Min. Edu.)', 'Inst. S/ Fins Lucr.', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO') ;"
            sql = sql & "INSERT INTO D_ReceitasEstado (FK_Escola, AnoEconomico, FK_FonteFinanciamento, Rubrica, Designacao, Abreviatura, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                            "VALUES (1, " & Ano & ", " & PKFF_ME & ", '06.08.01.99.11', 'Famílias (Ministério da Educação)', 'Famílias', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO') ;"
            sql = sql & "INSERT INTO D_ReceitasEstado (FK_Escola, AnoEconomico, FK_FonteFinanciamento, Rubrica, Designacao, Abreviatura, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                            "VALUES (1, " & Ano & ", " & PKFF_ME & ", '07.01.99.99.11', 'Venda de Bens (Ministério da Educação)', 'Venda de Bens', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO') ;"
            sql = sql & "INSERT INTO D_ReceitasEstado (FK_Escola, AnoEconomico, FK_FonteFinanciamento, Rubrica, Designacao, Abreviatura, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                            "VALUES (1, " & Ano & ", " & PKFF_ME & ", '07.02.99.99.11', 'Serviços (Ministério da Educação)', 'Serviços', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO') ;"

            sql = sql & "INSERT INTO D_ReceitasEstado (FK_Escola, AnoEconomico, FK_FonteFinanciamento, Rubrica, Designacao, Abreviatura, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                            "VALUES (1, " & Ano & ", " & PKFF_ME & ", '08.01.99.99.11', 'Outras Receitas Correntes (Min. Edu.)', 'Outras ME', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO') ;"

            ' The two balance rows have an empty Abreviatura. The UPDATE's Abreviatura <> ''
            ' filter keeps them from being matched to any budget line whose Descricao is empty.
            sql = sql & "INSERT INTO D_ReceitasEstado (FK_Escola, AnoEconomico, FK_FonteFinanciamento, Rubrica, Designacao, Abreviatura, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                            "VALUES (1, " & Ano & ", " & PKFF_ME & ", '16.01.03.01.11', 'Saldo Orçamental na Posse do Serviço (ME)', '', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO') ;"
            sql = sql & "INSERT INTO D_ReceitasEstado (FK_Escola, AnoEconomico, FK_FonteFinanciamento, Rubrica, Designacao, Abreviatura, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                            "VALUES (1, " & Ano & ", " & PKFF_ME & ", '16.01.05.01.11', 'Saldo Orçamental na Posse do Tesouro (ME)', '', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO') ;"

            ' The FSE block repeats the two balance rubricas 16.01.03.01.11 and 16.01.05.01.11
            ' under a different source key. Rubrica alone therefore does not identify a row; the
            ' source key must be taken into account too.
            sql = sql & "INSERT INTO D_ReceitasEstado (FK_Escola, AnoEconomico, FK_FonteFinanciamento, Rubrica, Designacao, Abreviatura, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                            "VALUES (1, " & Ano & ", " & PKFF_FSE & ", '06.06.03.01.11', 'Fundo Social Europeu (ME)', 'FSE', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO') ;"
            sql = sql & "INSERT INTO D_ReceitasEstado (FK_Escola, AnoEconomico, FK_FonteFinanciamento, Rubrica, Designacao, Abreviatura, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                            "VALUES (1, " & Ano & ", " & PKFF_FSE & ", '16.01.03.01.11', 'Saldo Orçamental na Posse do Serviço (ME)', '', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO') ;"
            sql = sql & "INSERT INTO D_ReceitasEstado (FK_Escola, AnoEconomico, FK_FonteFinanciamento, Rubrica, Designacao, Abreviatura, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                            "VALUES (1, " & Ano & ", " & PKFF_FSE & ", '16.01.05.01.11', 'Saldo Orçamental na Posse do Tesouro (ME)', '', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO') ;"
            ' This is the last statement of the batch, so it has no trailing semicolon. A new
            ' INSERT appended after it must add a separator.
            sql = sql & "INSERT INTO D_ReceitasEstado (FK_Escola, AnoEconomico, FK_FonteFinanciamento, Rubrica, Designacao, Abreviatura, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                          "VALUES (1, " & Ano & ", " & PKFF_PROALV & ", '06.09.01.99.11', 'Receitas PROALV', 'PROALV', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO') "
            ' The whole batch runs in one call for the year, before the UPDATE, because the UPDATE
            ' joins on the rows just inserted.
            ExecuteSQL(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

            ' Uses SQL Server's UPDATE ... FROM join form. Each budget line takes the PK of the
            ' receipt row with the same school, the same year, and an Abreviatura equal to the
            ' line's Descricao.
            sql = "UPDATE D_RubricasOrcamentais SET FK_ReceitaEstado = D_ReceitasEstado.PK_ReceitaEstado "
            sql = sql & "FROM D_RubricasOrcamentais INNER JOIN D_ReceitasEstado ON D_RubricasOrcamentais.FK_Escola = D_ReceitasEstado.FK_Escola AND D_RubricasOrcamentais.AnoEconomico = D_ReceitasEstado.AnoEconomico And D_RubricasOrcamentais.Descricao = D_ReceitasEstado.Abreviatura "
            ' Only budget lines in column 5 are touched, and only the first source's receipts are
            ' candidates. With the FSE filter excluded, the duplicated balance rubricas cannot
            ' match twice. If that key was 0, only rows inserted with key 0 qualify.
            sql = sql & "WHERE (D_RubricasOrcamentais.Coluna = 5) AND (D_ReceitasEstado.FK_FonteFinanciamento = " & PKFF_ME & ") AND (D_ReceitasEstado.Abreviatura <> '')"
            ExecuteSQL(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

        Next


    End Sub


    ''' <summary>
    ''' Inserts five fixed rubrica/sub-line pairs: 06.02.03 with 00, 09 and D0, and 11.02.00 with 00
    ''' and 09. The batch has no existence check, unlike CriaNovoRegistoTabelaRubricasContabilidade,
    ''' which adds one pair only when it is absent.
    ''' </summary>
    Public Shared Sub CriaRegistosTabelaRubricasContabilidade()

        Dim sql As String = ""

        ' All five statements are joined into one string and sent in a single ExecuteSQL call, so
        ' they run as one batch.
        sql = "INSERT INTO D_RubricasContabilidade (Rubrica, SubAlinea, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                           "VALUES ('06.02.03', '00', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO') ;"

        sql = sql & "INSERT INTO D_RubricasContabilidade (Rubrica, SubAlinea, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                           "VALUES ('06.02.03', '09', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO') ;"

        sql = sql & "INSERT INTO D_RubricasContabilidade (Rubrica, SubAlinea, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                           "VALUES ('06.02.03', 'D0', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO'); "

        sql = sql & "INSERT INTO D_RubricasContabilidade (Rubrica, SubAlinea, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                           "VALUES ('11.02.00', '00', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO'); "
        sql = sql & "INSERT INTO D_RubricasContabilidade (Rubrica, SubAlinea, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                           "VALUES ('11.02.00', '09', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO') "
        ExecuteSQL(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)


    End Sub


    ''' <summary>
    ''' Inserts a single D_ClassificacaoEcAnoEc row that ties an economic classification key to a
    ''' year and a block. The user name goes into both audit columns. There is no duplicate check,
    ''' so repeated calls add repeated rows.
    ''' </summary>
    Public Shared Sub CriaRegistosBlocosClassificacaoEconomica(ano As Integer, pkcl As Integer, bloco As String, emuso As Boolean, UtilizadorLOG As String)
        Dim sql As String = ""
        ' Doubling each single quote keeps the value inside one SQL string literal. For example,
        ' O'Neil becomes O''Neil and is stored as O'Neil.
        Dim blocoSeguro As String = Replace(bloco, "'", "''")
        ' The name is cut to its first 50 characters before the quotes are doubled. The text that
        ' is stored is therefore at most 50 characters long, even though the escaped SQL text can
        ' be longer.
        Dim utilizadorSeguro As String = Replace(Left(UtilizadorLOG, 50), "'", "''")
        ' The Boolean becomes the literal 1 or 0 for EmUso. The two branches are otherwise
        ' identical, so a change to the column list must be made in both.
        If emuso Then
            sql = "INSERT INTO D_ClassificacaoEcAnoEc (FK_Classificacao_Economica, AnoEconomico, Bloco, EmUso, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                                                       "VALUES ( " & pkcl & "," & ano & ", '" & blocoSeguro & "', 1, GETDATE(), '" & utilizadorSeguro & "', GETDATE(), '" & utilizadorSeguro & "')"
        Else
            sql = "INSERT INTO D_ClassificacaoEcAnoEc (FK_Classificacao_Economica, AnoEconomico, Bloco, EmUso, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                                                      "VALUES ( " & pkcl & "," & ano & ", '" & blocoSeguro & "', 0, GETDATE(), '" & utilizadorSeguro & "', GETDATE(), '" & utilizadorSeguro & "')"
        End If
        ExecuteSQL(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)


    End Sub

    ''' <summary>
    ''' Inserts twenty-one fixed cash-sheet movement types in one batch. By their descriptions, the
    ''' code prefixes group them: E for entries, D for deposits, P for payments and L for
    ''' withdrawals. The final letter of a payment code gives the means: C for cheque, T for
    ''' transfer, N for cash. No existence check is made.
    ''' </summary>
    Public Shared Sub CriaRegistosTabelaTipoMovimentoFolhaCofre()

        Dim sql As String = ""

        ' Codes such as 'E_Col5' are the values stored in CodigoMovimento. Any code elsewhere that
        ' looks a type up by code depends on these exact strings.
        sql = "INSERT INTO D_TipoMovimentoFolhaCofre (CodigoMovimento, DescricaoMovimento, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                           "VALUES ('E_Col5', 'Entrada Coluna 5', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO') ;"

        sql = sql & "INSERT INTO D_TipoMovimentoFolhaCofre (CodigoMovimento, DescricaoMovimento, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                           "VALUES ('E_Col6', 'Entrada Coluna 6', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO') ;"

        sql = sql & "INSERT INTO D_TipoMovimentoFolhaCofre (CodigoMovimento, DescricaoMovimento, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                           "VALUES ('E_Col7', 'Entrada Coluna 7', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO'); "

        sql = sql & "INSERT INTO D_TipoMovimentoFolhaCofre (CodigoMovimento, DescricaoMovimento, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                           "VALUES ('E_ReqP', 'Entrada Requisição Fundos Pessoal', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO'); "

        sql = sql & "INSERT INTO D_TipoMovimentoFolhaCofre (CodigoMovimento, DescricaoMovimento, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                           "VALUES ('E_ReqC', 'Entrada Requisição Fundos Contabilidade', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO'); "

        sql = sql & "INSERT INTO D_TipoMovimentoFolhaCofre (CodigoMovimento, DescricaoMovimento, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                           "VALUES ('D_B', 'Depósito Bancário', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO'); "

        sql = sql & "INSERT INTO D_TipoMovimentoFolhaCofre (CodigoMovimento, DescricaoMovimento, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                           "VALUES ('D_T', 'Depósito Por Transferencia Bancária', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO'); "

        sql = sql & "INSERT INTO D_TipoMovimentoFolhaCofre (CodigoMovimento, DescricaoMovimento, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                           "VALUES ('P_DocC', 'Pagamento Documentos RDF Cheque', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO'); "

        sql = sql & "INSERT INTO D_TipoMovimentoFolhaCofre (CodigoMovimento, DescricaoMovimento, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                           "VALUES ('P_DocT', 'Pagamento Documentos RDF Transferência', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO'); "

        sql = sql & "INSERT INTO D_TipoMovimentoFolhaCofre (CodigoMovimento, DescricaoMovimento, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                           "VALUES ('P_DocN', 'Pagamento Documentos RDF Numerário', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO'); "

        sql = sql & "INSERT INTO D_TipoMovimentoFolhaCofre (CodigoMovimento, DescricaoMovimento, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                           "VALUES ('P_GuiaPC', 'Pagamento Guias Pessoal Cheque', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO'); "

        sql = sql & "INSERT INTO D_TipoMovimentoFolhaCofre (CodigoMovimento, DescricaoMovimento, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                           "VALUES ('P_GuiaPT', 'Pagamento Guias Pessoal Transferência', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO'); "

        sql = sql & "INSERT INTO D_TipoMovimentoFolhaCofre (CodigoMovimento, DescricaoMovimento, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                           "VALUES ('P_GuiaPN', 'Pagamento Guias Pessoal Numerário', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO'); "

        sql = sql & "INSERT INTO D_TipoMovimentoFolhaCofre (CodigoMovimento, DescricaoMovimento, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                           "VALUES ('P_GuiaCC', 'Pagamento Guias Contabilidade Cheque', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO'); "

        sql = sql & "INSERT INTO D_TipoMovimentoFolhaCofre (CodigoMovimento, DescricaoMovimento, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                           "VALUES ('P_GuiaCT', 'Pagamento Guias Contabilidade Transferência', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO'); "

        sql = sql & "INSERT INTO D_TipoMovimentoFolhaCofre (CodigoMovimento, DescricaoMovimento, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                           "VALUES ('P_GuiaCN', 'Pagamento Guias Contabilidade Numerário', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO'); "

        sql = sql & "INSERT INTO D_TipoMovimentoFolhaCofre (CodigoMovimento, DescricaoMovimento, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                           "VALUES ('P_FolhaC', 'Pagamento Folhas Vencimentos Cheque', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO'); "

        sql = sql & "INSERT INTO D_TipoMovimentoFolhaCofre (CodigoMovimento, DescricaoMovimento, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                           "VALUES ('P_FolhaT', 'Pagamento Folhas Vencimentos Transferência', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO'); "

        sql = sql & "INSERT INTO D_TipoMovimentoFolhaCofre (CodigoMovimento, DescricaoMovimento, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                           "VALUES ('P_FolhaN', 'Pagamento Folhas Vencimentos Numerário', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO'); "

        sql = sql & "INSERT INTO D_TipoMovimentoFolhaCofre (CodigoMovimento, DescricaoMovimento, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                           "VALUES ('L_Cheque', 'Levantamento Por Cheque', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO'); "

        ' This is the last statement, with no trailing semicolon. Appending another type requires
        ' adding a separator here.
        sql = sql & "INSERT INTO D_TipoMovimentoFolhaCofre (CodigoMovimento, DescricaoMovimento, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                           "VALUES ('L_T', 'Levantamento Por Talão', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO') "

        ExecuteSQL(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

    End Sub

    ''' <summary>
    ''' Creates twelve month rows, months 1 to 12, for one year and school. Every month starts
    ''' unlocked (Bloqueado 0). All twelve INSERTs are sent as one batch.
    ''' </summary>
    Public Shared Sub CriaRegistosMeses(anoeconomico As Integer, idescola As Integer)

        Dim sql As String = ""

        For i As Integer = 1 To 12
            ' The statements are concatenated back to back with no separator. For 2015 and school
            ' 3, the batch holds twelve INSERTs whose values run from (1, 0, 2015, 3, ...) to (12,
            ' 0, 2015, 3, ...).
            sql = sql & "INSERT INTO D_MesesAnoEconomico (Mes, Bloqueado, AnoEconomico, FK_Escola, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                               "VALUES (" & i & ", 0, " & anoeconomico & ", " & idescola & ", GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO')"
        Next

        ExecuteSQL(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)

    End Sub

    ''' <summary>
    ''' Adds an SAE record only when no row with PK_SAE equal to ID exists yet.
    ''' </summary>
    Public Shared Sub CriaNovoRegisto_SAE(ID As Integer, Descricao As String)

        Dim sql As String = ""

        ' Verifica se existe SAE
        sql = "SELECT PK_SAE FROM D_SAE WHERE (PK_SAE = " & ID & ") GROUP BY PK_SAE"
        Dim ds_SAE = GetDataSet(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
        ' The INSERT gives only Descricao. PK_SAE is not set here, so its value is left to the
        ' database and the ID used in the check is not written.
        If ds_SAE.Tables(0).Rows.Count = 0 Then
            sql = "INSERT INTO D_SAE (Descricao) VALUES ('" & Replace(Descricao, "'", "''") & "')"
            ExecuteSQL(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
        End If

    End Sub

    ''' <summary>
    ''' Adds funding source FF for a year, but only when the year already has at least one funding
    ''' source and FF is not among them. Versao is recorded as the creating and modifying user.
    ''' Ordem controls whether an Ordenacao value is written.
    ''' </summary>
    Public Shared Sub CriaNovaFonteFinanciamento(FF As String, Ano As Integer, Versao As String, Ordem As Integer)

        Dim sql As String = ""

        ' Verifica se existe registo a clonar
        sql = "SELECT PK_FonteFinanciamento FROM D_FonteFinanciamento WHERE (AnoEconomico = " & Ano & ") GROUP BY PK_FonteFinanciamento"
        Dim ds_FF = GetDataSet(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
        ' A year with no funding sources at all is left untouched. Callers therefore cannot use
        ' this method to create a year's first source.
        If ds_FF.Tables(0).Rows.Count = 0 Then
            Exit Sub
        End If

        ' Verifica se existe registo 
        If GetPKFonteFinanciamento(FF, Ano) = 0 Then
            Dim ffSeguro As String = Replace(FF, "'", "''")
            Dim versaoSegura As String = Replace(Versao, "'", "''")
            ' An Ordem of 0 or less leaves Ordenacao out of the column list, so the column gets
            ' whatever the table supplies. For example, Ordem 3 writes 3, while Ordem 0 writes
            ' nothing.
            If Ordem > 0 Then
                ' FF is written both as the number and as the description, quoted as text.
                ' FFConjunta is always 0.
                sql = "INSERT INTO D_FonteFinanciamento (AnoEconomico, NumFonteFinanciamento, Descricao, FFConjunta, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy, Ordenacao) " & _
                                                                           "VALUES (" & Ano & ", '" & ffSeguro & "', '" & ffSeguro & "', 0, GETDATE(), '" & versaoSegura & "', GETDATE(), '" & versaoSegura & "'," & Ordem & ") ;"
            Else
                sql = "INSERT INTO D_FonteFinanciamento (AnoEconomico, NumFonteFinanciamento, Descricao, FFConjunta, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) " & _
                                                                          "VALUES (" & Ano & ", '" & ffSeguro & "', '" & ffSeguro & "', 0, GETDATE(), '" & versaoSegura & "', GETDATE(), '" & versaoSegura & "') ;"
            End If


            ExecuteSQL(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
        End If

    End Sub

    ''' <summary>
    ''' Returns the key of funding source FF in year Ano. It returns 0 when there is no match or the
    ''' key is NULL. FF is compared as quoted text, and the first returned row is used when several
    ''' match.
    ''' </summary>
    Public Shared Function GetPKFonteFinanciamento(FF As String, Ano As Integer) As Integer

        Dim sql As String = ""

        sql = "SELECT PK_FonteFinanciamento FROM D_FonteFinanciamento WHERE (AnoEconomico = " & Ano & ") AND (NumFonteFinanciamento = '" & Replace(FF, "'", "''") & "') GROUP BY PK_FonteFinanciamento"
        Dim ds_FF = GetDataSet(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
        If ds_FF.Tables(0).Rows.Count <> 0 Then
            If ds_FF.Tables(0).Rows(0).Item(0) IsNot DBNull.Value Then
                ' The Object cell is converted implicitly to the Integer return type.
                Return ds_FF.Tables(0).Rows(0).Item(0)
            End If
        End If
        Return 0

    End Function

    ''' <summary>
    ''' Inserts one rubrica/sub-line pair into D_RubricasContabilidade only when that exact pair is
    ''' not already there. A second call with the same pair does nothing.
    ''' </summary>
    Public Shared Sub CriaNovoRegistoTabelaRubricasContabilidade(Rubrica As String, SubAlinea As String)

        Dim sql As String = ""
        Dim rubricaSegura As String = Replace(Rubrica, "'", "''")
        Dim subAlineaSegura As String = Replace(SubAlinea, "'", "''")

        ' Both parts of the pair must match. For example, ('06.02.03', '09') counts as present
        ' even when only ('06.02.03', '00') was looked for earlier, because each pair is checked
        ' on its own.
        sql = "SELECT PK_RubricasContabilidade FROM D_RubricasContabilidade WHERE (Rubrica = '" & rubricaSegura & "') AND (SubAlinea = '" & subAlineaSegura & "') GROUP BY PK_RubricasContabilidade"
        Dim ds_Rubrica = GetDataSet(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
        If ds_Rubrica.Tables(0).Rows.Count = 0 Then
            sql = "INSERT INTO D_RubricasContabilidade (Rubrica, SubAlinea, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES ('" & rubricaSegura & "', '" & subAlineaSegura & "', GETDATE(), 'GALMELIO', GETDATE(), 'GALMELIO') ;"
            ExecuteSQL(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql)
        End If

    End Sub

End Class
End Namespace
