' Builds the refund and restitution lines for a school and fiscal year from revenue return guides,
' and remaps account codes on refund postings. GetReembolsosRestituicoes first expands the current
' year's guides dated within the period into their itemised lines. It then walks guides from 2018
' up to the previous year, keeping those not flagged or already posted as closing entries.
' ConverteContas7Reembolsos rewrites account codes in place through a dictionary, keeping any
' cost-centre suffix after "#".
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALDTOs.AberturaEncerramento
Imports ContabilidadeDAL.DALDTOs.Receitas.DTOsReceitaSuportada
Imports MilaLia.Core.Extensions

Namespace DAL

    Partial Public Class EncerramentoOrcamentalService

#Region "REEMBOLSOS E RESTITUIÇÕES"
        Public Function GetReembolsosRestituicoes(IdEscola As Integer, AnoEconomico As Integer, DataInicio As Date, DataFim As Date) As List(Of ReembolsoRestituicoes)
            Dim lst As New List(Of ReembolsoRestituicoes)
            ' Years up to 2018 return an empty list without reading any guides.
            If AnoEconomico <= 2018 Then
                Return lst
            End If

            Dim gSvc As New GuiasService
            Dim sncSvc As New UtilsSNCService
            ' The revenue headings are loaded once and reused to translate every line, both for
            ' the current year and for earlier years.
            Dim lstRubricasReceita = (New AnoEconomicoConfService2).GetListaRubricasReceita2019(AnoEconomico)
            ' Both sides are compared by .Date, so guides on DataFim are included whatever their
            ' time part.
            Dim lstGuias = gSvc.GetListaGuiasDCR(AnoEconomico).FindAll(Function(x) UtilService.CDateMinha(x.Data_Guia).Date >= DataInicio.Date AndAlso UtilService.CDateMinha(x.Data_Guia).Date <= DataFim.Date)
            For Each g In lstGuias
                Dim lstGD = gSvc.GetListaGuiaDescriminada(g.PK_NGuia, AnoEconomico, IdEscola, g.FK_FF, UtilService.CDateMinha(g.Data_Guia), Nothing)
                For Each gd In lstGD
                    Dim Valor = UtilService.Arredonda(gd.Valor, 2)
                    ' Lines that round to zero at two decimals are dropped; for example, 0.004
                    ' rounds to 0 and is skipped.
                    If Valor = 0 Then Continue For
                    Dim RubricaE = gd.ClassEc
                    ' Given the early return above, every line reaching here takes the translated
                    ' heading.
                    If (AnoEconomico >= 2019) Then
                        'Buscar a rubrica de 2019+
                        RubricaE = sncSvc.GetRubricaReceitaParaVisualizacao(gd.ClassEc, lstRubricasReceita, AnoEconomico, g.FF)
                    End If

                    ' The payment date stays Nothing when the field does not parse as a date.
                    Dim dtPagamento = If(IsDate(g.Pagamento), UtilService.CDateMinha(g.Pagamento), Nothing)

                    lst.Add(New ReembolsoRestituicoes(g.PK_NGuia, UtilService.CDateMinha(g.Data_Guia), g.FF, g.FK_FF, g.NGuia,
                                                      g.Valor, dtPagamento, gd.FK_ReceitaEstado, gd.ClassEc, Valor, RubricaE,
                                                      g._CRreembolsoRestituicao, gd.Descricao))
                Next
            Next

            'Se for o primeiro ano não vai buscar há anos anteriores nem tem lançamentos no ano anterior
            Dim CELSvc As New ContasEncerramentoOrcamentalService

            ' Entries posted in the period, with annulments removed, are used below only to tell
            ' whether an earlier-year guide has already been posted.
            Dim lstLancamentos = CELSvc.GetLancamentos(IdEscola, AnoEconomico, TipoEncerramentoAbertura.REEMBOLSOSRESTITUICOES.Codigo, DataInicio, DataFim)
            lstLancamentos = ContasService.GetLancamentosSemAnulacoes(lstLancamentos)

            Dim AnoAnterior As Integer = AnoEconomico - 1
            If AnoAnterior < 2018 Then
                'Não vai buscar há anos anteriores nem tem lançamentos no ano anterior
                Return lst
            End If
            For i = 2018 To AnoAnterior
                ' Only guides whose NReqFundos is zero are taken from each earlier year.
                lstGuias = gSvc.GetListaGuiasDCR(i).FindAll(Function(x) x.NReqFundos = 0)
                For Each g In lstGuias
                    'Verifica se a guia já foi contabilizada no ano anterior
                    Dim nGuia = g.NGuia

                    ' Matching depends on this exact text. For example, guide 15 of 2020 gives
                    ' "Reembolsos e restituições guia nº 15 do ano 2020", so changing the format
                    ' stops existing entries from matching.
                    Dim DescricaoGuia = "Reembolsos e restituições guia nº {0} do ano {1}".FormatWith(nGuia, i)
                    Dim GuiaJaContabilizada = lstLancamentos.Exists(Function(x) x.Descricao = DescricaoGuia)
                    ' A flagged guide is skipped unless a matching entry exists, and unflagged
                    ' guides are always included.
                    If (g._CRreembolsoRestituicao = True AndAlso GuiaJaContabilizada = False) Then
                        Continue For
                    End If

                    ' Lines are read with the guide's own year i, while the heading below is still
                    ' translated with the current year.
                    Dim lstGD = gSvc.GetListaGuiaDescriminada(g.PK_NGuia, i, IdEscola, g.FK_FF, UtilService.CDateMinha(g.Data_Guia), Nothing)
                    For Each gd In lstGD
                        Dim Valor = UtilService.Arredonda(gd.Valor, 2)
                        If Valor = 0 Then Continue For
                        Dim RubricaE = gd.ClassEc
                        If (AnoEconomico >= 2019) Then
                            'Buscar a rubrica de 2019+
                            RubricaE = sncSvc.GetRubricaReceitaParaVisualizacao(gd.ClassEc, lstRubricasReceita, AnoEconomico, g.FF)
                        End If

                        Dim dtPagamento = If(IsDate(g.Pagamento), UtilService.CDateMinha(g.Pagamento), Nothing)

                        lst.Add(New ReembolsoRestituicoes(g.PK_NGuia, UtilService.CDateMinha(g.Data_Guia), g.FF, g.FK_FF, g.NGuia,
                                                          g.Valor, dtPagamento,
                                                          gd.FK_ReceitaEstado, gd.ClassEc, Valor, RubricaE, g._CRreembolsoRestituicao, gd.Descricao))
                    Next
                Next

            Next
            Return lst
        End Function

        ''' <summary>
        ''' Changes each entry's _ContaPOC in place, and entries whose account is not a dictionary
        ''' key stay as they were.
        ''' </summary>
        Private Sub ConverteContas7Reembolsos(ByRef LstLancamentos As List(Of DTOLancamentoContaPOC), DcContaAntiga_Nova As Dictionary(Of String, String))
            For Each lct In LstLancamentos
                'Converter CC  de 7 para 6, como são para o mesmo ano não são devolvidas na carregar vigentes
                '2024.02.05 - Problema - quando no pocnome tem CC# anula aquela conta com aquele centro de custo e não com todos
                'por isso o correcto é conseguir ver de onde vem este lançamento - da guia ou de outro lançamento!!
                Dim arrPoc = lct._ContaPOC.Split("#"c)
                ' Only the text before the first "#" is looked up. If "721" maps to "621", then
                ' "721#CC3" becomes "621#CC3", and anything after a second "#" is lost.
                Dim poc = arrPoc(0)
                If DcContaAntiga_Nova.ContainsKey(poc) Then
                    lct._ContaPOC = DcContaAntiga_Nova(poc)
                    If arrPoc.Length > 1 Then
                        lct._ContaPOC = lct._ContaPOC & "#" & arrPoc(1)
                    End If
                End If
            Next
        End Sub

#End Region

    End Class

End Namespace
