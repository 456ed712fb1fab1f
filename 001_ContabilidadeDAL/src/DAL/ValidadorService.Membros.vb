' Stands in for the ValidadorService members its callers use.
Imports InovarDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Namespace DAL
Partial Public Class ValidadorService

    ''' <summary>
    ''' As diferenças das guias de reposição de saldos, como as encontra Check_DiferencasGuiasReposicaoSaldosV2.
    ''' </summary>
    Private Function Check_DiferencasGuiasReposicaoSaldos(IDEscola As Integer, AnoCivil As Integer, UsaSase As Boolean) As List(Of DTOValidadorDifGuiaRepSaldos)
        ' Pure delegation: the result is whatever Check_DiferencasGuiasReposicaoSaldosV2 returns
        ' for the same school, year and UsaSase flag, so any change in what counts as a difference
        ' belongs in that method.
        Return Check_DiferencasGuiasReposicaoSaldosV2(IDEscola, AnoCivil, UsaSase)
    End Function

    ''' <summary>
    ''' Apaga a data de pagamento das rubricas das requisições de fundos da escola e ano que não têm valor.
    ''' </summary>
    Private Sub DeleteDataPagamentoRubricasRequisicaoSemValor(IDEscola As Integer, AnoCivil As Integer)
        ' Only rubricas that have no value (NULL or 0) and still carry a payment date are touched.
        ' Rows already without a date are left alone, so running the update a second time changes
        ' nothing. Rubricas are tied to the school and year only through the subquery on
        ' M_RequisicaoFundos, which has no DeletedOn filter, so rubricas of requisitions marked
        ' deleted are cleared as well.
        Dim sSQL As String = "UPDATE " & Tables.M_RequisicaoFundosRubricas & " SET " & M_RequisicaoFundosRubricas.Columns.DataPagamento & " = NULL "
        sSQL &= "WHERE ISNULL(" & M_RequisicaoFundosRubricas.Columns.Valor & ", 0) = 0 AND " & M_RequisicaoFundosRubricas.Columns.DataPagamento & " IS NOT NULL AND "
        sSQL &= M_RequisicaoFundosRubricas.Columns.FK_RequisicaoFundos & " IN (SELECT " & M_RequisicaoFundos.Columns.PK_RequisicaoFundos & " FROM " & Tables.M_RequisicaoFundos & " "
        sSQL &= "WHERE " & M_RequisicaoFundos.Columns.FK_Escola & " = @IDEscola AND " & M_RequisicaoFundos.Columns.AnoEconomico & " = @AnoCivil)"
        ' SQL.X runs the statement with no result set and this Sub returns nothing, so callers
        ' cannot tell how many rubricas were cleared.
        SQL.X(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoCivil", AnoCivil))
    End Sub

    ''' <summary>
    ''' Fornecedores com compromissos no ano cuja certidão da segurança social ou das finanças falta ou está expirada.
    ''' </summary>
    Private Function Check_CertidoesFornecedores(IDEscola As Integer, AnoCivil As Integer) As List(Of DTOValidadorDadosGerais)
        Dim lstItens As New List(Of DTOValidadorDadosGerais)
        ' The IN subquery collects suppliers with at least one compromisso of the school and year;
        ' IN matches a supplier once however many compromissos it has, so each supplier appears at
        ' most once in the result.
        Dim sSQL As String = "SELECT " & F_Fornecedor.Columns.PK_Fornecedor & ", " & F_Fornecedor.Columns.Nome & ", " & F_Fornecedor.Columns.NIF & ", " & F_Fornecedor.Columns.ValidadeSS & ", " & F_Fornecedor.Columns.ValidadeFinancas & " "
        sSQL &= "FROM " & Tables.F_Fornecedor & " WHERE " & F_Fornecedor.Columns.PK_Fornecedor & " IN (SELECT " & M_Encargo.Columns.FK_Fornecedor & " FROM " & Tables.M_Encargo & " "
        sSQL &= "WHERE " & M_Encargo.Columns.FK_Escola & " = @IDEscola AND " & M_Encargo.Columns.AnoEconomico & " = @AnoCivil) "
        ' A supplier is listed when either certificate is missing or has a validity strictly
        ' before @Hoje. A validity equal to today is not below @Hoje, so it still counts as valid;
        ' one day earlier and the supplier is listed.
        sSQL &= "AND (" & F_Fornecedor.Columns.ValidadeSS & " IS NULL OR " & F_Fornecedor.Columns.ValidadeSS & " < @Hoje OR " & F_Fornecedor.Columns.ValidadeFinancas & " IS NULL OR " & F_Fornecedor.Columns.ValidadeFinancas & " < @Hoje) "
        sSQL &= "ORDER BY " & F_Fornecedor.Columns.Nome
        ' @Hoje is Date.Today, which carries no time part, so a stored validity of today with any
        ' time is not less than it and passes.
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoCivil", AnoCivil), SQL.Parameter(Of Date)("Hoje", Date.Today))
        For Each dr As DataRow In dt.Rows
            ' The DBNull test comes before CDate because CDate cannot convert DBNull; a missing
            ' certificate is shown as an empty date, which is how the user sees which one is
            ' absent.
            Dim ValidadeSS As String = If(dr("ValidadeSS") Is DBNull.Value, "", CDate(dr("ValidadeSS")).ToShortDateString)
            Dim ValidadeFinancas As String = If(dr("ValidadeFinancas") Is DBNull.Value, "", CDate(dr("ValidadeFinancas")).ToShortDateString)
            ' The item's key is the supplier's PK_Fornecedor, the title joins name and NIF, and
            ' the detail shows both validities side by side whether or not each one is the reason
            ' for the listing.
            lstItens.Add(New DTOValidadorDadosGerais(dr.Try("PK_Fornecedor", 0), "Fornecedor : " & dr.Try("Nome", "") & " (NIF : " & dr.Try("NIF", "") & ")", "Validade Seg. Social : " & ValidadeSS & " ; Validade Finanças : " & ValidadeFinancas))
        Next
        Return lstItens
    End Function

    ''' <summary>
    ''' Linhas dos orçamentos da escola e ano cujo bloco não está preenchido.
    ''' </summary>
    Private Function Check_OrcamentosComFaltaBlocos(IDEscola As Integer, AnoCivil As Integer) As List(Of DTOValidadorDadosGerais)
        Dim lstItens As New List(Of DTOValidadorDadosGerais)
        ' E_OrcamentoValores holds only FK_Orcamento, so the join to E_Orcamento is what limits
        ' the lines to the school and year.
        Dim sSQL As String = "SELECT V." & E_OrcamentoValores.Columns.PK_OrcamentoValor & ", V." & E_OrcamentoValores.Columns.FK_Orcamento & ", V." & E_OrcamentoValores.Columns.ClassificacaoEconomica & ", V." & E_OrcamentoValores.Columns.Descricao & " "
        sSQL &= "FROM " & Tables.E_OrcamentoValores & " AS V INNER JOIN " & Tables.E_Orcamento & " AS O ON O." & E_Orcamento.Columns.PK_Orcamento & " = V." & E_OrcamentoValores.Columns.FK_Orcamento & " "
        ' ISNULL(Bloco, '') = '' catches NULL and the empty string alike; SQL Server also ignores
        ' trailing spaces in this comparison, so a bloco of only spaces is reported too.
        sSQL &= "WHERE O." & E_Orcamento.Columns.FK_Escola & " = @IDEscola AND O." & E_Orcamento.Columns.AnoEconomico & " = @AnoCivil AND ISNULL(V." & E_OrcamentoValores.Columns.Bloco & ", '') = '' "
        sSQL &= "ORDER BY V." & E_OrcamentoValores.Columns.ClassificacaoEconomica
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoCivil", AnoCivil))
        For Each dr As DataRow In dt.Rows
            ' The item key is FK_Orcamento, not the line's key, so several lines of the same
            ' orçamento produce items with the same key, told apart only by classification and
            ' description.
            lstItens.Add(New DTOValidadorDadosGerais(dr.Try("FK_Orcamento", 0), "Classificação : " & dr.Try("ClassificacaoEconomica", ""), dr.Try("Descricao", "")))
        Next
        Return lstItens
    End Function

    ''' <summary>
    ''' Compara o saldo final da folha de cofre do ano anterior com o saldo inicial do ano económico.
    ''' </summary>
    Private Function Check_DiferencasSaldosIniciais(IDEscola As Integer, AnoCivil As Integer, UsaSase As Boolean) As List(Of DTOValidadorBalanceteFolhaCofre)
        Dim lstRes As New List(Of DTOValidadorBalanceteFolhaCofre)
        ' The previous year's closing balance comes from GetSaldoAnteriorFolhaCofre for AnoCivil -
        ' 1 with a date string for the last day of that year; only Escola_Debito is used. For
        ' AnoCivil 2024 this asks the folha de cofre of 2023.
        Dim SaldoFolha As Double = UtilService.Arredonda(New FolhaCofreService().GetSaldoAnteriorFolhaCofre(IDEscola, AnoCivil - 1, "31-12-" & (AnoCivil - 1), True).Escola_Debito, 2)
        ' Both sides go through the same UtilService.Arredonda(…, 2) call, so the inequality below
        ' compares them at the same precision rather than as raw Doubles.
        Dim SaldoInicial As Double = UtilService.Arredonda(GetSaldoInicialAnoEconomico(IDEscola, AnoCivil), 2)
        If SaldoFolha <> SaldoInicial Then
            ' At most one item is produced, always tagged as month 1; the values passed are the
            ' opening balance, the folha de cofre balance and the opening balance again.
            lstRes.Add(New DTOValidadorBalanceteFolhaCofre(AnoCivil, 1, UtilService.NomeDoMes(1), SaldoInicial, SaldoFolha, SaldoInicial, ""))
        End If
        Return lstRes
    End Function

    ''' <summary>
    ''' Compara o saldo inicial do balancete de janeiro com o saldo inicial do ano económico.
    ''' </summary>
    Private Function Check_DiferencasSaldoInicialBalancete(IDEscola As Integer, AnoCivil As Integer, UsaSase As Boolean) As List(Of DTOValidadorBalanceteFolhaCofre)
        Dim lstRes As New List(Of DTOValidadorBalanceteFolhaCofre)
        ' Sums SaldoAnoAnterior over every discriminated row of the school's January balancete for
        ' the year; the join is needed because the school, year and month live on M_Balancete, not
        ' on the discriminated rows.
        Dim sSQL As String = "SELECT SUM(D." & M_BalanceteDiscriminacao.Columns.SaldoAnoAnterior & ") AS Saldo FROM " & Tables.M_BalanceteDiscriminacao & " AS D "
        sSQL &= "INNER JOIN " & Tables.M_Balancete & " AS B ON B." & M_Balancete.Columns.PK_Balancete & " = D." & M_BalanceteDiscriminacao.Columns.FK_Balancete & " "
        sSQL &= "WHERE B." & M_Balancete.Columns.FK_Escola & " = @IDEscola AND B." & M_Balancete.Columns.AnoEconomico & " = @AnoCivil AND B." & M_Balancete.Columns.Mes & " = 1"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoCivil", AnoCivil))
        ' SUM over no rows still returns one row holding NULL, so the DBNull test is the real
        ' check for a missing January balancete; in that case nothing is reported instead of
        ' comparing a fake zero against the opening balance.
        If dt.Rows.Count = 0 OrElse dt.Rows(0)("Saldo") Is DBNull.Value Then Return lstRes
        Dim SaldoBalancete As Double = UtilService.Arredonda(dt.Rows(0).Try("Saldo", 0.0), 2)
        Dim SaldoInicial As Double = UtilService.Arredonda(GetSaldoInicialAnoEconomico(IDEscola, AnoCivil), 2)
        If SaldoBalancete <> SaldoInicial Then
            ' Here the balancete total goes in the first and third value positions and the opening
            ' balance in the second, the reverse of Check_DiferencasSaldosIniciais, so consumers
            ' must read these items per check.
            lstRes.Add(New DTOValidadorBalanceteFolhaCofre(AnoCivil, 1, UtilService.NomeDoMes(1), SaldoBalancete, SaldoInicial, SaldoBalancete, ""))
        End If
        Return lstRes
    End Function

    ''' <summary>
    ''' O saldo inicial (D_AnoEconomico.SaldoInicial) da escola no ano, ou 0.
    ''' </summary>
    Private Function GetSaldoInicialAnoEconomico(IDEscola As Integer, AnoCivil As Integer) As Double
        ' Reads the opening balance from D_AnoEconomico, keyed by school and year (column Ano);
        ' both balance checks in this class compare against this value.
        Dim sSQL As String = "SELECT " & D_AnoEconomico.Columns.SaldoInicial & " FROM " & Tables.D_AnoEconomico & " WHERE " & D_AnoEconomico.Columns.FK_Escola & " = @IDEscola AND " & D_AnoEconomico.Columns.Ano & " = @AnoCivil"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoCivil", AnoCivil))
        ' No row for the school and year yields 0, and a NULL SaldoInicial also yields 0 through
        ' Try; a school with no configured year therefore reports a difference only when the other
        ' balance is not zero.
        If dt.Rows.Count = 0 Then Return 0
        Return dt.Rows(0).Try("SaldoInicial", 0.0)
    End Function

    ''' <summary>
    ''' Movimentos da folha de cofre da escola e ano cujo número de documento se repete.
    ''' </summary>
    Private Function Check_NumercaoDuplicadaFolhaCofre(IDEscola As Integer, AnoCivil As Integer) As List(Of DTOMovRecBank)
        ' The same WHERE text is used in the outer query and in the subquery, so duplicates are
        ' counted only within the same school and year; a number reused in another year or school
        ' is not a duplicate. The trailing space lets AND and GROUP BY follow directly.
        Dim sWhere As String = "WHERE " & M_FolhaCofre.Columns.FK_Escola & " = @IDEscola AND " & M_FolhaCofre.Columns.AnoEconomico & " = @AnoCivil "
        Dim sSQL As String = "SELECT * FROM " & Tables.M_FolhaCofre & " " & sWhere
        sSQL &= "AND " & M_FolhaCofre.Columns.NumeroDocumento & " IN (SELECT " & M_FolhaCofre.Columns.NumeroDocumento & " FROM " & Tables.M_FolhaCofre & " " & sWhere
        ' HAVING COUNT(*) > 1 keeps numbers that occur more than once: with three movements
        ' numbered 15 and one numbered 16, all three 15s are returned and the 16 is not. A NULL
        ' number is never matched by IN, so such movements are not listed.
        sSQL &= "GROUP BY " & M_FolhaCofre.Columns.NumeroDocumento & " HAVING COUNT(*) > 1) "
        ' Sorting by number and then date keeps the members of each duplicate group together and
        ' in date order.
        sSQL &= "ORDER BY " & M_FolhaCofre.Columns.NumeroDocumento & ", " & M_FolhaCofre.Columns.Data
        Return GetMovimentosFolhaCofre(sSQL, IDEscola, AnoCivil)
    End Function

    ''' <summary>
    ''' Movimentos da folha de cofre da escola e ano cuja data de movimento bancário é anterior à data do registo.
    ''' </summary>
    Private Function Check_ReconciliacaoBancariaDatasErradas(IDEscola As Integer, AnoCivil As Integer) As List(Of DTOMovRecBank)
        Dim sSQL As String = "SELECT * FROM " & Tables.M_FolhaCofre & " WHERE " & M_FolhaCofre.Columns.FK_Escola & " = @IDEscola AND " & M_FolhaCofre.Columns.AnoEconomico & " = @AnoCivil "
        ' Movements without a DataLevantamento are skipped, and the comparison is strict, so a
        ' bank date on the same day as the record is accepted.
        sSQL &= "AND " & M_FolhaCofre.Columns.DataLevantamento & " IS NOT NULL AND " & M_FolhaCofre.Columns.DataLevantamento & " < " & M_FolhaCofre.Columns.Data & " "
        sSQL &= "ORDER BY " & M_FolhaCofre.Columns.Data
        Return GetMovimentosFolhaCofre(sSQL, IDEscola, AnoCivil)
    End Function

    Private Function GetMovimentosFolhaCofre(sSQL As String, IDEscola As Integer, AnoCivil As Integer) As List(Of DTOMovRecBank)
        Dim lstItens As New List(Of DTOMovRecBank)
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoCivil", AnoCivil))
        For Each dr As DataRow In dt.Rows
            ' Dates become short-date strings in the current culture, with empty text for NULL,
            ' because DTOMovRecBank takes them as strings.
            Dim Data As String = If(dr("Data") Is DBNull.Value, "", CDate(dr("Data")).ToShortDateString)
            Dim DataMov As String = If(dr("DataLevantamento") Is DBNull.Value, "", CDate(dr("DataLevantamento")).ToShortDateString)
            ' The title is built as "Nº <number> - <description>"; debit and credit come from the
            ' row, and the remaining constructor arguments are fixed values.
            Dim mov As New DTOMovRecBank(dr.Try("PK_FolhaCofre", 0), "Nº " & dr.Try("NumeroDocumento", 0) & " - " & dr.Try("Descricao", ""), Data, dr.Try("EscolaDebito", 0.0), dr.Try("EscolaCredito", 0.0), DataMov, "", False, Nothing, 0)
            lstItens.Add(mov)
        Next
        Return lstItens
    End Function

    ''' <summary>
    ''' Compromissos da escola e ano com valor que cumprem a condição dada (sobre M_Encargo) e, com SASE, os do SASE que cumprem a condição SASE.
    ''' </summary>
    Private Function GetEncargosComCondicao(IDEscola As Integer, AnoCivil As Integer, Condicao As String, UsaSase As Boolean, CondicaoSase As String, Observacoes As String) As List(Of DTOValidadorDadosGerais)
        Dim lstItens As New List(Of DTOValidadorDadosGerais)
        ' Shared query for the compromisso checks. Condicao is placed inside parentheses so any OR
        ' it holds cannot escape the school and year filter. It runs against the unaliased
        ' M_Encargo table, which the correlated conditions of the callers rely on.
        Dim sSQL As String = "SELECT " & M_Encargo.Columns.PK_Encargo & ", " & M_Encargo.Columns.NumeroCompromisso & ", " & M_Encargo.Columns.NumeroRDF & " FROM " & Tables.M_Encargo & " "
        ' ValorTotalComIva <> 0 drops zero-value compromissos; a NULL value is dropped as well,
        ' since a comparison with NULL is never true.
        sSQL &= "WHERE " & M_Encargo.Columns.FK_Escola & " = @IDEscola AND " & M_Encargo.Columns.AnoEconomico & " = @AnoCivil AND " & M_Encargo.Columns.ValorTotalComIva & " <> 0 AND (" & Condicao & ") "
        sSQL &= "ORDER BY " & M_Encargo.Columns.NumeroRDF & " DESC"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoCivil", AnoCivil))
        For Each dr As DataRow In dt.Rows
            lstItens.Add(New DTOValidadorDadosGerais(dr.Try("PK_Encargo", 0), "Número Compromisso : " & dr.Try("NumeroCompromisso", 0) & " (RDF : " & dr.Try("NumeroRDF", 0) & ")", Observacoes))
        Next

        ' The SASE compromissos live in another database (InovarAse connection) with differently
        ' named columns, hence the separate query. They are appended after the Contabilidade ones,
        ' each group sorted by RDF descending on its own; keys from both databases can coincide,
        ' and the "(SASE)" title is what tells them apart.
        If UsaSase Then
            sSQL = "SELECT " & DALSASE.Encargo.Columns.Pk_Encargo & ", " & DALSASE.Encargo.Columns.NumeroDeCompromisso & ", " & DALSASE.Encargo.Columns.NumeroRDF & " FROM " & DALSASE.Tables.Encargo & " "
            sSQL &= "WHERE " & DALSASE.Encargo.Fk_EscolaColumn.QualifiedName & " = @IDEscola AND " & DALSASE.Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoCivil AND " & DALSASE.Encargo.ValorTotalComIvaColumn.QualifiedName & " <> 0 AND (" & CondicaoSase & ") "
            sSQL &= "ORDER BY " & DALSASE.Encargo.Columns.NumeroRDF & " DESC"
            dt = SQL.Q(SubsonicProviderHelpers.InovarAse, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoCivil", AnoCivil))
            For Each dr As DataRow In dt.Rows
                lstItens.Add(New DTOValidadorDadosGerais(dr.Try("Pk_Encargo", 0), "Número Compromisso (SASE) : " & dr.Try("NumeroDeCompromisso", 0) & " (RDF : " & dr.Try("NumeroRDF", 0) & ")", Observacoes))
            Next
        End If
        Return lstItens
    End Function

    ''' <summary>
    ''' Compromissos sem fólio.
    ''' </summary>
    Private Function Check_EncargosSemFolio(IDEscola As Integer, AnoCivil As Integer, UsaSase As Boolean) As List(Of DTOValidadorDadosGerais)
        ' ISNULL(…, 0) = 0 treats a NULL folio and a folio key of 0 the same way, as missing; the
        ' SASE condition applies the same rule to its own column.
        Return GetEncargosComCondicao(IDEscola, AnoCivil, "ISNULL(" & M_Encargo.FK_FolioColumn.QualifiedName & ", 0) = 0", UsaSase,
                                      "ISNULL(" & DALSASE.Encargo.Fk_FolioColumn.QualifiedName & ", 0) = 0", "Sem Fólio")
    End Function

    ''' <summary>
    ''' Compromissos sem classificação económica.
    ''' </summary>
    Private Function Check_EncargosSemClassificacaoEcon(IDEscola As Integer, AnoCivil As Integer, UsaSase As Boolean) As List(Of DTOValidadorDadosGerais)
        ' Same rule as for the folio: a NULL or zero classification key counts as missing, in both
        ' databases.
        Return GetEncargosComCondicao(IDEscola, AnoCivil, "ISNULL(" & M_Encargo.FK_ClassificacaoEconomicaColumn.QualifiedName & ", 0) = 0", UsaSase,
                                      "ISNULL(" & DALSASE.Encargo.Fk_ClEconomicaColumn.QualifiedName & ", 0) = 0", "Sem Classificação Económica")
    End Function

    ''' <summary>
    ''' Compromissos sem nenhum produto associado a uma relação de necessidades.
    ''' </summary>
    Private Function Check_EncargosSemRelacaoNecessidades(IDEscola As Integer, AnoCivil As Integer, UsaSase As Boolean) As List(Of DTOValidadorDadosGerais)
        ' The subquery is correlated through M_Encargo's qualified PK column, which resolves to
        ' the outer query of GetEncargosComCondicao only because that query uses the table without
        ' an alias. A compromisso with no products, or with products none of which are linked to a
        ' relação, is listed.
        Dim Condicao As String = "NOT EXISTS (SELECT 1 FROM " & Tables.M_EncargoProduto & " INNER JOIN " & Tables.M_EncargoProdutoRelNecessidadesValor & " ON " &
            M_EncargoProdutoRelNecessidadesValor.FK_EncargoProdutoColumn.QualifiedName & " = " & M_EncargoProduto.PK_EncargoProdutoColumn.QualifiedName & " " &
            "WHERE " & M_EncargoProduto.FK_EncargoColumn.QualifiedName & " = " & M_Encargo.PK_EncargoColumn.QualifiedName & ")"
        ' The SASE version is correlated the same way against the unaliased DALSASE Encargo table
        ' of the second query in GetEncargosComCondicao.
        Dim CondicaoSase As String = "NOT EXISTS (SELECT 1 FROM " & DALSASE.Tables.EncargoProduto & " INNER JOIN " & DALSASE.Tables.EncargoProdutoRelNecessidadesProduto & " ON " &
            DALSASE.EncargoProdutoRelNecessidadesProduto.Fk_EncargoProdutoColumn.QualifiedName & " = " & DALSASE.EncargoProduto.Pk_EncargoProdutoColumn.QualifiedName & " " &
            "WHERE " & DALSASE.EncargoProduto.Fk_EncargoColumn.QualifiedName & " = " & DALSASE.Encargo.Pk_EncargoColumn.QualifiedName & ")"
        Return GetEncargosComCondicao(IDEscola, AnoCivil, Condicao, UsaSase, CondicaoSase, "Sem Relação de Necessidades")
    End Function

    ''' <summary>
    ''' Compromissos com registo na folha de cofre mas sem data de pagamento.
    ''' </summary>
    Private Function Check_EncargosNaoPagosComFolhaCofre(IDEscola As Integer, AnoCivil As Integer) As List(Of DTOValidadorDadosGerais)
        ' UsaSase is passed as False, so the SASE query never runs and the empty SASE condition
        ' never reaches SQL. A folha de cofre key of 0 counts as no record.
        Return GetEncargosComCondicao(IDEscola, AnoCivil, "ISNULL(" & M_Encargo.FK_FolhaCofreColumn.QualifiedName & ", 0) <> 0 AND " & M_Encargo.DataPagamentoColumn.QualifiedName & " IS NULL", False, "", "Registo Folha Cofre Sem Data de Pagamento")
    End Function

    ''' <summary>
    ''' Movimentos da folha de cofre da escola e ano cujo documento (" - Doc. " RDF) aparece em mais de um movimento.
    ''' </summary>
    Private Function Check_EncargosDuplicadosFolhaCofre(IDEscola As Integer, AnoCivil As Integer) As List(Of DTOValidadorDadosGerais)
        Dim lstItens As New List(Of DTOValidadorDadosGerais)
        ' Extracts the document code after the " - Doc. " marker: PATINDEX gives the 1-based start
        ' of that 8-character marker, and +8 jumps past it, taking up to 20 characters. For
        ' "Pagamento - Doc. 123" the marker starts at 10, so reading starts at 18 and yields
        ' "123". Any trailing text within those 20 characters is part of the code.
        Dim sRDF As String = "SUBSTRING(" & M_FolhaCofre.Columns.Descricao & ", PATINDEX('% - Doc. %', " & M_FolhaCofre.Columns.Descricao & ") + 8, 20)"
        ' Rows without the marker make PATINDEX return 0, and the substring would then start at
        ' the 8th character of any description; filtering on <> 0 keeps such rows out of the
        ' duplicate grouping.
        Dim sWhere As String = "WHERE " & M_FolhaCofre.Columns.FK_Escola & " = @IDEscola AND " & M_FolhaCofre.Columns.AnoEconomico & " = @AnoCivil AND PATINDEX('% - Doc. %', " & M_FolhaCofre.Columns.Descricao & ") <> 0 "
        Dim sSQL As String = "SELECT " & M_FolhaCofre.Columns.PK_FolhaCofre & ", " & M_FolhaCofre.Columns.NumeroDocumento & ", " & M_FolhaCofre.Columns.Data & ", " & M_FolhaCofre.Columns.EscolaCredito & ", " & sRDF & " AS RDF "
        ' The subquery repeats the same school, year and marker filter, so a code counts as
        ' duplicated only among this school's marked movements of the same year.
        sSQL &= "FROM " & Tables.M_FolhaCofre & " " & sWhere & "AND " & sRDF & " IN (SELECT " & sRDF & " FROM " & Tables.M_FolhaCofre & " " & sWhere & "GROUP BY " & sRDF & " HAVING COUNT(*) > 1) "
        ' Ordering by the extracted code and then the document number lists each group of
        ' duplicates together.
        sSQL &= "ORDER BY RDF, " & M_FolhaCofre.Columns.NumeroDocumento
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoCivil", AnoCivil))
        For Each dr As DataRow In dt.Rows
            ' Try falls back to a fixed default date when Data is NULL, so the title always has a
            ' date to show.
            Dim Data As Date = dr.Try("Data", New Date(1900, 1, 1))
            lstItens.Add(New DTOValidadorDadosGerais(dr.Try("PK_FolhaCofre", 0), "Número Folha Cofre : " & dr.Try("NumeroDocumento", 0) & " (" & Data.ToShortDateString & ") (" & dr.Try("EscolaCredito", 0.0) & ")", "Número RDF : " & dr.Try("RDF", "")))
        Next
        Return lstItens
    End Function

    ''' <summary>
    ''' Compromissos pagos (com registo na folha de cofre) e o movimento da folha de cofre que os paga, com a condição dada sobre E (M_Encargo), FC (M_FolhaCofre) e CC (D_ColunaCaixa do fólio).
    ''' </summary>
    Private Function GetEncargosFolhaCofre(Condicao As String, ParamArray Parametros() As SqlClient.SqlParameter) As List(Of DTOValidadorDifValorEncargosFolhaCofre)
        ' Shared query for the payment checks. The INNER JOIN on M_FolhaCofre keeps only
        ' compromissos whose FK_FolhaCofre points to an existing movement; the LEFT joins keep
        ' compromissos without a folio, with CC columns NULL. Condicao may use the aliases E, FC,
        ' F and CC, and its parameter names must match those passed in Parametros.
        Dim lst As New List(Of DTOValidadorDifValorEncargosFolhaCofre)
        Dim sSQL As String = "SELECT E." & M_Encargo.Columns.PK_Encargo & ", E." & M_Encargo.Columns.NumeroRDF & ", E." & M_Encargo.Columns.FK_Folio & ", E." & M_Encargo.Columns.ValorTotalComIva & ", "
        sSQL &= "CC." & D_ColunaCaixa.Columns.NumColunaCaixa & ", FC." & M_FolhaCofre.Columns.PK_FolhaCofre & ", FC." & M_FolhaCofre.Columns.Data & ", FC." & M_FolhaCofre.Columns.NumeroDocumento & ", FC." & M_FolhaCofre.Columns.ColunaCaixa & ", FC." & M_FolhaCofre.Columns.EscolaCredito & " "
        sSQL &= "FROM " & Tables.M_Encargo & " AS E INNER JOIN " & Tables.M_FolhaCofre & " AS FC ON FC." & M_FolhaCofre.Columns.PK_FolhaCofre & " = E." & M_Encargo.Columns.FK_FolhaCofre & " "
        sSQL &= "LEFT OUTER JOIN " & Tables.D_Folio & " AS F ON F." & D_Folio.Columns.PK_Folio & " = E." & M_Encargo.Columns.FK_Folio & " "
        sSQL &= "LEFT OUTER JOIN " & Tables.D_ColunaCaixa & " AS CC ON CC." & D_ColunaCaixa.Columns.PK_ColunaCaixa & " = F." & D_Folio.Columns.FK_ColunaCaixa & " "
        sSQL &= "WHERE (" & Condicao & ") ORDER BY E." & M_Encargo.Columns.NumeroRDF
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, Parametros)
        For Each dr As DataRow In dt.Rows
            Dim ValorRDF As Double = dr.Try("ValorTotalComIva", 0.0)
            Dim ValorFC As Double = dr.Try("EscolaCredito", 0.0)
            Dim Data As Date = dr.Try("Data", New Date(1900, 1, 1))
            ' A NULL NumColunaCaixa becomes an empty string. The difference is compromisso value
            ' minus folha de cofre credit, rounded by Math.Round to 2 places (banker's rounding by
            ' default): 100.50 against 100.00 gives 0.5, and an overpayment gives a negative
            ' number.
            lst.Add(New DTOValidadorDifValorEncargosFolhaCofre(dr.Try("PK_Encargo", 0), dr.Try("NumeroRDF", 0), dr.Try("FK_Folio", 0), dr.Try("NumColunaCaixa", "").ToString, ValorRDF,
                                                               dr.Try("PK_FolhaCofre", 0), Data.ToShortDateString, dr.Try("NumeroDocumento", 0), dr.Try("ColunaCaixa", ""), ValorFC,
                                                               Math.Round(ValorRDF - ValorFC, 2), ""))
        Next
        Return lst
    End Function

    ''' <summary>
    ''' Compromissos pagos cujo valor difere do valor do movimento da folha de cofre que os paga.
    ''' </summary>
    Private Function Check_DiferencaValorEncargosFolhaCofre(IDEscola As Integer, AnoCivil As Integer, UsaSase As Boolean) As List(Of DTOValidadorDifValorEncargosFolhaCofre)
        ' Both sides are rounded to 2 places in SQL and NULL counts as 0, so 10.004 against 10.00
        ' is not reported while 10.01 against 10.00 is, with difference 0.01.
        Return GetEncargosFolhaCofre("E." & M_Encargo.Columns.FK_Escola & " = @IDEscola AND E." & M_Encargo.Columns.AnoEconomico & " = @AnoCivil AND " &
                                     "ROUND(ISNULL(E." & M_Encargo.Columns.ValorTotalComIva & ", 0), 2) <> ROUND(ISNULL(FC." & M_FolhaCofre.Columns.EscolaCredito & ", 0), 2)",
                                     SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoCivil", AnoCivil))
    End Function

    ''' <summary>
    ''' Compromissos pagos cuja coluna de caixa (a do fólio) difere da coluna de caixa do movimento da folha de cofre que os paga.
    ''' </summary>
    Private Function Check_DiferencaColCaixaEncargosFolhaCofre(IDEscola As Integer, AnoCivil As Integer) As List(Of DTOValidadorDifValorEncargosFolhaCofre)
        ' Compromissos without a folio or caixa column are skipped by the IS NOT NULL test. The
        ' numeric column is cast to text and compared with the trimmed FC text, so 3 matches ' 3 '
        ' but not '03', and a NULL FC column becomes '' and is always reported.
        Return GetEncargosFolhaCofre("E." & M_Encargo.Columns.FK_Escola & " = @IDEscola AND E." & M_Encargo.Columns.AnoEconomico & " = @AnoCivil AND CC." & D_ColunaCaixa.Columns.NumColunaCaixa & " IS NOT NULL AND " &
                                     "CAST(CC." & D_ColunaCaixa.Columns.NumColunaCaixa & " AS VARCHAR(10)) <> LTRIM(RTRIM(ISNULL(FC." & M_FolhaCofre.Columns.ColunaCaixa & ", '')))",
                                     SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoCivil", AnoCivil))
    End Function

    ''' <summary>
    ''' Compromissos da gerência anterior (ano AnoCivil - 1) pagos por movimentos da folha de cofre do ano AnoCivil.
    ''' </summary>
    Private Function Check_FolhaCofreComplementar(IDEscola As Integer, AnoCivil As Integer) As List(Of DTOValidadorDifValorEncargosFolhaCofre)
        ' The compromisso year and the movement year are bound separately: for AnoCivil 2024,
        ' compromissos of 2023 paid by 2024 movements are returned. Only the compromisso is
        ' filtered by school; the movement is reached through E.FK_FolhaCofre.
        Return GetEncargosFolhaCofre("E." & M_Encargo.Columns.FK_Escola & " = @IDEscola AND E." & M_Encargo.Columns.AnoEconomico & " = @AnoAnterior AND FC." & M_FolhaCofre.Columns.AnoEconomico & " = @AnoCivil",
                                     SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoAnterior", AnoCivil - 1), SQL.Parameter("AnoCivil", AnoCivil))
    End Function

    ''' <summary>
    ''' Relações de necessidades da escola e ano com produtos cujo valor final (soma dos valores com IVA) é zero.
    ''' </summary>
    Private Function Check_RelNecValorFinalZero(IDEscola As Integer, AnoCivil As Integer, UsaSase As Boolean) As List(Of DTOValidadorDadosGerais)
        Dim lstItens As New List(Of DTOValidadorDadosGerais)
        Dim sSQL As String = "SELECT R." & M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades & ", R." & M_RelacaoNecessidades.Columns.NumeroRelacao & " "
        ' The INNER JOIN leaves out relações with no value rows at all, since they form no group,
        ' so only relações with lines whose total is zero are reported.
        sSQL &= "FROM " & Tables.M_RelacaoNecessidades & " AS R INNER JOIN " & Tables.M_RelacaoNecessidadesValores & " AS V ON V." & M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades & " = R." & M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades & " "
        sSQL &= "WHERE R." & M_RelacaoNecessidades.Columns.FK_Escola & " = @IDEscola AND R." & M_RelacaoNecessidades.Columns.AnoEconomico & " = @AnoCivil "
        sSQL &= "GROUP BY R." & M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades & ", R." & M_RelacaoNecessidades.Columns.NumeroRelacao & " "
        ' NULL values count as 0 and the test is on the sum, so lines of 50 and -50 also give 0
        ' and are reported.
        sSQL &= "HAVING SUM(ISNULL(V." & M_RelacaoNecessidadesValores.Columns.ValorTotalComIva & ", 0)) = 0 ORDER BY R." & M_RelacaoNecessidades.Columns.NumeroRelacao
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoCivil", AnoCivil))
        For Each dr As DataRow In dt.Rows
            lstItens.Add(New DTOValidadorDadosGerais(dr.Try("PK_RelacaoNecessidades", 0), "Número Relação Necessidades : " & dr.Try("NumeroRelacao", 0), "Valor Final : 0"))
        Next
        Return lstItens
    End Function

    ''' <summary>
    ''' Requisições de fundos da escola e ano que cumprem a condição dada (sobre R, M_RequisicaoFundos).
    ''' </summary>
    Private Function GetRequisicoesComCondicao(IDEscola As Integer, AnoCivil As Integer, Condicao As String, Observacoes As String) As List(Of DTOValidadorDadosGerais)
        Dim lstItens As New List(Of DTOValidadorDadosGerais)
        Dim sSQL As String = "SELECT R." & M_RequisicaoFundos.Columns.PK_RequisicaoFundos & ", R." & M_RequisicaoFundos.Columns.NumeroRequisicao & ", R." & M_RequisicaoFundos.Columns.Mes & " FROM " & Tables.M_RequisicaoFundos & " AS R "
        ' Requisitions with DeletedOn set are always excluded. Condicao is wrapped in parentheses
        ' and may use the alias R, which the helpers below depend on.
        sSQL &= "WHERE R." & M_RequisicaoFundos.Columns.FK_Escola & " = @IDEscola AND R." & M_RequisicaoFundos.Columns.AnoEconomico & " = @AnoCivil AND R." & M_RequisicaoFundos.Columns.DeletedOn & " IS NULL AND (" & Condicao & ") "
        sSQL &= "ORDER BY R." & M_RequisicaoFundos.Columns.NumeroRequisicao
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoCivil", AnoCivil))
        For Each dr As DataRow In dt.Rows
            ' The month is shown by name through UtilService.NomeDoMes, with 0 passed when Mes is
            ' NULL.
            lstItens.Add(New DTOValidadorDadosGerais(dr.Try("PK_RequisicaoFundos", 0), "Número Requisição : " & dr.Try("NumeroRequisicao", 0) & " (" & UtilService.NomeDoMes(dr.Try("Mes", 0)) & ")", Observacoes))
        Next
        Return lstItens
    End Function

    Private Function SQLRequisicaoNaFolhaCofre() As String
        ' Correlated on the alias R, so this text is valid only inside a query that aliases
        ' M_RequisicaoFundos as R, as GetRequisicoesComCondicao does.
        Return "EXISTS (SELECT 1 FROM " & Tables.M_FolhaCofreEntrada & " AS FE WHERE FE." & M_FolhaCofreEntrada.Columns.FK_RequisicaoFundosContabilidade & " = R." & M_RequisicaoFundos.Columns.PK_RequisicaoFundos & ")"
    End Function

    Private Function SQLRubricasRequisicao(ComDataPagamento As Boolean) As String
        ' Both variants require a rubrica with a non-zero value; the flag only chooses whether its
        ' payment date must be set or empty. A requisition with one paid and one unpaid rubrica
        ' satisfies both variants.
        Return "EXISTS (SELECT 1 FROM " & Tables.M_RequisicaoFundosRubricas & " AS RR WHERE RR." & M_RequisicaoFundosRubricas.Columns.FK_RequisicaoFundos & " = R." & M_RequisicaoFundos.Columns.PK_RequisicaoFundos & " " &
               "AND ISNULL(RR." & M_RequisicaoFundosRubricas.Columns.Valor & ", 0) <> 0 AND RR." & M_RequisicaoFundosRubricas.Columns.DataPagamento & If(ComDataPagamento, " IS NOT NULL)", " IS NULL)")
    End Function

    ''' <summary>
    ''' Requisições de fundos com registo de entrada na folha de cofre e rubricas com valor sem data de pagamento.
    ''' </summary>
    Private Function Check_RequisicaoNaoPagasComFolhaCofre(IDEscola As Integer, AnoCivil As Integer) As List(Of DTOValidadorDadosGerais)
        ' Entered on the folha de cofre yet still holding at least one unpaid rubrica with value:
        ' both EXISTS tests must hold.
        Return GetRequisicoesComCondicao(IDEscola, AnoCivil, SQLRequisicaoNaFolhaCofre() & " AND " & SQLRubricasRequisicao(False), "Registo Folha Cofre Sem Data de Pagamento")
    End Function

    ''' <summary>
    ''' Requisições de fundos com rubricas pagas (com data de pagamento) sem registo de entrada na folha de cofre.
    ''' </summary>
    Private Function Check_RequisicaoPagaSemFolhaCofre(IDEscola As Integer, AnoCivil As Integer) As List(Of DTOValidadorDadosGerais)
        ' Prefixing "NOT " turns the helper's EXISTS into NOT EXISTS: a requisition with a paid
        ' rubrica of some value but no folha de cofre entry.
        Return GetRequisicoesComCondicao(IDEscola, AnoCivil, "NOT " & SQLRequisicaoNaFolhaCofre() & " AND " & SQLRubricasRequisicao(True), "Paga Sem Registo Folha Cofre")
    End Function

    ''' <summary>
    ''' Guias de reposição de saldos e de compensação de receitas, folhas de vencimento e requisições de fundos do ano ainda por pagar.
    ''' </summary>
    Private Function Check_GuiasFolhasReqFundosPorPagar(IDEscola As Integer, AnoCivil As Integer) As List(Of DTOValidadorDifValorEncargosFolhaCofre)
        ' Four independent queries feed one list in a fixed order: reposição guides, compensação
        ' guides, folhas de vencimento, requisitions. Each selects PK, Numero and Valor under
        ' those aliases so AddPorPagar can read all of them the same way.
        Dim lst As New List(Of DTOValidadorDifValorEncargosFolhaCofre)

        'Guias de reposição de saldos
        Dim sSQL As String = "SELECT " & G_GuiaRepSaldos.Columns.PK_GuiaRepSaldos & " AS PK, " & G_GuiaRepSaldos.Columns.NGuia & " AS Numero, " & G_GuiaRepSaldos.Columns.Valor & " AS Valor FROM " & Tables.G_GuiaRepSaldos & " "
        ' A guide is open when Pagamento is NULL and it is not marked deleted; a zero-value guide
        ' that is open is still listed.
        sSQL &= "WHERE " & G_GuiaRepSaldos.Columns.FK_Escola & " = @IDEscola AND " & G_GuiaRepSaldos.Columns.AnoEconomico & " = @AnoCivil AND " & G_GuiaRepSaldos.Columns.Pagamento & " IS NULL AND " & G_GuiaRepSaldos.Columns.DeletedOn & " IS NULL ORDER BY " & G_GuiaRepSaldos.Columns.NGuia
        AddPorPagar(lst, SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoCivil", AnoCivil)), "Guia Reposição de Saldos")

        'Guias de compensação de receitas
        sSQL = "SELECT " & G_GuiaCompRec.Columns.PK_GuiaCompRec & " AS PK, " & G_GuiaCompRec.Columns.NGuia & " AS Numero, " & G_GuiaCompRec.Columns.Valor & " AS Valor FROM " & Tables.G_GuiaCompRec & " "
        sSQL &= "WHERE " & G_GuiaCompRec.Columns.FK_Escola & " = @IDEscola AND " & G_GuiaCompRec.Columns.AnoEconomico & " = @AnoCivil AND " & G_GuiaCompRec.Columns.Pagamento & " IS NULL AND " & G_GuiaCompRec.Columns.DeletedOn & " IS NULL ORDER BY " & G_GuiaCompRec.Columns.NGuia
        AddPorPagar(lst, SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoCivil", AnoCivil)), "Guia Compensação de Receitas")

        'Folhas de vencimento com valor por pagar na folha de cofre
        sSQL = "SELECT FV." & M_FolhaCofreFolhasVenc.Columns.FK_FolhaVencDescricao & " AS PK, FC." & M_FolhaCofre.Columns.NumeroDocumento & " AS Numero, FV." & M_FolhaCofreFolhasVenc.Columns.ValorPorPagar & " AS Valor "
        sSQL &= "FROM " & Tables.M_FolhaCofreFolhasVenc & " AS FV INNER JOIN " & Tables.M_FolhaCofre & " AS FC ON FC." & M_FolhaCofre.Columns.PK_FolhaCofre & " = FV." & M_FolhaCofreFolhasVenc.Columns.FK_FolhaCofre & " "
        ' Only link rows with a non-zero ValorPorPagar are listed; NULL counts as 0.
        sSQL &= "WHERE FC." & M_FolhaCofre.Columns.FK_Escola & " = @IDEscola AND FC." & M_FolhaCofre.Columns.AnoEconomico & " = @AnoCivil AND ISNULL(FV." & M_FolhaCofreFolhasVenc.Columns.ValorPorPagar & ", 0) <> 0 ORDER BY FC." & M_FolhaCofre.Columns.NumeroDocumento
        AddPorPagar(lst, SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoCivil", AnoCivil)), "Folha de Vencimentos")

        'Requisições de fundos com rubricas com valor sem data de pagamento
        sSQL = "SELECT R." & M_RequisicaoFundos.Columns.PK_RequisicaoFundos & " AS PK, R." & M_RequisicaoFundos.Columns.NumeroRequisicao & " AS Numero, SUM(RR." & M_RequisicaoFundosRubricas.Columns.Valor & ") AS Valor "
        sSQL &= "FROM " & Tables.M_RequisicaoFundos & " AS R INNER JOIN " & Tables.M_RequisicaoFundosRubricas & " AS RR ON RR." & M_RequisicaoFundosRubricas.Columns.FK_RequisicaoFundos & " = R." & M_RequisicaoFundos.Columns.PK_RequisicaoFundos & " "
        sSQL &= "WHERE R." & M_RequisicaoFundos.Columns.FK_Escola & " = @IDEscola AND R." & M_RequisicaoFundos.Columns.AnoEconomico & " = @AnoCivil AND R." & M_RequisicaoFundos.Columns.DeletedOn & " IS NULL "
        sSQL &= "AND ISNULL(RR." & M_RequisicaoFundosRubricas.Columns.Valor & ", 0) <> 0 AND RR." & M_RequisicaoFundosRubricas.Columns.DataPagamento & " IS NULL "
        sSQL &= "GROUP BY R." & M_RequisicaoFundos.Columns.PK_RequisicaoFundos & ", R." & M_RequisicaoFundos.Columns.NumeroRequisicao & " ORDER BY R." & M_RequisicaoFundos.Columns.NumeroRequisicao
        AddPorPagar(lst, SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoCivil", AnoCivil)), "Requisição de Fundos")

        Return lst
    End Function

    ''' <summary>
    ''' Maps each row onto the folha de cofre difference DTO: Valor goes in both the value position
    ''' and the difference position, with the folha de cofre side zero or blank, so the whole amount
    ''' shows as the difference.
    ''' </summary>
    Private Sub AddPorPagar(lst As List(Of DTOValidadorDifValorEncargosFolhaCofre), dt As DataTable, Tipo As String)
        For Each dr As DataRow In dt.Rows
            Dim Valor As Double = dr.Try("Valor", 0.0)
            lst.Add(New DTOValidadorDifValorEncargosFolhaCofre(dr.Try("PK", 0), dr.Try("Numero", 0), 0, "", Valor, 0, "", 0, "", 0, Valor, Tipo & " Nº " & dr.Try("Numero", 0) & " por pagar"))
        Next
    End Sub

    ''' <summary>
    ''' Compromissos pagos cuja data de pagamento difere da data do movimento da folha de cofre que os paga.
    ''' </summary>
    Private Function Check_DiferencasLiquidacaoFolhaCofre(IDEscola As Integer, AnoCivil As Integer) As List(Of DTOValidadorDadosGerais)
        Dim lstItens As New List(Of DTOValidadorDadosGerais)
        ' Reuses the paid-compromisso query and then reshapes each result. CAST AS DATE drops the
        ' time on both sides, so a payment and a movement on the same day at different hours are
        ' not reported; compromissos without a payment date are skipped.
        For Each d In GetEncargosFolhaCofre("E." & M_Encargo.Columns.FK_Escola & " = @IDEscola AND E." & M_Encargo.Columns.AnoEconomico & " = @AnoCivil AND E." & M_Encargo.Columns.DataPagamento & " IS NOT NULL AND " &
                                            "CAST(E." & M_Encargo.Columns.DataPagamento & " AS DATE) <> CAST(FC." & M_FolhaCofre.Columns.Data & " AS DATE)",
                                            SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoCivil", AnoCivil))
            ' The detail names the paying movement by its document number and date as already
            ' formatted by GetEncargosFolhaCofre.
            lstItens.Add(New DTOValidadorDadosGerais(d.PK_Encargo, "Número RDF : " & d.Numero_RDF, "Folha Cofre Nº " & d.Numero_FolhaCofre & " (" & d.Data_FolhaCofre & ")"))
        Next
        Return lstItens
    End Function

    ''' <summary>
    ''' Compara, mês a mês e por fonte de financiamento, o valor das folhas de vencimento lido de novo (GetValoresFolhasVencimento com False) com o valor registado (com True).
    ''' </summary>
    Private Function Check_DiferencasFolhasVencimentosRecalculado(IDEscola As Integer, AnoCivil As Integer) As List(Of DTOValidadorBalanceteFolhaCofre)
        Dim lstRes As New List(Of DTOValidadorBalanceteFolhaCofre)
        Dim VencimentosServ As New VencimentosService
        ' Runs once per calendar month, and each month rebuilds its list of funding sources, since
        ' one of them depends on the month.
        For Mes As Integer = 1 To 12
            Dim FFs As New List(Of String)
            ' Before 2015 a single source "0" is checked; from 2015 two sources, and from 2021 a
            ' third one per month. So 2020 means 24 source-month pairs and 2021 means 36, each
            ' costing two GetValoresFolhasVencimento calls.
            If AnoCivil >= 2015 Then
                FFs.Add(FFService.GetFF_111(AnoCivil, ""))
                FFs.Add(VencimentosService.GetFF242(AnoCivil))
                If AnoCivil >= 2021 Then FFs.Add(FFService.GetFF_123_ExtraPessoal(AnoCivil, Mes, ""))
            Else
                FFs.Add("0")
            End If
            For Each FF As String In FFs
                ' The same call with the flag False and True gives the two lists being compared,
                ' per the method's summary the recalculated and the registered values.
                Dim lstRecalculado As List(Of InovarServices.DALDTOs.DTOFolhaVencimentosDescricao) = VencimentosServ.GetValoresFolhasVencimento(IDEscola, AnoCivil, Mes, False, FF)
                Dim lstRegistado As List(Of InovarServices.DALDTOs.DTOFolhaVencimentosDescricao) = VencimentosServ.GetValoresFolhasVencimento(IDEscola, AnoCivil, Mes, True, FF)
                For Each fRec In lstRecalculado
                    ' Folhas are paired by Numero_Folha; Find takes the first match, and a folha
                    ' present only in the recalculated list is skipped, so neither missing nor
                    ' extra folhas are reported here.
                    Dim fReg = lstRegistado.Find(Function(x) x.Numero_Folha = fRec.Numero_Folha)
                    If fReg Is Nothing Then Continue For
                    ' Compared after UtilService.Arredonda(…, 2) on both sides, but the item keeps
                    ' the unrounded values.
                    If UtilService.Arredonda(fRec.Valor_Folha, 2) <> UtilService.Arredonda(fReg.Valor_Folha, 2) Then
                        lstRes.Add(New DTOValidadorBalanceteFolhaCofre(AnoCivil, Mes, UtilService.NomeDoMes(Mes), fRec.Valor_Folha, 0, fReg.Valor_Folha, "Folha Nº " & fRec.Numero_Folha))
                    End If
                Next
            Next
        Next
        Return lstRes
    End Function

    ''' <summary>
    ''' Compara, mês a mês e por fonte de financiamento das folhas de vencimento do mês, o total dos descontos das folhas com o total das guias de vencimentos.
    ''' </summary>
    Private Function Check_DiferencasDescontosVencimentos(IDEscola As Integer, AnoCivil As Integer, MesInicio As Integer, MesFim As Integer) As List(Of DTOValidadorDifValorEncargosFolhaCofre)
        Dim lst As New List(Of DTOValidadorDifValorEncargosFolhaCofre)
        Dim VfUtil As New InovarServices.Pessoal.UtilVencimentosFolhas
        ' The range is inclusive at both ends; when MesInicio is greater than MesFim the loop
        ' never runs and the list is empty.
        For Mes As Integer = MesInicio To MesFim
            ' The funding sources come from the Pessoal database, one row per distinct
            ' FonteFinanciamento that has folhas for that school, year and month; months without
            ' folhas add nothing.
            Dim sSQL As String = "SELECT DISTINCT FonteFinanciamento FROM FolhasVencimentos WHERE FK_Escola = @IDEscola AND Ano = @AnoCivil AND Mes = @Mes"
            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Pessoal, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoCivil", AnoCivil), SQL.Parameter("Mes", Mes))
            For Each dr As DataRow In dt.Rows
                ' The source is read as an Integer, with 0 when the column is NULL.
                Dim FF As Integer = dr.Try("FonteFinanciamento", 0)
                ' The descontos total is the sum of Total_Descontos over the folhas computed for
                ' that month and source, then passed through UtilService.Arredonda(…, 2) like the
                ' guides total, so both are compared at the same precision.
                Dim Descontos As Double = UtilService.Arredonda(VfUtil.CalculaFolhasVencimentosDescontos(IDEscola, AnoCivil, Mes, FF, True, False, False).Sum(Function(x) x.Total_Descontos), 2)
                Dim Guias As Double = UtilService.Arredonda(VfUtil.GetValorTotalGuiasMesAnoPelaFF(IDEscola, AnoCivil, Mes, FF), 2)
                If Descontos <> Guias Then
                    ' The month number goes in the second slot and its name in the caixa column
                    ' text of the folha de cofre side; the difference is descontos minus guides,
                    ' so 1200.50 against 1200.00 shows as 0.5.
                    lst.Add(New DTOValidadorDifValorEncargosFolhaCofre(0, Mes, 0, "Descontos FF " & FF, Descontos, 0, "", 0, UtilService.NomeDoMes(Mes), Guias, UtilService.Arredonda(Descontos - Guias, 2), ""))
                End If
            Next
        Next
        Return lst
    End Function

End Class
End Namespace
