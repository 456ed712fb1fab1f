' Builds the detail lines of the C022 balance map for one school and budget year, returned inside
' a DTOdescriminacaoSaldos. It first loads three sources into memory: a fund-requisition table,
' grouped encargo totals (extended with SaseService rows for 2016 when UsaInovarASE is set), and
' grouped orçamento values with Pessoal equal to 0. It then walks a grouped table of requisition
' rows and, for each fonte de financiamento, activity and rubric, runs DataTable.Select filters
' over those sources to sum six amounts. The filters match by classification key from 2023, by
' folio key list from 2017 to 2022, and otherwise by rubric code, subalinea and bloco text. Rows
' whose amounts are all zero are left out, and from 2023 the lines are filtered and sorted.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab
Imports SubSonic
Imports System.Data.SqlClient
Imports MilaLia.Core.Extensions.Data


Namespace DAL

    Partial Public Class ImpressoesService

#Region "MAPAS"


#Region "C022"


        ''' <summary>
        ''' Only the LinhasRubricas list of the returned DTO is filled here. The second list given
        ''' to the constructor stays empty.
        ''' </summary>
        Public Function ImprimirMapaC022a(IdEscola As Integer, AnoEconomico As Integer, UsaInovarASE As Boolean) As DTOdescriminacaoSaldos

            Dim BalanceteService = New OrcamentoService
            Dim list As New DTOdescriminacaoSaldos(New List(Of DTOdescriminacaoSaldosDetalhes), New List(Of DTOLivroDeCaixa))
            Dim dtosl As New List(Of DTOdescriminacaoSaldosDetalhes)
            ' This is the text of an IN list, and it is spliced into DataTable.Select expressions,
            ' not into a database query. Encargo rows whose ClassificacaoEcon is in this list are
            ' counted on the D0 side of the later filters.
            Dim classEconExcecoes_contabilidade = "('06.02.03', '11.02.00')"

            ' The list starts with one element, so the NotIn clause of the encargo query always
            ' has at least one value. Before 2015 this one-element list is the whole exclusion
            ' list.
            Dim listaEstornosEncargosDeOutroAno As New List(Of Integer) From {-99}

            ' From 2015 the list is replaced by the encargo keys from BalanceteService, and those
            ' encargos are left out of dtEncargos_ContabilidadeA.
            If (AnoEconomico >= 2015) Then
                Dim BalanceteInicialService As New BalanceteService
                listaEstornosEncargosDeOutroAno = BalanceteInicialService.GetListaPKEncargosFolhaCofreComplementar(IdEscola, AnoEconomico)
            End If


            ' 2023 and later use the 2023 variant. Its rows are later matched on
            ' FK_FonteFinanciamento, FK_Atividade, FK_RubricaContabilidade and DataPagamento.
            Dim dtGestoraFundos As DataTable
            If (AnoEconomico >= 2023) Then
                dtGestoraFundos = GetReqFundosMapaC022_2023(IdEscola, AnoEconomico)
            Else
                dtGestoraFundos = GetReqFundosMapaC022(IdEscola, AnoEconomico)
            End If

            ' The query gives one row per distinct mix of activity, FF, folio rubric, payment
            ' date, classification parts, folio alinea, folio key and encargo classification key,
            ' with ValorTotalComIva summed as Total. DataPagamento is grouped, so paid and unpaid
            ' amounts land in separate rows, and later filters can split them with "DataPagamento
            ' is NULL". The left join keeps encargos that have no classification.
            Dim dtEncargos_ContabilidadeA As DataSet = DB.Select(
            New Aggregate(D_Folio.FK_AtividadeColumn, "IDAtividade", AggregateFunction.GroupBy),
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
            .From(M_Encargo.Schema).InnerJoin(D_Folio.PK_FolioColumn, M_Encargo.FK_FolioColumn).LeftOuterJoin(D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, M_Encargo.FK_ClassificacaoEconomicaColumn) _
            .Where(M_Encargo.Columns.FK_Escola).IsEqualTo(IdEscola).And(M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
            .And(M_Encargo.Columns.PK_Encargo).NotIn(listaEstornosEncargosDeOutroAno).ExecuteDataSet

            ' Only for 2016 with UsaInovarASE, rows from SaseService are appended to the same
            ' table. Later filters then sum them exactly like database rows. The values are added
            ' by position, so their order follows the column order of the query above.
            If (UsaInovarASE AndAlso AnoEconomico = 2016) Then
                Dim FolioService = New FolioService()
                Dim fsList = FolioService.GetFolios(IdEscola, AnoEconomico, True)
                Dim dtEncargos_Contabilidade = (New SaseService).GetEncargosParaDiscriminacaoSaldos(IdEscola, AnoEconomico, fsList)
                For Each dr As DataRow In dtEncargos_Contabilidade.Rows
                    Dim dPagamento As Date? = Nothing

                    ' A missing or empty payment date leaves dPagamento as Nothing. The row then
                    ' counts as unpaid in the DataPagamento is NULL filters.
                    If (DataRows.Try(Of String)(dr, "DataPagamento", "") <> "") Then
                        dPagamento = UtilService.CDateMinha(DataRows.Try(Of String)(dr, "DataPagamento", ""))
                    End If
                    Dim classifEcon = DataRows.Try(Of String)(dr, "ClassificacaoEcon", "")
                    ' After the suffix is added, "06.02.03" becomes "06.02.03 X", which is no
                    ' longer in classEconExcecoes_contabilidade. Such a row lands on the non-D0
                    ' side of the later filters unless its FolioAlinea is 'D0'.
                    If (classifEcon = "06.02.03" Or classifEcon = "11.02.00") Then
                        classifEcon = classifEcon & " X"
                    End If
                    dtEncargos_ContabilidadeA.Tables(0).Rows.Add(
                        DataRows.Try(dr, "IDAtividade", 0),
                        DataRows.Try(dr, "IDFF", 0),
                        DataRows.Try(Of String)(dr, "Rubrica", ""),
                        DataRows.Try(Of Double)(dr, "Total", 0),
                        dPagamento,
                        classifEcon,
                        DataRows.Try(Of String)(dr, "ClassificacaoEconAlinea", ""),
                        DataRows.Try(Of String)(dr, "ClassificacaoEconSubAlinea", ""),
                        DataRows.Try(Of String)(dr, "FolioAlinea", "")
                    )
                Next
            End If


            ' These are orçamento values grouped by activity, FF, folio, bloco, classification
            ' text, alinea, subalinea and classification key, with Valor summed as Total. This
            ' table is the only source of TotalRequisicoesFundos.
            Dim dtEstornosFundos As DataSet = DB.Select(
            New Aggregate(E_Orcamento.FK_AtividadeColumn, "IDAtividade", AggregateFunction.GroupBy),
            New Aggregate(E_Orcamento.FK_FonteFinanciamentoColumn, "IDFF", AggregateFunction.GroupBy),
            New Aggregate(E_Orcamento.Fk_FolioColumn, "PKFolio", AggregateFunction.GroupBy),
            New Aggregate(E_OrcamentoValores.BlocoColumn, "Bloco", AggregateFunction.GroupBy),
            New Aggregate(E_OrcamentoValores.ClassificacaoEconomicaColumn, "ClassifEcon", AggregateFunction.GroupBy),
            New Aggregate(D_ClassificacaoEconomica.AlineaColumn, "ClassifEconAlinea", AggregateFunction.GroupBy),
            New Aggregate(D_ClassificacaoEconomica.SubAlineaColumn, "ClassifEconSubAlinea", AggregateFunction.GroupBy),
            New Aggregate(D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, "PK_Classificacao", AggregateFunction.GroupBy),
            New Aggregate(E_OrcamentoValores.ValorColumn, "Total", AggregateFunction.Sum)) _
            .From(E_Orcamento.Schema).InnerJoin(E_OrcamentoValores.FK_OrcamentoColumn, E_Orcamento.PK_OrcamentoColumn).LeftOuterJoin(D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, E_OrcamentoValores.FK_ClassificacaoEconomicaColumn) _
            .Where(E_Orcamento.Columns.FK_Escola).IsEqualTo(IdEscola).And(E_Orcamento.Columns.AnoEconomico).IsEqualTo(AnoEconomico).And(E_Orcamento.Columns.Pessoal).IsEqualTo(0).ExecuteDataSet

            ' Each row of dt drives one loop pass and yields at most one detail line. The third
            ' argument is True for the 2023 variant and False for the older one.
            Dim dt As DataTable
            If (AnoEconomico >= 2023) Then
                dt = GetReqFundosMapaC022Agrupado2023(IdEscola, AnoEconomico, True)
            Else
                dt = GetReqFundosMapaC022Agrupado(IdEscola, AnoEconomico, False)
            End If
            Dim totalFF_111, totalFF_Outras As Double
            totalFF_111 = 0
            totalFF_Outras = 0

            ' The check runs once because the Alinea column may be absent. When it is absent,
            ' _Alinea stays empty and the 2023 label format below is never used.
            Dim haveAlinea As Boolean = dt.Columns.Contains("Alinea")

            For Each r As DataRow In dt.Rows

                ' Missing values default to 0. A rubric id of 0 forces the text-based matching
                ' branches even for 2017 and later.
                Dim _IDFF = DataRows.Try(r, "IDFF", 0)

                Dim _IDAtividade = DataRows.Try(r, "IDAtividade", 0)
                Dim _IDRubrica = DataRows.Try(r, "IDRubrica", 0)

                Dim _FF As String = DataRows.Try(Of String)(r, "FF", "")
                Dim _Atividade As String = DataRows.Try(Of String)(r, "Atividade", "")
                Dim _Rubrica As String = DataRows.Try(Of String)(r, "Rubrica", "")
                Dim _SubAlinea As String = DataRows.Try(Of String)(r, "SubAlinea", "")
                Dim _Alinea As String = ""
                If (haveAlinea) Then
                    _Alinea = DataRows.Try(Of String)(r, "Alinea", "")
                End If


                Dim TotalRequisicoesFundos As Double = 0
                Dim RequisicoesPagas As Double = 0
                Dim SaldoMesGestoraFundos As Double = 0
                Dim _SubTotal_C1C2C3 As Double = 0
                Dim TotalEstornosFundos As Double = 0
                Dim CreditoEncargos As Double = 0
                Dim listaPKFolios As New List(Of Integer)
                ' Folio keys are fetched for this rubric, FF and activity. An empty result gets
                ' one placeholder element so that BuildIN still produces a non-empty IN list and
                ' the Select expression stays valid.
                If (AnoEconomico >= 2017 AndAlso _IDRubrica <> 0) Then
                    Dim FS As New FolioService
                    listaPKFolios = FS.GetListaPKFolio(IdEscola, AnoEconomico, _IDRubrica, _IDFF, _IDAtividade)
                    If (listaPKFolios.Count = 0) Then
                        listaPKFolios.Add(-99)
                    End If

                End If


                ' There are three matching schemes. From 2023 rows match the orçamento
                ' classification key. From 2017 to 2022 they match the folio keys gathered above.
                ' Before 2017, or when the rubric id is 0, they match the classification text and
                ' bloco.
                If (AnoEconomico >= 2017 AndAlso _IDRubrica <> 0) Then


                    If (AnoEconomico >= 2023) Then

                        ' The filter text is built by concatenation. The ids are integers, so the
                        ' numbers are inserted without quotes.
                        Dim Rows As DataRow() = dtEstornosFundos.Tables(0).Select("IDFF = " & _IDFF & " AND IDAtividade = " & _IDAtividade & " AND PK_Classificacao = " & _IDRubrica & "")
                        For Each row As DataRow In Rows
                            TotalRequisicoesFundos += DataRows.Try(Of Double)(row, "Total", 0)
                        Next
                    Else
                        Dim rows As DataRow() = dtEstornosFundos.Tables(0).Select("IDFF = " & _IDFF & " AND IDAtividade = " & _IDAtividade & " AND PKFolio IN " & UtilService.BuildIN(listaPKFolios, "") & "")
                        For Each row As DataRow In rows
                            TotalRequisicoesFundos += DataRows.Try(Of Double)(row, "Total", 0)
                        Next

                    End If

                Else
                    ' Rubric 06.02.03 takes only rows with a real bloco (not empty and not 'S/B'),
                    ' and any other rubric takes only rows without one. A non-D0 subalinea
                    ' excludes the 'D000' classification, while D0 takes exactly that
                    ' classification plus one extra code with alinea and subalinea '00'.
                    If (_SubAlinea <> "D0") Then
                        If (_Rubrica = "06.02.03") Then
                            Dim rows = dtEstornosFundos.Tables(0).Select("IDFF = " & _IDFF & " AND IDAtividade = " & _IDAtividade & " AND ClassifEcon <> '06.02.03 D000' AND Bloco <> '' AND Bloco <> 'S/B'")
                            For Each row As DataRow In rows
                                TotalRequisicoesFundos += DataRows.Try(Of Double)(row, "Total", 0)
                            Next
                        Else
                            Dim rows = dtEstornosFundos.Tables(0).Select("IDFF = " & _IDFF & " AND IDAtividade = " & _IDAtividade & " AND ClassifEcon <> '11.02.00 D000'  AND (Bloco = '' OR Bloco = 'S/B')")
                            For Each row As DataRow In rows
                                TotalRequisicoesFundos += DataRows.Try(Of Double)(row, "Total", 0)
                            Next
                        End If
                    Else
                        If (_Rubrica = "06.02.03") Then
                            ' For example, rubric "06.02.03" with subalinea "D0" sums the rows
                            ' classed '06.02.03 D000' and the rows classed '02.02.03' 00/00, as
                            ' long as each has a bloco.
                            Dim Rows As DataRow() = dtEstornosFundos.Tables(0).Select("IDFF = " & _IDFF & " AND IDAtividade = " & _IDAtividade & " AND ClassifEcon = '06.02.03 D000' AND Bloco <> '' AND Bloco <> 'S/B'")
                            For Each row As DataRow In Rows
                                TotalRequisicoesFundos += DataRows.Try(Of Double)(row, "Total", 0)
                            Next

                            Dim row2s As DataRow() = dtEstornosFundos.Tables(0).Select("IDFF = " & _IDFF & " AND IDAtividade = " & _IDAtividade & " AND ClassifEcon = '02.02.03' AND ClassifEconAlinea = '00' AND ClassifEconSubAlinea = '00' AND Bloco <> '' AND Bloco <> 'S/B'")
                            For Each row2 As DataRow In row2s
                                TotalRequisicoesFundos += DataRows.Try(Of Double)(row2, "Total", 0)
                            Next
                        Else
                            Dim rows = dtEstornosFundos.Tables(0).Select("IDFF = " & _IDFF & " AND IDAtividade = " & _IDAtividade & " AND ClassifEcon = '11.02.00 D000'  AND (Bloco = '' OR Bloco = 'S/B')")
                            For Each row As DataRow In rows
                                TotalRequisicoesFundos += DataRows.Try(Of Double)(row, "Total", 0)
                            Next
                            Dim rows2 = dtEstornosFundos.Tables(0).Select("IDFF = " & _IDFF & " AND IDAtividade = " & _IDAtividade & " AND ClassifEcon = '07.01.03' AND ClassifEconAlinea = '00' AND ClassifEconSubAlinea = '00'  AND (Bloco = '' OR Bloco = 'S/B')")
                            For Each row2 In rows2
                                TotalRequisicoesFundos += DataRows.Try(Of Double)(row2, "Total", 0)
                            Next

                        End If
                    End If
                End If


                ' Paid requisitions are fund-table rows that have a payment date. They are matched
                ' by FF, activity and rubric key the same way in every year.
                Dim dr = dtGestoraFundos.Select("FK_FonteFinanciamento = " & _IDFF & " AND FK_Atividade = " & _IDAtividade & " AND FK_RubricaContabilidade = " & _IDRubrica & " AND DataPagamento is not NULL")
                For Each row In dr
                    RequisicoesPagas += DataRows.Try(Of Double)(row, "Valor", 0)
                Next

                ' SaldoMesGestoraFundos uses the same three schemes over the encargo table and has
                ' no payment-date condition, so it sums both paid and unpaid encargos.
                If (AnoEconomico >= 2017 AndAlso _IDRubrica <> 0) Then


                    If (AnoEconomico >= 2023) Then
                        Dim Rows As DataRow() = dtEncargos_ContabilidadeA.Tables(0).Select("IDFF = " & _IDFF & " AND IDAtividade = " & _IDAtividade & " AND FKClassificacaoEconomica = " & _IDRubrica & "")
                        For Each row As DataRow In Rows
                            SaldoMesGestoraFundos += DataRows.Try(Of Double)(row, "Total", 0)
                        Next
                    Else
                        Dim rows As DataRow() = dtEncargos_ContabilidadeA.Tables(0).Select("IDFF = " & _IDFF & " AND IDAtividade = " & _IDAtividade & " AND PKFolio IN " & UtilService.BuildIN(listaPKFolios, "") & "")
                        For Each row As DataRow In rows
                            SaldoMesGestoraFundos += DataRows.Try(Of Double)(row, "Total", 0)
                        Next

                    End If
                Else
                    If (_SubAlinea <> "D0") Then

                        ' The non-D0 branch takes rows outside the exception list whose folio
                        ' alinea is not D0. The D0 branch takes the complement. For a given rubric
                        ' text, each encargo row falls into exactly one of the two branches.
                        Dim dr3 = dtEncargos_ContabilidadeA.Tables(0).Select("IDFF = " & _IDFF & " AND IDAtividade = " & _IDAtividade & " AND Rubrica = '" & _Rubrica & "' AND ClassificacaoEcon NOT IN " & classEconExcecoes_contabilidade & " AND FolioAlinea <> 'D0' ")
                        For Each row In dr3
                            SaldoMesGestoraFundos += DataRows.Try(Of Double)(row, "Total", 0)
                        Next
                    Else
                        Dim dr3 = dtEncargos_ContabilidadeA.Tables(0).Select("IDFF = " & _IDFF & " AND IDAtividade = " & _IDAtividade & " AND Rubrica = '" & _Rubrica & "' AND (ClassificacaoEcon IN " & classEconExcecoes_contabilidade & " OR FolioAlinea = 'D0') ")
                        For Each row In dr3
                            SaldoMesGestoraFundos += DataRows.Try(Of Double)(row, "Total", 0)
                        Next
                    End If
                End If


                ' The subtotal is paid requisitions minus encargo totals, rounded to two decimals.
                ' For example, 1250.40 - 980.15 gives 270.25, and a negative result is kept as is.
                _SubTotal_C1C2C3 = UtilService.Arredonda(RequisicoesPagas - SaldoMesGestoraFundos, 2)

                If (_FF.StartsWith(FFService.GetFF_111(AnoEconomico, ""))) Then
                    totalFF_111 += _SubTotal_C1C2C3
                Else
                    totalFF_Outras += _SubTotal_C1C2C3
                End If

                ' TotalEstornosFundos repeats the SaldoMesGestoraFundos filters but keeps only
                ' rows with no payment date, so it covers part of what SaldoMesGestoraFundos
                ' summed.
                If (AnoEconomico >= 2017 AndAlso _IDRubrica <> 0) Then


                    If (AnoEconomico >= 2023) Then
                        Dim Rows As DataRow() = dtEncargos_ContabilidadeA.Tables(0).Select("IDFF = " & _IDFF & " AND IDAtividade = " & _IDAtividade & " AND FKClassificacaoEconomica = " & _IDRubrica & " AND DataPagamento is NULL")
                        For Each row As DataRow In Rows
                            TotalEstornosFundos += DataRows.Try(Of Double)(row, "Total", 0)
                        Next
                    Else
                        Dim rows As DataRow() = dtEncargos_ContabilidadeA.Tables(0).Select("IDFF = " & _IDFF & " AND IDAtividade = " & _IDAtividade & " AND PKFolio IN " & UtilService.BuildIN(listaPKFolios, "") & " AND DataPagamento is NULL")
                        For Each row As DataRow In rows
                            TotalEstornosFundos += DataRows.Try(Of Double)(row, "Total", 0)
                        Next

                    End If
                Else
                    If (_SubAlinea <> "D0") Then

                        Dim dr2 = dtEncargos_ContabilidadeA.Tables(0).Select("IDFF = " & _IDFF & " AND IDAtividade = " & _IDAtividade & " AND Rubrica = '" & _Rubrica & "' AND ClassificacaoEcon NOT IN " & classEconExcecoes_contabilidade & " AND FolioAlinea <> 'D0' AND DataPagamento is NULL")
                        For Each row In dr2
                            TotalEstornosFundos += DataRows.Try(Of Double)(row, "Total", 0)
                        Next
                    Else
                        Dim dr2 = dtEncargos_ContabilidadeA.Tables(0).Select("IDFF = " & _IDFF & " AND IDAtividade = " & _IDAtividade & " AND Rubrica = '" & _Rubrica & "' AND (ClassificacaoEcon IN " & classEconExcecoes_contabilidade & " OR FolioAlinea = 'D0') AND DataPagamento is NULL")
                        For Each row In dr2
                            TotalEstornosFundos += DataRows.Try(Of Double)(row, "Total", 0)
                        Next
                    End If

                End If

                ' CreditoEncargos is the counterpart of RequisicoesPagas: the same fund-table
                ' match, but only rows without a payment date.
                Dim dr4 = dtGestoraFundos.Select("FK_FonteFinanciamento = " & _IDFF & " AND FK_Atividade = " & _IDAtividade & " AND FK_RubricaContabilidade = " & _IDRubrica & " AND DataPagamento is NULL")
                For Each row In dr4
                    CreditoEncargos += DataRows.Try(Of Double)(row, "Valor", 0)
                Next
                ' A line is written when any of the six amounts is non-zero. The amounts are
                ' compared before rounding, so a tiny non-zero sum still produces a line that may
                ' show 0.00.
                If (TotalRequisicoesFundos <> 0 Or RequisicoesPagas <> 0 Or SaldoMesGestoraFundos <> 0 Or _SubTotal_C1C2C3 <> 0 Or TotalEstornosFundos <> 0 Or CreditoEncargos <> 0) Then
                    ' From 2023, when an alinea exists, the UiExtensions formatter builds the
                    ' label from rubric, alinea and subalinea. Otherwise the rubric and subalinea
                    ' are joined with a space, giving for example "06.02.03 D0".
                    If (AnoEconomico >= 2023 AndAlso _Alinea <> "") Then
                        dtosl.Add(New DTOdescriminacaoSaldosDetalhes(UiExtensions.CLEconomicaToDotFormat_C1C2C3ALSA(_Rubrica, _Alinea, _SubAlinea), _FF, _Atividade, UtilService.Arredonda(TotalRequisicoesFundos, 2), UtilService.Arredonda(RequisicoesPagas, 2), UtilService.Arredonda(SaldoMesGestoraFundos, 2), _SubTotal_C1C2C3, UtilService.Arredonda(TotalEstornosFundos, 2), UtilService.Arredonda(CreditoEncargos, 2), _IDRubrica))

                    Else
                        dtosl.Add(New DTOdescriminacaoSaldosDetalhes(String.Concat(_Rubrica, " ", _SubAlinea), _FF, _Atividade, UtilService.Arredonda(TotalRequisicoesFundos, 2), UtilService.Arredonda(RequisicoesPagas, 2), UtilService.Arredonda(SaldoMesGestoraFundos, 2), _SubTotal_C1C2C3, UtilService.Arredonda(TotalEstornosFundos, 2), UtilService.Arredonda(CreditoEncargos, 2), _IDRubrica))
                    End If

                End If
            Next

            ' From 2023, lines whose FF is "-999" are dropped and the rest are ordered by FF, then
            ' by activity. Earlier years keep the row order of dt.
            If (AnoEconomico >= 2023) Then
                dtosl = dtosl.FindAll(Function(x) x.FF <> "-999").OrderBy(Function(x) x.FF).ThenBy(Function(y) y.Atividade).ToList()
                list.LinhasRubricas = dtosl
                Return list
            Else
                list.LinhasRubricas = dtosl
                Return list

            End If

        End Function

#End Region

#End Region


    End Class
End Namespace
