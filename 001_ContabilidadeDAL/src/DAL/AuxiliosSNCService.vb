' Runs start-up maintenance over the accounting database: checks that post missing lançamentos,
' one-off rewrites of account codes in the per-year lançamentos tables, the plan of accounts and
' balance values, bulk annulment of lançamento packages by type, and checks that send an email
' when they find problem data. Every method works directly through SQL.Q for reads and SQL.X for
' writes on the Contabilidade connection, and gets the per-year lançamentos table and its column
' prefix from UtilsSNCService.GetTableNameLancamentosPOC. New entries and annulments go through
' ContasService, and most account fixes finish by asking MapaBalanceteService to recalculate the
' year's balance. The account-rewrite routines share log tables (D_CorrigeLancConta2_*), which
' each of them reads before changing a row, so a rerun or a sibling version skips rows that were
' already rewritten. Two of them chain into a follow-up version at the end, so one call runs both
' passes in a fixed order.
Imports ContabilidadeDAL.DALContab
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Collections
Imports InovarServices
Imports InovarDal
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper
Namespace DAL
''' <summary>
''' Holds no fields; each method builds the services it needs and talks to the database itself, so
''' calls are independent and can run in any order, apart from the chained V2/V3 pairs noted below.
''' Many queries and helper calls use 1 as the school key even when an IdEscola argument is passed
''' in.
''' </summary>
Public Class AuxiliosSNCService


    ' Insere plano de contas oficial caso não exista
    Public Sub CheckPlanoContasSNC2018Completo(ByVal UtilizadorLOG As String)
        'Primeira verificação 2018
        Dim strSql As String = "SELECT PK_AnoEconomico FROM D_AnoEconomico WHERE (Ano = 2018) GROUP BY PK_AnoEconomico "
        ' Makes two cheap probes before doing anything destructive. If the 2018 economic year does
        ' not exist, the plan was never started and there is nothing to rebuild. GROUP BY on the
        ' key only removes duplicate rows; the code looks only at whether any row came back.
        Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)
        If dt.Rows.Count = 0 Then
            'dos de contas nao foi iniciado logo nao tem de ser validado nesta tarefa
            Exit Sub
        End If

        'Segunda verificação 2018 - como unica coisa que falta inserir neste plano incluido no final de Novembro
        strSql = "SELECT PK_ContaPOC FROM D_ContasPOC WHERE(AnoCivil = 2018) AND (CodigoConta = '64396') GROUP BY PK_ContaPOC "
        ' A single account code serves as the marker. Once the rebuild below has inserted it,
        ' later start-ups stop here, so in practice the delete and reinsert run once per database.
        dt = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)
        If dt.Rows.Count > 0 Then
            'se possuir já a conta do plano 2018 atualizado nao validamos mais
            Exit Sub
        End If

        ' The audit record is written before the delete, so the log shows the action even if a
        ' later step throws.
        Dim u As New UtilService
        u.SaveRegistoLOG(2018, "APAGOU PLANO CONTAS SNC 2018 V3", "Tarefa Arranque Apagar Plano", Nothing, UtilizadorLOG)

        ' Only accounts whose AlteracaoEscola is null or 0 are removed. ISNULL turns a null flag
        ' into 0, so such rows also count as unedited, and school-edited 2018 accounts stay in
        ' place next to the reinserted plan.
        strSql = "DELETE FROM " & Tables.D_ContasPOC & " WHERE (AnoCivil = 2018) AND (ISNULL(AlteracaoEscola,0) = 0)"
        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)

        Dim c As New ContasSNCService
        ' Reinserts the official plan for year 2018 through ContasSNCService, passing school 1,
        ' the caller's user name and the fixed arguments as they are. The delete above is a
        ' separate SQL.X call that this method does not undo.
        c.InsertPlanoContasSNCBaseDados(1, 2018, False, UtilizadorLOG, Nothing, 5000)

    End Sub

    ''' <summary>
    ''' Finds requisições de fundos of year Ano, school 1, whose guias de reposição de saldos are
    ''' fully matched by paid rubricas, and adds a four-line FCREQMATE package where no live entry
    ''' on the 16.01.03.01.10 suffix exists yet. Each requisição/fonte pair is handled on its own;
    ''' one that fails a check is skipped and the loop goes on to the next.
    ''' </summary>
    Public Sub CheckEntradaReqFundosGuiasRepSaldos(ByVal Ano As Integer, ByVal UtilizadorLOG As String)
        Dim strSql As String
        Dim dt As DataTable
        Dim cs As New ContasService()
        ' All lançamentos built below carry this origin, the same one the existing-entry query
        ' filters on as 'FCREQMATE'.
        Dim OL = OrigemLancamento.FCREQMATE

        ' Groups by requisição and fonte de financiamento, so one requisição with guias on two
        ' fontes yields two rows, each with its own TotalGuia. A guia counts only when the link
        ' table points to it and its NReqFundos also equals the requisição number.
        strSql = "SELECT M_RequisicaoFundos.PK_RequisicaoFundos, SUM(G_GuiaRepSaldos.Valor) AS TotalGuia, G_GuiaRepSaldos.FK_FonteFinanciamento "
        strSql &= "FROM M_RequisicaoFundosGuias INNER JOIN "
        strSql &= "M_RequisicaoFundos ON M_RequisicaoFundosGuias.FK_RequisicaoFundos = M_RequisicaoFundos.PK_RequisicaoFundos INNER JOIN "
        strSql &= "G_GuiaRepSaldos ON M_RequisicaoFundosGuias.FK_GuiaRepSaldos = G_GuiaRepSaldos.PK_GuiaRepSaldos AND "
        strSql &= "M_RequisicaoFundos.NumeroRequisicao = G_GuiaRepSaldos.NReqFundos "
        strSql &= "WHERE (M_RequisicaoFundos.AnoEconomico = @Ano) AND (M_RequisicaoFundos.FK_Escola = 1) "
        strSql &= "GROUP BY M_RequisicaoFundos.PK_RequisicaoFundos, G_GuiaRepSaldos.FK_FonteFinanciamento "
        dt = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of Integer)("Ano", Ano))

        ' mlp supplies both the table name for the year and the column prefix that is put before
        ' each column name in the queries below.
        Dim mlp = UtilsSNCService.GetTableNameLancamentosPOC(Ano)


        For Each drup As DataRow In dt.Rows
            Dim pkReq As Integer = Data.DataRows.Try(drup, "PK_RequisicaoFundos", 0)
            Dim fkFF As Integer = Data.DataRows.Try(drup, "FK_FonteFinanciamento", 0)
            ' Rounded to 2 decimals so that the equality test below is not upset by the binary
            ' sum, e.g. 0.1 + 0.2 gives 0.30000000000000004 and rounds to 0.3.
            Dim TotalGuia As Double = UtilService.Arredonda(Data.DataRows.Try(Of Double)(drup, "TotalGuia", 0), 2)

            ' Sums only rubricas with a payment date, per requisição and fonte. HAVING keeps the
            ' single group for this pair, so the result has at most one row.
            Dim sql2 As String = "SELECT FK_RequisicaoFundos, FK_FonteFinanciamento, SUM(Valor) AS TotalReq "
            sql2 &= "FROM M_RequisicaoFundosRubricas "
            sql2 &= "WHERE (DataPagamento Is Not NULL) "
            sql2 &= "GROUP BY FK_RequisicaoFundos, FK_FonteFinanciamento "
            sql2 &= "HAVING (FK_RequisicaoFundos = @PKReq) and (FK_FonteFinanciamento = @FKFF) "
            Dim dtrf As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, sql2, SQL.Parameter(Of Integer)("PKReq", pkReq) _
                                            , SQL.Parameter(Of Integer)("FKFF", fkFF))
            Dim TotalReq As Double = 0
            ' With no paid rubricas TotalReq stays 0, so any non-zero guia total fails the next
            ' test.
            If dtrf.Rows.Count > 0 Then TotalReq = UtilService.Arredonda(Data.DataRows.Try(Of Double)(dtrf.Rows(0), "TotalReq", 0), 2)

            ' Only fully settled requisições go on. For example, a guia total of 150.00 against
            ' paid rubricas of 120.50 skips this pair until the rest is paid.
            If TotalGuia <> TotalReq Then Continue For

            ' Lists the live FCREQMATE lines of this requisição on a folha de cofre. Excluded are
            ' lines that are themselves annulments (AnulacaoDePK not null) and lines that some
            ' other row annuls (the self-join La finds the annulling row; La.AnulacaoDePK null
            ' means there is none). In LIKE '%_16.01.03.01.10' the '_' matches any one character
            ' and the dots are literal, so TemRegistoCorreto is 1 for accounts ending in that
            ' suffix after at least one other character.
            sql2 = "SELECT DISTINCT "
            sql2 &= mlp._NomeTabelaPCampos & "DescricaoLancamento, " & mlp._NomeTabelaPCampos & "FK_FolhaCofre, CASE WHEN (" & mlp._NomeTabelaPCampos & "Contapoc LIKE '%_16.01.03.01.10') THEN 1 ELSE 0 END AS TemRegistoCorreto "
            sql2 &= "FROM " & mlp._NomeTabela & " LEFT OUTER JOIN "
            sql2 &= mlp._NomeTabela & " AS La ON La.AnulacaoDePK_LancamentoPOC = " & mlp._NomeTabelaPCampos & "PK_LancamentoPOC "
            sql2 &= "WHERE (" & mlp._NomeTabelaPCampos & "FK_Escola = 1) AND (" & mlp._NomeTabelaPCampos & "AnoEconomico = @Ano) AND (" & mlp._NomeTabelaPCampos & "CodigoTipoLancamento = 'FCREQMATE') AND "
            sql2 &= "(" & mlp._NomeTabelaPCampos & "FK_FolhaCofre > 0) AND (" & mlp._NomeTabelaPCampos & "FK_ReqFundosMaterial = @PKReq) AND (" & mlp._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) AND "
            sql2 &= "(La.AnulacaoDePK_LancamentoPOC IS NULL)"
            Dim dtLP As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, sql2, SQL.Parameter(Of Integer)("Ano", Ano) _
                                            , SQL.Parameter(Of Integer)("PKReq", pkReq))
            ' Without any live line there is no folha de cofre to attach the new package to.
            If dtLP.Rows.Count = 0 Then Continue For
            ' Any live line already on the target suffix means this requisição needs nothing more.
            If dtLP.Select("TemRegistoCorreto = 1").Length > 0 Then Continue For

            Dim fkfolhaCofre As Integer = 0
            Dim DescricaoLancamento As String = ""
            ' Collects the distinct folha de cofre keys among the live lines, to see whether the
            ' choice of folha is ambiguous.
            Dim FKFolhasCofres = dtLP.Distinct("FK_FolhaCofre").ToList
            ' With several folhas, the method looks for the one whose cofre entry for this
            ' requisição received exactly TotalGuia. If none matches, it takes the first row's
            ' folha below.
            If FKFolhasCofres.Count > 1 Then
                Dim sqls As String = "SELECT M_FolhaCofreEntrada.FK_FolhaCofre "
                sqls &= "FROM M_FolhaCofreEntrada INNER JOIN "
                sqls &= "M_FolhaCofreEntradaReqFundos ON M_FolhaCofreEntrada.PK_FolhaCofreEntrada = M_FolhaCofreEntradaReqFundos.FK_FolhaCofreEntrada "
                sqls &= "WHERE (M_FolhaCofreEntrada.FK_FolhaCofre IN " & UtilService.BuildIN(FKFolhasCofres, "") & ") AND (M_FolhaCofreEntrada.FK_RequisicaoFundosContabilidade = @PKReq) AND "
                ' TotalGuia is put into the SQL as a literal. Converting the Double uses the
                ' current culture, so a comma decimal becomes a dot, e.g. 1234,5 gives 1234.5.
                sqls &= "(M_FolhaCofreEntradaReqFundos.ValorRecebido = " & Replace(TotalGuia, ",", ".") & ")"
                Dim ddtm = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, sqls, SQL.Parameter(Of Integer)("PKReq", pkReq))
                If ddtm.Rows.Count > 0 Then
                    fkfolhaCofre = Data.DataRows.Try(ddtm.Rows(0), "FK_FolhaCofre", 0)
                End If
                ' Falls back to the first live line when no cofre entry has exactly the guia
                ' amount.
                If fkfolhaCofre = 0 Then fkfolhaCofre = Data.DataRows.Try(dtLP.Rows(0), "FK_FolhaCofre", 0)
            Else
                ' Only this single-folha branch reads DescricaoLancamento. In the multi-folha
                ' branch it stays an empty string, and the new lines are posted with that empty
                ' description.
                fkfolhaCofre = Data.DataRows.Try(dtLP.Rows(0), "FK_FolhaCofre", 0)
                DescricaoLancamento = Data.DataRows.Try(dtLP.Rows(0), "DescricaoLancamento", "")
            End If

            ' The fonte must exist: IsNew means no D_FonteFinanciamento row has key fkFF, and then
            ' no accounts can be built from its number.
            Dim df As New DALContab.D_FonteFinanciamento(fkFF)
            If df.IsNew Then Continue For
            ' A zero folha can only come from a row whose FK_FolhaCofre could not be read, since
            ' the query required FK_FolhaCofre > 0.
            If fkfolhaCofre = 0 Then Continue For

            ' The four account codes are resolved from the base account, the fonte number and each
            ' code, for the current calendar year (Date.Now.Year), not for Ano. The second
            ' BuildContaPoc call adds the prefix and the numeric argument, and its result is what
            ' gets posted and validated.
            Dim contaPoc16 = "16.01.03.01.10"
            Dim conta0152 As String = MapeadorPOC_Oficial.BuildContaPoc(Date.Now.Year, MapeadorPOC_Oficial.GetContaPocOficial(Date.Now.Year, 0, contaPoc16, df.NumFonteFinanciamento, {"0152"}.ToList), df.NumFonteFinanciamento)
            Dim conta0152Trabalho = MapeadorPOC_Oficial.BuildContaPoc("0152.", conta0152, Date.Now.Year, 5)
            Dim conta014 As String = MapeadorPOC_Oficial.BuildContaPoc(Date.Now.Year, MapeadorPOC_Oficial.GetContaPocOficial(Date.Now.Year, 0, contaPoc16, df.NumFonteFinanciamento, {"014"}.ToList), df.NumFonteFinanciamento)
            Dim conta014Trabalho = MapeadorPOC_Oficial.BuildContaPoc("014.", conta014, Date.Now.Year, 4)

            Dim conta0171 As String = MapeadorPOC_Oficial.BuildContaPoc(Date.Now.Year, MapeadorPOC_Oficial.GetContaPocOficial(Date.Now.Year, 0, contaPoc16, df.NumFonteFinanciamento, {"0171"}.ToList), df.NumFonteFinanciamento)
            Dim conta0171Trabalho = MapeadorPOC_Oficial.BuildContaPoc("0171.", conta0171, Date.Now.Year, 5)
            Dim conta0153 As String = MapeadorPOC_Oficial.BuildContaPoc(Date.Now.Year, MapeadorPOC_Oficial.GetContaPocOficial(Date.Now.Year, 0, contaPoc16, df.NumFonteFinanciamento, {"0153"}.ToList), df.NumFonteFinanciamento)
            Dim conta0153Trabalho = MapeadorPOC_Oficial.BuildContaPoc("0153.", conta0153, Date.Now.Year, 5)

            ' Two LancarDebito and two LancarCredito calls with the same TotalGuia give a package
            ' whose debits and credits are equal, e.g. 150.00 produces 300.00 on each side.
            Dim Rubricas As New List(Of DTOLancamentoContaPOC)

            ' Every line is tied to the chosen folha de cofre and this requisição and dated now.
            ' The remaining arguments are passed as given.
            Rubricas.Add(MapeadorLancamentosPoc.LancarDebito(0, fkfolhaCofre, pkReq, 0, OL, conta0152Trabalho, TotalGuia, Date.Now, DescricaoLancamento, -1))
            Rubricas.Add(MapeadorLancamentosPoc.LancarCredito(0, fkfolhaCofre, pkReq, 0, OL, conta014Trabalho, TotalGuia, Date.Now, DescricaoLancamento, -1))
            Rubricas.Add(MapeadorLancamentosPoc.LancarDebito(0, fkfolhaCofre, pkReq, 0, OL, conta0171Trabalho, TotalGuia, Date.Now, DescricaoLancamento, -1))
            Rubricas.Add(MapeadorLancamentosPoc.LancarCredito(0, fkfolhaCofre, pkReq, 0, OL, conta0153Trabalho, TotalGuia, Date.Now, DescricaoLancamento, -1))

            ' Validation works on the distinct account codes only, so the four lines give at most
            ' four codes to check.
            Dim listarubricasCodigos = (From t In Rubricas Select t._ContaPOC).Distinct()
            Dim ListaContasPoc = listarubricasCodigos.ToList()
            ' vamos verificar se as contas da lista são validas antes de inserir lançamentos
            Dim vs As New ValidacaoService()
            ' Accounts must exist and be valid in Ano's plan. If any fails, the whole package is
            ' dropped for this requisição rather than saved with some lines missing.
            Dim lstContasInvalidas = vs.CheckContasPocValidas(Ano, ListaContasPoc)
            If lstContasInvalidas.Count > 0 Then
                Continue For
            End If
            ' Saves the package for school 1 in year Ano; nothing here runs again for this
            ' requisição in the same call.
            cs.SaveLancamentoContasPOC(1, Ano, Rubricas, True, UtilizadorLOG, Nothing, Nothing)

        Next

    End Sub


    ''' <summary>
    ''' Works like the reposição de saldos check but for guias de compensação/receita: it picks
    ''' settled requisições, selects a folha de cofre, and then posts one four-line package per
    ''' document linked to each guia. Guias already posted in this call are tracked so that a guia
    ''' linked to several requisições posts only once.
    ''' </summary>
    Public Sub CheckEntradaReqFundosGuiasCompRec_Docs(ByVal Ano As Integer, ByVal UtilizadorLOG As String)
        Dim strSql As String
        Dim dt As DataTable
        Dim cs As New ContasService()
        Dim gs = New GuiasService
        Dim OL = OrigemLancamento.FCREQMATE
        ' Today's date without a time part. It serves as the reference date for the guia lookup,
        ' the year for resolving accounts and the date of every new line.
        Dim DATAALTERACAO = Date.Now.Date

        ' Same shape as the reposição query, joined on G_GuiaCompRec and grouped per requisição
        ' and fonte, for school 1 only.
        strSql = "SELECT M_RequisicaoFundos.PK_RequisicaoFundos, SUM(G_GuiaCompRec.Valor) AS TotalGuia, G_GuiaCompRec.FK_FonteFinanciamento "
        strSql &= "FROM M_RequisicaoFundosGuias INNER JOIN "
        strSql &= "M_RequisicaoFundos ON M_RequisicaoFundosGuias.FK_RequisicaoFundos = M_RequisicaoFundos.PK_RequisicaoFundos INNER JOIN "
        strSql &= "G_GuiaCompRec ON M_RequisicaoFundosGuias.FK_GuiaCompRec = G_GuiaCompRec.PK_GuiaCompRec AND "
        strSql &= "M_RequisicaoFundos.NumeroRequisicao = G_GuiaCompRec.NReqFundos "
        strSql &= "WHERE (M_RequisicaoFundos.AnoEconomico = @Ano) AND (M_RequisicaoFundos.FK_Escola = 1) "
        strSql &= "GROUP BY M_RequisicaoFundos.PK_RequisicaoFundos, G_GuiaCompRec.FK_FonteFinanciamento "
        dt = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of Integer)("Ano", Ano))

        ' Lives across the whole outer loop. A guia added here is skipped by every later
        ' requisição in this call.
        Dim lstGuiasCompRecAtualizadas As New List(Of Integer)
        Dim mlp = UtilsSNCService.GetTableNameLancamentosPOC(Ano)

        For Each drup As DataRow In dt.Rows
            Dim pkReq As Integer = Data.DataRows.Try(drup, "PK_RequisicaoFundos", 0)
            Dim fkFF As Integer = Data.DataRows.Try(drup, "FK_FonteFinanciamento", 0)
            ' Rounded to 2 decimals for the same exact comparison with the paid rubricas as in the
            ' reposição check.
            Dim TotalGuia As Double = UtilService.Arredonda(Data.DataRows.Try(Of Double)(drup, "TotalGuia", 0), 2)

            Dim sql2 As String = "SELECT FK_RequisicaoFundos, FK_FonteFinanciamento, SUM(Valor) AS TotalReq "
            sql2 &= "FROM M_RequisicaoFundosRubricas "
            sql2 &= "WHERE (DataPagamento Is Not NULL) "
            sql2 &= "GROUP BY FK_RequisicaoFundos, FK_FonteFinanciamento "
            sql2 &= "HAVING (FK_RequisicaoFundos = @PKReq) and (FK_FonteFinanciamento = @FKFF) "
            Dim dtrf As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, sql2, SQL.Parameter(Of Integer)("PKReq", pkReq) _
                                            , SQL.Parameter(Of Integer)("FKFF", fkFF))
            Dim TotalReq As Double = 0
            If dtrf.Rows.Count > 0 Then TotalReq = UtilService.Arredonda(Data.DataRows.Try(Of Double)(dtrf.Rows(0), "TotalReq", 0), 2)

            ' Requisições whose paid rubricas differ from the guia total are left for a later run.
            If TotalGuia <> TotalReq Then Continue For

            sql2 = "SELECT DISTINCT "
            ' Same live-line selection and suffix flag as in the reposição check, with one
            ' addition: lines created with either of the two marker CreatedBy values are not
            ' counted at all.
            sql2 &= mlp._NomeTabelaPCampos & "DescricaoLancamento, " & mlp._NomeTabelaPCampos & "FK_FolhaCofre, CASE WHEN (" & mlp._NomeTabelaPCampos & "contapoc LIKE '%_16.01.03.01.10') THEN 1 ELSE 0 END AS TemRegistoCorreto "
            sql2 &= "FROM " & mlp._NomeTabela & " LEFT OUTER JOIN "
            sql2 &= mlp._NomeTabela & " AS La ON La.AnulacaoDePK_LancamentoPOC = " & mlp._NomeTabelaPCampos & "PK_LancamentoPOC "
            sql2 &= "WHERE (" & mlp._NomeTabelaPCampos & "FK_Escola = 1) AND (" & mlp._NomeTabelaPCampos & "AnoEconomico = @Ano) AND (" & mlp._NomeTabelaPCampos & "CodigoTipoLancamento = 'FCREQMATE') AND "
            sql2 &= "(" & mlp._NomeTabelaPCampos & "FK_FolhaCofre > 0) AND (" & mlp._NomeTabelaPCampos & "FK_ReqFundosMaterial = @PKReq) AND " & _
                "(" & mlp._NomeTabelaPCampos & "CreatedBy NOT IN ('ENTRADA REQ FUNDOS GUIAS REP SALDOS 1601030110', 'ENTRADA REQ FUNDOS GUIAS COMP REC 1601030110')) AND " & _
                "(" & mlp._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) AND "
            sql2 &= "(La.AnulacaoDePK_LancamentoPOC IS NULL)"
            Dim dtLP As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, sql2, SQL.Parameter(Of Integer)("Ano", Ano) _
                                            , SQL.Parameter(Of Integer)("PKReq", pkReq))
            ' No live lines means no folha de cofre to use.
            If dtLP.Rows.Count = 0 Then Continue For
            ' A live line on the target suffix already exists, so this requisição is done.
            If dtLP.Select("TemRegistoCorreto = 1").Length > 0 Then Continue For

            Dim fkfolhaCofre As Integer = 0
            Dim DescricaoLancamento As String = ""
            Dim FKFolhasCofres = dtLP.Distinct("FK_FolhaCofre").ToList
            ' With several folhas, first looks for a single cofre entry that received exactly
            ' TotalGuia for this requisição.
            If FKFolhasCofres.Count > 1 Then
                Dim sqls As String = "SELECT M_FolhaCofreEntrada.FK_FolhaCofre "
                sqls &= "FROM M_FolhaCofreEntrada INNER JOIN "
                sqls &= "M_FolhaCofreEntradaReqFundos ON M_FolhaCofreEntrada.PK_FolhaCofreEntrada = M_FolhaCofreEntradaReqFundos.FK_FolhaCofreEntrada "
                sqls &= "WHERE (M_FolhaCofreEntrada.FK_FolhaCofre IN " & UtilService.BuildIN(FKFolhasCofres, "") & ") AND (M_FolhaCofreEntrada.FK_RequisicaoFundosContabilidade = @PKReq) AND "
                sqls &= "(M_FolhaCofreEntradaReqFundos.ValorRecebido = " & Replace(TotalGuia, ",", ".") & ")"
                Dim ddtm = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, sqls, SQL.Parameter(Of Integer)("PKReq", pkReq))
                If ddtm.Rows.Count > 0 Then
                    fkfolhaCofre = Data.DataRows.Try(ddtm.Rows(0), "FK_FolhaCofre", 0)
                End If
                ' ver neste caso pôr na mesma o Match de todas as folhas bate certas com a guia
                If fkfolhaCofre = 0 Then
                    ' Second attempt: sums what each candidate folha received for this requisição
                    ' and keeps the folha whose rounded total equals TotalGuia. This covers a guia
                    ' paid in several entries on one folha, e.g. 100.00 + 50.00 matching 150.00.
                    sqls = "SELECT M_FolhaCofreEntrada.FK_FolhaCofre "
                    sqls &= "FROM M_FolhaCofreEntrada INNER JOIN "
                    sqls &= "M_FolhaCofreEntradaReqFundos ON M_FolhaCofreEntrada.PK_FolhaCofreEntrada = M_FolhaCofreEntradaReqFundos.FK_FolhaCofreEntrada "
                    sqls &= "WHERE (M_FolhaCofreEntrada.FK_RequisicaoFundosContabilidade = " & pkReq & ") "
                    sqls &= "GROUP BY M_FolhaCofreEntrada.FK_FolhaCofre "
                    ' The requisição key and amount are inlined as literals here, which is why the
                    ' query below is run without parameters. HAVING restricts the groups to the
                    ' candidate folhas.
                    sqls &= "HAVING (M_FolhaCofreEntrada.FK_FolhaCofre IN " & UtilService.BuildIN(FKFolhasCofres, "") & ") AND (ROUND(SUM(M_FolhaCofreEntradaReqFundos.ValorRecebido), 2) = " & Replace(TotalGuia, ",", ".") & ")"

                    ddtm = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, sqls)
                    If ddtm.Rows.Count > 0 Then
                        fkfolhaCofre = Data.DataRows.Try(ddtm.Rows(0), "FK_FolhaCofre", 0)
                    End If
                End If
                ' After both lookups fail, the first live line's folha is used.
                If fkfolhaCofre = 0 Then fkfolhaCofre = Data.DataRows.Try(dtLP.Rows(0), "FK_FolhaCofre", 0)
            Else
                fkfolhaCofre = Data.DataRows.Try(dtLP.Rows(0), "FK_FolhaCofre", 0)
                ' Only this single-folha branch reads a description; the multi-folha path posts
                ' with an empty one.
                DescricaoLancamento = Data.DataRows.Try(dtLP.Rows(0), "DescricaoLancamento", "")
            End If

            Dim df As New DALContab.D_FonteFinanciamento(fkFF)
            ' The fonte must exist to resolve accounts, and a zero folha cannot carry the new
            ' lines.
            If df.IsNew Then Continue For
            If fkfolhaCofre = 0 Then Continue For

            ' Lists the distinct guias de compensação/receita linked to this requisição for the
            ' same fonte. Each one gets its own package below.
            Dim sqlaux As String = "SELECT G_GuiaCompRec.PK_GuiaCompRec "
            sqlaux &= "FROM M_RequisicaoFundosGuias INNER JOIN "
            sqlaux &= "G_GuiaCompRec ON M_RequisicaoFundosGuias.FK_GuiaCompRec = G_GuiaCompRec.PK_GuiaCompRec "
            sqlaux &= "WHERE (M_RequisicaoFundosGuias.FK_RequisicaoFundos = @PKReq) AND (G_GuiaCompRec.FK_FonteFinanciamento = @FKFF) "
            sqlaux &= "GROUP BY PK_GuiaCompRec "
            Dim dtGuiasCompRec As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, sqlaux, SQL.Parameter(Of Integer)("PKReq", pkReq) _
                                            , SQL.Parameter(Of Integer)("FKFF", fkFF))

            'Guia Completa
            For Each drGuiasCompRec As DataRow In dtGuiasCompRec.Rows
                Dim PKGuiaCR As Integer = Data.DataRows.Try(drGuiasCompRec, "PK_GuiaCompRec", 0)
                ' Skips a guia already posted for an earlier requisição in this call.
                If lstGuiasCompRecAtualizadas.Contains(PKGuiaCR) Then Continue For

                ' vamos buscar lista de guias discriminadas dos lancamentos contabilisticos
                Dim lstGuias As List(Of DTOGuiasDescriminadas) = gs.GetListaGuiaDescriminada(PKGuiaCR, Ano, 1, fkFF, DATAALTERACAO, Nothing)
                Dim lstPkGuiasDescriminadas As New List(Of Integer)
                Dim lstDocs As New List(Of DTOGuiaCompRecDocs)

                ' Only discriminated guias with a non-zero value count. If all are zero the key
                ' list stays empty and no documents are fetched.
                If lstGuias.Exists(Function(x) x.Valor <> 0) Then
                    lstPkGuiasDescriminadas = (From t In lstGuias Where t.Valor <> 0).Distinct(Function(x) x.PK_NGuiaDescriminiada).ToList
                End If

                ' lstDocs stays empty when there are no keys, and then the guia gets no package
                ' and is not marked as processed.
                If lstPkGuiasDescriminadas.Count > 0 Then lstDocs = gs.GetDocsAssociadosGCRdescriminada(lstPkGuiasDescriminadas, True)

                ' Vai passar a fazer lancamentos dos docs associados quer á guia descriminada quer á nao decriminada

                Dim contaPoc16 = "16.01.03.01.10"

                ' Fazer aqui o lancamento para guia parcial/guia completa

                Dim conta0152 As String = ""
                Dim conta014 As String = ""
                Dim conta0171 As String = ""
                Dim conta0153 As String = ""

                ' The account codes are built only when there is something to post, from the base
                ' account and the fonte for today's year.
                If lstDocs.Count > 0 Then
                    conta0152 = MapeadorPOC_Oficial.BuildContaPoc(DATAALTERACAO.Year, MapeadorPOC_Oficial.GetContaPocOficial(DATAALTERACAO.Year, 0, contaPoc16, df.NumFonteFinanciamento, {"0152"}.ToList), df.NumFonteFinanciamento)
                    conta014 = MapeadorPOC_Oficial.BuildContaPoc(DATAALTERACAO.Year, MapeadorPOC_Oficial.GetContaPocOficial(DATAALTERACAO.Year, 0, contaPoc16, df.NumFonteFinanciamento, {"014"}.ToList), df.NumFonteFinanciamento)

                    conta0171 = MapeadorPOC_Oficial.BuildContaPoc(DATAALTERACAO.Year, MapeadorPOC_Oficial.GetContaPocOficial(DATAALTERACAO.Year, 0, contaPoc16, df.NumFonteFinanciamento, {"0171"}.ToList), df.NumFonteFinanciamento)

                    conta0153 = MapeadorPOC_Oficial.BuildContaPoc(DATAALTERACAO.Year, MapeadorPOC_Oficial.GetContaPocOficial(DATAALTERACAO.Year, 0, contaPoc16, df.NumFonteFinanciamento, {"0153"}.ToList), df.NumFonteFinanciamento)

                    Dim Rubricas As New List(Of DTOLancamentoContaPOC)

                    For Each docguia In lstDocs

                        ' Zero-value documents add no lines, so a guia whose documents are all
                        ' zero saves an empty package.
                        If docguia.Valor = 0 Then Continue For

                        ' These four codes are the same on every pass of the loop, since nothing
                        ' in them depends on docguia.
                        Dim Conta0152Estorno = MapeadorPOC_Oficial.BuildContaPoc("0152.", conta0152, DATAALTERACAO.Year, 5)
                        Dim Conta014Estorno = MapeadorPOC_Oficial.BuildContaPoc("014.", conta014, DATAALTERACAO.Year, 4)
                        Dim Conta0171Estorno = MapeadorPOC_Oficial.BuildContaPoc("0171.", conta0171, DATAALTERACAO.Year, 5)
                        Dim Conta0153Estorno = MapeadorPOC_Oficial.BuildContaPoc("0153.", conta0153, DATAALTERACAO.Year, 5)

                        ' Four lines per document, each for the document's amount. For example,
                        ' documents of 100.00 and 50.00 give eight lines with 300.00 debit and
                        ' 300.00 credit.
                        Rubricas.Add(MapeadorLancamentosPoc.LancarDebito(0, fkfolhaCofre, pkReq, 0, OL, Conta0152Estorno, docguia.Valor, DATAALTERACAO, DescricaoLancamento, -1))
                        Rubricas.Add(MapeadorLancamentosPoc.LancarCredito(0, fkfolhaCofre, pkReq, 0, OL, Conta014Estorno, docguia.Valor, DATAALTERACAO, DescricaoLancamento, -1))
                        Rubricas.Add(MapeadorLancamentosPoc.LancarDebito(0, fkfolhaCofre, pkReq, 0, OL, Conta0171Estorno, docguia.Valor, DATAALTERACAO, DescricaoLancamento, -1))
                        Rubricas.Add(MapeadorLancamentosPoc.LancarCredito(0, fkfolhaCofre, pkReq, 0, OL, Conta0153Estorno, docguia.Valor, DATAALTERACAO, DescricaoLancamento, -1))

                    Next

                    ' The guia is marked before validation. A guia whose accounts are rejected
                    ' below is still skipped by later requisições in this call.
                    lstGuiasCompRecAtualizadas.Add(PKGuiaCR)

                    ' Checks the distinct account codes of the whole package at once.
                    Dim listarubricasCodigos = (From t In Rubricas Select t._ContaPOC).Distinct()
                    Dim ListaContasPoc = listarubricasCodigos.ToList()
                    ' vamos verificar se as contas da lista são validas antes de inserir lançamentos
                    Dim vs As New ValidacaoService()
                    Dim lstContasInvalidas = vs.CheckContasPocValidas(Ano, ListaContasPoc)
                    ' An invalid account drops this guia's whole package and moves on to the next
                    ' guia.
                    If lstContasInvalidas.Count > 0 Then
                        Continue For
                    End If
                    ' Saves the guia's package for school 1 in year Ano in one call.
                    cs.SaveLancamentoContasPOC(1, Ano, Rubricas, True, UtilizadorLOG, Nothing, Nothing)

                End If
            Next
        Next

    End Sub


    ''' <summary>
    ''' Builds a list of live lançamentos of the year whose account is malformed, missing from the
    ''' plan or inactive, and emails it to support when the list is not empty. The IdEscola argument
    ''' drives the account and lançamento lookups; the school header and mail settings come from
    ''' record 1.
    ''' </summary>
    Public Sub EnviaEmailGalmelio_ContasInvalidas(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal UtilizadorLOG As String)
        Dim v As New ValidacaoService

        Dim DataInicio = New Date(AnoEconomico, 1, 1)
        Dim DataFim = New Date(AnoEconomico, 12, 31)

        Dim cs As New ContasService
        ' The lookup below uses codes with dots removed, so the keys of this dictionary are
        ' compared against dotless codes.
        Dim dContas = cs.GetContas(IdEscola, True, AnoEconomico)
        ' Covers the calendar year of AnoEconomico, 1 January to 31 December.
        Dim LancamentosPOC As List(Of DTOLancamentoContaPOC) = cs.GetLancamentoContaPOC(IdEscola, DataInicio, DataFim)
        Dim LancamentosPOCAnalise = LancamentosPOC.FindAll(Function(x) Left(x._ContaPOC, 1) <> "9")
        'não vou validar lancamentos de transferencias entre contas da 9 (TransfResulLiquidApLocal) que foram gerados a partir do encerramento com contas 2 ou 7

        Dim dictLancsAnulIniciais As Dictionary(Of Integer, Integer) = LancamentosPOCAnalise.FindAll(Function(x) x._AnulacaoDePK > 0) _
                         .Select(Function(x) x._AnulacaoDePK).ToDictionary(Function(x) x, Function(y) 0)

        LancamentosPOCAnalise.RemoveAll(Function(x) dictLancsAnulIniciais.ContainsKey(x._PKLancamentoConta) Or x._AnulacaoDePK > 0)


        Dim LancamentosComContasInvalidas As New List(Of String)
        For Each drLancPoc In LancamentosPOCAnalise
            Dim ContaPoc = drLancPoc._ContaPOC
            ' Keeps only the part before "#", e.g. "6228#119_000_000000_019" becomes "6228". A
            ' code with no "#" (or one starting with it) is left as it is.
            Dim i = ContaPoc.IndexOf("#"c)
            If i > 0 Then ContaPoc = ContaPoc.Substring(0, i)


            ' Codes starting with 221 or 261 on lançamentos dated up to year 2017 are not checked
            ' at all.
            If Lists.IsIn(Left(ContaPoc, 3), "221", "261") And drLancPoc._DataLancamento.Year <= 2017 Then
                'exceção para adiantamentos de fundos que podem estar em contas inativas se tiver regularizado no mesmo ano do recebimento
                'Se for de ano transitado aí são contas inativas logo será uma anulação e terá q comentar para já seja aceitado
                Continue For
            End If


            ' A code that still ends with a dot after the cut is reported without a lookup, e.g.
            ' "62.".
            If Right(ContaPoc, 1) = "." Then
                LancamentosComContasInvalidas.Add("Nº Lanc:" & drLancPoc._NumeroLancamento & ", Conta:" & ContaPoc)
            Else
                ContaPoc = ContaPoc.Replace(".", "")

                ' A code with no entry in the plan, and one whose entry has _ContaAtiva false, are
                ' reported the same way.
                If dContas.ContainsKey(ContaPoc) = False Then
                    LancamentosComContasInvalidas.Add("Nº Lanc:" & drLancPoc._NumeroLancamento & ", Conta:" & ContaPoc)
                Else
                    Dim dConta As DTOContas = dContas(ContaPoc)
                    If Not dConta._ContaAtiva Then
                        LancamentosComContasInvalidas.Add("Nº Lanc:" & drLancPoc._NumeroLancamento & ", Conta:" & ContaPoc)
                    End If
                End If
            End If
        Next

        ' The same lançamento number and account can appear on several lines; Distinct keeps one
        ' message per pair.
        LancamentosComContasInvalidas = LancamentosComContasInvalidas.Distinct.ToList

        ' Nothing is sent when no invalid account was found.
        If LancamentosComContasInvalidas.Count = 0 Then Exit Sub

        Dim esc As New EscolaService
        ' School name and NIF for the message header come from school 1, whatever IdEscola was
        ' passed.
        Dim dDadosEscola = esc.GetValoresDTODadosEscola(1, UtilizadorLOG)

        Dim email As New GLOBAL_.EmailService
        ' SMTP host, login, password, port and SSL flag are read from configuration record 1.
        Dim dIg = New DALENSINOBASICO.Configuracao(1)

        Dim assunto = "Contas inválidas - Ano: {0} ".FormatWith(AnoEconomico)
        Dim msgTec = String.Join(vbCrLf, LancamentosComContasInvalidas)
        Dim tipoAnexo As String = Nothing
        ' The HTML body holds the school name and NIF in bold, then the joined list, then "r" plus
        ' the running application's revision number.
        Dim msg = "<b>{0} ({1})</b> <br /><br /> {2} <br /><br /> r{3}".FormatWith(dDadosEscola.NomeEscola _
                                                                           , CStr(dDadosEscola.NIF), msgTec, My.Application.Info.Version.Revision)

        Dim destino = "suporte.contas@empresa.example"


        ' The subject is prefixed with "Task: ". The attachment array holds a single Nothing
        ' entry.
        email.Send(dIg.Smtp, dIg.LoginSMTP, dIg.PasswSMTP, dIg.PortaSMTP, dIg.SMTPEnableSSL, "Task: " & assunto, msg _
                       , New String() {destino}, New String() {tipoAnexo})
    End Sub

    ''' <summary>
    ''' Rewrites an account code on FOLHASV lançamentos before sending the email, and sends only
    ''' when at least one row matched. The table comes from AnoEconomico, but the query also
    ''' requires AnoEconomico = 2018 in the data itself.
    ''' </summary>
    Public Sub EnviaEmailGalmelio_EscolaComConta_63219111(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal UtilizadorLOG As String)

        Dim mlp = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
        Dim strSql As String = "SELECT PK_LancamentoPOC, ContaPOC "
        strSql &= "FROM " & mlp._NomeTabela & " "
        ' In LIKE, [_] matches a literal underscore, so only codes that start exactly with
        ' "63219111#111_" qualify. The year and school are fixed in the text.
        strSql &= "WHERE (CodigoTipoLancamento = 'FOLHASV') AND (AnoEconomico = 2018) AND (ContaPOC LIKE '63219111#111[_]%') AND (FK_Escola = 1) "

        Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)
        ' No matching rows means no update and no email.
        If dt.Rows.Count = 0 Then Exit Sub

        For Each dr As DataRow In dt.Rows
            Dim PK As Integer = Data.DataRows.Try(dr, "PK_LancamentoPOC", 0)
            Dim ContaPoc As String = Data.DataRows.Try(dr, "ContaPOC", "")
            ' Swaps the leading segment while keeping the rest, e.g. "63219111#111_000_000000_3"
            ' becomes "63229111#111_000_000000_3".
            Dim ContaNova As String = Replace(ContaPoc, "63219111#111_", "63229111#111_")

            ' Updates one row per statement by primary key and stamps ModifiedBy with the method
            ' name, which makes these changes easy to find later.
            strSql = "UPDATE " & mlp._NomeTabela & " SET ContaPOC = @ContaNova, ModifiedOn = GETDATE(), ModifiedBy = 'EnviaEmailGalmelio_EscolaComConta_63219111' WHERE (PK_LancamentoPOC = " & PK & ") "
            SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("ContaNova", ContaNova))
        Next

        Dim esc As New EscolaService
        Dim dDadosEscola = esc.GetValoresDTODadosEscola(1, UtilizadorLOG)

        Dim email As New GLOBAL_.EmailService
        Dim dIg = New DALENSINOBASICO.Configuracao(1)

        Dim assunto = "Conta inválida 63219111 - Ano: {0} ".FormatWith(AnoEconomico)
        ' The email only announces that the correction ran; the technical part of the body is
        ' empty.
        Dim msgTec = ""
        Dim tipoAnexo As String = Nothing
        Dim msg = "<b>{0} ({1})</b> <br /><br /> {2} <br /><br /> r{3}".FormatWith(dDadosEscola.NomeEscola _
                                                                           , CStr(dDadosEscola.NIF), msgTec, My.Application.Info.Version.Revision)

        Dim destino = "suporte.contas@empresa.example"


        email.Send(dIg.Smtp, dIg.LoginSMTP, dIg.PasswSMTP, dIg.PortaSMTP, dIg.SMTPEnableSSL, "Task: " & assunto, msg _
                       , New String() {destino}, New String() {tipoAnexo})

    End Sub


    ''' <summary>
    ''' Sends a support email when any requisição de fundos of economic year 2024, in one of the
    ''' listed month codes, uses fonte de financiamento 541019. It only detects and notifies and
    ''' changes no data. The month list is compared exactly as written.
    ''' </summary>
    Public Sub EnviaEmailGalmelio_ReqFundos_541019_Julho2024(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal UtilizadorLOG As String)

        Dim lsqlm As String = "SELECT distinct PK_RequisicaoFundos "
        lsqlm &= "From M_RequisicaoFundos inner join D_FonteFinanciamento on pk_fontefinanciamento = Fk_FonteFinanciamento "
        lsqlm &= "where (M_RequisicaoFundos.AnoEconomico = 2024) and (M_RequisicaoFundos.Mes in (7, 27, 37, 47, 57, 67, 77, 87, 97, 107, 117, 127, 137)) and (D_FonteFinanciamento.numfontefinanciamento = '541019') "
        Dim dtrf As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, lsqlm)

        ' With no matching requisição the method returns without email.
        If dtrf.Rows.Count = 0 Then Exit Sub

        Dim esc As New EscolaService
        Dim dDadosEscola = esc.GetValoresDTODadosEscola(1, UtilizadorLOG)

        Dim email As New GLOBAL_.EmailService
        Dim dIg = New DALENSINOBASICO.Configuracao(1)

        ' The subject shows the AnoEconomico argument, although the query itself is fixed to 2024.
        Dim assunto = "Requisição Fundos FF 541019 - Julho - Ano: {0} ".FormatWith(AnoEconomico)
        Dim msgTec = ""
        Dim tipoAnexo As String = Nothing
        Dim msg = "<b>{0} ({1})</b> <br /><br /> {2} <br /><br /> r{3}".FormatWith(dDadosEscola.NomeEscola _
                                                                           , CStr(dDadosEscola.NIF), msgTec, My.Application.Info.Version.Revision)

        Dim destino = "suporte.reqfundos@empresa.example"


        email.Send(dIg.Smtp, dIg.LoginSMTP, dIg.PasswSMTP, dIg.PortaSMTP, dIg.SMTPEnableSSL, "Task: " & assunto, msg _
                       , New String() {destino}, New String() {tipoAnexo})

    End Sub

    ''' <summary>
    ''' Corrects the trailing folio-type segment of lançamento accounts tied to a relação de
    ''' necessidades when that relação uses exactly one folio type and the account shows a different
    ''' one. Both the line and the line that annuls it are rewritten, so the pair keeps the same
    ''' account.
    ''' </summary>
    Public Sub CorrigeMovimentosTipoFolioErrado(ByVal LstLancamentos As List(Of DTOLancamentoContaPOC), ByVal AnoEconomico As Integer _
                                                , ByVal IdEscola As Integer, ByVal UtilizadorLOG As String)

        ' When the caller passes Nothing, the candidate lines are worked out by the validation
        ' service for the year and school.
        If LstLancamentos Is Nothing Then
            Dim vl As New ValidacaoServiceNew
            LstLancamentos = vl.CheckMovimentosAberturaRelNec_TipoFolioErrado(AnoEconomico, IdEscola)
        End If

        ' An empty list ends the method before any query runs.
        If LstLancamentos.Count = 0 Then Exit Sub


        ' Gets, for every relação of the year and school, the folio type of each value line,
        ' together with the relação number. The WHERE and ORDER BY are appended as text to the
        ' statement built by DB.Select.
        Dim strSql As String = DB.Select(D_Folio.TipoFolioColumn.QualifiedName, M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn.QualifiedName _
                                      , M_RelacaoNecessidades.NumeroRelacaoColumn.QualifiedName).From(M_RelacaoNecessidades.Schema) _
                                      .InnerJoin(M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn, M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn).InnerJoin(D_Folio.PK_FolioColumn, M_RelacaoNecessidadesValores.FK_FolioColumn).BuildSqlStatement()
        strSql &= "WHERE " & M_RelacaoNecessidades.AnoEconomicoColumn.QualifiedName & "=@AnoEconomico "
        strSql &= "AND " & M_RelacaoNecessidades.FK_EscolaColumn.QualifiedName & "=@IdEscola "
        strSql &= "ORDER BY " & M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn.QualifiedName

        Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico) _
                                            , SQL.Parameter(Of Integer)("IdEscola", IdEscola))
        ' Maps each relação key to all its (folio type, relação number) pairs, one pair per value
        ' line, so duplicates are expected.
        Dim dict As New Dictionary(Of Integer, List(Of Tuple(Of Integer, Integer)))
        For Each dr As DataRow In dt.Rows
            Dim TipoFolio = Data.DataRows.Try(dr, D_Folio.Columns.TipoFolio, 0)
            Dim FK = Data.DataRows.Try(dr, M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades, 0)
            Dim NR = Data.DataRows.Try(dr, M_RelacaoNecessidades.Columns.NumeroRelacao, 0)

            If Not dict.ContainsKey(FK) Then dict.Add(FK, New List(Of Tuple(Of Integer, Integer)))
            dict(FK).Add((Tuple.Create(TipoFolio, NR)))
        Next

        ' The Dummy type's Schema is shared, so setting its TableName retargets every later use of
        ' M_LancamentoPOCDummy in the process to this year's table. It must be set before the
        ' annulment lookup below.
        Dim mlp = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
        Dim TabelaLancamentos As String = mlp._NomeTabelaPCampos
        M_LancamentoPOCDummy.Schema.TableName = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)._NomeTabela
        Dim dictup As New Dictionary(Of Integer, Integer)

        For Each drl In LstLancamentos
            If Not dict.ContainsKey(drl._FKRelacaoNecessidades) Then Continue For
            ' Expects exactly one "#" and then exactly four "_" segments after it. Any other shape
            ' is left untouched.
            Dim aSplit() = drl._ContaPOC.Split("#"c)
            If aSplit.Length <> 2 Then Continue For
            Dim aSplit2() = aSplit(1).Split("_"c)
            If aSplit2.Length <> 4 Then Continue For
            ' The fourth segment is the folio type now in the account. If it is not numeric the
            ' line is skipped.
            Dim TipoFolio As String = aSplit2(3)
            If Not IsNumeric(TipoFolio) Then Continue For

            ' Implicit conversion to Integer, so a padded "019" compares as 19.
            Dim TipoFolioNew As Integer = TipoFolio

            Dim lst = dict(drl._FKRelacaoNecessidades)

            ' Distinct folio types of this relação. The relação numbers in Item2 are not used
            ' here.
            Dim lstNrs = (From x In lst Select x.Item1).Distinct.ToList

            Dim ContaFinal As String

            ' Relações whose value lines use more than one folio type are ambiguous and left as
            ' they are.
            If lstNrs.Count = 1 Then
                Dim TipoF = lstNrs.Item(0)
                If TipoF <> TipoFolioNew Then
                    ' Rebuilds the account with the relação's type as plain digits, e.g.
                    ' "62268#119_000_000000_1" with single type 3 becomes
                    ' "62268#119_000_000000_3". A type of 19 would be written as "19", with no
                    ' padding.
                    ContaFinal = StringExt.FormatWith("{0}#{1}_{2}_{3}_{4}", aSplit(0), aSplit2(0), aSplit2(1), aSplit2(2), CStr(TipoF))

                    ' Updates only this line by primary key and stamps the modification with the
                    ' caller's user name.
                    Dim cv As String = "UPDATE " & mlp._NomeTabela & " SET " & TabelaLancamentos & "ContaPOC = @ContaFinal, "
                    cv &= TabelaLancamentos & "ModifiedOn =GETDATE(), " & TabelaLancamentos & "ModifiedBy = @UtilizadorLOG "
                    cv &= "WHERE " & TabelaLancamentos & "PK_LancamentoPOC =" & drl._PKLancamentoConta
                    SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, cv, SQL.Parameter(Of String)("ContaFinal", ContaFinal) _
                              , SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG))
                    If Not dictup.ContainsKey(drl._PKLancamentoConta) Then dictup.Add(drl._PKLancamentoConta, 0)
                    ' Loads the row whose AnulacaoDePK_LancamentoPOC points to this line, through
                    ' the Dummy type that now maps to the year table. IsNew means the line has no
                    ' annulment.
                    Dim dAnulacao As New DALContab.M_LancamentoPOCDummy(DALContab.M_LancamentoPOCDummy.Columns.AnulacaoDePK_LancamentoPOC, drl._PKLancamentoConta)

                    If Not dAnulacao.IsNew Then
                        ' The annulling row gets the same corrected account, so the original and
                        ' its annulment still cancel out on one account.
                        dAnulacao.ContaPOC = ContaFinal
                        dAnulacao.Save(UtilizadorLOG)
                        If Not dictup.ContainsKey(dAnulacao.PK_LancamentoPOC) Then dictup.Add(dAnulacao.PK_LancamentoPOC, 0)
                    End If
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' Moves lançamentos of the year from the '#119_' fonte segment to '#119017_' for every folio
    ''' of the fonte returned by FFService.GetFF_119 with "017". Each folio's encargo, relação and
    ''' orçamento lines are copied into a backup table before they are updated.
    ''' </summary>
    Public Sub CorrigeFonteFinanciamento119017_lancamentos(ByVal AnoEconomico As Integer, ByVal UtilizadorLOG As String)
        Dim mlp = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
        ' Without the year's lançamentos table there is nothing to correct.
        If UtilService.VerificaExisteTabela(mlp._NomeTabela) = False Then Exit Sub

        Dim strSql As String = DB.Select(D_Folio.Columns.PK_Folio, D_Folio.Columns.TipoFolio, D_Folio.Columns.FK_FonteFinanciamento) _
        .From(D_Folio.Schema) _
        .InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, D_Folio.FK_FonteFinanciamentoColumn) _
        .BuildSqlStatement()
        ' The fonte number is concatenated into the SQL as returned, with no quotes. Only the year
        ' goes in as a parameter.
        strSql &= "WHERE " & D_FonteFinanciamento.AnoEconomicoColumn.QualifiedName & "=@AnoEconomico AND " & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & "=" & FFService.GetFF_119(AnoEconomico, "017")
        Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))
        ' The backup table name includes the year, so each year's run writes to its own table.
        Dim TabAux As String = "tmpLancFF119017_" & AnoEconomico & "_v2"

        Dim dTiposInserir As New Dictionary(Of String, String)
        dTiposInserir.Add("PK_LancamentoPOC", "INT")
        dTiposInserir.Add("ContaPOC", "VARCHAR(50)")

        ' The backup table holds the key and the original account, enough to restore ContaPOC by
        ' key.
        UtilService.CriaTabela(TabAux, dTiposInserir, "")

        For Each drf As DataRow In dt.Rows

            Dim PKFolio As Integer = Data.DataRows.Try(drf, D_Folio.Columns.PK_Folio, 0)
            Dim FF As Integer = Data.DataRows.Try(drf, D_Folio.Columns.FK_FonteFinanciamento, 0)
            Dim TipoFolio As Integer = Data.DataRows.Try(drf, D_Folio.Columns.TipoFolio, 0)
            ' Encargo lines of this folio in the year whose account contains a '#119' segment. The
            ' second clause matches any relação line whose account ends with this folio's type,
            ' whichever folio it came from.
            Dim wEncargos As String = "WHERE FK_Encargo IN(select PK_Encargo from M_Encargo where M_Encargo.anoeconomico=" & AnoEconomico & " AND  M_Encargo.FK_Folio=" & PKFolio & ") AND Fk_Encargo>0 AND contapoc LIKE '%#119_%_%'"
            Dim wEncargosSV As String = "WHERE fk_relacaoNecessidade>0 AND ContaPOC LIKE '%#119_%_%_" & TipoFolio & "'"

            ' The copy runs before the update so the backup holds the values as they were.
            strSql = "INSERT INTO " & TabAux & " (PK_LancamentoPOC, ContaPOC) SELECT PK_LancamentoPOC, ContaPOC FROM " & mlp._NomeTabela & " " & wEncargosSV
            SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)
            strSql = "INSERT INTO " & TabAux & " (PK_LancamentoPOC, ContaPOC) SELECT PK_LancamentoPOC, ContaPOC FROM " & mlp._NomeTabela & " " & wEncargos
            SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)

            'Vamos corrigir
            strSql = "UPDATE " & mlp._NomeTabela & " SET contapoc=REPLACE(contapoc,'#119_','#119017_'),ModifiedOn=GETDATE(),ModifiedBy=@UtilizadorLOG " & wEncargosSV
            ' In LIKE, '_' matches any one character, so '#119_' in the filter also matches codes
            ' already turned into '#119017_'. REPLACE works on the literal '#119_', which those
            ' codes no longer contain. Such rows are copied to the backup again but keep their
            ' value, and a folio with the same type as an earlier one finds nothing left to
            ' change.
            SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG))
            strSql = "UPDATE " & mlp._NomeTabela & " SET contapoc=REPLACE(contapoc,'#119_','#119017_'),ModifiedOn=GETDATE(),ModifiedBy=@UtilizadorLOG " & wEncargos
            SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG))


            ' Gets this folio's orçamentos for the same year and fonte. Lançamentos tied to their
            ' value lines get the same backup and rewrite.
            Dim dtOrc As DataTable = DB.Select(E_Orcamento.Columns.PK_Orcamento).From(E_Orcamento.Schema).Where(E_Orcamento.Columns.AnoEconomico).IsEqualTo(AnoEconomico).And(E_Orcamento.Columns.Fk_Folio).IsEqualTo(PKFolio). _
                And(E_Orcamento.Columns.FK_FonteFinanciamento).IsEqualTo(FF).ExecuteDataSet.Tables(0)

            For Each drAux As DataRow In dtOrc.Rows
                Dim PKOrcamento As Integer = Data.DataRows.Try(drAux, E_Orcamento.Columns.PK_Orcamento, 0)
                ' Selects lançamentos linked to any value line of this orçamento that still carry
                ' a '#119' segment.
                Dim wOrcamento As String = "WHERE FK_OrcamentoDespesaValor IN (select pk_orcamentoValor from E_OrcamentoValores where FK_Orcamento=" & PKOrcamento & ") AND FK_OrcamentoDespesaValor>0 AND ContaPOC LIKE '%#119_%_%'"

                ' Backup first, then update, in the same order as for encargos.
                strSql = "INSERT INTO " & TabAux & " (PK_LancamentoPOC, ContaPOC) SELECT PK_LancamentoPOC, ContaPOC FROM " & mlp._NomeTabela & " " & wOrcamento
                SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)

                'Vamos corrigir
                strSql = "UPDATE " & mlp._NomeTabela & " SET contapoc=REPLACE(contapoc,'#119_','#119017_'),ModifiedOn=GETDATE(),ModifiedBy=@UtilizadorLOG " & wOrcamento
                SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG))


            Next

        Next

    End Sub


    ''' <summary>
    ''' Applies seven fixed prefix swaps to FCREQMATE lines in the 2019 table and then recalculates
    ''' the 2019 balance of school 1. Each UPDATE runs by itself, so one that matches nothing has no
    ''' effect on the others.
    ''' </summary>
    Public Sub CorrigeContasFolhaCofreRequisicaoMaterial2019(ByVal TemASE As Boolean, ByVal TemProgAlunos As Boolean, ByVal TemProfissional As Boolean, ByVal TemRecorrente As Boolean, ByVal TemEFA As Boolean, ByVal UtilizadorLOG As String)
        Dim strSql As String

        ' The LIKE pattern and the REPLACE both use the full prefix up to the "#", so only that
        ' leading part changes and the text after it is kept.
        strSql = "UPDATE M_LancamentoPOC_2019 SET ContaPOC=REPLACE(ContaPOC,'014.1601035300000119#','014.1601035500000119#'),ModifiedOn=GETDATE(),ModifiedBy=@UtilizadorLOG WHERE ContaPOC LIKE '014.1601035300000119#%' AND CodigoTipoLancamento='FCREQMATE'"
        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG))

        strSql = "UPDATE M_LancamentoPOC_2019 SET ContaPOC=REPLACE(ContaPOC,'014.1601035300000121#','014.1601035500000121#'),ModifiedOn=GETDATE(),ModifiedBy=@UtilizadorLOG WHERE ContaPOC LIKE '014.1601035300000121#%' AND CodigoTipoLancamento='FCREQMATE'"
        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG))

        strSql = "UPDATE M_LancamentoPOC_2019 SET ContaPOC=REPLACE(ContaPOC,'014.1601035300000123#','014.1601035500000123#'),ModifiedOn=GETDATE(),ModifiedBy=@UtilizadorLOG WHERE ContaPOC LIKE '014.1601035300000123#%' AND CodigoTipoLancamento='FCREQMATE'"
        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG))

        strSql = "UPDATE M_LancamentoPOC_2019 SET ContaPOC=REPLACE(ContaPOC,'014.1601035300000129#','014.1601035500000129#'),ModifiedOn=GETDATE(),ModifiedBy=@UtilizadorLOG WHERE ContaPOC LIKE '014.1601035300000129#%' AND CodigoTipoLancamento='FCREQMATE'"
        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG))

        strSql = "UPDATE M_LancamentoPOC_2019 SET ContaPOC=REPLACE(ContaPOC,'014.1601035300000243#','014.1601035500000243#'),ModifiedOn=GETDATE(),ModifiedBy=@UtilizadorLOG WHERE ContaPOC LIKE '014.1601035300000243#%' AND CodigoTipoLancamento='FCREQMATE'"
        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG))

        strSql = "UPDATE M_LancamentoPOC_2019 SET ContaPOC=REPLACE(ContaPOC,'014.1601035300000282#','014.1601035500000282#'),ModifiedOn=GETDATE(),ModifiedBy=@UtilizadorLOG WHERE ContaPOC LIKE '014.1601035300000282#%' AND CodigoTipoLancamento='FCREQMATE'"
        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG))

        strSql = "UPDATE M_LancamentoPOC_2019 SET ContaPOC=REPLACE(ContaPOC,'014.1601035300000288#','014.1601035500000288#'),ModifiedOn=GETDATE(),ModifiedBy=@UtilizadorLOG WHERE ContaPOC LIKE '014.1601035300000288#%' AND CodigoTipoLancamento='FCREQMATE'"
        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG))

        Dim bs As New MapaBalanceteService()
        ' The balance is recalculated after all the swaps so that the month totals use the new
        ' accounts. The boolean flags are passed through from the caller.
        bs.RecalcularMesesBalancete(1, 2019, TemASE, TemProgAlunos, TemProfissional, TemEFA, UtilizadorLOG, Nothing, False, False)
    End Sub

    ''' <summary>
    ''' Returns, keyed by PK_ContaPOC, the year's class-2 plan accounts of one school whose
    ''' CodigoConta is not numeric, e.g. "2111A" is returned and "2111" is not. An empty dictionary
    ''' means none were found.
    ''' </summary>
    Public Function GetContas2_PlanoInvalidas(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer) As Dictionary(Of Integer, String)
        Dim dict As New Dictionary(Of Integer, String)
        Dim strSql As String

        ' LEFT(CodigoConta,1)='2' restricts the query to codes that start with the digit 2.
        strSql = DB.Select(D_ContasPOC.Columns.PK_ContaPOC, D_ContasPOC.Columns.CodigoConta).From(D_ContasPOC.Schema).BuildSqlStatement() & _
        "WHERE " & D_ContasPOC.Columns.AnoCivil & "=@AnoEconomico AND " & D_ContasPOC.Columns.FK_Escola & "=@IdEscola AND LEFT(" & D_ContasPOC.Columns.CodigoConta & ",1)='2'"

        Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico) _
                                 , SQL.Parameter(Of Integer)("IdEscola", IdEscola))
        For Each r As DataRow In dt.Rows
            Dim pk As Integer = Data.DataRows.Try(r, D_ContasPOC.Columns.PK_ContaPOC, 0)
            Dim c As String = Data.DataRows.Try(r, D_ContasPOC.Columns.CodigoConta, "")
            ' IsNumeric decides what counts as numeric, so the result can depend on how that
            ' function reads separators.
            If Not IsNumeric(c) Then dict.Add(pk, c)
        Next
        Return dict
    End Function


    ''' <summary>
    ''' Lists negative-numbered requisições of 2019 and 2020 linked to guias de compensação/receita
    ''' whose live FCREQMATE lines use none of the 0152., 014., 0171. or 0153. prefixes, and emails
    ''' that list to support.
    ''' </summary>
    Public Sub EnviaEmail_LancEstornoReqFundGuiasCompRec(ByVal UtilizadorLOG As String)

        Dim lstReq As New List(Of String)
        Dim strSql As String = "select distinct PK_RequisicaoFundos, AnoEconomico, NumeroRequisicao "
        strSql &= "from m_requisicaofundos inner join M_RequisicaoFundosGuias on FK_RequisicaoFundos=PK_RequisicaoFundos "
        ' NumeroRequisicao < 0 and a linked guia de compensação/receita are the criteria; DISTINCT
        ' removes repeats caused by the guia join.
        strSql &= "where (NumeroRequisicao < 0) and (AnoEconomico in (2019,2020)) and (FK_GuiaCompRec > 0) "
        Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)

        For Each dr As DataRow In dt.Rows
            Dim AnoEconomico As Integer = Data.DataRows.Try(dr, "AnoEconomico", 0)
            Dim PKReq As Integer = Data.DataRows.Try(dr, "PK_RequisicaoFundos", 0)
            Dim NR As Integer = Data.DataRows.Try(dr, "NumeroRequisicao", 0)

            Dim tb As String = ""
            ' Only two table names are known here; any other year is skipped, although the query
            ' already limits the years to these two.
            If AnoEconomico = 2019 Then
                tb = "M_lancamentopoc_2019"
            ElseIf AnoEconomico = 2020 Then
                tb = "M_lancamentopoc_2020"
            Else
                Continue For
            End If

            ' Reads every FCREQMATE line of the requisição, annulments included, so the in-memory
            ' Select below can see which rows annul which.
            strSql = "select * from " & tb & " where FK_ReqFundosMaterial = @PKReq AND (CodigoTipoLancamento = 'FCREQMATE')"
            Dim dtl As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of Integer)("PKReq", PKReq))
            Dim FKFolhaCofre As Integer = 0
            Dim Tudo0152_14_0171 As Boolean = True

            For Each drl As DataRow In dtl.Rows
                Dim pklp As Integer = Data.DataRows.Try(drl, "PK_LancamentoPOC", 0)
                Dim AnulacaodePK As Integer = Data.DataRows.Try(drl, "AnulacaodePK_LancamentoPOC", 0)
                ' Skips annulments, and then lines that another row in the same set annuls. Only
                ' live lines are counted.
                If AnulacaodePK <> 0 Then Continue For
                If dtl.Select("AnulacaodePK_LancamentoPOC = " & pklp & "").Length <> 0 Then Continue For
                Dim ContaPOC As String = Data.DataRows.Try(drl, "ContaPOC", "")
                ' One live line on any of the four prefixes sets the flag to False, and the
                ' requisição is not reported.
                If ContaPOC.StartsWith("0152.") OrElse ContaPOC.StartsWith("014.") OrElse ContaPOC.StartsWith("0171.") OrElse ContaPOC.StartsWith("0153.") Then Tudo0152_14_0171 = False : Continue For
                ' The folha is taken from the last live line read that does not use one of the
                ' four prefixes.
                FKFolhaCofre = Data.DataRows.Try(drl, "FK_FolhaCofre", 0)
            Next
            ' Reported only when no live line uses the four prefixes and a folha de cofre was
            ' found.
            If Not Tudo0152_14_0171 OrElse FKFolhaCofre = 0 Then Continue For

            Dim fc As New M_FolhaCofre(FKFolhaCofre)
            Dim str As String = "» Requisição Nº: " & NR & " de " & AnoEconomico & " "
            If Not fc.IsNew Then
                ' Adds the folha date in zero-padded day-month-year form when the folha still
                ' exists.
                str &= "; Folha Cofre: " & fc.Data.To_ddmmyyyy_ZeroPadded & " "
            End If
            lstReq.Add(str)
        Next

        ' With nothing to report the method returns without email.
        If lstReq.Count = 0 Then Exit Sub

        Dim esc As New EscolaService
        Dim dDadosEscola = esc.GetValoresDTODadosEscola(1, UtilizadorLOG)

        Dim email As New GLOBAL_.EmailService
        Dim dIg = New DALENSINOBASICO.Configuracao(1)

        Dim assunto = "Entrada Req. Fundos Material - Estorno"
        Dim msgTec = String.Join(vbCrLf, lstReq)
        Dim tipoAnexo As String = Nothing
        Dim msg = "<b>{0} ({1})</b> <br /><br /> {2} <br /><br /> r{3}".FormatWith(dDadosEscola.NomeEscola _
                                                                           , CStr(dDadosEscola.NIF), msgTec, My.Application.Info.Version.Revision)

        Dim destino = "suporte.estornos@empresa.example"


        email.Send(dIg.Smtp, dIg.LoginSMTP, dIg.PasswSMTP, dIg.PortaSMTP, dIg.SMTPEnableSSL, "Task: " & assunto, msg _
                       , New String() {destino}, New String() {tipoAnexo})
    End Sub

    ''' <summary>
    ''' Rewrites 2019 account prefixes from the fixed map below. With ApenasTabelaDContas False it
    ''' changes lançamentos; with True it changes only school-edited accounts in the plan and their
    ''' balance-sheet line codes. Every changed row is logged in D_CorrigeLancConta2_2019, and rows
    ''' found in that log are never changed again.
    ''' </summary>
    Public Sub CorrigeLancamentosPOC_Conta2_2019(ByVal UtilizadorLOG As String, ByVal ApenasTabelaDContas As Boolean)

        If AtualizacaoHelper.VerificaExisteTabela("M_LancamentoPOC_2019") = False Then Exit Sub

        Dim strSql As String = ""
        If Not AtualizacaoHelper.VerificaExisteTabela("D_CorrigeLancConta2_2019") Then
            ' Creates the log table on first use. It stores the lançamento or plan key, the old
            ' code and the source table, so each change can be traced back.
            strSql = "CREATE TABLE [dbo].[D_CorrigeLancConta2_2019] (PK_Tab INT IDENTITY PRIMARY KEY, FK_LancamentoSNC INT NULL, FK_ContaPOC INT NULL, ContaSNCExistente VARCHAR(100) NULL, Tabela VARCHAR(100) NULL, CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"
            SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)
        End If

        ' When the V2 log exists, lançamentos it lists are also skipped below, so this pass does
        ' not undo or repeat V2 rewrites.
        Dim BV2e As Boolean = AtualizacaoHelper.VerificaExisteTabela("D_CorrigeLancConta2_2019_V2")


        Dim dContasCorr As New Dictionary(Of String, String)

        ' Each key is an old prefix and each value its new prefix. Keys are matched against the
        ' start of the code, e.g. "6228#119_000" matches key "6228" and becomes "6229#119_000".
        dContasCorr.Add("211", "2111")
        dContasCorr.Add("2711", "27111")
        dContasCorr.Add("2822", "28221")
        dContasCorr.Add("278919", "2789191")
        dContasCorr.Add("278911", "2789111")

        dContasCorr.Add("62268", "62269")
        dContasCorr.Add("6228", "6229")
        dContasCorr.Add("6248", "6249")
        dContasCorr.Add("6258", "6259")
        dContasCorr.Add("6268111", "6269111")
        dContasCorr.Add("6268112", "6269112")
        dContasCorr.Add("6268113", "6269113")
        dContasCorr.Add("6268114", "6269114")
        dContasCorr.Add("626812", "626912")
        dContasCorr.Add("626813", "626913")
        dContasCorr.Add("626814", "626914")
        dContasCorr.Add("626815", "626915")
        dContasCorr.Add("626816", "626916")
        dContasCorr.Add("62689", "62699")
        dContasCorr.Add("6332", "6339")
        dContasCorr.Add("6512", "6519")
        dContasCorr.Add("678", "679")
        dContasCorr.Add("6848", "6849")
        dContasCorr.Add("6858", "6859")
        dContasCorr.Add("6868", "6869")
        dContasCorr.Add("6878", "6879")
        dContasCorr.Add("68822", "68829")
        dContasCorr.Add("68881", "68891")
        dContasCorr.Add("68882", "68892")
        dContasCorr.Add("6928", "6929")
        dContasCorr.Add("6988", "6989")
        dContasCorr.Add("76212", "76219")
        dContasCorr.Add("7638", "7639")
        dContasCorr.Add("7848", "7849")
        dContasCorr.Add("7858", "7859")
        dContasCorr.Add("7868", "7869")
        dContasCorr.Add("78818", "78819")
        dContasCorr.Add("788711", "788911")
        dContasCorr.Add("788719", "788919")
        dContasCorr.Add("78872", "78892")
        dContasCorr.Add("798", "799")

        If Not ApenasTabelaDContas Then
            For Each k In dContasCorr.Keys
                Dim v = dContasCorr(k)
                Dim lenK As Integer = k.Length


                ' Finds lançamentos whose code starts with the key. Without a check on the next
                ' character, a key such as "211" also matches "2115#...".
                strSql = "SELECT PK_LancamentoPOC, ContaPOC FROM M_LancamentoPOC_2019 WHERE LEFT(ContaPOC, " & lenK & ") = @ContaErrada "
                Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("ContaErrada", k))

                Dim lst As List(Of Integer) = Data.DataTables.ColumnAsList(dt, "PK_LancamentoPOC")
                If lst.Count = 0 Then Continue For

                ' Reads the log for just these keys, so each key checks only its own candidate
                ' rows.
                strSql = "SELECT FK_LancamentoSNC FROM D_CorrigeLancConta2_2019 WHERE (FK_LancamentoSNC IN " & UtilService.BuildIN(lst, "") & ")"
                Dim dtftemp As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)

                If BV2e Then

                    strSql = "SELECT FK_LancamentoSNC FROM D_CorrigeLancConta2_2019_V2 WHERE (FK_LancamentoSNC IN " & UtilService.BuildIN(lst, "") & ")"
                    Dim zdttV2 As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)
                    For Each r1 As DataRow In zdttV2.Rows
                        ' ImportRow works because both tables have the single column
                        ' FK_LancamentoSNC, so the filter below checks both logs at once.
                        dtftemp.ImportRow(r1)
                    Next
                End If

                Dim sb As New Text.StringBuilder
                Dim cont As Integer = 0
                For Each dr As DataRow In dt.Rows
                    Dim PK As Integer = Data.DataRows.Try(dr, "PK_LancamentoPOC", 0)
                    Dim ContaPoc As String = Data.DataRows.Try(dr, "ContaPOC", "")

                    ' A lançamento already in either log is skipped. Because the log is read again
                    ' for each key, a row rewritten by an earlier key is not touched by a later
                    ' one.
                    If dtftemp.Select("FK_LancamentoSNC = " & PK & "").Length <> 0 Then Continue For

                    ' Replace with start 1 and count lenK replaces up to lenK occurrences of the
                    ' key from the beginning of the code, not only the leading one. Each rewrite
                    ' is followed by a log insert holding the old code.
                    Dim ContaFinal = Replace(ContaPoc, k, v, 1, lenK)

                    ' Flushes every 5000 rows and starts the next batch with the current row. For
                    ' example, 12000 matching rows run as batches of 5000, 5000 and then 2000
                    ' after the loop. Single quotes are doubled because codes are inlined as
                    ' literals.
                    If cont = 5000 Then
                        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, sb.ToString, SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG))
                        cont = 0
                        sb = New Text.StringBuilder
                        sb.Append("UPDATE M_LancamentoPOC_2019 SET ContaPOC = '" & ContaFinal.Replace("'", "''") & "' WHERE (PK_LancamentoPOC = " & PK & "); ")
                        sb.Append("INSERT INTO D_CorrigeLancConta2_2019 (FK_LancamentoSNC, FK_ContaPOC, ContaSNCExistente, Tabela, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (" & PK & ",0 , '" & ContaPoc.Replace("'", "''") & "', 'M_LancamentoPOC_2019', GETDATE(), @UtilizadorLOG, GETDATE(), @UtilizadorLOG); ")
                    Else
                        sb.Append("UPDATE M_LancamentoPOC_2019 SET ContaPOC = '" & ContaFinal.Replace("'", "''") & "' WHERE (PK_LancamentoPOC = " & PK & "); ")
                        sb.Append("INSERT INTO D_CorrigeLancConta2_2019 (FK_LancamentoSNC, FK_ContaPOC, ContaSNCExistente, Tabela, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (" & PK & ", 0, '" & ContaPoc.Replace("'", "''") & "', 'M_LancamentoPOC_2019', GETDATE(), @UtilizadorLOG, GETDATE(), @UtilizadorLOG); ")
                    End If


                    cont = cont + 1
                Next
                ' Sends the last partial batch. One @UtilizadorLOG parameter serves every INSERT
                ' in the batch.
                If sb.Length > 0 Then SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, sb.ToString, SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG))

            Next
        End If

        'Agora as contas correspondentes no Plano de contas
        If ApenasTabelaDContas Then
            ' Sets fixed BLC_DR1 values on school-edited 2019 accounts under 2212 and 2711. This
            ' runs on every call with ApenasTabelaDContas True and is not logged.
            strSql = "UPDATE D_ContasPOC SET BLC_DR1 = 'B55' WHERE (LEFT(CodigoConta, 4) = '2212') AND (AnoCivil = 2019) AND (ISNULL(AlteracaoEscola,0) <> 0);"
            strSql &= "UPDATE D_ContasPOC SET BLC_DR1 = 'B49' WHERE (LEFT(CodigoConta, 4) = '2711') AND (AnoCivil = 2019) AND (ISNULL(AlteracaoEscola,0) <> 0)"
            SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)


            ' Only the class-2 keys are applied to the plan; the class 6 and 7 keys change
            ' lançamentos only.
            For Each k In dContasCorr.Keys.Where(Function(x) x.StartsWith("2"))
                Dim v = dContasCorr(k)
                Dim lenK As Integer = k.Length

                ' Only school-edited accounts are renamed, since AlteracaoEscola must be non-zero.
                strSql = "SELECT PK_ContaPOC, CodigoConta FROM D_ContasPOC WHERE (LEFT(CodigoConta, " & lenK & ") = @ContaErrada) AND (AnoCivil = 2019) AND (ISNULL(AlteracaoEscola,0) <> 0) "
                Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("ContaErrada", k))

                Dim lst As List(Of Integer) = Data.DataTables.ColumnAsList(dt, "PK_ContaPOC")
                If lst.Count = 0 Then Continue For

                strSql = "SELECT FK_ContaPOC FROM D_CorrigeLancConta2_2019 WHERE (FK_ContaPOC IN " & UtilService.BuildIN(lst, "") & ")"
                Dim dtftemp As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)

                Dim sb As New Text.StringBuilder
                Dim cont As Integer = 0
                For Each dr As DataRow In dt.Rows
                    Dim PK As Integer = Data.DataRows.Try(dr, "PK_ContaPOC", 0)
                    Dim CodigoConta As String = Data.DataRows.Try(dr, "CodigoConta", "")

                    ' The plan log is checked by FK_ContaPOC, so a renamed account is not renamed
                    ' again on a rerun.
                    If dtftemp.Select("FK_ContaPOC = " & PK & "").Length <> 0 Then Continue For

                    Dim ContaFinal = Replace(CodigoConta, k, v, 1, lenK)

                    If cont = 5000 Then
                        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, sb.ToString, SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG))
                        cont = 0
                        sb = New Text.StringBuilder
                        sb.Append("UPDATE D_ContasPOC SET CodigoConta = '" & ContaFinal.Replace("'", "''") & "' WHERE (PK_ContaPOC = " & PK & "); ")
                        sb.Append("INSERT INTO D_CorrigeLancConta2_2019 (FK_LancamentoSNC, FK_ContaPOC, ContaSNCExistente, Tabela, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (0, " & PK & ", '" & CodigoConta.Replace("'", "''") & "', 'D_ContasPOC', GETDATE(), @UtilizadorLOG, GETDATE(), @UtilizadorLOG); ")
                    Else
                        sb.Append("UPDATE D_ContasPOC SET CodigoConta = '" & ContaFinal.Replace("'", "''") & "' WHERE (PK_ContaPOC = " & PK & "); ")
                        sb.Append("INSERT INTO D_CorrigeLancConta2_2019 (FK_LancamentoSNC, FK_ContaPOC, ContaSNCExistente, Tabela, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (0, " & PK & ", '" & CodigoConta.Replace("'", "''") & "', 'D_ContasPOC', GETDATE(), @UtilizadorLOG, GETDATE(), @UtilizadorLOG); ")
                    End If


                    cont = cont + 1
                Next
                If sb.Length > 0 Then SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, sb.ToString, SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG))

            Next

        End If

    End Sub


    ''' <summary>
    ''' Second pass over 2019 lançamentos and 2019 balance values with a larger map. Unlike the
    ''' first pass, a key matches only when the code is exactly the key or the key is followed by
    ''' "#", so longer codes with the same prefix wait for their own key. When done it runs the V3
    ''' balance pass.
    ''' </summary>
    Public Sub CorrigeLancamentosPOC_Conta2_2019_V2(ByVal UtilizadorLOG As String)

        If AtualizacaoHelper.VerificaExisteTabela("M_LancamentoPOC_2019") = False Then Exit Sub

        Dim strSql As String = ""
        If Not AtualizacaoHelper.VerificaExisteTabela("D_CorrigeLancConta2_2019_V2") Then
            strSql = "CREATE TABLE [dbo].[D_CorrigeLancConta2_2019_V2] (PK_Tab INT IDENTITY PRIMARY KEY, FK_LancamentoSNC INT NULL, FK_ContaPOC INT NULL, ContaSNCExistente VARCHAR(100) NULL, Tabela VARCHAR(100) NULL, CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"
            SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)
        End If

        ' When the first-pass log exists, lançamentos already rewritten there are skipped too.
        Dim bV2 As Boolean = AtualizacaoHelper.VerificaExisteTabela("D_CorrigeLancConta2_2019")

        Dim dContasCorr As New Dictionary(Of String, String)

        ' The map nests keys of growing length (e.g. 6268, 62681, 626811) so that every level of
        ' the account tree has its own entry. The "#" check below keeps one level from matching
        ' another.
        dContasCorr.Add("6268", "6269")
        dContasCorr.Add("62681", "62691")
        dContasCorr.Add("626811", "626911")
        dContasCorr.Add("6268111", "6269111")
        dContasCorr.Add("6268112", "6269112")
        dContasCorr.Add("6268113", "6269113")
        dContasCorr.Add("6268114", "6269114")
        dContasCorr.Add("626812", "626912")
        dContasCorr.Add("626813", "626913")
        dContasCorr.Add("626814", "626914")
        dContasCorr.Add("626815", "626915")
        dContasCorr.Add("626816", "626916")
        dContasCorr.Add("62689", "62699")
        dContasCorr.Add("78818", "78815")
        dContasCorr.Add("788711", "788911")
        dContasCorr.Add("788719", "788919")
        dContasCorr.Add("78879", "78892")
        dContasCorr.Add("278919", "2789191")
        dContasCorr.Add("2789291", "27892911")
        dContasCorr.Add("27892911", "278929111")
        dContasCorr.Add("27892912", "278929112")
        dContasCorr.Add("27892913", "278929113")
        dContasCorr.Add("27892919", "278929119")
        dContasCorr.Add("2789293", "27892913")
        dContasCorr.Add("27892931", "278929131")
        dContasCorr.Add("27892932", "278929132")
        dContasCorr.Add("2789294", "27892914")
        dContasCorr.Add("27892941", "278929141")
        dContasCorr.Add("27892942", "278929142")
        dContasCorr.Add("2789295", "27892915")
        dContasCorr.Add("27892951", "278929151")
        dContasCorr.Add("27892952", "278929152")
        dContasCorr.Add("2789296", "27892916")
        dContasCorr.Add("27892961", "278929161")
        dContasCorr.Add("27892962", "278929162")
        dContasCorr.Add("2789297", "27892917")
        dContasCorr.Add("27892971", "278929171")
        dContasCorr.Add("27892972", "278929172")
        dContasCorr.Add("2789298", "27892918")
        dContasCorr.Add("27892981", "278929181")
        dContasCorr.Add("27892982", "278929182")
        dContasCorr.Add("2789299", "27892919")
        ' This key maps to itself. Matching lançamentos are rewritten unchanged and logged, which
        ' also keeps any later pass that reads the V2 log from touching them.
        dContasCorr.Add("2789292", "2789292")
        dContasCorr.Add("751111", "7511111")
        dContasCorr.Add("7511111", "75111111")
        dContasCorr.Add("75111111", "751111111")
        dContasCorr.Add("75111112", "751111112")
        dContasCorr.Add("751111121", "7511111121")
        dContasCorr.Add("751111122", "7511111122")
        dContasCorr.Add("751111123", "7511111123")
        dContasCorr.Add("751111124", "7511111124")
        dContasCorr.Add("75111119", "751111119")
        dContasCorr.Add("7511112", "75111112")
        dContasCorr.Add("751113", "7511113")
        dContasCorr.Add("7511131", "75111131")
        dContasCorr.Add("7511132", "75111132")
        dContasCorr.Add("751119", "7511119")
        dContasCorr.Add("7511191", "75111191")
        dContasCorr.Add("7511192", "75111192")
        dContasCorr.Add("751121", "7511121")
        dContasCorr.Add("7511211", "75111211")
        dContasCorr.Add("7511212", "75111212")
        dContasCorr.Add("751123", "7511123")
        dContasCorr.Add("7511231", "75111231")
        dContasCorr.Add("75112311", "751112311")
        dContasCorr.Add("751123119", "7511123119")
        dContasCorr.Add("75112312", "751112312")
        dContasCorr.Add("751123121", "7511123121")
        dContasCorr.Add("751123129", "7511123129")
        dContasCorr.Add("75112313", "751112313")
        dContasCorr.Add("751123139", "7511123139")
        dContasCorr.Add("75112314", "751112314")
        dContasCorr.Add("751123149", "7511123149")
        dContasCorr.Add("75112315", "751112315")
        dContasCorr.Add("751123159", "7511123159")
        dContasCorr.Add("7511232", "75111232")
        dContasCorr.Add("751129", "7511129")
        dContasCorr.Add("7511291", "75111291")
        dContasCorr.Add("75112912", "751112912")
        dContasCorr.Add("751129121", "7511129121")
        dContasCorr.Add("751129122", "7511129122")
        dContasCorr.Add("751129123", "7511129123")
        dContasCorr.Add("751129124", "7511129124")
        dContasCorr.Add("75112919", "751112919")
        dContasCorr.Add("7511292", "75111292")
        dContasCorr.Add("75112921", "751112921")
        dContasCorr.Add("75112929", "751112929")
        dContasCorr.Add("7511293", "75111293")
        dContasCorr.Add("751153", "7511153")
        dContasCorr.Add("75115311", "751115311")
        dContasCorr.Add("75115312", "751115312")
        dContasCorr.Add("751153121", "7511153121")
        dContasCorr.Add("751153122", "7511153122")
        dContasCorr.Add("751153123", "7511153123")
        dContasCorr.Add("751153124", "7511153124")
        dContasCorr.Add("75115319", "751115319")
        dContasCorr.Add("751243", "7511243")
        dContasCorr.Add("7512431", "75112431")
        dContasCorr.Add("75124311", "751124311")
        dContasCorr.Add("75124312", "751124312")
        dContasCorr.Add("7512432", "75112432")
        dContasCorr.Add("751282", "7511282")
        dContasCorr.Add("7512821", "75112821")
        dContasCorr.Add("7512822", "75112822")
        dContasCorr.Add("751288", "7511288")
        dContasCorr.Add("7512881", "75112881")
        dContasCorr.Add("7512882", "75112882")
        dContasCorr.Add("752", "7512")
        dContasCorr.Add("7521", "75121")
        dContasCorr.Add("75211", "751211")
        dContasCorr.Add("752111", "7512111")
        dContasCorr.Add("752112", "7512112")
        dContasCorr.Add("752113", "7512113")
        dContasCorr.Add("752119", "7512119")
        dContasCorr.Add("75212", "751212")
        dContasCorr.Add("752121", "7512121")
        dContasCorr.Add("752122", "7512122")
        dContasCorr.Add("75213", "751213")
        dContasCorr.Add("75214", "751214")
        dContasCorr.Add("7523", "75123")
        dContasCorr.Add("7524", "75124")
        dContasCorr.Add("7525", "75125")
        dContasCorr.Add("7526", "75126")
        dContasCorr.Add("7527", "75127")
        dContasCorr.Add("759", "7519")
        dContasCorr.Add("7591231", "75191231")
        dContasCorr.Add("75912311", "751912311")
        dContasCorr.Add("759123111", "7519123111")
        dContasCorr.Add("759123112", "7519123112")
        dContasCorr.Add("759123113", "7519123113")
        dContasCorr.Add("759123114", "7519123114")
        dContasCorr.Add("7599", "75199")
        dContasCorr.Add("75991", "751991")
        dContasCorr.Add("75992", "751992")
        dContasCorr.Add("7522", "75122")

        For Each k In dContasCorr.Keys
            Dim v = dContasCorr(k)
            Dim lenK As Integer = k.Length

            ' Candidates still come from a prefix match; the exact-code check is done in memory
            ' below.
            strSql = "SELECT PK_LancamentoPOC, ContaPOC FROM M_LancamentoPOC_2019 WHERE LEFT(ContaPOC, " & lenK & ") = @ContaErrada "
            Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("ContaErrada", k))

            Dim lst As List(Of Integer) = Data.DataTables.ColumnAsList(dt, "PK_LancamentoPOC")
            If lst.Count = 0 Then Continue For

            ' The V2 log is read for each key, so a row moved by one key (e.g. 2789291# to
            ' 27892911#) is not picked up again by the next key in the chain.
            strSql = "SELECT FK_LancamentoSNC FROM D_CorrigeLancConta2_2019_V2 WHERE (FK_LancamentoSNC IN " & UtilService.BuildIN(lst, "") & ")"
            Dim dtftemp As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)

            If bV2 Then
                strSql = "SELECT FK_LancamentoSNC FROM D_CorrigeLancConta2_2019 WHERE (FK_LancamentoSNC IN " & UtilService.BuildIN(lst, "") & ")"
                Dim zdttV2 As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)
                For Each r1 As DataRow In zdttV2.Rows
                    dtftemp.ImportRow(r1)
                Next
            End If

            Dim sb As New Text.StringBuilder
            Dim cont As Integer = 0
            For Each dr As DataRow In dt.Rows
                Dim PK As Integer = Data.DataRows.Try(dr, "PK_LancamentoPOC", 0)
                Dim ContaPoc As String = Data.DataRows.Try(dr, "ContaPOC", "")

                If dtftemp.Select("FK_LancamentoSNC = " & PK & "").Length <> 0 Then Continue For
                ' Code "6268#119_000" passes for key "6268", and so does a code equal to "6268".
                ' Code "62681#119_000" is skipped for that key, since the character after the key
                ' is "1", and is left for key "62681".
                If Len(ContaPoc) > lenK AndAlso Mid(ContaPoc, lenK + 1, 1) <> "#" Then Continue For

                Dim ContaFinal = Replace(ContaPoc, k, v, 1, lenK)

                If cont = 5000 Then
                    SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, sb.ToString, SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG))
                    cont = 0
                    sb = New Text.StringBuilder
                    sb.Append("UPDATE M_LancamentoPOC_2019 SET ContaPOC = '" & ContaFinal.Replace("'", "''") & "' WHERE (PK_LancamentoPOC = " & PK & "); ")
                    sb.Append("INSERT INTO D_CorrigeLancConta2_2019_V2 (FK_LancamentoSNC, FK_ContaPOC, ContaSNCExistente, Tabela, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (" & PK & ",0 , '" & ContaPoc.Replace("'", "''") & "', 'M_LancamentoPOC_2019', GETDATE(), @UtilizadorLOG, GETDATE(), @UtilizadorLOG); ")
                Else
                    sb.Append("UPDATE M_LancamentoPOC_2019 SET ContaPOC = '" & ContaFinal.Replace("'", "''") & "' WHERE (PK_LancamentoPOC = " & PK & "); ")
                    sb.Append("INSERT INTO D_CorrigeLancConta2_2019_V2 (FK_LancamentoSNC, FK_ContaPOC, ContaSNCExistente, Tabela, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (" & PK & ", 0, '" & ContaPoc.Replace("'", "''") & "', 'M_LancamentoPOC_2019', GETDATE(), @UtilizadorLOG, GETDATE(), @UtilizadorLOG); ")
                End If


                cont = cont + 1
            Next
            If sb.Length > 0 Then SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, sb.ToString, SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG))

        Next

        ' Gets every 2019 balance header through the economic year. With none, the balance values
        ' are left alone.
        strSql = "SELECT M_BalancetePOC.PK_BalancetePOC " & _
"FROM M_BalancetePOC INNER JOIN " & _
"D_AnoEconomico ON M_BalancetePOC.FK_AnoEconomico = D_AnoEconomico.PK_AnoEconomico " & _
"WHERE (D_AnoEconomico.Ano = 2019) "
        Dim dt2 As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)
        If dt2.Rows.Count > 0 Then

            Dim lstPN As List(Of Integer) = dt2.ColumnAsList("PK_BalancetePOC").ToList
            Dim lstBalAlterados As New HashSet(Of Integer)

            For Each k In dContasCorr.Keys
                Dim v = dContasCorr(k)
                Dim lenK As Integer = k.Length

                ' The header keys are inlined as an IN list, and only values under these 2019
                ' headers are touched.
                strSql = "SELECT PK_BalancetePOCValor, ContaPOC FROM M_BalancetePOCValores WHERE LEFT(ContaPOC, " & lenK & ") = @ContaErrada AND (FK_BalancetePOC IN " & UtilService.BuildIN(lstPN, "") & ")"
                Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("ContaErrada", k))

                If dt.Rows.Count = 0 Then Continue For

                Dim sb As New Text.StringBuilder
                Dim cont As Integer = 0
                For Each dr As DataRow In dt.Rows
                    Dim PK As Integer = Data.DataRows.Try(dr, "PK_BalancetePOCValor", 0)
                    Dim ContaPoc As String = Data.DataRows.Try(dr, "ContaPOC", "")

                    ' Balance sheet values get the same whole-code rule. These rows are not
                    ' checked against any log table. A value renamed by one key in this run is
                    ' not renamed again by a later key.
                    If Len(ContaPoc) > lenK AndAlso Mid(ContaPoc, lenK + 1, 1) <> "#" Then Continue For
                    If Not lstBalAlterados.Add(PK) Then Continue For


                    ' Same replacement as for lançamentos. There is no log table here, so these
                    ' rows are changed again on every run.
                    Dim ContaFinal = Replace(ContaPoc, k, v, 1, lenK)

                    If cont = 5000 Then
                        ' Balance batches carry no parameters and are flushed at 5000 rows, the
                        ' same way as the lançamento batches.
                        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, sb.ToString)
                        cont = 0
                        sb = New Text.StringBuilder
                        sb.Append("UPDATE M_BalancetePOCValores SET ContaPOC = '" & ContaFinal.Replace("'", "''") & "' WHERE (PK_BalancetePOCValor = " & PK & "); ")
                    Else
                        sb.Append("UPDATE M_BalancetePOCValores SET ContaPOC = '" & ContaFinal.Replace("'", "''") & "' WHERE (PK_BalancetePOCValor = " & PK & "); ")
                    End If

                    cont = cont + 1
                Next
                If sb.Length > 0 Then SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, sb.ToString)

            Next
        End If

        ' Runs V3 last, so the first-pass map is also applied to 2019 balance values after this
        ' pass.
        CorrigeLancamentosPOC_Conta2_2019_V3(UtilizadorLOG)

    End Sub


    ''' <summary>
    ''' Applies the first-pass prefix map to the 2019 balance values. It has no "#" check and no set
    ''' of already-changed rows, so each key works on the values as they stand after the keys before
    ''' it.
    ''' </summary>
    Public Sub CorrigeLancamentosPOC_Conta2_2019_V3(ByVal UtilizadorLOG As String)

        Dim dContasCorr As New Dictionary(Of String, String)

        dContasCorr.Add("211", "2111")
        dContasCorr.Add("2711", "27111")
        dContasCorr.Add("2822", "28221")
        dContasCorr.Add("278919", "2789191")
        dContasCorr.Add("278911", "2789111")

        dContasCorr.Add("62268", "62269")
        dContasCorr.Add("6228", "6229")
        dContasCorr.Add("6248", "6249")
        dContasCorr.Add("6258", "6259")
        dContasCorr.Add("6268111", "6269111")
        dContasCorr.Add("6268112", "6269112")
        dContasCorr.Add("6268113", "6269113")
        dContasCorr.Add("6268114", "6269114")
        dContasCorr.Add("626812", "626912")
        dContasCorr.Add("626813", "626913")
        dContasCorr.Add("626814", "626914")
        dContasCorr.Add("626815", "626915")
        dContasCorr.Add("626816", "626916")
        dContasCorr.Add("62689", "62699")
        dContasCorr.Add("6332", "6339")
        dContasCorr.Add("6512", "6519")
        dContasCorr.Add("678", "679")
        dContasCorr.Add("6848", "6849")
        dContasCorr.Add("6858", "6859")
        dContasCorr.Add("6868", "6869")
        dContasCorr.Add("6878", "6879")
        dContasCorr.Add("68822", "68829")
        dContasCorr.Add("68881", "68891")
        dContasCorr.Add("68882", "68892")
        dContasCorr.Add("6928", "6929")
        dContasCorr.Add("6988", "6989")
        dContasCorr.Add("76212", "76219")
        dContasCorr.Add("7638", "7639")
        dContasCorr.Add("7848", "7849")
        dContasCorr.Add("7858", "7859")
        dContasCorr.Add("7868", "7869")
        dContasCorr.Add("78818", "78819")
        dContasCorr.Add("788711", "788911")
        dContasCorr.Add("788719", "788919")
        dContasCorr.Add("78872", "78892")
        dContasCorr.Add("798", "799")

        Dim strSql As String

        strSql = "SELECT M_BalancetePOC.PK_BalancetePOC " & _
"FROM M_BalancetePOC INNER JOIN " & _
"D_AnoEconomico ON M_BalancetePOC.FK_AnoEconomico = D_AnoEconomico.PK_AnoEconomico " & _
"WHERE (D_AnoEconomico.Ano = 2019) "
        Dim dt2 As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)
        If dt2.Rows.Count > 0 Then

            Dim lstPN As List(Of Integer) = dt2.ColumnAsList("PK_BalancetePOC").ToList

            ' Keys are applied in the order they were added to the dictionary, so a value changed
            ' by one key can still match a later key whose prefix it now starts with.
            For Each k In dContasCorr.Keys
                Dim v = dContasCorr(k)
                Dim lenK As Integer = k.Length

                strSql = "SELECT PK_BalancetePOCValor, ContaPOC FROM M_BalancetePOCValores WHERE LEFT(ContaPOC, " & lenK & ") = @ContaErrada AND (FK_BalancetePOC IN " & UtilService.BuildIN(lstPN, "") & ")"
                Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("ContaErrada", k))

                If dt.Rows.Count = 0 Then Continue For

                Dim sb As New Text.StringBuilder
                Dim cont As Integer = 0
                For Each dr As DataRow In dt.Rows
                    Dim PK As Integer = Data.DataRows.Try(dr, "PK_BalancetePOCValor", 0)
                    Dim ContaPoc As String = Data.DataRows.Try(dr, "ContaPOC", "")

                    ' Up to lenK occurrences of the key are replaced, as in the lançamento passes.
                    Dim ContaFinal = Replace(ContaPoc, k, v, 1, lenK)

                    If cont = 5000 Then
                        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, sb.ToString)
                        cont = 0
                        sb = New Text.StringBuilder
                        sb.Append("UPDATE M_BalancetePOCValores SET ContaPOC = '" & ContaFinal.Replace("'", "''") & "' WHERE (PK_BalancetePOCValor = " & PK & "); ")
                    Else
                        sb.Append("UPDATE M_BalancetePOCValores SET ContaPOC = '" & ContaFinal.Replace("'", "''") & "' WHERE (PK_BalancetePOCValor = " & PK & "); ")
                    End If

                    cont = cont + 1
                Next
                If sb.Length > 0 Then SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, sb.ToString)

            Next
        End If
    End Sub


    ''' <summary>
    ''' Does for 2020 in one call what the 2019 routines split up: lançamentos, school-edited
    ''' class-2 accounts in the plan, BLC_DR1 values and balance values, each with the first-pass
    ''' map. It then runs the 2020 second pass. Lançamentos and plan accounts are logged in
    ''' D_CorrigeLancConta2_2020.
    ''' </summary>
    Public Sub CorrigeLancamentosPOC_Conta2_2020(ByVal UtilizadorLOG As String)
        If AtualizacaoHelper.VerificaExisteTabela("M_LancamentoPOC_2020") = False Then Exit Sub

        Dim strSql As String = ""
        If Not AtualizacaoHelper.VerificaExisteTabela("D_CorrigeLancConta2_2020") Then
            strSql = "CREATE TABLE [dbo].[D_CorrigeLancConta2_2020] (PK_Tab INT IDENTITY PRIMARY KEY, FK_LancamentoSNC INT NULL, FK_ContaPOC INT NULL, ContaSNCExistente VARCHAR(100) NULL, Tabela VARCHAR(100) NULL, CreatedOn DATETIME NULL, CreatedBy VARCHAR(100) NULL, ModifiedOn DATETIME NULL, ModifiedBy VARCHAR(100) NULL)"
            SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)
        End If


        Dim dContasCorr As New Dictionary(Of String, String)

        dContasCorr.Add("211", "2111")
        dContasCorr.Add("2711", "27111")
        dContasCorr.Add("2822", "28221")
        dContasCorr.Add("278919", "2789191")
        dContasCorr.Add("278911", "2789111")

        dContasCorr.Add("62268", "62269")
        dContasCorr.Add("6228", "6229")
        dContasCorr.Add("6248", "6249")
        dContasCorr.Add("6258", "6259")
        dContasCorr.Add("6268111", "6269111")
        dContasCorr.Add("6268112", "6269112")
        dContasCorr.Add("6268113", "6269113")
        dContasCorr.Add("6268114", "6269114")
        dContasCorr.Add("626812", "626912")
        dContasCorr.Add("626813", "626913")
        dContasCorr.Add("626814", "626914")
        dContasCorr.Add("626815", "626915")
        dContasCorr.Add("626816", "626916")
        dContasCorr.Add("62689", "62699")
        dContasCorr.Add("6332", "6339")
        dContasCorr.Add("6512", "6519")
        dContasCorr.Add("678", "679")
        dContasCorr.Add("6848", "6849")
        dContasCorr.Add("6858", "6859")
        dContasCorr.Add("6868", "6869")
        dContasCorr.Add("6878", "6879")
        dContasCorr.Add("68822", "68829")
        dContasCorr.Add("68881", "68891")
        dContasCorr.Add("68882", "68892")
        dContasCorr.Add("6928", "6929")
        dContasCorr.Add("6988", "6989")
        dContasCorr.Add("76212", "76219")
        dContasCorr.Add("7638", "7639")
        dContasCorr.Add("7848", "7849")
        dContasCorr.Add("7858", "7859")
        dContasCorr.Add("7868", "7869")
        dContasCorr.Add("78818", "78819")
        dContasCorr.Add("788711", "788911")
        dContasCorr.Add("788719", "788919")
        dContasCorr.Add("78872", "78892")
        dContasCorr.Add("798", "799")


        For Each k In dContasCorr.Keys
            Dim v = dContasCorr(k)
            Dim lenK As Integer = k.Length

            strSql = "SELECT PK_LancamentoPOC, ContaPOC FROM M_LancamentoPOC_2020 WHERE LEFT(ContaPOC, " & lenK & ") = @ContaErrada "
            Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("ContaErrada", k))

            Dim lst As List(Of Integer) = Data.DataTables.ColumnAsList(dt, "PK_LancamentoPOC")
            If lst.Count = 0 Then Continue For

            ' Only the 2020 log is checked here; there is no second log for this year.
            strSql = "SELECT FK_LancamentoSNC FROM D_CorrigeLancConta2_2020 WHERE (FK_LancamentoSNC IN " & UtilService.BuildIN(lst, "") & ")"
            Dim dtftemp As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)

            Dim sb As New Text.StringBuilder
            Dim cont As Integer = 0
            For Each dr As DataRow In dt.Rows
                Dim PK As Integer = Data.DataRows.Try(dr, "PK_LancamentoPOC", 0)
                Dim ContaPoc As String = Data.DataRows.Try(dr, "ContaPOC", "")

                If dtftemp.Select("FK_LancamentoSNC = " & PK & "").Length <> 0 Then Continue For

                ' Prefix match with no "#" check, and up to lenK occurrences replaced.
                Dim ContaFinal = Replace(ContaPoc, k, v, 1, lenK)

                If cont = 5000 Then
                    SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, sb.ToString, SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG))
                    cont = 0
                    sb = New Text.StringBuilder
                    sb.Append("UPDATE M_LancamentoPOC_2020 SET ContaPOC = '" & ContaFinal.Replace("'", "''") & "' WHERE (PK_LancamentoPOC = " & PK & "); ")
                    sb.Append("INSERT INTO D_CorrigeLancConta2_2020 (FK_LancamentoSNC, FK_ContaPOC, ContaSNCExistente, Tabela, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (" & PK & ",0 , '" & ContaPoc.Replace("'", "''") & "', 'M_LancamentoPOC_2020', GETDATE(), @UtilizadorLOG, GETDATE(), @UtilizadorLOG); ")
                Else
                    sb.Append("UPDATE M_LancamentoPOC_2020 SET ContaPOC = '" & ContaFinal.Replace("'", "''") & "' WHERE (PK_LancamentoPOC = " & PK & "); ")
                    sb.Append("INSERT INTO D_CorrigeLancConta2_2020 (FK_LancamentoSNC, FK_ContaPOC, ContaSNCExistente, Tabela, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (" & PK & ", 0, '" & ContaPoc.Replace("'", "''") & "', 'M_LancamentoPOC_2020', GETDATE(), @UtilizadorLOG, GETDATE(), @UtilizadorLOG); ")
                End If


                cont = cont + 1
            Next
            If sb.Length > 0 Then SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, sb.ToString, SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG))

        Next


        ' Fixed BLC_DR1 values for school-edited 2020 accounts under 2212 and 2711, not logged.
        strSql = "UPDATE D_ContasPOC SET BLC_DR1 = 'B55' WHERE (LEFT(CodigoConta, 4) = '2212') AND (AnoCivil = 2020) AND (ISNULL(AlteracaoEscola,0) <> 0);"
        strSql &= "UPDATE D_ContasPOC SET BLC_DR1 = 'B49' WHERE (LEFT(CodigoConta, 4) = '2711') AND (AnoCivil = 2020) AND (ISNULL(AlteracaoEscola,0) <> 0)"
        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)

        ' Only class-2 keys are applied to the plan accounts.
        For Each k In dContasCorr.Keys.Where(Function(x) x.StartsWith("2"))
            Dim v = dContasCorr(k)
            Dim lenK As Integer = k.Length

            strSql = "SELECT PK_ContaPOC, CodigoConta FROM D_ContasPOC WHERE (LEFT(CodigoConta, " & lenK & ") = @ContaErrada) AND (AnoCivil = 2020) AND (ISNULL(AlteracaoEscola,0) <> 0) "
            Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("ContaErrada", k))

            Dim lst As List(Of Integer) = Data.DataTables.ColumnAsList(dt, "PK_ContaPOC")
            If lst.Count = 0 Then Continue For

            strSql = "SELECT FK_ContaPOC FROM D_CorrigeLancConta2_2020 WHERE (FK_ContaPOC IN " & UtilService.BuildIN(lst, "") & ")"
            Dim dtftemp As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)

            Dim sb As New Text.StringBuilder
            Dim cont As Integer = 0
            For Each dr As DataRow In dt.Rows
                Dim PK As Integer = Data.DataRows.Try(dr, "PK_ContaPOC", 0)
                Dim CodigoConta As String = Data.DataRows.Try(dr, "CodigoConta", "")

                ' A plan account already in the log is not renamed again.
                If dtftemp.Select("FK_ContaPOC = " & PK & "").Length <> 0 Then Continue For

                Dim ContaFinal = Replace(CodigoConta, k, v, 1, lenK)

                If cont = 5000 Then
                    SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, sb.ToString, SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG))
                    cont = 0
                    sb = New Text.StringBuilder
                    sb.Append("UPDATE D_ContasPOC SET CodigoConta = '" & ContaFinal.Replace("'", "''") & "' WHERE (PK_ContaPOC = " & PK & "); ")
                    sb.Append("INSERT INTO D_CorrigeLancConta2_2020 (FK_LancamentoSNC, FK_ContaPOC, ContaSNCExistente, Tabela, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (0, " & PK & ", '" & CodigoConta.Replace("'", "''") & "', 'D_ContasPOC', GETDATE(), @UtilizadorLOG, GETDATE(), @UtilizadorLOG); ")
                Else
                    sb.Append("UPDATE D_ContasPOC SET CodigoConta = '" & ContaFinal.Replace("'", "''") & "' WHERE (PK_ContaPOC = " & PK & "); ")
                    sb.Append("INSERT INTO D_CorrigeLancConta2_2020 (FK_LancamentoSNC, FK_ContaPOC, ContaSNCExistente, Tabela, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (0, " & PK & ", '" & CodigoConta.Replace("'", "''") & "', 'D_ContasPOC', GETDATE(), @UtilizadorLOG, GETDATE(), @UtilizadorLOG); ")
                End If


                cont = cont + 1
            Next
            If sb.Length > 0 Then SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, sb.ToString, SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG))

        Next

        ' Balance values of 2020 get the first-pass map without a log or any "#" check.
        strSql = "SELECT M_BalancetePOC.PK_BalancetePOC " & _
"FROM M_BalancetePOC INNER JOIN " & _
"D_AnoEconomico ON M_BalancetePOC.FK_AnoEconomico = D_AnoEconomico.PK_AnoEconomico " & _
"WHERE (D_AnoEconomico.Ano = 2020) "
        Dim dt2 As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)
        If dt2.Rows.Count > 0 Then

            Dim lstPN As List(Of Integer) = dt2.ColumnAsList("PK_BalancetePOC").ToList

            For Each k In dContasCorr.Keys
                Dim v = dContasCorr(k)
                Dim lenK As Integer = k.Length

                strSql = "SELECT PK_BalancetePOCValor, ContaPOC FROM M_BalancetePOCValores WHERE LEFT(ContaPOC, " & lenK & ") = @ContaErrada AND (FK_BalancetePOC IN " & UtilService.BuildIN(lstPN, "") & ")"
                Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("ContaErrada", k))

                If dt.Rows.Count = 0 Then Continue For

                Dim sb As New Text.StringBuilder
                Dim cont As Integer = 0
                For Each dr As DataRow In dt.Rows
                    Dim PK As Integer = Data.DataRows.Try(dr, "PK_BalancetePOCValor", 0)
                    Dim ContaPoc As String = Data.DataRows.Try(dr, "ContaPOC", "")


                    Dim ContaFinal = Replace(ContaPoc, k, v, 1, lenK)

                    If cont = 5000 Then
                        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, sb.ToString)
                        cont = 0
                        sb = New Text.StringBuilder
                        sb.Append("UPDATE M_BalancetePOCValores SET ContaPOC = '" & ContaFinal.Replace("'", "''") & "' WHERE (PK_BalancetePOCValor = " & PK & "); ")
                    Else
                        sb.Append("UPDATE M_BalancetePOCValores SET ContaPOC = '" & ContaFinal.Replace("'", "''") & "' WHERE (PK_BalancetePOCValor = " & PK & "); ")
                    End If

                    cont = cont + 1
                Next
                If sb.Length > 0 Then SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, sb.ToString)

            Next
        End If

        ' Runs the larger 2020 map after the first pass, in the same order as the 2019 V2 and V3
        ' routines.
        CorrigeLancamentosPOC_Conta2_2020_V2(UtilizadorLOG)

    End Sub

    ''' <summary>
    ''' Second 2020 pass with the larger map and the exact-code rule ("#" or end of code after the
    ''' key). It shares the D_CorrigeLancConta2_2020 log with the first pass, so lançamentos already
    ''' changed there are skipped here.
    ''' </summary>
    Private Sub CorrigeLancamentosPOC_Conta2_2020_V2(ByVal UtilizadorLOG As String)
        Dim strSql As String = ""
        ' Lasts for the whole call, so a balance value changed by one key is not changed by a
        ' later key in the chain.
        Dim lstBalAlterados As New HashSet(Of Integer)

        Dim dContasCorr As New Dictionary(Of String, String)


        dContasCorr.Add("6268", "6269")
        dContasCorr.Add("62681", "62691")
        dContasCorr.Add("626811", "626911")
        dContasCorr.Add("6268111", "6269111")
        dContasCorr.Add("6268112", "6269112")
        dContasCorr.Add("6268113", "6269113")
        dContasCorr.Add("6268114", "6269114")
        dContasCorr.Add("626812", "626912")
        dContasCorr.Add("626813", "626913")
        dContasCorr.Add("626814", "626914")
        dContasCorr.Add("626815", "626915")
        dContasCorr.Add("626816", "626916")
        dContasCorr.Add("62689", "62699")
        dContasCorr.Add("78818", "78815")
        dContasCorr.Add("788711", "788911")
        dContasCorr.Add("788719", "788919")
        dContasCorr.Add("78879", "78892")
        dContasCorr.Add("278919", "2789191")
        dContasCorr.Add("2789291", "27892911")
        dContasCorr.Add("27892911", "278929111")
        dContasCorr.Add("27892912", "278929112")
        dContasCorr.Add("27892913", "278929113")
        dContasCorr.Add("27892919", "278929119")
        dContasCorr.Add("2789293", "27892913")
        dContasCorr.Add("27892931", "278929131")
        dContasCorr.Add("27892932", "278929132")
        dContasCorr.Add("2789294", "27892914")
        dContasCorr.Add("27892941", "278929141")
        dContasCorr.Add("27892942", "278929142")
        dContasCorr.Add("2789295", "27892915")
        dContasCorr.Add("27892951", "278929151")
        dContasCorr.Add("27892952", "278929152")
        dContasCorr.Add("2789296", "27892916")
        dContasCorr.Add("27892961", "278929161")
        dContasCorr.Add("27892962", "278929162")
        dContasCorr.Add("2789297", "27892917")
        dContasCorr.Add("27892971", "278929171")
        dContasCorr.Add("27892972", "278929172")
        dContasCorr.Add("2789298", "27892918")
        dContasCorr.Add("27892981", "278929181")
        dContasCorr.Add("27892982", "278929182")
        dContasCorr.Add("2789299", "27892919")
        dContasCorr.Add("2789292", "2789292")
        dContasCorr.Add("751111", "7511111")
        dContasCorr.Add("7511111", "75111111")
        dContasCorr.Add("75111111", "751111111")
        dContasCorr.Add("75111112", "751111112")
        dContasCorr.Add("751111121", "7511111121")
        dContasCorr.Add("751111122", "7511111122")
        dContasCorr.Add("751111123", "7511111123")
        dContasCorr.Add("751111124", "7511111124")
        dContasCorr.Add("75111119", "751111119")
        dContasCorr.Add("7511112", "75111112")
        dContasCorr.Add("751113", "7511113")
        dContasCorr.Add("7511131", "75111131")
        dContasCorr.Add("7511132", "75111132")
        dContasCorr.Add("751119", "7511119")
        dContasCorr.Add("7511191", "75111191")
        dContasCorr.Add("7511192", "75111192")
        dContasCorr.Add("751121", "7511121")
        dContasCorr.Add("7511211", "75111211")
        dContasCorr.Add("7511212", "75111212")
        dContasCorr.Add("751123", "7511123")
        dContasCorr.Add("7511231", "75111231")
        dContasCorr.Add("75112311", "751112311")
        dContasCorr.Add("751123119", "7511123119")
        dContasCorr.Add("75112312", "751112312")
        dContasCorr.Add("751123121", "7511123121")
        dContasCorr.Add("751123129", "7511123129")
        dContasCorr.Add("75112313", "751112313")
        dContasCorr.Add("751123139", "7511123139")
        dContasCorr.Add("75112314", "751112314")
        dContasCorr.Add("751123149", "7511123149")
        dContasCorr.Add("75112315", "751112315")
        dContasCorr.Add("751123159", "7511123159")
        dContasCorr.Add("7511232", "75111232")
        dContasCorr.Add("751129", "7511129")
        dContasCorr.Add("7511291", "75111291")
        dContasCorr.Add("75112912", "751112912")
        dContasCorr.Add("751129121", "7511129121")
        dContasCorr.Add("751129122", "7511129122")
        dContasCorr.Add("751129123", "7511129123")
        dContasCorr.Add("751129124", "7511129124")
        dContasCorr.Add("75112919", "751112919")
        dContasCorr.Add("7511292", "75111292")
        dContasCorr.Add("75112921", "751112921")
        dContasCorr.Add("75112929", "751112929")
        dContasCorr.Add("7511293", "75111293")
        dContasCorr.Add("751153", "7511153")
        dContasCorr.Add("75115311", "751115311")
        dContasCorr.Add("75115312", "751115312")
        dContasCorr.Add("751153121", "7511153121")
        dContasCorr.Add("751153122", "7511153122")
        dContasCorr.Add("751153123", "7511153123")
        dContasCorr.Add("751153124", "7511153124")
        dContasCorr.Add("75115319", "751115319")
        dContasCorr.Add("751243", "7511243")
        dContasCorr.Add("7512431", "75112431")
        dContasCorr.Add("75124311", "751124311")
        dContasCorr.Add("75124312", "751124312")
        dContasCorr.Add("7512432", "75112432")
        dContasCorr.Add("751282", "7511282")
        dContasCorr.Add("7512821", "75112821")
        dContasCorr.Add("7512822", "75112822")
        dContasCorr.Add("751288", "7511288")
        dContasCorr.Add("7512881", "75112881")
        dContasCorr.Add("7512882", "75112882")
        dContasCorr.Add("752", "7512")
        dContasCorr.Add("7521", "75121")
        dContasCorr.Add("75211", "751211")
        dContasCorr.Add("752111", "7512111")
        dContasCorr.Add("752112", "7512112")
        dContasCorr.Add("752113", "7512113")
        dContasCorr.Add("752119", "7512119")
        dContasCorr.Add("75212", "751212")
        dContasCorr.Add("752121", "7512121")
        dContasCorr.Add("752122", "7512122")
        dContasCorr.Add("75213", "751213")
        dContasCorr.Add("75214", "751214")
        dContasCorr.Add("7523", "75123")
        dContasCorr.Add("7524", "75124")
        dContasCorr.Add("7525", "75125")
        dContasCorr.Add("7526", "75126")
        dContasCorr.Add("7527", "75127")
        dContasCorr.Add("759", "7519")
        dContasCorr.Add("7591231", "75191231")
        dContasCorr.Add("75912311", "751912311")
        dContasCorr.Add("759123111", "7519123111")
        dContasCorr.Add("759123112", "7519123112")
        dContasCorr.Add("759123113", "7519123113")
        dContasCorr.Add("759123114", "7519123114")
        dContasCorr.Add("7599", "75199")
        dContasCorr.Add("75991", "751991")
        dContasCorr.Add("75992", "751992")
        dContasCorr.Add("7522", "75122")

        For Each k In dContasCorr.Keys
            Dim v = dContasCorr(k)
            Dim lenK As Integer = k.Length

            strSql = "SELECT PK_LancamentoPOC, ContaPOC FROM M_LancamentoPOC_2020 WHERE LEFT(ContaPOC, " & lenK & ") = @ContaErrada "
            Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("ContaErrada", k))

            Dim lst As List(Of Integer) = Data.DataTables.ColumnAsList(dt, "PK_LancamentoPOC")
            If lst.Count = 0 Then Continue For

            ' The first pass wrote to the same log, so this check covers both 2020 passes.
            strSql = "SELECT FK_LancamentoSNC FROM D_CorrigeLancConta2_2020 WHERE (FK_LancamentoSNC IN " & UtilService.BuildIN(lst, "") & ")"
            Dim dtftemp As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)

            Dim sb As New Text.StringBuilder
            Dim cont As Integer = 0
            For Each dr As DataRow In dt.Rows
                Dim PK As Integer = Data.DataRows.Try(dr, "PK_LancamentoPOC", 0)
                Dim ContaPoc As String = Data.DataRows.Try(dr, "ContaPOC", "")

                If dtftemp.Select("FK_LancamentoSNC = " & PK & "").Length <> 0 Then Continue For
                ' Same exact-code rule as in the 2019 second pass: after the key there must be "#"
                ' or nothing.
                If Len(ContaPoc) > lenK AndAlso Mid(ContaPoc, lenK + 1, 1) <> "#" Then Continue For

                Dim ContaFinal = Replace(ContaPoc, k, v, 1, lenK)

                If cont = 5000 Then
                    SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, sb.ToString, SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG))
                    cont = 0
                    sb = New Text.StringBuilder
                    sb.Append("UPDATE M_LancamentoPOC_2020 SET ContaPOC = '" & ContaFinal.Replace("'", "''") & "' WHERE (PK_LancamentoPOC = " & PK & "); ")
                    sb.Append("INSERT INTO D_CorrigeLancConta2_2020 (FK_LancamentoSNC, FK_ContaPOC, ContaSNCExistente, Tabela, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (" & PK & ",0 , '" & ContaPoc.Replace("'", "''") & "', 'M_LancamentoPOC_2020', GETDATE(), @UtilizadorLOG, GETDATE(), @UtilizadorLOG); ")
                Else
                    sb.Append("UPDATE M_LancamentoPOC_2020 SET ContaPOC = '" & ContaFinal.Replace("'", "''") & "' WHERE (PK_LancamentoPOC = " & PK & "); ")
                    sb.Append("INSERT INTO D_CorrigeLancConta2_2020 (FK_LancamentoSNC, FK_ContaPOC, ContaSNCExistente, Tabela, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (" & PK & ", 0, '" & ContaPoc.Replace("'", "''") & "', 'M_LancamentoPOC_2020', GETDATE(), @UtilizadorLOG, GETDATE(), @UtilizadorLOG); ")
                End If


                cont = cont + 1
            Next
            If sb.Length > 0 Then SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, sb.ToString, SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG))

        Next


        strSql = "SELECT M_BalancetePOC.PK_BalancetePOC " & _
"FROM M_BalancetePOC INNER JOIN " & _
"D_AnoEconomico ON M_BalancetePOC.FK_AnoEconomico = D_AnoEconomico.PK_AnoEconomico " & _
"WHERE (D_AnoEconomico.Ano = 2020) "
        Dim dt2 As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)
        If dt2.Rows.Count > 0 Then

            Dim lstPN As List(Of Integer) = dt2.ColumnAsList("PK_BalancetePOC").ToList

            For Each k In dContasCorr.Keys
                Dim v = dContasCorr(k)
                Dim lenK As Integer = k.Length

                strSql = "SELECT PK_BalancetePOCValor, ContaPOC FROM M_BalancetePOCValores WHERE LEFT(ContaPOC, " & lenK & ") = @ContaErrada AND (FK_BalancetePOC IN " & UtilService.BuildIN(lstPN, "") & ")"
                Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("ContaErrada", k))

                If dt.Rows.Count = 0 Then Continue For

                Dim sb As New Text.StringBuilder
                Dim cont As Integer = 0
                For Each dr As DataRow In dt.Rows
                    Dim PK As Integer = Data.DataRows.Try(dr, "PK_BalancetePOCValor", 0)
                    Dim ContaPoc As String = Data.DataRows.Try(dr, "ContaPOC", "")

                    If Len(ContaPoc) > lenK AndAlso Mid(ContaPoc, lenK + 1, 1) <> "#" Then Continue For
                    ' HashSet.Add returns False for a key already added, which is what skips a
                    ' balance value already changed in this call.
                    If Not lstBalAlterados.Add(PK) Then Continue For

                    Dim ContaFinal = Replace(ContaPoc, k, v, 1, lenK)

                    If cont = 5000 Then
                        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, sb.ToString)
                        cont = 0
                        sb = New Text.StringBuilder
                        sb.Append("UPDATE M_BalancetePOCValores SET ContaPOC = '" & ContaFinal.Replace("'", "''") & "' WHERE (PK_BalancetePOCValor = " & PK & "); ")
                    Else
                        sb.Append("UPDATE M_BalancetePOCValores SET ContaPOC = '" & ContaFinal.Replace("'", "''") & "' WHERE (PK_BalancetePOCValor = " & PK & "); ")
                    End If

                    cont = cont + 1
                Next
                If sb.Length > 0 Then SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, sb.ToString)

            Next
        End If
    End Sub

    ''' <summary>
    ''' Annuls every live package of transfer-of-net-result closing entries in the year table, one
    ''' package per NumeroLancamento, dated DataLancamento. Without the year table it does nothing.
    ''' </summary>
    Public Sub AnulaLancamentosTransferenciaResulLiquidTrans(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal UtilizadorLOG As String _
                                          , ByVal DataLancamento As Date)

        Dim mlp = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
        Dim TabelaLancamentos As String = mlp._NomeTabelaPCampos
        If UtilService.VerificaExisteTabela(mlp._NomeTabela) = False Then Exit Sub

        Dim strSql As String = "SELECT " & TabelaLancamentos & "PK_LancamentoPOC," & TabelaLancamentos & "AnulacaoDePK_LancamentoPOC," & TabelaLancamentos & "NumeroLancamento FROM " & mlp._NomeTabela & " WHERE " & TabelaLancamentos & "CodigoTipoLancamento=@OrigemLancamento "
        ' The type code is the NomeReduzido of the closing-transfer origin; rows come back with
        ' key, annulment link and package number.
        Dim dtP As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("OrigemLancamento", OrigemLancamento.TRANSFRESULLIQUIDENCERRAMENTO.NomeReduzido))

        Dim cs As New ContasService
        ' Turns the rows into DTOs; the empty dictionary is passed as is to
        ' BuildDTOLancamentoPOC_v2.
        Dim psp = cs.BuildDTOLancamentoPOC_v2(New Dictionary(Of String, String), dtP)
        ' Removes annulled and annulling lines, so packages already cancelled are not annulled
        ' again.
        psp = ContasService.GetLancamentosSemAnulacoes(psp)
        ' Distinct package numbers, so a package of several lines is annulled once.
        Dim lstAnular = (From t In psp Select t._NumeroLancamento).Distinct.ToList

        For Each ZNumeroLancamento In lstAnular
            ' Each package is annulled through ContasService for the given school and year, using
            ' DataLancamento as the annulment date.
            cs.AnularPacoteLancamentos_V2(AnoEconomico, IdEscola, ZNumeroLancamento, UtilizadorLOG, DataLancamento, Nothing, Nothing)
        Next


    End Sub

    ''' <summary>
    ''' Same annulment flow, for lines whose type is the future-period revenue closing/opening code.
    ''' This method does not check that the year table exists before querying it.
    ''' </summary>
    Public Sub AnulaLancamentosReceitasPeriodosFuturos(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal UtilizadorLOG As String _
                                          , ByVal DataLancamento As Date)

        Dim mlp = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
        Dim TabelaLancamentos As String = mlp._NomeTabelaPCampos

        Dim strSql As String = "SELECT " & TabelaLancamentos & "PK_LancamentoPOC," & TabelaLancamentos & "AnulacaoDePK_LancamentoPOC," & TabelaLancamentos & "NumeroLancamento FROM " & mlp._NomeTabela & " WHERE " & TabelaLancamentos & "CodigoTipoLancamento=@TipoEncerramentoAbertura "
        ' Uses TipoEncerramentoAbertura.Codigo rather than an OrigemLancamento name to pick the
        ' lines.
        Dim dtP As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("TipoEncerramentoAbertura", TipoEncerramentoAbertura.RECEITASPERIODOFUTURO.Codigo))

        Dim cs As New ContasService
        Dim psp = cs.BuildDTOLancamentoPOC_v2(New Dictionary(Of String, String), dtP)
        psp = ContasService.GetLancamentosSemAnulacoes(psp)
        Dim lstAnular = (From t In psp Select t._NumeroLancamento).Distinct.ToList

        For Each ZNumeroLancamento In lstAnular
            cs.AnularPacoteLancamentos_V2(AnoEconomico, IdEscola, ZNumeroLancamento, UtilizadorLOG, DataLancamento, Nothing, Nothing)
        Next


    End Sub

    ''' <summary>
    ''' Same annulment flow for future-period revenue regularisation lines, after checking that the
    ''' year table exists.
    ''' </summary>
    Public Sub AnulaRegularizacaoReceitasPeriodosFuturos(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal UtilizadorLOG As String _
                                          , ByVal DataLancamento As Date)

        Dim mlp = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
        Dim TabelaLancamentos As String = mlp._NomeTabelaPCampos
        If UtilService.VerificaExisteTabela(mlp._NomeTabela) = False Then Exit Sub

        Dim strSql As String = "SELECT " & TabelaLancamentos & "PK_LancamentoPOC," & TabelaLancamentos & "AnulacaoDePK_LancamentoPOC," & TabelaLancamentos & "NumeroLancamento FROM " & mlp._NomeTabela & " WHERE " & TabelaLancamentos & "CodigoTipoLancamento=@OrigemLancamento "
        Dim dtP As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("OrigemLancamento", OrigemLancamento.REGULRECEITASPERIODOFUTURO.NomeReduzido))

        Dim cs As New ContasService
        Dim psp = cs.BuildDTOLancamentoPOC_v2(New Dictionary(Of String, String), dtP)
        psp = ContasService.GetLancamentosSemAnulacoes(psp)
        Dim lstAnular = (From t In psp Select t._NumeroLancamento).Distinct.ToList

        For Each ZNumeroLancamento In lstAnular
            cs.AnularPacoteLancamentos_V2(AnoEconomico, IdEscola, ZNumeroLancamento, UtilizadorLOG, DataLancamento, Nothing, Nothing)
        Next


    End Sub

    ''' <summary>
    ''' Same annulment flow for lines with the future-period expense closing/opening code. Like the
    ''' revenue variant it does not check that the year table exists first.
    ''' </summary>
    Public Sub AnulaLancamentosDespesasPeriodosFuturos(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal UtilizadorLOG As String _
                                          , ByVal DataLancamento As Date)

        Dim mlp = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
        Dim TabelaLancamentos As String = mlp._NomeTabelaPCampos

        Dim strSql As String = "SELECT " & TabelaLancamentos & "PK_LancamentoPOC," & TabelaLancamentos & "AnulacaoDePK_LancamentoPOC," & TabelaLancamentos & "NumeroLancamento FROM " & mlp._NomeTabela & " WHERE " & TabelaLancamentos & "CodigoTipoLancamento=@TipoEncerramentoAbertura "
        Dim dtP As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("TipoEncerramentoAbertura", TipoEncerramentoAbertura.DESPESAPERIODOFUTURO.Codigo))

        Dim cs As New ContasService
        Dim psp = cs.BuildDTOLancamentoPOC_v2(New Dictionary(Of String, String), dtP)
        psp = ContasService.GetLancamentosSemAnulacoes(psp)
        Dim lstAnular = (From t In psp Select t._NumeroLancamento).Distinct.ToList

        For Each ZNumeroLancamento In lstAnular
            cs.AnularPacoteLancamentos_V2(AnoEconomico, IdEscola, ZNumeroLancamento, UtilizadorLOG, DataLancamento, Nothing, Nothing)
        Next


    End Sub

    ''' <summary>
    ''' Same annulment flow for future-period expense regularisation lines, after checking that the
    ''' year table exists.
    ''' </summary>
    Public Sub AnulaRegularizacaoDespesasPeriodosFuturos(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal UtilizadorLOG As String _
                                          , ByVal DataLancamento As Date)

        Dim mlp = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
        Dim TabelaLancamentos As String = mlp._NomeTabelaPCampos
        If UtilService.VerificaExisteTabela(mlp._NomeTabela) = False Then Exit Sub

        Dim strSql As String = "SELECT " & TabelaLancamentos & "PK_LancamentoPOC," & TabelaLancamentos & "AnulacaoDePK_LancamentoPOC," & TabelaLancamentos & "NumeroLancamento FROM " & mlp._NomeTabela & " WHERE " & TabelaLancamentos & "CodigoTipoLancamento=@OrigemLancamento "
        Dim dtP As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("OrigemLancamento", OrigemLancamento.REGULDESPESAPERIODOFUTURO.NomeReduzido))

        Dim cs As New ContasService
        Dim psp = cs.BuildDTOLancamentoPOC_v2(New Dictionary(Of String, String), dtP)
        psp = ContasService.GetLancamentosSemAnulacoes(psp)
        Dim lstAnular = (From t In psp Select t._NumeroLancamento).Distinct.ToList

        For Each ZNumeroLancamento In lstAnular
            cs.AnularPacoteLancamentos_V2(AnoEconomico, IdEscola, ZNumeroLancamento, UtilizadorLOG, DataLancamento, Nothing, Nothing)
        Next


    End Sub

    'vem corrigir registos com mais de duas casas decimais
    Public Sub CorrigeLancamentosComMais2casasDecimais(ByVal AnoEconomico As Integer, ByVal UtilizadorLOG As String)

        ' Rounds ValorDebito and ValorCredito to 2 decimals on rows where either one has more. One
        ' UPDATE is driven by the debit value and one by the credit value, and each rounds both
        ' columns.
        Dim mlp = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
        Dim TabelaLancamentos As String = mlp._NomeTabelaPCampos

        ' Adding 0.0000000001 before ROUND makes values stored just below a half round up, e.g.
        ' 2.675 held as 2.67499999... becomes 2.68. The WHERE compares the rounded value with the
        ' value at 5 decimals, so rows already at 2 decimals are not touched.
        Dim strSql As String = _
               "UPDATE " & mlp._NomeTabela & " SET " & TabelaLancamentos & "ValorDebito=ROUND(" & TabelaLancamentos & "ValorDebito+0.0000000001,2)," & TabelaLancamentos & "ValorCredito=ROUND(" & TabelaLancamentos & "ValorCredito+0.0000000001,2)" & _
                     "," & TabelaLancamentos & "ModifiedOn=GETDATE()," & TabelaLancamentos & "ModifiedBy=@UtilizadorLOG WHERE CAST(ROUND(" & TabelaLancamentos & "ValorDebito+0.0000000001,2) AS DECIMAL(20,2))-CAST(" & TabelaLancamentos & "ValorDebito AS DECIMAL(20,5))<>0" & _
                     "UPDATE " & mlp._NomeTabela & " SET " & TabelaLancamentos & "ValorDebito=ROUND(" & TabelaLancamentos & "ValorDebito+0.0000000001,2)," & TabelaLancamentos & "ValorCredito=ROUND(" & TabelaLancamentos & "ValorCredito+0.0000000001,2)" & _
                     "," & TabelaLancamentos & "ModifiedOn=GETDATE()," & TabelaLancamentos & "ModifiedBy=@UtilizadorLOG WHERE CAST(ROUND(" & TabelaLancamentos & "ValorCredito+0.0000000001,2) AS DECIMAL(20,2))-CAST(" & TabelaLancamentos & "ValorCredito AS DECIMAL(20,5))<>0"

        ' Both UPDATEs go out as one batch, with one parameter for the user name.
        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG))

    End Sub

    ''' <summary>
    ''' Moves every 2020 lançamento account starting with "0282" to "0281", keeping the rest of the
    ''' code, and then recalculates the 2020 balance of school 1. Returns early when the table is
    ''' missing or no such account exists, so no recalculation is triggered.
    ''' </summary>
    Public Sub CorrigeContas0282_Para0281_Ano2020(ByVal TemASE As Boolean, ByVal TemProgAlunos As Boolean, ByVal TemProfissional As Boolean, ByVal TemEFA As Boolean, ByVal UtilizadorLOG As String)
        Dim mlp = UtilsSNCService.GetTableNameLancamentosPOC(2020)
        Dim TabelaLancamentos As String = mlp._NomeTabelaPCampos

        If UtilService.VerificaExisteTabela(mlp._NomeTabela) = False Then Exit Sub

        ' TOP 1 is only an existence probe before the update and recalculation.
        Dim strSql As String = "SELECT TOP 1 " & TabelaLancamentos & "ContaPoc FROM " & mlp._NomeTabela & " WHERE " & TabelaLancamentos & "ContaPoc LIKE '0282%'"
        Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)
        If dt.Rows.Count = 0 Then Exit Sub

        ' Keeps everything after the first four characters, e.g. "0282.123#x" becomes "0281" plus
        ' ".123#x", giving "0281.123#x".
        strSql = "UPDATE " & mlp._NomeTabela & " SET ContaPOC='0281'+SUBSTRING(ContaPOC,5,len(ContaPOC)-4),ModifiedOn=GETDATE(),ModifiedBy=@UtilizadorLOG WHERE ContaPOC LIKE '0282%'"
        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG))

        Dim bs As New MapaBalanceteService()
        ' The recalculation uses the flags passed in. Its two trailing arguments are False here
        ' and differ from the call in the 2021 fix.
        bs.RecalcularMesesBalancete(1, 2020, TemASE, TemProgAlunos, TemProfissional, TemEFA, UtilizadorLOG, Nothing, False, False)

    End Sub

    ''' <summary>
    ''' Replaces one exact 2021 account on FCGUIASREPSALDO lines and then recalculates the 2021
    ''' balance of school 1. Both the probe and the update match the whole code exactly, so nothing
    ''' similar to it is changed.
    ''' </summary>
    Public Sub CorrigeContas0725488_FF522019_Ano2021(ByVal TemASE As Boolean, ByVal TemProgAlunos As Boolean, ByVal TemProfissional As Boolean, ByVal TemEFA As Boolean, ByVal UtilizadorLOG As String)
        Dim mlp = UtilsSNCService.GetTableNameLancamentosPOC(2021)
        Dim TabelaLancamentos As String = mlp._NomeTabelaPCampos

        If UtilService.VerificaExisteTabela(mlp._NomeTabela) = False Then Exit Sub

        ' The probe inlines the origin name, while the update passes it as a parameter. Both use
        ' the same NomeReduzido.
        Dim strSql As String = "SELECT TOP 1 " & TabelaLancamentos & "ContaPOC FROM " & mlp._NomeTabela & " WHERE " & TabelaLancamentos & "CodigoTipoLancamento='" & OrigemLancamento.FCGUIASREPSALDO.NomeReduzido & "' AND " & TabelaLancamentos & "ContaPOC = '0725488#522019_000_000000_019'"
        Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql)
        If dt.Rows.Count = 0 Then Exit Sub

        strSql = "UPDATE " & mlp._NomeTabela & " SET ContaPOC='0725522#522019_000_000000_019', ModifiedOn=GETDATE(),ModifiedBy=@UtilizadorLOG WHERE CodigoTipoLancamento=@OrigemLancamento AND ContaPOC = '0725488#522019_000_000000_019'"
        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("OrigemLancamento", OrigemLancamento.FCGUIASREPSALDO.NomeReduzido) _
              , SQL.Parameter(Of String)("UtilizadorLOG", UtilizadorLOG))

        Dim bs As New MapaBalanceteService()
        ' Recalculates the 2021 balance; here the ninth argument is True, unlike the 0282 fix.
        bs.RecalcularMesesBalancete(1, 2021, TemASE, TemProgAlunos, TemProfissional, TemEFA, UtilizadorLOG, Nothing, True, False)

    End Sub

    ''' <summary>
    ''' Asks the validation service to compare the school's plan accounts with the central plan, and
    ''' emails at most 20 findings plus a count of the rest. The IdEscola argument selects the
    ''' accounts; the mail header and settings still come from record 1.
    ''' </summary>
    Public Sub EnviaEmailGalmelio_ContasLocalCentralErradas(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal UtilizadorLOG As String)

        Dim cs As New ContasService
        ' False is passed as the second argument here, unlike the invalid-accounts check, and
        ' every account returned goes to the validator.
        Dim dContasEscola = cs.GetContas(IdEscola, False, AnoEconomico)
        Dim lstContas As List(Of DTOContas) = dContasEscola.Values.ToList


        Dim vn As New ValidacaoServiceNew
        Dim dResults As List(Of DTOValidadorDadosGerais) = vn.Check_ContasEstadoAtivoPlanoContas(lstContas)

        Dim lstMsg As New List(Of String)
        ' ncmor is how many findings go beyond the first 20. For example, 25 findings give 5.
        ' Below 20 it is set to the full count, but the loop then ends before the cap is reached.
        Dim ncmax As Integer = 20
        Dim ncmor As Integer = dResults.Count - ncmax
        If ncmor < 0 Then ncmor = dResults.Count

        For Each ddrs In dResults
            lstMsg.Add(ddrs.Descricao_Registo & " - " & ddrs.Outras_Observacoes)
            ' After 20 lines, a "more" line with the remaining count is added and the loop stops.
            ' With exactly 20 findings ncmor is 0 and no extra line is added.
            If lstMsg.Count >= ncmax Then
                If ncmor > 0 Then lstMsg.Add("Existem mais " & ncmor & " conta(s) com erro(s)")
                Exit For
            End If
        Next


        ' Repeated description/observation pairs collapse, so the email can end up with fewer than
        ' 20 lines.
        lstMsg = lstMsg.Distinct.ToList
        If lstMsg.Count = 0 Then Exit Sub


        Dim es As New EscolaService
        Dim dDadosEscola As DTODadosEscola = es.GetValoresDTODadosEscola(1, UtilizadorLOG)

        Dim email As New GLOBAL_.EmailService
        Dim dIg = New DALENSINOBASICO.Configuracao(1)


        Dim assunto = "Correspondência entre o plano de contas local/central - Ano: {0} ".FormatWith(AnoEconomico)
        Dim msgTec = String.Join(vbCrLf, lstMsg)
        Dim tipoAnexo As String = Nothing
        Dim msg = "<b>{0} ({1})</b> <br /><br /> {2} <br /><br /> r{3}".FormatWith(dDadosEscola.NomeEscola _
                                                                           , CStr(dDadosEscola.NIF), msgTec, My.Application.Info.Version.Revision)

        Dim destino = "suporte.contas@empresa.example"


        email.Send(dIg.Smtp, dIg.LoginSMTP, dIg.PasswSMTP, dIg.PortaSMTP, dIg.SMTPEnableSSL, "Task: " & assunto, msg _
                       , New String() {destino}, New String() {tipoAnexo})
    End Sub

    ''' <summary>
    ''' Replaces account contaOrigem with contaDestino in the year's plan and lançamentos, then
    ''' recalculates that year's balance of school 1. Both codes are first stripped of dots, so
    ''' "62.28" and "6228" mean the same account.
    ''' </summary>
    Public Sub SubstituiContasOrigem_Destino(ByVal anoEconomico As Integer, ByVal contaOrigem As String, ByVal contaDestino As String _
                                             , ByVal temASE As Boolean, ByVal temProgAlunos As Boolean, ByVal temProfissional As Boolean, ByVal temEFA As Boolean, ByVal utilizadorLOG As String)
        contaOrigem = contaOrigem.Replace(".", "")
        contaDestino = contaDestino.Replace(".", "")

        ' The plan is touched only when the origin account exists for the year.
        Dim strSql As String = "SELECT TOP 1 PK_ContaPOC FROM D_ContasPOC WHERE CodigoConta=@contaOrigem AND AnoCivil=@anoEconomico"
        Dim dt As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("contaOrigem", contaOrigem) _
                                    , SQL.Parameter(Of Integer)("anoEconomico", anoEconomico))
        If dt.Rows.Count > 0 Then
            strSql = "SELECT TOP 1 PK_ContaPOC FROM D_ContasPOC WHERE CodigoConta=@contaDestino AND AnoCivil=@anoEconomico"
            Dim dt2 As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("contaDestino", contaDestino) _
                                    , SQL.Parameter(Of Integer)("anoEconomico", anoEconomico))
            ' When the destination already exists, the origin is only deactivated, so the plan
            ' never has two rows with the same code. Otherwise the origin row is renamed to the
            ' destination.
            If dt2.Rows.Count > 0 Then
                strSql = "UPDATE D_ContasPOC SET Ativa=0, ModifiedOn=GETDATE(), ModifiedBy=@utilizadorLOG WHERE CodigoConta=@contaOrigem AND AnoCivil=@anoEconomico"
                SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("utilizadorLOG", utilizadorLOG), SQL.Parameter(Of String)("contaOrigem", contaOrigem), SQL.Parameter(Of Integer)("anoEconomico", anoEconomico))
            Else
                strSql = "UPDATE D_ContasPOC SET CodigoConta=@contaDestino, ModifiedOn=GETDATE(), ModifiedBy=@utilizadorLOG WHERE CodigoConta=@contaOrigem AND AnoCivil=@anoEconomico"
                SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("contaDestino", contaDestino), SQL.Parameter(Of String)("utilizadorLOG", utilizadorLOG), SQL.Parameter(Of String)("contaOrigem", contaOrigem), SQL.Parameter(Of Integer)("anoEconomico", anoEconomico))
            End If
        End If

        Dim mlp = UtilsSNCService.GetTableNameLancamentosPOC(anoEconomico)
        Dim TabelaLancamentos As String = mlp._NomeTabelaPCampos
        ' Without the year's lançamentos table the method stops after the plan change and does not
        ' recalculate the balance.
        If UtilService.VerificaExisteTabela(mlp._NomeTabela) = False Then Exit Sub


        ' The match ignores dots in stored codes and works as a prefix match, since "%" is
        ' appended. No matching lançamento means no update and no recalculation.
        strSql = "SELECT TOP 1 " & TabelaLancamentos & "PK_LancamentoPOC FROM " & mlp._NomeTabela & " WHERE " & TabelaLancamentos & "AnoEconomico=@anoEconomico AND REPLACE(" & TabelaLancamentos & "ContaPOC,'.','') LIKE @contaOrigem "
        Dim dt3 As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of Integer)("anoEconomico", anoEconomico) _
                                     , SQL.Parameter(Of String)("contaOrigem", contaOrigem & "%"))

        If dt3.Rows.Count = 0 Then Exit Sub

        ' REPLACE runs on the stored code, dots and all, and swaps every literal occurrence of the
        ' dotless origin, e.g. "6228#119_000" becomes "6229#119_000".
        strSql = "UPDATE " & mlp._NomeTabela & " SET ContaPOC=REPLACE(" & TabelaLancamentos & "ContaPOC, @contaOrigem,@contaDestino), ModifiedOn=GETDATE(),ModifiedBy=@utilizadorLOG WHERE " & TabelaLancamentos & "AnoEconomico=@anoEconomico AND REPLACE(" & TabelaLancamentos & "ContaPOC,'.','') LIKE @contaOrigemLike "
        SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("contaOrigem", contaOrigem) _
              , SQL.Parameter(Of String)("contaDestino", contaDestino), SQL.Parameter(Of String)("utilizadorLOG", utilizadorLOG) _
              , SQL.Parameter(Of Integer)("anoEconomico", anoEconomico), SQL.Parameter(Of String)("contaOrigemLike", contaOrigem & "%"))

        Dim bs As New MapaBalanceteService()
        ' The balance is recalculated only after lançamentos changed; a plan-only change returns
        ' earlier.
        bs.RecalcularMesesBalancete(1, anoEconomico, temASE, temProgAlunos, temProfissional, temEFA, utilizadorLOG, Nothing, True, False)

    End Sub

    ''' <summary>
    ''' Annuls every live package of refunds and restitutions closing/opening entries of the year,
    ''' one call per package number, dated dataLancamento. Unlike the other annulment routines, it
    ''' also filters on the AnoEconomico column.
    ''' </summary>
    Public Sub AnulaLancamentosReembolsosRestituicoes(ByVal idEscola As Integer, ByVal anoEconomico As Integer _
                                                      , ByVal utilizadorLOG As String, ByVal dataLancamento As Date)

        Dim mlp = UtilsSNCService.GetTableNameLancamentosPOC(anoEconomico)
        If UtilService.VerificaExisteTabela(mlp._NomeTabela) = False Then Exit Sub

        Dim TabelaLancamentos As String = mlp._NomeTabelaPCampos

        ' The year is both in the table name and in the WHERE, so only that year's rows are
        ' annulled even if the table holds others.
        Dim strSql As String = "SELECT " & TabelaLancamentos & "PK_LancamentoPOC," & TabelaLancamentos & "AnulacaoDePK_LancamentoPOC," & TabelaLancamentos & "NumeroLancamento FROM " & mlp._NomeTabela & " WHERE " & TabelaLancamentos & "CodigoTipoLancamento=@TipoEncerramentoAbertura AND " & TabelaLancamentos & "AnoEconomico=@ano"
        Dim dtP As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of String)("TipoEncerramentoAbertura", TipoEncerramentoAbertura.REEMBOLSOSRESTITUICOES.Codigo) _
                                     , SQL.Parameter(Of Integer)("ano", anoEconomico))

        Dim cs As New ContasService
        Dim psp = cs.BuildDTOLancamentoPOC_v2(New Dictionary(Of String, String), dtP)
        ' Already annulled or annulling lines are removed so that a package is not annulled twice.
        psp = ContasService.GetLancamentosSemAnulacoes(psp)
        Dim lstAnular = (From t In psp Select t._NumeroLancamento).Distinct.ToList

        For Each ZNumeroLancamento In lstAnular
            cs.AnularPacoteLancamentos_V2(anoEconomico, idEscola, ZNumeroLancamento, utilizadorLOG, dataLancamento, Nothing, Nothing)
        Next

    End Sub

    ''' <summary>
    ''' Finds FCPAGFOLHASV lines on 0272 or 0281 accounts that repeat inside the same package, with
    ''' the same folha de cofre, account and amounts, and annuls every copy after the first by
    ''' primary key, dated dataAnulacao.
    ''' </summary>
    Public Sub CorrigeLancamentoDuplicadoPagamentoFolhasVenc(ByVal idEscola As Integer, ByVal anoEconomico As Integer _
                                                      , ByVal utilizadorLOG As String, ByVal dataAnulacao As Date)
        Dim mlp = UtilsSNCService.GetTableNameLancamentosPOC(anoEconomico)
        Dim TabelaLancamentos As String = mlp._NomeTabelaPCampos

        If UtilService.VerificaExisteTabela(mlp._NomeTabela) = False Then Exit Sub


        ' Pre-filters on a folha de cofre, the year and codes starting with "02" with a "510"
        ' segment after the "#". Ordering by folha and package number decides which copy is met
        ' first and kept.
        Dim strSql As String = "SELECT " & TabelaLancamentos & "PK_LancamentoPOC, " & TabelaLancamentos & "AnulacaoDePK_LancamentoPOC, " & TabelaLancamentos & "NumeroLancamento, " _
            & TabelaLancamentos & "ContaPOC, " & TabelaLancamentos & "FK_FolhaCofre, " & TabelaLancamentos & "ValorDebito, " & TabelaLancamentos & "ValorCredito FROM " _
            & mlp._NomeTabela & " WHERE " & TabelaLancamentos & "CodigoTipoLancamento ='FCPAGFOLHASV' AND " & TabelaLancamentos & "FK_FolhaCofre>0 AND " _
            & TabelaLancamentos & "ContaPOC LIKE '02%#%_510_%' AND " & TabelaLancamentos & "AnoEconomico=@ano ORDER BY " & TabelaLancamentos & "FK_FolhaCofre, " _
            & TabelaLancamentos & "NumeroLancamento"

        Dim dtP As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.Parameter(Of Integer)("ano", anoEconomico))

        Dim cs As New ContasService
        Dim psp = cs.BuildDTOLancamentoPOC_v2(New Dictionary(Of String, String), dtP)
        psp = ContasService.GetLancamentosSemAnulacoes(psp)

        ' Keeps only lines whose first four characters are 0272 or 0281.
        psp = psp.FindAll(Function(x) {"0272", "0281"}.Contains(Left(x._ContaPOC, 4)))

        Dim dlancFolha As New Dictionary(Of String, List(Of DTOLancamentoContaPOC))
        For Each dr As DTOLancamentoContaPOC In psp
            ' The key joins folha, account, package number, debit and credit, e.g.
            ' "15;0272#x_510_y;340;100;0". Lines with different amounts or in different packages
            ' never count as duplicates.
            Dim dkGERAL As String = StringExt.FormatWith("{0};{1};{2};{3};{4}", dr._FKFolhaCofre, dr._ContaPOC, dr._NumeroLancamento, dr._ValorDebito, dr._ValorCredito)
            If Not dlancFolha.ContainsKey(dkGERAL) Then dlancFolha.Add(dkGERAL, New List(Of DTOLancamentoContaPOC))
            dlancFolha(dkGERAL).Add(dr)
        Next

        Dim lstNumerosLancAnular As New List(Of Integer)
        For Each v In dlancFolha
            Dim Llanc = v.Value
            ' A group with one line has no duplicate.
            If Llanc.Count <= 1 Then Continue For
            ' Index 0 stays; for a group of 3 lines the two later ones are annulled.
            For ix As Integer = 1 To Llanc.Count - 1
                Dim dr As DTOLancamentoContaPOC = Llanc(ix)
                ' Despite its name, the list holds lançamento primary keys, which is what
                ' AnularPacoteLancamentos_Pk takes.
                lstNumerosLancAnular.Add(dr._PKLancamentoConta)
            Next
        Next

        ' All duplicates are annulled in one call, and only when at least one was found.
        If lstNumerosLancAnular.Count > 0 Then cs.AnularPacoteLancamentos_Pk(anoEconomico, idEscola, lstNumerosLancAnular, utilizadorLOG, dataAnulacao, Nothing, Nothing)

    End Sub

End Class
End Namespace
