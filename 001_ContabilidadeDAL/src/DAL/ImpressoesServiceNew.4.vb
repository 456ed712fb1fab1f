' Builds the per-sector balance breakdown for one school and economic year: one line per sector
' abbreviation and funding-source number, holding receipts, paid charges, balance, unpaid charges
' and advances. The single function first fills dtReceitas from the Contabilidade database, using
' a query whose shape depends on whether the year is before 2023. It then appends advance rows
' found through cash-sheet records, whose per-sector values come from the InovarAse database.
' Charge rows from SaseService add any sector/source pairs not yet seen, and every "sector#source"
' key is then summed across both tables. Only sectors with an abbreviation and some non-zero
' amount are kept, and lines sharing abbreviation and source number are merged.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.SQL
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DALDTOs.DTOImpressos.DTOBastidores
Imports InovarDal
Imports ContabilidadeDAL.DALDTOs.DTOOrcamento

Namespace DAL


    Partial Public Class ImpressoesServiceNew

        ''' <summary>
        ''' Returns the list of sector lines for IdEscola and AnoEconomico. All reads go through Q
        ''' on two connections. dtReceitas is the shared accumulator: query rows, advance rows and
        ''' zero-value placeholder rows are all added to it before the final per-key summing.
        ''' </summary>
        Public Function ImprimirMapaC022b_V2(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal UsaSase As Boolean) As List(Of DTOdescriminacaoSaldos.LinhasSetor)
            '--> Rubricas setor
            Dim SOS As New OrcamentoService
            '--> Retorno
            Dim res As New List(Of DTOdescriminacaoSaldos.LinhasSetor)
            'Listar Fontes de Financiamentos da Escola
            Dim lstFolios As List(Of DTOFolio) = (New FolioService).GetFolios(IdEscola, AnoEconomico, True)

            ' SqlStr is reused for every query in turn. Each query is fully built and run before
            ' the next assignment overwrites it.
            Dim SqlStr As String = ""
            '----------------Descriminação de receitas
            'Receitas
            Dim dtReceitas As DataTable

            ' Will hold the distinct cash-sheet movement ids taken from the advance rows.
            ' Per-sector values for advances are looked up by these ids.
            Dim fks_folha_mapac As List(Of Integer)
            'Funcao para buscar as receitas do setor
            If AnoEconomico >= 2023 Then
                'ReceitasCorrentes
                SqlStr = "SELECT G_GuiaReceitaASE.FK_SetorAse, G_GuiaReceitaASE.ValorSase AS Valor, MAX(M_RequisicaoFundosRubricas.DataPagamento) AS Pagamento, G_GuiaCompRec.FK_FonteFinanciamento, D_FonteFinanciamento.NumFonteFinanciamento, G_GuiaReceitaASE.PK_GuiaReceitaASE AS PK_ReceitaNaoCobrada "
                ' From 2023 the receipt query has two halves: ASE receipt lines reached through
                ' G_GuiaCompRec, and ASE receipt lines reached through G_GuiaReceita. Both return
                ' the same six columns in the same order (sector, Valor, Pagamento, source id,
                ' source number, receipt id). Later positional Rows.Add calls rely on that order.
                SqlStr &= "FROM  M_RequisicaoFundos INNER JOIN "
                SqlStr &= "M_RequisicaoFundosGuias ON M_RequisicaoFundos.PK_RequisicaoFundos = M_RequisicaoFundosGuias.FK_RequisicaoFundos INNER JOIN "
                SqlStr &= "G_GuiaCompRec ON G_GuiaCompRec.PK_GuiaCompRec = M_RequisicaoFundosGuias.FK_GuiaCompRec INNER JOIN "
                SqlStr &= "G_GuiaReceitaASE ON G_GuiaCompRec.PK_GuiaCompRec = G_GuiaReceitaASE.FK_GuiaCompReceita INNER JOIN "
                SqlStr &= "D_FonteFinanciamento ON G_GuiaCompRec.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento INNER JOIN "
                SqlStr &= "M_RequisicaoFundosRubricas ON M_RequisicaoFundos.PK_RequisicaoFundos = M_RequisicaoFundosRubricas.FK_RequisicaoFundos AND "
                SqlStr &= "M_RequisicaoFundosGuias.FK_RequisicaoFundos = M_RequisicaoFundosRubricas.FK_RequisicaoFundos "
                ' Soft-deleted ASE lines (deletedon set) are excluded. Pagamento is the latest
                ' DataPagamento over the requisition's rubric lines. If none of those lines has a
                ' date, MAX yields NULL and the row is later counted as an advance rather than a
                ' receipt.
                SqlStr &= "WHERE (M_RequisicaoFundos.FK_Escola = @IdEscola) AND (M_RequisicaoFundos.AnoEconomico = @AnoEconomico) and (G_GuiaReceitaASE.deletedon IS NULL) "
                ' Grouping includes PK_GuiaReceitaASE, so each ASE receipt line stays its own row
                ' even when sector, value and source repeat.
                SqlStr &= "GROUP BY G_GuiaReceitaASE.FK_SetorAse, G_GuiaReceitaASE.ValorSase, G_GuiaCompRec.FK_FonteFinanciamento, D_FonteFinanciamento.NumFonteFinanciamento, G_GuiaReceitaASE.PK_GuiaReceitaASE "
                ' UNION drops rows that are identical in all six columns across the two halves.
                SqlStr &= "UNION "
                SqlStr &= "SELECT G_GuiaReceitaASE.FK_SetorAse, G_GuiaReceitaASE.ValorSase AS Valor, MAX(M_RequisicaoFundosRubricas.DataPagamento) AS Pagamento, D_FonteFinanciamento.PK_FonteFinanciamento AS FK_FonteFinanciamento, D_FonteFinanciamento.NumFonteFinanciamento, G_GuiaReceitaASE.PK_GuiaReceitaASE AS PK_ReceitaNaoCobrada "
                SqlStr &= "FROM  M_RequisicaoFundos INNER JOIN "
                SqlStr &= "M_RequisicaoFundosGuias ON M_RequisicaoFundos.PK_RequisicaoFundos = M_RequisicaoFundosGuias.FK_RequisicaoFundos INNER JOIN "
                SqlStr &= "G_GuiaReceita ON G_GuiaReceita.PK_GuiaReceita = M_RequisicaoFundosGuias.FK_GuiaReceita INNER JOIN "
                SqlStr &= "G_GuiaReceitaASE ON G_GuiaReceita.PK_GuiaReceita = G_GuiaReceitaASE.FK_GuiaReceita INNER JOIN "
                ' In this half the source is matched by its number plus the economic year, not by
                ' key, because G_GuiaReceita carries the number.
                SqlStr &= "D_FonteFinanciamento ON G_GuiaReceita.FonteFinanciamento = D_FonteFinanciamento.NumFonteFinanciamento AND G_GuiaReceita.AnoEconomico = D_FonteFinanciamento.anoeconomico INNER JOIN "
                SqlStr &= "M_RequisicaoFundosRubricas ON M_RequisicaoFundos.PK_RequisicaoFundos = M_RequisicaoFundosRubricas.FK_RequisicaoFundos AND M_RequisicaoFundosGuias.FK_RequisicaoFundos = M_RequisicaoFundosRubricas.FK_RequisicaoFundos "
                SqlStr &= "WHERE (M_RequisicaoFundos.FK_Escola = @IdEscola) AND (M_RequisicaoFundos.AnoEconomico = @AnoEconomico) and (G_GuiaReceitaASE.deletedon IS NULL) "
                SqlStr &= "GROUP BY G_GuiaReceitaASE.FK_SetorAse, G_GuiaReceitaASE.ValorSase, D_FonteFinanciamento.PK_FonteFinanciamento, D_FonteFinanciamento.NumFonteFinanciamento, G_GuiaReceitaASE.PK_GuiaReceitaASE "
            Else
                ' Before 2023 the receipts come from unpaid-receipt records tied to cash sheets.
                ' The joins are nested in the form "A INNER JOIN B INNER JOIN C ON b-c ON a-b".
                ' Rows with cash sheet 0 or sector 0 are excluded here; the second half picks up
                ' the cash-sheet-0 lines.
                SqlStr = "SELECT DISTINCT " & M_ReceitasNaoCobradas.FK_SetorASEColumn.QualifiedName & ", " & G_GuiaCompRecDescriminada_Docs.ValorColumn.QualifiedName & ", " &
                    G_GuiaCompRec.PagamentoColumn.QualifiedName & ", " & G_GuiaCompRec.FK_FonteFinanciamentoColumn.QualifiedName & ", " & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ", " & M_ReceitasNaoCobradas.PK_ReceitaNaoCobradaColumn.QualifiedName & " " &
                  "FROM " & Tables.G_GuiaCompRecDescriminada & " INNER JOIN " &
                            Tables.M_RequisicaoFundos & " INNER JOIN " &
                            Tables.M_RequisicaoFundosGuias & " ON " & M_RequisicaoFundos.PK_RequisicaoFundosColumn.QualifiedName & " = " & M_RequisicaoFundosGuias.FK_RequisicaoFundosColumn.QualifiedName & " ON " &
                             G_GuiaCompRecDescriminada.FK_GuiaCompRecColumn.QualifiedName & " = " & M_RequisicaoFundosGuias.FK_GuiaCompRecColumn.QualifiedName & " INNER JOIN " &
                            Tables.M_ReceitasNaoCobradas & " INNER JOIN " &
                             Tables.G_GuiaCompRecDescriminada_Docs & " ON " & M_ReceitasNaoCobradas.FK_FolhaCofreColumn.QualifiedName & " = " & G_GuiaCompRecDescriminada_Docs.FkFolhaCofreColumn.QualifiedName & " ON " &
                            G_GuiaCompRecDescriminada.PK_GuiaCompRecDescColumn.QualifiedName & " = " & G_GuiaCompRecDescriminada_Docs.FK_GuiaCompRecDescColumn.QualifiedName & " INNER JOIN " &
                            Tables.G_GuiaCompRec & " ON " & G_GuiaCompRecDescriminada.FK_GuiaCompRecColumn.QualifiedName & " = " & G_GuiaCompRec.PK_GuiaCompRecColumn.QualifiedName & " INNER JOIN " &
                            Tables.D_FonteFinanciamento & " ON " & G_GuiaCompRec.FK_FonteFinanciamentoColumn.QualifiedName & " = " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " " &
                "WHERE (" & M_RequisicaoFundos.FK_EscolaColumn.QualifiedName & " = @IdEscola) AND (" & M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & G_GuiaCompRecDescriminada_Docs.FkFolhaCofreColumn.QualifiedName & " <> 0) AND " &
                "(" & M_ReceitasNaoCobradas.FK_SetorASEColumn.QualifiedName & " <> 0) "

                SqlStr = SqlStr & "UNION ALL "

                'Saldos Iniciais das rubricas
                Dim CampoValor As String = If(AnoEconomico >= 2018, D_RubricaOrcamentalSetor.ValorDoSetorColumn.QualifiedName, G_GuiaCompRecDescriminada_Docs.ValorColumn.QualifiedName)
                ' Initial balances carry 0 as receipt id; UNION ALL keeps two balances with the
                ' same sector, value, date and source as separate rows. From 2018 the
                ' value is the sector's share of the rubric; before that it is the document line
                ' value. FkFolhaCofre = 0 marks these lines, the opposite of the first half.
                SqlStr = SqlStr & "SELECT " & D_RubricaOrcamentalSetor.FK_SetorColumn.QualifiedName & " AS FK_SetorASE, " & CampoValor & " AS Valor, " &
                 G_GuiaCompRec.PagamentoColumn.QualifiedName & ", " & G_GuiaCompRec.FK_FonteFinanciamentoColumn.QualifiedName & ", " & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ", 0 AS PK_ReceitaNaoCobrada " &
               "FROM " & Tables.G_GuiaCompRecDescriminada_Docs & " INNER JOIN " &
                          Tables.D_RubricasOrcamentais & " ON " & G_GuiaCompRecDescriminada_Docs.FkRubricaSaldoIniColumn.QualifiedName & " = " & D_RubricasOrcamentais.PK_RubricaOrcamentalColumn.QualifiedName & " INNER JOIN " &
                 Tables.D_RubricaOrcamentalSetor & " ON " & D_RubricasOrcamentais.PK_RubricaOrcamentalColumn.QualifiedName & " = " & D_RubricaOrcamentalSetor.FK_RubricaOrcamentalColumn.QualifiedName & " INNER JOIN " &
                        Tables.G_GuiaCompRecDescriminada & " ON " & G_GuiaCompRecDescriminada_Docs.FK_GuiaCompRecDescColumn.QualifiedName & " = " & G_GuiaCompRecDescriminada.PK_GuiaCompRecDescColumn.QualifiedName & " INNER JOIN " &
                         Tables.G_GuiaCompRec & " ON " & G_GuiaCompRecDescriminada.FK_GuiaCompRecColumn.QualifiedName & " = " & G_GuiaCompRec.PK_GuiaCompRecColumn.QualifiedName & " INNER JOIN " &
                         Tables.D_FonteFinanciamento & " ON " & G_GuiaCompRec.FK_FonteFinanciamentoColumn.QualifiedName & " = " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " " &
        "WHERE (" & G_GuiaCompRecDescriminada_Docs.FkFolhaCofreColumn.QualifiedName & " = 0) AND (" & D_RubricasOrcamentais.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND " &
                 "(" & G_GuiaCompRecDescriminada_Docs.FkRubricaSaldoIniColumn.QualifiedName & " <> 0) "
            End If

            ' Runs the chosen receipt query on the Contabilidade connection. Only the school and
            ' year travel as parameters.
            dtReceitas = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlStr, Parameter(Of Integer)("IdEscola", IdEscola),
                             Parameter(Of Integer)("AnoEconomico", AnoEconomico))

            'adiantamentos
            Dim dtAd As New DataTable

            ' Advances, pre-2023: requisition rubric lines with a non-zero value whose source
            ' number is one of the values returned by the FFService helpers, embedded as quoted
            ' literals. Each row yields source number, cash-sheet movement id, source id and a
            ' date.
            If AnoEconomico < 2023 Then
                ' This half dates the advance with M_FolhaCofre.Data. It reaches the movement
                ' record through the sheet whose FK_FolhaCofreInicial matches the entry's sheet.
                SqlStr = "SELECT DISTINCT " & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ", " & D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreMovimentoASEColumn.QualifiedName & ", " &
D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & ", " & M_FolhaCofre.DataColumn.QualifiedName & " " &
                "FROM " & Tables.M_RequisicaoFundos & " INNER JOIN " &
                          Tables.M_RequisicaoFundosRubricas & " ON " & M_RequisicaoFundos.PK_RequisicaoFundosColumn.QualifiedName & " = " & M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn.QualifiedName & " INNER JOIN " &
                          Tables.D_FonteFinanciamento & " ON " & M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn.QualifiedName & " = " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " INNER JOIN " &
                          Tables.M_FolhaCofreEntradaReqFundos & " ON " &
                          M_RequisicaoFundosRubricas.PK_RequisicaoFundosRubricaColumn.QualifiedName & " = " & M_FolhaCofreEntradaReqFundos.FK_RequisicaoFundosValorColumn.QualifiedName & " INNER JOIN " &
                          Tables.M_FolhaCofreEntrada & " ON " & M_FolhaCofreEntradaReqFundos.FK_FolhaCofreEntradaColumn.QualifiedName & " = " & M_FolhaCofreEntrada.PK_FolhaCofreEntradaColumn.QualifiedName & " INNER JOIN " &
                          Tables.M_FolhaCofre & " ON " & M_FolhaCofreEntrada.FK_FolhaCofreColumn.QualifiedName & " = " & M_FolhaCofre.FK_FolhaCofreInicialColumn.QualifiedName & " INNER JOIN " &
                          Tables.D_RegistoFolhaCofreMovimentoASE & " ON " & M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " = " & D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreColumn.QualifiedName & " " &
            "WHERE (" & M_RequisicaoFundos.FK_EscolaColumn.QualifiedName & " = @IdEscola) AND (" & M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & M_RequisicaoFundosRubricas.ValorColumn.QualifiedName & " <> 0) AND " &
            "(" & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " IN ('" & FFService.GetFF_113(AnoEconomico, "") & "', '" & FFService.GetFF_119(AnoEconomico, "") & "', '" & FFService.GetFF_121(AnoEconomico, "019") & "', " &
            "'" & FFService.GetFF_129(AnoEconomico, "019") & "', '" & FFService.GetFF_288(AnoEconomico, "019") & "', '" & FFService.GetFF_243(AnoEconomico, "019") & "', '" & FFService.GetFF_123(AnoEconomico, "019") & "')) "
                ' UNION removes rows repeated between the two dating paths only when the date also
                ' matches.
                SqlStr = SqlStr & "UNION "

                ' This half joins the movement record directly to the entry's own sheet and dates
                ' the row by the rubric's DataPagamento, aliased Data so both halves share column
                ' names.
                SqlStr = SqlStr & "SELECT DISTINCT " & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ", " & D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreMovimentoASEColumn.QualifiedName & ", " &
            D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & ", " & M_RequisicaoFundosRubricas.DataPagamentoColumn.QualifiedName & " AS Data " &
           "FROM " & Tables.M_RequisicaoFundos & " INNER JOIN " &
                     Tables.M_RequisicaoFundosRubricas & " ON " & M_RequisicaoFundos.PK_RequisicaoFundosColumn.QualifiedName & " = " & M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn.QualifiedName & " INNER JOIN " &
                     Tables.D_FonteFinanciamento & " ON " & M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn.QualifiedName & " = " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " INNER JOIN " &
                     Tables.M_FolhaCofreEntradaReqFundos & " ON " &
                     M_RequisicaoFundosRubricas.PK_RequisicaoFundosRubricaColumn.QualifiedName & " = " & M_FolhaCofreEntradaReqFundos.FK_RequisicaoFundosValorColumn.QualifiedName & " INNER JOIN " &
                     Tables.M_FolhaCofreEntrada & " ON " & M_FolhaCofreEntradaReqFundos.FK_FolhaCofreEntradaColumn.QualifiedName & " = " & M_FolhaCofreEntrada.PK_FolhaCofreEntradaColumn.QualifiedName & " INNER JOIN " &
                     Tables.D_RegistoFolhaCofreMovimentoASE & " ON " & M_FolhaCofreEntrada.FK_FolhaCofreColumn.QualifiedName & " = " & D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreColumn.QualifiedName & " " &
           "WHERE (" & M_RequisicaoFundos.FK_EscolaColumn.QualifiedName & " = @IdEscola) AND (" & M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & M_RequisicaoFundosRubricas.ValorColumn.QualifiedName & " <> 0) AND " &
           "(" & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & " IN ('" & FFService.GetFF_113(AnoEconomico, "") & "', '" & FFService.GetFF_119(AnoEconomico, "") & "', '" & FFService.GetFF_121(AnoEconomico, "019") & "', " &
           "'" & FFService.GetFF_129(AnoEconomico, "019") & "', '" & FFService.GetFF_288(AnoEconomico, "019") & "', '" & FFService.GetFF_243(AnoEconomico, "019") & "', '" & FFService.GetFF_123(AnoEconomico, "019") & "')) "

                ' Advance rows are only fetched here; their amounts come later from
                ' F_FolhaCofreEntrada per movement id.
                dtAd = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlStr, Parameter(Of Integer)("IdEscola", IdEscola),
                                Parameter(Of Integer)("AnoEconomico", AnoEconomico))
            Else
                ' From 2023, first find requisitions linked to balance-carryover guides whose
                ' source number, cast to text, ends in '019'. The advance query below is then
                ' limited to those requisition ids.
                SqlStr = "SELECT DISTINCT " & _
                            "M_RequisicaoFundos.PK_RequisicaoFundos " & _
                           "FROM M_RequisicaoFundos INNER JOIN " & _
                             "M_RequisicaoFundosGuias ON M_RequisicaoFundos.PK_RequisicaoFundos = M_RequisicaoFundosGuias.FK_RequisicaoFundos INNER JOIN " & _
                             "G_GuiaRepSaldos ON M_RequisicaoFundosGuias.FK_GuiaRepSaldos = G_GuiaRepSaldos.PK_GuiaRepSaldos INNER JOIN " & _
                             "D_FonteFinanciamento ON G_GuiaRepSaldos.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento " & _
                           "WHERE (M_RequisicaoFundos.FK_Escola = @IdEscola) AND (M_RequisicaoFundos.AnoEconomico = @AnoEconomico) AND " & _
                           "(RIGHT(CAST(D_FonteFinanciamento.NumFonteFinanciamento AS VARCHAR(50)), 3) = '019')"
                Dim dtPedido As DataTable = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlStr, Parameter(Of Integer)("IdEscola", IdEscola),
                                Parameter(Of Integer)("AnoEconomico", AnoEconomico))
                ' With no matching requisition, dtAd stays an empty table, so no advance rows are
                ' added for the year.
                If dtPedido.Rows.Count > 0 Then
                    ' The ids are inlined into the next query through UtilService.BuildIN rather
                    ' than passed as parameters.
                    Dim fksPedidores As List(Of Integer) = DataTables.ColumnAsList(dtPedido, "PK_RequisicaoFundos")

                    ' Same two dating paths as the pre-2023 advance query. The source now comes
                    ' from the requisition header (M_RequisicaoFundos.Fk_FonteFinanciamento)
                    ' instead of the rubric line, and the filter is the requisition id list
                    ' instead of a source-number list.
                    SqlStr = "SELECT DISTINCT " & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ", " & D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreMovimentoASEColumn.QualifiedName & ", " &
    D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & ", " & M_FolhaCofre.DataColumn.QualifiedName & " " &
                    "FROM " & Tables.M_RequisicaoFundos & " INNER JOIN " &
                              Tables.M_RequisicaoFundosRubricas & " ON " & M_RequisicaoFundos.PK_RequisicaoFundosColumn.QualifiedName & " = " & M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn.QualifiedName & " INNER JOIN " &
                              Tables.D_FonteFinanciamento & " ON " & M_RequisicaoFundos.Fk_FonteFinanciamentoColumn.QualifiedName & " = " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " INNER JOIN " &
                              Tables.M_FolhaCofreEntradaReqFundos & " ON " &
                              M_RequisicaoFundosRubricas.PK_RequisicaoFundosRubricaColumn.QualifiedName & " = " & M_FolhaCofreEntradaReqFundos.FK_RequisicaoFundosValorColumn.QualifiedName & " INNER JOIN " &
                              Tables.M_FolhaCofreEntrada & " ON " & M_FolhaCofreEntradaReqFundos.FK_FolhaCofreEntradaColumn.QualifiedName & " = " & M_FolhaCofreEntrada.PK_FolhaCofreEntradaColumn.QualifiedName & " INNER JOIN " &
                              Tables.M_FolhaCofre & " ON " & M_FolhaCofreEntrada.FK_FolhaCofreColumn.QualifiedName & " = " & M_FolhaCofre.FK_FolhaCofreInicialColumn.QualifiedName & " INNER JOIN " &
                              Tables.D_RegistoFolhaCofreMovimentoASE & " ON " & M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " = " & D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreColumn.QualifiedName & " " &
                "WHERE (" & M_RequisicaoFundos.FK_EscolaColumn.QualifiedName & " = @IdEscola) AND (" & M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & M_RequisicaoFundosRubricas.ValorColumn.QualifiedName & " <> 0) AND " &
                "(" & M_RequisicaoFundos.PK_RequisicaoFundosColumn.QualifiedName & " IN " & UtilService.BuildIN(fksPedidores, "") & ") "
                    ' As before, UNION merges only rows equal in number, movement id, source id
                    ' and date.
                    SqlStr = SqlStr & "UNION "

                    SqlStr = SqlStr & "SELECT DISTINCT " & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & ", " & D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreMovimentoASEColumn.QualifiedName & ", " &
                D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & ", " & M_RequisicaoFundosRubricas.DataPagamentoColumn.QualifiedName & " AS Data " &
               "FROM " & Tables.M_RequisicaoFundos & " INNER JOIN " &
                         Tables.M_RequisicaoFundosRubricas & " ON " & M_RequisicaoFundos.PK_RequisicaoFundosColumn.QualifiedName & " = " & M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn.QualifiedName & " INNER JOIN " &
                         Tables.D_FonteFinanciamento & " ON " & M_RequisicaoFundos.Fk_FonteFinanciamentoColumn.QualifiedName & " = " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & " INNER JOIN " &
                         Tables.M_FolhaCofreEntradaReqFundos & " ON " &
                         M_RequisicaoFundosRubricas.PK_RequisicaoFundosRubricaColumn.QualifiedName & " = " & M_FolhaCofreEntradaReqFundos.FK_RequisicaoFundosValorColumn.QualifiedName & " INNER JOIN " &
                         Tables.M_FolhaCofreEntrada & " ON " & M_FolhaCofreEntradaReqFundos.FK_FolhaCofreEntradaColumn.QualifiedName & " = " & M_FolhaCofreEntrada.PK_FolhaCofreEntradaColumn.QualifiedName & " INNER JOIN " &
                         Tables.D_RegistoFolhaCofreMovimentoASE & " ON " & M_FolhaCofreEntrada.FK_FolhaCofreColumn.QualifiedName & " = " & D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreColumn.QualifiedName & " " &
                "WHERE (" & M_RequisicaoFundos.FK_EscolaColumn.QualifiedName & " = @IdEscola) AND (" & M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & M_RequisicaoFundosRubricas.ValorColumn.QualifiedName & " <> 0) AND " &
                "(" & M_RequisicaoFundos.PK_RequisicaoFundosColumn.QualifiedName & " IN " & UtilService.BuildIN(fksPedidores, "") & ") "


                    ' dtAd ends with columns NumFonteFinanciamento, FK_FolhaCofreMovimentoASE,
                    ' PK_FonteFinanciamento and Data, in either year branch.
                    dtAd = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlStr, Parameter(Of Integer)("IdEscola", IdEscola),
                                Parameter(Of Integer)("AnoEconomico", AnoEconomico))

                End If
            End If

            '======================================================================
            '' 1.2. Adicionar ao resultado da descriminação das receitas correntes
            '' 1.3. Adicionar ao resultado da descriminação de pagamentos
            '' 1.4. Adicionar ao resultado da descriminação de adiantamentos
            '======================================================================
            'Vou buscar as FKs das folhas do mapa C

            fks_folha_mapac = New List(Of Integer)
            ' Distinct movement ids only, so each cash sheet's sector values are fetched once even
            ' if several advance rows point to it.
            If dtAd.Rows.Count > 0 Then fks_folha_mapac = DataTables.Distinct(dtAd, "FK_FolhaCofreMovimentoASE").ToList()

            'Buscar valores do sector a essas folhas
            Dim dtValoresSector As New DataTable
            ' The guard avoids building an IN clause from an empty list. When there are no ids, no
            ' advance rows are added.
            If fks_folha_mapac.Count > 0 Then
                ' Per-sector amounts for each movement are read from F_FolhaCofreEntrada, keyed by
                ' FK_FolhaCofreMovimento.
                SqlStr = "SELECT FK_Sector, Valor, FK_FolhaCofreMovimento "
                SqlStr &= "FROM F_FolhaCofreEntrada "
                SqlStr = SqlStr & "WHERE (FK_FolhaCofreMovimento IN " & UtilService.BuildIN(fks_folha_mapac, "") & ") "

                ' This query runs on the InovarAse connection, not Contabilidade. The id list is
                ' already inlined, hence EmptyParam.
                dtValoresSector = Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, SqlStr, EmptyParam)

                'Adicionar ao datatable das receitas
                For Each dr As DataRow In dtAd.Rows
                    ' The defaults passed to DataRows.Try (0, "0", 1900-01-01) are the values used
                    ' when a column cannot be read. They feed straight into the added receipt
                    ' rows.
                    Dim idff = DataRows.Try(dr, "PK_FonteFinanciamento", 0)
                    Dim sqlFF = DataRows.Try(dr, "NumFonteFinanciamento", "0")
                    ' Only the date part is kept. The advance row therefore always carries a
                    ' non-null Pagamento value.
                    Dim dataf = DataRows.Try(dr, "Data", New Date(1900, 1, 1)).Date
                    Dim idmap = DataRows.Try(dr, "FK_FolhaCofreMovimentoASE", 0)
                    'Buscar a coleção de valores pelo idmap C
                    Dim sla As DataRow() = dtValoresSector.Select("FK_FolhaCofreMovimento = " & idmap & "")
                    ' One advance row fans out into one receipt row per sector entry. Two advance
                    ' rows sharing a movement id but differing in date add the same sector amounts
                    ' twice.
                    For Each s In sla
                        ' Positional add in dtReceitas column order: sector, value, payment date,
                        ' source id, source number, receipt id 0.
                        dtReceitas.Rows.Add(DataRows.Try(s, "FK_Sector", 0), DataRows.Try(s, "Valor", 0.0),
                                           dataf, idff, sqlFF, 0)
                    Next
                Next
            End If
            'Limpar o datatable e tirar a nulidade para os campos não inteiros
            DataTables.UnNullify(dtReceitas)

            'Juntar ao final de tablea antes encontradas
            Dim fksSetoresFF As New List(Of String)
            ' Collects each distinct sector/source pair seen in the receipts. For example, sector
            ' 7 with source id 42 gives the key "7#42". The list keeps first-seen order, which
            ' becomes the order of the result.
            For Each dr As DataRow In dtReceitas.Rows
                Dim idff = DataRows.Try(dr, "FK_FonteFinanciamento", 0)
                Dim idsector = DataRows.Try(dr, "FK_SetorASE", 0)
                Dim RefSetorFF = idsector & "#" & idff
                If Not fksSetoresFF.Contains(RefSetorFF) Then fksSetoresFF.Add(RefSetorFF)
            Next

            '' 1.4
            '===>Encargos
            Dim servicose As New SaseService
            ' Charge rows for the school and year. Later code reads columns IDFF, FK_Setor, FF,
            ' Total and DataPagamento from them.
            Dim dtDespesasEncargosASE = servicose.GetEncargosParaDiscriminacaoSaldos(IdEscola, AnoEconomico, lstFolios)

            'Preparar para inserir os encargos do mês
            For Each dre As DataRow In dtDespesasEncargosASE.Rows
                ' Builds the charge key the same way as the receipt keys, so "7#42" from either
                ' table means the same pair.
                Dim idff = DataRows.Try(dre, "IDFF", 0)
                Dim idsector = DataRows.Try(dre, "FK_Setor", 0)
                Dim RefFC = idsector & "#" & idff

                '10/04/2017
                If fksSetoresFF.Contains(RefFC) Then

                Else


                    'Setar a fonte de financiamento
                    Dim sqlff = DataRows.Try(dre, "FF", "0")
                    ' A blank source number is stored as "0", matching the default used when the
                    ' column is missing.
                    If Trim(sqlff) = "" Then sqlff = "0"
                    'Criar uma linha na data table das receitas
                    dtReceitas.Rows.Add(idsector, 0, Nothing, idff, sqlff, 0)

                    'Adicionar à referencia
                    fksSetoresFF.Add(RefFC)
                End If

            Next
            ' Caches each sector's abbreviation so a Sector object is loaded once per sector id,
            ' not once per source.
            Dim DicSetores As New Dictionary(Of Integer, String)

            ''Fazer a descrimição
            For Each rf As String In fksSetoresFF
                'IDSector
                Dim vals = Split(rf, "#")
                ' Splits the key back into sector (first part) and source id (second part). "7#42"
                ' gives source 42, sector 7.
                Dim fksfc = CInt(vals(1))
                Dim idsector As Integer = CInt(vals(0))
                'Vai buscar a sigla ao neuro
                Dim civ As String = ""
                Dim DS As String = ""

                ' Sector 0 gets no lookup and keeps an empty abbreviation. The line-output check
                ' later drops it.
                If idsector <> 0 Then
                    If Not DicSetores.ContainsKey(idsector) Then
                        Dim sectr As New InovarDal.DALSASE.Sector(idsector)
                        DicSetores.Add(idsector, sectr.AbreviaturaSector)
                    End If
                    civ = DicSetores(idsector)

                End If

                'Buscar as receitas:
                Dim CorrenteValor As Double = 0, DespValor As Double = 0, TSSb As Double = 0, TSS As Double = 0, TFF As Double = 0

                '2018-11-26 discriminado por setor: vamos buscar o movimento em caixa por FF e por setor.

                Dim filtro As String

                ' Receipts are rows for this pair that have a payment date. These include the
                ' advance rows added above, since those always carry a date.
                filtro = "FK_FonteFinanciamento = " & fksfc & " AND FK_SetorAse = " & idsector & " AND Pagamento is not NULL"

                Dim drRS As DataRow() = dtReceitas.Select(filtro)

                'Buscar as receitas
                For Each r As DataRow In drRS
                    ' CorrenteValor sums every matching receipt row, including the zero-value
                    ' placeholders, which add nothing.
                    CorrenteValor += DataRows.Try(r, "Valor", 0.0)
                Next

                'Buscaros pagamentos
                filtro = "IDFF = " & fksfc & " AND FK_Setor = " & idsector & " AND DataPagamento is not NULL"

                'Filtrar pelo sector e ff.
                Dim drSa As DataRow() = dtDespesasEncargosASE.Select(filtro)

                ' DespValor sums the Total of charges for this pair that have a DataPagamento.
                For Each r As DataRow In drSa
                    DespValor += DataRows.Try(r, "Total", 0.0)
                Next

                ' Balance is receipts minus paid charges, rounded to 2 places. Receipts of 500 and
                ' paid charges of 320.5 give TSS 179.5.
                TSS = UtilService.Arredonda(CorrenteValor - DespValor, 2)

                'Total ASE por pagar
                filtro = "IDFF = " & fksfc & " AND FK_Setor = " & idsector & " AND DataPagamento is NULL"
                ' Charges still without a payment date are summed separately as the amount still
                ' to pay.
                Dim drSasePag As DataRow() = dtDespesasEncargosASE.Select(filtro)
                For Each r As DataRow In drSasePag
                    TSSb += DataRows.Try(r, "Total", 0.0)
                Next

                'Adiantamentos
                Dim drAdiant As DataRow() = dtReceitas.Select("FK_FonteFinanciamento = " & fksfc & " AND FK_SetorAse = " & idsector & " AND Pagamento is NULL")
                ' Rows with no payment date count here. This includes 2023+ receipt rows whose
                ' requisition rubric lines were all undated.
                For Each r As DataRow In drAdiant
                    TFF += DataRows.Try(r, "Valor", 0.0)
                Next

                ''13-06-2018
                '' Mostrar sempre o setor.
                '' Não mostrar o que não tem setor ... salvas, são as despesas de SASE realizadas com atraso e as receitas

                If Not civ = "" AndAlso (Not (CorrenteValor = 0 AndAlso DespValor = 0 AndAlso TSS = 0 AndAlso TSSb = 0) _
                       OrElse Not TFF = 0) Then

                    ' Loads the funding source by id only to print its number on the line.
                    Dim FFs As New DALContab.D_FonteFinanciamento(fksfc)
                    ' Values are passed in the order abbreviation, source number, receipts, paid
                    ' charges, balance, unpaid, advances. All amounts except TSS are rounded here;
                    ' TSS was already rounded.
                    res.Add(New DTOdescriminacaoSaldos.LinhasSetor(civ, FFs.NumFonteFinanciamento, UtilService.Arredonda(CorrenteValor, 2), UtilService.Arredonda(DespValor, 2), TSS, UtilService.Arredonda(TSSb, 2), UtilService.Arredonda(TFF, 2)))
                End If

            Next


            ''=============================================================================================================================================================================================================
            'Limpar o resultados: Eliminar entradas duplicadas e fonte idêntica por setores
            ''=============================================================================================================================================================================================================

            Dim LinhasExclusao As New List(Of DTOdescriminacaoSaldos.LinhasSetor)
            ' Distinct (abbreviation, source number) pairs. Different sector ids with the same
            ' abbreviation, or different source ids with the same number, produce lines sharing
            ' one pair.
            Dim disDescriminacao As New List(Of Tuple(Of String, String))
            For Each orc In res
                'Limpar a data tables:
                Dim tp = Tuple.Create(orc.Setor, orc.FF)
                If Not disDescriminacao.Contains(tp) Then disDescriminacao.Add(tp)
            Next
            For Each tp In disDescriminacao
                ' Matches lines by the concatenated "Setor#FF" text of the pair, in their order
                ' within res.
                Dim linha = res.FindAll(Function(x) (x.Setor & "#" & x.FF) = (tp.Item1 & "#" & tp.Item2))
                ' A single-line group needs no merging and is left as it is.
                If linha.Count > 1 Then
                    Dim count = 0
                    'Juntar as linhas
                    For Each d In linha
                        ' The first line of the group is the survivor and absorbs the amounts of
                        ' every later line.
                        If count = 0 Then
                            'A primeira fica na descriminação definitiva
                            count += 1
                        Else
                            ' Each amount is re-rounded after adding. Receipts of 10 and 5.25 on
                            ' two lines give 15.25 on the surviving line.
                            linha.Item(0).Receitas = UtilService.Arredonda(linha.Item(0).Receitas + d.Receitas, 2)
                            linha.Item(0).Despesas = UtilService.Arredonda(linha.Item(0).Despesas + d.Despesas, 2)
                            linha.Item(0).Saldo = UtilService.Arredonda(linha.Item(0).Saldo + d.Saldo, 2)
                            linha.Item(0).PorPagar = UtilService.Arredonda(linha.Item(0).PorPagar + d.PorPagar, 2)
                            linha.Item(0).Requisicao = UtilService.Arredonda(linha.Item(0).Requisicao + d.Requisicao, 2)
                            ' The absorbed line is only queued here; it is taken out of res after
                            ' all groups are merged.
                            LinhasExclusao.Add(d)
                        End If
                    Next

                End If
            Next

            If LinhasExclusao.Count > 0 Then
                'Remover estes do resultado:
                For Each fh In LinhasExclusao
                    ' Each absorbed line is removed from res, so one line per pair remains,
                    ' carrying the summed totals.
                    res.Remove(fh)
                Next
            End If

            ' The list follows the order in which sector/source keys were first seen, minus the
            ' merged duplicates.
            Return res

        End Function


    End Class

End Namespace
