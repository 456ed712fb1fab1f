' Builds a DTAS XML file of third-party debts grouped by balance age for one school and fiscal
' year, writes it to disk, and returns the result of checking it against an XSD. One list from
' SNCMapasService feeds three sections. Rows that have Rubrica, Agregacao and TipoDespesa are
' summed into per-macro-rubric totals and also copied as detail records. Rows with Agregacao and
' TipoDespesa but no Rubrica are copied as aggregating-rubric summaries. Each amount passes
' through CriaValorParaXML, and the file is closed before GetErrosValidacao reads it.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports ContabilidadeDAL.DALDTOs
Imports IGeFE.BusinessLogicLayer
Imports matematica.CoreLogicLayer
Imports TribunalContasModels
Imports TribunalContasModels.Ano2018
Imports INOVAR.BaseModels

Namespace DAL
    Partial Public Class TribunalContasService2018

#Region "DTAS "
        ''' <summary>
        ''' Returns the literal "Não há registos." when the source list is empty; otherwise it
        ''' returns whatever GetErrosValidacao gives for the written file. The file is written only
        ''' on the non-empty path.
        ''' </summary>
        Public Function CreateXML_DividasTerceirosPorAntiguidadeDeSaldos(IdEscola As Integer, AnoEconomico As Integer, NIFEscola As String,
                                                                  CaminhoFicheiro As String, CaminhoXSD As String,
                                                                  TemASE As Boolean, LstFicheiroXSDGlobalTypes As List(Of String)) As String
            Dim BLLSNCMapas As New SNCMapasService
            Dim ListaDividasPorAntiguidade As List(Of DTODividasTerceiros) = BLLSNCMapas.GetDividasTerceirosAntiguidadeSaldos(IdEscola, AnoEconomico, TemASE)

            ' This return comes before any instance member is set and before any file is written,
            ' so an existing file at CaminhoFicheiro is left as it was. A non-empty list in which
            ' no row passes the filters below still produces a file, with zeroed macro totals and
            ' empty sections.
            If ListaDividasPorAntiguidade.Count = 0 Then
                Return "Não há registos."
            End If

            ' These are instance members, so their values persist on this service object after the
            ' call returns.
            Me.CaminhoFicheiroXML = CaminhoFicheiro
            Me.NumeroLinhasParaErrosXML = 10

            'Preencher XML
            Dim DadosDTAS As New DTAS
            DadosDTAS.Cabecalho = New DTASCabecalho
            DadosDTAS.Cabecalho.Ano = AnoEconomico.ToString
            ' The format uses local time with no zone offset, and the T is not a format specifier,
            ' so it is copied literally; for example, a time of 14:05:09 yields a value ending in
            ' T14:05:09.
            DadosDTAS.Cabecalho.Data = DateTime.Now.ToString("yyyy-MM-ddTHH:mm:ss")
            DadosDTAS.Cabecalho.Entidade = NIFEscola
            ' Periodicidade and Periodo are fixed literals that do not depend on any parameter.
            DadosDTAS.Cabecalho.Periodicidade = PeriodicidadeDTAS._Trimestre
            DadosDTAS.Cabecalho.Periodo = "012"
            ' PlanoContasLocal is a class member that is not assigned here, so it must already be
            ' set on this instance before the call.
            DadosDTAS.Cabecalho.PlanoContasLocal = PlanoContasLocal
            DadosDTAS.Resumo = New DTASResumo

            Dim LstResumoMacroRubrica As New List(Of DTASResumoResumoMacroRubrica)

            Dim LstResumoMacroRubrica_Todas As New List(Of DTODividasTerceiros)
            ' Summary entries are produced only for these two macro rubrics, in this order. Detail
            ' records with any other TipoDespesa still go into Registos but are counted in no
            ' macro total.
            Dim RubricasTotais As MacroRubricaDTAS() = {MacroRubricaDTAS._FornecedoreseTerceiros, MacroRubricaDTAS._Pessoal}

            ' This is the same filter used for the detail records, so the macro totals add up
            ' exactly the rows that are written as Registos. Rows without Rubrica are left out of
            ' these sums.
            LstResumoMacroRubrica_Todas = ListaDividasPorAntiguidade.FindAll(Function(x) x.Agregacao IsNot Nothing AndAlso x.Rubrica IsNot Nothing AndAlso x.TipoDespesa IsNot Nothing)

            For Each TipoDespesa As MacroRubricaDTAS In RubricasTotais
                Dim TMP_MacroRubrica As MacroRubricaDTAS = TipoDespesa
                Dim ResumoMacroRubrica As New DTASResumoResumoMacroRubrica

                Dim LstResumoMacroRubrica_Filtrada As List(Of DTODividasTerceiros) = LstResumoMacroRubrica_Todas.FindAll(Function(x) x.TipoDespesa IsNot Nothing AndAlso x.TipoDespesa = TMP_MacroRubrica)

                ResumoMacroRubrica.MacroRubrica = TMP_MacroRubrica
                ' Sum over an empty list gives zero, so a macro rubric with no matching rows still
                ' gets an entry. For example, with no Pessoal rows its entry holds
                ' CriaValorParaXML(0) in every total.
                ResumoMacroRubrica.TotalDividaVincendaCurtoPrazo = CriaValorParaXML(LstResumoMacroRubrica_Filtrada.Sum(Function(x) x.DividaVincenda_CurtoPrazo))
                ResumoMacroRubrica.TotalDividaVincendaMedioLongoPrazo = CriaValorParaXML(LstResumoMacroRubrica_Filtrada.Sum(Function(x) x.DividaVincenda_MedLongoPrazo))
                ResumoMacroRubrica.TotalIntervalosAntiguidadeDividaVencidaMenor90Dias = CriaValorParaXML(LstResumoMacroRubrica_Filtrada.Sum(Function(x) x.DividaVencida_Menor90dias))
                ResumoMacroRubrica.TotalIntervalosAntiguidadeDividaVencidaDe90a180Dias = CriaValorParaXML(LstResumoMacroRubrica_Filtrada.Sum(Function(x) x.DividaVencida_Entre90_180dias))
                ResumoMacroRubrica.TotalIntervalosAntiguidadeDividaVencidaDe180a365Dias = CriaValorParaXML(LstResumoMacroRubrica_Filtrada.Sum(Function(x) x.DividaVencida_Entre180_365dias))
                ResumoMacroRubrica.TotalIntervalosAntiguidadeDividaVencidaMaior365Dias = CriaValorParaXML(LstResumoMacroRubrica_Filtrada.Sum(Function(x) x.DividaVencida_Maior365dias))
                ResumoMacroRubrica.TotalExcecoes = CriaValorParaXML(LstResumoMacroRubrica_Filtrada.Sum(Function(x) x.Excecoes))
                ResumoMacroRubrica.TotalGeralDividaPorNaturezaDespesa = CriaValorParaXML(LstResumoMacroRubrica_Filtrada.Sum(Function(x) x.TotalDiv_Soma))
                ResumoMacroRubrica.TotalDividaPorNaturezaDespesaMedioLongoPrazo = CriaValorParaXML(LstResumoMacroRubrica_Filtrada.Sum(Function(x) x.TotalDiv_MedLongoPrazo))
                ResumoMacroRubrica.TotalDividaPorNaturezaDespesaCurtoPrazo = CriaValorParaXML(LstResumoMacroRubrica_Filtrada.Sum(Function(x) x.TotalDiv_curtoPrazo))
                ResumoMacroRubrica.TotalPagamentosEmAtraso = CriaValorParaXML(LstResumoMacroRubrica_Filtrada.Sum(Function(x) x.PagamentosEmAtraso))
                ' IDs are 1-based in insertion order, so FornecedoreseTerceiros gets 1 and Pessoal
                ' gets 2.
                ResumoMacroRubrica.ID_ResumoMacroRubrica = LstResumoMacroRubrica.Count + 1
                LstResumoMacroRubrica.Add(ResumoMacroRubrica)
            Next
            DadosDTAS.Resumo.ResumoMacroRubrica = LstResumoMacroRubrica.ToArray

            Dim LstResumoRubricaAgregadora As New List(Of DTASResumoResumoRubricaAgregadora)
            Dim LstResumoRubricaAgregdora_Todas As New List(Of DTODividasTerceiros)

            ' Rows without Rubrica are taken as totals already computed upstream. They are copied
            ' one-to-one in source order and are not re-summed here.
            LstResumoRubricaAgregdora_Todas = ListaDividasPorAntiguidade.FindAll(Function(x) x.Rubrica Is Nothing AndAlso x.Agregacao IsNot Nothing AndAlso x.TipoDespesa IsNot Nothing)

            For Each Registo As DTODividasTerceiros In LstResumoRubricaAgregdora_Todas
                Dim ResumoRubricaAgregadora As New DTASResumoResumoRubricaAgregadora
                ResumoRubricaAgregadora.RubricaAgregadora = Registo.Agregacao
                ResumoRubricaAgregadora.MacroRubrica = Registo.TipoDespesa
                ResumoRubricaAgregadora.TotalDividaVincendaCurtoPrazo = CriaValorParaXML(Registo.DividaVincenda_CurtoPrazo)
                ResumoRubricaAgregadora.TotalDividaVincendaMedioLongoPrazo = CriaValorParaXML(Registo.DividaVincenda_MedLongoPrazo)
                ResumoRubricaAgregadora.TotalIntervalosAntiguidadeDividaVencidaMenor90Dias = CriaValorParaXML(Registo.DividaVencida_Menor90dias)
                ResumoRubricaAgregadora.TotalIntervalosAntiguidadeDividaVencidaDe90a180Dias = CriaValorParaXML(Registo.DividaVencida_Entre90_180dias)
                ResumoRubricaAgregadora.TotalIntervalosAntiguidadeDividaVencidaDe180a365Dias = CriaValorParaXML(Registo.DividaVencida_Entre180_365dias)
                ResumoRubricaAgregadora.TotalIntervalosAntiguidadeDividaVencidaMaior365Dias = CriaValorParaXML(Registo.DividaVencida_Maior365dias)
                ResumoRubricaAgregadora.TotalExcecoes = CriaValorParaXML(Registo.Excecoes)
                ResumoRubricaAgregadora.TotalGeralDividaPorNaturezaDespesa = CriaValorParaXML(Registo.TotalDiv_Soma)
                ResumoRubricaAgregadora.TotalDividaPorNaturezaDespesaMedioLongoPrazo = CriaValorParaXML(Registo.TotalDiv_MedLongoPrazo)
                ResumoRubricaAgregadora.TotalDividaPorNaturezaDespesaCurtoPrazo = CriaValorParaXML(Registo.TotalDiv_curtoPrazo)
                ResumoRubricaAgregadora.TotalPagamentosEmAtraso = CriaValorParaXML(Registo.PagamentosEmAtraso)
                ' Each summary gets a sequential 1-based ID. A source row with the same Agregacao
                ' as another still becomes its own entry.
                ResumoRubricaAgregadora.ID_ResumoRubricaAgregadora = LstResumoRubricaAgregadora.Count + 1
                LstResumoRubricaAgregadora.Add(ResumoRubricaAgregadora)
            Next

            DadosDTAS.Resumo.ResumoRubricaAgregadora = LstResumoRubricaAgregadora.ToArray
            Dim LstRegistos As New List(Of DTASRegisto)
            Dim Lst_Registos As New List(Of DTODividasTerceiros)


            ' A row missing Agregacao or TipoDespesa matches neither this filter nor the summary
            ' filters, so it appears nowhere in the file.
            Lst_Registos = ListaDividasPorAntiguidade.FindAll(Function(x) x.Agregacao IsNot Nothing AndAlso x.Rubrica IsNot Nothing AndAlso x.TipoDespesa IsNot Nothing)

            For Each Registo As DTODividasTerceiros In Lst_Registos
                Dim TMP_Registo As New DTASRegisto
                ' The ID counts only the records kept, so it stays contiguous even when source
                ' rows are skipped.
                TMP_Registo.ID_Registo = LstRegistos.Count + 1
                TMP_Registo.Rubrica = Registo.Rubrica
                TMP_Registo.RubricaAgregadora = Registo.Agregacao
                TMP_Registo.MacroRubrica = Registo.TipoDespesa
                TMP_Registo.DividaVincendaCurtoPrazo = CriaValorParaXML(Registo.DividaVincenda_CurtoPrazo)
                TMP_Registo.DividaVincendaMedioLongoPrazo = CriaValorParaXML(Registo.DividaVincenda_MedLongoPrazo)
                TMP_Registo.IntervalosAntiguidadeDividaVencidaMenor90Dias = CriaValorParaXML(Registo.DividaVencida_Menor90dias)
                TMP_Registo.IntervalosAntiguidadeDividaVencidaDe90a180Dias = CriaValorParaXML(Registo.DividaVencida_Entre90_180dias)
                TMP_Registo.IntervalosAntiguidadeDividaVencidaDe180a365Dias = CriaValorParaXML(Registo.DividaVencida_Entre180_365dias)
                TMP_Registo.IntervalosAntiguidadeDividaVencidaMaior365Dias = CriaValorParaXML(Registo.DividaVencida_Maior365dias)
                TMP_Registo.Excecoes = CriaValorParaXML(Registo.Excecoes)
                TMP_Registo.PagamentosEmAtraso = CriaValorParaXML(Registo.PagamentosEmAtraso)
                TMP_Registo.TotalDividaPorNaturezaDespesaCurtoPrazo = CriaValorParaXML(Registo.TotalDiv_curtoPrazo)
                TMP_Registo.TotalDividaPorNaturezaDespesaMedioLongoPrazo = CriaValorParaXML(Registo.TotalDiv_MedLongoPrazo)
                TMP_Registo.TotalDividaPorNaturezaDespesa = CriaValorParaXML(Registo.TotalDiv_Soma)
                LstRegistos.Add(TMP_Registo)
            Next

            DadosDTAS.Registos = LstRegistos.ToArray

            'Serializar o objeto para o ficheiro XML
            Dim serial As New XmlSerializer(GetType(DTAS))
            ' The StreamWriter overwrites any existing file. The Using block disposes the writer,
            ' which flushes and closes the file before the validation step opens it.
            Using sw As New StreamWriter(CaminhoFicheiro)
                serial.Serialize(sw, DadosDTAS)
            End Using

            ' The XML stays on disk whether or not validation reports errors. The caller gets only
            ' the string result.
            Return GetErrosValidacao(CaminhoFicheiro, CaminhoXSD, LstFicheiroXSDGlobalTypes)
        End Function

#End Region

    End Class
End Namespace
