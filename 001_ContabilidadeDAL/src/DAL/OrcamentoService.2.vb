' Builds the expense-budget report lines for one budget, grouped by block, for fiscal years before
' 2018; from 2018 on the work goes to SNCOrcamentoService. It first collects the folio's
' requirement-list, charge and cash-sheet keys, with SASE variants when UsaAse applies. It then
' reads the budget's value rows and, unless exporting for MISI, loads the POC ledger entries for
' all rows in one pass. It then walks each block and row. For every row it totals the generated
' and paid charges and splits the ledger entries by launch type. It derives cabimento,
' compromisso, autorização and pagamento totals from the mapped POC accounts. Each row becomes a
' DTOOrcamentoLinha, collected in a dictionary keyed by block name.
Imports System.Data.SqlClient
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Shared
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core.SQL
Imports MilaLia.Core.Extensions

Namespace DAL
Partial Public Class OrcamentoService

    ''' <summary>
    ''' Returns one list of DTOOrcamentoLinha per distinct Bloco of the budget's value rows. A
    ''' nonzero FKClassifParaUsar limits the report to that economic classification, and 0 means all
    ''' of them. DSMovPoc and LPKsClassifParqueEscolar may be Nothing, in which case they are loaded
    ''' here. PBar may be Nothing. With ExportacaoMISI set, the lines carry only budget value and
    ''' charge figures, with no ledger lists or execution totals. carregaContas is used only on the
    ''' 2018 path.
    ''' </summary>
    Public Function GetOrcamentosDespesaLinhas(
                                              ByVal IDEscola As Integer, ByVal dtoOrc As DTOOrcamento, ByVal AnoEconomico As Integer, ByVal DataInicio As Date, ByVal DataFim As Date, ExportacaoMISI As Boolean, ByVal UsaAse As Boolean,
                                              ByVal FKClassifParaUsar As Integer, ByVal LPKsClassifParqueEscolar As List(Of Integer), ByVal DSMovPoc As DataTable, ByVal PBar As ProgressReporter, ByVal carregaContas As Boolean) As Dictionary(Of String, List(Of DTOOrcamentoLinha))

        ' Every parameter is forwarded unchanged, so for 2018 and later the result comes entirely
        ' from the SNC service, and the code below only runs for earlier years.
        If AnoEconomico >= 2018 Then
            'Alteração do calculo dos movimentos POC Despesa
            Return (New SNCOrcamentoService).GetOrcamentosDespesaLinhas_2018(IDEscola, dtoOrc, AnoEconomico, DataInicio, DataFim, ExportacaoMISI, UsaAse, FKClassifParaUsar, LPKsClassifParqueEscolar, DSMovPoc, PBar, carregaContas)
        End If

        ' Service instances are created once per call and reused for every row in the block loop
        ' below.
        Dim ESrv As New EncargosService
        Dim SaseSrv As New SaseService
        Dim RelNSrv As New RelacaoNecessidadesService
        Dim FolhaCofreSrv As New FolhaCofreService
        Dim ClassifSrv As New ClassificacaoEconomicaService
        Dim ContasOrcamentoSrv As New ContasOrcamentoService
        Dim ContasRelNecSrv As New ContasRelNecessidadesService


        ' Result dictionary, one entry per distinct block name, filled at the end of each block
        ' iteration.
        Dim RETURN_DTOsOrcLnh As New Dictionary(Of String, List(Of DTOOrcamentoLinha))

        ' Folio type per economic classification, passed to the cabimento, compromisso,
        ' autorização and pagamento helpers; it stays empty in a MISI export.
        Dim TiposFolio As New Dictionary(Of String, String)

        ' Ledger entry sets fetched once for the whole budget and filtered per row later; they
        ' stay empty in a MISI export.
        Dim LancamentosPOCOrcamentoDespesa As New List(Of DTOLancamentoContaPOC)
        Dim LancamentosPOCOrcamentoDespesaRELNEC As New List(Of DTOLancamentoContaPOC)
        Dim LancamentosPOCOrcamentoDespesaGER As New List(Of DTOLancamentoContaPOC)
        Dim LancamentosPOCOrcamentoDespesaFC As New List(Of DTOLancamentoContaPOC)
        Dim LancamentosPOCOrcamentoDespesaRELNECENCERR As New List(Of DTOLancamentoContaPOC)

        ' Key fields of the budget DTO are copied into locals because they are reused in many
        ' lookups inside the row loop.
        Dim fk_FonteFinanciamento As Integer = dtoOrc.fk_FonteFinanciamento
        Dim fk_Atividade As Integer = dtoOrc.FK_Atividade
        Dim numFonteFinanc As String = dtoOrc.Num_FonteFinanciamento
        Dim numAtividade As String = dtoOrc.Num_Atividade
        Dim idFolio As Integer = dtoOrc._FKFolio
        Dim IDOrcamento As Integer = dtoOrc.PK_Orcamento


        ' Requirement-list keys of the budget's folio; they are used to filter the RELNEC and
        ' RELNECENCERR ledger entries.
        Dim pksRelNecessidades As List(Of Integer) = RelNSrv.GetRelacoesNecessidadesDoFolio(idFolio)
        Dim pksRelNecSase As List(Of Integer)
        Dim stringIn_PksRelNecSase As String
        Dim stringIn_PksRelNecessidades As String = UtilService.BuildIN(pksRelNecessidades, "")
        ' SASE requirement lists apply only when UsaAse is set and the year is 2016 or later;
        ' otherwise a one-element list holding -1 is passed instead of an empty list.
        If UsaAse AndAlso AnoEconomico >= 2016 Then
            pksRelNecSase = SaseSrv.GetRelacoesNecessidadesSaseDoFolio(idFolio)
        Else
            pksRelNecSase = New List(Of Integer) From {-1}
        End If
        stringIn_PksRelNecSase = UtilService.BuildIN(pksRelNecSase, "")

        ' When the caller passes no parque escolar classification keys, they are loaded here. The
        ' loaded list is then shared by all ledger and helper calls below.
        If LPKsClassifParqueEscolar Is Nothing Then
            LPKsClassifParqueEscolar = New ClassificacaoEconomicaService().GetPkClassifEconomicaParqueEscolar()
        End If

        ' Charge keys of the folio; they filter the RDF-type ledger entries and are also passed to
        ' the cash-sheet filter.
        Dim PksEncargosFolio As List(Of Integer) = ESrv.GetEncargosDoFolio(idFolio)
        Dim PksEncargosFolioSase As List(Of Integer)
        ' Same rule as for requirement lists: SASE charges only with UsaAse from 2016, otherwise a
        ' single -1.
        If UsaAse AndAlso AnoEconomico >= 2016 Then
            PksEncargosFolioSase = SaseSrv.GetEncargosSaseDoFolio(idFolio)
        Else
            PksEncargosFolioSase = New List(Of Integer) From {-1}
        End If

        Dim pksFolhaCofreFolio As List(Of Integer) = FolhaCofreSrv.GetFolhaCofreDoFolio(idFolio)
        Dim pksFolhaCofreFolioSase As List(Of Integer)
        ' Unlike the two SASE lists above, the SASE cash-sheet list depends only on UsaAse and not
        ' on the year.
        If UsaAse Then
            pksFolhaCofreFolioSase = SaseSrv.GetFolhaCofreSaseDoFolio(idFolio)
        Else
            pksFolhaCofreFolioSase = New List(Of Integer) From {-1}
        End If


        '      -------------------
        '0      PK_OrcamentoValor
        '1      FK_ClassificacaoEconomica
        '2      ClassificacaoEconomica
        '3      Descricao
        '4      Bloco
        '5      Valor
        '6      Alinea
        '7      SubAlinea
        '      -------------------


        Dim DATOROrcamentoValor As DataTable

        ' Query of the budget's value rows joined to their economic classification; the selected
        ' columns follow the order listed in the comment table above.
        Dim sSQLvalores As New System.Text.StringBuilder
        sSQLvalores.Append("SELECT " & E_OrcamentoValores.PK_OrcamentoValorColumn.QualifiedName & ", " & E_OrcamentoValores.FK_ClassificacaoEconomicaColumn.QualifiedName & ", " & E_OrcamentoValores.ClassificacaoEconomicaColumn.QualifiedName & ", ")
        sSQLvalores.Append(E_OrcamentoValores.DescricaoColumn.QualifiedName & ", " & E_OrcamentoValores.BlocoColumn.QualifiedName & ", " & E_OrcamentoValores.ValorColumn.QualifiedName & ", " & D_ClassificacaoEconomica.AlineaColumn.QualifiedName & ", ")
        sSQLvalores.Append(D_ClassificacaoEconomica.SubAlineaColumn.QualifiedName & " ")
        sSQLvalores.Append("FROM " & Tables.E_OrcamentoValores & " INNER JOIN ")
        sSQLvalores.Append(Tables.D_ClassificacaoEconomica & " ON " & E_OrcamentoValores.FK_ClassificacaoEconomicaColumn.QualifiedName & " = " & D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn.QualifiedName & " ")
        sSQLvalores.Append("WHERE (" & E_OrcamentoValores.FK_OrcamentoColumn.QualifiedName & " = @IDOrcamento) ")

        Dim addparam As New List(Of SqlClient.SqlParameter)
        ' A zero FKClassifParaUsar adds no filter, so every classification of the budget is
        ' returned.
        If FKClassifParaUsar <> 0 Then
            sSQLvalores.Append("AND (" & E_OrcamentoValores.FK_ClassificacaoEconomicaColumn.QualifiedName & " = @FKClassifParaUsar) ")
            addparam.Add(Parameter("FKClassifParaUsar", FKClassifParaUsar))
        End If

        ' Rows come back ordered by block and then by classification, which gives the order in
        ' which blocks are first met by Distinct below.
        sSQLvalores.Append("ORDER BY " & E_OrcamentoValores.BlocoColumn.QualifiedName & ", " & D_ClassificacaoEconomica.ClassificacaoColumn.QualifiedName & " ")

        ' IDOrcamento is always bound; the optional classification parameter is bound only when
        ' the filter clause was appended.
        DATOROrcamentoValor = Q(SubsonicProviderHelpers.Contabilidade, sSQLvalores.ToString, Parameter("IDOrcamento", IDOrcamento), addparam.ToArray())


        ' Distinct values from the fetched rows. Blocks drive the outer loop. Classification texts
        ' feed the folio-type lookup. Value keys select the ledger entries. Classification keys
        ' feed the 2017 account mapping.
        Dim LBlocos As List(Of String) = DATOROrcamentoValor.Distinct(Of String)("Bloco").ToList
        Dim LClassifEconomicas As List(Of String) = DATOROrcamentoValor.Distinct(Of String)("ClassificacaoEconomica").ToList
        Dim LpksOrcamentoValor As List(Of Integer) = DATOROrcamentoValor.Distinct("PK_OrcamentoValor").ToList
        Dim LFkClassifEcon As List(Of Integer) = DATOROrcamentoValor.Distinct("FK_ClassificacaoEconomica").ToList

        Dim ListContasMapeadas As New List(Of DTOContas)
        Dim LDTOLancamentosPoc As New List(Of DTOLancamentoContaPOC)()
        ' All ledger prefetching and folio-type lookup happens only outside a MISI export; the
        ' per-row ledger section is skipped under the same flag.
        If ExportacaoMISI = False Then
            Dim FolioService As New FolioService
            'Categorias POC
            Dim ContasService As New ContasService
            ' Chart of accounts for the year. Its values feed the ledger fetch below, and its keys
            ' and descriptions build DictOficialPoc.
            Dim poc = ContasService.GetContas(1, False, AnoEconomico)
            Dim pocs = poc.Values.ToList
            ' A single fetch of the six budget-expense launch types for every value row of this
            ' budget. Each row later keeps only the entries whose _PKOrigem equals its own key.
            LDTOLancamentosPoc = ContasOrcamentoSrv.GetLancamentosPOCOrcamentoDespesas(IDEscola, AnoEconomico, LpksOrcamentoValor, New List(Of String) From {OrigemLancamento.ORCDESPINIC.NomeReduzido, OrigemLancamento.ORCDESPREF.NomeReduzido, OrigemLancamento.ORCDESPANUL.NomeReduzido,
                                                                                                                                OrigemLancamento.ORCDESPCRED.NomeReduzido, OrigemLancamento.ORCDESPDOTCAT.NomeReduzido, OrigemLancamento.ORCDESPDOTDESCAT.NomeReduzido}, pocs, DataInicio, DataFim)

            ' Only 2017 reaches this branch, since later years returned earlier. The mapped
            ' accounts for the three codes are computed once for all classifications and then
            ' searched per row by GetContaPocOficialParaOrcamento.
            If AnoEconomico >= 2017 Then
                ListContasMapeadas = MapeadorPOC_Oficial.GetContaPocOficial_2017(AnoEconomico, LFkClassifEcon, dtoOrc.Num_FonteFinanciamento, dtoOrc.Num_Atividade,
                                                                    New List(Of String) From {"026", "027", "252"})
            End If

            '02.10.2017 Foi acrescentado ADD do Movimento de Pagamento de anos fechados pois o metodo pode ser chamado no apuramento
            If DSMovPoc Is Nothing Then
                ' DSMovPoc is loaded only when the caller did not supply it, so a caller can build
                ' it once and share it across several budgets. It covers the six origins that the
                ' four filtered lists below draw from.
                DSMovPoc = ContasOrcamentoSrv.GetLancamentoContaPOC_ParaOrcamentos(New List(Of String) From {OrigemLancamento.RELNEC.NomeReduzido, OrigemLancamento.RELNECENCERR.NomeReduzido,
                                                                                                                OrigemLancamento.RDFRELNEC.NomeReduzido, OrigemLancamento.RDF.NomeReduzido,
                                                                                                                OrigemLancamento.RDFAUT.NomeReduzido, OrigemLancamento.FCPRDF.NomeReduzido}, DataInicio, DataFim, AnoEconomico)

            End If

            ' Maps each account key of the chart to its description, for the RELNEC, charge and
            ' cash-sheet ledger builders.
            Dim DictOficialPoc = Linq.Enumerable.ToDictionary(poc, Function(x) x.Key, Function(y) y.Value._DescricaoConta)
            ' A separate fetch of this budget's ledger entries within the date range; it is used
            ' only for the RDF paid and provisional totals in the row loop.
            LancamentosPOCOrcamentoDespesa = ContasOrcamentoSrv.GetLancamentosPOCOrcamentoDespesas(IDOrcamento, DataInicio, DataFim)
            ' Requirement-list entries of origin RELNEC; together with RELNECENCERR they feed the
            ' cabimento helper.
            LancamentosPOCOrcamentoDespesaRELNEC = ContasRelNecSrv.GetLancamentoContaPOC_RelNecessidades_ParaOrcamentos(AnoEconomico, DSMovPoc, DictOficialPoc, New List(Of String) From {OrigemLancamento.RELNEC.NomeReduzido}, pksRelNecessidades,
                                                                                                        pksRelNecSase, LPKsClassifParqueEscolar, UsaAse)
            ' Same call as above, differing only in the origin filter, RELNECENCERR instead of
            ' RELNEC.
            LancamentosPOCOrcamentoDespesaRELNECENCERR = ContasRelNecSrv.GetLancamentoContaPOC_RelNecessidades_ParaOrcamentos(AnoEconomico, DSMovPoc, DictOficialPoc, New List(Of String) From {OrigemLancamento.RELNECENCERR.NomeReduzido}, pksRelNecessidades,
                                                                                                            pksRelNecSase, LPKsClassifParqueEscolar, UsaAse)
            ' Charge entries of the three RDF origins. The same list feeds both the compromisso
            ' and the autorização helpers.
            LancamentosPOCOrcamentoDespesaGER = ContasService.GetLancamentoContaPOC_Encargos_ParaOrcamentos(AnoEconomico, DSMovPoc, DictOficialPoc, New List(Of String) From {OrigemLancamento.RDFRELNEC.NomeReduzido, OrigemLancamento.RDF.NomeReduzido,
                                                                                                                OrigemLancamento.RDFAUT.NomeReduzido}, PksEncargosFolio,
                                                                                                          PksEncargosFolioSase, LPKsClassifParqueEscolar, UsaAse)
            ' Cash-sheet entries of origin FCPRDF, used for pagamentos from 2016.
            LancamentosPOCOrcamentoDespesaFC = ContasService.GetLancamentoContaPOC_FolhaCofre_ParaOrcamentos(AnoEconomico, DSMovPoc, DictOficialPoc, New List(Of String) From {OrigemLancamento.FCPRDF.NomeReduzido},
                                                                                                          pksFolhaCofreFolio, pksFolhaCofreFolioSase, LPKsClassifParqueEscolar, PksEncargosFolio, UsaAse)

            ' Without a folio the folio type is resolved from school, year, funding source and
            ' activity. Otherwise it is resolved from the folio itself. Both lookups use the
            ' classification texts of this budget.
            If idFolio = 0 Then ' Quando é despesa ano 
                TiposFolio = FolioService.GetTipoFolio(IDEscola, AnoEconomico, fk_FonteFinanciamento, fk_Atividade, LClassifEconomicas)
            Else
                TiposFolio = FolioService.GetTipoFolio(idFolio, LClassifEconomicas)
            End If
        End If

        ' The range runs from 1 to rows + 1, and ProgressBarCount moves forward once per value
        ' row.
        PBar?.SetMinMaxProgressBar(1, DATOROrcamentoValor.Rows.Count + 1)


        Dim ProgressBarCount As Integer = 1

        'Tarefa 6949 - Igefe: Orçamento de Despesa - Ano em Curso - listagem de ENCARGOS do Próprio Ano
        'Para o IGEFE os encargos em pagamento não podem ser tidos em conta  no calculo do saldo pelo que sempre que seja passada uma lista de encargos do RDF devería ser passada uma lista de FolhaCofre pagos
        Dim ListFolhaCofreComplementarNaoPaga As New List(Of Integer)

        ' From 2015 the complementary cash-sheet charge keys are loaded and passed to
        ' GetValorTotalEncargo for every row; before 2015 the list stays empty.
        If AnoEconomico >= 2015 Then
            Dim BalanceteSRV As New BalanceteService


            If ListFolhaCofreComplementarNaoPaga.Count = 0 Then
                ListFolhaCofreComplementarNaoPaga = BalanceteSRV.GetListaPKEncargosFolhaCofreComplementar(IDEscola, AnoEconomico)
            End If

        End If

        ' One iteration per distinct block. Each block's rows become one list in the result.
        For BlocosIndex As Integer = 0 To LBlocos.Count - 1

            Dim DTOOrcLnh As New List(Of DTOOrcamentoLinha)

            ' Single quotes in the block name are doubled for the DataTable filter. For example, a
            ' block D'Ouro gives the filter Bloco = 'D''Ouro'.
            Dim RowsEnBloco() As DataRow = DATOROrcamentoValor.Select("Bloco = '" & LBlocos(BlocosIndex).Replace("'", "''") & "'")

            For ClassifsIndex As Integer = 0 To RowsEnBloco.Length - 1


                Dim RowClassificacao As DataRow = RowsEnBloco(ClassifsIndex)

                'Chave Primária de OrcamentoValor
                Dim Orc_PK As Integer = DataRows.[Try](RowClassificacao, "PK_OrcamentoValor", 0)

                ' A missing classification text becomes an empty string rather than Nothing.
                Dim OrcClEconomica As String = DataRows.[Try](Of String)(RowClassificacao, "ClassificacaoEconomica", "")

                ' 05.11.2018 coloquei a add aqui e deixei só o pk_classifeconomica por estar mais correcto 
                ' qualquer alteração a esta classif coloco abaixo e não aqui
                If OrcClEconomica = "04.08.02" Then
                    ' 04.08.02 is handled as 04.08.02C000 for the mapping and helper lookups of
                    ' this row, and is turned back into 04.08.02 just before the line is built.
                    OrcClEconomica = OrcClEconomica & "C000"
                End If


                ' Each row advances the bar by one step and shows its block and classification.
                If PBar IsNot Nothing Then
                    PBar.ReportProgress(ProgressBarCount, "", "Bloco " & LBlocos(BlocosIndex) & " - Classificação '" & OrcClEconomica & "'")
                    ProgressBarCount += 1
                End If

                ''@ CLASSIFICACAO ECONOMICA
                Dim OrcFKClassifEconomica As Integer = DataRows.[Try](RowClassificacao, "FK_ClassificacaoEconomica", 0)
                ' A null value counts as 0, which also steers the zero-value checks further down.
                Dim OrcVALOR As Double = DataRows.[Try](Of Double)(RowClassificacao, "Valor", 0.0R)

                'Gerado já contempla a fatura de Pagamento e as respectivas retenções
                Dim ListValorTotalEncargoGerado As List(Of DTOEncargo) = ESrv.GetValorTotalEncargo(IDEscola, AnoEconomico, DataInicio, DataFim, fk_FonteFinanciamento, fk_Atividade, OrcFKClassifEconomica, idFolio, ListFolhaCofreComplementarNaoPaga, Nothing, Nothing)
                ' The list of generated charges (the line above) and the paid total are computed
                ' per row for the same school, year, dates, source, activity, classification and
                ' folio.
                Dim TotalEncargosGeradoPago As Double = ESrv.GetValorTotalEncargosPagos(IDEscola, AnoEconomico, DataInicio, DataFim, fk_FonteFinanciamento, fk_Atividade, OrcFKClassifEconomica, idFolio)

                ' SASE charges are added only for exactly 2016. Both the generated charge list and
                ' the paid total grow by the SASE figures.
                If UsaAse AndAlso AnoEconomico = 2016 Then
                    'Foi alterado para condição de relação de necessidades igual há PK relção necessidades do folio
                    ' Posteriormente foi adicionado o filtro de ano de financimaneto e atividade
                    ListValorTotalEncargoGerado.AddRange(SaseSrv.GetValorTotalEncargoSASE(AnoEconomico, numFonteFinanc, numAtividade, OrcFKClassifEconomica, idFolio, dtoOrc._NumFolio, OrcClEconomica, DataInicio, DataFim))
                    Dim totalEncargoGeradoSase As Double = SaseSrv.GetValorTotalEncargoPagosSASE(AnoEconomico, numFonteFinanc, numAtividade, OrcFKClassifEconomica, idFolio, DataInicio, DataFim)
                    TotalEncargosGeradoPago = TotalEncargosGeradoPago + totalEncargoGeradoSase
                End If

                ' The gross total is the sum of Valor_TotalComIva over all generated charges,
                ' including the SASE ones added above.
                Dim TotalEncargosGeradoBRUTO As Double = ListValorTotalEncargoGerado.Sum(Function(x) x.Valor_TotalComIva)

                Dim TotalEncargosGeradoPercent As Double = 0.0

                ' The percentage is left at 0 when the budget value is 0, to avoid division by
                ' zero. For example, value 1000 and charges 250 give 25.00, with a balance of
                ' 750.00.
                If OrcVALOR <> 0 Then
                    TotalEncargosGeradoPercent = UtilService.Arredonda((TotalEncargosGeradoBRUTO / OrcVALOR) * 100, 2)
                End If

                ' The balance can go negative when charges exceed the budget value; for example,
                ' 1000 - 1200 gives -200.00.
                Dim TotalEncargosGeradoSaldo As Double = UtilService.Arredonda(OrcVALOR - TotalEncargosGeradoBRUTO, 2)
                'Fim


                ''@ Movimentos
                Dim LancamentosPOCOrcamentoDespesaDIN As New List(Of DTOLancamentoContaPOC)
                ' The six per-type entry lists of this row stay empty unless the ledger section
                ' below runs.
                Dim LancamentosPOCOrcamentoDespesaDOR As New List(Of DTOLancamentoContaPOC)
                Dim LancamentosPOCOrcamentoDespesaDOT As New List(Of DTOLancamentoContaPOC)
                Dim LancamentosPOCOrcamentoDespesaDUOC As New List(Of DTOLancamentoContaPOC)
                Dim LancamentosPOCOrcamentoDespesaDOTCAT As New List(Of DTOLancamentoContaPOC)
                Dim LancamentosPOCOrcamentoDespesaDOTDESCAT As New List(Of DTOLancamentoContaPOC)

                ' Execution totals default to 0, which is what a MISI export or a skipped row
                ' reports.
                Dim TotalPagamentosPAGOS_RDF As Double = 0.0
                Dim TotalPagamentosPAGOS_PROV_RDF As Double = 0.0
                Dim TotalCabimento As Double = 0.0
                Dim TotalCompromisso As Double = 0.0
                Dim TotalAutorizacoes As Double = 0.0
                Dim TotalPagamentos As Double = 0.0

                Dim ListaPagamentos As New List(Of DTOLancamentoContaPOC)
                Dim ListaCabimento As New List(Of DTOLancamentoContaPOC)
                Dim ListaCompromisso As New List(Of DTOLancamentoContaPOC)
                Dim ListaAutorizacoes As New List(Of DTOLancamentoContaPOC)


                ' This flag matters only for a zero-valued row. It is true when some active
                ' prefetched entry points to this row's key.
                Dim Check_Determinante_PK_Class As Boolean = False

                ' Nonzero rows leave the flag False, but the condition below does not need it for
                ' them.
                If OrcVALOR = 0 Then Check_Determinante_PK_Class = LDTOLancamentosPoc.Exists(Function(x) x._MovimentoAtivo = True AndAlso x._PKOrigem = Orc_PK)

                If Not ExportacaoMISI Then

                    ' A row is processed unless it has zero value and no active entry, but
                    ' generated charges always force processing. For example, value 0 with no
                    ' entries and one charge is still processed, while value 0 with neither is
                    ' skipped.
                    If Not (OrcVALOR = 0 AndAlso Check_Determinante_PK_Class = False) OrElse ListValorTotalEncargoGerado.Count > 0 Then

                        '************************************************************************************************************************************************
                        'Cabimento--------------------------------------------------------------------------------------------------------------------------
                        '************************************************************************************************************************************************
                        Dim DIN_CategoriaMapeada_Cabim As New List(Of String)
                        ' Three account-code lists for this row, built from mapping codes 026
                        ' (DIN), 027 (DOR) and 252 (DOT). Each list holds every built account at
                        ' most once.
                        Dim DOR_CategoriaMapeada_Cabim As New List(Of String)
                        Dim DOT_CategoriaMapeada_Cabim As New List(Of String)

                        Dim ListLancamentos As List(Of DTOLancamentoContaPOC)

                        ' The loop runs over the classification variants returned for this
                        ' classification text.
                        Dim CheckDINCategs = ClassifSrv.CheckClassificacaoesComAlineas(OrcClEconomica, False)

                        For Each classificacao In CheckDINCategs

                            Dim TempMap As DTOContas = Nothing

                            ' Inside this branch the year is below 2017, so the conditional last
                            ' argument evaluates to Nothing.
                            If AnoEconomico < 2017 Then
                                TempMap = MapeadorPOC_Oficial.GetContaPocOficial(AnoEconomico, OrcFKClassifEconomica, classificacao, fk_FonteFinanciamento, fk_Atividade, If(AnoEconomico >= 2017, New List(Of String) From {"026"}, Nothing))
                            Else
                                ' For 2017 the mapping is looked up in the precomputed
                                ' ListContasMapeadas. This call does not take the loop's
                                ' classificacao, so repeated iterations yield the same account,
                                ' and the Contains check below keeps one copy.
                                TempMap = GetContaPocOficialParaOrcamento(OrcFKClassifEconomica,
                                                                        dtoOrc.Num_FonteFinanciamento, dtoOrc.Num_Atividade, ListContasMapeadas,
                                                                        New List(Of String) From {"026"})

                            End If

                            ' Builds the account code string from the mapping and the budget's
                            ' funding source number.
                            Dim DINCategMaps As String = MapeadorPOC_Oficial.BuildContaPoc(AnoEconomico, TempMap, dtoOrc.Num_FonteFinanciamento)

                            ' A mapping is kept only when it has both a funding source and an
                            ' activity.
                            If Not TempMap._FonteFinanc = "" AndAlso Not TempMap._Actividade = "" Then

                                If Not DIN_CategoriaMapeada_Cabim.Contains(DINCategMaps) Then DIN_CategoriaMapeada_Cabim.Add(DINCategMaps)

                            End If

                            If AnoEconomico >= 2017 Then
                                ' From 2017 the list goes to CheckFFContaPoC019_OrcDespesa along
                                ' with the budget's funding source number and the mapping's
                                ' source.
                                CheckFFContaPoC019_OrcDespesa(AnoEconomico, numFonteFinanc, TempMap._FonteFinanc, DINCategMaps, DIN_CategoriaMapeada_Cabim)
                            End If

                            ' The same three steps are repeated for code 027, filling the DOR list
                            ' used by the compromisso helper.
                            Dim TempMap_ORCDESPREF As DTOContas = Nothing

                            If AnoEconomico < 2017 Then
                                ' Below 2017, as above, the conditional last argument is Nothing.
                                TempMap_ORCDESPREF = MapeadorPOC_Oficial.GetContaPocOficial(AnoEconomico, OrcFKClassifEconomica, classificacao, fk_FonteFinanciamento, fk_Atividade, If(AnoEconomico >= 2017, New List(Of String) From {"027"}, Nothing))
                            Else
                                TempMap_ORCDESPREF = GetContaPocOficialParaOrcamento(OrcFKClassifEconomica,
                                                                        dtoOrc.Num_FonteFinanciamento, dtoOrc.Num_Atividade, ListContasMapeadas,
                                                                        New List(Of String) From {"027"})

                            End If

                            ' Account string for the DOR mapping, built the same way as the DIN
                            ' one.
                            Dim DORCategMaps As String = MapeadorPOC_Oficial.BuildContaPoc(AnoEconomico, TempMap_ORCDESPREF, dtoOrc.Num_FonteFinanciamento)

                            If Not TempMap_ORCDESPREF._FonteFinanc = "" AndAlso Not TempMap_ORCDESPREF._Actividade = "" Then

                                ' Same keep rule as for DIN: source and activity must both be
                                ' non-empty, and duplicates are skipped.
                                If Not DOR_CategoriaMapeada_Cabim.Contains(DORCategMaps) Then DOR_CategoriaMapeada_Cabim.Add(DORCategMaps)

                            End If

                            If AnoEconomico >= 2017 Then
                                ' From 2017 the DOR list goes through the same 019 check.
                                CheckFFContaPoC019_OrcDespesa(AnoEconomico, numFonteFinanc, TempMap_ORCDESPREF._FonteFinanc, DORCategMaps, DOR_CategoriaMapeada_Cabim)
                            End If


                            ' The same three steps are repeated for code 252, filling the DOT list
                            ' used by the autorização and pagamento helpers.
                            Dim TempMap_ORCDESPDOT As DTOContas = Nothing

                            If AnoEconomico < 2017 Then
                                TempMap_ORCDESPDOT = MapeadorPOC_Oficial.GetContaPocOficial(AnoEconomico, OrcFKClassifEconomica, classificacao, fk_FonteFinanciamento, fk_Atividade, If(AnoEconomico >= 2017, New List(Of String) From {"252"}, Nothing))
                            Else
                                TempMap_ORCDESPDOT = GetContaPocOficialParaOrcamento(OrcFKClassifEconomica,
                                                                        dtoOrc.Num_FonteFinanciamento, dtoOrc.Num_Atividade, ListContasMapeadas,
                                                                        New List(Of String) From {"252"})
                            End If


                            ' Account string for the DOT mapping.
                            Dim DOTCategMaps As String = MapeadorPOC_Oficial.BuildContaPoc(AnoEconomico, TempMap_ORCDESPDOT, dtoOrc.Num_FonteFinanciamento)


                            If Not TempMap_ORCDESPDOT._FonteFinanc = "" AndAlso Not TempMap_ORCDESPDOT._Actividade = "" Then

                                ' Same keep and duplicate rules as for the DIN and DOR lists.
                                If Not DOT_CategoriaMapeada_Cabim.Contains(DOTCategMaps) Then DOT_CategoriaMapeada_Cabim.Add(DOTCategMaps)

                            End If

                            If AnoEconomico >= 2017 Then
                                ' From 2017 the DOT list goes through the same 019 check.
                                CheckFFContaPoC019_OrcDespesa(AnoEconomico, numFonteFinanc, TempMap_ORCDESPDOT._FonteFinanc, DOTCategMaps, DOT_CategoriaMapeada_Cabim)
                            End If

                        Next

                        ' After all variants have been mapped, each of the three account lists is
                        ' passed with the classification text to
                        ' CheckClassificacoesContasPOCComSemAlineas before any helper reads it.
                        ClassifSrv.CheckClassificacoesContasPOCComSemAlineas(OrcClEconomica, DIN_CategoriaMapeada_Cabim)
                        ClassifSrv.CheckClassificacoesContasPOCComSemAlineas(OrcClEconomica, DOR_CategoriaMapeada_Cabim)
                        ClassifSrv.CheckClassificacoesContasPOCComSemAlineas(OrcClEconomica, DOT_CategoriaMapeada_Cabim)

                        '************************************************************************************************************************************************
                        'Cabimento--------------------------------------------------------------------------------------------------------------------------
                        '************************************************************************************************************************************************

                        ' 12-01-2015 alterei os campos credito e debito por que vinha com o saldo sempre a zero implementei 2 diferentes Credito na conta debora e debito na conta debora
                        ' mas só o 1 esta operacional

                        ListLancamentos = LDTOLancamentosPoc.FindAll(Function(x) x._PKOrigem = Orc_PK)

                        ' The prefetched entries are narrowed to this row's key (the line above)
                        ' and then split by launch-type code into the six lists stored on the
                        ' line.
                        LancamentosPOCOrcamentoDespesaDIN = ListLancamentos.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCDESPINIC.NomeReduzido)

                        LancamentosPOCOrcamentoDespesaDOR = ListLancamentos.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCDESPREF.NomeReduzido)

                        LancamentosPOCOrcamentoDespesaDOT = ListLancamentos.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCDESPANUL.NomeReduzido)

                        LancamentosPOCOrcamentoDespesaDUOC = ListLancamentos.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCDESPCRED.NomeReduzido)

                        LancamentosPOCOrcamentoDespesaDOTCAT = ListLancamentos.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCDESPDOTCAT.NomeReduzido)

                        LancamentosPOCOrcamentoDespesaDOTDESCAT = ListLancamentos.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.ORCDESPDOTDESCAT.NomeReduzido)

                        ' The RDF paid total is the debit sum of this row's active ORCDESPCRED
                        ' entries minus the debit sum of its active ORCDESPDOTDESCAT entries. For
                        ' example, 500 - 120 gives 380.00.
                        Dim dia_Pag_Deb As Double = LancamentosPOCOrcamentoDespesa.Where(Function(x) x._MovimentoAtivo = True AndAlso x._CodigoTipoLancamento = "ORCDESPCRED" AndAlso x._PKOrigem = Orc_PK).Sum(Function(x) x._ValorDebito)
                        Dim dia_Pag_Cred As Double = LancamentosPOCOrcamentoDespesa.Where(Function(x) x._MovimentoAtivo = True AndAlso x._CodigoTipoLancamento = OrigemLancamento.ORCDESPDOTDESCAT.NomeReduzido AndAlso x._PKOrigem = Orc_PK).Sum(Function(x) x._ValorDebito)

                        ' Rounded to two decimals like every other total on the line.
                        TotalPagamentosPAGOS_RDF = UtilService.Arredonda(dia_Pag_Deb - dia_Pag_Cred, 2)

                        '' Movimentos estornados|anulados que foram criados no mesmo período em análise
                        Dim MovimentosEstornados As Dictionary(Of Integer, Integer) = LancamentosPOCOrcamentoDespesa.FindAll(Function(x) x._AnulacaoDePK > 0).Select(Function(x) x._AnulacaoDePK).Distinct().ToDictionary(Function(x) x, Function(y) 0)

                        ' Keys referenced by any entry's _AnulacaoDePK (the line above) are
                        ' collected, and those entries are dropped here along with inactive ones.
                        ' For example, if entry 11 annuls entry 10, entry 10 is excluded.
                        Dim ListaLctPagamentos As List(Of DTOLancamentoContaPOC) = LancamentosPOCOrcamentoDespesa.FindAll(Function(x) x._MovimentoAtivo = True AndAlso Not MovimentosEstornados.ContainsKey(x._PK))

                        ' Keeps only entries that annul nothing, belong to this row and have one
                        ' of four launch types. In the example above this also excludes entry 11,
                        ' so an annulled pair adds nothing to the totals.
                        Dim ListaLctPagamentosAnulNoAno As List(Of DTOLancamentoContaPOC) = ListaLctPagamentos.FindAll(Function(x) x._AnulacaoDePK = 0 AndAlso x._PKOrigem = Orc_PK AndAlso
                                                                    (x._CodigoTipoLancamento = OrigemLancamento.ORCDESPREF.NomeReduzido OrElse x._CodigoTipoLancamento = OrigemLancamento.ORCDESPCRED.NomeReduzido OrElse
                                                                     x._CodigoTipoLancamento = OrigemLancamento.ORCDESPANUL.NomeReduzido OrElse x._CodigoTipoLancamento = OrigemLancamento.ORCDESPDOTDESCAT.NomeReduzido))

                        'PAGOS e FINALMENTE Anulados
                        ' Movimentos não estornados
                        ' Provisorios SAO
                        Dim Pagamentos_MovimentosDebito As Double = ListaLctPagamentosAnulNoAno.FindAll(Function(x) x._ValorCredito = x._ValorDebito And x._CodigoTipoLancamento = OrigemLancamento.ORCDESPREF.NomeReduzido).Sum(Function(x) x._ValorDebito)
                        ' The ORCDESPREF, ORCDESPCRED and ORCDESPANUL sums take debits only from
                        ' entries whose debit equals their credit. The two provisional sums take
                        ' entries whose account starts with 023: credits of ORCDESPDOTCAT and
                        ' debits of ORCDESPDOTDESCAT.
                        Dim Pagamentos_MovimentosCredito As Double = ListaLctPagamentosAnulNoAno.FindAll(Function(x) x._ValorCredito = x._ValorDebito And x._CodigoTipoLancamento = OrigemLancamento.ORCDESPCRED.NomeReduzido).Sum(Function(x) x._ValorDebito)
                        Dim MovimentosProvisorioDebito As Double = ListaLctPagamentosAnulNoAno.FindAll(Function(x) x._ContaPOC.StartsWith("023") And x._CodigoTipoLancamento = OrigemLancamento.ORCDESPDOTCAT.NomeReduzido).Sum(Function(x) x._ValorCredito)   'Fornecedor credito DO
                        Dim Pagamentos_MovimentosAnulados As Double = ListaLctPagamentosAnulNoAno.FindAll(Function(x) x._ValorCredito = x._ValorDebito And x._CodigoTipoLancamento = OrigemLancamento.ORCDESPANUL.NomeReduzido).Sum(Function(x) x._ValorDebito)
                        Dim MovimentosProvisorioCredito As Double = ListaLctPagamentosAnulNoAno.FindAll(Function(x) x._ContaPOC.StartsWith("023") And x._CodigoTipoLancamento = OrigemLancamento.ORCDESPDOTDESCAT.NomeReduzido).Sum(Function(x) x._ValorDebito)  'Fornecedor debito DOT

                        ' The provisional RDF total is reinforcements plus credits plus
                        ' provisional debit, minus annulments plus provisional credit. For
                        ' example, 100 + 50 + 30 - (20 + 10) gives 150.00.
                        TotalPagamentosPAGOS_PROV_RDF = UtilService.Arredonda(Pagamentos_MovimentosDebito + Pagamentos_MovimentosCredito + MovimentosProvisorioDebito - (Pagamentos_MovimentosAnulados + MovimentosProvisorioCredito), 2)

                        ListaCabimento = GetOrcamentoDespesaLinha_Cabimento(AnoEconomico, TiposFolio, OrcClEconomica, OrcFKClassifEconomica, LPKsClassifParqueEscolar,
                                                            LancamentosPOCOrcamentoDespesaRELNEC, LancamentosPOCOrcamentoDespesaRELNECENCERR, DIN_CategoriaMapeada_Cabim)
                        ' The detailed list is built first from the RELNEC and RELNECENCERR
                        ' entries and the DIN accounts; the overload that takes that list then
                        ' returns its total.
                        TotalCabimento = GetOrcamentoDespesaLinha_Cabimento(ListaCabimento)
                        '************************************************************************************************************************************************
                        'Cabimento--------------------------------------------------------------------------------------------------------------------------
                        '************************************************************************************************************************************************


                        '************************************************************************************************************************************************
                        'Compromisso--------------------------------------------------------------------------------------------------------------------------
                        '************************************************************************************************************************************************

                        ListaCompromisso = GetOrcamentoDespesaLinha_Compromisso(AnoEconomico, TiposFolio, OrcClEconomica, OrcFKClassifEconomica, LPKsClassifParqueEscolar,
                                                            LancamentosPOCOrcamentoDespesaGER, DOR_CategoriaMapeada_Cabim)
                        ' Compromisso draws on the RDF charge entries filtered by the DOR
                        ' accounts, with the same list-then-total order.
                        TotalCompromisso = GetOrcamentoDespesaLinha_Compromisso(ListaCompromisso)
                        '************************************************************************************************************************************************
                        'Compromisso--------------------------------------------------------------------------------------------------------------------------
                        '************************************************************************************************************************************************


                        '************************************************************************************************************************************************
                        'Autorizacao--------------------------------------------------------------------------------------------------------------------------
                        '************************************************************************************************************************************************

                        ListaAutorizacoes = GetOrcamentoDespesaLinha_Autorizacoes(AnoEconomico, TiposFolio, OrcClEconomica, OrcFKClassifEconomica, LPKsClassifParqueEscolar,
                                                            LancamentosPOCOrcamentoDespesaGER, DOT_CategoriaMapeada_Cabim)
                        ' Autorizações use the same charge entries as compromisso but filter them
                        ' by the DOT accounts.
                        TotalAutorizacoes = GetOrcamentoDespesaLinha_Autorizacoes(ListaAutorizacoes)
                        '************************************************************************************************************************************************
                        'Autorizacao--------------------------------------------------------------------------------------------------------------------------
                        '************************************************************************************************************************************************


                        '************************************************************************************************************************************************
                        'Pagamentos--------------------------------------------------------------------------------------------------------------------------
                        '************************************************************************************************************************************************

                        If AnoEconomico < 2016 Then
                            ' Before 2016 the payment total is the paid charges figure and
                            ' ListaPagamentos stays empty.
                            TotalPagamentos = TotalEncargosGeradoPago
                        Else
                            'Encargos GERADOR e FACTURA
                            ListaPagamentos = GetOrcamentoDespesaLinha_Pagamentos(AnoEconomico, TiposFolio, OrcClEconomica, OrcFKClassifEconomica, LancamentosPOCOrcamentoDespesaFC,
                                                                                                DOT_CategoriaMapeada_Cabim, LPKsClassifParqueEscolar)
                            ' From 2016 payments come from the cash-sheet entries filtered by the
                            ' DOT accounts and the parque escolar classifications.
                            TotalPagamentos = GetOrcamentoDespesaLinha_Pagamentos(ListaPagamentos)
                        End If

                        '************************************************************************************************************************************************
                        'Pagamentos--------------------------------------------------------------------------------------------------------------------------
                        '************************************************************************************************************************************************

                    End If


                End If

                'Transformação da ClassifEconómica 4.8.2C000 para ()4.8.2) visto que os pagamentos são registados com ua classificação que possui a alinea C000
                If OrcClEconomica = "04.08.02C000" Then
                    ' Reverses the C000 suffix added after reading the row, so the line shows the
                    ' classification as stored in the budget.
                    OrcClEconomica = "04.08.02"
                End If

                ' Alinea, SubAlinea, Bloco and Descricao fall back to empty strings when null. The
                ' charge total is rounded here, while the percentage and balance were rounded when
                ' computed.
                DTOOrcLnh.Add(New DTOOrcamentoLinha(Orc_PK, OrcFKClassifEconomica, OrcClEconomica, DataRows.[Try](Of String)(RowClassificacao, "Alinea", ""), DataRows.[Try](Of String)(RowClassificacao, "SubAlinea", ""), DataRows.[Try](Of String)(RowClassificacao, "Bloco", ""),
                                                        DataRows.[Try](Of String)(RowClassificacao, "Descricao", ""),
                                                        OrcVALOR,
                                                        UtilService.Arredonda(TotalEncargosGeradoBRUTO, 2),
                                                        TotalEncargosGeradoPercent,
                                                        TotalEncargosGeradoSaldo,
                                                        LancamentosPOCOrcamentoDespesaDIN, LancamentosPOCOrcamentoDespesaDOR, LancamentosPOCOrcamentoDespesaDOT, LancamentosPOCOrcamentoDespesaDUOC, LancamentosPOCOrcamentoDespesaDOTCAT, LancamentosPOCOrcamentoDespesaDOTDESCAT,
                                                        TotalPagamentosPAGOS_RDF, TotalPagamentosPAGOS_PROV_RDF,
                                                        TotalCabimento, TotalCompromisso, TotalAutorizacoes, TotalPagamentos,
                                                        Nothing,
                                                        ListaCabimento, ListaCompromisso,
                                                        ListValorTotalEncargoGerado,
                                                        ListaAutorizacoes, ListaPagamentos))

            Next

            ' Block names come from Distinct, so each key is added once per call.
            RETURN_DTOsOrcLnh.Add(LBlocos(BlocosIndex), DTOOrcLnh)

        Next

        ' With no value rows for the budget, the dictionary is returned empty.
        Return RETURN_DTOsOrcLnh

    End Function


End Class
End Namespace
