' Runs year-end validation checks for a school and economic year, each reading rows from the
' accounting, personnel or SASE databases and returning the offending entries as DTOs. Each check
' builds SQL, loads a DataTable through SQL.Q on the connection for that data, then filters rows
' in memory against other tables or lists. The lancamentos table is chosen per year through
' GetTableNameLancamentosPOC, and entries are turned into DTOs with the shared _DcContas. Some
' checks chain: the payroll-sheet check appends the payment-entry check's results, and the
' cancelled-commitment check appends the SASE variant's.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports InovarDal
Imports InovarDal.DALPESSOAL
Imports InovarDal.DALSASE
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Partial Public Class ValidacaoService


        ''' <summary>
        ''' Reports payroll-sheet accounting entries of the year that are not reversals and have no
        ''' reversal in the same result. It collects the sheet keys that appear in the personnel log
        ''' and the keys present in the sheet table. It then keeps entries whose sheet is logged but
        ''' not in the sheet table and whose type is not one of the two payment codes. The results
        ''' of Check_MovimentosFolhasVencimentosSemAnulacoes_NaoExistFolha are appended at the end.
        ''' </summary>
        Private Function Check_MovimentosFolhasVencimentosSemAnulacoes(IDEscola As Integer, AnoCivil As Integer) As List(Of DTOLancamentoContaPOC)
            Dim Result As New List(Of DTOLancamentoContaPOC)
            Dim oContService As New ContasService

            Dim sSQL = ""
            ' GROUP BY yields one row per sheet key found in the log for that year and school.
            sSQL = "SELECT " & FolhasVencimentosLOG.Columns.Fk_FolhaVencimentos & " "
            sSQL += "FROM " & DALPESSOAL.Tables.FolhasVencimentosLOG & " "
            sSQL += "WHERE (" & FolhasVencimentosLOG.Columns.Ano & " = @AnoCivil) AND (" & FolhasVencimentosLOG.Columns.Fk_Escola & " = @IDEscola) "
            sSQL += "GROUP BY " & FolhasVencimentosLOG.Columns.Fk_FolhaVencimentos & " "

            Dim dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, sSQL, SQL.Parameter("AnoCivil", AnoCivil), SQL.Parameter("IDEscola", IDEscola))
            Dim FoosInLogs As New List(Of Integer)
            If dt.Rows.Count > 0 Then
                ' FoosInLogs later decides which entries may be reported; if the log has no rows
                ' it stays empty and no entry from this query is reported.
                FoosInLogs = dt.Distinct("Fk_FolhaVencimentos").ToList
            End If


            'Get Folhas Vencimentos
            sSQL = "SELECT " & FolhasVencimento.Pk_FolhasVencimentosColumn.QualifiedName & " "
            sSQL += "FROM " & DALPESSOAL.Tables.FolhasVencimento & " "
            sSQL += "WHERE (" & FolhasVencimento.Fk_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & FolhasVencimento.AnoColumn.QualifiedName & " = @AnoCivil) "
            Dim dtFolhasFilhas = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoCivil", AnoCivil))
            Dim FoosFilhasInTable As New List(Of Integer)
            If dt.Rows.Count > 0 Then
                FoosFilhasInTable = dtFolhasFilhas.Distinct(FolhasVencimento.Columns.Pk_FolhasVencimentos).ToList
            End If
            ' Adding -1 keeps the list non-empty, so the NOT IN clause built from it always
            ' receives at least one value.
            If FoosFilhasInTable.Count = 0 Then
                FoosFilhasInTable.Add(-1)
            End If

            'Get Lancamentos Folhas vencimentos sem QUE EXISTA ANULAÇÃO
            Dim TabLanc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoCivil)

            sSQL = "SELECT * "
            sSQL += "FROM " & TabLanc._NomeTabela & " "
            ' The table prefix comes from TabLanc, so these column names work for whichever year
            ' table was chosen; FK_FolhaVencimentos <> 0 limits the query to entries tied to a
            ' sheet.
            sSQL += "WHERE " & TabLanc._NomeTabelaPCampos & "FK_Escola = @IDEscola AND " & TabLanc._NomeTabelaPCampos & "FK_FolhaVencimentos <> 0 AND " & TabLanc._NomeTabelaPCampos & "AnoEconomico = @AnoCivil "
            ' The two payment codes are left out here; the second check handles exactly those
            ' codes.
            sSQL += "AND (" & TabLanc._NomeTabelaPCampos & "CodigoTipoLancamento NOT IN ('FCPAGFOLHASV', 'FOLHASVAUTPAG')) AND " & TabLanc._NomeTabelaPCampos & "FK_FolhaVencimentos "
            sSQL += "NOT IN " & UtilService.BuildIN(FoosFilhasInTable, "")

            ' Entries come from the Contabilidade connection, while the sheet lists came from
            ' Pessoal, so the two are matched only through the key lists built above.
            Dim dtLancs = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoCivil", AnoCivil))
            For Each dRow As DataRow In dtLancs.Rows
                ' A row that is itself a reversal of another entry is never reported.
                Dim lAnulaPk_LancamentoPOC As Integer = DataRows.Try(dRow, "AnulacaoDePK_LancamentoPOC", 0)
                If lAnulaPk_LancamentoPOC <> 0 Then Continue For


                Dim fkFolhasVencimentos As Integer = DataRows.Try(dRow, "FK_FolhaVencimentos", 0)
                ' Only entries whose sheet key was seen in the log for this year and school can be
                ' reported.
                If Not FoosInLogs.Contains(fkFolhasVencimentos) Then Continue For
                Dim TmpPK_LancamentoPOC As Integer = DataRows.Try(dRow, "PK_LancamentoPOC", 0)

                ' The reversal search only looks inside dtLancs, so it finds only reversals that
                ' this same query returned. For example, if entry 500 has a row with
                ' AnulacaoDePK_LancamentoPOC = 500, entry 500 is not reported.
                If dtLancs.Select("AnulacaoDePK_LancamentoPOC = " & TmpPK_LancamentoPOC & "").Length = 0 Then

                    'não existe anulação.
                    Result.Add(oContService.BuildDTOLancamentoPOC(_DcContas, dRow))
                End If

            Next


            ' Payment-type entries are checked separately and added after the entries found above.
            Result.AddRange(Check_MovimentosFolhasVencimentosSemAnulacoes_NaoExistFolha(IDEscola, AnoCivil))

            Return Result
        End Function

        ''' <summary>
        ''' Reports payment-type entries (FCPAGFOLHASV, FOLHASVAUTPAG) of the year and school whose
        ''' FK_FolhaVencimentos is not among the description keys of that school's sheets. Entries
        ''' that are reversals are excluded both in SQL and again in the loop.
        ''' </summary>
        Private Function Check_MovimentosFolhasVencimentosSemAnulacoes_NaoExistFolha(IDEscola As Integer, AnoCivil As Integer) As List(Of DTOLancamentoContaPOC)
            Dim Result As New List(Of DTOLancamentoContaPOC)
            Dim oContService As New ContasService

            Dim sSQL = ""

            'Make IN for folhasFilhas TABELA
            sSQL = "SELECT " & FolhasVencimentosDescricao.Pk_FolhasVencimentosDescricaoColumn.QualifiedName & " "
            sSQL += "FROM " & DALPESSOAL.Tables.FolhasVencimento & " "
            ' The INNER JOIN means only sheets that have at least one description row contribute
            ' keys.
            sSQL += "INNER JOIN " & DALPESSOAL.Tables.FolhasVencimentosDescricao & " ON " & FolhasVencimento.Pk_FolhasVencimentosColumn.QualifiedName & " = " & FolhasVencimentosDescricao.Fk_FolhaVencimentosColumn.QualifiedName & " "
            sSQL += "WHERE (" & FolhasVencimento.Fk_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & FolhasVencimento.AnoColumn.QualifiedName & " = @AnoCivil) "
            Dim dtFoos = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoCivil", AnoCivil))
            Dim FoosFilhasInTable As New List(Of Integer)
            If dtFoos.Rows.Count > 0 Then
                FoosFilhasInTable = dtFoos.Distinct(FolhasVencimentosDescricao.Columns.Pk_FolhasVencimentosDescricao).ToList
            End If
            ' The -1 keeps the NOT IN list non-empty when the school has no sheet descriptions for
            ' the year.
            If FoosFilhasInTable.Count = 0 Then
                FoosFilhasInTable.Add(-1)
            End If

            'Get Lancamentos Folhas vencimentos sem QUE EXISTA ANULAÇÃO
            Dim TabLanc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoCivil)

            sSQL = "SELECT * "
            sSQL += "FROM " & TabLanc._NomeTabela & " "
            sSQL += "WHERE (" & TabLanc._NomeTabelaPCampos & "AnoEconomico = @AnoCivil) AND (" & TabLanc._NomeTabelaPCampos & "FK_Escola = @IDEscola) AND (" & TabLanc._NomeTabelaPCampos & "FK_FolhaVencimentos > 0) AND (" & TabLanc._NomeTabelaPCampos & "CodigoTipoLancamento IN ('FCPAGFOLHASV', 'FOLHASVAUTPAG')) "
            ' AnulacaoDePK_LancamentoPOC IS NULL drops reversal rows already in SQL, so the table
            ' holds only original entries.
            sSQL += " AND " & TabLanc._NomeTabelaPCampos & "FK_FolhaVencimentos NOT IN " & UtilService.BuildIN(FoosFilhasInTable, "") & " AND (" & TabLanc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) "
            ' Results, and so the reported DTOs, follow FK_FolhaCofre order.
            sSQL += "ORDER BY " & TabLanc._NomeTabelaPCampos & "FK_FolhaCofre "


            Dim dtLancs = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("AnoCivil", AnoCivil), SQL.Parameter("IDEscola", IDEscola))
            ' The helper receives the year and the same two type codes in IN form, so its pruning
            ' matches the type filter of the query above.
            UtilsSNCService.RemovePksAnulacoesFromDataTable(dtLancs, AnoCivil, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento_IN, "('FCPAGFOLHASV', 'FOLHASVAUTPAG')", "")

            For Each dRow As DataRow In dtLancs.Rows
                Dim lAnulaPk_LancamentoPOC As Integer = DataRows.Try(dRow, "AnulacaoDePK_LancamentoPOC", 0)
                If lAnulaPk_LancamentoPOC <> 0 Then Continue For

                Dim TmpPK_LancamentoPOC As Integer = DataRows.Try(dRow, "PK_LancamentoPOC", 0)

                ' This is the same in-table reversal lookup as in the sheet check; a row is
                ' reported only when no row of dtLancs points back to its PK.
                If dtLancs.Select("AnulacaoDePK_LancamentoPOC = " & TmpPK_LancamentoPOC & "").Length = 0 Then
                    'não existe anulação.
                    Result.Add(oContService.BuildDTOLancamentoPOC(_DcContas, dRow))
                End If

            Next

            Return Result
        End Function


        ''' <summary>
        ''' Reports commitments cancelled in the year that still carry a non-zero total with VAT and
        ''' have no remaining RDF entry. Keys come from two log formats, RDF entries of the school
        ''' mark commitments as regularised, and each flagged commitment is loaded to build its
        ''' message. The SASE variant's results are always part of the output.
        ''' </summary>
        Public Function Check_CompromissosAnuladosComValores(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer) As List(Of DTOValidadorDadosGerais)
            Dim Result As New List(Of DTOValidadorDadosGerais)
            Dim sSQL As String

            'Buscar IDs dos compromisso que foram anulados neste ano.
            sSQL = "SELECT LEFT(REPLACE(" & D_LOG.RegistoLOGColumn.QualifiedName & ", 'Anulou o Compromisso PK:', ''), CHARINDEX(' ', REPLACE(" & D_LOG.RegistoLOGColumn.QualifiedName & ", 'Anulou o Compromisso PK:', ''))) AS FKEncargo "
            sSQL += "FROM " & DALContab.Tables.D_LOG & " "
            sSQL += "WHERE (" & D_LOG.TipoLOGColumn.QualifiedName & " = 'ANULOU COMPROMISSO') AND (" & D_LOG.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) "
            Dim dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("AnoEconomico", AnoEconomico))

            ' Year-change cancellations are logged with text such as "ID:<key>", parsed in the
            ' second loop.
            sSQL = "SELECT " & D_LOG.RegistoLOGColumn.QualifiedName & " AS Descricao "
            sSQL += "FROM " & DALContab.Tables.D_LOG & " "
            sSQL += "WHERE (" & D_LOG.Columns.TipoLOG & " = 'COMPROMISSOS ANULADOS PASSAGEM ANO' AND " & D_LOG.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) "
            Dim dtAnulados = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("AnoEconomico", AnoEconomico))

            ' The dictionary is used as a set of commitment keys; only its Keys are read later, so
            ' duplicates from both logs are merged.
            Dim DcFilter As New Dictionary(Of Integer, String)
            For Each dRow As DataRow In dt.Rows
                Dim VAlor As String = DataRows.Try(Of String)(dRow, "FKEncargo", "0")
                ' Empty, non-numeric or zero values, including the empty result of a text with no
                ' space, are skipped.
                If VAlor <> "" AndAlso IsNumeric(VAlor) AndAlso VAlor <> "0" Then
                    If Not DcFilter.ContainsKey(VAlor) Then DcFilter.Add(VAlor, VAlor)
                End If
            Next
            For Each dRow As DataRow In dtAnulados.Rows
                ' Removing "ID:" and trimming turns "ID: 45" into "45"; anything not numeric or
                ' equal to 0 is skipped.
                Dim VAlor As String = DataRows.Try(Of String)(dRow, "Descricao", "").Replace("ID:", "").Trim
                If Not IsNumeric(VAlor) Then
                    Continue For
                End If
                Dim nAux As Integer = VAlor
                If nAux = 0 Then Continue For
                If Not DcFilter.ContainsKey(nAux) Then DcFilter.Add(nAux, nAux.ToString)
            Next
            ' With no cancelled commitments found here, only the SASE check is returned.
            If DcFilter.Count = 0 Then Return Check_CompromissosAnuladosComValoresSASE(IdEscola, AnoEconomico)



            'Buscar Lancamentos de rdf associadas a anulação do compromisso.
            Dim TabLanc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            ' Lists RDF entries that are not reversals for the collected commitments, one row per
            ' launch number and commitment.
            sSQL = "SELECT lanc.NumeroLancamento, lanc.FK_Encargo "
            sSQL += "FROM " & TabLanc._NomeTabela & " lanc  "
            sSQL += "WHERE (Lanc.AnulacaoDePK_LancamentoPOC IS NULL) AND  lanc.FK_Encargo IN " & UtilService.BuildIN(DcFilter.Keys.ToList, "") & " "
            sSQL += "AND lanc.AnoEconomico =@AnoEconomico AND lanc.FK_Escola =@IdEscola "
            sSQL += "AND lanc.CodigoTipoLancamento = '" & OrigemLancamento.RDF.NomeReduzido & "' "
            sSQL += "GROUP BY lanc.NumeroLancamento, lanc.FK_Encargo "


            Dim dtLancs = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("IdEscola", IdEscola))
            ' The table is pruned by launch number for the RDF type before the commitment keys are
            ' taken, so only the entries that remain count as regularisation.
            UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(dtLancs, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, OrigemLancamento.RDF.NomeReduzido, "")
            Dim aEncSAneladoComRDf = dtLancs.Distinct("FK_Encargo").ToList()

            ' Keys are inlined through BuildIN, so this query runs with SQL.EmptyParam;
            ' commitments with a zero total never come back.
            sSQL = "SELECT " & M_Encargo.Columns.PK_Encargo & " "
            sSQL += "FROM " & DALContab.Tables.M_Encargo & "  "
            sSQL += "WHERE " & M_Encargo.Columns.PK_Encargo & " IN " & UtilService.BuildIN(DcFilter.Keys.ToList, "") & " AND " & M_Encargo.Columns.ValorTotalComIva & " <> 0 "
            Dim dtBens = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.EmptyParam)

            For Each nPkEnc As Integer In DcFilter.Keys
                'Já foi REGULARIZADO
                If aEncSAneladoComRDf.Contains(nPkEnc) Then Continue For

                'Verificar se ainda existe (apagado no enc.)
                If dtBens.Select("PK_Encargo = " & nPkEnc & "").Length = 0 Then
                    Continue For
                End If

                ' Each flagged commitment is loaded one by one by its key to read number, RDF
                ' number, date and value.
                Dim MyEncargo = New M_Encargo(nPkEnc)

                ' Skipped only when there is no RDF number and ExtraOrcamental is set to False.
                ' With NumeroRDF 0 and ExtraOrcamental unset, the commitment is still reported.
                If MyEncargo.NumeroRDF = 0 AndAlso (MyEncargo.ExtraOrcamentalHasValue AndAlso Not MyEncargo.ExtraOrcamental) Then
                    Continue For
                End If
                ' The value is shown with two decimals and the date through the zero-padded
                ' day-month-year extension.
                Result.Add(New DTOValidadorDadosGerais(MyEncargo.PK_Encargo, "Comp. Anulado com valor", "Nº Comp: " & MyEncargo.NumeroCompromisso & ", NºRDF: " & MyEncargo.NumeroRDF & ", Data Comp.: " & MyEncargo.DataCompromisso.To_ddmmyyyy_ZeroPadded() & ", Valor: " & MyEncargo.ValorTotalComIva.ToString("0.00")))
            Next

            ' SASE results are appended here as well as in the early return, so callers get both
            ' sets either way.
            Result.AddRange(Check_CompromissosAnuladosComValoresSASE(IdEscola, AnoEconomico))
            Return Result
        End Function

        ''' <summary>
        ''' Same logic as the main commitment check, but for SASE commitments. Keys are read
        ''' straight from Fk_TabelaRegisto in the SASE log, filtered only by year and the two log
        ''' descriptions. The school filter applies only to the lancamentos query, and an empty key
        ''' set returns an empty list.
        ''' </summary>
        Public Function Check_CompromissosAnuladosComValoresSASE(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer) As List(Of DTOValidadorDadosGerais)
            Dim Result As New List(Of DTOValidadorDadosGerais)
            Dim sSQL As String

            'Buscar IDs dos ENCARGOS SASE que foram anulados neste ano.
            sSQL = "SELECT " & Log.Columns.Fk_TabelaRegisto & " "
            sSQL += "FROM " & DALSASE.Tables.Log & " "
            sSQL += "WHERE (" & Log.Columns.DescricaoLog & " = 'CONTABILIDADE APAGAR/ANULAR COMPROMISSOS' OR " & Log.Columns.DescricaoLog & "='COMPROMISSOS ANULADOS PASSAGEM ANO') "
            sSQL += "AND (" & Log.Columns.AnoEconomcio & " = @AnoEconomico) "
            Dim dt = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, sSQL, SQL.Parameter("AnoEconomico", AnoEconomico))

            Dim DcFilter As New Dictionary(Of Integer, Integer)
            For Each dRow As DataRow In dt.Rows
                ' Rows with a zero or missing key are ignored, and repeated keys are merged by the
                ' dictionary.
                Dim VAlor As Integer = DataRows.Try(dRow, Log.Columns.Fk_TabelaRegisto, 0)
                If VAlor = 0 Then Continue For
                If Not DcFilter.ContainsKey(VAlor) Then DcFilter.Add(VAlor, VAlor)
            Next
            If DcFilter.Count = 0 Then Return Result

            'Buscar Lancamentos de rdf associadas a anulação do compromisso SASE
            Dim TabLanc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            ' Uses FK_EncargoSASE instead of FK_Encargo to tie RDF entries to SASE commitments.
            sSQL = "SELECT lanc.NumeroLancamento, lanc.FK_EncargoSASE "
            sSQL += "FROM " & TabLanc._NomeTabela & " lanc  "
            sSQL += "WHERE (Lanc.AnulacaoDePK_LancamentoPOC IS NULL) AND  lanc.FK_EncargoSASE  IN " & UtilService.BuildIN(DcFilter.Keys.ToList, "") & " "
            sSQL += "AND lanc.AnoEconomico =@AnoEconomico AND lanc.FK_Escola =@IdEscola "
            sSQL += "AND lanc.CodigoTipoLancamento = '" & OrigemLancamento.RDF.NomeReduzido & "' "
            sSQL += "GROUP BY lanc.NumeroLancamento , lanc.FK_EncargoSASE "

            Dim dtLancs = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("IdEscola", IdEscola))
            ' Pruning is requested by SASE commitment type, with no type code string, unlike the
            ' main check.
            UtilsSNCService.RemoveNumeroLancAnulacoesFromDataTable(dtLancs, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_EncargosSase, "", "")
            Dim aEncSAneladoComRDf = dtLancs.Distinct("FK_EncargoSASE").ToList()

            sSQL = "SELECT " & Encargo.Columns.Pk_Encargo & " "
            sSQL += "FROM " & DALSASE.Tables.Encargo & "  "
            sSQL += "WHERE " & Encargo.Columns.Pk_Encargo & " IN " & UtilService.BuildIN(DcFilter.Keys.ToList, "") & " AND " & Encargo.Columns.ValorTotalComIva & " <> 0 "
            ' SASE commitments are read through the GalmelioAse connection, not Contabilidade.
            Dim dtBens = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.GalmelioAse, sSQL, SQL.EmptyParam)

            For Each nPkEnc As Integer In DcFilter.Keys
                'Já foi REGULARIZADO
                If aEncSAneladoComRDf.Contains(nPkEnc) Then Continue For

                'Verificar se ainda existe (apagado no enc.)
                If dtBens.Select("PK_Encargo = " & nPkEnc & "").Length = 0 Then
                    Continue For
                End If

                ' Each remaining SASE commitment is loaded by key; the skip rule on NumeroRDF and
                ' ExtraOrcamental matches the main check.
                Dim MyEncargo = New Encargo(nPkEnc)
                If MyEncargo.NumeroRDF = 0 AndAlso (MyEncargo.ExtraOrcamentalHasValue AndAlso Not MyEncargo.ExtraOrcamental) Then
                    Continue For
                End If
                ' DataDeCompromisso is concatenated with its default string conversion, not the
                ' zero-padded format used in the main check.
                Result.Add(New DTOValidadorDadosGerais(MyEncargo.Pk_Encargo, "(SASE) Comp. Anul. C/valor", "Nº Comp: " & MyEncargo.NumeroDeCompromisso & ", NºRDF: " & MyEncargo.NumeroRDF & ", Data Comp.: " & MyEncargo.DataDeCompromisso & ", Valor: " & MyEncargo.ValorTotalComIva.ToString("0.00")))
            Next

            Return Result
        End Function


        ''' <summary>
        ''' Asks OperNaoOrcamentaisService, through the given endpoint, for assets without a valid
        ''' cost centre from month 1 to MesFinalValidar. Each outcome becomes result rows. A null
        ''' response gives one inventory error row, a failed response gives one row with status and
        ''' message, and a successful one may add an info row before one row per returned key.
        ''' </summary>
        Public Function Check_BensComCentroCustosSemClassPatrimonial(ByVal AnoEconomico As Integer, ByVal MesFinalValidar As Integer, ByVal EndpointCibe As String) As List(Of DTOValidadorDadosGerais)
            Dim Result As New List(Of DTOValidadorDadosGerais)
            Dim OperNaoOrcService As New OperNaoOrcamentaisService


            Dim responsePlan As APIResponse(Of Dictionary(Of Integer, String)) = OperNaoOrcService.DevBensSemCentroCustosInventarioInvalidos(AnoEconomico, 1, MesFinalValidar, EndpointCibe)
            If responsePlan Is Nothing Then
                Result.Add(New DTOValidadorDadosGerais(0, "Inventário", "Erro. Não foi possivel obter dados com o inventário"))
                Return Result
            End If
            If Not responsePlan.Success Then
                Result.Add(New DTOValidadorDadosGerais(0, "Erro", responsePlan.Status & ": " & responsePlan.Message))
                Return Result
            Else
                ' An informational message on a successful response is kept as its own row, ahead
                ' of the data rows.
                If responsePlan.Message <> "" Then
                    Result.Add(New DTOValidadorDadosGerais(0, "Info", responsePlan.Status & ": " & responsePlan.Message))
                End If
            End If
            Dim PlanoInv As Dictionary(Of Integer, String) = responsePlan.Dados
            ' Null Dados on a successful response leaves at most the info row.
            If PlanoInv IsNot Nothing Then
                For Each kEncargo As Integer In PlanoInv.Keys
                    Result.Add(New DTOValidadorDadosGerais(kEncargo, "Sem C.Custos", PlanoInv(kEncargo)))
                Next
            End If

            Return Result
        End Function


        ''' <summary>
        ''' Flags duplicate personnel-guide payment entries (GUIASPAUTPAG) of the school and year
        ''' that are not reversals. Within each guide, a non-zero debit value seen under a different
        ''' launch number than its first appearance is reported.
        ''' </summary>
        Private Function Check_MovimentosSemAnulacoesGuiasPessoal(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer) As List(Of DTOLancamentoContaPOC)
            Dim Result As New List(Of DTOLancamentoContaPOC)

            Dim oContaService As New ContasService
            Dim TabLanc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

            Dim rTable = TabLanc._NomeTabela
            Dim sSQL = "SELECT " & rTable & ".* "
            sSQL += "FROM " & rTable & " "
            sSQL += "WHERE " & rTable & ".CodigoTipoLancamento ='" & OrigemLancamento.GUIASPAUTPAG.NomeReduzido & "' AND (" & rTable & ".AnoEconomico = @AnoEconomico) "
            sSQL += "AND " & rTable & ".AnulacaoDePK_LancamentoPOC IS NULL "
            ' IDEscola is concatenated into the text, while the year goes in as a parameter.
            sSQL += "AND " & rTable & ".FK_Escola = " & IDEscola & " "
            sSQL += "AND ISNULL(" & rTable & ".FK_GuiaPessoal,0) > 0 "
            ' Ordering by guide and then by launch number descending means the first launch number
            ' stored for a value is the highest one.
            sSQL += "ORDER BY " & rTable & ".FK_GuiaPessoal, " & rTable & ".NumeroLancamento DESC"

            Dim dtMovimentos = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("AnoEconomico", AnoEconomico))
            'Remover Anuladas PK_LancamentoPOC de movimentos não anulados...
            UtilsSNCService.RemovePksAnulacoesFromDataTable(dtMovimentos, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, OrigemLancamento.GUIASPAUTPAG.NomeReduzido, "")

            ' If pruning leaves no rows, nothing is reported.
            If dtMovimentos.Rows.Count = 0 Then Return Result

            Dim dtGuias = dtMovimentos.Distinct("FK_GuiaPessoal").ToList


            For Each nPKGuia In dtGuias
                ' Maps each debit value to the first launch number seen with it inside the current
                ' guide; it is rebuilt for every guide.
                Dim DcValor As New Dictionary(Of Double, Integer)
                For Each dR As DataRow In dtMovimentos.Select("FK_GuiaPessoal = " & nPKGuia & "")
                    Dim nTmpPKLanc As Integer = DataRows.Try(Of Integer)(dR, "PK_LancamentoPOC", 0)
                    Dim nVAlor As Double = DataRows.Try(Of Double)(dR, "ValorDebito", 0)
                    ' Zero debits, including missing ones, never count as duplicates.
                    If nVAlor = 0 Then Continue For

                    Dim nNumeroLancamento As Integer = DataRows.Try(Of Integer)(dR, "NumeroLancamento", 0)


                    ' For example, guide 7 with rows (launch 12, 100), (launch 12, 100) and
                    ' (launch 9, 100) stores 100 under 12, skips the second row of launch 12, and
                    ' reports the row of launch 9.
                    If DcValor.ContainsKey(nVAlor) Then
                        If DcValor(nVAlor) = nNumeroLancamento Then
                            Continue For
                        End If

                        ' The reported DTO is built from the row found again by its PK in
                        ' dtMovimentos.
                        Result.Add(oContaService.BuildDTOLancamentoPOC(_DcContas, dtMovimentos.Select("PK_LancamentoPOC = " & nTmpPKLanc & "")(0)))
                    Else
                        DcValor.Add(nVAlor, nNumeroLancamento)
                    End If
                Next
            Next

            Return Result
        End Function


    End Class
End Namespace
