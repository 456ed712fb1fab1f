' Get_PExp turns the account entries of IDEscola for one period of Ano into a list of PExp export
' records. Mes selects the period: 0 is the opening balances, 13 and 14 are the two closing code
' sets, and 1 to 12 is a calendar month. The method loads the DTOLancamentoContaPOC rows for that
' period and drops rows that belong to another period. It then loads, once and before the main
' loop, every related set the builders receive as arguments: encargos, supplier NIF maps, reversed
' RDFRELNEC entries, deleted folhas de cofre, future reversals and cabimentos. It also clears and
' refills several class fields. Each entry key is then sent, by its type code, to one Get_PExp_*
' builder, and records that are equal under PExp's = operator are merged into one.
Imports ContabilidadeDAL.DALDTOs
Imports TribunalContasModels.Models.TCModels
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Collections
Imports ContabilidadeDAL.EXP_POCE
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DAL.MovimentosSearcherHelper
Imports GalmelioService.SharedService

Namespace DAL

    Partial Public Class ExpMovimentos

        ''' <summary>
        ''' Returns one PExp per distinct record, with p_vrb lists joined across entries that map to
        ''' the same record. AnoLetivo is only passed through to the builders. A Mes value outside 0
        ''' to 14 reaches New DateTime with an invalid month and throws ArgumentOutOfRangeException
        ''' before anything is loaded.
        ''' </summary>
        Private Function Get_PExp(IDEscola As Integer, AnoLetivo As String, Ano As Integer, Mes As Integer) As List(Of PExp)
            ' Each service is created once per call and shared by every lookup below, so the
            ' loading work happens before the per-entry loop rather than inside it.
            Dim SvcContas As New ContasService
            Dim SvcBalancete As New BalanceteService
            Dim SvcEncargo As New EncargosService
            Dim SvcContabilidadeAnalitica As New ContabilidadeAnaliticaService
            Dim SvcLancPocExtra As New LancPocExtraService
            Dim SvcSase As New SaseService
            Dim svcFornecedor As New FornecedorService
            Dim SvcRelacaoNecessidades As New RelacaoNecessidadesService

            ' Lista is the result. A new record is added only when no equal record is already
            ' present; otherwise its p_vrb items are appended to the first equal one.
            Dim Lista As New List(Of PExp)

            ' This method only clears these two class dictionaries and never refills them, so
            ' every call starts with both empty and keeps nothing from an earlier school or
            ' period.
            _DictFFAtivClassif.Clear()
            _DictFFAtivClassifAse.Clear()

            ' Assigning Nothing to a Date gives DateTime.MinValue. Mes 0 keeps these values, which
            ' causes no harm because only the monthly branch of the next Select reads them.
            Dim ZDataInicio As Date = Nothing
            Dim ZDataFim As Date = Nothing
            Dim LanContasPoc As List(Of DTOLancamentoContaPOC)

            ' The first Select only fixes the date window. Case 0 is deliberately empty because
            ' opening balances are fetched by year, not by date range.
            Select Case Mes
                Case 0

                ' Both closing periods use December as their window, but their own branch below
                ' queries the whole year, so these dates are not used for Mes 13 or 14.
                Case 13, 14
                    ZDataInicio = New DateTime(Ano, 12, 1).Date
                    ZDataFim = New DateTime(Ano, 12, 31).Date
                Case Else
                    ' Worked example: Mes 2 starts on the first of February; AddMonths(1) moves to
                    ' the first of March and AddDays(-1) moves back to the last day of February.
                    ' That gives 28 or 29 days with no leap-year check. Mes 12 runs from 1
                    ' December to 31 December.
                    ZDataInicio = New DateTime(Ano, Mes, 1).Date
                    ZDataFim = ZDataInicio.AddMonths(1).AddDays(-1).Date
            End Select

            ' Every branch of the next Select reassigns LanContasPoc, so this empty list is only
            ' the value held until that Select runs.
            LanContasPoc = New List(Of DTOLancamentoContaPOC)

            Select Case Mes
                Case 0
                    ' Mes 0 exports only opening balances, taken from the same source that later
                    ' months use to exclude them.
                    LanContasPoc = SvcContas.GetLancamentoContaPOC_ParaExpSaldosIniciais(IDEscola, Ano)
                    ' Keeps only rows dated the first day of Ano. Because both day and month are 1
                    ' in the built string, day-first and month-first parsing read it the same way.
                    LanContasPoc.RemoveAll(Function(w) w._DataLancamento.Date <> CDate("1/1/" & Ano))
                Case 13
                    Dim Svc As New ContasEncerramentoOrcamentalService
                    ' Mes 13 takes, across the whole year, the entries whose type code is in the
                    ' first closing code set.
                    LanContasPoc = Svc.GetLancamentos(IDEscola, Ano, ContasEncerramentoOrcamentalService.GetCodigosParaEncerramentoMes13, New Date(Ano, 1, 1), New Date(Ano, 12, 31))
                Case 14
                    Dim Svc As New ContasEncerramentoOrcamentalService
                    ' Mes 14 does the same with the second closing code set, so the two closing
                    ' exports never share a type-code list.
                    LanContasPoc = Svc.GetLancamentos(IDEscola, Ano, ContasEncerramentoOrcamentalService.GetCodigosParaEncerramentoMes14, New Date(Ano, 1, 1), New Date(Ano, 12, 31))
                Case Else
                    ' A normal month loads every entry dated inside the window computed above; the
                    ' year tests that follow strip out what belongs to another period.
                    LanContasPoc = SvcContas.GetLancamentoContaPOC_ParaIGEFE(IDEscola, ZDataInicio, ZDataFim)

                    ' In the first year branch, entries whose type is a closing code are removed,
                    ' so they appear only in the Mes 13 and Mes 14 exports. Years before that
                    ' branch keep every row loaded.
                    If Ano = 2018 Then
                        ' Temos que retirar os lancamentos de abertura e encerramento...
                        Dim ILC As New ContasEncerramentoOrcamentalService
                        ' The Mes 14 codes are appended onto the list returned for Mes 13, so a
                        ' single Contains test covers both sets.
                        Dim LCODsToExlude As List(Of String) = ContasEncerramentoOrcamentalService.GetCodigosParaEncerramentoMes13
                        LCODsToExlude.AddRange(ContasEncerramentoOrcamentalService.GetCodigosParaEncerramentoMes14)

                        ' An empty code list would remove nothing, so the RemoveAll scan is
                        ' skipped.
                        If LCODsToExlude.Count > 0 Then
                            LanContasPoc.RemoveAll(Function(w) LCODsToExlude.Contains(w._CodigoTipoLancamento))
                        End If
                    ElseIf Ano >= 2019 Then
                        ' For the later years, entries that also appear among the opening-balance
                        ' entries are removed from the month, so they are exported once, under Mes
                        ' 0, and not again in the month that contains their date.
                        Dim LanSaldosInic As List(Of DTOLancamentoContaPOC) = SvcContas.GetLancamentoContaPOC_ParaExpSaldosIniciais(IDEscola, Ano)

                        ' When there are no opening balances the lookup is skipped and the month
                        ' list is left as loaded.
                        If LanSaldosInic.Count > 0 Then
                            Dim LPKs = LanSaldosInic.Distinct(Function(x) x._PKLancamentoConta).ToList
                            LanContasPoc.RemoveAll(Function(w) LPKs.Contains(w._PKLancamentoConta))
                        End If

                        Dim ILC As New ContasEncerramentoOrcamentalService

                        ' The same removal of closing-code entries as in the first year branch,
                        ' applied after the opening-balance removal; the two removals are
                        ' independent, so their order does not change the result.
                        Dim LCODsToExlude As List(Of String) = ContasEncerramentoOrcamentalService.GetCodigosParaEncerramentoMes13
                        LCODsToExlude.AddRange(ContasEncerramentoOrcamentalService.GetCodigosParaEncerramentoMes14)

                        If LCODsToExlude.Count > 0 Then
                            LanContasPoc.RemoveAll(Function(w) LCODsToExlude.Contains(w._CodigoTipoLancamento))
                        End If
                    End If
            End Select


            ' An entry usually has several rows, one per account line, all sharing
            ' _PKLancamentoConta. The distinct keys drive the main loop, so each entry is built
            ' once. Because LanContasPoc is not changed after this point, every key here has at
            ' least one row.
            Dim LPKsLan As List(Of Integer) = LanContasPoc.Select(Function(w) w._PKLancamentoConta).Distinct.ToList
            ' The complementary folha de cofre encargo keys for the year are passed only to the
            ' Get_PExp_RDF calls.
            Dim LPKsEncargosFolhaCofreComplementar As List(Of Integer) = SvcBalancete.GetListaPKEncargosFolhaCofreComplementar(IDEscola, Ano)
            ' Unlike the key lists built further down, these four lists are not filtered on > 0,
            ' so the key 0 from rows without such a link is kept as an element.
            Dim LPKsEncargos As List(Of Integer) = LanContasPoc.Select(Function(w) w._FKEncargo).Distinct.ToList
            Dim LPKsEncargosASE As List(Of Integer) = LanContasPoc.Select(Function(w) w._FKEncargoSASE).Distinct.ToList
            Dim LPKsFolhasCofreCab As List(Of Integer) = LanContasPoc.Select(Function(w) w._FKFolhaCofre).Distinct.ToList
            Dim LPKsFolhasCofreASE As List(Of Integer) = LanContasPoc.Select(Function(w) w._FKFolhaCofreSASE).Distinct.ToList
            ' Encargos are fetched in bulk for every key collected from the period's rows, so the
            ' builders can pick them from LEncargos instead of querying per entry.
            Dim LEncargos As List(Of DTOEncargo) = SvcEncargo.GetEncargo(LPKsEncargos, False)

            ' The ASE encargos are appended to the same list, so a single list serves both kinds.
            ' This must run before the NIF lookup below, which reads the combined list.
            LEncargos.AddRange(SvcSase.GetEncargoASE(IDEscola, LPKsEncargosASE))

            ' This is the movement list for this Ano and Mes. Only the Get_PExp_RDF calls receive
            ' it.
            Dim DictMovimentos As List(Of JS_Movimento) = MovimentosSearcherHelper.GetDictMovimentos(Ano, Mes)
            ' The DataTable is built once per call and shared by all Get_PExp_RDF calls. Its flag
            ' is whether LPKsEncargosASE has any element.
            Dim T As DataTable = New UtilsExpMovimentos().BuilDataTableEncApagados(Ano, LPKsEncargosASE.Count > 0, "ExpMovimentos")

            ' The supplier NIF maps are derived from the combined encargo list and are handed only
            ' to the Get_PExp_RDF calls.
            Dim DictNIFSFornecedores As Dictionary(Of String, Dictionary(Of Integer, String)) = svcFornecedor.GetNIFSFornecedores_ExportacaoIGEFE(LEncargos)

            ' Rows whose type is RDFRELNEC are the ones other entries can be reversed against.
            ' Their keys are collected so that membership can be tested with a dictionary.
            Dim LancsEX As List(Of DTOLancamentoContaPOC) = LanContasPoc.Where(Function(w) w._CodigoTipoLancamento = "RDFRELNEC").ToList
            Dim LPKsLanEX As List(Of Integer) = LancsEX.Select(Function(w) w._PKLancamentoConta).ToList
            Dim LPKsLanEXASE As List(Of Integer) = LancsEX.Select(Function(w) w._PKLancamentoConta).ToList

            ' Both lookups start empty and are replaced only when there are keys. With no keys,
            ' ContainsKey returns False and the split loop below copies nothing.
            Dim _DcPKLancEX As New Dictionary(Of Integer, Integer)
            Dim _DcPKLancEXASE As New Dictionary(Of Integer, Integer)
            If LPKsLanEX.Count > 0 Then
                ' The dictionary is used only for ContainsKey, which keeps the split loop below a
                ' constant-time test per row instead of a scan of a list.
                _DcPKLancEX = LPKsLanEX.ToDictionaryKeepLast(Function(x) x, Function(y) y)
            End If
            If LPKsLanEXASE.Count > 0 Then
                _DcPKLancEXASE = LPKsLanEXASE.ToDictionaryKeepLast(Function(x) x, Function(y) y)
            End If

            ' _LRDFS collects every row, not just the first one, of each RDFRELNEC entry. This
            ' list and _LRDFS_ASE are passed to every builder call in the loop.
            Dim _LRDFS As New List(Of DTOLancamentoContaPOC)
            Dim _LRDFS_ASE As New List(Of DTOLancamentoContaPOC)
            For Each LanCont In LanContasPoc
                ' The If/ElseIf means a row whose key is in both lookups goes only to _LRDFS,
                ' never to both lists.
                If _DcPKLancEX.ContainsKey(LanCont._PKLancamentoConta) Then
                    _LRDFS.Add(LanCont)
                ElseIf _DcPKLancEXASE.ContainsKey(LanCont._PKLancamentoConta) Then
                    _LRDFS_ASE.Add(LanCont)
                End If
            Next

            ' Maps each RDFRELNEC entry key to the key it reverses (_AnulacaoDePK). Only the first
            ' row of each entry is used, because all rows of an entry share the key.
            Dim _DcPKANuladoPK As New Dictionary(Of Integer, Integer)
            For Each RDF In _LRDFS
                ' Dictionary.Add throws on a duplicate key, and a multi-row entry would repeat its
                ' key, so the key is added only once.
                If Not _DcPKANuladoPK.ContainsKey(RDF._PKLancamentoConta) Then
                    _DcPKANuladoPK.Add(RDF._PKLancamentoConta, RDF._AnulacaoDePK)
                End If
            Next
            ' Any entry reversed by an RDFRELNEC entry that has no row in _LRDFS is loaded by key
            ' for Ano and appended. The builders then also get rows for those reversed entries.
            Dim LPKsRRDFForaMes As New List(Of Integer)
            ' Worked example: with the map 10→0, 11→7 and 12→10, the value 0 is skipped because it
            ' is not > 0. Value 7 is added because no RDFRELNEC entry in the period has key 7.
            ' Value 10 is skipped because entry 10 is already in _LRDFS. So only key 7 is loaded.
            For Each PK In _DcPKANuladoPK.Values
                ' The Contains check keeps the load list free of duplicates when several entries
                ' reverse the same key.
                If PK > 0 AndAlso Not _DcPKANuladoPK.ContainsKey(PK) AndAlso Not LPKsRRDFForaMes.Contains(PK) Then
                    LPKsRRDFForaMes.Add(PK)
                End If
            Next
            If LPKsRRDFForaMes.Count > 0 Then
                ' The reversed rows are loaded for the whole Ano, not just this month, and
                ' appended after the period's own rows in _LRDFS.
                _LRDFS.AddRange(SvcContas.GetLancamentoContaPOC(IDEscola, LPKsRRDFForaMes, Ano, False))
            End If

            ' The field is cleared and then pointed at the dictionary returned for LCodNivel, so
            ' it holds only the values for this period's nivel codes.
            _DcCodEscolaPerc.Clear()
            ' Collects the distinct _FKNivelCodigo values of RDF and RDFAUT rows that carry a
            ' folha de cofre key; other entry types do not affect the percentages loaded.
            Dim LCodNivel As List(Of Integer) = (From c In LanContasPoc
                                                 Where ((c._CodigoTipoLancamento = "RDF" AndAlso c._FKFolhaCofre > 0) OrElse (c._CodigoTipoLancamento = "RDFAUT" AndAlso c._FKFolhaCofre > 0)) AndAlso
                                              c._CodigoTipoLancamento <> "REGMANUAL"
                                                 Select c._FKNivelCodigo).Distinct.ToList
            _DcCodEscolaPerc = SvcContabilidadeAnalitica.GetDcCodEscolaPerc(LCodNivel, Ano)

            ' Only ANALITICA rows are sent to GetValoresOrigemLanc. The result is kept in a class
            ' field and is not passed to any builder here.
            Dim LAnalit As List(Of DTOLancamentoContaPOC) = LanContasPoc.Where(Function(w) (w._CodigoTipoLancamento = "ANALITICA")).ToList
            _LValoresImputacaoAnalitica = SvcContabilidadeAnalitica.GetValoresOrigemLanc(LAnalit, Ano)
            ' Cabimentos are loaded for every entry key of the period in one call and passed to
            ' the RDF, FOLHASVAUTPAG, GUIASPAUTPAG, FOLHASVCAB and FOLHASVCOMP builders.
            Dim _LCabimentosL As List(Of DTOLancamentoContaPOCExtra) = SvcLancPocExtra.GetLancamentoPOCExtra(IDEscola, Ano, LPKsLan)
            ' The relação de necessidades key maps are built from all the period's rows and passed
            ' only to Get_PExp_RDF and Get_PExp_RDF_TRANSF.
            Dim DictPKSRelNec As List(Of Dictionary(Of Integer, Integer)) = SvcRelacaoNecessidades.GetPKSRelNec_Encargos_FolhaCofre(LanContasPoc)

            ' These lists drop the key 0, so rows without a folha de cofre do not enter the
            ' deleted-folha lookup.
            Dim LPKsFC As List(Of Integer) = LanContasPoc.Where(Function(w) w._FKFolhaCofre > 0).Select(Function(s) s._FKFolhaCofre).Distinct.ToList
            Dim LPKsFCAse As List(Of Integer) = LanContasPoc.Where(Function(w) w._FKFolhaCofreSASE > 0).Select(Function(s) s._FKFolhaCofreSASE).Distinct.ToList
            ' A single lookup covers both plain and SASE folhas de cofre. The result is passed to
            ' the RDF, FCRECCOL, guia de material, FCPAGFOLHASV and FCGUIASPES builders.
            Dim LFC_Apagadas As List(Of DTOFolhaCofreApagada) = (New FolhaCofreService).GetDadosFolhaCofreApagada(LPKsFC, LPKsFCAse)
            Dim LPKsReq As List(Of Integer) = LanContasPoc.Where(Function(w) w._FKRequisicaoMaterial > 0).Select(Function(s) s._FKRequisicaoMaterial).Distinct.ToList

            ' The two calls differ only in the final flag. The first list goes to the REQMATE
            ' builder and the second to the FCREQMATE builder.
            Dim _LReqFundosEstCurrFut_MatTRUE As List(Of Tuple(Of Integer, String, String)) = GetReqFundosEstornadasFuturo(LPKsReq, Ano, IDEscola, False)
            Dim _LReqFundosEstCurrFut_MatFALSE As List(Of Tuple(Of Integer, String, String)) = GetReqFundosEstornadasFuturo(LPKsReq, Ano, IDEscola, True)

            ' Receita keys are filtered on > 0. Of the two lists below, the False one is used by
            ' RECEITANAOCOBRADA and the True one by FCRECCOL5 and FCRECCOL6.
            Dim LPKsReceita As List(Of Integer) = LanContasPoc.Where(Function(w) w._FKReceitaNaoCobrada > 0).Select(Function(s) s._FKReceitaNaoCobrada).Distinct.ToList
            Dim _LRecNCEstornadasFuturo_FC As List(Of Tuple(Of Integer, String, String)) = GetReceitasNCEstornadasFuturo(LPKsReceita, Ano, IDEscola, False)
            Dim _LRecNCEstornadasFuturo_CARTOES As List(Of Tuple(Of Integer, String, String)) = GetReceitasNCEstornadasFuturo(LPKsReceita, Ano, IDEscola, True)

            ' Future encargo reversals are built separately for plain and ASE keys. Only the RDF,
            ' RDFRELNEC and RDFLIBERTMONT calls receive them; the other RDF-builder cases pass
            ' Nothing.
            Dim _LEncsEstornadasFuturo_EP As List(Of Tuple(Of Integer, String, String)) = GetEncargoEstornadosFuturo(Ano, LPKsEncargos, False)
            Dim _LEncsEstornadasFuturo_ASE As List(Of Tuple(Of Integer, String, String)) = GetEncargoEstornadosFuturo(Ano, LPKsEncargosASE, True)

            ' The future-reversal list for guias is passed only to GUIASCOMPREC and
            ' GUIASMCRAUTPAG.
            Dim LPKsGuia As List(Of Integer) = LanContasPoc.Where(Function(w) w._FKGuiaMaterial > 0).Select(Function(s) s._FKGuiaMaterial).Distinct.ToList
            Dim _LTupGuiasCompRecEstornadosFuturo As List(Of Tuple(Of Integer, String, String)) = GetGuiasCompRecEstornadasFuturo(LPKsGuia, Ano, IDEscola)
            ' The cabimento numbers are stored in a class field from the four unfiltered encargo
            ' and folha de cofre key lists, and are ready before the first builder runs.
            _DTNumeroCabimentoRelNec = (New RelacaoNecessidadesService).GetNumeroCabimento_IGEFE(Ano, LPKsEncargos, LPKsEncargosASE, LPKsFolhasCofreCab, LPKsFolhasCofreASE)

            ' One pass per distinct entry key. Every builder gets the entry's rows plus the shared
            ' lookups loaded above.
            For I As Integer = 0 To LPKsLan.Count - 1
                Dim LPKLan As Integer = LPKsLan(I)
                ' All rows of the entry are gathered by a scan of the whole period list, so the
                ' cost grows with entries times rows.
                Dim LLancamentos As List(Of DTOLancamentoContaPOC) = LanContasPoc.Where(Function(w) w._PKLancamentoConta = LPKLan).ToList
                ' FirstOrDefault cannot return Nothing here, because the key was taken from
                ' LanContasPoc. The first row's type code, date and foreign keys stand for the
                ' whole entry.
                Dim Lancamento As DTOLancamentoContaPOC = LLancamentos.FirstOrDefault
                Dim CodigoClassLanc As String = Lancamento._CodigoTipoLancamento
                Dim ZData As Date = Lancamento._DataLancamento.Date


                ' The first row's type code picks the builder. A code with no Case below, or with
                ' an explicit Continue For, adds nothing to Lista.
                Select Case CodigoClassLanc
                    Case "RDF"
                        Dim ExpMovRDF As PExp = Nothing
                        ' Get_PExp_RDF serves seven type codes. This case and RDFAUT and FCPRDF
                        ' pass all four relação de necessidades and encargo keys. They differ in
                        ' the four literals after the folha de cofre keys ("D", 6, "104", "9"
                        ' here) and in whether the future-reversal lists or Nothing are passed.
                        ExpMovRDF = Get_PExp_RDF(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKRelacaoNecessidades, Lancamento._FKRelacaoNecessidadesSASE, Lancamento._FKEncargo, Lancamento._FKEncargoSASE, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, LPKsEncargosFolhaCofreComplementar, Lancamento._FKFolhaCofre, Lancamento._FKFolhaCofreSASE, "D", 6, "104", "9", LEncargos, _LRDFS, _LRDFS_ASE, DictNIFSFornecedores, DictPKSRelNec, LFC_Apagadas, False, _LEncsEstornadasFuturo_EP, _LEncsEstornadasFuturo_ASE, DictMovimentos, Lancamento._AnulacaoDePK, T, _LCabimentosL)
                        ' A builder result of Nothing, or an n_exp that is blank after Trim, means
                        ' there is nothing to export. VB's Trim turns a null string into "", so a
                        ' null n_exp is skipped too.
                        If ExpMovRDF Is Nothing OrElse (ExpMovRDF IsNot Nothing AndAlso Trim(ExpMovRDF.n_exp) = "") Then
                            Continue For
                        End If
                        ' Equality uses PExp's = operator. On a match, the new record's p_vrb
                        ' items are appended to the first equal record already in Lista, so
                        ' entries that map to one export record become one record with several
                        ' lines.
                        If Lista.Exists(Function(e) e = ExpMovRDF) Then
                            Lista.Where(Function(w) w = ExpMovRDF).First.p_vrb.AddRange(ExpMovRDF.p_vrb)
                        Else
                            Lista.Add(ExpMovRDF)
                        End If
                    Case "RDFAUT"
                        Dim ExpMovRDF As PExp = Nothing
                        ' RDFAUT uses the same builder as RDF with other literals and with Nothing
                        ' for both future encargo reversal lists.
                        ExpMovRDF = Get_PExp_RDF(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKRelacaoNecessidades, Lancamento._FKRelacaoNecessidadesSASE, Lancamento._FKEncargo, Lancamento._FKEncargoSASE, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, LPKsEncargosFolhaCofreComplementar, Lancamento._FKFolhaCofre, Lancamento._FKFolhaCofreSASE, "D", 6, "291", "14", LEncargos, _LRDFS, _LRDFS_ASE, DictNIFSFornecedores, DictPKSRelNec, LFC_Apagadas, False, Nothing, Nothing, DictMovimentos, Lancamento._AnulacaoDePK, T, _LCabimentosL)
                        If ExpMovRDF Is Nothing OrElse (ExpMovRDF IsNot Nothing AndAlso Trim(ExpMovRDF.n_exp) = "") Then
                            Continue For
                        End If
                        If Lista.Exists(Function(e) e = ExpMovRDF) Then
                            Lista.Where(Function(w) w = ExpMovRDF).First.p_vrb.AddRange(ExpMovRDF.p_vrb)
                        Else
                            Lista.Add(ExpMovRDF)
                        End If
                    Case "FCPRDF"
                        Dim ExpMovRDF As PExp = Nothing
                        ' FCPRDF differs from RDFAUT only in the literals passed (13, "202",
                        ' "19").
                        ExpMovRDF = Get_PExp_RDF(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKRelacaoNecessidades, Lancamento._FKRelacaoNecessidadesSASE, Lancamento._FKEncargo, Lancamento._FKEncargoSASE, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, LPKsEncargosFolhaCofreComplementar, Lancamento._FKFolhaCofre, Lancamento._FKFolhaCofreSASE, "D", 13, "202", "19", LEncargos, _LRDFS, _LRDFS_ASE, DictNIFSFornecedores, DictPKSRelNec, LFC_Apagadas, False, Nothing, Nothing, DictMovimentos, Lancamento._AnulacaoDePK, T, _LCabimentosL)
                        If ExpMovRDF Is Nothing OrElse (ExpMovRDF IsNot Nothing AndAlso Trim(ExpMovRDF.n_exp) = "") Then
                            Continue For
                        End If
                        If Lista.Exists(Function(e) e = ExpMovRDF) Then
                            Lista.Where(Function(w) w = ExpMovRDF).First.p_vrb.AddRange(ExpMovRDF.p_vrb)
                        Else
                            Lista.Add(ExpMovRDF)
                        End If
                    Case "FCDEPB" ' FC Depositos BANCARIOS
                        ' Folha de cofre movements pass both the plain and SASE folha keys. The
                        ' four bank and levantamento codes share this builder and differ only in
                        ' the last literal and in the code passed through.
                        Dim ExpMovFC As PExp = Get_PExp_FolhaCofre(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKFolhaCofre, Lancamento._FKFolhaCofreSASE, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, "EO", 21, "202", "27", _LRDFS, _LRDFS_ASE)
                        If ExpMovFC Is Nothing OrElse Trim(ExpMovFC.n_exp) = "" Then
                            Continue For
                        End If
                        If Lista.Exists(Function(e) e = ExpMovFC) Then
                            Lista.Where(Function(w) w = ExpMovFC).First.p_vrb.AddRange(ExpMovFC.p_vrb)
                        Else
                            Lista.Add(ExpMovFC)
                        End If
                    Case "FCDEPT" ' FC Depositos Transferencias
                        Dim ExpMovFC As PExp = Get_PExp_FolhaCofre(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKFolhaCofre, Lancamento._FKFolhaCofreSASE, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, "EO", 21, "202", "28", _LRDFS, _LRDFS_ASE)
                        If ExpMovFC Is Nothing OrElse Trim(ExpMovFC.n_exp) = "" Then
                            Continue For
                        End If
                        If Lista.Exists(Function(e) e = ExpMovFC) Then
                            Lista.Where(Function(w) w = ExpMovFC).First.p_vrb.AddRange(ExpMovFC.p_vrb)
                        Else
                            Lista.Add(ExpMovFC)
                        End If
                    Case "FCLEVC"
                        ' FCLEVC and FCLEVT pass identical literals to this builder, so the only
                        ' input that differs between them is CodigoClassLanc.
                        Dim ExpMovFC As PExp = Get_PExp_FolhaCofre(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKFolhaCofre, Lancamento._FKFolhaCofreSASE, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, "EO", 21, "202", "35", _LRDFS, _LRDFS_ASE)
                        If ExpMovFC Is Nothing OrElse Trim(ExpMovFC.n_exp) = "" Then
                            Continue For
                        End If
                        If Lista.Exists(Function(e) e = ExpMovFC) Then
                            Lista.Where(Function(w) w = ExpMovFC).First.p_vrb.AddRange(ExpMovFC.p_vrb)
                        Else
                            Lista.Add(ExpMovFC)
                        End If
                    Case "FCLEVT"
                        Dim ExpMovFC As PExp = Get_PExp_FolhaCofre(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKFolhaCofre, Lancamento._FKFolhaCofreSASE, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, "EO", 21, "202", "35", _LRDFS, _LRDFS_ASE)
                        If ExpMovFC Is Nothing OrElse Trim(ExpMovFC.n_exp) = "" Then
                            Continue For
                        End If
                        If Lista.Exists(Function(e) e = ExpMovFC) Then
                            Lista.Where(Function(w) w = ExpMovFC).First.p_vrb.AddRange(ExpMovFC.p_vrb)
                        Else
                            Lista.Add(ExpMovFC)
                        End If
                    Case "FCRECCOL5" ' Receitas nao cobradas
                        ' FCRECCOL5 and FCRECCOL6 call the entrada-FC builder with the CARTOES
                        ' future-reversal list. They differ only in the last literal ("27" against
                        ' "31").
                        Dim ExpMovRnc As PExp = Get_PExp_ReceitasNaoCobradas_EntradaFC(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKFolhaCofre, Lancamento._FKFolhaCofreSASE, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, "R", 19, "201", "27", _LRDFS, _LRDFS_ASE, LFC_Apagadas, _LRecNCEstornadasFuturo_CARTOES)

                        If ExpMovRnc Is Nothing OrElse Trim(ExpMovRnc.n_exp) = "" Then
                            Continue For
                        End If

                        If Lista.Exists(Function(e) e = ExpMovRnc) Then
                            Lista.Where(Function(w) w = ExpMovRnc).First.p_vrb.AddRange(ExpMovRnc.p_vrb)
                        Else
                            Lista.Add(ExpMovRnc)
                        End If
                    Case "FCRECCOL6" ' Receitas nao cobradas
                        Dim ExpMovRnc As PExp = Get_PExp_ReceitasNaoCobradas_EntradaFC(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKFolhaCofre, Lancamento._FKFolhaCofreSASE, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, "R", 19, "201", "31", _LRDFS, _LRDFS_ASE, LFC_Apagadas, _LRecNCEstornadasFuturo_CARTOES)

                        If ExpMovRnc Is Nothing OrElse Trim(ExpMovRnc.n_exp) = "" Then
                            Continue For
                        End If

                        If Lista.Exists(Function(e) e = ExpMovRnc) Then
                            Lista.Where(Function(w) w = ExpMovRnc).First.p_vrb.AddRange(ExpMovRnc.p_vrb)
                        Else
                            Lista.Add(ExpMovRnc)
                        End If
                    Case "FOLHASV"
                        ' FOLHASV passes only the folha de vencimento key and the RDFRELNEC lists;
                        ' no literals or extra lookups.
                        Dim ExpMovFolhasV As PExp = Get_PExp_FolhasVencimentos(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKFolhaVencimento, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, _LRDFS, _LRDFS_ASE)
                        If ExpMovFolhasV Is Nothing OrElse Trim(ExpMovFolhasV.n_exp) = "" Then
                            Continue For
                        End If
                        If Lista.Exists(Function(e) e = ExpMovFolhasV) Then
                            Lista.Where(Function(w) w = ExpMovFolhasV).First.p_vrb.AddRange(ExpMovFolhasV.p_vrb)
                        Else
                            Lista.Add(ExpMovFolhasV)
                        End If
                    Case "REQMATE"
                        ' REQMATE and REQPES both pass the material and pessoal requisition keys.
                        ' REQMATE sends the first future-reversal list, and REQPES passes Nothing
                        ' with different literals.
                        Dim ExpMovReq As PExp = Get_PExp_Requisicao(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKRequisicaoMaterial, Lancamento._FKRequisicaoPessoal, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, "R", 22, "203", "33", _LRDFS, _LRDFS_ASE, _LReqFundosEstCurrFut_MatTRUE)

                        If ExpMovReq Is Nothing OrElse Trim(ExpMovReq.n_exp) = "" Then
                            Continue For
                        End If

                        If Lista.Exists(Function(e) e = ExpMovReq) Then
                            Lista.Where(Function(w) w = ExpMovReq).First.p_vrb.AddRange(ExpMovReq.p_vrb)
                        Else
                            Lista.Add(ExpMovReq)
                        End If
                    Case "REQPES"
                        Dim ExpMovReq As PExp = Get_PExp_Requisicao(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKRequisicaoMaterial, Lancamento._FKRequisicaoPessoal, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, "R", 19, "291", "44", _LRDFS, _LRDFS_ASE, Nothing)

                        If ExpMovReq Is Nothing OrElse Trim(ExpMovReq.n_exp) = "" Then
                            Continue For
                        End If

                        If Lista.Exists(Function(e) e = ExpMovReq) Then
                            Lista.Where(Function(w) w = ExpMovReq).First.p_vrb.AddRange(ExpMovReq.p_vrb)
                        Else
                            Lista.Add(ExpMovReq)
                        End If
                    Case "GUIASCOMPREC"
                        ' Get_PExp_GuiasMaterial takes three key slots. The guia key goes in the
                        ' first slot for the COMPREC codes and in the second for the REPSALDO and
                        ' RPS codes. The third slot is the folha de cofre key, which is non-zero
                        ' only in the FC variants.
                        Dim ExpMovGcrec As PExp = Get_PExp_GuiasMaterial(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKGuiaMaterial, 0, 0, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, "R", 21, "203", "32", _LRDFS, _LRDFS_ASE, LFC_Apagadas, _LTupGuiasCompRecEstornadosFuturo)

                        If ExpMovGcrec Is Nothing OrElse Trim(ExpMovGcrec.n_exp) = "" Then
                            Continue For
                        End If

                        If Lista.Exists(Function(e) e = ExpMovGcrec) Then
                            Lista.Where(Function(w) w = ExpMovGcrec).First.p_vrb.AddRange(ExpMovGcrec.p_vrb)
                        Else
                            Lista.Add(ExpMovGcrec)
                        End If
                    Case "GUIASREPSALDO"
                        ' GUIASREPSALDO puts the guia key in the second slot and passes Nothing
                        ' for future reversals.
                        Dim ExpMovguiaRECSA As PExp = Get_PExp_GuiasMaterial(Ano, AnoLetivo, LPKLan, LLancamentos, 0, Lancamento._FKGuiaMaterial, 0, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, "R", 21, "211", "32", _LRDFS, _LRDFS_ASE, LFC_Apagadas, Nothing)
                        If ExpMovguiaRECSA Is Nothing OrElse Trim(ExpMovguiaRECSA.n_exp) = "" Then
                            Continue For
                        End If

                        If Lista.Exists(Function(e) e = ExpMovguiaRECSA) Then
                            Lista.Where(Function(w) w = ExpMovguiaRECSA).First.p_vrb.AddRange(ExpMovguiaRECSA.p_vrb)
                        Else
                            Lista.Add(ExpMovguiaRECSA)
                        End If
                    Case "GUIASPES"
                        ' GUIASPES entries are skipped outright and never produce a record.
                        Continue For
                    Case "FOLHASVAUTPAG"
                        ' Authorised and paid folhas de vencimento use their own builder, which
                        ' also receives the cabimentos.
                        Dim ExpMovFolhasV As PExp = Get_PExp_FolhasVencimentos_AutPag(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKFolhaVencimento, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, _LRDFS, _LRDFS_ASE, _LCabimentosL)
                        If ExpMovFolhasV Is Nothing OrElse Trim(ExpMovFolhasV.n_exp) = "" Then
                            Continue For
                        End If

                        If Lista.Exists(Function(e) e = ExpMovFolhasV) Then
                            Lista.Where(Function(w) w = ExpMovFolhasV).First.p_vrb.AddRange(ExpMovFolhasV.p_vrb)
                        Else
                            Lista.Add(ExpMovFolhasV)
                        End If
                    Case "GUIASPAUTPAG"
                        ' Authorised personnel guias take the guia pessoal key and the cabimentos.
                        Dim ExpMovguia As PExp = Get_PExp_GuiasPessoal_Aut(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKGuiaPessoal, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, _LRDFS, _LRDFS_ASE, _LCabimentosL)
                        If ExpMovguia Is Nothing OrElse Trim(ExpMovguia.n_exp) = "" Then
                            Continue For
                        End If

                        If Lista.Exists(Function(e) e = ExpMovguia) Then
                            Lista.Where(Function(w) w = ExpMovguia).First.p_vrb.AddRange(ExpMovguia.p_vrb)
                        Else
                            Lista.Add(ExpMovguia)
                        End If
                    Case "GUIASMCRAUTPAG"
                        ' GUIASMCRAUTPAG keeps the guia key in the first slot with the guia
                        ' future-reversal list. GUIASMRPSAUTPAG, below, moves it to the second
                        ' slot and passes Nothing. Both use the same literals.
                        Dim ExpMovguiasCrecAut As PExp = Get_PExp_GuiasMaterial(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKGuiaMaterial, 0, 0, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, "R", 11, "291", "14", _LRDFS, _LRDFS_ASE, LFC_Apagadas, _LTupGuiasCompRecEstornadosFuturo)
                        If ExpMovguiasCrecAut Is Nothing OrElse Trim(ExpMovguiasCrecAut.n_exp) = "" Then
                            Continue For
                        End If

                        If Lista.Exists(Function(e) e = ExpMovguiasCrecAut) Then
                            Lista.Where(Function(w) w = ExpMovguiasCrecAut).First.p_vrb.AddRange(ExpMovguiasCrecAut.p_vrb)
                        Else
                            Lista.Add(ExpMovguiasCrecAut)
                        End If

                    Case "GUIASMRPSAUTPAG" ' Guias de RPS Mes Anterior Autorizadas e pagas
                        Dim ExpMovguiasRPSAut As PExp = Get_PExp_GuiasMaterial(Ano, AnoLetivo, LPKLan, LLancamentos, 0, Lancamento._FKGuiaMaterial, 0, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, "R", 11, "291", "14", _LRDFS, _LRDFS_ASE, LFC_Apagadas, Nothing)
                        If ExpMovguiasRPSAut Is Nothing OrElse Trim(ExpMovguiasRPSAut.n_exp) = "" Then
                            Continue For
                        End If

                        If Lista.Exists(Function(e) e = ExpMovguiasRPSAut) Then
                            Lista.Where(Function(w) w = ExpMovguiasRPSAut).First.p_vrb.AddRange(ExpMovguiasRPSAut.p_vrb)
                        Else
                            Lista.Add(ExpMovguiasRPSAut)
                        End If
                    Case "FCPAGFOLHASV" ' Folha de Cofre de Pagamento de folhas vencimentos/afetacao/ vencimentos complementares
                        ' Folha de cofre payments of folhas de vencimento get the folha de cofre
                        ' key and the deleted-folha list.
                        Dim ExpMovFCpagFolhasV As PExp = Get_PExp_FolhaCofre_PagFolhas(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKFolhaCofre, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, _LRDFS, _LRDFS_ASE, LFC_Apagadas)
                        If ExpMovFCpagFolhasV Is Nothing OrElse Trim(ExpMovFCpagFolhasV.n_exp) = "" Then
                            Continue For
                        End If

                        If Lista.Exists(Function(e) e = ExpMovFCpagFolhasV) Then
                            Lista.Where(Function(w) w = ExpMovFCpagFolhasV).First.p_vrb.AddRange(ExpMovFCpagFolhasV.p_vrb)
                        Else
                            Lista.Add(ExpMovFCpagFolhasV)
                        End If

                    Case "FCREQMATE"
                        ' FCREQMATE passes the folha de cofre key and the material requisition
                        ' key, with the second requisition future-reversal list.
                        Dim ExpMovFCReqMat As PExp = Get_PExp_FolhaCofre_ReqMaterial(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKFolhaCofre, Lancamento._FKRequisicaoMaterial, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, _LRDFS, _LRDFS_ASE, _LReqFundosEstCurrFut_MatFALSE)

                        If ExpMovFCReqMat Is Nothing OrElse Trim(ExpMovFCReqMat.n_exp) = "" Then
                            Continue For
                        End If

                        If Lista.Exists(Function(e) e = ExpMovFCReqMat) Then
                            Lista.Where(Function(w) w = ExpMovFCReqMat).First.p_vrb.AddRange(ExpMovFCReqMat.p_vrb)
                        Else
                            Lista.Add(ExpMovFCReqMat)
                        End If
                    Case "FCREQPES"
                        ' FCREQPES uses a separate builder with the pessoal requisition key and no
                        ' future-reversal list.
                        Dim ExpMovFCReqMat As PExp = Get_PExp_FolhaCofre_ReqPessoal(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKFolhaCofre, Lancamento._FKRequisicaoPessoal, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, _LRDFS, _LRDFS_ASE)
                        If ExpMovFCReqMat Is Nothing OrElse Trim(ExpMovFCReqMat.n_exp) = "" Then
                            Continue For
                        End If

                        If Lista.Exists(Function(e) e = ExpMovFCReqMat) Then
                            Lista.Where(Function(w) w = ExpMovFCReqMat).First.p_vrb.AddRange(ExpMovFCReqMat.p_vrb)
                        Else
                            Lista.Add(ExpMovFCReqMat)
                        End If
                    Case "FCGUIASCOMPREC"
                        ' The FC guia variants fill the third slot with the folha de cofre key and
                        ' use literal 13 instead of the 21 used by the non-FC guia codes.
                        Dim ExpMovGcrec As PExp = Get_PExp_GuiasMaterial(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKGuiaMaterial, 0, Lancamento._FKFolhaCofre, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, "R", 13, "203", "31", _LRDFS, _LRDFS_ASE, LFC_Apagadas, Nothing)
                        If ExpMovGcrec Is Nothing OrElse Trim(ExpMovGcrec.n_exp) = "" Then
                            Continue For
                        End If

                        If Lista.Exists(Function(e) e = ExpMovGcrec) Then
                            Lista.Where(Function(w) w = ExpMovGcrec).First.p_vrb.AddRange(ExpMovGcrec.p_vrb)
                        Else
                            Lista.Add(ExpMovGcrec)
                        End If
                    Case "FCGUIASREPSALDO"
                        ' FCGUIASREPSALDO differs from FCGUIASCOMPREC in the slot holding the guia
                        ' key and in the literal "202" against "203".
                        Dim ExpMovguiaRECSA As PExp = Get_PExp_GuiasMaterial(Ano, AnoLetivo, LPKLan, LLancamentos, 0, Lancamento._FKGuiaMaterial, Lancamento._FKFolhaCofre, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, "R", 13, "202", "31", _LRDFS, _LRDFS_ASE, LFC_Apagadas, Nothing)
                        If ExpMovguiaRECSA Is Nothing OrElse Trim(ExpMovguiaRECSA.n_exp) = "" Then
                            Continue For
                        End If

                        If Lista.Exists(Function(e) e = ExpMovguiaRECSA) Then
                            Lista.Where(Function(w) w = ExpMovguiaRECSA).First.p_vrb.AddRange(ExpMovguiaRECSA.p_vrb)
                        Else
                            Lista.Add(ExpMovguiaRECSA)
                        End If
                    Case "FCGUIASPES"
                        ' FCGUIASPES takes only the folha de cofre key; the guia pessoal key is
                        ' not passed.
                        Dim ExpMovguiaFCGPES As PExp = Get_PExp_GuiasPessoal_Pag(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKFolhaCofre, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, _LRDFS, _LRDFS_ASE, LFC_Apagadas)
                        If ExpMovguiaFCGPES Is Nothing OrElse Trim(ExpMovguiaFCGPES.n_exp) = "" Then
                            Continue For
                        End If

                        If Lista.Exists(Function(e) e = ExpMovguiaFCGPES) Then
                            Lista.Where(Function(w) w = ExpMovguiaFCGPES).First.p_vrb.AddRange(ExpMovguiaFCGPES.p_vrb)
                        Else
                            Lista.Add(ExpMovguiaFCGPES)
                        End If
                        ' ORCAMENTOS RECEITAS
                    Case "ORCRECINIC"
                        ' Worked example: for Ano below the cut-off year in the test, Mes 0 gives
                        ' True and Mes 5 gives False, so initial budgets appear only in the
                        ' opening export. From the cut-off year on, every period gives True.
                        Dim GeraOrcam As Boolean = If(Ano < 2018, If(Mes = 0, True, False), True)

                        If GeraOrcam Then
                            ' The budget builders get the budget-value key and a literal equal to
                            ' the case's own code. The four receita budget codes differ only in
                            ' that literal.
                            Dim ExpMovORCREC As PExp = Get_PExp_ORCREC(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKOrcamentoReceitaValor, "ORCRECINIC", CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, _LRDFS, _LRDFS_ASE)
                            If ExpMovORCREC Is Nothing OrElse Trim(ExpMovORCREC.n_exp) = "" Then
                                Continue For
                            End If

                            If Lista.Exists(Function(e) e = ExpMovORCREC) Then
                                Lista.Where(Function(w) w = ExpMovORCREC).First.p_vrb.AddRange(ExpMovORCREC.p_vrb)
                            Else
                                Lista.Add(ExpMovORCREC)
                            End If
                        End If

                    Case "ORCRECREF"
                        ' Revisions, annulments and credits have no GeraOrcam gate, so they are
                        ' exported in whichever period loaded them.
                        Dim ExpMovORCREC As PExp = Get_PExp_ORCREC(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKOrcamentoReceitaValor, "ORCRECREF", CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, _LRDFS, _LRDFS_ASE)
                        If ExpMovORCREC Is Nothing OrElse Trim(ExpMovORCREC.n_exp) = "" Then
                            Continue For
                        End If

                        If Lista.Exists(Function(e) e = ExpMovORCREC) Then
                            Lista.Where(Function(w) w = ExpMovORCREC).First.p_vrb.AddRange(ExpMovORCREC.p_vrb)
                        Else
                            Lista.Add(ExpMovORCREC)
                        End If
                    Case "ORCRECANUL"
                        Dim ExpMovORCREC As PExp = Get_PExp_ORCREC(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKOrcamentoReceitaValor, "ORCRECANUL", CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, _LRDFS, _LRDFS_ASE)
                        If ExpMovORCREC Is Nothing OrElse Trim(ExpMovORCREC.n_exp) = "" Then
                            Continue For
                        End If

                        If Lista.Exists(Function(e) e = ExpMovORCREC) Then
                            Lista.Where(Function(w) w = ExpMovORCREC).First.p_vrb.AddRange(ExpMovORCREC.p_vrb)
                        Else
                            Lista.Add(ExpMovORCREC)
                        End If
                    Case "ORCRECCRED"
                        Dim ExpMovORCREC As PExp = Get_PExp_ORCREC(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKOrcamentoReceitaValor, "ORCRECCRED", CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, _LRDFS, _LRDFS_ASE)
                        If ExpMovORCREC Is Nothing OrElse Trim(ExpMovORCREC.n_exp) = "" Then
                            Continue For
                        End If

                        If Lista.Exists(Function(e) e = ExpMovORCREC) Then
                            Lista.Where(Function(w) w = ExpMovORCREC).First.p_vrb.AddRange(ExpMovORCREC.p_vrb)
                        Else
                            Lista.Add(ExpMovORCREC)
                        End If
                        ' ORCAMENTOS DESPESAS
                    Case "ORCDESPINIC"
                        ' The same year and period gate as for ORCRECINIC, applied to initial
                        ' expense budgets.
                        Dim GeraOrcam As Boolean = If(Ano < 2018, If(Mes = 0, True, False), True)

                        If GeraOrcam Then
                            ' The expense budget codes call Get_PExp_ORCDESP with the expense
                            ' budget-value key. Apart from the literal matching the case code, the
                            ' arguments are the same in all six cases.
                            Dim ExpMovORCDESP As PExp = Get_PExp_ORCDESP(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKOrcamentoDespesaValor, "ORCDESPINIC", CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, _LRDFS, _LRDFS_ASE)
                            If ExpMovORCDESP Is Nothing OrElse Trim(ExpMovORCDESP.n_exp) = "" Then
                                Continue For
                            End If

                            If Lista.Exists(Function(e) e = ExpMovORCDESP) Then
                                Lista.Where(Function(w) w = ExpMovORCDESP).First.p_vrb.AddRange(ExpMovORCDESP.p_vrb)
                            Else
                                Lista.Add(ExpMovORCDESP)
                            End If
                        End If

                    Case "ORCDESPREF"
                        ' Revisions, annulments, credits and the two DOT codes below are exported
                        ' in any period without a gate.
                        Dim ExpMovORCDESP As PExp = Get_PExp_ORCDESP(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKOrcamentoDespesaValor, "ORCDESPREF", CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, _LRDFS, _LRDFS_ASE)
                        If ExpMovORCDESP Is Nothing OrElse Trim(ExpMovORCDESP.n_exp) = "" Then
                            Continue For
                        End If

                        If Lista.Exists(Function(e) e = ExpMovORCDESP) Then
                            Lista.Where(Function(w) w = ExpMovORCDESP).First.p_vrb.AddRange(ExpMovORCDESP.p_vrb)
                        Else
                            Lista.Add(ExpMovORCDESP)
                        End If
                    Case "ORCDESPANUL"
                        Dim ExpMovORCDESP As PExp = Get_PExp_ORCDESP(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKOrcamentoDespesaValor, "ORCDESPANUL", CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, _LRDFS, _LRDFS_ASE)
                        If ExpMovORCDESP Is Nothing OrElse Trim(ExpMovORCDESP.n_exp) = "" Then
                            Continue For
                        End If

                        If Lista.Exists(Function(e) e = ExpMovORCDESP) Then
                            Lista.Where(Function(w) w = ExpMovORCDESP).First.p_vrb.AddRange(ExpMovORCDESP.p_vrb)
                        Else
                            Lista.Add(ExpMovORCDESP)
                        End If
                    Case "ORCDESPCRED"
                        Dim ExpMovORCDESP As PExp = Get_PExp_ORCDESP(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKOrcamentoDespesaValor, "ORCDESPCRED", CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, _LRDFS, _LRDFS_ASE)
                        If ExpMovORCDESP Is Nothing OrElse Trim(ExpMovORCDESP.n_exp) = "" Then
                            Continue For
                        End If

                        If Lista.Exists(Function(e) e = ExpMovORCDESP) Then
                            Lista.Where(Function(w) w = ExpMovORCDESP).First.p_vrb.AddRange(ExpMovORCDESP.p_vrb)
                        Else
                            Lista.Add(ExpMovORCDESP)
                        End If

                    Case "ORCDESPDOTCAT"
                        Dim ExpMovORCDESP As PExp = Get_PExp_ORCDESP(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKOrcamentoDespesaValor, "ORCDESPDOTCAT", CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, _LRDFS, _LRDFS_ASE)
                        If ExpMovORCDESP Is Nothing OrElse Trim(ExpMovORCDESP.n_exp) = "" Then
                            Continue For
                        End If
                        If Lista.Exists(Function(e) e = ExpMovORCDESP) Then
                            Lista.Where(Function(w) w = ExpMovORCDESP).First.p_vrb.AddRange(ExpMovORCDESP.p_vrb)
                        Else
                            Lista.Add(ExpMovORCDESP)
                        End If
                    Case "ORCDESPDOTDESCAT"
                        Dim ExpMovORCDESP As PExp = Get_PExp_ORCDESP(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKOrcamentoDespesaValor, "ORCDESPDOTDESCAT", CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, _LRDFS, _LRDFS_ASE)
                        If ExpMovORCDESP Is Nothing OrElse Trim(ExpMovORCDESP.n_exp) = "" Then
                            Continue For
                        End If

                        If Lista.Exists(Function(e) e = ExpMovORCDESP) Then
                            Lista.Where(Function(w) w = ExpMovORCDESP).First.p_vrb.AddRange(ExpMovORCDESP.p_vrb)
                        Else
                            Lista.Add(ExpMovORCDESP)
                        End If

                    Case "RELNEC"
                        ' RELNEC passes 0 for both encargo keys and keeps the relação de
                        ' necessidades keys. RDFRELNEC and RDFLIBERTMONT do the reverse.
                        Dim ExpMovRF As PExp = Get_PExp_RDF(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKRelacaoNecessidades, Lancamento._FKRelacaoNecessidadesSASE, 0, 0, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, LPKsEncargosFolhaCofreComplementar, Lancamento._FKFolhaCofre, Lancamento._FKFolhaCofreSASE, "D", 3, "103", "6", LEncargos, _LRDFS, _LRDFS_ASE, DictNIFSFornecedores, DictPKSRelNec, LFC_Apagadas, False, Nothing, Nothing, DictMovimentos, Lancamento._AnulacaoDePK, T, _LCabimentosL)
                        If ExpMovRF Is Nothing OrElse Trim(ExpMovRF.n_exp) = "" Then
                            Continue For
                        End If
                        If Lista.Exists(Function(e) e = ExpMovRF) Then
                            Lista.Where(Function(w) w = ExpMovRF).First.p_vrb.AddRange(ExpMovRF.p_vrb)
                        Else
                            Lista.Add(ExpMovRF)
                        End If

                    Case "RELNECENCERR"
                        ' Closing of a relação de necessidades takes only its key and the shared
                        ' RDFRELNEC lists.
                        Dim ExpMovRelNecEncerr As PExp = Get_PExp_RelNec_Encerr(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKRelacaoNecessidades, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, _LRDFS, _LRDFS_ASE)
                        If ExpMovRelNecEncerr Is Nothing OrElse Trim(ExpMovRelNecEncerr.n_exp) = "" Then
                            Continue For
                        End If

                        If Lista.Exists(Function(e) e = ExpMovRelNecEncerr) Then
                            Lista.Where(Function(w) w = ExpMovRelNecEncerr).First.p_vrb.AddRange(ExpMovRelNecEncerr.p_vrb)
                        Else
                            Lista.Add(ExpMovRelNecEncerr)
                        End If
                    Case "RDFRELNEC"
                        Dim ExpMovRDF As PExp = Nothing
                        ' True only when some row of this same entry key has type RDF. For
                        ' example, an entry whose rows are typed RDFRELNEC and RDF gives True,
                        ' while one typed only RDFRELNEC gives False.
                        Dim GerarLancPropAno As Boolean = LanContasPoc.Where(Function(w) w._CodigoTipoLancamento = "RDF" AndAlso w._PKLancamentoConta = LPKLan).Count > 0
                        ' This is the only call that passes a computed flag where the other
                        ' RDF-builder cases pass False.
                        ExpMovRDF = Get_PExp_RDF(Ano, AnoLetivo, LPKLan, LLancamentos, 0, 0, Lancamento._FKEncargo, Lancamento._FKEncargoSASE, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, LPKsEncargosFolhaCofreComplementar, Lancamento._FKFolhaCofre, Lancamento._FKFolhaCofreSASE, "D", 4, "104", "7", LEncargos, _LRDFS, _LRDFS_ASE, DictNIFSFornecedores, DictPKSRelNec, LFC_Apagadas, GerarLancPropAno, _LEncsEstornadasFuturo_EP, _LEncsEstornadasFuturo_ASE, DictMovimentos, Lancamento._AnulacaoDePK, T, _LCabimentosL)
                        If ExpMovRDF Is Nothing OrElse (ExpMovRDF IsNot Nothing AndAlso Trim(ExpMovRDF.n_exp) = "") Then
                            Continue For
                        End If
                        If Lista.Exists(Function(e) e = ExpMovRDF) Then
                            Lista.Where(Function(w) w = ExpMovRDF).First.p_vrb.AddRange(ExpMovRDF.p_vrb)
                        Else
                            Lista.Add(ExpMovRDF)
                        End If
                    Case "RDFREPSALDO"
                        ' RDFREPSALDO entries are skipped and never exported.
                        Continue For
                    Case "RDFLIBERTMONT"
                        ' RDFLIBERTMONT passes the future encargo reversal lists like RDF does,
                        ' but with 0 for the relação de necessidades keys and its own literals.
                        Dim ExpMovRDF As PExp = Get_PExp_RDF(Ano, AnoLetivo, LPKLan, LLancamentos, 0, 0, Lancamento._FKEncargo, Lancamento._FKEncargoSASE, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, LPKsEncargosFolhaCofreComplementar, Lancamento._FKFolhaCofre, Lancamento._FKFolhaCofreSASE, "D", 21, "291", "44", LEncargos, _LRDFS, _LRDFS_ASE, DictNIFSFornecedores, DictPKSRelNec, LFC_Apagadas, False, _LEncsEstornadasFuturo_EP, _LEncsEstornadasFuturo_ASE, DictMovimentos, Lancamento._AnulacaoDePK, T, _LCabimentosL)
                        If ExpMovRDF Is Nothing OrElse (ExpMovRDF IsNot Nothing AndAlso Trim(ExpMovRDF.n_exp) = "") Then
                            Continue For
                        End If
                        If Lista.Exists(Function(e) e = ExpMovRDF) Then
                            Lista.Where(Function(w) w = ExpMovRDF).First.p_vrb.AddRange(ExpMovRDF.p_vrb)
                        Else
                            Lista.Add(ExpMovRDF)
                        End If

                    Case "REGMANUAL"
                        ' Manual entries have no foreign key argument; the builder works from the
                        ' rows and type code alone.
                        Dim ExpMovManual As PExp = Get_PExp_Manual(Ano, AnoLetivo, LPKLan, LLancamentos, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, _LRDFS, _LRDFS_ASE)
                        If ExpMovManual Is Nothing OrElse Trim(ExpMovManual.n_exp) = "" Then
                            Continue For
                        End If
                        If Lista.Exists(Function(e) e = ExpMovManual) Then
                            Lista.Where(Function(w) w = ExpMovManual).First.p_vrb.AddRange(ExpMovManual.p_vrb)
                        Else
                            Lista.Add(ExpMovManual)
                        End If


                    Case "FOLHASVCAB"
                        ' The cabimento and complementary folha de vencimento codes pass the
                        ' cabimento list before the type code, in a different argument order from
                        ' FOLHASVAUTPAG.
                        Dim ExpMovFolhasVCAB As PExp = Get_PExp_FolhasVencimentos_Cab(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKFolhaVencimento, _LCabimentosL, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, _LRDFS, _LRDFS_ASE)
                        If ExpMovFolhasVCAB Is Nothing OrElse Trim(ExpMovFolhasVCAB.n_exp) = "" Then
                            Continue For
                        End If

                        If Lista.Exists(Function(e) e = ExpMovFolhasVCAB) Then
                            Lista.Where(Function(w) w = ExpMovFolhasVCAB).First.p_vrb.AddRange(ExpMovFolhasVCAB.p_vrb)
                        Else
                            Lista.Add(ExpMovFolhasVCAB)
                        End If
                    Case "FOLHASVCOMP"
                        Dim ExpMovFolhasVComplem As PExp = Get_PExp_FolhasVencimentos_Comp(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKFolhaVencimento, _LCabimentosL, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, _LRDFS, _LRDFS_ASE)
                        If ExpMovFolhasVComplem Is Nothing OrElse Trim(ExpMovFolhasVComplem.n_exp) = "" Then
                            Continue For
                        End If
                        If Lista.Exists(Function(e) e = ExpMovFolhasVComplem) Then
                            Lista.Where(Function(w) w = ExpMovFolhasVComplem).First.p_vrb.AddRange(ExpMovFolhasVComplem.p_vrb)
                        Else
                            Lista.Add(ExpMovFolhasVComplem)
                        End If

                    Case "RDFTRANSFARM"
                        ' Transfers between armazéns take the encargo keys and the relação de
                        ' necessidades map.
                        Dim ExpMovTranfArmz As PExp = Get_PExp_RDF_TRANSF(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKEncargo, Lancamento._FKEncargoSASE, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, _LRDFS, _LRDFS_ASE, DictPKSRelNec)
                        If ExpMovTranfArmz Is Nothing OrElse (ExpMovTranfArmz IsNot Nothing AndAlso Trim(ExpMovTranfArmz.n_exp) = "") Then
                            Continue For
                        End If
                        If Lista.Exists(Function(e) e = ExpMovTranfArmz) Then
                            Lista.Where(Function(w) w = ExpMovTranfArmz).First.p_vrb.AddRange(ExpMovTranfArmz.p_vrb)
                        Else
                            Lista.Add(ExpMovTranfArmz)
                        End If

                    Case "RECEITANAOCOBRADA"
                        ' RECEITANAOCOBRADA uses the FC future-reversal list, while the FCRECCOL
                        ' codes use the CARTOES one.
                        Dim ExpMovRC As PExp = Get_PExp_ReceitasNaoCobradas(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKReceitaNaoCobrada, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, _LRDFS, _LRDFS_ASE, _LRecNCEstornadasFuturo_FC)
                        If ExpMovRC Is Nothing OrElse Trim(ExpMovRC.n_exp) = "" Then
                            Continue For
                        End If
                        If ExpMovRC Is Nothing Then Continue For

                        If Lista.Exists(Function(e) e = ExpMovRC) Then
                            Lista.Where(Function(w) w = ExpMovRC).First.p_vrb.AddRange(ExpMovRC.p_vrb)
                        Else
                            Lista.Add(ExpMovRC)
                        End If
                    Case "FCPRDFSASE" 'FC SASE RDFS
                        ' FCPRDFSASE uses the same call as FCPRDF apart from the final literal
                        ' ("16" against "19").
                        Dim ExpMovFCPRDFS As PExp = Get_PExp_RDF(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKRelacaoNecessidades, Lancamento._FKRelacaoNecessidadesSASE, Lancamento._FKEncargo, Lancamento._FKEncargoSASE, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, LPKsEncargosFolhaCofreComplementar, Lancamento._FKFolhaCofre, Lancamento._FKFolhaCofreSASE, "D", 13, "202", "16", LEncargos, _LRDFS, _LRDFS_ASE, DictNIFSFornecedores, DictPKSRelNec, LFC_Apagadas, False, Nothing, Nothing, DictMovimentos, Lancamento._AnulacaoDePK, T, _LCabimentosL)
                        If ExpMovFCPRDFS Is Nothing OrElse Trim(ExpMovFCPRDFS.n_exp) = "" Then
                            Continue For
                        End If
                        If Lista.Exists(Function(e) e = ExpMovFCPRDFS) Then
                            Lista.Where(Function(w) w = ExpMovFCPRDFS).First.p_vrb.AddRange(ExpMovFCPRDFS.p_vrb)
                        Else
                            Lista.Add(ExpMovFCPRDFS)
                        End If
                    ' Balance movements are exported only in Mes 3, 6, 8 and 12, so Mes 0, 13, 14
                    ' and the other months skip them.
                    Case OrigemLancamento.BALANCCMV.NomeReduzido
                        If Not Mes.IsIn({3, 6, 8, 12}) Then
                            Continue For
                        End If

                        ' When a row has both keys, _FKBalancoExistencias takes precedence and the
                        ' SASE builder is not called. With neither key set, nothing is added.
                        If Lancamento._FKBalancoExistencias > 0 Then

                            Dim ExpMovBal As PExp = Get_PExp_Balanco(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento, _LRDFS, _LRDFS_ASE)
                            If ExpMovBal Is Nothing OrElse Trim(ExpMovBal.n_exp) = "" Then
                                Continue For
                            End If

                            If Lista.Exists(Function(e) e = ExpMovBal) Then
                                Lista.Where(Function(w) w = ExpMovBal).First.p_vrb.AddRange(ExpMovBal.p_vrb)
                            Else
                                Lista.Add(ExpMovBal)
                            End If

                        ElseIf Lancamento._FKBalancoSASE > 0 Then
                            Dim ExpMovBal As PExp = Get_PExp_BalancoSASE(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento, _LRDFS, _LRDFS_ASE)
                            If ExpMovBal Is Nothing OrElse Trim(ExpMovBal.n_exp) = "" Then
                                Continue For
                            End If

                            If Lista.Exists(Function(e) e = ExpMovBal) Then
                                Lista.Where(Function(w) w = ExpMovBal).First.p_vrb.AddRange(ExpMovBal.p_vrb)
                            Else
                                Lista.Add(ExpMovBal)
                            End If
                        End If

                    ' Regularisation balances follow the same month set and the same precedence
                    ' between the existências and SASE keys.
                    Case OrigemLancamento.BALANCREG.NomeReduzido
                        If Not Mes.IsIn({3, 6, 8, 12}) Then
                            Continue For
                        End If

                        If Lancamento._FKBalancoExistencias > 0 Then

                            Dim ExpMovBalREG As PExp = Get_PExp_BalancoReg(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento, _LRDFS, _LRDFS_ASE)
                            If ExpMovBalREG Is Nothing OrElse Trim(ExpMovBalREG.n_exp) = "" Then
                                Continue For
                            End If

                            If Lista.Exists(Function(e) e = ExpMovBalREG) Then
                                Lista.Where(Function(w) w = ExpMovBalREG).First.p_vrb.AddRange(ExpMovBalREG.p_vrb)
                            Else
                                Lista.Add(ExpMovBalREG)
                            End If

                        ElseIf Lancamento._FKBalancoSASE > 0 Then
                            Dim ExpMovBal As PExp = Get_PExp_BalancoRegSASE(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento, _LRDFS, _LRDFS_ASE)
                            If ExpMovBal Is Nothing OrElse Trim(ExpMovBal.n_exp) = "" Then
                                Continue For
                            End If

                            If Lista.Exists(Function(e) e = ExpMovBal) Then
                                Lista.Where(Function(w) w = ExpMovBal).First.p_vrb.AddRange(ExpMovBal.p_vrb)
                            Else
                                Lista.Add(ExpMovBal)
                            End If
                        End If


                    ' The five opening-balance codes share one call, with the same literals and
                    ' the same year and period gate as the initial budgets. They differ only in
                    ' the type code passed through.
                    Case "RECEITAARR" ' Receitas em Atraso
                        Dim GeraOrcam As Boolean = If(Ano < 2018, If(Mes = 0, True, False), True)

                        If GeraOrcam Then
                            Dim ExpMovSaldoInicial As PExp = Get_PExp_SaldoInicial(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKSaldosIniciais, Lancamento._CodigoTipoLancamento, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, "PAT", 21, "291", "44", _LRDFS, _LRDFS_ASE)
                            If ExpMovSaldoInicial Is Nothing OrElse Trim(ExpMovSaldoInicial.n_exp) = "" Then
                                Continue For
                            End If

                            If Lista.Exists(Function(e) e = ExpMovSaldoInicial) Then
                                Lista.Where(Function(w) w = ExpMovSaldoInicial).First.p_vrb.AddRange(ExpMovSaldoInicial.p_vrb)
                            Else
                                Lista.Add(ExpMovSaldoInicial)
                            End If
                        End If

                    ' The same saldo inicial builder and gate as RECEITAARR.
                    Case "CONTCARTOES" ' Cartoes de Credito
                        Dim GeraOrcam As Boolean = If(Ano < 2018, If(Mes = 0, True, False), True)

                        If GeraOrcam Then
                            Dim ExpMovSaldoInicial As PExp = Get_PExp_SaldoInicial(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKSaldosIniciais, Lancamento._CodigoTipoLancamento, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, "PAT", 21, "291", "44", _LRDFS, _LRDFS_ASE)
                            If ExpMovSaldoInicial Is Nothing OrElse Trim(ExpMovSaldoInicial.n_exp) = "" Then
                                Continue For
                            End If
                            If Lista.Exists(Function(e) e = ExpMovSaldoInicial) Then
                                Lista.Where(Function(w) w = ExpMovSaldoInicial).First.p_vrb.AddRange(ExpMovSaldoInicial.p_vrb)
                            Else
                                Lista.Add(ExpMovSaldoInicial)
                            End If
                        End If
                    ' The same saldo inicial builder and gate as RECEITAARR.
                    Case "IMOBILIZADO"
                        Dim GeraOrcam As Boolean = If(Ano < 2018, If(Mes = 0, True, False), True)

                        If GeraOrcam Then
                            Dim ExpMovSaldoInicial As PExp = Get_PExp_SaldoInicial(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKSaldosIniciais, Lancamento._CodigoTipoLancamento, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, "PAT", 21, "291", "44", _LRDFS, _LRDFS_ASE)
                            If ExpMovSaldoInicial Is Nothing OrElse Trim(ExpMovSaldoInicial.n_exp) = "" Then
                                Continue For
                            End If
                            If Lista.Exists(Function(e) e = ExpMovSaldoInicial) Then
                                Lista.Where(Function(w) w = ExpMovSaldoInicial).First.p_vrb.AddRange(ExpMovSaldoInicial.p_vrb)
                            Else
                                Lista.Add(ExpMovSaldoInicial)
                            End If
                        End If
                    ' The same saldo inicial builder and gate as RECEITAARR.
                    Case "SIEXIST"
                        Dim GeraOrcam As Boolean = If(Ano < 2018, If(Mes = 0, True, False), True)

                        If GeraOrcam Then
                            Dim ExpMovSaldoInicial As PExp = Get_PExp_SaldoInicial(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKSaldosIniciais, Lancamento._CodigoTipoLancamento, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, "PAT", 21, "291", "44", _LRDFS, _LRDFS_ASE)
                            If ExpMovSaldoInicial Is Nothing OrElse Trim(ExpMovSaldoInicial.n_exp) = "" Then
                                Continue For
                            End If
                            If Lista.Exists(Function(e) e = ExpMovSaldoInicial) Then
                                Lista.Where(Function(w) w = ExpMovSaldoInicial).First.p_vrb.AddRange(ExpMovSaldoInicial.p_vrb)
                            Else
                                Lista.Add(ExpMovSaldoInicial)
                            End If
                        End If
                    ' The same saldo inicial builder and gate as RECEITAARR.
                    Case "DIVIDASTERC"
                        Dim GeraOrcam As Boolean = If(Ano < 2018, If(Mes = 0, True, False), True)

                        If GeraOrcam Then
                            Dim ExpMovSaldoInicial As PExp = Get_PExp_SaldoInicial(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKSaldosIniciais, Lancamento._CodigoTipoLancamento, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, "PAT", 21, "291", "44", _LRDFS, _LRDFS_ASE)
                            If ExpMovSaldoInicial Is Nothing OrElse Trim(ExpMovSaldoInicial.n_exp) = "" Then
                                Continue For
                            End If
                            If Lista.Exists(Function(e) e = ExpMovSaldoInicial) Then
                                Lista.Where(Function(w) w = ExpMovSaldoInicial).First.p_vrb.AddRange(ExpMovSaldoInicial.p_vrb)
                            Else
                                Lista.Add(ExpMovSaldoInicial)
                            End If
                        End If
                    ' The same saldo inicial builder and gate as RECEITAARR.
                    Case "SALDOSFF"
                        Dim GeraOrcam As Boolean = If(Ano < 2018, If(Mes = 0, True, False), True)

                        If GeraOrcam Then
                            Dim ExpMovSaldoInicial As PExp = Get_PExp_SaldoInicial(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento._FKSaldosIniciais, Lancamento._CodigoTipoLancamento, CodigoClassLanc, ZData, Lancamento._AnulacaoDePK, "PAT", 21, "291", "44", _LRDFS, _LRDFS_ASE)
                            If ExpMovSaldoInicial Is Nothing OrElse Trim(ExpMovSaldoInicial.n_exp) = "" Then
                                Continue For
                            End If
                            If Lista.Exists(Function(e) e = ExpMovSaldoInicial) Then
                                Lista.Where(Function(w) w = ExpMovSaldoInicial).First.p_vrb.AddRange(ExpMovSaldoInicial.p_vrb)
                            Else
                                Lista.Add(ExpMovSaldoInicial)
                            End If
                        End If

                    ' The analítica builders get the first row as a whole object instead of
                    ' separate keys.
                    Case OrigemLancamento.ANALITICA.NomeReduzido
                        Dim ExpMovAnalitica As PExp = Get_PExp_Analitica(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento, _LRDFS, _LRDFS_ASE)
                        If ExpMovAnalitica Is Nothing OrElse Trim(ExpMovAnalitica.n_exp) = "" Then
                            Continue For
                        End If
                        If Lista.Exists(Function(e) e = ExpMovAnalitica) Then
                            Lista.Where(Function(w) w = ExpMovAnalitica).First.p_vrb.AddRange(ExpMovAnalitica.p_vrb)
                        Else
                            Lista.Add(ExpMovAnalitica)
                        End If

                    Case OrigemLancamento.ANALIAMORT.NomeReduzido
                        ' Only the first row's account is tested: an ANALIAMORT entry is exported
                        ' when that account starts with "9" and dropped otherwise.
                        If Lancamento._ContaPOC.StartsWith("9") Then
                            Dim ExpMovAnaliticaAmort As PExp = Get_PExp_AnaliticaAmort(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento, _LRDFS, _LRDFS_ASE)
                            If ExpMovAnaliticaAmort Is Nothing OrElse Trim(ExpMovAnaliticaAmort.n_exp) = "" Then
                                Continue For
                            End If
                            If Lista.Exists(Function(e) e = ExpMovAnaliticaAmort) Then
                                Lista.Where(Function(w) w = ExpMovAnaliticaAmort).First.p_vrb.AddRange(ExpMovAnaliticaAmort.p_vrb)
                            Else
                                Lista.Add(ExpMovAnaliticaAmort)
                            End If
                        End If

                    ' ANALIVENC has no account filter, unlike ANALIAMORT.
                    Case OrigemLancamento.ANALIVENC.NomeReduzido
                        Dim ExpMovAnaliticaVenc As PExp = Get_PExp_AnaliticaVenc(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento, _LRDFS, _LRDFS_ASE)
                        If ExpMovAnaliticaVenc Is Nothing OrElse Trim(ExpMovAnaliticaVenc.n_exp) = "" Then
                            Continue For
                        End If
                        If Lista.Exists(Function(e) e = ExpMovAnaliticaVenc) Then
                            Lista.Where(Function(w) w = ExpMovAnaliticaVenc).First.p_vrb.AddRange(ExpMovAnaliticaVenc.p_vrb)
                        Else
                            Lista.Add(ExpMovAnaliticaVenc)
                        End If

                    ' The seven closing and opening type codes produce records only when Mes is
                    ' 14. When Mes 13 loads any of them, they are skipped.
                    Case TipoEncerramentoAbertura.CONTASSALDAM.Codigo, TipoEncerramentoAbertura.ORCAMENTOENCERRAMENTO.Codigo, TipoEncerramentoAbertura.DESORCAMENTALENCERRAMENTO.Codigo, TipoEncerramentoAbertura.APRESULTADOSENCERRAMENTO.Codigo, TipoEncerramentoAbertura.RECEITASPERIODOFUTURO.Codigo, TipoEncerramentoAbertura.DESPESAPERIODOFUTURO.Codigo, TipoEncerramentoAbertura.OPERTESOURARIA.Codigo
                        If Not Mes.IsIn({14}) Then
                            Continue For
                        End If
                        Dim ExpMovENCAbertMes14 As PExp = Get_PExp_MovimentosMes14(Ano, AnoLetivo, LPKLan, LLancamentos, Lancamento, _LRDFS, _LRDFS_ASE)
                        If ExpMovENCAbertMes14 Is Nothing OrElse Trim(ExpMovENCAbertMes14.n_exp) = "" Then
                            Continue For
                        End If
                        If Lista.Exists(Function(e) e = ExpMovENCAbertMes14) Then
                            Lista.Where(Function(w) w = ExpMovENCAbertMes14).First.p_vrb.AddRange(ExpMovENCAbertMes14.p_vrb)
                        Else
                            Lista.Add(ExpMovENCAbertMes14)
                        End If

                End Select
            Next


            ' The list keeps the order in which each distinct record was first added.
            Return Lista
        End Function

    End Class
End Namespace
