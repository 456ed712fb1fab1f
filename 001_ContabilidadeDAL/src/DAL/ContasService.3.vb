' Reads accounting entries for a school from the year-specific table given by
' GetTableNameLancamentosPOC and turns each DataRow into a DTOLancamentoContaPOC through
' BuildDTOLancamentoPOC. Each method builds SQL text around that table's name and column prefix,
' runs it with SQL.Q against the Contabilidade connection, and in several variants first maps
' account codes to descriptions from GetContas so the builder can fill them in. The variants
' differ only in how rows are chosen: date ranges linked to records in the GalmelioAse database,
' opening-balance origin codes, lists of entry numbers (grouped per number, optionally without
' annulments), an account-code prefix, or primary keys.
Imports ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers
Imports InovarServices.GLOBAL_
Imports SubSonic
Imports InovarDal
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeDAL.DAL.SNCPOC_.UtilsSNC
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core

Namespace DAL
Partial Public Class ContasService

#Region "Lancamentos Contas POC"


    ''' <summary>
    ''' Returns a school's entries whose own date, or the date of a linked need relation, charge or
    ''' cash-sheet record in GalmelioAse, lies between DataInicio and DataFim. Rows with both debit
    ''' and credit zero are left out. The table and AnoEconomico come from DataInicio.Year only, so
    ''' a range that runs into the next year still reads that one year's table.
    ''' </summary>
    Public Function GetLancamentoContaPOC_ParaIGEFE(FKEscola As Integer, DataInicio As Date, DataFim As Date) As List(Of DTOLancamentoContaPOC)
        Dim Items As New List(Of DTOLancamentoContaPOC)
        Dim us As New UtilService

        Dim T As TabMLancPoc = GetTableNameLancamentosPOC(DataInicio.Year)
        Dim sqlQuery As String = "select " & T._NomeTabela & ".* "
        ' First branch covers entries linked through FK_RelacaoNecessidadeSASE and uses the
        ' relation's DataRelacao as the date. The year is concatenated as an integer literal; only
        ' FKEscola is a parameter.
        sqlQuery &= "FROM " & T._NomeTabela & " inner join " + SubSonicHelper.DataBaseName.SubsonicProviderHelpers.GalmelioAse + ".dbo." & InovarDal.DALSASE.Tables.RelacaoNecessidade & " AS R on " + T._NomeTabelaPCampos + "FK_RelacaoNecessidadeSASE = r." & InovarDal.DALSASE.RelacaoNecessidade.Columns.Pk_RelacaoNecessidade & " "
        sqlQuery &= "WHERE (" & T._NomeTabelaPCampos & "FK_Escola = @FKEscola) and ((" & T._NomeTabelaPCampos & "ValorDebito <> 0) OR (" & T._NomeTabelaPCampos & "ValorCredito <> 0)) and (" & T._NomeTabelaPCampos & "AnoEconomico = " & DataInicio.Year & ") "
        sqlQuery &= "AND (" & us.SQLIsBetween("R." & InovarDal.DALSASE.RelacaoNecessidade.Columns.DataRelacao, DataInicio.Date, DataFim.Date) & ") "

        Dim sql1 As String = "select " & T._NomeTabela & ".* "
        ' Second branch covers entries linked to a charge through FK_EncargoSASE and uses the
        ' charge's commitment date.
        sql1 &= "FROM " & T._NomeTabela & " inner join " + SubSonicHelper.DataBaseName.SubsonicProviderHelpers.GalmelioAse + ".dbo." & InovarDal.DALSASE.Tables.Encargo & " AS E on " + T._NomeTabelaPCampos + "FK_EncargoSASE = E." & InovarDal.DALSASE.Encargo.Columns.Pk_Encargo & " "
        sql1 &= "WHERE (" & T._NomeTabelaPCampos & "FK_Escola = @FKEscola) and ((" & T._NomeTabelaPCampos & "ValorDebito <> 0) OR (" & T._NomeTabelaPCampos & "ValorCredito <> 0))  and (" & T._NomeTabelaPCampos & "AnoEconomico = " & DataInicio.Year & ") "
        sql1 &= "AND (" & us.SQLIsBetween("E." & InovarDal.DALSASE.Encargo.Columns.DataDeCompromisso, DataInicio.Date, DataFim.Date) & ") "

        Dim sql2 As String = "select " & T._NomeTabela & ".* "
        ' Third branch reaches its date through two joins: the entry's FK_FolhaCofreSASE matches a
        ' movement, and that movement's principal sheet supplies Data.
        sql2 &= "FROM " & T._NomeTabela & " inner join " + SubSonicHelper.DataBaseName.SubsonicProviderHelpers.GalmelioAse + ".dbo." & InovarDal.DALSASE.Tables.FolhaCofreMovimento & " AS FCM on " & T._NomeTabelaPCampos & "FK_FolhaCofreSASE = FCM." & InovarDal.DALSASE.FolhaCofreMovimento.Columns.Pk_FolhaCofreMovimento & " "
        sql2 &= "inner join " + SubSonicHelper.DataBaseName.SubsonicProviderHelpers.GalmelioAse + ".dbo." & InovarDal.DALSASE.Tables.FolhaCofrePrincipal & " AS FCP on fcp." & InovarDal.DALSASE.FolhaCofrePrincipal.Columns.Pk_FolhaCofrePrincipal & " = fcm." & InovarDal.DALSASE.FolhaCofreMovimento.Columns.Fk_FolhaCofrePrincipal & " "
        sql2 &= "WHERE (" & T._NomeTabelaPCampos & "FK_Escola = @FKEscola) and ((" & T._NomeTabelaPCampos & "ValorDebito <> 0) OR (" & T._NomeTabelaPCampos & "ValorCredito <> 0))  and (" & T._NomeTabelaPCampos & "AnoEconomico = " & DataInicio.Year & ") "
        sql2 &= "AND (" & us.SQLIsBetween("FCP." & InovarDal.DALSASE.FolhaCofrePrincipal.Columns.Data, DataInicio.Date, DataFim.Date) & ") "

        ' Fourth branch uses the entry's own DataLancamento and, unlike the joined branches, has
        ' no AnoEconomico filter.
        Dim sql3 As String = DALContab.DB.Select(T._NomeTabela + ".* ").From(T._NomeTabela).BuildSqlStatement
        sql3 &= "WHERE (" & T._NomeTabelaPCampos & "FK_Escola = @FKEscola)  and ((" & T._NomeTabelaPCampos & "ValorDebito <> 0) OR (" & T._NomeTabelaPCampos & "ValorCredito <> 0))  AND (" & us.SQLIsBetween("DataLancamento", DataInicio.Date, DataFim.Date) & ") "
        ' UNION, not UNION ALL, removes duplicate rows. An entry matched by several branches, for
        ' example one dated in range that is also linked to an in-range charge, comes back once.
        ' Every branch selects the same table's columns, which UNION needs.
        sql3 &= "UNION " & sqlQuery
        sql3 &= "UNION " & sql1
        sql3 &= "UNION " & sql2
        ' The ORDER BY applies to the whole union, so entries come out grouped by number and,
        ' within a number, ordered by primary key.
        sql3 &= "ORDER BY " & T._NomeTabelaPCampos & "NumeroLancamento, " & T._NomeTabelaPCampos & "PK_LancamentoPOC "

        Dim dt As DataTable = SQL.Q(Contabilidade, sql3, SQL.Parameter("FKEscola", FKEscola))

        For Each r As DataRow In dt.Rows
            ' Nothing is passed as the account dictionary, so these DTOs are built without account
            ' descriptions.
            Items.Add(BuildDTOLancamentoPOC(Nothing, r))
        Next

        Return Items
    End Function

    ''' <summary>
    ''' Returns the opening-balance entries of one economic year, chosen by the short names of their
    ''' origin codes.
    ''' </summary>
    Public Function GetLancamentoContaPOC_ParaExpSaldosIniciais(FKEscola As Integer, Ano As Integer) As List(Of DTOLancamentoContaPOC)
        Dim Items As New List(Of DTOLancamentoContaPOC)
        Dim us As New UtilService

        Dim LOrigs As List(Of String) = {OrigemLancamento.ORCDESPINIC.NomeReduzido,
                                         OrigemLancamento.ORCRECINIC.NomeReduzido,
                                         OrigemLancamento.RECEITAARR.NomeReduzido,
                                         OrigemLancamento.CONTCARTOES.NomeReduzido,
                                         OrigemLancamento.IMOBILIZADO.NomeReduzido,
                                         OrigemLancamento.SIEXIST.NomeReduzido,
                                         OrigemLancamento.DIVIDASTERC.NomeReduzido,
                                         OrigemLancamento.SALDOSFF.NomeReduzido}.ToList

        ' From 2017 the eight default origins are replaced by four: the two initial budget origins
        ' plus the two SALDOSINICIASV2 codes.
        If Ano >= 2017 Then
            LOrigs.Clear()
            LOrigs.AddRange({OrigemLancamento.ORCDESPINIC.NomeReduzido,
                             OrigemLancamento.ORCRECINIC.NomeReduzido,
                             OrigemLancamento.SALDOSINICIASV2.NomeReduzido,
                             OrigemLancamento.SALDOSINICIASV2ANALITICA.NomeReduzido})
        End If

        Dim T As TabMLancPoc = GetTableNameLancamentosPOC(Ano)
        Dim sqlQuery As String = DALContab.DB.Select(T._NomeTabela + ".* ").From(T._NomeTabela).BuildSqlStatement
        sqlQuery &= "WHERE (" & T._NomeTabelaPCampos & "FK_Escola = @FKEscola) AND (" & T._NomeTabelaPCampos & "AnoEconomico = @Ano) AND (" & T._NomeTabelaPCampos & "CodigoTipoLancamento IN " & UtilService.BuildIN(LOrigs) & ") "

        ' Only for 2018 must rows also be dated exactly 1 January of that year; other years get no
        ' date filter.
        If Ano = 2018 Then
            Dim d As DateTime = New Date(Ano, 1, 1).Date
            sqlQuery &= "AND (" & us.SQLDateEqual("DataLancamento", d) & ") "
        End If

        sqlQuery &= "ORDER BY " & T._NomeTabelaPCampos & "NumeroLancamento, " & T._NomeTabelaPCampos & "PK_LancamentoPOC "

        Dim dt As DataTable = SQL.Q(Contabilidade, sqlQuery, SQL.Parameter("FKEscola", FKEscola), SQL.Parameter("Ano", Ano))

        ' Maps each account code (the GetContas key) to its description so BuildDTOLancamentoPOC
        ' can look up each row's description.
        Dim DContas As Dictionary(Of String, String) = Me.GetContas(FKEscola, False, Ano).ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)

        For Each r As DataRow In dt.Rows
            Items.Add(BuildDTOLancamentoPOC(DContas, r))
        Next

        Return Items
    End Function

    ''' <summary>
    ''' Returns one inner list per requested entry number, in the order of LNumLancamento. A number
    ''' with no rows gives an empty list, and a number repeated in the input gives its group twice.
    ''' </summary>
    Public Function GetLancamentoContaPOC(FKEscola As Integer, AnoEconomico As Integer, LNumLancamento As List(Of Integer)) As List(Of List(Of DTOLancamentoContaPOC))
        Dim Items As New List(Of List(Of DTOLancamentoContaPOC))

        Dim T As TabMLancPoc = GetTableNameLancamentosPOC(AnoEconomico)
        Dim sqlQuery As String = DALContab.DB.Select(T._NomeTabela + ".* ").From(T._NomeTabela).BuildSqlStatement
        sqlQuery &= "WHERE (" & T._NomeTabelaPCampos & "FK_Escola = @FKEscola) AND (" & T._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & T._NomeTabelaPCampos & "NumeroLancamento IN " & UtilService.BuildIN(LNumLancamento) & ") "
        sqlQuery &= "ORDER BY " & T._NomeTabelaPCampos & "NumeroLancamento, " & T._NomeTabelaPCampos & "PK_LancamentoPOC "

        ' All numbers are fetched in one query and split per number in memory below.
        Dim dt As DataTable = SQL.Q(Contabilidade, sqlQuery, SQL.Parameter("FKEscola", FKEscola), SQL.Parameter("AnoEconomico", AnoEconomico))
        Dim DContas As Dictionary(Of String, String) = Me.GetContas(FKEscola, False, AnoEconomico).ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)
        For i As Integer = 0 To LNumLancamento.Count - 1
            Dim _l As New List(Of DTOLancamentoContaPOC)
            For Each r As DataRow In dt.Select("NumeroLancamento = " & LNumLancamento(i) & "")
                _l.Add(BuildDTOLancamentoPOC(DContas, r))
            Next
            Items.Add(_l)
        Next

        Return Items
    End Function

    ''' <summary>
    ''' Works like the entry-number overload but drops both the annulling entries and the entries
    ''' they annul.
    ''' </summary>
    Public Function GetLancamentoContaPOC_SemAnulacoes(FKEscola As Integer, AnoEconomico As Integer, LNumLancamento As List(Of Integer)) As List(Of List(Of DTOLancamentoContaPOC))
        Dim Items As New List(Of List(Of DTOLancamentoContaPOC))
        ' Keeps the IN list from being empty. The caller's own list gains -999, and the result
        ' then holds one group for that number.
        If LNumLancamento.Count = 0 Then LNumLancamento.Add(-999)

        Dim T As TabMLancPoc = GetTableNameLancamentosPOC(AnoEconomico)
        Dim sqlQuery As String = DALContab.DB.Select(T._NomeTabela + ".* ").From(T._NomeTabela).BuildSqlStatement
        sqlQuery &= "WHERE (" & T._NomeTabelaPCampos & "FK_Escola = @FKEscola) AND (" & T._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) "
        ' The IS NULL test on AnulacaoDePK_LancamentoPOC leaves out rows that annul another entry.
        sqlQuery &= "AND (" & T._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) AND (" & T._NomeTabelaPCampos & "NumeroLancamento IN " & UtilService.BuildIN(LNumLancamento) & ") "
        sqlQuery &= "ORDER BY " & T._NomeTabelaPCampos & "NumeroLancamento, " & T._NomeTabelaPCampos & "PK_LancamentoPOC "


        Dim dt As DataTable = SQL.Q(Contabilidade, sqlQuery, SQL.Parameter("FKEscola", FKEscola), SQL.Parameter("AnoEconomico", AnoEconomico))
        Dim LPksDeAnulacoes As List(Of Integer) = New List(Of Integer)
        Dim LPKs As List(Of Integer) = dt.Distinct("PK_LancamentoPOC").ToList
        ' The annulment lookup runs only when some rows were loaded, so its IN list always has
        ' keys.
        If LPKs.Count > 0 Then
            ' Finds rows anywhere in the table, with no school or year filter, whose
            ' AnulacaoDePK_LancamentoPOC points at a loaded key; the keys pointed to are the
            ' annulled entries. Example: loaded keys 10 and 11, and row 20 has
            ' AnulacaoDePK_LancamentoPOC = 10, so LPksDeAnulacoes = {10}. Entry 10 is skipped
            ' below, 11 is kept, and 20 was already excluded by the first query.
            Dim dtAnus As DataTable = DALContab.DB.Select(T._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC").From(T._NomeTabela).Where(T._NomeTabelaPCampos & "[AnulacaoDePK_LancamentoPOC]").In(LPKs).ExecuteDataSet.Tables(0)
            LPksDeAnulacoes = dtAnus.Distinct("AnulacaoDePK_LancamentoPOC").ToList
        End If


        Dim DContas As Dictionary(Of String, String) = Me.GetContas(FKEscola, False, AnoEconomico).ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)
        For i As Integer = 0 To LNumLancamento.Count - 1
            Dim _l As New List(Of DTOLancamentoContaPOC)
            For Each r As DataRow In dt.Select("NumeroLancamento = " & LNumLancamento(i) & "")

                ' A missing key reads as 0 through Try.
                Dim PKLancamentoPOC As Integer = r.Try("PK_LancamentoPOC", 0)
                If LPksDeAnulacoes.Contains(PKLancamentoPOC) Then
                    Continue For
                End If

                _l.Add(BuildDTOLancamentoPOC(DContas, r))
            Next
            Items.Add(_l)
        Next

        Return Items
    End Function


    ''' <summary>
    ''' Returns entries whose account code starts with ContaReferencia, comparing the first
    ''' NumeroDigitos characters. With NumeroDigitos = 2 and ContaReferencia "62", account 6211
    ''' matches and 6311 does not.
    ''' </summary>
    Public Function GetLancamentoContaPOC(FKEscola As Integer, AnoEconomico As Integer, ContaReferencia As String, NumeroDigitos As Integer) As List(Of DTOLancamentoContaPOC)
        Dim Items As New List(Of DTOLancamentoContaPOC)

        Dim T As TabMLancPoc = GetTableNameLancamentosPOC(AnoEconomico)
        Dim sqlQuery As String = DALContab.DB.Select(T._NomeTabela + ".* ").From(T._NomeTabela).BuildSqlStatement
        sqlQuery &= "WHERE (" & T._NomeTabelaPCampos & "FK_Escola = @FKEscola) AND (" & T._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (LEFT(" & T._NomeTabelaPCampos & "ContaPOC, " & NumeroDigitos & ") = @ContaReferencia) "
        sqlQuery &= "ORDER BY " & T._NomeTabelaPCampos & "NumeroLancamento, " & T._NomeTabelaPCampos & "PK_LancamentoPOC "

        ' A Nothing ContaReferencia is sent as an empty string so the parameter always carries a
        ' value.
        Dim dt As DataTable = SQL.Q(Contabilidade, sqlQuery, SQL.Parameter("FKEscola", FKEscola), SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("ContaReferencia", If(ContaReferencia, "")))
        Dim DContas As Dictionary(Of String, String) = Me.GetContas(FKEscola, False, AnoEconomico).ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)

        For Each r As DataRow In dt.Rows
            Items.Add(BuildDTOLancamentoPOC(DContas, r))
        Next

        Return Items
    End Function

    ''' <summary>
    ''' Returns entries by primary key, sorted by entry number. Descriptions are loaded only when
    ''' PrecisaMostrarDescricaoConta is True; otherwise the builder receives Nothing.
    ''' </summary>
    Public Function GetLancamentoContaPOC(FKEscola As Integer, LPKS As List(Of Integer), AnoEconomico As Integer, PrecisaMostrarDescricaoConta As Boolean) As List(Of DTOLancamentoContaPOC)
        Dim Items As New List(Of DTOLancamentoContaPOC)

        Dim DContas As Dictionary(Of String, String) = New Dictionary(Of String, String)
        If PrecisaMostrarDescricaoConta Then
            DContas = Me.GetContas(FKEscola, False, AnoEconomico).ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)
        Else
            DContas = Nothing
        End If


        Dim us As New UtilService

        Dim T As TabMLancPoc = GetTableNameLancamentosPOC(AnoEconomico)
        ' GetSplittedList divides the keys into parts with size 2000, and each part gets its own
        ' query and IN list. Rows from all parts are appended to Items.
        For Each LpksParte In us.GetSplittedList(LPKS, 2000)
            Dim sqlQuery As String = DALContab.DB.Select(T._NomeTabela + ".* ").From(T._NomeTabela).BuildSqlStatement
            ' Rows are filtered by key alone. FKEscola and AnoEconomico pick the table and the
            ' descriptions but do not restrict which rows are returned.
            sqlQuery &= "WHERE (" & T._NomeTabelaPCampos & "PK_LancamentoPOC IN " & UtilService.BuildIN(LpksParte) & ") "

            Dim dt As DataTable = SQL.Q(Contabilidade, sqlQuery, SQL.EmptyParam)

            For Each r As DataRow In dt.Rows
                Items.Add(BuildDTOLancamentoPOC(DContas, r))
            Next


        Next
        ' Sorting happens after all parts are joined because no part's query has an ORDER BY.
        ' OrderBy is stable, so entries with equal numbers keep the order in which they were
        ' appended.
        Return Items.OrderBy(Function(x) x._NumeroLancamento).ToList
    End Function
#End Region


End Class
End Namespace
