' Two maintenance routines that rewrite a school's accounting records in place with SQL built as
' text. The first moves the 2018 year-end closing entries from accounts 831, 881 and 811 to
' account 818. It logs the affected entry numbers before that change and then cancels each entry
' through ContasService. The second replaces one date with another in every date column of
' requirement lists, commitments and their ledger entries, in the Contabilidade database and, when
' asked, in the GalmelioAse database. Each routine ends with a log record or with its
' cancellations, and those steps depend on the earlier updates having run.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DAL.Models
Imports ContabilidadeDAL.DAL.Models.ContasCorrentes
Imports ContabilidadeDAL.EntidadesPOCP
Imports GalmelioDal.Models.Views
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Queries
Imports GalmelioServices.GLOBAL_
Imports Db = ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers

Namespace DAL
    Partial Public Class AuxiliosContasService

        ''' <summary>
        ''' Works only on year 2018 and on closing entries whose type is DEMORESULTADOSMES13. If no
        ''' entry numbers match for the school, it returns before writing any log record or changing
        ''' any row. Otherwise the order is fixed: log the numbers, rewrite the account to 818, then
        ''' cancel each entry with DataAnulacao as the cancellation date.
        ''' </summary>
        Public Sub CorrigeContasEncerramentoAno2018(IdEscola As Integer, DataAnulacao As Date, UtilizadorLOG As String)

            Dim AnoEconomico As Integer = 2018
            ' The ledger table depends on the economic year. UtilsSNCService supplies both the
            ' table name and the column prefix (_NomeTabelaPCampos). The select puts that prefix
            ' before each column, but the update further down writes bare column names.
            Dim tabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            Dim QuerySelect As String

            QuerySelect = "SELECT DISTINCT " & tabMLancPoc._NomeTabelaPCampos & "NumeroLancamento "
            QuerySelect &= "FROM " & tabMLancPoc._NomeTabela & " "

            ' The year and the three account codes are inlined as literals. The entry type name is
            ' also concatenated into the text. Only the school id is passed as a SQL parameter.
            QuerySelect &= "WHERE " & tabMLancPoc._NomeTabelaPCampos & "AnoEconomico =" & AnoEconomico & " AND " & tabMLancPoc._NomeTabelaPCampos & "ContaPOC IN ('831','881','811') "
            QuerySelect &= "AND " & tabMLancPoc._NomeTabelaPCampos & "CodigoTipoLancamento = '" & OrigemLancamento.DEMORESULTADOSMES13.NomeReduzido & "' "
            QuerySelect &= "AND " & tabMLancPoc._NomeTabelaPCampos & "FK_Escola = @IdEscola "

            Dim dtNumerosLancamento As DataTable = SQL.Q(Db.Contabilidade, QuerySelect, SQL.Parameter("IdEscola", IdEscola))
            ' An empty result means there is nothing to correct, so nothing below runs.
            If dtNumerosLancamento.Rows.Count = 0 Then Exit Sub

            ' Turns the NumeroLancamento column into a list of values. The query already used
            ' DISTINCT, so this step mainly extracts the column.
            Dim ListNumerosLancamento = dtNumerosLancamento.Distinct("NumeroLancamento").ToList

            Dim UtilServ As New UtilService()

            Dim serviceGlobal As New DAL.UtilService
            Dim listOfListNumerosLancamento As List(Of List(Of Integer))
            ' The list is passed to GetSplittedList with a size of 2000. Each resulting sublist
            ' becomes one log record, which keeps each comma-joined text bounded by that chunk
            ' size.
            listOfListNumerosLancamento = serviceGlobal.GetSplittedList(ListNumerosLancamento, 2000)

            For Each numerosLancamento In listOfListNumerosLancamento
                ' The numbers are logged before the account is rewritten. After the update they no
                ' longer match the 831/881/811 filter, so this log is the only record of which
                ' entries this routine touched.
                UtilServ.SaveRegistoLOG(2018, "CORRECAO_NUMLANC_ANULADOS2018", String.Join(",", numerosLancamento), Nothing, UtilizadorLOG)
            Next

            Dim QueryUpdate As String

            QueryUpdate = "UPDATE " & tabMLancPoc._NomeTabela & " "
            ' Rows set to 818 drop out of this WHERE clause and out of the select above. A second
            ' run for the same school therefore finds no rows unless new ones with the old
            ' accounts exist.
            QueryUpdate &= "SET ContaPOC ='818', ModifiedOn = GETDATE(), ModifiedBy = @UtilizadorLOG "

            ' Repeats the select's filter but hardcodes 2018 in the text instead of using
            ' AnoEconomico. Keep the two statements matching if either one changes.
            QueryUpdate &= "WHERE AnoEconomico = 2018 AND ContaPOC IN ('831','881','811') AND CodigoTipoLancamento = '" & OrigemLancamento.DEMORESULTADOSMES13.NomeReduzido & "' AND FK_Escola = @IdEscola "
            SQL.X(Db.Contabilidade, QueryUpdate, SQL.Parameter("UtilizadorLOG", UtilizadorLOG), SQL.Parameter("IdEscola", IdEscola))

            Dim ExCon = New ContasService()

            ' Cancellation runs once per entry number over the full list, not over the 2000-size
            ' chunks. It runs only after the account update has already been executed.
            For Each numerosLancamento In ListNumerosLancamento

                ExCon.AnularPacoteLancamentos_V2(AnoEconomico, IdEscola, numerosLancamento, UtilizadorLOG, DataAnulacao, Nothing, Nothing)

            Next

        End Sub

        ''' <summary>
        ''' Replaces DataAtual with DataNova for one school and economic year. Each date column gets
        ''' its own UPDATE that matches only rows where that column equals DataAtual. For example,
        ''' with DataAtual 01-03-2020 and DataNova 05-03-2020, a requirement list with DataRelacao
        ''' 01-03-2020 and DataCabimento 02-03-2020 gets only DataRelacao changed. A row whose other
        ''' date columns also equal DataAtual gets each of them changed by its own statement.
        ''' </summary>
        Public Sub AlteraDataCompromisso(IdEscola As Integer, AnoEconomico As Integer, DataAtual As Date, DataNova As Date, TemASE As Boolean, UtilizadorLOG As String)

            Dim UtilServ = New UtilService()

            ' The ledger table is chosen by AnoEconomico, so the ledger updates below hit that
            ' year's table.
            Dim tabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

            '########################################################################
            '############################## MESTRES #################################
            '########################################################################
            '#### M_RelacaoNecessidades
            Dim queryUPDATE As String = "UPDATE M_RelacaoNecessidades SET DataRelacao=@DataNova, ModifiedOn=GETDATE(),ModifiedBy=@UtilizadorLOG "
            ' Both dates go through ToSqlDate before binding, so the equality test compares the
            ' converted values. Rows holding any other date in this column are left alone.
            queryUPDATE &= "WHERE AnoEconomico=@AnoEconomico AND DataRelacao=@DataAtual AND FK_Escola=@IdEscola "

            SQL.X(Db.Contabilidade, queryUPDATE, SQL.Parameter("DataNova", DataNova.ToSqlDate), SQL.Parameter("UtilizadorLOG", UtilizadorLOG), _
                  SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("DataAtual", DataAtual.ToSqlDate), SQL.Parameter("IdEscola", IdEscola))

            queryUPDATE = "UPDATE M_RelacaoNecessidades SET DataCabimento=@DataNova, ModifiedOn=GETDATE(),ModifiedBy=@UtilizadorLOG "
            queryUPDATE &= "WHERE AnoEconomico=@AnoEconomico AND DataCabimento=@DataAtual AND FK_Escola=@IdEscola "

            SQL.X(Db.Contabilidade, queryUPDATE, SQL.Parameter("DataNova", DataNova.ToSqlDate), SQL.Parameter("UtilizadorLOG", UtilizadorLOG), _
                  SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("DataAtual", DataAtual.ToSqlDate), SQL.Parameter("IdEscola", IdEscola))

            queryUPDATE = "UPDATE M_RelacaoNecessidades SET DataAutorizacao=@DataNova, ModifiedOn=GETDATE(),ModifiedBy=@UtilizadorLOG "
            queryUPDATE &= "WHERE AnoEconomico=@AnoEconomico AND DataAutorizacao=@DataAtual AND FK_Escola=@IdEscola "

            SQL.X(Db.Contabilidade, queryUPDATE, SQL.Parameter("DataNova", DataNova.ToSqlDate), SQL.Parameter("UtilizadorLOG", UtilizadorLOG), _
                  SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("DataAtual", DataAtual.ToSqlDate), SQL.Parameter("IdEscola", IdEscola))

            queryUPDATE = "UPDATE M_RelacaoNecessidades SET DataEconomato=@DataNova, ModifiedOn=GETDATE(),ModifiedBy=@UtilizadorLOG "
            queryUPDATE &= "WHERE AnoEconomico=@AnoEconomico AND DataEconomato=@DataAtual AND FK_Escola=@IdEscola "

            SQL.X(Db.Contabilidade, queryUPDATE, SQL.Parameter("DataNova", DataNova.ToSqlDate), SQL.Parameter("UtilizadorLOG", UtilizadorLOG), _
                  SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("DataAtual", DataAtual.ToSqlDate), SQL.Parameter("IdEscola", IdEscola))

            '#### R_RelacaoNecessidades
            If TemASE Then
                ' Requirement lists in the GalmelioAse database are updated only when TemASE is
                ' true. This table names its column DataCabimentacao, while the Contabilidade
                ' table uses DataCabimento.
                queryUPDATE = "UPDATE R_RelacaoNecessidades SET DataRelacao=@DataNova, ModifiedOn=GETDATE(),ModifiedBy=@UtilizadorLOG "
                queryUPDATE &= "WHERE AnoEconomico=@AnoEconomico AND DataRelacao=@DataAtual AND FK_Escola=@IdEscola "

                SQL.X(Db.GalmelioAse, queryUPDATE, SQL.Parameter("DataNova", DataNova.ToSqlDate), SQL.Parameter("UtilizadorLOG", UtilizadorLOG), _
                      SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("DataAtual", DataAtual.ToSqlDate), SQL.Parameter("IdEscola", IdEscola))

                queryUPDATE = "UPDATE R_RelacaoNecessidades SET DataCabimentacao=@DataNova, ModifiedOn=GETDATE(),ModifiedBy=@UtilizadorLOG "
                queryUPDATE &= "WHERE AnoEconomico=@AnoEconomico AND DataCabimentacao=@DataAtual AND FK_Escola=@IdEscola "

                SQL.X(Db.GalmelioAse, queryUPDATE, SQL.Parameter("DataNova", DataNova.ToSqlDate), SQL.Parameter("UtilizadorLOG", UtilizadorLOG), _
                      SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("DataAtual", DataAtual.ToSqlDate), SQL.Parameter("IdEscola", IdEscola))

                queryUPDATE = "UPDATE R_RelacaoNecessidades SET DataAutorizacao=@DataNova, ModifiedOn=GETDATE(),ModifiedBy=@UtilizadorLOG "
                queryUPDATE &= "WHERE AnoEconomico=@AnoEconomico AND DataAutorizacao=@DataAtual AND FK_Escola=@IdEscola "

                SQL.X(Db.GalmelioAse, queryUPDATE, SQL.Parameter("DataNova", DataNova.ToSqlDate), SQL.Parameter("UtilizadorLOG", UtilizadorLOG), _
                      SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("DataAtual", DataAtual.ToSqlDate), SQL.Parameter("IdEscola", IdEscola))

                queryUPDATE = "UPDATE R_RelacaoNecessidades SET DataEconomato=@DataNova, ModifiedOn=GETDATE(),ModifiedBy=@UtilizadorLOG "
                queryUPDATE &= "WHERE AnoEconomico=@AnoEconomico AND DataEconomato=@DataAtual AND FK_Escola=@IdEscola "

                SQL.X(Db.GalmelioAse, queryUPDATE, SQL.Parameter("DataNova", DataNova.ToSqlDate), SQL.Parameter("UtilizadorLOG", UtilizadorLOG), _
                      SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("DataAtual", DataAtual.ToSqlDate), SQL.Parameter("IdEscola", IdEscola))
            End If


            '#### M_Lancamentos
            queryUPDATE = "UPDATE " & tabMLancPoc._NomeTabela & " SET DataLancamento=@DataNova,ModifiedOn=GETDATE(),ModifiedBy=@UtilizadorLOG "
            ' Moves only ledger rows linked to a requirement list (FK_RelacaoNecessidade>0). Rows
            ' without that link, or whose date differs from DataAtual, keep their date.
            queryUPDATE &= "WHERE AnoEconomico=@AnoEconomico AND DataLancamento=@DataAtual AND FK_Escola=@IdEscola AND FK_RelacaoNecessidade>0 "

            SQL.X(Db.Contabilidade, queryUPDATE, SQL.Parameter("DataNova", DataNova.ToSqlDate), SQL.Parameter("UtilizadorLOG", UtilizadorLOG), _
                  SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("DataAtual", DataAtual.ToSqlDate), SQL.Parameter("IdEscola", IdEscola))


            ' Handles the rows linked through the SASE requirement-list key. A row already moved
            ' by the previous statement no longer equals DataAtual, so this statement does not
            ' touch it again.
            queryUPDATE = "UPDATE " & tabMLancPoc._NomeTabela & " SET DataLancamento=@DataNova,ModifiedOn=GETDATE(),ModifiedBy=@UtilizadorLOG "
            queryUPDATE &= "WHERE AnoEconomico=@AnoEconomico AND DataLancamento=@DataAtual AND FK_Escola=@IdEscola AND FK_RelacaoNecessidadeSASE>0 "

            SQL.X(Db.Contabilidade, queryUPDATE, SQL.Parameter("DataNova", DataNova.ToSqlDate), SQL.Parameter("UtilizadorLOG", UtilizadorLOG), _
                SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("DataAtual", DataAtual.ToSqlDate), SQL.Parameter("IdEscola", IdEscola))

            '#### M_Encargos
            queryUPDATE = "UPDATE m_encargo SET datacompromisso=@DataNova,modifiedON=GETDATE(),ModifiedBy=@UtilizadorLOG "
            ' Commitments in the Contabilidade database are always updated, whatever TemASE says.
            ' Three columns are updated, each by its own statement.
            queryUPDATE &= "WHERE anoeconomico=@AnoEconomico AND DataCompromisso=@DataAtual AND fk_escola=@IdEscola "

            SQL.X(Db.Contabilidade, queryUPDATE, SQL.Parameter("DataNova", DataNova.ToSqlDate), SQL.Parameter("UtilizadorLOG", UtilizadorLOG), _
                  SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("DataAtual", DataAtual.ToSqlDate), SQL.Parameter("IdEscola", IdEscola))

            queryUPDATE = "UPDATE m_encargo SET dataRDF=@DataNova,modifiedON=GETDATE(),ModifiedBy=@UtilizadorLOG "
            queryUPDATE &= "WHERE anoeconomico=@AnoEconomico AND DataRDF=@DataAtual AND fk_escola=@IdEscola "

            SQL.X(Db.Contabilidade, queryUPDATE, SQL.Parameter("DataNova", DataNova.ToSqlDate), SQL.Parameter("UtilizadorLOG", UtilizadorLOG), _
                  SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("DataAtual", DataAtual.ToSqlDate), SQL.Parameter("IdEscola", IdEscola))

            queryUPDATE = "UPDATE m_encargo SET dataRequisicao=@DataNova,modifiedON=GETDATE(),ModifiedBy=@UtilizadorLOG "
            queryUPDATE &= "WHERE anoeconomico=@AnoEconomico AND dataRequisicao=@DataAtual AND fk_escola=@IdEscola "

            SQL.X(Db.Contabilidade, queryUPDATE, SQL.Parameter("DataNova", DataNova.ToSqlDate), SQL.Parameter("UtilizadorLOG", UtilizadorLOG), _
                  SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("DataAtual", DataAtual.ToSqlDate), SQL.Parameter("IdEscola", IdEscola))

            ' With TemASE false, the records in the GalmelioAse database keep DataAtual while the
            ' accounting records move to DataNova.
            If TemASE Then
                ' This m_encargo table is in the GalmelioAse database. Its commitment column is
                ' DataDeCompromisso, unlike DataCompromisso in the Contabilidade table.
                queryUPDATE = "UPDATE m_encargo SET DataDeCompromisso=@DataNova,modifiedON=GETDATE(),ModifiedBy=@UtilizadorLOG "
                queryUPDATE &= "WHERE anoeconomico=@AnoEconomico AND DataDeCompromisso=@DataAtual AND fk_escola=@IdEscola "

                SQL.X(Db.GalmelioAse, queryUPDATE, SQL.Parameter("DataNova", DataNova.ToSqlDate), SQL.Parameter("UtilizadorLOG", UtilizadorLOG), _
                      SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("DataAtual", DataAtual.ToSqlDate), SQL.Parameter("IdEscola", IdEscola))

                queryUPDATE = "UPDATE m_encargo SET DataRDF=@DataNova,modifiedON=GETDATE(),ModifiedBy=@UtilizadorLOG "
                queryUPDATE &= "WHERE anoeconomico=@AnoEconomico AND DataRDF=@DataAtual AND fk_escola=@IdEscola "

                SQL.X(Db.GalmelioAse, queryUPDATE, SQL.Parameter("DataNova", DataNova.ToSqlDate), SQL.Parameter("UtilizadorLOG", UtilizadorLOG), _
                      SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("DataAtual", DataAtual.ToSqlDate), SQL.Parameter("IdEscola", IdEscola))

                queryUPDATE = "UPDATE m_encargo SET DataRequisicao=@DataNova,modifiedON=GETDATE(),ModifiedBy=@UtilizadorLOG "
                queryUPDATE &= "WHERE anoeconomico=@AnoEconomico AND DataRequisicao=@DataAtual AND fk_escola=@IdEscola "

                SQL.X(Db.GalmelioAse, queryUPDATE, SQL.Parameter("DataNova", DataNova.ToSqlDate), SQL.Parameter("UtilizadorLOG", UtilizadorLOG), _
                      SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("DataAtual", DataAtual.ToSqlDate), SQL.Parameter("IdEscola", IdEscola))
            End If

            '#### M_Lancamentos: os de cima são da relação, estes são dos encargos (FK_Encargo>0)

            queryUPDATE = "UPDATE " & tabMLancPoc._NomeTabela & " SET DataLancamento=@DataNova,ModifiedOn=GETDATE(),ModifiedBy=@UtilizadorLOG "
            ' Second pass over the ledger, this time for rows tied to a commitment (FK_Encargo>0).
            ' It runs after the commitment updates. A row also linked to a requirement list was
            ' already moved above and is not matched again.
            queryUPDATE &= "WHERE AnoEconomico=@AnoEconomico AND DataLancamento=@DataAtual AND FK_Escola=@IdEscola AND FK_Encargo>0 "

            SQL.X(Db.Contabilidade, queryUPDATE, SQL.Parameter("DataNova", DataNova.ToSqlDate), SQL.Parameter("UtilizadorLOG", UtilizadorLOG), _
                 SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("DataAtual", DataAtual.ToSqlDate))


            queryUPDATE = "UPDATE " & tabMLancPoc._NomeTabela & " SET DataLancamento=@DataNova,ModifiedOn=GETDATE(),ModifiedBy=@UtilizadorLOG "
            ' Same as above for rows linked through the SASE commitment key.
            queryUPDATE &= "WHERE AnoEconomico=@AnoEconomico AND DataLancamento=@DataAtual AND FK_Escola=@IdEscola AND FK_EncargoSASE>0 "

            SQL.X(Db.Contabilidade, queryUPDATE, SQL.Parameter("DataNova", DataNova.ToSqlDate), SQL.Parameter("UtilizadorLOG", UtilizadorLOG), _
                SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("DataAtual", DataAtual.ToSqlDate), SQL.Parameter("IdEscola", IdEscola))

            ' The log record is written after all the updates. It holds only the old and new dates
            ' formatted as dd-MM-yyyy, not the rows that changed.
            UtilServ.SaveRegistoLOG(AnoEconomico, "AUX. ALTERAÇÃO. DATA COMP. DE X PARA Y", "DATA ALTERADA DE COMPROMISSO/RELAÇÃO NEC./LANÇAMENTOS DE " & DataAtual.ToString("dd-MM-yyyy") & " PARA " & DataNova.ToString("dd-MM-yyyy"), Nothing, UtilizadorLOG)

        End Sub

    End Class
End Namespace
