' Builds the balance-discrimination map for one school and economic year. Charges, budget values
' and fund requisitions are loaded into in-memory tables first. Each row of the grouped
' requisitions table is then matched against those tables with DataTable.Select to get six
' amounts. The summed balances are compared with the credit-column totals from ImprimirMapaC010 to
' form the cash-book rows. Year thresholds (2015, 2016, 2017, 2021, 2023, 2024) decide which
' loaders, match keys and guide lists are used, so a change in one branch usually needs the
' matching branch in the other filters.
Imports InovarDal.DAL.DALProcedures
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DAL
Imports MilaLia.Core.Extensions
Imports SubSonic
Imports ContabilidadeDAL.DALContab
Imports TribunalContasModels
Imports IgefeLIB.ExcelLibrary
Imports ICSharpCode.SharpZipLib.Zip
Imports Inovar.PortalBaseModels
Imports InovarServices
Imports System.Data
Imports InovarDal.DALInovar
Imports MilaLia.Core
Imports System.IO.File

Namespace DAL
Partial Public Class ImpressoesService

    ''' <summary>
    ''' Returns one detail row per (rubric, FF, activity) with a non-zero amount, plus five
    ''' cash-book rows for columns 3 to 7. TodasFFOrcamento is only passed through to the grouped
    ''' requisition loader that drives the main loop.
    ''' </summary>
    Public Function ImprimirMapaC022(IdEscola As Integer, AnoEconomico As Integer, UsaInovarASE As Boolean, TodasFFOrcamento As Boolean) As DTOdescriminacaoSaldos
        Dim orcamentoService As New OrcamentoService
        Dim GDS As New DTOdescriminacaoSaldos(New List(Of DTOdescriminacaoSaldosDetalhes), New List(Of DTOLivroDeCaixa))
        Dim DescSaldos As New List(Of DTOdescriminacaoSaldosDetalhes)
        Dim LivroCaixa As New List(Of DTOLivroDeCaixa)
        ' SQL-style literal list spliced into the DataTable.Select filters on ClassificacaoEcon.
        ' It splits charges between the D0 and non-D0 rubric rows in the older matching branches.
        Dim condicaoEncargosNaoIntegramSaldo06_02_03eF11_02_00e = "('06.02.03', '11.02.00')"
        'INOV-8050 Encargos - é tratada na coluna 3
        Dim ListaPKEncargosFolhaCofreComplementar = {-99}.ToList()
        ' Before 2015 the exclusion list keeps its single placeholder entry, so the NotIn clause
        ' below is never given an empty list.
        If AnoEconomico >= 2015 Then
            Dim bService As New BalanceteService
            ListaPKEncargosFolhaCofreComplementar = bService.GetListaPKEncargosFolhaCofreComplementar(IdEscola, AnoEconomico)
        End If
        ' ReqFundos must expose FK_FonteFinanciamento, FK_Atividade, FK_RubricaContabilidade,
        ' DataPagamento and Valor, because the PCred and PCI filters select on them.
        Dim ReqFundos As DataTable
        If AnoEconomico >= 2023 Then
            ReqFundos = GetReqFundosMapaC022_2023(IdEscola, AnoEconomico)
        Else
            ReqFundos = GetReqFundosMapaC022(IdEscola, AnoEconomico)
        End If

        ' Charges are summed per activity, FF, folio rubric, classification, folio and payment
        ' date. Grouping on DataPagamento keeps paid and unpaid totals in separate rows, so later
        ' filters can split them with "DataPagamento is (not) NULL". The left join keeps charges
        ' without a classification, with empty classification columns.
        Dim EncargosFolha = DB.Select(New Aggregate(D_Folio.FK_AtividadeColumn, "IDAtividade", AggregateFunction.GroupBy),
                        New Aggregate(D_Folio.FK_FonteFinanciamentoColumn, "IDFF", AggregateFunction.GroupBy),
                        New Aggregate(D_Folio.ClassificacaoEconomicaColumn, "Rubrica", AggregateFunction.GroupBy),
                        New Aggregate(M_Encargo.ValorTotalComIvaColumn, "Total", AggregateFunction.Sum),
                        New Aggregate(M_Encargo.DataPagamentoColumn, "DataPagamento", AggregateFunction.GroupBy),
                        New Aggregate(D_ClassificacaoEconomica.ClassificacaoColumn, "ClassificacaoEcon", AggregateFunction.GroupBy),
                        New Aggregate(D_ClassificacaoEconomica.AlineaColumn, "ClassificacaoEconAlinea", AggregateFunction.GroupBy),
                        New Aggregate(D_ClassificacaoEconomica.SubAlineaColumn, "ClassificacaoEconSubAlinea", AggregateFunction.GroupBy),
                        New Aggregate(D_Folio.AlineaColumn, "FolioAlinea", AggregateFunction.GroupBy),
                        New Aggregate(D_Folio.PK_FolioColumn, "PKFolio", AggregateFunction.GroupBy),
                        New Aggregate(M_Encargo.FK_ClassificacaoEconomicaColumn, "FKClassificacaoEconomica", AggregateFunction.GroupBy)) _
                        .From(M_Encargo.Schema) _
                        .InnerJoin(D_Folio.PK_FolioColumn, M_Encargo.FK_FolioColumn) _
                        .LeftOuterJoin(D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, M_Encargo.FK_ClassificacaoEconomicaColumn) _
                        .Where(M_Encargo.Columns.FK_Escola).IsEqualTo(IdEscola) _
                        .And(M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                        .And(M_Encargo.Columns.PK_Encargo).NotIn(ListaPKEncargosFolhaCofreComplementar).ExecuteDataSet

        'Se for Um escola que usa o INOVAR ASE deve ir buscar Os Encargos emitidos por lá
        If UsaInovarASE AndAlso AnoEconomico = 2016 Then
            ' Only for ASE schools in 2016: charges issued in ASE for this year's folios are
            ' appended to the same table, so every later filter sees them alongside the local
            ' charges.
            Dim dtFolios As List(Of DTOFolio) = New FolioService().GetFolios(IdEscola, AnoEconomico, True)
            Dim dtEncargosASE As DataTable = New SaseService().GetEncargosParaDiscriminacaoSaldos(IdEscola, AnoEconomico, dtFolios)

            For Each row As DataRow In dtEncargosASE.Rows
                Dim DataPagamento As Nullable(Of DateTime) = Nothing
                ' An empty payment date leaves DataPagamento as Nothing, so the row counts as
                ' unpaid (PCF) rather than paid (PDeb1).
                If row.Try("DataPagamento", "") <> "" Then : DataPagamento = UtilService.CDateMinha(row.Try("DataPagamento", "")) : End If
                Dim ClassificacaoEcon As String = row.Try("ClassificacaoEcon", "")
                ' Appending " X" stops these rows from matching the IN list. For example,
                ' "06.02.03" becomes "06.02.03 X", which satisfies "ClassificacaoEcon NOT IN
                ' ('06.02.03', '11.02.00')", so the charge is counted on the non-D0 rubric row.
                If ClassificacaoEcon = "06.02.03" Or ClassificacaoEcon = "11.02.00" Then
                    ClassificacaoEcon = ClassificacaoEcon & " X"
                End If
                ' Values fill the columns in order up to FolioAlinea, leaving PKFolio and
                ' FKClassificacaoEconomica empty. Only the 2017+ filters read those two columns,
                ' so these 2016 rows are matched by Rubrica only.
                EncargosFolha.tables.Item(0).Rows.Add(
                    row.Try("IDAtividade", 0),
                    row.Try("IDFF", 0),
                    row.Try("Rubrica", ""),
                    row.Try("Total", 0.0),
                    DataPagamento,
                    ClassificacaoEcon,
                    row.Try("ClassificacaoEconAlinea", ""),
                    row.Try("ClassificacaoEconSubAlinea", ""),
                    row.Try("FolioAlinea", ""))
            Next

        End If

        ' Budget values are summed per activity, FF, folio, block and classification. This table
        ' is the only source of POrc.
        Dim Orcamento_Inserido_no_sistema = DB.Select(
            New Aggregate(E_Orcamento.FK_AtividadeColumn, "IDAtividade", AggregateFunction.GroupBy),
            New Aggregate(E_Orcamento.FK_FonteFinanciamentoColumn, "IDFF", AggregateFunction.GroupBy),
            New Aggregate(E_Orcamento.Fk_FolioColumn, "PKFolio", AggregateFunction.GroupBy),
            New Aggregate(E_OrcamentoValores.BlocoColumn, "Bloco", AggregateFunction.GroupBy),
            New Aggregate(E_OrcamentoValores.ClassificacaoEconomicaColumn, "ClassifEcon", AggregateFunction.GroupBy),
            New Aggregate(D_ClassificacaoEconomica.AlineaColumn, "ClassifEconAlinea", AggregateFunction.GroupBy),
            New Aggregate(D_ClassificacaoEconomica.SubAlineaColumn, "ClassifEconSubAlinea", AggregateFunction.GroupBy),
            New Aggregate(D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, "PK_Classificacao", AggregateFunction.GroupBy),
            New Aggregate(E_OrcamentoValores.ValorColumn, "Total", AggregateFunction.Sum)) _
            .From(E_Orcamento.Schema) _
            .InnerJoin(E_OrcamentoValores.FK_OrcamentoColumn, E_Orcamento.PK_OrcamentoColumn) _
            .LeftOuterJoin(D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, E_OrcamentoValores.FK_ClassificacaoEconomicaColumn) _
            .Where(E_Orcamento.Columns.FK_Escola).IsEqualTo(IdEscola) _
            .And(E_Orcamento.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
            .ExecuteDataSet

        ' DT_ drives the main loop: each of its rows can produce one detail line. It must supply
        ' IDRubrica, IDFF, IDAtividade, FF, Atividade, Rubrica and SubAlinea, and optionally
        ' Alinea.
        Dim DT_ As DataTable
        If AnoEconomico >= 2023 Then
            DT_ = GetReqFundosMapaC022Agrupado2023(IdEscola, AnoEconomico, TodasFFOrcamento)
        Else
            DT_ = GetReqFundosMapaC022Agrupado(IdEscola, AnoEconomico, TodasFFOrcamento)
        End If
        Dim GS As New GuiasService
        Dim Lista_DTOGuiaDescSaldos As New List(Of DTOGuiaDescSaldos)
        ' Before 2016 every RP guide with a payment date is considered. For 2016 to 2020 no guides
        ' are loaded, so the guide debit in the loop adds nothing for those years.
        If AnoEconomico < 2016 Then
            'ler guias RP
            Dim listaGuias = GS.GetListaGuiasRP(AnoEconomico)
            For Each guia In (From x In listaGuias Where x.Pagamento <> "")
                ' Only guides paid after 31 January of the economic year count. For year 2014, a
                ' guide paid on 3 February 2014 is included, while one paid on 31 January 2014 is
                ' not.
                If UtilService.CDateMinha(guia.Pagamento).Date > New Date(AnoEconomico, 1, 31).Date Then
                    'ver datas das guias
                    Lista_DTOGuiaDescSaldos.AddRange(GS.GetListaGuiaDescSaldos(guia.PK_NGuia, IdEscola, AnoEconomico, guia.FK_FF, UsaInovarASE))
                End If
            Next
        ElseIf AnoEconomico >= 2021 Then
            'INOV-7473 Ler as guias pagas após 31/01/AnoEconomico e registar no RP
            Dim ListaGuias = GS.GetListaGuiasRP(AnoEconomico)
            ' Guides are filtered by type and by a non-empty payment date, so CDateMinha below
            ' always gets a value.
            Dim ListaGuiasFiltradasRP = New List(Of DTOGuias)

            'INOV-9743 mostrar só as guias de RAP.
            If AnoEconomico >= 2024 Then
                ' From 2024 both RAP and RNAPNC guides are kept; earlier years keep only RAP.
                ListaGuiasFiltradasRP = ListaGuias.FindAll(Function(x) {"RAP", "RNAPNC"}.Contains(x._TipoDeGuiaRepSaldos) AndAlso x.Pagamento <> "")
            Else
                ListaGuiasFiltradasRP = ListaGuias.FindAll(Function(x) x._TipoDeGuiaRepSaldos = "RAP" AndAlso x.Pagamento <> "")
            End If

            For Each Guia In ListaGuiasFiltradasRP
                If UtilService.CDateMinha(Guia.Pagamento).Date > New Date(AnoEconomico, 1, 31).Date Then
                    'ver datas das guias
                    Lista_DTOGuiaDescSaldos.AddRange(GS.GetListaGuiaDescSaldos(Guia.PK_NGuia, IdEscola, AnoEconomico, Guia.FK_FF, UsaInovarASE))
                End If
            Next
            ' From 2023, guide lines with a positive classification key take it as FK_Rubrica.
            ' They then match the loop's IDRubrica, which for these years is a classification key,
            ' in the guide-debit filter.
            If AnoEconomico >= 2023 AndAlso Lista_DTOGuiaDescSaldos.Count > 0 Then
                For Each add In Lista_DTOGuiaDescSaldos
                    If add._FKClassificacaoEconomica > 0 Then
                        add.FK_Rubrica = add._FKClassificacaoEconomica
                    End If

                Next
            End If

        End If

        ' TotalS and TotalN sum each row's balance (PDeb2), split by whether the row's FF is in
        ' the S111 list. They are compared with columns 3 and 4 at the end.
        Dim TotalS = 0.0
        Dim TotalN = 0.0

        ' Only some loader versions return an Alinea column, so its presence is checked once
        ' instead of per row.
        Dim existeColunaAlinea As Boolean = DT_.Columns.Contains("Alinea")

        ' The six per-row amounts are: POrc (budget), PCred (paid requisitions), PDeb1 (paid
        ' charges plus guide balances), PDeb2 (PCred minus PDeb1), PCF (unpaid charges) and PCI
        ' (unpaid requisitions).
        For Each row As DataRow In DT_.Rows
            Dim POrc = 0.0
            Dim PCred = 0.0
            Dim PDeb1 = 0.0
            Dim PDeb2 = 0.0
            Dim PCF = 0.0
            Dim PCI = 0.0
            Dim IDPK_Classificao As Integer = row.Try("IDRubrica", 0)
            Dim IDFF As Integer = row.Try("IDFF", 0)
            Dim FK_Atividade As Integer = row.Try("IDAtividade", 0)
            Dim FF As String = row.Try("FF", "")
            Dim Atividade As String = row.Try("Atividade", "")
            Dim Rubrica As String = row.Try("Rubrica", "")
            Dim RubricaSubalinea As String = row.Try("SubAlinea", "")
            'INOV-6821
            Dim RubricaAlinea As String = ""
            If existeColunaAlinea = True Then
                RubricaAlinea = row.Try("Alinea", "")
            End If
            Dim ListaPkFolios As New List(Of Integer)
            ' From 2017, rows with a classification key get the folios matching classification, FF
            ' and activity. A placeholder is added when none are found, so BuildIN never produces
            ' an empty IN list for the Select filters.
            If AnoEconomico >= 2017 Then
                If IDPK_Classificao <> 0 Then
                    ListaPkFolios = New FolioService().GetListaPKFolio(IdEscola, AnoEconomico, IDPK_Classificao, IDFF, FK_Atividade)
                    If ListaPkFolios.Count = 0 Then
                        ListaPkFolios.Add(-99)
                    End If
                End If
            End If

            ' Rows from 2017 with a classification key are matched by classification (2023+) or by
            ' folio list. Other rows use the older rule based on rubric text, D0 subalinea and
            ' budget block.
            If AnoEconomico >= 2017 AndAlso IDPK_Classificao <> 0 Then
                If AnoEconomico >= 2023 Then
                    'agrupar por fkclassificacaoeconomica em vez de pkfolio
                    Dim RowsEncargos = Orcamento_Inserido_no_sistema.tables.Item(0).Select("IDFF = " & IDFF & " AND IDAtividade = " & FK_Atividade & " AND PK_Classificacao = " & IDPK_Classificao & "" & "")
                    For Each rowEncargos As DataRow In RowsEncargos
                        POrc += rowEncargos.Try("Total", 0.0)
                    Next
                Else
                    Dim RowsEncargos = Orcamento_Inserido_no_sistema.tables.Item(0).Select("IDFF = " & IDFF & " AND IDAtividade = " & FK_Atividade & " AND PKFolio IN " & UtilService.BuildIN(ListaPkFolios, "") & "" & "")
                    For Each rowEncargos As DataRow In RowsEncargos
                        POrc += rowEncargos.Try("Total", 0.0)
                    Next
                End If
            Else
                ' Non-D0 rows: for 06.02.03, sum budget lines that have a block other than
                ' 06.02.03 D000; for other rubrics, sum lines without a block ('' or 'S/B') except
                ' 11.02.00 D000. These filters key on FF, activity, class and block, not on the
                ' row's rubric.
                If RubricaSubalinea <> "D0" Then
                    If Rubrica = "06.02.03" Then
                        Dim RowsEncargos = Orcamento_Inserido_no_sistema.tables.Item(0).Select("IDFF = " & IDFF & " AND IDAtividade = " & FK_Atividade & " AND ClassifEcon <> '06.02.03 D000' AND Bloco <> '' AND Bloco <> 'S/B'")
                        For Each rowEncargos As DataRow In RowsEncargos
                            POrc += rowEncargos.Try("Total", 0.0)
                        Next
                    Else
                        Dim RowsEncargos = Orcamento_Inserido_no_sistema.tables.Item(0).Select("IDFF = " & IDFF & " AND IDAtividade = " & FK_Atividade & " AND ClassifEcon <> '11.02.00 D000'  AND (Bloco = '' OR Bloco = 'S/B')")
                        For Each rowEncargos As DataRow In RowsEncargos
                            POrc += rowEncargos.Try("Total", 0.0)
                        Next
                    End If
                Else
                    ' D0 rows add two sets. For 06.02.03: 06.02.03 D000 plus 02.02.03 00.00,
                    ' inside a block. Otherwise: 11.02.00 D000 plus 07.01.03 00.00, without a
                    ' block.
                    If Rubrica = "06.02.03" Then
                        Dim RowsEncargos = Orcamento_Inserido_no_sistema.tables.Item(0).Select("IDFF = " & IDFF & " AND IDAtividade = " & FK_Atividade & " AND ClassifEcon = '06.02.03 D000' AND Bloco <> '' AND Bloco <> 'S/B'")
                        For Each rowEncargos As DataRow In RowsEncargos
                            POrc += rowEncargos.Try("Total", 0.0)
                        Next
                        Dim RowsEncargos2 = Orcamento_Inserido_no_sistema.tables.Item(0).Select("IDFF = " & IDFF & " AND IDAtividade = " & FK_Atividade & " AND ClassifEcon = '02.02.03' AND ClassifEconAlinea = '00' AND ClassifEconSubAlinea = '00' AND Bloco <> '' AND Bloco <> 'S/B'")
                        For Each rowEncargos As DataRow In RowsEncargos2
                            POrc += rowEncargos.Try("Total", 0.0)
                        Next
                    Else
                        Dim RowsEncargos = Orcamento_Inserido_no_sistema.tables.Item(0).Select("IDFF = " & IDFF & " AND IDAtividade = " & FK_Atividade & " AND ClassifEcon = '11.02.00 D000'  AND (Bloco = '' OR Bloco = 'S/B')")
                        For Each rowEncargos As DataRow In RowsEncargos
                            POrc += rowEncargos.Try("Total", 0.0)
                        Next
                        Dim RowsEncargos2 = Orcamento_Inserido_no_sistema.tables.Item(0).Select("IDFF = " & IDFF & " AND IDAtividade = " & FK_Atividade & " AND ClassifEcon = '07.01.03' AND ClassifEconAlinea = '00' AND ClassifEconSubAlinea = '00'  AND (Bloco = '' OR Bloco = 'S/B')")
                        For Each rowEncargos As DataRow In RowsEncargos2
                            POrc += rowEncargos.Try("Total", 0.0)
                        Next
                    End If
                End If
            End If

            ' PCred sums requisitions for the same FF, activity and rubric key that have a payment
            ' date.
            Dim ReqPagaDet = ReqFundos.Select("FK_FonteFinanciamento = " & IDFF & " AND FK_Atividade = " & FK_Atividade & " AND FK_RubricaContabilidade = " & IDPK_Classificao & " AND DataPagamento is not NULL")
            For Each rowReqs As DataRow In ReqPagaDet
                PCred += rowReqs.Try("Valor", 0.0)
            Next

            'novo codigo dos encargos
            If AnoEconomico >= 2017 AndAlso IDPK_Classificao <> 0 Then
                ' PDeb1 starts with paid charges, using the same key choice as POrc:
                ' classification from 2023, folio list for 2017 to 2022.
                If AnoEconomico >= 2023 Then
                    'agrupar por fkclassificacaoeconomica em vez de pkfolio
                    Dim RowsEncargos = EncargosFolha.tables.Item(0).Select("IDFF = " & IDFF & " AND IDAtividade = " & FK_Atividade & " AND FKClassificacaoEconomica = " & IDPK_Classificao & " AND DataPagamento is not NULL")
                    For Each rowEncargos As DataRow In RowsEncargos
                        PDeb1 += rowEncargos.Try("Total", 0.0)
                    Next
                Else
                    Dim RowsEncargos = EncargosFolha.tables.Item(0).Select("IDFF = " & IDFF & " AND IDAtividade = " & FK_Atividade & " AND PKFolio IN " & UtilService.BuildIN(ListaPkFolios, "") & " AND DataPagamento is not NULL")
                    For Each rowEncargos As DataRow In RowsEncargos
                        PDeb1 += rowEncargos.Try("Total", 0.0)
                    Next
                End If
            Else
                ' For older rows, the non-D0 filter and the D0 filter are complements of each
                ' other for a given rubric. Each paid charge is therefore counted on exactly one
                ' of the two rubric rows.
                If RubricaSubalinea <> "D0" Then
                    Dim RowsEncargos As DataRow() = EncargosFolha.tables.Item(0).Select("IDFF = " & IDFF & " AND IDAtividade = " & FK_Atividade & " AND Rubrica = '" & Rubrica & "' AND ClassificacaoEcon NOT IN " & condicaoEncargosNaoIntegramSaldo06_02_03eF11_02_00e & " AND FolioAlinea <> 'D0' AND DataPagamento is not NULL")
                    For Each rowEncargos As DataRow In RowsEncargos
                        PDeb1 += rowEncargos.Try("Total", 0.0)
                    Next
                Else
                    Dim RowsEncargos As DataRow() = EncargosFolha.tables.Item(0).Select("IDFF = " & IDFF & " AND IDAtividade = " & FK_Atividade & " AND Rubrica = '" & Rubrica & "' AND (ClassificacaoEcon IN " & condicaoEncargosNaoIntegramSaldo06_02_03eF11_02_00e & " OR FolioAlinea = 'D0') AND DataPagamento is not NULL")
                    For Each rowEncargos As DataRow In RowsEncargos
                        PDeb1 += rowEncargos.Try("Total", 0.0)
                    Next
                End If
            End If

            ' Guide balances are added to PDeb1 when FF, activity and rubric key all match. Both
            ' branches apply the same match.
            If AnoEconomico >= 2021 Then
                For Each guiad In Lista_DTOGuiaDescSaldos.Where(Function(x) x.FF = IDFF And x.FK_Atividade = FK_Atividade And x.FK_Rubrica = IDPK_Classificao)
                    PDeb1 += guiad.Saldo
                Next
            Else
                'ler guias RP
                For Each guiaD In (From x In Lista_DTOGuiaDescSaldos.Where(Function(x) x.FF = IDFF And x.FK_Atividade = FK_Atividade And x.FK_Rubrica = IDPK_Classificao))
                    PDeb1 += guiaD.Saldo
                Next
            End If

            ' Only PDeb2 is rounded here; the other amounts are rounded when the detail row is
            ' built. For example, PCred 1500.00 and PDeb1 1200.40 give PDeb2 299.60.
            PDeb2 = UtilService.Arredonda(PCred - PDeb1, 2)

            ' The S111 FF list for the year decides whether this row's balance is added to TotalS
            ' or to TotalN.
            Dim Todas_FF_S111 = FFService.GetAllFF_S111(AnoEconomico)
            If Todas_FF_S111.Contains(FF) Then
                TotalS += PDeb2
            Else
                TotalN += PDeb2
            End If

            ' PCF uses the same filters as PDeb1, but selects charges without a payment date.
            ' Guide balances are not added here.
            If AnoEconomico >= 2017 AndAlso IDPK_Classificao <> 0 Then
                If AnoEconomico >= 2023 Then
                    'agrupar por fkclassificacaoeconomica em vez de pkfolio
                    Dim RowsEncargos = EncargosFolha.tables.Item(0).Select("IDFF = " & IDFF & " AND IDAtividade = " & FK_Atividade & " AND FKClassificacaoEconomica = " & IDPK_Classificao & " AND DataPagamento is NULL")
                    For Each rowEncargos As DataRow In RowsEncargos
                        PCF += rowEncargos.Try("Total", 0.0)
                    Next
                Else
                    Dim RowsEncargos = EncargosFolha.tables.Item(0).Select("IDFF = " & IDFF & " AND IDAtividade = " & FK_Atividade & " AND PKFolio IN " & UtilService.BuildIN(ListaPkFolios, "") & " AND DataPagamento is NULL")
                    For Each rowEncargos As DataRow In RowsEncargos
                        PCF += rowEncargos.Try("Total", 0.0)
                    Next
                End If
            Else
                If RubricaSubalinea <> "D0" Then
                    Dim RowsEncargos = EncargosFolha.tables.Item(0).Select("IDFF = " & IDFF & " AND IDAtividade = " & FK_Atividade & " AND Rubrica = '" & Rubrica & "' AND ClassificacaoEcon NOT IN " & condicaoEncargosNaoIntegramSaldo06_02_03eF11_02_00e & " AND FolioAlinea <> 'D0' AND DataPagamento is NULL")
                    For Each rowEncargos As DataRow In RowsEncargos
                        PCF += rowEncargos.Try("Total", 0.0)
                    Next
                Else
                    ' Antes 'OR FolioAlinea = 'D0'' introduzido para registar Rubrica 07.01.03 E021 INOVAR-1338

                    Dim RowsEncargos = EncargosFolha.tables.Item(0).Select("IDFF = " & IDFF & " AND IDAtividade = " & FK_Atividade & " AND Rubrica = '" & Rubrica & "' AND (ClassificacaoEcon IN " & condicaoEncargosNaoIntegramSaldo06_02_03eF11_02_00e & " OR FolioAlinea = 'D0') AND DataPagamento is NULL")
                    For Each rowEncargos As DataRow In RowsEncargos
                        PCF += rowEncargos.Try("Total", 0.0)
                    Next
                End If
            End If


            ' PCI sums requisitions for the same key that have no payment date; it mirrors PCred.
            Dim ReqNPagaDet = ReqFundos.Select("FK_FonteFinanciamento = " & IDFF & " AND FK_Atividade = " & FK_Atividade & " AND FK_RubricaContabilidade = " & IDPK_Classificao & " AND DataPagamento is NULL")

            For Each rowReqs As DataRow In ReqNPagaDet
                PCI += rowReqs.Try("Valor", 0.0)
            Next


            ' Rows where all six amounts are zero are dropped from the map.
            If Not (POrc = 0.0 And PCred = 0.0 And PDeb1 = 0.0 And PDeb2 = 0.0 And PCF = 0.0 And PCI = 0.0) Then
                'Rubrica original à direita e subalinea tb
                Dim RubricasJuntas As String = ""
                ' From 2023, rows with an alinea are formatted by the helper. Other rows join
                ' rubric and subalinea with a space, so "06.02.03" and "D0" give "06.02.03 D0".
                If AnoEconomico >= 2023 AndAlso RubricaAlinea <> "" Then
                    RubricasJuntas = UiExtensions.CLEconomicaToDotFormat_C1C2C3ALSA(Rubrica, RubricaAlinea, RubricaSubalinea)
                Else
                    RubricasJuntas = Rubrica + " " + RubricaSubalinea
                End If
                DescSaldos.Add(New DTOdescriminacaoSaldosDetalhes(RubricasJuntas, FF, Atividade, UtilService.Arredonda(POrc, 2), UtilService.Arredonda(PCred, 2), UtilService.Arredonda(PDeb1, 2), PDeb2, UtilService.Arredonda(PCF, 2), UtilService.Arredonda(PCI, 2), IDPK_Classificao))
            End If
        Next

        Dim TotalC3 = 0.0
        Dim TotalC4 = 0.0
        Dim TotalC5 = 0.0

        Dim TotalC6 = 0.0
        Dim TotalC7 = 0.0
        ' The credit columns of balancete rows with TipoRegisto '3' are summed per column; DBNull
        ' cells are skipped, not treated as errors.
        Dim Balancete = ImprimirMapaC010(IdEscola, AnoEconomico)
        For Each row In Balancete.Select("TipoRegisto = '3'")
            If row("CreditoCol3") IsNot DBNull.Value Then : TotalC3 += CDbl(row("CreditoCol3")) : End If
            If row("CreditoCol4") IsNot DBNull.Value Then : TotalC4 += CDbl(row("CreditoCol4")) : End If
            If row("CreditoCol5") IsNot DBNull.Value Then : TotalC5 += CDbl(row("CreditoCol5")) : End If
            If row("CreditoCol6") IsNot DBNull.Value Then : TotalC6 += CDbl(row("CreditoCol6")) : End If
            If row("CreditoCol7") IsNot DBNull.Value Then : TotalC7 += CDbl(row("CreditoCol7")) : End If
        Next

        ' Columns 3 and 4 show the balancete total, the matching map total and their difference.
        ' For example, TotalC3 1000.00 and TotalS 950.00 give 50.00. Columns 5 to 7 carry only the
        ' balancete total, with zeros in the other two fields.
        LivroCaixa.Add(New DTOLivroDeCaixa("Coluna 3", UtilService.Arredonda(TotalC3, 2), UtilService.Arredonda(TotalS, 3), UtilService.Arredonda(TotalC3 - TotalS, 2)))
        LivroCaixa.Add(New DTOLivroDeCaixa("Coluna 4", UtilService.Arredonda(TotalC4, 2), UtilService.Arredonda(TotalN, 3), UtilService.Arredonda(TotalC4 - TotalN, 2)))
        LivroCaixa.Add(New DTOLivroDeCaixa("Coluna 5", UtilService.Arredonda(TotalC5, 2), 0.0, 0.0))
        LivroCaixa.Add(New DTOLivroDeCaixa("Coluna 6", UtilService.Arredonda(TotalC6, 2), 0.0, 0.0))
        LivroCaixa.Add(New DTOLivroDeCaixa("Coluna 7", UtilService.Arredonda(TotalC7, 2), 0.0, 0.0))

        ' From 2023, rows whose FF is "-999" are removed and the rest are sorted by FF, then
        ' activity. Earlier years keep the order of DT_.
        If AnoEconomico >= 2023 Then
            DescSaldos = DescSaldos.FindAll(Function(x) x.FF <> "-999")
            'ordenar por ff e depois pela nova atividade 2023
            DescSaldos = DescSaldos.OrderBy(Function(x) x.FF).ThenBy(Function(y) y.Atividade).ToList()
        End If

        GDS.LinhasRubricas = DescSaldos
        GDS.LivroCaixa = LivroCaixa
        Return GDS
    End Function

End Class
End Namespace
