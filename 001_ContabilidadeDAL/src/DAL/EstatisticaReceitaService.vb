' Reports revenue figures for one school and economic year by summing ValorDebito and ValorCredito
' of ledger postings in the postings table that UtilsSNCService.GetTableNameLancamentosPOC returns
' for that year. Accounts whose ContaPOC starts with '0152' feed the "Liquidação" figures and
' those starting with '0171' feed the "Recebimento" figures. Get_Geral returns the two totals.
' Get_FF, Get_Rubrica and Get_Disponivel break the same sums down per funding-source code, taking
' their codes from the list Get_ListaFFs builds and keeps in _ListaFFReceita, so they must call it
' before reading that field. Get_Analogo sets three consecutive years side by side, reusing
' Get_Geral for some of them.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Namespace DAL
Public Class EstatisticaReceitaService

    ''' <summary>
    ''' Funding-source codes keyed by economic year. It never holds more than one year, because
    ''' Get_ListaFFs clears it before loading a new one. Get_FF, Get_Rubrica and Get_Disponivel all
    ''' read it.
    ''' </summary>
    Dim _ListaFFReceita As New Dictionary(Of Integer, List(Of String))

    ''' <summary>
    ''' Builds the funding-source list for a year from two sources combined with a SQL UNION: the
    ''' codes stored on unpaid-revenue rows, and the codes reached through fund-request rubrics.
    ''' Both are filtered by year and school.
    ''' </summary>
    Private Sub Get_ListaFFs(Ano As Integer, IDEscola As Integer)
        ' An already loaded year returns at once without querying, so repeated calls for the same
        ' year cost nothing.
        If _ListaFFReceita.Count > 0 AndAlso _ListaFFReceita.ContainsKey(Ano) Then Return

        ' Clearing before the Add calls below keeps the dictionary at a single year and prevents
        ' the duplicate-key error that Add would raise.
        _ListaFFReceita.Clear()

        Dim strQuery As String = "SELECT DISTINCT " & M_ReceitasNaoCobradas.FonteFinanciamentoColumn.QualifiedName & " AS FF "
        strQuery &= "FROM " & Tables.M_ReceitasNaoCobradas & " "
        strQuery &= "WHERE (" & M_ReceitasNaoCobradas.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (" & M_ReceitasNaoCobradas.FK_EscolaColumn.QualifiedName & " = @IDEscola) "
        ' UNION already drops rows that repeat across the two SELECTs, and both sides alias their
        ' column as FF so that ORDER BY and the later ColumnAsList can refer to it.
        strQuery &= "UNION "
        strQuery &= "SELECT DISTINCT " & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " AS FF "
        strQuery &= "FROM " & Tables.M_RequisicaoFundos & " INNER JOIN "
        strQuery &= Tables.M_RequisicaoFundosRubricas & " ON " & M_RequisicaoFundos.PK_RequisicaoFundosColumn.QualifiedName & " = " & M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn.QualifiedName & " INNER JOIN "
        strQuery &= Tables.D_FonteFinanciamento & " ON " & M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn.QualifiedName & " = " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " "
        strQuery &= "WHERE (" & M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (" & M_RequisicaoFundos.FK_EscolaColumn.QualifiedName & " = @IDEscola) "
        strQuery &= "ORDER BY FF "

        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strQuery, SQL.Parameter(Of Integer)("Ano", Ano), New SqlClient.SqlParameter() {SQL.Parameter(Of Integer)("IDEscola", IDEscola)})

        ' With no rows, the year still gets a one-item list holding "-1". The caller loops then
        ' run once with that code instead of failing on a missing key.
        If dt.Rows.Count = 0 Then
            _ListaFFReceita.Add(Ano, {"-1"}.ToList)
        Else
            ' Distinct keeps the list free of duplicates. Later code depends on this, because
            ' every per-code result dictionary is filled with Add, and Add throws on a repeated
            ' key.
            _ListaFFReceita.Add(Ano, Extensions.Data.DataTables.ColumnAsList(Of String)(dt, "FF").Distinct.ToList)
        End If

        ' The code "0" is dropped after loading. If "0" was the only code found, the year ends up
        ' with an empty list and every per-code loop produces nothing.
        _ListaFFReceita(Ano).RemoveAll(Function(x) x = "0")

    End Sub

    ''' <summary>
    ''' Returns a two-entry dictionary with the year's "Liquidação" and "Recebimento" totals, each
    ''' computed as debit minus credit over the school's postings.
    ''' </summary>
    Public Function Get_Geral(Ano As Integer, IDEscola As Integer) As Dictionary(Of String, Double)

        Dim rValor As New Dictionary(Of String, Double)
        Dim strQuery As String = ""

        Dim Liquidação As Double = 0
        Dim Recebimento As Double = 0

        Dim dt As New DataTable
        ' Every SQL fragment below is built from this object's table name and field prefix, so all
        ' the queries read that year's postings table.
        Dim l As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)

        ' The aggregate has no GROUP BY, so it returns a single row even when no posting matches.
        ' The 0 passed to Try is the fallback used for each sum.
        strQuery = "SELECT SUM(" & l._NomeTabelaPCampos & "ValorDebito) AS D, SUM(" & l._NomeTabelaPCampos & "ValorCredito) AS C "
        strQuery &= "FROM " & l._NomeTabela & " "
        strQuery &= "WHERE (" & l._NomeTabelaPCampos & "FK_Escola = @IDEscola) AND (" & l._NomeTabelaPCampos & "AnoEconomico = @Ano) "
        strQuery &= "AND (LEFT(" & l._NomeTabelaPCampos & "ContaPOC, 4) = '0152') "
        ' Posting filters shared by every query in this class: rows linked to FK_ReqFundosPessoal
        ' are left out, as are accounts containing '.D0.' and rows with a TipoEncerrAbertura
        ' value.
        strQuery &= " AND (ISNULL(" & l._NomeTabelaPCampos & "FK_ReqFundosPessoal,0) = 0) "
        strQuery &= "AND (" & l._NomeTabelaPCampos & "ContaPOC NOT LIKE '%.D0.%') "
        strQuery &= "AND (ISNULL(" & l._NomeTabelaPCampos & "TipoEncerrAbertura,'') = '') "

        dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strQuery, SQL.Parameter(Of Integer)("IDEscola", IDEscola), New SqlClient.SqlParameter() {SQL.Parameter(Of Integer)("Ano", Ano)})

        If dt.Rows.Count > 0 Then
            ' Debit minus credit, rounded to 2 places. For example, D 1500.25 and C 200.10 give
            ' 1300.15.
            Liquidação = UtilService.Arredonda(Extensions.Data.DataRows.Try(Of Double)(dt.Rows(0), "D", 0) - Extensions.Data.DataRows.Try(Of Double)(dt.Rows(0), "C", 0), 2)
        End If

        strQuery = "SELECT SUM(" & l._NomeTabelaPCampos & "ValorDebito) AS D, SUM(" & l._NomeTabelaPCampos & "ValorCredito) AS C "
        strQuery &= "FROM " & l._NomeTabela & " "
        strQuery &= "WHERE (" & l._NomeTabelaPCampos & "FK_Escola = @IDEscola) AND (" & l._NomeTabelaPCampos & "AnoEconomico = @Ano) "
        ' Same query as the one above, except the account prefix is '0171', which yields the
        ' Recebimento total.
        strQuery &= "AND  (LEFT(" & l._NomeTabelaPCampos & "ContaPOC, 4) = '0171') "
        strQuery &= " AND (ISNULL(" & l._NomeTabelaPCampos & "FK_ReqFundosPessoal,0) = 0) "
        strQuery &= "AND (" & l._NomeTabelaPCampos & "ContaPOC NOT LIKE '%.D0.%') "
        strQuery &= "AND (ISNULL(" & l._NomeTabelaPCampos & "TipoEncerrAbertura,'') = '') "

        dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strQuery, SQL.Parameter(Of Integer)("IDEscola", IDEscola), New SqlClient.SqlParameter() {SQL.Parameter(Of Integer)("Ano", Ano)})

        If dt.Rows.Count > 0 Then
            Recebimento = UtilService.Arredonda(Extensions.Data.DataRows.Try(Of Double)(dt.Rows(0), "D", 0) - Extensions.Data.DataRows.Try(Of Double)(dt.Rows(0), "C", 0), 2)
        End If

        ' The keys are fixed strings. Get_Analogo reads them back by these exact names.
        rValor.Add("Liquidação", Liquidação)
        rValor.Add("Recebimento", Recebimento)

        Return rValor

    End Function

    ''' <summary>
    ''' Returns one inner dictionary per funding-source code, holding "Liquidação", "Recebimento"
    ''' and "Diferença". Codes where both sums are zero are left out.
    ''' </summary>
    Public Function Get_FF(Ano As Integer, IDEscola As Integer) As Dictionary(Of String, Dictionary(Of String, Double))
        Dim rDicionario As New Dictionary(Of String, Dictionary(Of String, Double))

        Dim strQuery As String = ""

        Dim dt As New DataTable
        ' Must run before the loop below so that _ListaFFReceita holds an entry for Ano.
        Get_ListaFFs(Ano, IDEscola)

        Dim l As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)

        Dim Liquidação As Double
        Dim Recebimento As Double

        For Each FF In _ListaFFReceita(Ano)

            ' Both totals are reset for each code so that a code with no rows does not carry over
            ' the previous code's values.
            Liquidação = 0
            Recebimento = 0

            strQuery = "SELECT SUM(" & l._NomeTabelaPCampos & "ValorDebito) AS D, SUM(" & l._NomeTabelaPCampos & "ValorCredito) AS C "
            strQuery &= "FROM " & l._NomeTabela & " "
            strQuery &= "WHERE (" & l._NomeTabelaPCampos & "FK_Escola = @IDEscola) AND (" & l._NomeTabelaPCampos & "AnoEconomico =@Ano) "
            strQuery &= "AND (LEFT(" & l._NomeTabelaPCampos & "ContaPOC, 4) = '0152') "
            ' A posting belongs to the code when its ContaPOC contains the first three characters
            ' of the code, then '#', then the full code, then a literal underscore. The [_] keeps
            ' the underscore from acting as a LIKE wildcard. For example, FF "3110" gives the
            ' pattern '%311#3110[_]%'.
            strQuery &= "AND (" & l._NomeTabelaPCampos & "ContaPOC LIKE '%' + @FF3 + '#' + @FF + '[_]%') AND (ISNULL(" & l._NomeTabelaPCampos & "FK_ReqFundosPessoal,0) = 0) "
            strQuery &= "AND (" & l._NomeTabelaPCampos & "ContaPOC NOT LIKE '%.D0.%') "
            strQuery &= "AND (ISNULL(" & l._NomeTabelaPCampos & "TipoEncerrAbertura,'') = '') "

            ' FF3 is the first three characters of the code. If FF is Nothing, it is sent as an
            ' empty string.
            dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strQuery, SQL.Parameter(Of Integer)("IDEscola", IDEscola), New SqlClient.SqlParameter() {SQL.Parameter(Of Integer)("Ano", Ano), SQL.Parameter(Of String)("FF", If(FF, "")), SQL.Parameter(Of String)("FF3", Left(FF, 3))})

            If dt.Rows.Count > 0 Then
                Liquidação = UtilService.Arredonda(Extensions.Data.DataRows.Try(Of Double)(dt.Rows(0), "D", 0) - Extensions.Data.DataRows.Try(Of Double)(dt.Rows(0), "C", 0), 2)
            End If

            strQuery = "SELECT SUM(" & l._NomeTabelaPCampos & "ValorDebito) AS D, SUM(" & l._NomeTabelaPCampos & "ValorCredito) AS C "
            strQuery &= "FROM " & l._NomeTabela & " "
            strQuery &= "WHERE (" & l._NomeTabelaPCampos & "FK_Escola = @IDEscola) AND (" & l._NomeTabelaPCampos & "AnoEconomico = @Ano) "
            strQuery &= "AND (LEFT(" & l._NomeTabelaPCampos & "ContaPOC, 4) = '0171') "
            ' Receipts also match a second way: the account ends in the code's first three
            ' characters and its description contains "FF-" followed by the code and " »". For FF
            ' "3110", that means an account ending in "311" whose description contains "FF-3110
            ' »".
            strQuery &= "AND ((" & l._NomeTabelaPCampos & "ContaPOC LIKE '%' + @FF3 + '#' + @FF + '[_]%') OR ((RIGHT(" & l._NomeTabelaPCampos & "ContaPOC,3) = @FF3) AND (charindex('FF-' + @FF + ' »'," & l._NomeTabelaPCampos & "DescricaoLancamento) <> 0))) "
            strQuery &= "AND (ISNULL(" & l._NomeTabelaPCampos & "FK_ReqFundosPessoal,0) = 0) AND (" & l._NomeTabelaPCampos & "ContaPOC NOT LIKE '%.D0.%') "
            strQuery &= "AND (ISNULL(" & l._NomeTabelaPCampos & "TipoEncerrAbertura,'') = '') "

            dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strQuery, SQL.Parameter(Of Integer)("IDEscola", IDEscola), New SqlClient.SqlParameter() {SQL.Parameter(Of Integer)("Ano", Ano), SQL.Parameter(Of String)("FF", If(FF, "")), SQL.Parameter(Of String)("FF3", Left(FF, 3))})

            If dt.Rows.Count > 0 Then
                Recebimento = UtilService.Arredonda(Extensions.Data.DataRows.Try(Of Double)(dt.Rows(0), "D", 0) - Extensions.Data.DataRows.Try(Of Double)(dt.Rows(0), "C", 0), 2)
            End If

            ' Codes with neither a liquidation nor a receipt are left out, so the returned
            ' dictionary can have fewer keys than the code list.
            If Liquidação = 0 AndAlso Recebimento = 0 Then
                Continue For
            End If

            Dim rDictionary As New Dictionary(Of String, Double)
            rDictionary.Add("Liquidação", Liquidação)
            rDictionary.Add("Recebimento", Recebimento)
            ' Diferença is liquidation minus receipt. For example, 1000 and 750.5 give 249.5.
            rDictionary.Add("Diferença", UtilService.Arredonda(Liquidação - Recebimento, 2))

            rDicionario.Add(FF, rDictionary)

        Next

        Return rDicionario

    End Function

    ''' <summary>
    ''' Gives the same per-code figures as Get_FF, but with a single grouped query whose rows are
    ''' then filtered in memory. It also finds each row's code from ContaPOC or the description,
    ''' instead of matching it with LIKE.
    ''' </summary>
    Public Function Get_Rubrica(Ano As Integer, IDEscola As Integer) As Dictionary(Of String, Dictionary(Of String, Double))
        Dim rDicionario As New Dictionary(Of String, Dictionary(Of String, Double))

        Dim strQuery As String = ""

        Dim dt As New DataTable
        Get_ListaFFs(Ano, IDEscola)

        Dim l As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)

        ' Conta (the first four characters of ContaPOC) and FF are computed columns.
        ' DataTable.Select below filters on these two.
        strQuery = "SELECT SUM(" & l._NomeTabelaPCampos & "ValorDebito) AS D, SUM(" & l._NomeTabelaPCampos & "ValorCredito) AS C, " & l._NomeTabelaPCampos & "ContaPOC, LEFT(" & l._NomeTabelaPCampos & "ContaPOC,4) AS Conta, "
        ' Derives each row's funding-source code so it can be matched against the list below.
        ' Without a '#' in ContaPOC, the code comes from the description if it holds ' » ' from character 4 on,
        ' otherwise from the last 3 characters of the account. With a '#', see the two branches
        ' that follow.
        strQuery &= "case when ( CHARINDEX('#', " & l._NomeTabelaPCampos & "ContaPOC) = 0 ) then "
        strQuery &= "  case when ( CHARINDEX(' » ', " & l._NomeTabelaPCampos & "DescricaoLancamento) >= 4 ) then "
        ' For example, the description "FF-3110 » x" has ' » ' at position 8, so the substring
        ' from position 4 with length 4 gives "3110".
        strQuery &= "      substring(  " & l._NomeTabelaPCampos & "DescricaoLancamento  ,4,CHARINDEX(' » ', " & l._NomeTabelaPCampos & "DescricaoLancamento  )-4) "
        strQuery &= "  else "
        strQuery &= "      Right(" & l._NomeTabelaPCampos & "ContaPOC, 3) "
        strQuery &= "  End "
        strQuery &= "ELSE "
        ' An account ending in '#' has its '#' signs removed, and the last three remaining
        ' characters are used as the code.
        strQuery &= "  case when RIGHT(" & l._NomeTabelaPCampos & "ContaPOC, 1)='#' then"
        strQuery &= "      RIGHT(REPLACE(" & l._NomeTabelaPCampos & "ContaPOC,'#',''), 3) "
        strQuery &= "  else "
        ' Otherwise the code is the text after the first '#', limited to its first 10 characters
        ' and cut before the first '_'. For example, "...311#3110_abc" gives "3110_abc", where '_'
        ' is at position 5, so the code is "3110".
        strQuery &= "      LEFT(LEFT(RIGHT(" & l._NomeTabelaPCampos & "ContaPOC, LEN(" & l._NomeTabelaPCampos & "ContaPOC) - CHARINDEX('#', " & l._NomeTabelaPCampos & "ContaPOC)), 10), CHARINDEX('_', LEFT(RIGHT(" & l._NomeTabelaPCampos & "ContaPOC, "
        strQuery &= "      LEN(" & l._NomeTabelaPCampos & "ContaPOC) - CHARINDEX('#', " & l._NomeTabelaPCampos & "ContaPOC)), 10)) - 1) "
        strQuery &= "  End "
        strQuery &= "END AS FF "
        strQuery &= "FROM " & l._NomeTabela & " "
        strQuery &= "WHERE (" & l._NomeTabelaPCampos & "FK_Escola = @IDEscola) AND (" & l._NomeTabelaPCampos & "AnoEconomico = @Ano) "
        strQuery &= "AND (ISNULL(" & l._NomeTabelaPCampos & "FK_ReqFundosPessoal,0) = 0) AND (" & l._NomeTabelaPCampos & "ContaPOC NOT LIKE '%.D0.%') "
        strQuery &= "AND (ISNULL(" & l._NomeTabelaPCampos & "TipoEncerrAbertura,'') = '') "
        ' Grouping by both ContaPOC and the description yields one row per description. This lets
        ' the description-based branch give different codes to postings on the same account.
        strQuery &= "GROUP BY " & l._NomeTabelaPCampos & "ContaPOC, " & l._NomeTabelaPCampos & "DescricaoLancamento "
        ' The account filter is in HAVING and not WHERE. This is valid because ContaPOC is a
        ' grouping column, and it keeps only '0152' and '0171' rows.
        strQuery &= "HAVING  (LEFT(" & l._NomeTabelaPCampos & "ContaPOC, 4) IN ('0152', '0171'))"

        dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strQuery, SQL.Parameter(Of Integer)("IDEscola", IDEscola), New SqlClient.SqlParameter() {SQL.Parameter(Of Integer)("Ano", Ano)})

        Dim Liquidação As Double
        Dim Recebimento As Double

        For Each FF In _ListaFFReceita(Ano)
            Dim rDictionary As New Dictionary(Of String, Double)

            Liquidação = 0
            ' Single quotes in the code are doubled so that the value stays a valid literal in the
            ' DataTable filter expression.
            Dim drL() As DataRow = dt.Select("FF = '" & Replace(FF, "'", "''") & "' AND Conta = '0152'")
            For Each r As DataRow In drL
                ' Sums are added unrounded across the grouped rows and rounded once when stored.
                ' This avoids an accumulated rounding drift.
                Liquidação += Extensions.Data.DataRows.Try(Of Double)(r, "D", 0) - Extensions.Data.DataRows.Try(Of Double)(r, "C", 0)
            Next
            rDictionary.Add("Liquidação", UtilService.Arredonda(Liquidação, 2))

            Recebimento = 0
            Dim drR() As DataRow = dt.Select("FF = '" & Replace(FF, "'", "''") & "' AND Conta = '0171'")
            For Each r As DataRow In drR
                Recebimento += Extensions.Data.DataRows.Try(Of Double)(r, "D", 0) - Extensions.Data.DataRows.Try(Of Double)(r, "C", 0)
            Next
            rDictionary.Add("Recebimento", UtilService.Arredonda(Recebimento, 2))

            ' This check uses the unrounded sums. A code whose two sums are both zero is dropped,
            ' along with the partly filled dictionary.
            If Liquidação = 0 AndAlso Recebimento = 0 Then
                Continue For
            End If

            rDictionary.Add("Diferença", UtilService.Arredonda(Liquidação - Recebimento, 2))
            Dim k As String = FF
            rDicionario.Add(k, rDictionary)
        Next

        Return rDicionario

    End Function

    ''' <summary>
    ''' Returns four dictionaries, each keyed by funding-source code: "Orçamento Receita",
    ''' "Liquidação", "Recebimento" and "Desvio". Unlike Get_FF, it keeps codes whose values are
    ''' zero.
    ''' </summary>
    Public Function Get_Disponivel(Ano As Integer, IDEscola As Integer) As Dictionary(Of String, Dictionary(Of String, Double))
        Dim rDicionario As New Dictionary(Of String, Dictionary(Of String, Double))

        Dim strQuery As String = ""

        Dim dt As New DataTable
        Get_ListaFFs(Ano, IDEscola)

        Dim l As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)

        ' Budget per code, built from postings linked to a revenue-budget value row.
        Dim Orcamento As New Dictionary(Of String, Double)

        For Each FF In _ListaFFReceita(Ano)
            Dim v As Double = 0

            strQuery = "SELECT SUM(" & l._NomeTabelaPCampos & "ValorDebito) AS D, SUM(" & l._NomeTabelaPCampos & "ValorCredito) AS C "
            strQuery &= "FROM " & l._NomeTabela & " INNER JOIN "
            strQuery &= Tables.E_OrcamentoReceitaValores & " ON " & l._NomeTabelaPCampos & "FK_OrcamentoReceitaValor = " & E_OrcamentoReceitaValores.PK_OrcamentoReceitaValorColumn.QualifiedName & " "
            strQuery &= "WHERE (" & l._NomeTabelaPCampos & "FK_Escola = @IDEscola) AND (" & l._NomeTabelaPCampos & "AnoEconomico = @Ano) "
            ' The match on the code is the same as in Get_FF, but here the accounts are those
            ' starting with '012' and linked to a budget value with FK_OrcamentoReceitaValor above
            ' zero.
            strQuery &= "AND (" & l._NomeTabelaPCampos & "FK_OrcamentoReceitaValor > 0) AND (LEFT(" & l._NomeTabelaPCampos & "ContaPOC, 3) = '012') "
            strQuery &= "AND (" & l._NomeTabelaPCampos & "ContaPOC LIKE '%' + @FF3 + '#' + @FF + '[_]%') "
            ' Budget rows whose FK_ReceitaEstado is in this fixed set are excluded. A null status
            ' is treated as 0 and is therefore kept.
            strQuery &= "AND (ISNULL(" & E_OrcamentoReceitaValores.FK_ReceitaEstadoColumn.QualifiedName & ",0) NOT IN (-1003, -1006, -1007, -1009, -1010)) "
            strQuery &= "AND (ISNULL(" & l._NomeTabelaPCampos & "TipoEncerrAbertura,'') = '') "
            ' From economic year 2021 onwards, rubrics whose first 11 characters are '08.02.99.DP'
            ' are also excluded from the budget.
            If Ano >= 2021 Then
                strQuery &= "AND (LEFT(" & E_OrcamentoReceitaValores.RubricaColumn.QualifiedName & ",11) <>'08.02.99.DP') "
            End If

            dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strQuery, SQL.Parameter(Of Integer)("IDEscola", IDEscola), New SqlClient.SqlParameter() {SQL.Parameter(Of Integer)("Ano", Ano), SQL.Parameter(Of String)("FF", If(FF, "")), SQL.Parameter(Of String)("FF3", Left(FF, 3))})

            If dt.Rows.Count > 0 Then
                ' The sign is reversed compared with the other sums: credit minus debit. For
                ' example, C 5000 and D 0 give a budget of 5000.
                v = UtilService.Arredonda(Extensions.Data.DataRows.Try(Of Double)(dt.Rows(0), "C", 0) - Extensions.Data.DataRows.Try(Of Double)(dt.Rows(0), "D", 0), 2)
            End If

            ' One entry is added per code even when the value is zero. This relies on the list
            ' having no duplicates.
            Orcamento.Add(FF, v)
        Next

        Dim Liquidação As New Dictionary(Of String, Double)

        ' Same liquidation query as in Get_FF, except that each code is stored without the zero
        ' check.
        For Each FF In _ListaFFReceita(Ano)
            Dim v As Double = 0

            strQuery = "SELECT SUM(" & l._NomeTabelaPCampos & "ValorDebito) AS D, SUM(" & l._NomeTabelaPCampos & "ValorCredito) AS C "
            strQuery &= "FROM " & l._NomeTabela & " "
            strQuery &= "WHERE (" & l._NomeTabelaPCampos & "FK_Escola = @IDEscola) AND (" & l._NomeTabelaPCampos & "AnoEconomico = @Ano) "
            strQuery &= "AND (LEFT(" & l._NomeTabelaPCampos & "ContaPOC, 4) = '0152') "
            strQuery &= "AND (" & l._NomeTabelaPCampos & "ContaPOC LIKE '%' + @FF3 + '#' + @FF + '[_]%') "
            strQuery &= "AND (ISNULL(" & l._NomeTabelaPCampos & "FK_ReqFundosPessoal,0) = 0) AND (" & l._NomeTabelaPCampos & "ContaPOC NOT LIKE '%.D0.%') "
            strQuery &= "AND (ISNULL(" & l._NomeTabelaPCampos & "TipoEncerrAbertura,'') = '') "

            dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strQuery, SQL.Parameter(Of Integer)("IDEscola", IDEscola), New SqlClient.SqlParameter() {SQL.Parameter(Of Integer)("Ano", Ano), SQL.Parameter(Of String)("FF", If(FF, "")), SQL.Parameter(Of String)("FF3", Left(FF, 3))})

            If dt.Rows.Count > 0 Then
                v = UtilService.Arredonda(Extensions.Data.DataRows.Try(Of Double)(dt.Rows(0), "D", 0) - Extensions.Data.DataRows.Try(Of Double)(dt.Rows(0), "C", 0), 2)
            End If

            Liquidação.Add(FF, v)
        Next

        Dim Recebimento As New Dictionary(Of String, Double)

        ' Same receipt query as in Get_FF, including the fallback match on the description.
        For Each FF In _ListaFFReceita(Ano)
            Dim v As Double = 0

            strQuery = "SELECT SUM(" & l._NomeTabelaPCampos & "ValorDebito) AS D, SUM(" & l._NomeTabelaPCampos & "ValorCredito) AS C "
            strQuery &= "FROM " & l._NomeTabela & " "
            strQuery &= "WHERE (" & l._NomeTabelaPCampos & "FK_Escola = @IDEscola) AND (" & l._NomeTabelaPCampos & "AnoEconomico = @Ano) "
            strQuery &= "AND (LEFT(" & l._NomeTabelaPCampos & "ContaPOC, 4) = '0171') "
            strQuery &= "AND ((" & l._NomeTabelaPCampos & "ContaPOC LIKE '%' + @FF3 + '#' + @FF + '[_]%') OR ((RIGHT(" & l._NomeTabelaPCampos & "ContaPOC,3) = @FF3) AND (charindex('FF-' + @FF + ' »'," & l._NomeTabelaPCampos & "DescricaoLancamento) <> 0))) "
            strQuery &= "AND (ISNULL(" & l._NomeTabelaPCampos & "FK_ReqFundosPessoal,0) = 0) AND (" & l._NomeTabelaPCampos & "ContaPOC NOT LIKE '%.D0.%') "
            strQuery &= "AND (ISNULL(" & l._NomeTabelaPCampos & "TipoEncerrAbertura,'') = '') "

            dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strQuery, SQL.Parameter(Of Integer)("IDEscola", IDEscola), New SqlClient.SqlParameter() {SQL.Parameter(Of Integer)("Ano", Ano), SQL.Parameter(Of String)("FF", If(FF, "")), SQL.Parameter(Of String)("FF3", Left(FF, 3))})

            If dt.Rows.Count > 0 Then
                v = UtilService.Arredonda(Extensions.Data.DataRows.Try(Of Double)(dt.Rows(0), "D", 0) - Extensions.Data.DataRows.Try(Of Double)(dt.Rows(0), "C", 0), 2)
            End If

            Recebimento.Add(FF, v)
        Next

        ' Desvio is the budget minus the receipts for each code.
        Dim Desvio As New Dictionary(Of String, Double)

        For Each FF In _ListaFFReceita(Ano)
            Dim k As String = FF
            ' A code missing from either dictionary counts as 0 in the subtraction below.
            If Orcamento.ContainsKey(k) OrElse Recebimento.ContainsKey(k) Then
                Dim ov As Double = 0
                Dim rv As Double = 0

                If Orcamento.ContainsKey(k) Then
                    ov = Orcamento(k)
                End If

                If Recebimento.ContainsKey(k) Then
                    rv = Recebimento(k)
                End If

                Desvio.Add(k, UtilService.Arredonda(ov - rv, 2))
            End If
        Next

        ' The outer keys are fixed strings. Each inner dictionary has one entry per code in the
        ' year's list.
        rDicionario.Add("Orçamento Receita", Orcamento)
        rDicionario.Add("Liquidação", Liquidação)
        rDicionario.Add("Recebimento", Recebimento)
        rDicionario.Add("Desvio", Desvio)

        Return rDicionario

    End Function

    ''' <summary>
    ''' Returns "Liquidação", "Recebimento" and "Saldo" for the requested year and the two years
    ''' before it. Each inner dictionary is keyed by the year converted to a string. This method
    ''' does not use the funding-source list.
    ''' </summary>
    Public Function Get_Analogo(Ano As Integer, IDEscola As Integer, UsaInovarASE As Boolean) As Dictionary(Of String, Dictionary(Of String, Double))
        Dim rDicionario As New Dictionary(Of String, Dictionary(Of String, Double))

        Dim strQuery As String = ""

        Dim dt As New DataTable

        ' For example, Ano 2019 gives 2017, 2018 and 2019. Of these, only 2017 takes the
        ' M_ReceitasNaoCobradas branch below.
        Dim AnosCalc As List(Of Integer) = {Ano - 2, Ano - 1, Ano}.ToList

        Dim Liquidação As New Dictionary(Of String, Double)
        Dim Recebimento As New Dictionary(Of String, Double)
        Dim Saldo As New Dictionary(Of String, Double)

        For Each a In AnosCalc

            If a >= 2018 Then

                ' From 2018 on, the totals come from Get_Geral for that year, read back under its
                ' fixed keys.
                Dim dReceita As Dictionary(Of String, Double) = Get_Geral(a, IDEscola)
                Liquidação.Add(a, dReceita("Liquidação"))
                Recebimento.Add(a, dReceita("Recebimento"))

            Else

                ' Before 2018, the liquidation is the sum of MontanteCobrado over all the year's
                ' unpaid-revenue rows for the school. The subquery sums the same column over only
                ' those rows that have a DataLiquidacao.
                strQuery = "SELECT SUM(" & M_ReceitasNaoCobradas.MontanteCobradoColumn.QualifiedName & ") AS Liquidacao, "
                strQuery &= "(SELECT SUM(" & M_ReceitasNaoCobradas.MontanteCobradoColumn.QualifiedName & ") AS T "
                strQuery &= "FROM " & Tables.M_ReceitasNaoCobradas & " "
                strQuery &= "WHERE (" & M_ReceitasNaoCobradas.AnoEconomicoColumn.QualifiedName & " = @an ) AND (" & M_ReceitasNaoCobradas.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (NOT (" & M_ReceitasNaoCobradas.DataLiquidacaoColumn.QualifiedName & " IS NULL))) AS Recebimento "
                strQuery &= "FROM " & Tables.M_ReceitasNaoCobradas & " "
                strQuery &= "WHERE (" & M_ReceitasNaoCobradas.AnoEconomicoColumn.QualifiedName & " = @an) AND (" & M_ReceitasNaoCobradas.FK_EscolaColumn.QualifiedName & " = @IDEscola) "

                dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strQuery, SQL.Parameter(Of Integer)("an", a), New SqlClient.SqlParameter() {SQL.Parameter(Of Integer)("IDEscola", IDEscola)})

                ' When this query returns no row, that year gets no Liquidação or Recebimento
                ' entry, while it still gets a Saldo entry.
                If dt.Rows.Count > 0 Then
                    Liquidação.Add(a, UtilService.Arredonda(Extensions.Data.DataRows.Try(Of Double)(dt.Rows(0), "Liquidacao", 0), 2))
                    Recebimento.Add(a, UtilService.Arredonda(Extensions.Data.DataRows.Try(Of Double)(dt.Rows(0), "Recebimento", 0), 2))
                End If

            End If

            ' Saldo comes from the balance breakdown that ImprimirMapaC022 produces for the same
            ' school and year. It is computed for every year, whichever branch was used above.
            Dim DSaldo As DTOdescriminacaoSaldos = New ImpressoesService().ImprimirMapaC022(IDEscola, a, UsaInovarASE, True)

            Dim Saldo1112 As Double = 0
            For Each r In DSaldo.LinhasRubricas
                ' Rubric lines whose name contains "D0" anywhere are skipped before the balances
                ' are summed.
                If r.Rubrica.Contains("D0") Then Continue For
                Saldo1112 += r.Saldo
            Next
            ' The year's balance is rounded once, after all lines have been summed.
            Saldo.Add(a, UtilService.Arredonda(Saldo1112, 2))
        Next

        rDicionario.Add("Liquidação", Liquidação)
        rDicionario.Add("Recebimento", Recebimento)
        rDicionario.Add("Saldo", Saldo)

        Return rDicionario

    End Function

End Class
End Namespace
