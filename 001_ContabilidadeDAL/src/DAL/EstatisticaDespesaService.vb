' Builds summary figures of expense execution for one school and one economic year from that
' year's ledger entries table, and returns dictionaries keyed by stage name and, in most methods,
' by funding-source number. Four private loaders fill per-year caches: the funding-source numbers
' budgeted for the year, the folios whose rubric has alinea or subalinea 'D0', and the relacao and
' encargo ids tied to those folios. The public methods call these loaders first and use the id
' lists in NOT IN filters to leave those records out. Each cache keeps only one year, and the
' relacao and encargo loaders read the folio cache, so the folio loader must run first for the
' same year.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.SQL
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Public Class EstatisticaDespesaService

    ''' <summary>
    ''' Cache of funding-source numbers per year, stored as strings. It holds at most one year,
    ''' because the loader clears it before adding.
    ''' </summary>
    Private _ListaFFDespesa As New Dictionary(Of Integer, List(Of String))
    ''' <summary>
    ''' Loads the distinct NumFonteFinanciamento values of the E_Orcamento rows for the school and
    ''' year, joined to D_FonteFinanciamento. The public methods loop over this list, so its content
    ''' decides which funding sources appear in their results.
    ''' </summary>
    Private Sub Get_ListaFFs(ByVal Ano As Integer, ByVal IDEscola As Integer)

        ' Returns at once when the year is already cached.
        If _ListaFFDespesa.Count > 0 AndAlso _ListaFFDespesa.ContainsKey(Ano) Then Exit Sub
        ' Clearing keeps only one year cached: loading year B after year A drops A's list.
        _ListaFFDespesa.Clear()

        Dim sql As String = ""
        sql &= "SELECT DISTINCT " & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " "
        sql &= "FROM " & Tables.E_Orcamento & " INNER JOIN "
        sql &= Tables.D_FonteFinanciamento & " ON " & E_Orcamento.FK_FonteFinanciamentoColumn.QualifiedName & " = " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " "
        sql &= "WHERE (" & E_Orcamento.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (" & E_Orcamento.FK_EscolaColumn.QualifiedName & " = @IDEscola) "
        sql &= "ORDER BY " & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " "

        ' Ano and IDEscola are passed as parameters. Only table and column names from the schema
        ' classes are concatenated into the SQL text.
        Dim dt As DataTable = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, Parameter(Of Integer)("Ano", Ano), Parameter(Of Integer)("IDEscola", IDEscola))
        ' With no budget lines the list gets the single value "-1". Later loops still run once and
        ' produce one entry under the key "-1".
        If dt.Rows.Count = 0 Then
            _ListaFFDespesa.Add(Ano, {"-1"}.ToList)
        Else
            ' Column values are read as strings and de-duplicated again on the client side.
            _ListaFFDespesa.Add(Ano, dt.ColumnAsList(Of String)("NumFonteFinanciamento").Distinct.ToList)
        End If
        ' A source number "0" is dropped in both branches, so it never becomes a key in any
        ' result.
        _ListaFFDespesa.Item(Ano).RemoveAll(Function(x) x = "0")

    End Sub

    ''' <summary>
    ''' Cache of D_Folio primary keys per year for folios whose rubric has RubricaAlinea or
    ''' SubAlinea equal to 'D0'. These folios, and records tied to them, are excluded from the
    ''' figures.
    ''' </summary>
    Private _LFoliosParqueEscolar As New Dictionary(Of Integer, List(Of Integer))
    ''' <summary>
    ''' Loads the folio list. Get_RelParqueEscolar and Get_CompParqueEscolar depend on it being
    ''' filled first for the same year.
    ''' </summary>
    Private Sub Get_FoliosParqueEscolar(ByVal Ano As Integer, ByVal IDEscola As Integer)

        If _LFoliosParqueEscolar.Count > 0 AndAlso _LFoliosParqueEscolar.ContainsKey(Ano) Then Exit Sub
        _LFoliosParqueEscolar.Clear()

        Dim sql As String = ""
        sql &= "SELECT " & D_Folio.PK_FolioColumn.QualifiedName & " "
        sql &= "FROM " & Tables.D_Folio & " INNER JOIN "
        sql &= Tables.D_RubricasContabilidade & " ON " & D_Folio.FK_RubricaDaContabilidadeColumn.QualifiedName
        sql &= " = " & D_RubricasContabilidade.PK_RubricasContabilidadeColumn.QualifiedName & " "
        sql &= "WHERE (" & D_Folio.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & D_Folio.AnoEconomicoColumn.QualifiedName & " = @Ano) "
        sql &= "AND ((" & D_RubricasContabilidade.RubricaAlineaColumn.QualifiedName & " = 'D0') OR "
        sql &= "(" & D_RubricasContabilidade.SubAlineaColumn.QualifiedName & " = 'D0')) "

        Dim dt As DataTable = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, Parameter(Of Integer)("IDEscola", IDEscola), Parameter(Of Integer)("Ano", Ano))
        ' When no folio matches, the list gets the single placeholder -999, which keeps the IN
        ' lists built from this cache from being empty.
        If dt.Rows.Count = 0 Then
            _LFoliosParqueEscolar.Add(Ano, {-999}.ToList)
        Else
            _LFoliosParqueEscolar.Add(Ano, dt.Distinct("PK_Folio").ToList)
        End If

    End Sub

    ''' <summary>
    ''' Cache of FK_RelacaoNecessidades ids linked to the excluded folios, used to leave matching
    ''' ledger entries out of the '0251' sums.
    ''' </summary>
    Private _LRelParqueEscolar As New Dictionary(Of Integer, List(Of Integer))
    ''' <summary>
    ''' Selects the relacao rows whose folio is in the folio cache. Ano and IDEscola only choose the
    ''' cache slot; the query itself has no year or school filter.
    ''' </summary>
    Private Sub Get_RelParqueEscolar(ByVal Ano As Integer, ByVal IDEscola As Integer)

        If _LRelParqueEscolar.Count > 0 AndAlso _LRelParqueEscolar.ContainsKey(Ano) Then Exit Sub
        _LRelParqueEscolar.Clear()

        Dim sql As String = ""
        sql &= "SELECT " & M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn.QualifiedName & " "
        sql &= "FROM " & Tables.M_RelacaoNecessidadesValores & " "
        ' All values in the folio cache are flattened into the IN list. Since that cache holds a
        ' single year, this means that year's folios, or -999 when there were none.
        sql &= "WHERE (" & M_RelacaoNecessidadesValores.FK_FolioColumn.QualifiedName & " IN " & UtilService.BuildIN(_LFoliosParqueEscolar.SelectMany(Function(x) x.Value).ToList) & ")"

        Dim dt As DataTable = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, EmptyParam)
        ' An empty result is stored as -999, so the NOT IN filters built from this list stay valid
        ' SQL.
        If dt.Rows.Count = 0 Then
            _LRelParqueEscolar.Add(Ano, {-999}.ToList)
        Else
            _LRelParqueEscolar.Add(Ano, dt.Distinct("FK_RelacaoNecessidades").ToList)
        End If

    End Sub

    ''' <summary>
    ''' Cache of M_Encargo primary keys linked to the excluded folios, used in the NOT IN filters on
    ''' FK_Encargo for the '0261', '0271' and '0281' sums.
    ''' </summary>
    Private _LCompParqueEscolar As New Dictionary(Of Integer, List(Of Integer))
    ''' <summary>
    ''' Same pattern as Get_RelParqueEscolar, reading M_Encargo rows by FK_Folio. Again, the year
    ''' and school only select the cache slot.
    ''' </summary>
    Private Sub Get_CompParqueEscolar(ByVal Ano As Integer, ByVal IDEscola As Integer)

        If _LCompParqueEscolar.Count > 0 AndAlso _LCompParqueEscolar.ContainsKey(Ano) Then Exit Sub
        _LCompParqueEscolar.Clear()

        Dim sql As String = ""
        sql &= "SELECT " & M_Encargo.PK_EncargoColumn.QualifiedName & " "
        sql &= "FROM " & Tables.M_Encargo & " "
        ' The encargo ids are taken for every folio currently in the folio cache.
        sql &= "WHERE (" & M_Encargo.FK_FolioColumn.QualifiedName & " IN " & UtilService.BuildIN(_LFoliosParqueEscolar.SelectMany(Function(x) x.Value).ToList) & ")"

        Dim dt As DataTable = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, EmptyParam)
        ' An empty result is stored as -999 for the same reason as the relacao cache.
        If dt.Rows.Count = 0 Then
            _LCompParqueEscolar.Add(Ano, {-999}.ToList)
        Else
            _LCompParqueEscolar.Add(Ano, dt.Distinct("PK_Encargo").ToList)
        End If

    End Sub

    ''' <summary>
    ''' Returns five totals for the school and year under the keys "Orçamento Despesa", "Cabimento",
    ''' "Compromisso", "Obrigação" and "Pagamento". Each total is one aggregate query over the
    ''' year's ledger table, filtered by a ContaPOC prefix and excluding the cached folio, relacao
    ''' or encargo ids.
    ''' </summary>
    Public Function Get_Geral(ByVal Ano As Integer, ByVal IDEscola As Integer) As Dictionary(Of String, Double)

        Dim dic As New Dictionary(Of String, Double)

        Dim sql As String = ""
        Dim OrcamentoDespesa As Double = 0

        Dim Cabimento As Double = 0
        Dim Compromisso As Double = 0
        Dim Obrigacao As Double = 0
        Dim Pagamento As Double = 0

        Dim dt As New DataTable
        ' Order matters here: the folio cache must be filled before the relacao and encargo
        ' caches, which read it.
        Get_FoliosParqueEscolar(Ano, IDEscola)
        Get_RelParqueEscolar(Ano, IDEscola)
        Get_CompParqueEscolar(Ano, IDEscola)

        ' The ledger table and its column prefix depend on the year. Every query below builds
        ' column names from _NomeTabela and _NomeTabelaPCampos.
        Dim TabelaPOC As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)

        '' Obter_os_lançamentos_e_poc_lançamentos_por_tipo_de_encerrameno
        Dim ListaEncerramentoMes13 As List(Of String) = ContasEncerramentoOrcamentalService.GetCodigosParaEncerramentoMes13

        ' Budget figure: entries on accounts starting '022' that link to a budget value line.
        ' Budgets with Pessoal set are left out (a null Pessoal counts as 0), and so are the
        ' excluded folios.
        sql = "SELECT SUM(" & TabelaPOC._NomeTabelaPCampos & "ValorDebito) AS D, SUM(" & TabelaPOC._NomeTabelaPCampos & "ValorCredito) AS C "
        sql &= "FROM " & TabelaPOC._NomeTabela & " INNER JOIN "
        sql &= Tables.E_OrcamentoValores & " ON " & TabelaPOC._NomeTabelaPCampos & "FK_OrcamentoDespesaValor = " & E_OrcamentoValores.PK_OrcamentoValorColumn.QualifiedName & " INNER JOIN "
        sql &= Tables.E_Orcamento & " ON " & E_OrcamentoValores.FK_OrcamentoColumn.QualifiedName & " = " & E_Orcamento.PK_OrcamentoColumn.QualifiedName & " "
        sql &= "WHERE (" & TabelaPOC._NomeTabelaPCampos & "FK_Escola = @IDEscola) AND (" & TabelaPOC._NomeTabelaPCampos & "AnoEconomico = @Ano) "
        ' The inner join already requires a matching budget value; the > 0 test also rules out
        ' entries stored with a zero link.
        sql &= "AND (" & TabelaPOC._NomeTabelaPCampos & "FK_OrcamentoDespesaValor > 0) AND (LEFT(" & TabelaPOC._NomeTabelaPCampos & "ContaPOC, 3) = '022') "
        sql &= "AND (ISNULL(" & E_Orcamento.PessoalColumn.QualifiedName & ",0) = 0) AND (" & E_Orcamento.Fk_FolioColumn.QualifiedName & " NOT IN " & UtilService.BuildIN(_LFoliosParqueEscolar.SelectMany(Function(x) x.Value).ToList) & ") "

        ' Only entries with an empty TipoEncerrAbertura count here. Unlike Get_FF and Get_Rubrica,
        ' the closing-type codes in ListaEncerramentoMes13 are not admitted.
        sql &= "AND (ISNULL(" & TabelaPOC._NomeTabelaPCampos & "TipoEncerrAbertura,'') = '') "

        dt = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, Parameter(Of Integer)("IDEscola", IDEscola), Parameter(Of Integer)("Ano", Ano))
        ' The budget is debit minus credit: D 10000 and C 2500 give 7500 before Arredonda.
        If dt.Rows.Count > 0 Then OrcamentoDespesa = Arredonda(dt.Rows(0).Try(Of Double)("D", 0) - dt.Rows(0).Try(Of Double)("C", 0))

        ' Cabimento: accounts starting '0251', leaving out entries tied to a FolhaVencimentos and
        ' entries whose FK_RelacaoNecessidade is in the relacao cache. ISNULL turns a null
        ' FK_RelacaoNecessidade into 0, so the row is compared against the list instead of being
        ' dropped by NOT IN on null.
        sql = "SELECT SUM(" & TabelaPOC._NomeTabelaPCampos & "ValorDebito) AS D, SUM(" & TabelaPOC._NomeTabelaPCampos & "ValorCredito) AS C "
        sql &= "FROM " & TabelaPOC._NomeTabela & " "
        sql &= "WHERE (" & TabelaPOC._NomeTabelaPCampos & "FK_Escola = @IDEscola) AND (" & TabelaPOC._NomeTabelaPCampos & "AnoEconomico = @Ano) "
        sql &= "AND (LEFT(" & TabelaPOC._NomeTabelaPCampos & "ContaPOC, 4) = '0251') AND (ISNULL(" & TabelaPOC._NomeTabelaPCampos & "FK_FolhaVencimentos,0) = 0) "
        sql &= "AND (ISNULL(" & TabelaPOC._NomeTabelaPCampos & "FK_RelacaoNecessidade,0) NOT IN " & UtilService.BuildIN(_LRelParqueEscolar.SelectMany(Function(x) x.Value).ToList) & ") "
        dt = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, Parameter(Of Integer)("IDEscola", IDEscola), Parameter(Of Integer)("Ano", Ano))
        ' This and the next three stages use credit minus debit, the opposite sign to the budget
        ' figure: C 4000 and D 1000 give 3000.
        If dt.Rows.Count > 0 Then Cabimento = Arredonda(dt.Rows(0).Try(Of Double)("C", 0) - dt.Rows(0).Try(Of Double)("D", 0))

        ' Compromisso: prefix '0261', leaving out entries whose FK_Encargo is in the encargo
        ' cache.
        sql = "SELECT SUM(" & TabelaPOC._NomeTabelaPCampos & "ValorDebito) AS D, SUM(" & TabelaPOC._NomeTabelaPCampos & "ValorCredito) AS C "
        sql &= "FROM " & TabelaPOC._NomeTabela & " "
        sql &= "WHERE (" & TabelaPOC._NomeTabelaPCampos & "FK_Escola = @IDEscola) AND (" & TabelaPOC._NomeTabelaPCampos & "AnoEconomico = @Ano) "
        sql &= "AND (LEFT(" & TabelaPOC._NomeTabelaPCampos & "ContaPOC, 4) = '0261') AND (ISNULL(" & TabelaPOC._NomeTabelaPCampos & "FK_FolhaVencimentos,0) = 0) "
        sql &= "AND (ISNULL(" & TabelaPOC._NomeTabelaPCampos & "FK_Encargo,0) NOT IN " & UtilService.BuildIN(_LCompParqueEscolar.SelectMany(Function(x) x.Value).ToList) & ") "
        dt = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, Parameter(Of Integer)("IDEscola", IDEscola), Parameter(Of Integer)("Ano", Ano))
        If dt.Rows.Count > 0 Then Compromisso = Arredonda(dt.Rows(0).Try(Of Double)("C", 0) - dt.Rows(0).Try(Of Double)("D", 0))

        ' Obrigação: prefix '0271', with the same exclusions as Compromisso.
        sql = "SELECT SUM(" & TabelaPOC._NomeTabelaPCampos & "ValorDebito) AS D, SUM(" & TabelaPOC._NomeTabelaPCampos & "ValorCredito) AS C "
        sql &= "FROM " & TabelaPOC._NomeTabela & " "
        sql &= "WHERE (" & TabelaPOC._NomeTabelaPCampos & "FK_Escola = @IDEscola) AND (" & TabelaPOC._NomeTabelaPCampos & "AnoEconomico = @Ano) "
        sql &= "AND (LEFT(" & TabelaPOC._NomeTabelaPCampos & "ContaPOC, 4) = '0271') AND (ISNULL(" & TabelaPOC._NomeTabelaPCampos & "FK_FolhaVencimentos,0) = 0) "
        sql &= "AND (ISNULL(" & TabelaPOC._NomeTabelaPCampos & "FK_Encargo,0) NOT IN " & UtilService.BuildIN(_LCompParqueEscolar.SelectMany(Function(x) x.Value).ToList) & ") "
        dt = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, Parameter(Of Integer)("IDEscola", IDEscola), Parameter(Of Integer)("Ano", Ano))
        If dt.Rows.Count > 0 Then Obrigacao = Arredonda(dt.Rows(0).Try(Of Double)("C", 0) - dt.Rows(0).Try(Of Double)("D", 0))

        ' Pagamento: prefix '0281', with the same exclusions.
        sql = "SELECT SUM(" & TabelaPOC._NomeTabelaPCampos & "ValorDebito) AS D, SUM(" & TabelaPOC._NomeTabelaPCampos & "ValorCredito) AS C "
        sql &= "FROM " & TabelaPOC._NomeTabela & " "
        sql &= "WHERE (" & TabelaPOC._NomeTabelaPCampos & "FK_Escola = @IDEscola) AND (" & TabelaPOC._NomeTabelaPCampos & "AnoEconomico = @Ano) "
        sql &= "AND (LEFT(" & TabelaPOC._NomeTabelaPCampos & "ContaPOC, 4) = '0281') AND (ISNULL(" & TabelaPOC._NomeTabelaPCampos & "FK_FolhaVencimentos,0) = 0) "
        sql &= "AND (ISNULL(" & TabelaPOC._NomeTabelaPCampos & "FK_Encargo,0) NOT IN " & UtilService.BuildIN(_LCompParqueEscolar.SelectMany(Function(x) x.Value).ToList) & ") "
        dt = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, Parameter(Of Integer)("IDEscola", IDEscola), Parameter(Of Integer)("Ano", Ano))
        If dt.Rows.Count > 0 Then Pagamento = Arredonda(dt.Rows(0).Try(Of Double)("C", 0) - dt.Rows(0).Try(Of Double)("D", 0))

        '' pagamento

        dic.Add("Orçamento Despesa", OrcamentoDespesa)
        dic.Add("Cabimento", Cabimento)
        dic.Add("Compromisso", Compromisso)
        ' Get_Analogo reads the "Obrigação" and "Pagamento" keys by these exact strings, so
        ' renaming them breaks it.
        dic.Add("Obrigação", Obrigacao)
        dic.Add("Pagamento", Pagamento)

        Return dic

    End Function

    ''' <summary>
    ''' Returns the same stages split by funding source, plus "PorPagar". Outer keys are stage names
    ''' and inner keys are the source numbers from the cached list. Each stage runs one query per
    ''' source, so a year with n sources costs 5n queries.
    ''' </summary>
    Public Function Get_FF(ByVal Ano As Integer, ByVal IDEscola As Integer) As Dictionary(Of String, Dictionary(Of String, Double))

        Dim RetDic As New Dictionary(Of String, Dictionary(Of String, Double))

        Dim sql As String = ""
        Dim dt As New DataTable

        ' Same loading order as in Get_Geral, with the funding-source list added because every
        ' loop below iterates it.
        Get_ListaFFs(Ano, IDEscola)
        Get_FoliosParqueEscolar(Ano, IDEscola)
        Get_RelParqueEscolar(Ano, IDEscola)
        Get_CompParqueEscolar(Ano, IDEscola)

        Dim TabelaPOC As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)

        '' Obter_os_lançamentos_e_poc_lançamentos_por_tipo_de_encerrameno
        Dim ListaEncerramentoMes13 As List(Of String) = ContasEncerramentoOrcamentalService.GetCodigosParaEncerramentoMes13

        ' Budget per source: ledger rows are joined through budget value, budget, folio and
        ' funding source. A row must carry the source's number in D_FonteFinanciamento and also
        ' match a ContaPOC pattern.
        Dim DicOrcamentoDespesa As New Dictionary(Of String, Double)
        For Each ff As String In _ListaFFDespesa.Item(Ano)

            Dim OrcamentoDespesaValor As Double = 0

            sql = "SELECT SUM(" & TabelaPOC._NomeTabelaPCampos & "ValorDebito) AS D, SUM(" & TabelaPOC._NomeTabelaPCampos & "ValorCredito) AS C "
            sql &= "FROM " & TabelaPOC._NomeTabela & " INNER JOIN "
            sql &= Tables.E_OrcamentoValores & " ON " & TabelaPOC._NomeTabelaPCampos & "FK_OrcamentoDespesaValor = " & E_OrcamentoValores.PK_OrcamentoValorColumn.QualifiedName & " INNER JOIN "
            sql &= Tables.E_Orcamento & " ON " & E_OrcamentoValores.FK_OrcamentoColumn.QualifiedName & " = " & E_Orcamento.PK_OrcamentoColumn.QualifiedName & " INNER JOIN "
            sql &= Tables.D_Folio & " ON " & E_Orcamento.Fk_FolioColumn.QualifiedName & " = " & D_Folio.PK_FolioColumn.QualifiedName & " INNER JOIN "
            sql &= Tables.D_FonteFinanciamento & " ON " & D_Folio.FK_FonteFinanciamentoColumn.QualifiedName & " = " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " "
            sql &= "WHERE (" & TabelaPOC._NomeTabelaPCampos & "FK_Escola = @IDEscola) AND (" & TabelaPOC._NomeTabelaPCampos & "AnoEconomico = @Ano) "
            sql &= "AND (" & TabelaPOC._NomeTabelaPCampos & "FK_OrcamentoDespesaValor > 0) AND (LEFT(" & TabelaPOC._NomeTabelaPCampos & "ContaPOC, 3) = '022') "
            sql &= "AND (" & TabelaPOC._NomeTabelaPCampos & "ContaPOC LIKE @ffLike) AND (" & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " = @ff) "
            sql &= "AND (ISNULL(" & E_Orcamento.PessoalColumn.QualifiedName & ",0) = 0) AND (" & E_Orcamento.Fk_FolioColumn.QualifiedName & " NOT IN " & UtilService.BuildIN(_LFoliosParqueEscolar.SelectMany(Function(x) x.Value).ToList) & ") "

            ' Besides entries with no TipoEncerrAbertura, entries whose type is in
            ' ListaEncerramentoMes13 are included here.
            sql &= "AND (ISNULL(" & TabelaPOC._NomeTabelaPCampos & "TipoEncerrAbertura,'') = '' " &
                "OR ISNULL(" & TabelaPOC._NomeTabelaPCampos & "TipoEncerrAbertura,'') IN " & UtilService.BuildIN(ListaEncerramentoMes13) & ") "

            ' The LIKE pattern uses only the first three characters of the source: for ff "123456"
            ' it is "%123#123%". The equality test on @ff then pins the exact source.
            dt = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, Parameter(Of Integer)("IDEscola", IDEscola), Parameter(Of Integer)("Ano", Ano), Parameter(Of String)("ff", ff), Parameter(Of String)("ffLike", "%" & Left(ff, 3) & "#" & Left(ff, 3) & "%"))
            If dt.Rows.Count > 0 Then OrcamentoDespesaValor = Arredonda(dt.Rows(0).Try(Of Double)("D", 0) - dt.Rows(0).Try(Of Double)("C", 0))

            ' Every source in the list gets a key, with 0 when no rows match, so later stages and
            ' PorPagar find each key.
            DicOrcamentoDespesa.Add(ff, OrcamentoDespesaValor)
        Next

        ' Cabimento per source follows Get_Geral, except that accounts starting '0251.01' are left
        ' out and the source is taken only from the ContaPOC text.
        Dim DicCabimento As New Dictionary(Of String, Double)
        For Each ff As String In _ListaFFDespesa.Item(Ano)

            Dim CabimentoValor As Double = 0

            sql = "SELECT SUM(" & TabelaPOC._NomeTabelaPCampos & "ValorDebito) AS D, SUM(" & TabelaPOC._NomeTabelaPCampos & "ValorCredito) AS C "
            sql &= "FROM " & TabelaPOC._NomeTabela & " "
            sql &= "WHERE (" & TabelaPOC._NomeTabelaPCampos & "FK_Escola = @IDEscola) AND (" & TabelaPOC._NomeTabelaPCampos & "AnoEconomico = @Ano) "
            sql &= "AND (LEFT(" & TabelaPOC._NomeTabelaPCampos & "ContaPOC, 4) = '0251') AND (ISNULL(" & TabelaPOC._NomeTabelaPCampos & "FK_FolhaVencimentos,0) = 0) "
            sql &= "AND (LEFT(" & TabelaPOC._NomeTabelaPCampos & "ContaPOC, 7) <> '0251.01') "
            sql &= "AND (ISNULL(" & TabelaPOC._NomeTabelaPCampos & "FK_RelacaoNecessidade,0) NOT IN " & UtilService.BuildIN(_LRelParqueEscolar.SelectMany(Function(x) x.Value).ToList) & ") "

            sql &= "AND (" & TabelaPOC._NomeTabelaPCampos & "ContaPOC LIKE @ffLike) "
            ' The pattern has the full source after '#' followed by a literal underscore. It is
            ' written as [_] because a bare _ in LIKE matches any character. For ff "123456" it is
            ' "%123#123456[_]%", so "123#1234567_" does not match.
            dt = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, Parameter(Of Integer)("IDEscola", IDEscola), Parameter(Of Integer)("Ano", Ano), Parameter(Of String)("ffLike", "%" & Left(ff, 3) & "#" & ff & "[_]%"))
            If dt.Rows.Count > 0 Then CabimentoValor = Arredonda(dt.Rows(0).Try(Of Double)("C", 0) - dt.Rows(0).Try(Of Double)("D", 0))

            DicCabimento.Add(ff, CabimentoValor)
        Next

        ' Compromisso per source: prefix '0261' without '0261.01', with the encargo exclusion and
        ' the same ContaPOC pattern.
        Dim DicCompromisso As New Dictionary(Of String, Double)
        For Each ff As String In _ListaFFDespesa.Item(Ano)

            Dim CompromissoValor As Double = 0

            sql = "SELECT SUM(" & TabelaPOC._NomeTabelaPCampos & "ValorDebito) AS D, SUM(" & TabelaPOC._NomeTabelaPCampos & "ValorCredito) AS C "
            sql &= "FROM " & TabelaPOC._NomeTabela & " "
            sql &= "WHERE (" & TabelaPOC._NomeTabelaPCampos & "FK_Escola = @IDEscola) AND (" & TabelaPOC._NomeTabelaPCampos & "AnoEconomico = @Ano) "
            sql &= "AND (LEFT(" & TabelaPOC._NomeTabelaPCampos & "ContaPOC, 4) = '0261') AND (ISNULL(" & TabelaPOC._NomeTabelaPCampos & "FK_FolhaVencimentos,0) = 0) "
            sql &= "AND (LEFT(" & TabelaPOC._NomeTabelaPCampos & "ContaPOC, 7) <> '0261.01') "
            sql &= "AND (ISNULL(" & TabelaPOC._NomeTabelaPCampos & "FK_Encargo,0) NOT IN " & UtilService.BuildIN(_LCompParqueEscolar.SelectMany(Function(x) x.Value).ToList) & ") "

            sql &= "AND (" & TabelaPOC._NomeTabelaPCampos & "ContaPOC LIKE @ffLike) "
            dt = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, Parameter(Of Integer)("IDEscola", IDEscola), Parameter(Of Integer)("Ano", Ano), Parameter(Of String)("ffLike", "%" & Left(ff, 3) & "#" & ff & "[_]%"))
            If dt.Rows.Count > 0 Then CompromissoValor = Arredonda(dt.Rows(0).Try(Of Double)("C", 0) - dt.Rows(0).Try(Of Double)("D", 0))

            DicCompromisso.Add(ff, CompromissoValor)
        Next

        ' Obrigação per source: prefix '0271' without '0271.01', with the same exclusions and
        ' pattern as Compromisso.
        Dim DicObrigacao As New Dictionary(Of String, Double)
        For Each ff As String In _ListaFFDespesa.Item(Ano)

            Dim ObrigacaoValor As Double = 0

            sql = "SELECT SUM(" & TabelaPOC._NomeTabelaPCampos & "ValorDebito) AS D, SUM(" & TabelaPOC._NomeTabelaPCampos & "ValorCredito) AS C "
            sql &= "FROM " & TabelaPOC._NomeTabela & " "
            sql &= "WHERE (" & TabelaPOC._NomeTabelaPCampos & "FK_Escola = @IDEscola) AND (" & TabelaPOC._NomeTabelaPCampos & "AnoEconomico = @Ano) "
            sql &= "AND (LEFT(" & TabelaPOC._NomeTabelaPCampos & "ContaPOC, 4) = '0271') AND (ISNULL(" & TabelaPOC._NomeTabelaPCampos & "FK_FolhaVencimentos,0) = 0) "
            sql &= "AND (LEFT(" & TabelaPOC._NomeTabelaPCampos & "ContaPOC, 7) <> '0271.01') "
            sql &= "AND (ISNULL(" & TabelaPOC._NomeTabelaPCampos & "FK_Encargo,0) NOT IN " & UtilService.BuildIN(_LCompParqueEscolar.SelectMany(Function(x) x.Value).ToList) & ") "

            sql &= "AND (" & TabelaPOC._NomeTabelaPCampos & "ContaPOC LIKE @ffLike) "
            dt = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, Parameter(Of Integer)("IDEscola", IDEscola), Parameter(Of Integer)("Ano", Ano), Parameter(Of String)("ffLike", "%" & Left(ff, 3) & "#" & ff & "[_]%"))
            If dt.Rows.Count > 0 Then ObrigacaoValor = Arredonda(dt.Rows(0).Try(Of Double)("C", 0) - dt.Rows(0).Try(Of Double)("D", 0))

            DicObrigacao.Add(ff, ObrigacaoValor)
        Next

        ' Pagamento per source works differently. Rows are grouped by ContaPOC and by the funding
        ' source reached through FolhaCofre, encargo and folio, so each row can have its source
        ' corrected before summing.
        Dim DicPagamento As New Dictionary(Of String, Double)
        For Each ff As String In _ListaFFDespesa.Item(Ano)

            Dim PagamentoValor As Double = 0

            ' FF_Tabela is the joined source number, or 0 when the outer joins find none. FF is
            ' cut from ContaPOC: the text after the first '#', at most ten characters, up to the
            ' first '_'. For "0281.02#123456_1" that gives "123456".
            sql = "SELECT SUM(" & TabelaPOC._NomeTabelaPCampos & "ValorDebito) AS D, SUM(" & TabelaPOC._NomeTabelaPCampos & "ValorCredito) AS C, ISNULL(" & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ",0) AS FF_Tabela, "
            sql &= "LEFT(LEFT(RIGHT(" & TabelaPOC._NomeTabelaPCampos & "ContaPOC, LEN(" & TabelaPOC._NomeTabelaPCampos & "ContaPOC) - CHARINDEX('#', " & TabelaPOC._NomeTabelaPCampos & "ContaPOC)), 10), CHARINDEX('_', LEFT(RIGHT(" & TabelaPOC._NomeTabelaPCampos & "ContaPOC, "
            sql &= "LEN(" & TabelaPOC._NomeTabelaPCampos & "ContaPOC) - CHARINDEX('#', " & TabelaPOC._NomeTabelaPCampos & "ContaPOC)), 10)) - 1) AS FF "
            sql &= "FROM " & TabelaPOC._NomeTabela & " "
            sql &= "left outer join  " & Tables.D_RegistoFolhaCofreMovimentoASE & " on " & TabelaPOC._NomeTabelaPCampos & "FK_FolhaCofreSASE = " & D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreMovimentoASEColumn.QualifiedName & " "
            sql &= "left outer join " & Tables.M_Encargo & " on " & M_Encargo.FK_FolhaCofreColumn.QualifiedName & " = " & D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreColumn.QualifiedName & " "
            sql &= "left outer join " & Tables.D_Folio & " on " & M_Encargo.FK_FolioColumn.QualifiedName & " = " & D_Folio.PK_FolioColumn.QualifiedName & " "
            sql &= "left outer join " & Tables.D_FonteFinanciamento & " on " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " = " & D_Folio.FK_FonteFinanciamentoColumn.QualifiedName & " "
            sql &= "WHERE (" & TabelaPOC._NomeTabelaPCampos & "FK_Escola = @IDEscola) AND (" & TabelaPOC._NomeTabelaPCampos & "AnoEconomico = @Ano) "
            sql &= "AND (LEFT(" & TabelaPOC._NomeTabelaPCampos & "ContaPOC, 4) = '0281') AND (ISNULL(" & TabelaPOC._NomeTabelaPCampos & "FK_FolhaVencimentos,0) = 0) "
            sql &= "AND (LEFT(" & TabelaPOC._NomeTabelaPCampos & "ContaPOC, 7) <> '0281.01') "
            sql &= "AND (ISNULL(" & TabelaPOC._NomeTabelaPCampos & "FK_Encargo,0) NOT IN " & UtilService.BuildIN(_LCompParqueEscolar.SelectMany(Function(x) x.Value).ToList) & ") "

            sql &= "AND (" & TabelaPOC._NomeTabelaPCampos & "ContaPOC LIKE @ffLike) "
            sql &= "GROUP BY " & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ", " & TabelaPOC._NomeTabelaPCampos & "ContaPOC "
            dt = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, Parameter(Of Integer)("IDEscola", IDEscola), Parameter(Of Integer)("Ano", Ano), Parameter(Of String)("ffLike", "%" & Left(ff, 3) & "#" & ff & "[_]%"))
            If dt.Rows.Count > 0 Then

                ' FF is made writable so the loop below can overwrite it; AcceptChanges then
                ' commits the rows as unchanged.
                dt.Columns("FF").ReadOnly = False
                dt.AcceptChanges()

                For Each dr As DataRow In dt.Rows
                    Dim FFTabela As String = dr.Try(Of String)("FF_Tabela", "0")
                    ' Rows with no joined source keep the source parsed from ContaPOC.
                    If FFTabela = "0" Then Continue For
                    Dim FFPOC As String = dr.Try(Of String)("FF", "0")
                    ' When the joined source ends in "019" and the parsed one does not, the joined
                    ' source wins. For example, FF_Tabela "123019" with FF "123456" sets the row's
                    ' FF to "123019".
                    If FFTabela.EndsWith("019") AndAlso Not FFPOC.EndsWith("019") Then
                        dr("FF") = FFTabela
                    End If
                Next
                dt.AcceptChanges()

                Dim ValCred As Double = 0
                Dim ValDeb As Double = 0
                ' Only rows whose FF still equals ff are summed, as credit minus debit. A row
                ' matched by the LIKE pattern but reassigned to a "019" source drops out here. It
                ' is not counted under that other source either, unless that source's own pattern
                ' matches the ContaPOC.
                For Each dr As DataRow In dt.Select("FF = '" & ff & "'")
                    ValCred += dr.Try(Of Double)("C", 0)
                    ValDeb += dr.Try(Of Double)("D", 0)
                Next
                PagamentoValor = Arredonda(ValCred - ValDeb)

            End If
            ' A source with no rows, or none left after the correction, still gets a key with 0.
            DicPagamento.Add(ff, PagamentoValor)
        Next

        ' Amount still to pay per source is Obrigação minus Pagamento: 1500 and 1200 give 300.
        ' Both dictionaries were filled from the same list, so each source finds both values.
        Dim dicPorPagar As New Dictionary(Of String, Double)
        For Each ff As String In _ListaFFDespesa.Item(Ano)
            If DicObrigacao.ContainsKey(ff) OrElse DicPagamento.ContainsKey(ff) Then
                Dim ObrigacaoValor As Double = 0
                Dim PagamentoValor As Double = 0
                If DicObrigacao.ContainsKey(ff) Then ObrigacaoValor = DicObrigacao.Item(ff)
                If DicPagamento.ContainsKey(ff) Then PagamentoValor = DicPagamento.Item(ff)
                dicPorPagar.Add(ff, Arredonda(ObrigacaoValor - PagamentoValor))
            End If
        Next

        RetDic.Add("Orçamento Despesa", DicOrcamentoDespesa)
        RetDic.Add("Cabimento", DicCabimento)
        RetDic.Add("Compromisso", DicCompromisso)
        RetDic.Add("Obrigação", DicObrigacao)
        RetDic.Add("Pagamento", DicPagamento)
        ' This outer key is "PorPagar" with no space, unlike "Por Pagar" in Get_Rubrica and
        ' Get_Disponivel.
        RetDic.Add("PorPagar", dicPorPagar)

        Return RetDic

    End Function

    ''' <summary>
    ''' Returns, for each funding source, Cabimento, Compromisso, Obrigação, Pagamento and Por Pagar
    ''' from a single grouped query rather than one query per source and stage. Sources whose four
    ''' totals are all zero are left out of the result.
    ''' </summary>
    Public Function Get_Rubrica(ByVal Ano As Integer, ByVal IDEscola As Integer) As Dictionary(Of String, Dictionary(Of String, Double))

        Dim RetDic As New Dictionary(Of String, Dictionary(Of String, Double))

        Dim sql As String = ""
        Dim dt As New DataTable

        Get_ListaFFs(Ano, IDEscola)
        Get_FoliosParqueEscolar(Ano, IDEscola)
        Get_RelParqueEscolar(Ano, IDEscola)
        Get_CompParqueEscolar(Ano, IDEscola)

        Dim TabelaPOC As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)

        '' Obter_os_lançamentos_e_poc_lançamentos_por_tipo_de_encerrameno
        Dim ListaEncerramentoMes13 As List(Of String) = ContasEncerramentoOrcamentalService.GetCodigosParaEncerramentoMes13

        ' Rows are grouped by ContaPOC and joined source. Conta keeps the first four characters so
        ' the loop below can split rows by stage.
        sql = "SELECT SUM(" & TabelaPOC._NomeTabelaPCampos & "ValorDebito) AS D, SUM(" & TabelaPOC._NomeTabelaPCampos & "ValorCredito) AS C, " & TabelaPOC._NomeTabelaPCampos & "ContaPOC, LEFT(" & TabelaPOC._NomeTabelaPCampos & "ContaPOC,4) AS Conta, "
        ' FF is parsed in three cases. With no '#', it is the last three characters. With a
        ' trailing '#', it is the last three characters after every '#' is removed, so
        ' "0251.02.123#" gives "123". Otherwise it is the text after the first '#' up to the first
        ' '_', as in Get_FF.
        sql &= "case when ( CHARINDEX('#',ContaPOC) = 0 ) then "
        sql &= "  Right(" & TabelaPOC._NomeTabelaPCampos & "ContaPOC, 3) "
        sql &= "ELSE "
        sql &= "  case when RIGHT(" & TabelaPOC._NomeTabelaPCampos & "ContaPOC, 1)='#' then"
        sql &= "      RIGHT(REPLACE(" & TabelaPOC._NomeTabelaPCampos & "ContaPOC,'#',''), 3) "
        sql &= "  else "
        sql &= "      LEFT(LEFT(RIGHT(" & TabelaPOC._NomeTabelaPCampos & "ContaPOC, LEN(" & TabelaPOC._NomeTabelaPCampos & "ContaPOC) - CHARINDEX('#', " & TabelaPOC._NomeTabelaPCampos & "ContaPOC)), 10), CHARINDEX('_', LEFT(RIGHT(" & TabelaPOC._NomeTabelaPCampos & "ContaPOC, "
        sql &= "      LEN(" & TabelaPOC._NomeTabelaPCampos & "ContaPOC) - CHARINDEX('#', " & TabelaPOC._NomeTabelaPCampos & "ContaPOC)), 10)) - 1) "
        sql &= "  End "
        sql &= "END AS FF, "

        sql &= "isnull(" & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ",0) AS FF_Tabela "
        sql &= "FROM " & TabelaPOC._NomeTabela & " "
        sql &= "left outer join  " & Tables.D_RegistoFolhaCofreMovimentoASE & " on " & TabelaPOC._NomeTabelaPCampos & "FK_FolhaCofreSASE = " & D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreMovimentoASEColumn.QualifiedName & " "
        sql &= "left outer join " & Tables.M_Encargo & " on " & M_Encargo.FK_FolhaCofreColumn.QualifiedName & " = " & D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreColumn.QualifiedName & " "
        sql &= "left outer join " & Tables.D_Folio & " on " & M_Encargo.FK_FolioColumn.QualifiedName & " = " & D_Folio.PK_FolioColumn.QualifiedName & " "
        sql &= "left outer join " & Tables.D_FonteFinanciamento & " on " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " = " & D_Folio.FK_FonteFinanciamentoColumn.QualifiedName & " "
        sql &= "WHERE (" & TabelaPOC._NomeTabelaPCampos & "FK_Escola = @IDEscola) AND (" & TabelaPOC._NomeTabelaPCampos & "AnoEconomico = @Ano) "
        sql &= "AND (ISNULL(" & TabelaPOC._NomeTabelaPCampos & "FK_FolhaVencimentos,0) = 0) "

        ' Both the relacao and the encargo exclusions apply to every stage here. Get_Geral and
        ' Get_FF apply the relacao exclusion only to Cabimento and the encargo exclusion only to
        ' the other three stages.
        sql &= "AND (ISNULL(" & TabelaPOC._NomeTabelaPCampos & "FK_RelacaoNecessidade,0) NOT IN " & UtilService.BuildIN(_LRelParqueEscolar.SelectMany(Function(x) x.Value).ToList) & ") "
        sql &= "AND (ISNULL(" & TabelaPOC._NomeTabelaPCampos & "FK_Encargo,0) NOT IN " & UtilService.BuildIN(_LCompParqueEscolar.SelectMany(Function(x) x.Value).ToList) & ") "

        ' Closing entries are admitted the same way as in the budget part of Get_FF.
        sql &= "AND (ISNULL(" & TabelaPOC._NomeTabelaPCampos & "TipoEncerrAbertura,'') = '' " &
            "OR ISNULL(" & TabelaPOC._NomeTabelaPCampos & "TipoEncerrAbertura,'') IN " & UtilService.BuildIN(ListaEncerramentoMes13) & ") "

        sql &= "GROUP BY " & TabelaPOC._NomeTabelaPCampos & "ContaPOC, " & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " "
        ' The four stage prefixes are tested in HAVING on the grouped ContaPOC. Accounts ending in
        ' '.01' are not left out here, unlike in Get_FF.
        sql &= "HAVING  (LEFT(" & TabelaPOC._NomeTabelaPCampos & "ContaPOC, 4) IN ('0251', '0261', '0271', '0281')) "
        dt = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, Parameter(Of Integer)("IDEscola", IDEscola), Parameter(Of Integer)("Ano", Ano))

        ' The same "019" source correction as in Get_FF, applied once to the rows of all stages.
        dt.Columns("FF").ReadOnly = False
        dt.AcceptChanges()

        For Each dr As DataRow In dt.Rows
            Dim FFTabela As String = dr.Try(Of String)("FF_Tabela", "0")
            If FFTabela = "0" Then Continue For
            Dim FFPOC As String = dr.Try(Of String)("FF", "0")
            If FFTabela.EndsWith("019") AndAlso Not FFPOC.EndsWith("019") Then
                dr("FF") = FFTabela
            End If
        Next
        dt.AcceptChanges()

        ' Sources come from the cached list, so rows whose FF is not on that list are never
        ' counted.
        For Each ff As String In _ListaFFDespesa.Item(Ano)

            Dim dic As New Dictionary(Of String, Double)

            Dim Cabimento As Double = 0
            ' Each stage sums credit minus debit over its rows, then passes the total through
            ' Arredonda when adding it.
            For Each dr As DataRow In dt.Select("FF = '" & ff & "' AND Conta = '0251'")
                Cabimento += dr.Try(Of Double)("C", 0) - dr.Try(Of Double)("D", 0)
            Next
            dic.Add("Cabimento", Arredonda(Cabimento))

            Dim Compromisso As Double = 0
            For Each dr As DataRow In dt.Select("FF = '" & ff & "' AND Conta = '0261'")
                Compromisso += dr.Try(Of Double)("C", 0) - dr.Try(Of Double)("D", 0)
            Next
            dic.Add("Compromisso", Arredonda(Compromisso))

            Dim Obrigacao As Double = 0
            For Each dr As DataRow In dt.Select("FF = '" & ff & "' AND Conta = '0271'")
                Obrigacao += dr.Try(Of Double)("C", 0) - dr.Try(Of Double)("D", 0)
            Next
            dic.Add("Obrigação", Arredonda(Obrigacao))

            Dim Pagamento As Double = 0
            For Each dr As DataRow In dt.Select("FF = '" & ff & "' AND Conta = '0281'")
                Pagamento += dr.Try(Of Double)("C", 0) - dr.Try(Of Double)("D", 0)
            Next
            dic.Add("Pagamento", Arredonda(Pagamento))

            ' The zero test uses the unrounded sums. A source is skipped only when all four are
            ' exactly 0, and then no key is added for it.
            If Cabimento = 0 AndAlso Compromisso = 0 AndAlso Obrigacao = 0 AndAlso Pagamento = 0 Then Continue For
            ' Por Pagar is Obrigação minus Pagamento from the same sums: 800 and 650 give 150.
            dic.Add("Por Pagar", Arredonda(Obrigacao - Pagamento))

            Dim key As String = ff
            RetDic.Add(key, dic)

        Next

        Return RetDic

    End Function

    ''' <summary>
    ''' Returns, for each funding source, the ledger Obrigação next to Por Pagar and Saldo taken
    ''' from the C022 map that ImpressoesService builds for the school and year. UsaInovarASE is
    ''' only passed through to that map.
    ''' </summary>
    Public Function Get_Disponivel(ByVal Ano As Integer, ByVal IDEscola As Integer, ByVal UsaInovarASE As Boolean) As Dictionary(Of String, Dictionary(Of String, Double))

        Dim RetDic As New Dictionary(Of String, Dictionary(Of String, Double))

        Dim sql As String = ""
        Dim dt As New DataTable

        ' The relacao cache is not loaded here, because only the encargo exclusion is used.
        Get_ListaFFs(Ano, IDEscola)
        Get_FoliosParqueEscolar(Ano, IDEscola)
        Get_CompParqueEscolar(Ano, IDEscola)

        Dim TabelaPOC As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)
        ' The map is built once and filtered per source inside the loop.
        Dim MapaC022 As DTOdescriminacaoSaldos = New ImpressoesService().ImprimirMapaC022(IDEscola, Ano, UsaInovarASE, True)

        Dim DicObrigacao As New Dictionary(Of String, Double)
        Dim DicPorPagar As New Dictionary(Of String, Double)
        Dim DicSaldo As New Dictionary(Of String, Double)
        For Each ff As String In _ListaFFDespesa.Item(Ano)

            Dim ObrigacaoValor As Double = 0

            sql = "SELECT SUM(" & TabelaPOC._NomeTabelaPCampos & "ValorDebito) AS D, SUM(" & TabelaPOC._NomeTabelaPCampos & "ValorCredito) AS C "
            sql &= "FROM " & TabelaPOC._NomeTabela & " "
            sql &= "WHERE (" & TabelaPOC._NomeTabelaPCampos & "FK_Escola = @IDEscola) AND (" & TabelaPOC._NomeTabelaPCampos & "AnoEconomico = @Ano) "
            sql &= "AND (LEFT(" & TabelaPOC._NomeTabelaPCampos & "ContaPOC, 4) = '0271') AND (ISNULL(" & TabelaPOC._NomeTabelaPCampos & "FK_FolhaVencimentos,0) = 0) "
            sql &= "AND (ISNULL(" & TabelaPOC._NomeTabelaPCampos & "FK_Encargo,0) NOT IN " & UtilService.BuildIN(_LCompParqueEscolar.SelectMany(Function(x) x.Value).ToList) & ") "
            sql &= "AND (" & TabelaPOC._NomeTabelaPCampos & "ContaPOC LIKE @ffLike) "
            ' As in Get_Geral, only entries with an empty TipoEncerrAbertura count, and accounts
            ' starting '0271.01' are not left out.
            sql &= "AND (ISNULL(" & TabelaPOC._NomeTabelaPCampos & "TipoEncerrAbertura,'') = '') "
            dt = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, Parameter(Of Integer)("IDEscola", IDEscola), Parameter(Of Integer)("Ano", Ano), Parameter(Of String)("ffLike", "%" & Left(ff, 3) & "#" & ff & "[_]%"))
            If dt.Rows.Count > 0 Then ObrigacaoValor = Arredonda(dt.Rows(0).Try(Of Double)("C", 0) - dt.Rows(0).Try(Of Double)("D", 0))

            Dim FundoFF As String = ff

            Dim PorPagarValor As Double = 0
            Dim Saldo As Double = 0

            ' Por Pagar and Saldo add up every map line whose FF equals the source.
            For Each item In MapaC022.LinhasRubricas.FindAll(Function(x) x.FF = ff)
                PorPagarValor += item.PorPagar
                Saldo += item.Saldo
            Next

            ' A source is dropped when it has an Obrigação but both map totals are 0. Obrigação
            ' 500 with Por Pagar 0 and Saldo 0 is skipped, while Obrigação 0 with both totals 0 is
            ' kept.
            If ObrigacaoValor <> 0 AndAlso PorPagarValor = 0 AndAlso Saldo = 0 Then Continue For

            ' All three dictionaries receive the same keys, so a caller can index them together.
            DicObrigacao.Add(ff, ObrigacaoValor)
            DicPorPagar.Add(ff, PorPagarValor)
            DicSaldo.Add(ff, Saldo)

        Next

        RetDic.Add("Obrigação", DicObrigacao)
        RetDic.Add("Por Pagar", DicPorPagar)
        RetDic.Add("Saldo", DicSaldo)

        Return RetDic

    End Function

    ''' <summary>
    ''' Returns Obrigação, Pagamento and Saldo for the three years Ano-2, Ano-1 and Ano, keyed by
    ''' year. Years from 2018 on use the ledger totals of Get_Geral, and earlier years sum M_Encargo
    ''' values directly. Saldo always comes from that year's C022 map.
    ''' </summary>
    Public Function Get_Analogo(ByVal Ano As Integer, ByVal IDEscola As Integer, ByVal UsaInovarASE As Boolean) As Dictionary(Of String, Dictionary(Of String, Double))

        Dim RetDic As New Dictionary(Of String, Dictionary(Of String, Double))

        Dim sql As String = ""
        Dim dt As New DataTable

        Dim anos As List(Of Integer) = {Ano - 2, Ano - 1, Ano}.ToList

        Dim ObrigacaoTotal As New Dictionary(Of String, Double)
        Dim PagamentoTotal As New Dictionary(Of String, Double)
        Dim SaldoTotal As New Dictionary(Of String, Double)

        ' Selects folios with rubric 'D0' across all three years, used to exclude encargos in the
        ' pre-2018 queries. This list is local and separate from the per-year cache.
        sql = "SELECT " & D_Folio.PK_FolioColumn.QualifiedName & " "
        sql &= "FROM " & Tables.D_Folio & " INNER JOIN "
        sql &= Tables.D_RubricasContabilidade & " ON " & D_Folio.FK_RubricaDaContabilidadeColumn.QualifiedName
        sql &= " = " & D_RubricasContabilidade.PK_RubricasContabilidadeColumn.QualifiedName & " "
        sql &= "WHERE (" & D_Folio.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & D_Folio.AnoEconomicoColumn.QualifiedName & " IN " & UtilService.BuildIN(anos) & ") "
        sql &= "AND ((" & D_RubricasContabilidade.RubricaAlineaColumn.QualifiedName & " = 'D0') OR "
        sql &= "(" & D_RubricasContabilidade.SubAlineaColumn.QualifiedName & " = 'D0')) "

        dt = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, Parameter(Of Integer)("IDEscola", IDEscola))
        ' Defaults to -999 so the NOT IN list is never empty.
        Dim LFolios As New List(Of Integer) From {-999}
        If dt.Rows.Count > 0 Then LFolios = dt.Distinct("PK_Folio").ToList

        For Each an As Integer In anos

            ' Years before 2018 take their totals from M_Encargo instead of the ledger.
            If an >= 2018 Then

                ' Get_Geral reloads the per-year caches for the year it is given, so after the
                ' loop they hold the last year passed to it.
                Dim dic As Dictionary(Of String, Double) = Get_Geral(an, IDEscola)

                ObrigacaoTotal.Add(an, dic.Item("Obrigação"))
                PagamentoTotal.Add(an, dic.Item("Pagamento"))

            Else

                ' Obrigação sums ValorTotalComIva of the year's encargos on the school's folios
                ' outside the 'D0' list. Pagamento is a subquery over the same rows, restricted to
                ' those with a DataPagamento.
                sql = "SELECT SUM(" & M_Encargo.ValorTotalComIvaColumn.QualifiedName & ") AS Obrigacao, "
                sql &= "(SELECT SUM(" & M_Encargo.ValorTotalComIvaColumn.QualifiedName & ") AS T "
                sql &= "FROM " & Tables.M_Encargo & " "
                sql &= "WHERE (" & M_Encargo.AnoEconomicoColumn.QualifiedName & " = @an) AND (" & M_Encargo.FK_FolioColumn.QualifiedName & " NOT IN " & UtilService.BuildIN(LFolios) & ") AND (" & M_Encargo.FK_FolioColumn.QualifiedName & " IN (SELECT " & D_Folio.PK_FolioColumn.QualifiedName & " FROM " & Tables.D_Folio & " WHERE " & D_Folio.FK_EscolaColumn.QualifiedName & " = @IDEscola)) AND (NOT (" & M_Encargo.DataPagamentoColumn.QualifiedName & " IS NULL))) AS Pagamento "
                sql &= "FROM " & Tables.M_Encargo & " "
                sql &= "WHERE (" & M_Encargo.AnoEconomicoColumn.QualifiedName & " = @an) AND (" & M_Encargo.FK_FolioColumn.QualifiedName & " NOT IN " & UtilService.BuildIN(LFolios) & ") AND (" & M_Encargo.FK_FolioColumn.QualifiedName & " IN (SELECT " & D_Folio.PK_FolioColumn.QualifiedName & " FROM " & Tables.D_Folio & " WHERE " & D_Folio.FK_EscolaColumn.QualifiedName & " = @IDEscola)) "

                dt = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, Parameter(Of Integer)("an", an), Parameter(Of Integer)("IDEscola", IDEscola))
                ' A year is added to these totals only when a row comes back.
                If dt.Rows.Count > 0 Then
                    ObrigacaoTotal.Add(an, Arredonda(dt.Rows(0).Try(Of Double)("Obrigacao", 0)))
                    PagamentoTotal.Add(an, Arredonda(dt.Rows(0).Try(Of Double)("Pagamento", 0)))
                End If

            End If

            ' A new map is built for each year, so one call builds three maps.
            Dim MapaC022 As DTOdescriminacaoSaldos = New ImpressoesService().ImprimirMapaC022(IDEscola, an, UsaInovarASE, True)

            Dim AnoSaldoTotal As Double = 0
            For Each item In MapaC022.LinhasRubricas
                AnoSaldoTotal += item.Saldo
            Next

            ' Saldo is the sum over all map lines of that year, with no split by source.
            SaldoTotal.Add(an, Arredonda(AnoSaldoTotal))

        Next

        RetDic.Add("Obrigação", ObrigacaoTotal)
        RetDic.Add("Pagamento", PagamentoTotal)
        RetDic.Add("Saldo", SaldoTotal)

        Return RetDic

    End Function

End Class
End Namespace
