' Builds the annual cash-flow statement (DFC) XML from the rows computed by
' FluxosCaixa2018Service, writes it to disk and returns the validation result.
' CreateXML_DemoFluxosCaixa fetches the rows and splits them into item rows and header-total rows.
' It maps each row's TipoItem to a RubricaDFC or RubricaAgregadoraDFC code through two lookup
' dictionaries from the same service. Three private helpers turn rows into the Registos,
' RegistosConciliacao and Resumo arrays, and each array numbers its entries from 1 using the
' current list count. CaminhoFicheiroXML and NumeroLinhasParaErrosXML are set on the instance
' before serialisation, and GetErrosValidacao runs only after the file has been closed.
Imports ContabilidadeDAL.DAL.FluxosCaixa2018Service
Imports ContabilidadeDAL.DAL.Reports2018
Imports SubSonic
Imports System.Xml.Serialization
Imports Inovar.MOD
Imports TribunalContasModels
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DAL.RelatoriosTribunalContas
Imports ContabilidadeDAL.DAL.Reports2019
Imports TribunalContasModels.Ano2018
Imports MilaLia.Core.Extensions.Collections

Namespace DAL
    Partial Public Class TribunalContasService2018

#Region "Special Report - Demonstração de Fluxos de Caixa"

        ''' <summary>
        ''' Returns "Não há registos." when the service yields no rows; otherwise it returns
        ''' whatever GetErrosValidacao reports for the written file. DataInicio and DataFim are only
        ''' forwarded to GetFluxosCaixa.
        ''' </summary>
        Public Function CreateXML_DemoFluxosCaixa(IdEscola As Integer, AnoEconomico As Integer, NIFEscola As String, CaminhoFicheiro As String, CaminhoXSD As String, UsaASE As Boolean, LstFicheiroXSDGlobalTypes As List(Of String), DataInicio As Date, DataFim As Date) As String

            ' The service is always constructed with 2018, whatever AnoEconomico is; the economic
            ' year reaches it separately through GetFluxosCaixa and
            ' GetDicEquivalenciasTribContasRubricas.
            Dim ReportService As FluxosCaixa2018Service = New FluxosCaixa2018Service(2018)

            Dim lstDados As List(Of FluxosCaixa2018Service.Dados) = ReportService.GetFluxosCaixa(IdEscola, AnoEconomico, 12, UsaASE, False, DataInicio, DataFim)

            If lstDados.Count = 0 Then
                Return "Não há registos."
            End If

            ' Indexing DicTC with a TipoItem it lacks throws KeyNotFoundException, so every type
            ' in the three section lists below needs an entry here.
            Dim DicTC As Dictionary(Of TipoItem, RubricaDFC) = ReportService.GetDicEquivalenciasTribContasRubricas(AnoEconomico)

            Dim DicTCAgreg As Dictionary(Of TipoItem, RubricaAgregadoraDFC) = ReportService.GetDicEquivalenciasTribContasRubAgregadoras()

            ' Item rows feed Registos and RegistosConciliacao; CabecTotal rows feed only Resumo.
            Dim LstDadosRubricas As List(Of FluxosCaixa2018Service.Dados) = lstDados.FindAll(Function(x) x.Linha.TipoLinha = TipoLinha.Item)
            Dim LstDadosRubricasAgregadoras As List(Of FluxosCaixa2018Service.Dados) = lstDados.FindAll(Function(x) x.Linha.TipoLinha = TipoLinha.CabecTotal)

            ' These instance values are assigned before the file is written and validated at the
            ' end of this method.
            Me.CaminhoFicheiroXML = CaminhoFicheiro
            Me.NumeroLinhasParaErrosXML = 10

            Dim dfcXml = New TribunalContasModels.Ano2018.DFC

            dfcXml.Cabecalho = New TribunalContasModels.Ano2018.DFCCabecalho
            dfcXml.Cabecalho.Ano = CStr(AnoEconomico)
            ' Uses local time; the T in the pattern is not a format specifier, so it is copied
            ' literally between date and time.
            dfcXml.Cabecalho.Data = DateTime.Now.ToString("yyyy-MM-ddTHH:mm:ss")
            dfcXml.Cabecalho.Entidade = NIFEscola
            dfcXml.Cabecalho.Periodicidade = PeriodicidadeDFC.Anual
            dfcXml.Cabecalho.Periodo = "012"
            dfcXml.Cabecalho.PlanoContasLocal = Me.PlanoContasLocal

            Dim lst_auxRegistos As New List(Of TribunalContasModels.Ano2018.DFCRegisto)

#Region "Registos"

            ' Operational rows become one registo each under CabecLevel1. FindAll keeps the order
            ' of lstDados, not the order of this type list.
            Dim LstTiposOperacionais As List(Of TipoItem) = {TipoItem.RecebClientes, TipoItem.RecebContribuintes, TipoItem.RecebUtentes, TipoItem.PagmtoFornecedores, TipoItem.PagmtoPessoal}.ToList
            Dim LstOperacionais As List(Of FluxosCaixa2018Service.Dados) = LstDadosRubricas.FindAll(Function(x) LstTiposOperacionais.Contains(x.Linha.Tipo))

            For Each Info In LstOperacionais
                ' IDs continue across all sections: with five operational rows they get 1 to 5,
                ' the merged "outros" registo gets 6 if present, and investment starts at 6 or 7.
                lst_auxRegistos.Add(CriaLinhaFluxosCaixaRegisto(
                    ID:=lst_auxRegistos.Count + 1,
                    Rubrica:=DicTC(Info.Linha.Tipo),
                    RubricaAgregadora:=RubricaAgregadoraDFC.CabecLevel1,
                    LstInfo:={Info}.ToList))
            Next

            ' These rows come from lstDados, not LstDadosRubricas, so any TipoLinha with these
            ' types counts. Receipts are listed before payments, and all of them are summed into a
            ' single registo.
            Dim LstOutros As List(Of FluxosCaixa2018Service.Dados) = lstDados.FindAll(Function(x) x.Linha.Tipo = TipoItem.OutrosRecebimentos)
            LstOutros.AddRange(lstDados.FindAll(Function(x) x.Linha.Tipo = TipoItem.OutrosPagamentos))

            ' If there are no such rows, the helper returns Nothing. Nothing is not added and does
            ' not count toward the next ID.
            Dim RegistoOutros As TribunalContasModels.Ano2018.DFCRegisto = CriaLinhaFluxosCaixaRegisto(
                ID:=lst_auxRegistos.Count + 1,
                Rubrica:=RubricaDFC.FCO_OutrosRecebimentosPagamentos,
                RubricaAgregadora:=RubricaAgregadoraDFC.LinhaAgreg_Level1,
                LstInfo:=LstOutros)
            If RegistoOutros IsNot Nothing Then
                lst_auxRegistos.Add(RegistoOutros)
            End If

            ' Investment rows, one registo each under CabecLevel2, with IDs continuing after the
            ' operational and "outros" entries.
            Dim LstInvestimento As List(Of FluxosCaixa2018Service.Dados) = LstDadosRubricas.FindAll(Function(x) x.Linha.Tipo.IsIn({TipoItem.PagmtoAtivosFixosTangiveis, TipoItem.PagmtoAtivosIntangiveis, TipoItem.PagmtoPropriedadesInvestimento, TipoItem.PagmtoInvestimentosFinanceiros, TipoItem.PagmtoOutrosAtivos,
                                               TipoItem.RecebAtivosFixosTangiveis, TipoItem.RecebAtivosIntangiveis, TipoItem.RecebPropriedadesInvestimento, TipoItem.recebInvestimentosFinanceiros, TipoItem.RecebOutrosAtivos,
                                               TipoItem.RecebSubsidiosInvestimento, TipoItem.RecebTransfCapital, TipoItem.RecebJurosRendimentosSimilares, TipoItem.RecebDividendos}))

            For Each Info In LstInvestimento
                lst_auxRegistos.Add(CriaLinhaFluxosCaixaRegisto(
                    ID:=lst_auxRegistos.Count + 1,
                    Rubrica:=DicTC(Info.Linha.Tipo),
                    RubricaAgregadora:=RubricaAgregadoraDFC.CabecLevel2,
                    LstInfo:={Info}.ToList))
            Next

            ' Financing rows, one registo each under CabecLevel3; they are the last entries in
            ' Registos.
            Dim LstFinanciamento As List(Of FluxosCaixa2018Service.Dados) = LstDadosRubricas.FindAll(Function(x) x.Linha.Tipo.IsIn({TipoItem.Financ_RecebFinanciamentosObtidos, TipoItem.Financ_RecebRealizCapitalOutrosInstrumentosCapital, TipoItem.Financ_RecebCoberturaPrejuizos, TipoItem.Financ_RecebDoacoes, TipoItem.Financ_RecebOutrasOperacoesFinanciamento,
                                               TipoItem.Financ_pagmtoFinanciamentoObtidos, TipoItem.Financ_pagmtoJurosGastosSimilares, TipoItem.Financ_pagmtoDividendos, TipoItem.Financ_pagmtoReducoesCapitalOutosInstrumentosCapital, TipoItem.Financ_pagmtoOutrasOperacoesFinanciamento}))

            For Each Info In LstFinanciamento
                lst_auxRegistos.Add(CriaLinhaFluxosCaixaRegisto(
                    ID:=lst_auxRegistos.Count + 1,
                    Rubrica:=DicTC(Info.Linha.Tipo),
                    RubricaAgregadora:=RubricaAgregadoraDFC.CabecLevel3,
                    LstInfo:={Info}.ToList))
            Next

            ' Only the three section lists above reach Registos. Item rows of any other type are
            ' used only by the conciliation lookups below.
            dfcXml.Registos = lst_auxRegistos.ToArray

#End Region

#Region "Conciliação"

            ' Conciliation IDs have their own numbering, starting again at 1.
            Dim lst_auxConcil As New List(Of TribunalContasModels.Ano2018.DFCConciliacao)
            Dim InfoConcil As FluxosCaixa2018Service.Dados

            ' Find returns the first matching item row, or Nothing when there is none; in that
            ' case the helper returns Nothing for this entry.
            InfoConcil = LstDadosRubricas.Find(Function(x) x.Linha.Tipo = TipoItem.CaixaEquivalentesInicioPeriodo)
            Dim Conciliacao As TribunalContasModels.Ano2018.DFCConciliacao = CriaLinhaFluxosCaixaConciliacao(
                ID:=lst_auxConcil.Count + 1,
                Rubrica:=RubricaDFC.figCAI_EquivalentesCaixaInicioPeriodo,
                RubricaAgregadora:=RubricaAgregadoraDFC.LinhaAgreg_Level4,
                Info:=InfoConcil)
            lst_auxConcil.Add(Conciliacao)

            InfoConcil = LstDadosRubricas.Find(Function(x) x.Linha.Tipo = TipoItem.SaldoGer_EquivalentesCaixaInicioPeriodo)
            lst_auxConcil.Add(CriaLinhaFluxosCaixaConciliacao(
                ID:=lst_auxConcil.Count + 1,
                Rubrica:=RubricaDFC.PAC_PosicaoActivoCaixaEquivalentes,
                RubricaAgregadora:=RubricaAgregadoraDFC.LinhaAgreg_Level4,
                Info:=InfoConcil))

            InfoConcil = LstDadosRubricas.Find(Function(x) x.Linha.Tipo = TipoItem.SaldoGer_VariacoesCambiaisCaixaInicioPeriodo)
            lst_auxConcil.Add(CriaLinhaFluxosCaixaConciliacao(
                ID:=lst_auxConcil.Count + 1,
                Rubrica:=RubricaDFC.PAC_VariacoesCambiais,
                RubricaAgregadora:=RubricaAgregadoraDFC.LinhaAgreg_Level4,
                Info:=InfoConcil))

            ' The three end-of-period entries use LinhaAgreg_Level7A9, while the three
            ' start-of-period entries above use LinhaAgreg_Level4.
            InfoConcil = LstDadosRubricas.Find(Function(x) x.Linha.Tipo = TipoItem.CaixaEquivalentesFimPeriodo)
            lst_auxConcil.Add(CriaLinhaFluxosCaixaConciliacao(
                ID:=lst_auxConcil.Count + 1,
                Rubrica:=RubricaDFC.figCAF_EquivalentesCaixaFimPeriodo,
                RubricaAgregadora:=RubricaAgregadoraDFC.LinhaAgreg_Level7A9,
                Info:=InfoConcil))

            InfoConcil = LstDadosRubricas.Find(Function(x) x.Linha.Tipo = TipoItem.SaldoGer_EquivalentesCaixaFimPeriodo)
            lst_auxConcil.Add(CriaLinhaFluxosCaixaConciliacao(
                ID:=lst_auxConcil.Count + 1,
                Rubrica:=RubricaDFC.PAC_PosicaoActivoCaixaEquivalentesFim,
                RubricaAgregadora:=RubricaAgregadoraDFC.LinhaAgreg_Level7A9,
                Info:=InfoConcil))

            InfoConcil = LstDadosRubricas.Find(Function(x) x.Linha.Tipo = TipoItem.SaldoGer_VariacoesCambiaisCaixaFimPeriodo)
            lst_auxConcil.Add(CriaLinhaFluxosCaixaConciliacao(
                ID:=lst_auxConcil.Count + 1,
                Rubrica:=RubricaDFC.PAC_VariacoesCambiaisFim,
                RubricaAgregadora:=RubricaAgregadoraDFC.LinhaAgreg_Level7A9,
                Info:=InfoConcil))

            ' The seven memo entries are added only for years from 2019 on. Their IDs continue
            ' after the six entries above, running from 7 to 13.
            If AnoEconomico >= 2019 Then

                InfoConcil = LstDadosRubricas.Find(Function(x) x.Linha.Tipo = TipoItem.Rub_DFC37)
                lst_auxConcil.Add(CriaLinhaFluxosCaixaConciliacao(
                    ID:=lst_auxConcil.Count + 1,
                    Rubrica:=RubricaDFC.RubMemo19,
                    RubricaAgregadora:=RubricaAgregadoraDFC.CabecLevel1,
                    Info:=InfoConcil))

                InfoConcil = LstDadosRubricas.Find(Function(x) x.Linha.Tipo = TipoItem.Rub_DFC38)
                lst_auxConcil.Add(CriaLinhaFluxosCaixaConciliacao(
                    ID:=lst_auxConcil.Count + 1,
                    Rubrica:=RubricaDFC.RubMemo20,
                    RubricaAgregadora:=RubricaAgregadoraDFC.CabecLevel1,
                    Info:=InfoConcil))

                InfoConcil = LstDadosRubricas.Find(Function(x) x.Linha.Tipo = TipoItem.Rub_DFC39)
                lst_auxConcil.Add(CriaLinhaFluxosCaixaConciliacao(
                    ID:=lst_auxConcil.Count + 1,
                    Rubrica:=RubricaDFC.RubMemo21,
                    RubricaAgregadora:=RubricaAgregadoraDFC.CabecLevel1,
                    Info:=InfoConcil))

                InfoConcil = LstDadosRubricas.Find(Function(x) x.Linha.Tipo = TipoItem.Rub_DFC40)
                lst_auxConcil.Add(CriaLinhaFluxosCaixaConciliacao(
                    ID:=lst_auxConcil.Count + 1,
                    Rubrica:=RubricaDFC.RubMemo22,
                    RubricaAgregadora:=RubricaAgregadoraDFC.CabecLevel1,
                    Info:=InfoConcil))

                InfoConcil = LstDadosRubricas.Find(Function(x) x.Linha.Tipo = TipoItem.Rub_DFC41)
                lst_auxConcil.Add(CriaLinhaFluxosCaixaConciliacao(
                    ID:=lst_auxConcil.Count + 1,
                    Rubrica:=RubricaDFC.RubMemo23,
                    RubricaAgregadora:=RubricaAgregadoraDFC.LinhaAgreg_Level1,
                    Info:=InfoConcil))

                InfoConcil = LstDadosRubricas.Find(Function(x) x.Linha.Tipo = TipoItem.Rub_DFC42)
                lst_auxConcil.Add(CriaLinhaFluxosCaixaConciliacao(
                    ID:=lst_auxConcil.Count + 1,
                    Rubrica:=RubricaDFC.RubMemo24,
                    RubricaAgregadora:=RubricaAgregadoraDFC.LinhaAgreg_Level4,
                    Info:=InfoConcil))

                InfoConcil = LstDadosRubricas.Find(Function(x) x.Linha.Tipo = TipoItem.Rub_DFC43)
                lst_auxConcil.Add(CriaLinhaFluxosCaixaConciliacao(
                    ID:=lst_auxConcil.Count + 1,
                    Rubrica:=RubricaDFC.RubMemo25,
                    RubricaAgregadora:=RubricaAgregadoraDFC.LinhaAgreg_Level7A9,
                    Info:=InfoConcil))

            End If

            dfcXml.RegistosConciliacao = lst_auxConcil.ToArray

#End Region

            Dim lst_auxResumo As New List(Of TribunalContasModels.Ano2018.DFCResumoRubricaAgregadora)

            ' One summary entry per CabecTotal row, in lstDados order. DicTCAgreg must contain
            ' each of their types, or the lookup throws.
            For Each Info In LstDadosRubricasAgregadoras
                lst_auxResumo.Add(CriaLinhaFluxosCaixaResumoRubricaAgregadora(
                    ID:=lst_auxResumo.Count + 1,
                    RubricaAgregadora:=DicTCAgreg(Info.Linha.Tipo),
                    Info:=Info))
            Next

            dfcXml.Resumo = lst_auxResumo.ToArray

            ' The serializer is built for the DFC root type, so the element names come from that
            ' model's attributes.
            Dim XML As XmlSerializer = New XmlSerializer(GetType(TribunalContasModels.Ano2018.DFC))
            ' StreamWriter on a path overwrites any existing file. The Using block flushes and
            ' closes it before validation reads the file back.
            Using sw As New IO.StreamWriter(CaminhoFicheiro)
                XML.Serialize(sw, dfcXml)
            End Using

            ' Validation needs the written file, the XSD path and the list of global-types XSD
            ' files; its string is the method's result.
            Return GetErrosValidacao(CaminhoFicheiro, CaminhoXSD, LstFicheiroXSDGlobalTypes)

        End Function

#Region "Regista"

        ''' <summary>
        ''' Sums one or more rows into a single registo. The operational, investment and financing
        ''' sections pass one row at a time; the "outros" section passes all of its rows.
        ''' </summary>
        Private Function CriaLinhaFluxosCaixaRegisto(ID As Integer, Rubrica As TribunalContasModels.Ano2018.RubricaDFC, RubricaAgregadora As TribunalContasModels.Ano2018.RubricaAgregadoraDFC, LstInfo As List(Of FluxosCaixa2018Service.Dados)) As TribunalContasModels.Ano2018.DFCRegisto

            ' An empty list yields Nothing instead of a zero-valued registo, so a category with no
            ' rows is left out of the XML.
            If LstInfo.Count = 0 Then
                Return Nothing
            End If

            Dim Total As Double = 0
            Dim TotalAnterior As Double = 0

            For Each Info In LstInfo

                ' ValorN is the current-year value and ValorN1 the prior-year value; they go to
                ' ValorAnoCorrente and ValorAnoAnterior respectively.
                Dim tot As Double = Info.Linha.ValorN
                Dim ant As Double = Info.Linha.ValorN1

                'Tratamento de rubricas que ficam a 0 porque os valores ficam nas subLinhas
                If tot = 0 And ant = 0 And Info.SubLinhas.Count > 0 Then
                    ' Example: a line at 0 and 0 with sublines 100/40 and 50/0 gives tot 150 and
                    ' ant 40. A line where only one of the two values is zero keeps its own
                    ' values.
                    tot = Info.SubLinhas.Sum(Function(x) x.ValorN)
                    ant = Info.SubLinhas.Sum(Function(x) x.ValorN1)
                End If

                ' Each running total is passed through UtilService.Arredonda with 2 after every
                ' addition, not only once after the loop.
                Total = UtilService.Arredonda(Total + tot, 2)
                TotalAnterior = UtilService.Arredonda(TotalAnterior + ant, 2)
            Next

            ' Notas is always empty for registos, unlike Resumo, which copies the row's notes.
            Dim Registo = New TribunalContasModels.Ano2018.DFCRegisto
            Registo.ID_Registo = ID.ToString
            Registo.Notas = ""
            Registo.Rubrica = Rubrica
            Registo.RubricaAgregadora = RubricaAgregadora
            ' The Double totals are converted with CDec before CriaValorParaXML formats them for
            ' the XML.
            Registo.ValorAnoAnterior = CriaValorParaXML(CDec(TotalAnterior))
            Registo.ValorAnoCorrente = CriaValorParaXML(CDec(Total))

            Return Registo

        End Function

#End Region

#Region "Concilia"

        ''' <summary>
        ''' Builds one conciliation entry from a single row, with the same subline fallback as the
        ''' registo helper but without rounding. A missing row yields Nothing.
        ''' </summary>
        Private Function CriaLinhaFluxosCaixaConciliacao(ID As Integer, Rubrica As TribunalContasModels.Ano2018.RubricaDFC, RubricaAgregadora As TribunalContasModels.Ano2018.RubricaAgregadoraDFC, Info As FluxosCaixa2018Service.Dados) As TribunalContasModels.Ano2018.DFCConciliacao

            If Info Is Nothing Then
                Return Nothing
            End If

            ' Example: a row at 0/0 with sublines 20/5 and 30/5 gives tot 50 and ant 10; nonzero
            ' row values are used as they stand.
            Dim tot As Double = Info.Linha.ValorN
            Dim ant As Double = Info.Linha.ValorN1

            'Tratamento de rubricas que ficam a 0 porque os valores ficam nas subLinhas
            If tot = 0 And ant = 0 And Info.SubLinhas.Count > 0 Then
                tot = Info.SubLinhas.Sum(Function(x) x.ValorN)
                ant = Info.SubLinhas.Sum(Function(x) x.ValorN1)
            End If

            ' Notas is always empty here as well; only the codes passed in and the two values
            ' vary.
            Dim Conc = New TribunalContasModels.Ano2018.DFCConciliacao

            Conc.ID_Conciliacao = ID.ToString
            Conc.Notas = ""
            Conc.Rubrica = Rubrica
            Conc.RubricaAgregadora = RubricaAgregadora
            Conc.ValorAnoAnterior = CriaValorParaXML(CDec(ant))
            Conc.ValorAnoCorrente = CriaValorParaXML(CDec(tot))

            Return Conc

        End Function

#End Region

#Region "Resumo Rubrica Agregadora"

        ''' <summary>
        ''' Builds one summary entry from a header-total row. There is no subline fallback, so the
        ''' row's own ValorN and ValorN1 are used even when both are zero.
        ''' </summary>
        Private Function CriaLinhaFluxosCaixaResumoRubricaAgregadora(ID As Integer, RubricaAgregadora As TribunalContasModels.Ano2018.RubricaAgregadoraDFC, Info As FluxosCaixa2018Service.Dados) As TribunalContasModels.Ano2018.DFCResumoRubricaAgregadora

            If Info Is Nothing Then
                Return Nothing
            End If

            Dim Resumo = New TribunalContasModels.Ano2018.DFCResumoRubricaAgregadora

            Resumo.ID_ResumoRubricaAgregadora = ID.ToString
            ' Unlike the other two helpers, which always leave Notas empty, this one copies the
            ' row's notes.
            Resumo.Notas = Info.Linha.Notas
            Resumo.RubricaAgregadora = RubricaAgregadora
            ' The prior-year total comes from ValorN1 and the current-year total from ValorN, both
            ' converted to Decimal before formatting.
            Resumo.TotalAnoAnterior = CriaValorParaXML(CDec(Info.Linha.ValorN1))
            Resumo.TotalAnoCorrente = CriaValorParaXML(CDec(Info.Linha.ValorN))

            Return Resumo

        End Function

#End Region


#End Region

    End Class

End Namespace
