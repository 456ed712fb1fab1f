' Four consistency checks compare an economic year's accounting launch rows against Encargo and
' ReceitasNaoCobradas records, and return each mismatch as a DTO for display. Each check follows
' the same path. It picks the year's launch table through GetTableNameLancamentosPOC, loads
' launches of one CodigoTipoLancamento that have no AnulacaoDePK_LancamentoPOC, and passes that
' DataTable to RemovePksAnulacoesFromDataTable. It then loads the reference records into a second
' DataTable and matches them to the launches in memory with DataTable.Select. When the SASE flag
' is set, Encargo rows also come from the SASE connection and are matched through FK_EncargoSASE
' instead of FK_Encargo. The methods share no state, so they can be called in any order.
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALDTOs
Imports InovarDal
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core
Imports System.Data.SqlClient

Namespace DAL

    Partial Public Class ValidacaoServiceNew

        ''' <summary>
        ''' Flags RDFRELNEC launches whose amount differs from the absolute ValorTotalComIva of the
        ''' Encargo they reference, comparing both values rounded to two decimals.
        ''' </summary>
        Public Function Check_EncargoComValorDiferenteCabimento(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal UsaAse As Boolean) As List(Of DALDTOs.DTOValidadorDadosGerais)
            Dim lista As New List(Of DALDTOs.DTOValidadorDadosGerais)

            'Obter todos os lancamentos da despesa faturada sem estorno
            Dim _TabLp As TabMLancPoc = ContabilidadeDAL.DAL.UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            ' Total is the sum of ValorDebito and ValorCredito, so it is the amount the launch
            ' carries on whichever side it was posted.
            Dim _sqlLp As String = "SELECT " & _TabLp._NomeTabelaPCampos & "PK_LancamentoPOC, " & _TabLp._NomeTabelaPCampos & "FK_Encargo, " &
                _TabLp._NomeTabelaPCampos & "FK_EncargoSASE, " & _TabLp._NomeTabelaPCampos & "ContaPOC, " & _TabLp._NomeTabelaPCampos & "ValorDebito + " & _TabLp._NomeTabelaPCampos & "ValorCredito AS Total  "
            _sqlLp += "FROM " & _TabLp._NomeTabela & "  "
            ' The year is the only filter here, so this takes launches for every IdEscola.
            ' Launches for other schools drop out later, when their FK_Encargo finds no row in the
            ' school-filtered Encargo table.
            _sqlLp += "WHERE  (" & _TabLp._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & _TabLp._NomeTabelaPCampos & "CodigoTipoLancamento = 'RDFRELNEC') "
            _sqlLp += "AND (" & _TabLp._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
            Dim DtSqlLp As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, _sqlLp, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))

            'Obter as pks de compromissos de estornados
            UtilsSNCService.RemovePksAnulacoesFromDataTable(DtSqlLp, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, "RDFRELNEC", "")

            'Obter todos os valores de rdf
            _sqlLp = DALContab.DB.Select(DALContab.M_Encargo.PK_EncargoColumn.QualifiedName, DALContab.M_Encargo.NumeroRDFColumn.QualifiedName, DALContab.M_Encargo.ValorTotalComIvaColumn.QualifiedName) _
                .From(DALContab.M_Encargo.Schema).BuildSqlStatement()
            ' Encargo rows with a zero total, extra-budget rows, and rows that point at an
            ' estornado Encargo are left out. A launch that references any of them finds no match
            ' and is skipped, not reported.
            _sqlLp += "WHERE (" & DALContab.M_Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & DALContab.M_Encargo.FK_EscolaColumn.QualifiedName &
                " = @IdEscola) AND (" & DALContab.M_Encargo.ValorTotalComIvaColumn.QualifiedName & " <> 0) AND (" & DALContab.M_Encargo.ExtraOrcamentalColumn.QualifiedName & " = 0) AND ISNULL(" & DALContab.M_Encargo.FK_EncargoEstornadoColumn.QualifiedName & ",0)=0 "
            Dim DtSqlRdf As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, _sqlLp, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico), SQL.Parameter(Of Integer)("IdEscola", IdEscola))
            DtSqlRdf.UnNullify()

            'Obter todos os valores de rdf Ase
            Dim DtSqlRdfASE As DataTable = New DataTable
            ' DtSqlRdfASE stays an empty, column-less table when SASE is off. This is harmless
            ' because the loop below only reads it when UsaAse is True.
            If UsaAse Then
                _sqlLp = DALSASE.DB.Select(DALSASE.Encargo.Pk_EncargoColumn.QualifiedName, DALSASE.Encargo.NumeroRDFColumn.QualifiedName, DALSASE.Encargo.ValorTotalComIvaColumn.QualifiedName) _
                    .From(DALSASE.Encargo.Schema).BuildSqlStatement()
                ' The SASE side is filtered by year, extra-budget flag and estorno only. It has no
                ' school filter and no zero-total filter.
                _sqlLp += "WHERE (" & DALSASE.Encargo.Columns.AnoEconomico & " = @AnoEconomico) AND (" & DALSASE.Encargo.ExtraOrcamentalColumn.QualifiedName & " = 0) AND ISNULL(" & DALSASE.Encargo.Fk_EncargoEstornadoColumn.QualifiedName & ",0)=0 "
                DtSqlRdfASE = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, _sqlLp, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))
                DtSqlRdfASE.UnNullify()
            End If

            'Comparar as contas
            For Each row As DataRow In DtSqlLp.Rows
                'Identificar campos encontrados
                Dim _pklp As Integer = row.Try("PK_LancamentoPOC", 0)
                Dim _IdEnc As Integer = row.Try("FK_Encargo", 0)
                Dim _idEncAse As Integer = row.Try("FK_EncargoSASE", 0)
                Dim _Conta As String = row.Try("ContaPOC", "")
                ' Total is rounded before the comparison, so differences below one cent left over
                ' from floating-point sums do not count as mismatches.
                Dim _Valor As Double = UtilService.Arredonda(row.Try("Total", 0.0R), 2)

                ' A launch carrying both keys is checked only against the Contabilidade Encargo.
                ' The SASE branch runs only when FK_Encargo is 0.
                If _IdEnc <> 0 Then
                    'Encontrar compromisso correspondente
                    Dim _rowsC() As DataRow = DtSqlRdf.Select("PK_Encargo = " & _IdEnc & "")
                    ' A missing match means the Encargo was excluded by the filters above, so the
                    ' launch is not reported.
                    If _rowsC Is Nothing OrElse _rowsC.Count = 0 Then Continue For
                    Dim _tcbm As Double = _rowsC(0).Try("ValorTotalComIva", 0.0R)
                    ' The Encargo total is compared by magnitude, so a negative ValorTotalComIva
                    ' matches a launch of the same size.
                    If _tcbm < 0 Then _tcbm = -1 * _tcbm
                    ' Example: a launch Total of 120.00 against ValorTotalComIva -115.50 gives
                    ' _tcbm 115.50 and dif 4.50, so the pair is added to the list.
                    Dim dif = _Valor - UtilService.Arredonda(_tcbm, 2)

                    If dif = 0 Then Continue For
                    ' The DTO key is the Encargo PK. The two texts show the RDF number with the
                    ' unrounded Encargo total, and the account with the rounded launch value.
                    lista.Add(New DTOValidadorDadosGerais(_IdEnc, "RDF Nº " & (_rowsC(0).Try("NumeroRDF", 0)) & " (" & _tcbm & ")", _Conta & " (" & _Valor & ")"))
                ElseIf UsaAse AndAlso _idEncAse <> 0 Then
                    'Encontrar compromisso correspondente ASE
                    Dim _rowsC() As DataRow = DtSqlRdfASE.Select("PK_Encargo = " & _idEncAse & "")
                    If _rowsC Is Nothing OrElse _rowsC.Count = 0 Then Continue For
                    Dim _tcbm As Double = _rowsC(0).Try("ValorTotalComIva", 0.0R)
                    If _tcbm < 0 Then _tcbm = -1 * _tcbm
                    Dim dif = _Valor - UtilService.Arredonda(_tcbm, 2)

                    If dif = 0 Then Continue For
                    ' This branch is the same as the one above, but it reads the SASE table and
                    ' prefixes the account text with "SASE - " so the source can be told apart.
                    lista.Add(New DTOValidadorDadosGerais(_idEncAse, "RDF Nº " & (_rowsC(0).Try("NumeroRDF", 0)) & " (" & _tcbm & ")", "SASE - " & _Conta & " (" & _Valor & ")"))
                End If
            Next

            ' If no launch differs, the list is empty.
            Return lista

        End Function

        ''' <summary>
        ''' Reports RECEITANAOCOBRADA launches whose FK_ReceitaNaoCobrada matches no
        ''' ReceitasNaoCobradas row of the same year. Each orphan is returned as a full launch DTO
        ''' built with the account-name dictionary.
        ''' </summary>
        Public Function Check_MovimentosRNCSemRegistoOrigem(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal _DcContas As Dictionary(Of String, String)) As List(Of DALDTOs.DTOLancamentoContaPOC)
            Dim _TabLp As TabMLancPoc = ContabilidadeDAL.DAL.UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            Dim lista As New List(Of DALDTOs.DTOLancamentoContaPOC)
            Dim _contasService As New ContasService

            'Obter todos os lancamentos de receita nao cobrada sem estorno
            Dim _sqlLp As String = "SELECT " & _TabLp._NomeTabela & ".*  "
            _sqlLp += "FROM " & _TabLp._NomeTabela & "  "
            ' SELECT table.* is used so that BuildDTOLancamentoPOC receives every launch column it
            ' may need.
            _sqlLp += "WHERE  (" & _TabLp._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & _TabLp._NomeTabelaPCampos & "CodigoTipoLancamento = 'RECEITANAOCOBRADA') "
            _sqlLp += "AND (" & _TabLp._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
            Dim DtSqlLp As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, _sqlLp, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))
            UtilsSNCService.RemovePksAnulacoesFromDataTable(DtSqlLp, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, "RECEITANAOCOBRADA", "")

            'Obter todas as receitas nao cobradas do ano
            _sqlLp = DALContab.DB.Select(DALContab.M_ReceitasNaoCobradas.PK_ReceitaNaoCobradaColumn.QualifiedName) _
                .From(DALContab.M_ReceitasNaoCobradas.Schema).BuildSqlStatement()
            ' Only the primary keys are loaded, because the table is used purely as a lookup of
            ' existing records.
            _sqlLp += "WHERE (" & DALContab.M_ReceitasNaoCobradas.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) "
            Dim DtSqlRnc As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, _sqlLp, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))

            'Validar se cada lancamento tem registo de origem
            For Each row As DataRow In DtSqlLp.Rows
                ' A null or missing FK_ReceitaNaoCobrada reads as 0. The Select then finds
                ' nothing, so such launches are reported as having no origin record.
                Dim _IdRnc As Integer = row.Try("FK_ReceitaNaoCobrada", 0)
                Dim _rowsR() As DataRow = DtSqlRnc.Select("PK_ReceitaNaoCobrada = " & _IdRnc & "")
                ' A launch is added once for each launch row, so a record with several orphan
                ' launch rows appears several times.
                If _rowsR Is Nothing OrElse _rowsR.Count = 0 Then lista.Add(_contasService.BuildDTOLancamentoPOC(_DcContas, row))
            Next

            Return lista

        End Function

        ''' <summary>
        ''' Lists every RDFAUT launch that points at an extra-budget Encargo, from Contabilidade for
        ''' the school or from SASE when enabled. Each one is returned as a launch DTO.
        ''' </summary>
        Public Function Check_CompromissosExtraOrcComAutPagamento(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal UsaSase As Boolean, ByVal _DcContas As Dictionary(Of String, String)) As List(Of DALDTOs.DTOLancamentoContaPOC)
            Dim lista As New List(Of DALDTOs.DTOLancamentoContaPOC)
            Dim _contasService As New ContasService
            Dim _TabLp As TabMLancPoc = ContabilidadeDAL.DAL.UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

            'Obter os compromissos extra-orcamentais
            Dim _sql As String = DALContab.DB.Select(DALContab.M_Encargo.PK_EncargoColumn.QualifiedName) _
                .From(DALContab.M_Encargo.Schema).BuildSqlStatement()
            ' ISNULL makes a NULL ExtraOrcamental count as not extra-budget, so only explicitly
            ' flagged rows are selected.
            _sql += "WHERE (" & DALContab.M_Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & DALContab.M_Encargo.FK_EscolaColumn.QualifiedName &
                " = @IdEscola) AND (ISNULL(" & DALContab.M_Encargo.ExtraOrcamentalColumn.QualifiedName & ",0) <> 0) "
            Dim DtSql As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, _sql, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico), SQL.Parameter(Of Integer)("IdEscola", IdEscola))
            ' Only the distinct keys are kept. They later become the literal lists in the IN
            ' clauses.
            Dim _lstPkEnc As List(Of Integer) = DtSql.Distinct("PK_Encargo").ToList

            'Obter os compromissos extra-orcamentais SASE
            Dim _lstPkEncAse As New List(Of Integer)
            If UsaSase Then
                _sql = DALSASE.DB.Select(DALSASE.Encargo.Pk_EncargoColumn.QualifiedName) _
                    .From(DALSASE.Encargo.Schema).BuildSqlStatement()
                ' As with the other SASE queries in this file, this one filters by year only, not
                ' by school.
                _sql += "WHERE (" & DALSASE.Encargo.Columns.AnoEconomico & " = @AnoEconomico) AND (ISNULL(" & DALSASE.Encargo.ExtraOrcamentalColumn.QualifiedName & ",0) <> 0) "
                DtSql = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, _sql, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))
                _lstPkEncAse = DtSql.Distinct("PK_Encargo").ToList
            End If

            ' Returning here when both key lists are empty avoids building an IN clause that has
            ' no keys.
            If _lstPkEnc.Count = 0 And _lstPkEncAse.Count = 0 Then Return lista

            'Obter as autorizacoes de pagamento desses compromissos
            _sql = "SELECT " & _TabLp._NomeTabela & ".*  "
            _sql += "FROM " & _TabLp._NomeTabela & "  "
            _sql += "WHERE  (" & _TabLp._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & _TabLp._NomeTabelaPCampos & "CodigoTipoLancamento = 'RDFAUT') "
            ' The WHERE clause adapts to which lists have keys. For example, Contabilidade keys
            ' {3, 7} with no SASE keys produce only "FK_Encargo IN" from BuildIN over 3 and 7.
            ' When both lists have keys, the two tests are joined with OR.
            If _lstPkEnc.Count > 0 And _lstPkEncAse.Count > 0 Then
                _sql += "AND ((" & _TabLp._NomeTabelaPCampos & "FK_Encargo IN " & UtilService.BuildIN(_lstPkEnc, "") & ") OR (" & _TabLp._NomeTabelaPCampos & "FK_EncargoSASE IN " & UtilService.BuildIN(_lstPkEncAse, "") & ")) "
            ElseIf _lstPkEnc.Count > 0 Then
                _sql += "AND (" & _TabLp._NomeTabelaPCampos & "FK_Encargo IN " & UtilService.BuildIN(_lstPkEnc, "") & ") "
            Else
                _sql += "AND (" & _TabLp._NomeTabelaPCampos & "FK_EncargoSASE IN " & UtilService.BuildIN(_lstPkEncAse, "") & ") "
            End If
            _sql += "AND (" & _TabLp._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
            ' Only AnoEconomico is passed as a parameter, because the Encargo keys are already
            ' written into the SQL text by BuildIN.
            Dim DtSqlLp As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, _sql, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))
            UtilsSNCService.RemovePksAnulacoesFromDataTable(DtSqlLp, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, "RDFAUT", "")

            ' No further filtering happens here. Every launch that is still in the table after
            ' RemovePksAnulacoesFromDataTable ends up in the result.
            For Each row As DataRow In DtSqlLp.Rows
                lista.Add(_contasService.BuildDTOLancamentoPOC(_DcContas, row))
            Next

            Return lista

        End Function

        ''' <summary>
        ''' Runs two passes over launches on class-2 accounts (ContaPOC starting with '2') linked to
        ''' an Encargo. The first pass flags RDF launch groups with no supplier-type account. The
        ''' second flags Encargo records that have class-2 launches but no RDF launch.
        ''' </summary>
        Public Function Check_CompromissosSemContaFornecedor(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer, ByVal UsaSase As Boolean,
                                                             ByVal hashPkEncargosTransitados As HashSet(Of Integer),
                                                             ByVal hashPkEncargosTransitadosASE As HashSet(Of Integer)) As List(Of DALDTOs.DTOValidadorDadosGerais)
            Dim lista As New List(Of DALDTOs.DTOValidadorDadosGerais)

            'Obter RDFs sem conta do fornecedor
            Dim _TabGrp As TabMLancPoc = ContabilidadeDAL.DAL.UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            ' DigitosConta holds the first two characters of ContaPOC. The group test below
            ' matches on these two characters.
            Dim _sqlGrp As String = "SELECT DISTINCT " & _TabGrp._NomeTabelaPCampos & "PK_LancamentoPOC, " & _TabGrp._NomeTabelaPCampos & "FK_Encargo, " & _TabGrp._NomeTabelaPCampos & "FK_EncargoSASE, " &
                                    _TabGrp._NomeTabelaPCampos & "ContaPOC, " & _TabGrp._NomeTabelaPCampos & "NumeroLancamento, LEFT(" & _TabGrp._NomeTabelaPCampos & "ContaPOC,2) AS DigitosConta, " & _TabGrp._NomeTabelaPCampos & "DataLancamento  "
            _sqlGrp += "FROM " & _TabGrp._NomeTabela & " "
            ' Only RDF launches tied to a Contabilidade or SASE Encargo on class-2 accounts are
            ' loaded, so each NumeroLancamento group holds the class-2 lines of one RDF posting.
            _sqlGrp += "WHERE  (" & _TabGrp._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND (" & _TabGrp._NomeTabelaPCampos & "CodigoTipoLancamento = 'RDF') " &
                "AND ((" & _TabGrp._NomeTabelaPCampos & "FK_Encargo > 0) OR (" & _TabGrp._NomeTabelaPCampos & "FK_EncargoSASE > 0)) AND (LEFT(" & _TabGrp._NomeTabelaPCampos & "ContaPOC,1) = '2') "
            _sqlGrp += "AND (" & _TabGrp._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
            _sqlGrp += "ORDER BY " & _TabGrp._NomeTabelaPCampos & "NumeroLancamento "
            Dim DtSqlGrp As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, _sqlGrp, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))

            'Obter as pks de encargos estornados
            UtilsSNCService.RemovePksAnulacoesFromDataTable(DtSqlGrp, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_EncargosSaseContab, "", "")

            ' The distinct launch numbers drive the first pass. Each number is one group of lines
            ' checked together.
            Dim _lstPkNumLancGrp As List(Of Integer) = DtSqlGrp.Distinct("NumeroLancamento").ToList

            'Obter as RDF correspondentes aos lançamentos de grupo
            _sqlGrp = "SELECT " & DALContab.M_Encargo.PK_EncargoColumn.QualifiedName & ", " & DALContab.M_Encargo.NumeroRDFColumn.QualifiedName & ", " & DALContab.M_Encargo.ExtraOrcamentalColumn.QualifiedName &
                ", " & DALContab.M_Encargo.NumeroCompromissoColumn.QualifiedName & " AS NumComp "
            ' The inner joins to D_Folio and D_FonteFinanciamento keep only Encargo rows that have
            ' both linked records. Launches whose Encargo lacks them find no row and are never
            ' reported.
            _sqlGrp += "FROM " & DALContab.Tables.M_Encargo & " INNER JOIN " & DALContab.Tables.D_Folio & " ON " & DALContab.M_Encargo.FK_FolioColumn.QualifiedName & " = " _
                & DALContab.D_Folio.PK_FolioColumn.QualifiedName & " INNER JOIN "
            _sqlGrp += DALContab.Tables.D_FonteFinanciamento & " ON " & DALContab.D_Folio.FK_FonteFinanciamentoColumn.QualifiedName & " = " & DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " "
            _sqlGrp += "WHERE  (" & DALContab.M_Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & DALContab.M_Encargo.FK_EscolaColumn.QualifiedName & " = @IDEscola) " &
                "AND (" & DALContab.M_Encargo.ValorTotalComIvaColumn.QualifiedName & " <> 0) "
            _sqlGrp += "ORDER BY " & DALContab.M_Encargo.NumeroRDFColumn.QualifiedName & " "
            ' DtSqlRdfGrp is used in both passes: for the ExtraOrcamental test in the first pass
            ' and for the RDF and commitment numbers in the second.
            Dim DtSqlRdfGrp As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, _sqlGrp, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico),
                                                                                  SQL.Parameter(Of Integer)("IDEscola", IDEscola))

            'Obter as RDF correspondentes aos lançamentos de grupo SASE
            Dim DtSqlRdfGrpASE As DataTable = DtSqlRdfGrp.Clone
            ' Clone copies the columns without rows, so the PK_Encargo lookups below still work
            ' when SASE is not queried and simply find nothing. The SASE query runs whenever SASE
            ' is in use, since both passes read it.
            If UsaSase Then
                ' NumeroDeCompromisso is aliased to NumComp, so the SASE rows expose the same
                ' column names as the Contabilidade rows read by the shared code below.
                _sqlGrp = "SELECT " & DALSASE.Encargo.Pk_EncargoColumn.QualifiedName & ", " & DALSASE.Encargo.NumeroRDFColumn.QualifiedName & ", " & DALSASE.Encargo.ExtraOrcamentalColumn.QualifiedName &
                    ", " & DALSASE.Encargo.NumeroDeCompromissoColumn.QualifiedName & " AS NumComp  "
                _sqlGrp += "FROM " & DALSASE.Tables.Encargo & " "
                _sqlGrp += "WHERE  (" & DALSASE.Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & DALSASE.Encargo.Fk_EscolaColumn.QualifiedName & " = @IDEscola) " &
                    "AND (" & DALSASE.Encargo.ValorTotalComIvaColumn.QualifiedName & " <> 0) "
                _sqlGrp += "ORDER BY " & DALSASE.Encargo.NumeroRDFColumn.QualifiedName & " "
                DtSqlRdfGrpASE = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, _sqlGrp, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico),
                                       SQL.Parameter(Of Integer)("IDEscola", IDEscola))
            End If

            'validar por grupos


            Dim listDigitosOk As New List(Of String)({"22", "24", "26"})
            ' From this economic year on, accounts starting with 27 also count as supplier
            ' accounts.
            If AnoEconomico >= 2018 Then listDigitosOk.Add("27")

            ' A group passes as soon as any one of its lines sits on an accepted prefix such as
            ' 22, 24 or 26.
            For Each _pk As Integer In _lstPkNumLancGrp
                ' These flags and keys are reset for each group, so nothing carries over from the
                ' previous NumeroLancamento.
                Dim _temFornecedor As Boolean = False
                Dim _pkenc As Integer = 0
                Dim _pkencAse As Integer = 0

                Dim _rowsG() As DataRow = DtSqlGrp.Select("NumeroLancamento = " & _pk & "")
                For Each _rowG As DataRow In _rowsG
                    'Identificar campos de cada linha de lançamento de grupo
                    _pkenc = _rowG.Try("FK_Encargo", 0)
                    ' The keys are overwritten on every line. When no line matches, the Encargo
                    ' reported is the one on the last line of the group.
                    _pkencAse = _rowG.Try("FK_EncargoSase", 0)

                    Dim _digitosContaPoc As String = _rowG.Try("DigitosConta", "")

                    'Verificar se tem conta de fornecedor
                    If listDigitosOk.Contains(_digitosContaPoc) Then
                        _temFornecedor = True
                        ' Leaving the loop early is only done once the group passes, when its keys
                        ' are no longer needed.
                        Exit For
                    End If

                Next _rowG

                If Not _temFornecedor Then
                    ' Contabilidade takes precedence. The SASE key is looked at only when the
                    ' group's Encargo key is 0.
                    If _pkenc > 0 Then
                        Dim _rowsEnc() As DataRow = DtSqlRdfGrp.Select("PK_Encargo = " & _pkenc & "")
                        ' Extra-budget Encargo records are exempt from the supplier-account rule,
                        ' and a key with no matching Encargo row is skipped.
                        If _rowsEnc IsNot Nothing AndAlso _rowsEnc.Count > 0 AndAlso Not _rowsEnc(0).Try("ExtraOrcamental", False) Then
                            lista.Add(New DTOValidadorDadosGerais(_pkenc, "RDF Nº " & _rowsEnc(0).Try("NumeroRDF", "0") & "", ""))
                        End If
                    ElseIf _pkencAse > 0 Then
                        ' The Clone fallback means this lookup returns no rows when SASE is off.
                        Dim _rowsEncAse() As DataRow = DtSqlRdfGrpASE.Select("PK_Encargo = " & _pkencAse & "")
                        If _rowsEncAse IsNot Nothing AndAlso _rowsEncAse.Count > 0 AndAlso Not _rowsEncAse(0).Try("ExtraOrcamental", False) Then
                            lista.Add(New DTOValidadorDadosGerais(_pkencAse, "(SASE) RDF " & _rowsEncAse(0).Try("NumeroRDF", "0") & "", ""))
                        End If

                    End If
                End If


            Next _pk


            'Obter todos os translados com conta de fornecedor
            _sqlGrp = "SELECT DISTINCT " & _TabGrp._NomeTabelaPCampos & "PK_LancamentoPOC, " & _TabGrp._NomeTabelaPCampos & "FK_Encargo, " & _TabGrp._NomeTabelaPCampos & "FK_EncargoSASE, " &
                                    _TabGrp._NomeTabelaPCampos & "CodigoTipoLancamento, " & _TabGrp._NomeTabelaPCampos & "NumeroLancamento  "
            _sqlGrp += "FROM " & _TabGrp._NomeTabela & "  "
            ' The second query has no CodigoTipoLancamento filter, so it takes every launch type
            ' on class-2 accounts for a linked Encargo. CodigoTipoLancamento is selected so the
            ' RDF test below can run in memory.
            _sqlGrp += "WHERE  (" & _TabGrp._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico) AND ((" & _TabGrp._NomeTabelaPCampos & "FK_Encargo > 0) OR (" & _TabGrp._NomeTabelaPCampos & "FK_EncargoSASE > 0)) AND (LEFT(" & _TabGrp._NomeTabelaPCampos & "ContaPOC,1) = '2') "
            _sqlGrp += "AND (" & _TabGrp._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL)  "
            _sqlGrp += "ORDER BY " & _TabGrp._NomeTabelaPCampos & "NumeroLancamento "
            DtSqlGrp = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, _sqlGrp, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))

            'Obter as pks de encargos estornados
            UtilsSNCService.RemovePksAnulacoesFromDataTable(DtSqlGrp, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_EncargosSaseContab, "", "")


            ' Both key lists are built from the same rows. A line linked only to SASE adds 0 to
            ' the FK_Encargo list, and the reverse is also true.
            Dim _lstPkEncGrp As List(Of Integer) = DtSqlGrp.Distinct("FK_Encargo").ToList
            Dim _lstPkEncASEGrp As List(Of Integer) = DtSqlGrp.Distinct("FK_EncargoSASE").ToList

            For Each _pkenc As Integer In _lstPkEncGrp
                ' A 0 key comes from lines that belong to the other source, not from an Encargo
                ' that lacks an RDF.
                If _pkenc = 0 Then Continue For
                'Validar se tem rdf
                Dim _rowsFa() As DataRow = DtSqlGrp.Select("FK_Encargo = " & _pkenc & " AND CodigoTipoLancamento = 'RDF' ")
                ' No RDF line among this Encargo's class-2 launches means it was posted by other
                ' launch types only. It is reported together with its commitment number.
                If _rowsFa.Length = 0 Then
                    ' Encargo records outside this school, or with a zero total, are absent from
                    ' DtSqlRdfGrp and are therefore not reported.
                    Dim _rowsEnc() As DataRow = DtSqlRdfGrp.Select("PK_Encargo = " & _pkenc & "")
                    If _rowsEnc IsNot Nothing AndAlso _rowsEnc.Count > 0 Then
                        lista.Add(New DTOValidadorDadosGerais(_pkenc, "RDF Nº " & _rowsEnc(0).Try("NumeroRDF", "0") & "", "Comp. Nº " & _rowsEnc(0).Try("NumComp", "0") & ""))
                    End If

                End If
            Next _pkenc

            ' This loop is the same check for SASE keys, matched through FK_EncargoSase and looked
            ' up in the SASE Encargo table.
            For Each _pkenc As Integer In _lstPkEncASEGrp
                If _pkenc = 0 Then Continue For
                'Validar se tem rdf
                Dim _rowsFa() As DataRow = DtSqlGrp.Select("FK_EncargoSase = " & _pkenc & " AND CodigoTipoLancamento = 'RDF' ")
                If _rowsFa.Length = 0 Then
                    Dim _rowsEnc() As DataRow = DtSqlRdfGrpASE.Select("PK_Encargo = " & _pkenc & "")
                    If _rowsEnc IsNot Nothing AndAlso _rowsEnc.Count > 0 Then
                        ' The "(SASE)" prefix separates these entries from Contabilidade ones that
                        ' may share the same key value.
                        lista.Add(New DTOValidadorDadosGerais(_pkenc, "(SASE) RDF " & _rowsEnc(0).Try("NumeroRDF", "0") & "", "Comp. Nº " & _rowsEnc(0).Try("NumComp", "0") & ""))
                    End If

                End If
            Next _pkenc

            ' Both passes add to one list, so an Encargo can appear twice if it fails both checks.
            Return lista

        End Function
    End Class

End Namespace
