' Builds, for one expense budget, a per-block list of budget lines. Each line pairs a
' classification's budgeted value with its charges and with the reservations, commitments and
' payments read from the ledger. Budget rows come from an auxiliary classification table when the
' budget has no key. Otherwise they come from a query on the budget values, which from
' AnoEconomico 2023 is widened with classifications the budget lacks. Unless ExportacaoMISI is
' set, the folio-wide movement lists are loaded once before the block loop, and each row then
' narrows them by ledger account codes built from its classification, source of financing,
' activity and folio. The optional progress reporter advances once per loading phase and once per
' row.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Collections
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.SQL
Imports SubSonic

Namespace DAL
    Partial Public Class SNCOrcamentoService

        ''' <summary>
        ''' Returns a dictionary keyed by Bloco. FKClassifParaUsar = 0 means every classification of
        ''' the budget. DSMovPoc and LPKsClassifParqueEscolar are loaded here when passed as
        ''' Nothing, so a caller can load them once and reuse them. carregaContas decides whether
        ''' the account catalogue is read and passed to the ledger queries.
        ''' </summary>
        Public Function GetOrcamentosDespesaLinhas_2018(ByVal IDEscola As Integer, ByVal dtoOrc As DTOOrcamento, ByVal AnoEconomico As Integer, ByVal DataInicio As Date, ByVal DataFim As Date, ByVal ExportacaoMISI As Boolean, ByVal UsaAse As Boolean, ByVal FKClassifParaUsar As Integer, ByVal LPKsClassifParqueEscolar As List(Of Integer), ByVal DSMovPoc As DataTable, ByVal PBar As MilaLia.Core.[Shared].ProgressReporter, ByVal carregaContas As Boolean) As Dictionary(Of String, List(Of DTOOrcamentoLinha))
            ' Service instances are created once here and reused by every block and row below.
            Dim serEnc As New EncargosService
            Dim serSase As New SaseService
            Dim serRelNec As New RelacaoNecessidadesService
            Dim serFc As New FolhaCofreService
            Dim serOrc As New OrcamentoService
            Dim serCPoc As New ContasOrcamentoService
            Dim serCPocRelNec As New ContasRelNecessidadesService
            Dim _Result As New Dictionary(Of String, List(Of DTOOrcamentoLinha))
            ' These six folio-wide movement lists are filled only in the non-MISI branch; with
            ' ExportacaoMISI they stay empty and every ledger total of every line ends at zero.
            Dim LMovPoc1_Cabiment As New List(Of DTOLancamentoContaPOC)
            Dim LMovPoc2_Comprom As New List(Of DTOLancamentoContaPOC)
            Dim LMovPoc3_Pgtos As New List(Of DTOLancamentoContaPOC)
            Dim LMovPoc4_GuiasRepSaldos As New List(Of DTOLancamentoContaPOC)
            Dim LMovPoc5_RubricasFC As New List(Of DTOLancamentoContaPOC)
            Dim LMovPoc6_GuiasRep_RAP As New List(Of DTOLancamentoContaPOC)

            ' Budget identifiers copied from dtoOrc once, because the row loop uses them for every
            ' charge query and account code.
            Dim FFOrc As Integer = dtoOrc.fk_FonteFinanciamento
            Dim ActOrc As Integer = dtoOrc.FK_Atividade
            Dim NumFF As String = dtoOrc.Num_FonteFinanciamento
            Dim NumAct As String = dtoOrc.Num_Atividade
            Dim FKFolio As Integer = dtoOrc._FKFolio
            Dim IDOrc As Integer = dtoOrc.PK_Orcamento

            Dim dtOrc As New DataTable
            Dim servREF As New ClassificacaoEconomicaService
            ' Maps a classification key to its previous-year key. It is filled only from 2023.
            ' Before that it stays empty, so the import filter, the 2024 charge lookup and the
            ' final grouping find nothing.
            Dim dicPkCEtoAnoAnterior As New Dictionary(Of Integer, Integer)

            If AnoEconomico >= 2023 Then
                dicPkCEtoAnoAnterior = servREF.GetDicPkClassif_PkAnoAnterior(IDEscola, AnoEconomico)
            End If

            'Obter dataTable com conteúdo do Orçamento
            If dtoOrc.PK_Orcamento = 0 Then
                ' A budget with PK_Orcamento = 0 has no stored values, so its rows come from the
                ' auxiliary classification table, built with the False flag.
                dtOrc = GetDataTableAuxClassifsOrcamentoDespesa(IDEscola, AnoEconomico, False)
                ' In 2021, unless the first three characters of the source of financing are one of
                ' the listed codes, classifications starting with either listed prefix are
                ' dropped.
                If AnoEconomico = 2021 AndAlso Not Left(NumFF, 3).IsIn("515", "541", "522", "513") Then
                    ' Walks backwards because RemoveAt shifts later rows down. With a forward
                    ' loop, removing row 3 would move row 4 into index 3, and that row would be
                    ' skipped.
                    For i As Integer = dtOrc.Rows.Count - 1 To 0 Step -1
                        Dim dr As DataRow = dtOrc.Rows(i)
                        ' Try returns the default ("" here) instead of failing, so a row without a
                        ' classification is simply kept.
                        Dim CE As String = dr.Try(Of String)("ClassificacaoEconomica", "")
                        If Left(CE, 8).IsIn("04.03.01", "04.05.01") Then
                            dtOrc.Rows.RemoveAt(i)
                        End If
                    Next
                End If
            Else
                ' Builds the query from qualified column names. ClassifAA is wrapped in ISNULL so
                ' rows without a previous-year link read as 0.
                Dim sql As String = "SELECT " & DALContab.E_OrcamentoValores.PK_OrcamentoValorColumn.QualifiedName & ", " & DALContab.E_OrcamentoValores.FK_ClassificacaoEconomicaColumn.QualifiedName & ", "
                sql &= DALContab.E_OrcamentoValores.ClassificacaoEconomicaColumn.QualifiedName & ", "
                sql &= DALContab.E_OrcamentoValores.DescricaoColumn.QualifiedName & ", " & DALContab.E_OrcamentoValores.BlocoColumn.QualifiedName & ", " & DALContab.E_OrcamentoValores.ValorColumn.QualifiedName & ", " & DALContab.D_ClassificacaoEconomica.AlineaColumn.QualifiedName & ", "
                sql &= DALContab.D_ClassificacaoEconomica.SubAlineaColumn.QualifiedName & ", ISNULL(" & DALContab.D_ClassificacaoEconomica.Columns.ClassifAA & ",0) AS ClassifAA "
                sql &= "FROM " & DALContab.Tables.E_OrcamentoValores & " INNER JOIN "
                sql &= DALContab.Tables.D_ClassificacaoEconomica & " ON " & DALContab.E_OrcamentoValores.FK_ClassificacaoEconomicaColumn.QualifiedName & " = " & DALContab.D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn.QualifiedName & " "
                ' The budget key and the optional classification filter go in as SQL parameters,
                ' not concatenated values.
                sql &= "WHERE (" & DALContab.E_OrcamentoValores.FK_OrcamentoColumn.QualifiedName & " = @IDOrcamento) "

                Dim pars As New List(Of SqlParameter)
                ' FKClassifParaUsar = 0 adds no filter, so every value row of the budget is
                ' returned.
                If FKClassifParaUsar <> 0 Then
                    sql &= "AND (" & DALContab.E_OrcamentoValores.FK_ClassificacaoEconomicaColumn.QualifiedName & " = @FKClassifParaUsar) "
                    pars.Add(Parameter("FKClassifParaUsar", FKClassifParaUsar))
                End If

                ' Rows are ordered by block, then by classification.
                sql &= "ORDER BY " & DALContab.E_OrcamentoValores.BlocoColumn.QualifiedName & ", " & DALContab.D_ClassificacaoEconomica.ClassificacaoColumn.QualifiedName & " "

                ' The @IDOrcamento parameter is passed on its own, followed by the optional filter
                ' parameters collected in pars.
                dtOrc = Q(SubsonicProviderHelpers.Contabilidade, sql, Parameter("IDOrcamento", IDOrc), pars.ToArray)

                ' From 2023 the stored budget is completed with classifications from the auxiliary
                ' table, built with the True flag, that it does not yet hold. This only happens
                ' when the query returned at least one row, so an empty budget stays empty.
                If (AnoEconomico >= 2023) Then
                    If dtOrc.Rows.Count > 0 Then
                        ' Classification keys already present in the budget, used to avoid
                        ' importing a second row for the same classification.
                        Dim hshClassifOrc As New HashSet(Of Integer)(dtOrc.ColumnAsList("FK_ClassificacaoEconomica"))
                        Dim dtAux = GetDataTableAuxClassifsOrcamentoDespesa(IDEscola, AnoEconomico, True)
                        For Each drAux As DataRow In dtAux.Rows
                            Dim pkClassif As Integer = drAux.Try("FK_ClassificacaoEconomica", 0)
                            If (FKClassifParaUsar <> 0) Then
                                If Not hshClassifOrc.Contains(pkClassif) Then
                                    ' With a filter, only the filtered classification or its
                                    ' previous-year key is imported. Example: filter 50 with
                                    ' dicPkCEtoAnoAnterior(50) = 40 imports auxiliary rows for
                                    ' keys 50 and 40 that the budget lacks, and ignores every
                                    ' other key.
                                    If pkClassif = FKClassifParaUsar OrElse (dicPkCEtoAnoAnterior.ContainsKey(FKClassifParaUsar) AndAlso dicPkCEtoAnoAnterior(FKClassifParaUsar) = pkClassif) Then
                                        dtOrc.ImportRow(drAux)
                                    End If
                                End If
                            Else
                                If (Not hshClassifOrc.Contains(pkClassif)) Then
                                    ' Without a filter, every auxiliary classification missing
                                    ' from the budget is appended to dtOrc.
                                    dtOrc.ImportRow(drAux)
                                End If
                            End If
                        Next
                    End If
                End If
            End If

            'Iniciar progressBar, para o caso de o orçamento ter muitas contas
            If (PBar IsNot Nothing) Then PBar.SetMinMaxProgressBar(1, (dtOrc.Rows.Count + 7))
            ' Progress counter. The maximum set above is rows + 7, which leaves room for the six
            ' phase messages plus one message per row.
            Dim cpb As Integer = 1

            If (PBar IsNot Nothing) Then
                PBar.ReportProgress(cpb, , "A ler cabimentos ...")
                cpb += 1
            End If

            ' Relation-of-needs keys for the folio, later used to narrow the reservation
            ' movements.
            Dim LPKsRelNec As List(Of Integer) = serRelNec.GetRelacoesNecessidadesDoFolio(FKFolio)
            Dim sRelsNecs As String = UtilService.BuildIN(LPKsRelNec, "")
            ' When UsaAse is False the Sase service is not queried and the list holds only -1.
            Dim LPKsCabimentosSase As List(Of Integer) = If(UsaAse, serSase.GetRelacoesNecessidadesSaseDoFolio(FKFolio), {-1}.ToList)
            Dim sRelsNecsSase As String = UtilService.BuildIN(LPKsCabimentosSase, "")

            ' Loaded only when the caller passed Nothing, so a caller processing many budgets can
            ' pass the same list each time.
            If LPKsClassifParqueEscolar Is Nothing Then LPKsClassifParqueEscolar = New ClassificacaoEconomicaService().GetPkClassifEconomicaParqueEscolar

            If (PBar IsNot Nothing) Then
                PBar.ReportProgress(cpb, , "A ler compromissos ...")
                cpb += 1
            End If

            ' Charge keys of the folio. They narrow the commitment movements and are also passed
            ' to the vault-sheet filter.
            Dim LPKsEncargos As List(Of Integer) = serEnc.GetEncargosDoFolio(FKFolio)
            Dim LPKsEncargosSase As List(Of Integer) = If(UsaAse, serSase.GetEncargosSaseDoFolio(FKFolio), {-1}.ToList)

            'Folhas de cofre e suas sases
            Dim LPKsFolhaCofre As List(Of Integer) = serFc.GetFolhaCofreDoFolio(FKFolio)
            ' Vault-sheet keys of the folio, plus their Sase counterparts when UsaAse is True.
            Dim LPKsFolhaCofreSase As List(Of Integer) = If(UsaAse, serSase.GetFolhaCofreSaseDoFolio(FKFolio), {-1}.ToList)

            ' Distinct values taken from dtOrc. LBl drives the block loop, LPkOrcVals limits the
            ' budget movement query, and LPkCEs limits the official account mapping.
            Dim LBl As List(Of String) = dtOrc.Distinct(Of String)("Bloco").ToList
            Dim LCEs As List(Of String) = dtOrc.Distinct(Of String)("ClassificacaoEconomica").ToList
            Dim LPkOrcVals As List(Of Integer) = dtOrc.Distinct("PK_OrcamentoValor").ToList
            Dim LPkCEs As List(Of Integer) = dtOrc.Distinct("FK_ClassificacaoEconomica").ToList

            ' Both stay empty with ExportacaoMISI. Then no account is mapped and no budget
            ' movement is found.
            Dim LCPoc_As_Orc As New List(Of DTOContas)
            Dim LUltMovPoc As New List(Of DTOLancamentoContaPOC)

            If Not ExportacaoMISI Then
                ' Account type codes to map. 0282 is added from 2019, matching the extra payment
                ' accounts built per row from that year.
                Dim TiposContas As List(Of String) = {"0251", "0261", "0281"}.ToList
                If AnoEconomico >= 2019 Then TiposContas.Add("0282")
                ' Official ledger accounts for every classification of the budget under its source
                ' of financing and activity. Each row later picks its own accounts from this list.
                LCPoc_As_Orc = MapeadorPOC_Oficial.GetContaPocOficial_2017(AnoEconomico, LPkCEs, dtoOrc.Num_FonteFinanciamento, dtoOrc.Num_Atividade, TiposContas)

                Dim LAllDTCtasGer2 As New List(Of DTOContas)
                Dim dic_CtasPoc_Vs_CtasOrc As New Dictionary(Of String, String)
                Dim serCtas As New ContasService
                ' With carregaContas False, the account list and the account-to-description
                ' dictionary stay empty and are passed to the queries below as empty.
                If carregaContas Then
                    Dim dicCtas As Dictionary(Of String, DTOContas) = serCtas.GetContas(1, False, AnoEconomico)
                    LAllDTCtasGer2 = dicCtas.Values.ToList
                    ' Account key to account description, passed to each movement filter below.
                    dic_CtasPoc_Vs_CtasOrc = dicCtas.ToDictionary(Of String, String)(Function(x) x.Key, Function(y) y.Value._DescricaoConta)
                End If

                If (PBar IsNot Nothing) Then
                    PBar.ReportProgress(cpb, , "A ler lançamentos (Orçamento) ...")
                    cpb += 1
                End If

                ' Budget-origin movements, limited to this budget's value keys, the six budget
                ' origin codes and the date range. Each row later takes the ones whose _PkOrcVal
                ' matches its own value key.
                LUltMovPoc = serCPoc.GetLancamentosPOCOrcamentoDespesas(IDEscola, AnoEconomico, LPkOrcVals,
                                                                       {OrigemLancamento.ORCDESPINIC.NomeReduzido, OrigemLancamento.ORCDESPREF.NomeReduzido,
                                                                        OrigemLancamento.ORCDESPANUL.NomeReduzido, OrigemLancamento.ORCDESPCRED.NomeReduzido,
                                                                        OrigemLancamento.ORCDESPDOTCAT.NomeReduzido, OrigemLancamento.ORCDESPDOTDESCAT.NomeReduzido}.ToList,
                                                                       LAllDTCtasGer2, DataInicio, DataFim)

                'Ler tambem Cabimentos
                If (PBar IsNot Nothing) Then
                    PBar.ReportProgress(cpb, , "A ler lançamentos (Cabimento) ...")
                    cpb += 1
                End If
                ' The seven reservation, commitment and vault-sheet origins are read in one call
                ' only when the caller did not supply DSMovPoc. The four filtering calls below all
                ' work on this shared table.
                If DSMovPoc Is Nothing Then DSMovPoc = serCPoc.GetLancamentoContaPOC_ParaOrcamentos({OrigemLancamento.RELNEC.NomeReduzido, OrigemLancamento.RELNECENCERR.NomeReduzido, OrigemLancamento.RDFRELNEC.NomeReduzido, OrigemLancamento.RDF.NomeReduzido, OrigemLancamento.RDFAUT.NomeReduzido, OrigemLancamento.FCPRDF.NomeReduzido, OrigemLancamento.FCGUIASREPSALDO.NomeReduzido}.ToList, DataInicio, DataFim, AnoEconomico)
                ' Movements of this budget in the date range. They feed the net budget totals and
                ' the annulment check of each row.
                LMovPoc1_Cabiment = serCPoc.GetLancamentosPOCOrcamentoDespesas(IDOrc, DataInicio, DataFim)

                ' The same filter is called twice with different origin codes: RELNEC movements
                ' become the reservation source, and RELNECENCERR movements become the
                ' balance-repayment source. Both are limited to the folio's relation-of-needs
                ' keys.
                LMovPoc2_Comprom = serCPocRelNec.GetLancamentoContaPOC_RelNecessidades_ParaOrcamentos(AnoEconomico, DSMovPoc, dic_CtasPoc_Vs_CtasOrc, {OrigemLancamento.RELNEC.NomeReduzido}.ToList, LPKsRelNec, LPKsCabimentosSase, LPKsClassifParqueEscolar, UsaAse)
                LMovPoc4_GuiasRepSaldos = serCPocRelNec.GetLancamentoContaPOC_RelNecessidades_ParaOrcamentos(AnoEconomico, DSMovPoc, dic_CtasPoc_Vs_CtasOrc, {OrigemLancamento.RELNECENCERR.NomeReduzido}.ToList, LPKsRelNec, LPKsCabimentosSase, LPKsClassifParqueEscolar, UsaAse)

                'Ler Compromissos
                If (PBar IsNot Nothing) Then
                    PBar.ReportProgress(cpb, , "A ler lançamentos (Cabimento) ...")
                    cpb += 1
                End If
                ' Commitment movements from the three charge-related origins, limited to the
                ' folio's charge keys.
                LMovPoc3_Pgtos = serCtas.GetLancamentoContaPOC_Encargos_ParaOrcamentos(AnoEconomico, DSMovPoc, dic_CtasPoc_Vs_CtasOrc, {OrigemLancamento.RDFRELNEC.NomeReduzido, OrigemLancamento.RDF.NomeReduzido, OrigemLancamento.RDFAUT.NomeReduzido}.ToList, LPKsEncargos, LPKsEncargosSase, LPKsClassifParqueEscolar, UsaAse)

                'Ler pagamentos e recebimentos em folha de cofre
                If (PBar IsNot Nothing) Then
                    PBar.ReportProgress(cpb, , "A ler lançamentos (Folha de Cofre) ...")
                    cpb += 1
                End If
                ' Vault-sheet payment movements, limited to the folio's vault sheets and charges.
                LMovPoc5_RubricasFC = serCtas.GetLancamentoContaPOC_FolhaCofre_ParaOrcamentos(AnoEconomico, DSMovPoc, dic_CtasPoc_Vs_CtasOrc, {OrigemLancamento.FCPRDF.NomeReduzido}.ToList, LPKsFolhaCofre, LPKsFolhaCofreSase, LPKsClassifParqueEscolar, LPKsEncargos, UsaAse)
                ' Only from 2019, movements from balance-repayment guides for this source of
                ' financing, activity and folio. Each row adds them to its reservations,
                ' commitments and payments through the folio account lists.
                If (AnoEconomico >= 2019) Then
                    'Ler RAPs aut vindos de guias de reposição de saldos
                    LMovPoc6_GuiasRep_RAP = serCtas.GetLancamentoContaPOC_FolhaCofre_ParaOrcamentosGuiasRAP(DSMovPoc, dic_CtasPoc_Vs_CtasOrc, NumFF, NumAct, dtoOrc._NumFolio)
                End If
            End If

            ' Supplementary vault-sheet charge keys, read from 2015 and passed to every charge
            ' total below.
            Dim LPkEncargosComplementares As New List(Of Integer)

            If AnoEconomico >= 2015 Then
                Dim serBalEsc As New BalanceteService
                If LPkEncargosComplementares.Count = 0 Then
                    LPkEncargosComplementares = serBalEsc.GetListaPKEncargosFolhaCofreComplementar(IDEscola, AnoEconomico)
                End If
            End If

            ' Keys of charges whose needs were closed, read from 2019 with the flag False and
            ' True. Before 2019 both sets stay empty.
            Dim LPkEncargosNecssEncerradas As New HashSet(Of Integer)
            Dim LPkEncargosNecssEncerradas_Aut As New HashSet(Of Integer)
            If AnoEconomico >= 2019 Then
                Dim serEncerr As New EncerramentoOrcamentalService
                LPkEncargosNecssEncerradas = serEncerr.GetHashPk_EncargoEncerrado(AnoEconomico, False)
                LPkEncargosNecssEncerradas_Aut = serEncerr.GetHashPk_EncargoEncerrado(AnoEconomico, True)
            End If

            'loop pelos blocos
            For kvp As Integer = 0 To LBl.Count - 1
                Dim LLinhasOrc As New List(Of DTOOrcamentoLinha)
                Dim hshPKsCEs As New HashSet(Of Integer)
                ' Rows of dtOrc that belong to the current block.
                Dim lstCab As DataRow() = dtOrc.Select("Bloco = '" & LBl(kvp) & "'")
                For Each drX As DataRow In lstCab
                    'Construir uma linha por classificação económica
                    Dim PKOrcVal As Integer = drX.Try("PK_OrcamentoValor", 0)
                    Dim CE As String = drX.Try(Of String)("ClassificacaoEconomica", "")
                    ' 04.08.02 is extended with C000 while its accounts are built. It is set back
                    ' to 04.08.02 before the line is stored.
                    If (CE = "04.08.02") Then CE &= "C000"

                    If (PBar IsNot Nothing) Then
                        PBar.ReportProgress(cpb, , "Bloco " & LBl(kvp) & " - Classificação '" & CE & "'")
                        cpb += 1
                    End If

                    Dim PkCE As Integer = drX.Try("FK_ClassificacaoEconomica", 0)
                    ' Budgeted value of the row; a missing value reads as 0.
                    Dim Valor As Double = drX.Try(Of Double)("Valor", 0.0)
                    Dim LEncargosEstaCE As New List(Of DTOEncargo)

                    ' Only the first row of a classification in a block gets its charges. A second
                    ' row with the same PkCE keeps an empty list, so its TotalComFinanc is 0 and
                    ' its charges are not counted twice.
                    If Not hshPKsCEs.Contains(PkCE) Then
                        LEncargosEstaCE = serEnc.GetValorTotalEncargo(IDEscola,
                                                                  AnoEconomico,
                                                                  DataInicio, DataFim,
                                                                  FFOrc, ActOrc, PkCE, FKFolio, LPkEncargosComplementares, LPkEncargosNecssEncerradas, LPkEncargosNecssEncerradas_Aut)
                        hshPKsCEs.Add(PkCE)
                    End If

                    ' From 2019, charges stored in balance-repayment guides are added for this
                    ' classification. From 2024, the previous-year classification's charges are
                    ' also added once per block, unless its key is 0 or equals PkCE.
                    If AnoEconomico >= 2019 Then
                        If (AnoEconomico >= 2024) AndAlso dicPkCEtoAnoAnterior.ContainsKey(PkCE) Then
                            Dim pkCEAnoAnterior = dicPkCEtoAnoAnterior(PkCE)
                            If pkCEAnoAnterior <> 0 AndAlso pkCEAnoAnterior <> PkCE AndAlso Not hshPKsCEs.Contains(pkCEAnoAnterior) Then
                                LEncargosEstaCE.AddRange(serEnc.GetValorTotalEncargo(IDEscola,
                                                                  AnoEconomico,
                                                                  DataInicio, DataFim,
                                                                  FFOrc, ActOrc, pkCEAnoAnterior, FKFolio, LPkEncargosComplementares, LPkEncargosNecssEncerradas, LPkEncargosNecssEncerradas_Aut))
                                hshPKsCEs.Add(pkCEAnoAnterior)
                            End If
                        End If

                        'pode haver compromissos gravados em guias de reposição de saldos
                        LEncargosEstaCE.AddRange(GetEncargosDespesaLinha_GuiasRepSaldos(AnoEconomico, LMovPoc6_GuiasRep_RAP, CE, NumFF, NumAct, dtoOrc._NumFolio, PkCE, drX.Try(Of String)("Alinea", ""), drX.Try(Of String)("SubAlinea", "")))
                    End If

                    'Somar todos os encargos com aquela CE
                    Dim TotalComFinanc As Double = LEncargosEstaCE.Sum(Function(x) x.Valor_TotalComIva)
                    ' Share of the value already charged, in percent. Example: Valor 1000 and
                    ' TotalComFinanc 250 give 25.00 and Restante 750. When Valor is 0 the share
                    ' stays 0 instead of dividing by zero.
                    Dim PercFInanc As Double = 0
                    If Valor <> 0 Then PercFInanc = UtilService.Arredonda(TotalComFinanc / Valor * 100, 2)
                    Dim Restante As Double = UtilService.Arredonda(Valor - TotalComFinanc, 2)

                    ' Per-row movement lists and totals. They keep these empty or zero values
                    ' whenever the ledger block below is skipped.
                    Dim LMovPoc1_Cabiment_Orc As New List(Of DTOLancamentoContaPOC)
                    Dim LMovPoc2_Comprom_Orc As New List(Of DTOLancamentoContaPOC)
                    Dim LMovPoc3_Deb_Orc As New List(Of DTOLancamentoContaPOC)
                    Dim LMovPoc4_Pagm_Orc As New List(Of DTOLancamentoContaPOC)
                    Dim LMovPocX1_DotCat As New List(Of DTOLancamentoContaPOC)
                    Dim LMovPocX2_DotDesCat As New List(Of DTOLancamentoContaPOC)
                    Dim Valor_MovPoc1_Cabiment_Orc_Liq As Double = 0.0
                    Dim Valor_MovPoc1_Cabiment_Comp_Liq As Double = 0.0
                    Dim Valor_Cabimentos As Double = 0.0
                    Dim Valor_Compromissos As Double = 0.0
                    Dim Valor_MovPoc3_Deb As Double = 0
                    Dim Valor_Pagamentos As Double = 0
                    Dim LMovPoc_Pagamentos As New List(Of DTOLancamentoContaPOC)
                    Dim LMovPoc_Cabimentos As New List(Of DTOLancamentoContaPOC)
                    Dim LMovPoc_Compromissos As New List(Of DTOLancamentoContaPOC)
                    Dim LMovPoc_RubricasFC As New List(Of DTOLancamentoContaPOC)

                    'Ver se já deu entrada
                    Dim PoC_Ja_Lancada As Boolean = False
                    ' A zero-valued row is checked for budget movements already posted against its
                    ' value key.
                    If Valor = 0 Then PoC_Ja_Lancada = LUltMovPoc.Exists(Function(x) x._PkOrcVal = PKOrcVal)

                    ' The ledger part runs only outside MISI export, and only when the row has a
                    ' value, has a zero value with posted movements, or has charges. Example:
                    ' Valor 0, no posted movements and no charges skips it, and every total stays
                    ' 0.
                    If Not ExportacaoMISI AndAlso (Not (Valor = 0 AndAlso Not PoC_Ja_Lancada) OrElse LEncargosEstaCE.Count > 0) Then
                        ' Account codes of this row by kind. The _Folio lists hold the
                        ' folio-specific variants that match balance-repayment movements from
                        ' 2019.
                        Dim LCtasPoC_ORC_DespenCabim As New List(Of String)
                        Dim LCtasPoC_ORC_DespenComprom As New List(Of String)
                        Dim LCtasPoC_ORC_DespenPagtos As New List(Of String)
                        Dim LCtasPoC_ORC_DespenCabim_Folio As New List(Of String)
                        Dim LCtasPoC_ORC_DespenComprom_Folio As New List(Of String)
                        Dim LCtasPoC_ORC_DespenPagtos_Folio As New List(Of String)

                        ' Each code below enters its list only when the account has both a source
                        ' of financing and an activity. The Contains checks keep each list free of
                        ' duplicates across iterations.
                        Dim LAlineas As List(Of String) = New ClassificacaoEconomicaService().CheckClassificacaoesComAlineas(CE, False)

                        For Each Alin As String In LAlineas
                            'Ir buscar a conta POC de cabimento
                            Dim dtoCtaBF_CabCompr As DTOContas = GetContaPocOficialParaOrcamento(PkCE, dtoOrc.Num_FonteFinanciamento, dtoOrc.Num_Atividade, LCPoc_As_Orc, {"0251"}.ToList)

                            Dim PoCAbrev_CabiCom As String = ""
                            ' In 2018 the reservation list gets both the plain code and the code
                            ' with "_" plus the folio number appended. Other years build a single
                            ' code with the folio passed to BuildContaPoc.
                            If AnoEconomico = 2018 Then
                                PoCAbrev_CabiCom = MapeadorPOC_Oficial.BuildContaPoc(AnoEconomico, dtoCtaBF_CabCompr, dtoOrc.Num_FonteFinanciamento)
                                If dtoCtaBF_CabCompr._FonteFinanc <> "" AndAlso dtoCtaBF_CabCompr._Actividade <> "" AndAlso Not LCtasPoC_ORC_DespenCabim.Contains(PoCAbrev_CabiCom) Then LCtasPoC_ORC_DespenCabim.Add(PoCAbrev_CabiCom)
                                ' Each code and its list are passed to
                                ' CheckFFContaPoC019_OrcDespesa together with the budget's and the
                                ' account's source of financing.
                                serOrc.CheckFFContaPoC019_OrcDespesa(AnoEconomico, NumFF, dtoCtaBF_CabCompr._FonteFinanc, PoCAbrev_CabiCom, LCtasPoC_ORC_DespenCabim)

                                'Ir buscar a conta POC estendida para o folio
                                PoCAbrev_CabiCom = PoCAbrev_CabiCom & "_" & dtoOrc._NumFolio
                                If dtoCtaBF_CabCompr._FonteFinanc <> "" AndAlso dtoCtaBF_CabCompr._Actividade <> "" AndAlso Not LCtasPoC_ORC_DespenCabim.Contains(PoCAbrev_CabiCom) Then LCtasPoC_ORC_DespenCabim.Add(PoCAbrev_CabiCom)
                                serOrc.CheckFFContaPoC019_OrcDespesa(AnoEconomico, NumFF, dtoCtaBF_CabCompr._FonteFinanc, PoCAbrev_CabiCom, LCtasPoC_ORC_DespenCabim)

                            Else
                                PoCAbrev_CabiCom = MapeadorPOC_Oficial.BuildContaPoc(AnoEconomico, dtoCtaBF_CabCompr, dtoOrc._NumFolio, dtoOrc.Num_FonteFinanciamento)
                                If dtoCtaBF_CabCompr._FonteFinanc <> "" AndAlso dtoCtaBF_CabCompr._Actividade <> "" AndAlso Not LCtasPoC_ORC_DespenCabim.Contains(PoCAbrev_CabiCom) Then LCtasPoC_ORC_DespenCabim.Add(PoCAbrev_CabiCom)
                                serOrc.CheckFFContaPoC019_OrcDespesa(AnoEconomico, NumFF, dtoCtaBF_CabCompr._FonteFinanc, PoCAbrev_CabiCom, LCtasPoC_ORC_DespenCabim)
                            End If

                            'Ir buscar a conta POC de compromisso
                            Dim dtoCtaBF_CabCompr_Extra17 As DTOContas = GetContaPocOficialParaOrcamento(PkCE, dtoOrc.Num_FonteFinanciamento, dtoOrc.Num_Atividade, LCPoc_As_Orc, {"0261"}.ToList)
                            Dim PoCAbrev_CabiCom_Extra17 As String = MapeadorPOC_Oficial.BuildContaPoc(AnoEconomico, dtoCtaBF_CabCompr_Extra17, dtoOrc.Num_FonteFinanciamento)
                            If dtoCtaBF_CabCompr_Extra17._FonteFinanc <> "" AndAlso dtoCtaBF_CabCompr_Extra17._Actividade <> "" AndAlso Not LCtasPoC_ORC_DespenComprom.Contains(PoCAbrev_CabiCom_Extra17) Then LCtasPoC_ORC_DespenComprom.Add(PoCAbrev_CabiCom_Extra17)
                            serOrc.CheckFFContaPoC019_OrcDespesa(AnoEconomico, NumFF, dtoCtaBF_CabCompr_Extra17._FonteFinanc, PoCAbrev_CabiCom_Extra17, LCtasPoC_ORC_DespenComprom)

                            'Ir buscar a conta POC de pagamentos
                            Dim dtoCtaBF_Pagtos As DTOContas = GetContaPocOficialParaOrcamento(PkCE, dtoOrc.Num_FonteFinanciamento, dtoOrc.Num_Atividade, LCPoc_As_Orc, {"0281"}.ToList)

                            Dim PoCAbrev_Pagtos As String = ""
                            ' From 2020 the full source of financing goes into the payment code.
                            ' Before that it goes in only when it ends in 095 or 096, otherwise
                            ' "0". Example: a source ending in 095 is passed as is; one ending in
                            ' 100 becomes "0".
                            If (AnoEconomico >= 2020) Then
                                PoCAbrev_Pagtos = MapeadorPOC_Oficial.BuildContaPoc(AnoEconomico, dtoCtaBF_Pagtos, dtoOrc.Num_FonteFinanciamento)
                            Else
                                PoCAbrev_Pagtos = MapeadorPOC_Oficial.BuildContaPoc(
                                    AnoEconomico,
                                    dtoCtaBF_Pagtos,
                                    If({"095", "096"}.Contains(Right(dtoOrc.Num_FonteFinanciamento, 3)),
                                        dtoOrc.Num_FonteFinanciamento,
                                        "0")
                                    )
                            End If

                            If dtoCtaBF_Pagtos._FonteFinanc <> "" AndAlso dtoCtaBF_Pagtos._Actividade <> "" AndAlso Not LCtasPoC_ORC_DespenPagtos.Contains(PoCAbrev_Pagtos) Then LCtasPoC_ORC_DespenPagtos.Add(PoCAbrev_Pagtos)
                            serOrc.CheckFFContaPoC019_OrcDespesa(AnoEconomico, NumFF, dtoCtaBF_Pagtos._FonteFinanc, PoCAbrev_Pagtos, LCtasPoC_ORC_DespenPagtos)
                            'para a linha de pagamentos também se recebem as contas 0282 (saneamento pagos)
                            If (AnoEconomico >= 2019) Then
                                Dim dtoCtaBF_PagtosSanea As DTOContas = GetContaPocOficialParaOrcamento(PkCE, dtoOrc.Num_FonteFinanciamento, dtoOrc.Num_Atividade, LCPoc_As_Orc, {"0282"}.ToList)
                                Dim PoCAbrev_PagtosSan As String = MapeadorPOC_Oficial.BuildContaPoc(AnoEconomico, dtoCtaBF_PagtosSanea, If({"095", "096"}.Contains(Right(dtoOrc.Num_FonteFinanciamento, 3)), dtoOrc.Num_FonteFinanciamento, "0"))
                                If dtoCtaBF_PagtosSanea._FonteFinanc <> "" AndAlso dtoCtaBF_PagtosSanea._Actividade <> "" AndAlso Not LCtasPoC_ORC_DespenPagtos.Contains(PoCAbrev_PagtosSan) Then LCtasPoC_ORC_DespenPagtos.Add(PoCAbrev_PagtosSan)
                                serOrc.CheckFFContaPoC019_OrcDespesa(AnoEconomico, NumFF, dtoCtaBF_PagtosSanea._FonteFinanc, PoCAbrev_PagtosSan, LCtasPoC_ORC_DespenPagtos)

                                'Contas POC para o folio
                                Dim PoCAbrev_Cab_Remn = MapeadorPOC_Oficial.BuildContaPoc(AnoEconomico, dtoCtaBF_CabCompr, dtoOrc._NumFolio, If({"095", "096"}.Contains(Right(dtoOrc.Num_FonteFinanciamento, 3)), dtoOrc.Num_FonteFinanciamento, "0"))
                                If dtoCtaBF_CabCompr._FonteFinanc <> "" AndAlso dtoCtaBF_CabCompr._Actividade <> "" AndAlso Not LCtasPoC_ORC_DespenCabim_Folio.Contains(PoCAbrev_Cab_Remn) Then LCtasPoC_ORC_DespenCabim_Folio.Add(PoCAbrev_Cab_Remn)
                                serOrc.CheckFFContaPoC019_OrcDespesa(AnoEconomico, NumFF, dtoCtaBF_CabCompr._FonteFinanc, PoCAbrev_Cab_Remn, LCtasPoC_ORC_DespenCabim_Folio)

                                Dim PoCAbrev_Comp_Remn = MapeadorPOC_Oficial.BuildContaPoc(AnoEconomico, dtoCtaBF_CabCompr_Extra17, dtoOrc._NumFolio, If({"095", "096"}.Contains(Right(dtoOrc.Num_FonteFinanciamento, 3)), dtoOrc.Num_FonteFinanciamento, "0"))
                                If dtoCtaBF_CabCompr_Extra17._FonteFinanc <> "" AndAlso dtoCtaBF_CabCompr_Extra17._Actividade <> "" AndAlso Not LCtasPoC_ORC_DespenComprom_Folio.Contains(PoCAbrev_Comp_Remn) Then LCtasPoC_ORC_DespenComprom_Folio.Add(PoCAbrev_Comp_Remn)
                                serOrc.CheckFFContaPoC019_OrcDespesa(AnoEconomico, NumFF, dtoCtaBF_CabCompr_Extra17._FonteFinanc, PoCAbrev_Comp_Remn, LCtasPoC_ORC_DespenComprom_Folio)

                                ' The folio payment list gets two codes, one from the 0281 account
                                ' and one from the 0282 account.
                                Dim PoCAbrev_Pagtos_Remn As String = MapeadorPOC_Oficial.BuildContaPoc(AnoEconomico, dtoCtaBF_Pagtos, dtoOrc._NumFolio, If({"095", "096"}.Contains(Right(dtoOrc.Num_FonteFinanciamento, 3)), dtoOrc.Num_FonteFinanciamento, "0"))
                                If dtoCtaBF_Pagtos._FonteFinanc <> "" AndAlso dtoCtaBF_Pagtos._Actividade <> "" AndAlso Not LCtasPoC_ORC_DespenPagtos_Folio.Contains(PoCAbrev_Pagtos_Remn) Then LCtasPoC_ORC_DespenPagtos_Folio.Add(PoCAbrev_Pagtos_Remn)
                                serOrc.CheckFFContaPoC019_OrcDespesa(AnoEconomico, NumFF, dtoCtaBF_Pagtos._FonteFinanc, PoCAbrev_Pagtos_Remn, LCtasPoC_ORC_DespenPagtos_Folio)

                                PoCAbrev_Pagtos_Remn = MapeadorPOC_Oficial.BuildContaPoc(AnoEconomico, dtoCtaBF_PagtosSanea, dtoOrc._NumFolio, If({"095", "096"}.Contains(Right(dtoOrc.Num_FonteFinanciamento, 3)), dtoOrc.Num_FonteFinanciamento, "0"))
                                If dtoCtaBF_PagtosSanea._FonteFinanc <> "" AndAlso dtoCtaBF_PagtosSanea._Actividade <> "" AndAlso Not LCtasPoC_ORC_DespenPagtos_Folio.Contains(PoCAbrev_Pagtos_Remn) Then LCtasPoC_ORC_DespenPagtos_Folio.Add(PoCAbrev_Pagtos_Remn)
                                serOrc.CheckFFContaPoC019_OrcDespesa(AnoEconomico, NumFF, dtoCtaBF_PagtosSanea._FonteFinanc, PoCAbrev_Pagtos_Remn, LCtasPoC_ORC_DespenPagtos_Folio)
                            End If
                        Next

                        'Lançamentos do orçamento com o mesmo PK de orçamento valor
                        Dim LWithPK As List(Of DTOLancamentoContaPOC) = LUltMovPoc.FindAll(Function(x) x._PkOrcVal = PKOrcVal)
                        LMovPoc1_Cabiment_Orc = LWithPK.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCDESPINIC.NomeReduzido)
                        LMovPoc2_Comprom_Orc = LWithPK.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCDESPREF.NomeReduzido)
                        LMovPoc3_Deb_Orc = LWithPK.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCDESPANUL.NomeReduzido)
                        LMovPoc4_Pagm_Orc = LWithPK.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCDESPCRED.NomeReduzido)
                        LMovPocX1_DotCat = LWithPK.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCDESPDOTCAT.NomeReduzido)
                        LMovPocX2_DotDesCat = LWithPK.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCDESPDOTDESCAT.NomeReduzido)

                        ' Net budget amount. Debits of the initial origin minus credits of the
                        ' ORCDESPCRED origin, for this value key. Example: 1000 debited and 200
                        ' credited give 800.
                        Dim TotExist As Double = LMovPoc1_Cabiment.Where(Function(x) x._PkOrcVal = PKOrcVal AndAlso x._CodigoTipoLancamento = OrigemLancamento.ORCDESPINIC.NomeReduzido).Sum(Function(x) x._ValorDebito)
                        Dim TotAnul As Double = LMovPoc1_Cabiment.Where(Function(x) x._PkOrcVal = PKOrcVal AndAlso x._CodigoTipoLancamento = OrigemLancamento.ORCDESPCRED.NomeReduzido).Sum(Function(x) x._ValorCredito)
                        Valor_MovPoc1_Cabiment_Orc_Liq = UtilService.Arredonda(TotExist - TotAnul, 2)

                        'Anulações de lançamentos do orçamento
                        Dim Dic_Anul_Orc As Dictionary(Of Integer, Integer) = LMovPoc1_Cabiment.FindAll(Function(x) x._AnulacaoDePK > 0).Select(Function(x) x._AnulacaoDePK).Distinct.ToDictionary(Function(x) x, Function(y) 0)

                        ' Movements whose _PkOrigem is the target of an annulling movement
                        ' (_AnulacaoDePK > 0) are dropped. The rest are then limited to this row's
                        ' value key.
                        Dim LMovPoc1_Cabiment_NaoAnul As List(Of DTOLancamentoContaPOC) = LMovPoc1_Cabiment.FindAll(Function(x) Not Dic_Anul_Orc.ContainsKey(x._PkOrigem))
                        Dim LMovPoc1_Cabiment_Comp As List(Of DTOLancamentoContaPOC) = LMovPoc1_Cabiment_NaoAnul.FindAll(Function(x) x._PkOrcVal = PKOrcVal)

                        ' Sums by account prefix and origin: 022 accounts for reinforcements,
                        ' credits and annulments, and 024 accounts for the two DotCat origins.
                        Dim Valor_Ref As Double = LMovPoc1_Cabiment_Comp.Where(Function(x) x._ContaPOC.StartsWith("022") And x._CodigoTipoLancamento = OrigemLancamento.ORCDESPREF.NomeReduzido).Sum(Function(x) x._ValorDebito)
                        Dim Valor_Cred As Double = LMovPoc1_Cabiment_Comp.Where(Function(x) x._ContaPOC.StartsWith("022") And x._CodigoTipoLancamento = OrigemLancamento.ORCDESPCRED.NomeReduzido).Sum(Function(x) x._ValorDebito)
                        Dim Valor_DotCat As Double = LMovPoc1_Cabiment_Comp.Where(Function(x) x._ContaPOC.StartsWith("024") And x._CodigoTipoLancamento = OrigemLancamento.ORCDESPDOTCAT.NomeReduzido).Sum(Function(x) x._ValorDebito)
                        Dim Valor_Anul As Double = LMovPoc1_Cabiment_Comp.Where(Function(x) x._ContaPOC.StartsWith("022") And x._CodigoTipoLancamento = OrigemLancamento.ORCDESPANUL.NomeReduzido).Sum(Function(x) x._ValorCredito)
                        Dim Valor_DotDesCat As Double = LMovPoc1_Cabiment_Comp.Where(Function(x) x._ContaPOC.StartsWith("024") And x._CodigoTipoLancamento = OrigemLancamento.ORCDESPDOTDESCAT.NomeReduzido).Sum(Function(x) x._ValorDebito)

                        ' Example: reinforcements 300 plus credits 100 minus annulments 50 give
                        ' 350.
                        Valor_MovPoc1_Cabiment_Comp_Liq = UtilService.Arredonda(Valor_Ref + Valor_Cred - Valor_Anul, 2)

                        'Cabimentos, compromissos e pagamentos
                        LMovPoc_Cabimentos = GetOrcamentoDespesaLinha_Cabimento_2018(LMovPoc2_Comprom, LMovPoc4_GuiasRepSaldos, LCtasPoC_ORC_DespenCabim)
                        ' Each folio-wide list is narrowed to this row's account codes.
                        ' Reservations combine the RELNEC and balance-repayment movements,
                        ' commitments use the charge movements, and payments use the vault-sheet
                        ' movements.
                        LMovPoc_Compromissos = GetOrcamentoDespesaLinha_Compromisso_2018(LMovPoc3_Pgtos, LCtasPoC_ORC_DespenComprom)
                        LMovPoc_Pagamentos = GetOrcamentoDespesaLinha_Pagamentos_2018(LMovPoc5_RubricasFC, LCtasPoC_ORC_DespenPagtos)

                        ' From 2019, guide movements are added through the folio-specific codes,
                        ' so they reach the row only when their account carries this folio.
                        If AnoEconomico >= 2019 Then
                            LMovPoc_Cabimentos.AddRange(GetOrcamentoDespesaLinha_TipoLancamento(LMovPoc6_GuiasRep_RAP, OrigemLancamento.FCGUIASREPSALDO.NomeReduzido, LCtasPoC_ORC_DespenCabim_Folio))
                            LMovPoc_Compromissos.AddRange(GetOrcamentoDespesaLinha_TipoLancamento(LMovPoc6_GuiasRep_RAP, OrigemLancamento.FCGUIASREPSALDO.NomeReduzido, LCtasPoC_ORC_DespenComprom_Folio))
                            LMovPoc_Pagamentos.AddRange(GetOrcamentoDespesaLinha_TipoLancamento(LMovPoc6_GuiasRep_RAP, OrigemLancamento.FCGUIASREPSALDO.NomeReduzido, LCtasPoC_ORC_DespenPagtos_Folio))
                        End If

                        ' Totals are computed separately per account type code over the combined
                        ' lists.
                        Valor_Cabimentos = GetOrcamentoDespesaLinha_ValoresTotais(LMovPoc_Cabimentos, "0251")
                        Valor_Compromissos = GetOrcamentoDespesaLinha_ValoresTotais(LMovPoc_Compromissos, "0261")
                        Valor_Pagamentos = GetOrcamentoDespesaLinha_ValoresTotais(LMovPoc_Pagamentos, "0281")

                        ' From 2019, payments on 0282 accounts are added to the 0281 total.
                        ' Example: 500 plus 120 gives 620.00.
                        If (AnoEconomico >= 2019) Then
                            Dim Valor_Pagamentos_Sanea As Double = GetOrcamentoDespesaLinha_ValoresTotais(LMovPoc_Pagamentos, "0282")
                            Valor_Pagamentos = UtilService.Arredonda(Valor_Pagamentos + Valor_Pagamentos_Sanea, 2)
                        End If
                    End If

                    'Inserir linha na matriz
                    If (CE = "04.08.02C000") Then CE = "04.08.02"
                    ' From 2019 Restante is the value minus reservations, replacing the value
                    ' minus charges computed above. Example: Valor 1000 with reservations 600
                    ' gives 400.
                    If (AnoEconomico >= 2019) Then
                        Restante = UtilService.Arredonda(Valor - Valor_Cabimentos, 2)
                    End If
                    ' Valor_MovPoc3_Deb stays 0 and LMovPoc_RubricasFC stays empty on every path
                    ' here; the fields in between carry the totals computed above.
                    LLinhasOrc.Add(New DTOOrcamentoLinha(PKOrcVal,
                                                             PkCE, CE,
                                                             drX.Try(Of String)("Alinea", ""), drX.Try(Of String)("SubAlinea", ""),
                                                             drX.Try(Of String)("Bloco", ""), drX.Try(Of String)("Descricao", ""),
                                                             Valor, UtilService.Arredonda(TotalComFinanc, 2), PercFInanc, Restante,
                                                             LMovPoc1_Cabiment_Orc, LMovPoc2_Comprom_Orc, LMovPoc3_Deb_Orc, LMovPoc4_Pagm_Orc,
                                                             LMovPocX1_DotCat, LMovPocX2_DotDesCat,
                                                             Valor_MovPoc1_Cabiment_Orc_Liq, Valor_MovPoc1_Cabiment_Comp_Liq, Valor_Cabimentos, Valor_Compromissos, Valor_MovPoc3_Deb, Valor_Pagamentos, Nothing,
                                                             LMovPoc_Cabimentos,
                                                             LMovPoc_Compromissos,
                                                             LEncargosEstaCE, LMovPoc_RubricasFC, LMovPoc_Pagamentos))

                Next

                ' From 2023, the block's lines for previous-year classifications are grouped with
                ' their current classifications, using the same key map that guided the import.
                If (AnoEconomico >= 2023) Then
                    AgrupaLinhaOrcamentoComClassifsAnosAnteriores(dicPkCEtoAnoAnterior, LLinhasOrc)
                End If
                ' LBl holds distinct blocks, so each key is added once and Add does not meet a
                ' duplicate.
                _Result.Add(LBl(kvp), LLinhasOrc)
            Next

            ' A budget whose dtOrc has no rows yields an empty dictionary.
            Return _Result
        End Function
    End Class
End Namespace
