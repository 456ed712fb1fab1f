' Builds the DDORC XML for one entity and economic year from the budget performance lines that
' DesempenhoOrcamentalService returns, writes it to CaminhoFicheiro and returns the result of
' validating that file against the given XSD. Control runs in one pass: fetch the lines, fill the
' header, build the numbered Registos rows from fixed codes and from revenue and expense lines
' classified by type, then build the numbered Resumo rows of aggregate totals. Each row number is
' the list count plus one at the moment of adding, so the order of the Add calls fixes every row's
' number. The file must be fully written and closed before GetErrosValidacao reads it.
Imports SNCOrcamentoService
Imports galnevex.SNCAgrupamentos
Imports System.Xml.Serialization
Imports galnevex.SNC
Imports TribunalContasModels.Ano2018
Imports System.IO
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions.Collections

Namespace DAL
Partial Public Class TribunalContasService2018

#Region "2. Demonstração do Desempenho Orçamental (DDORC)."
    ''' <summary>
    ''' Returns "Não há registos." when the service yields no lines; otherwise returns whatever
    ''' GetErrosValidacao reports for the written file. DataInicio and DataFim only go into the
    ''' service query; the header period below does not depend on them.
    ''' </summary>
    Public Function CreateXML_DemoDesempenhoOrcamental(ByVal IdEscola As Integer,
                                                       ByVal AnoEconomico As Integer,
                                                       ByVal NIFEscola As String,
                                                       ByVal CaminhoFicheiro As String,
                                                       ByVal CaminhoXSD As String,
                                                       ByVal UsaAse As Boolean,
                                                       ByVal LstFicheiroXSDGlobalTypes As List(Of String),
                                                       ByVal DataInicio As Date,
                                                       ByVal DataFim As Date) As String
        Dim RetVal As String


        Dim ServicoOrcamento As New DesempenhoOrcamentalService
        Dim lstDemostracaoDesempenhoOrcamental = ServicoOrcamento.GetDemonstracaoDesempenhoOrcamental(IdEscola, AnoEconomico, UsaAse, True, DataInicio, DataFim)
        ' This return happens before anything is written, so an existing file at CaminhoFicheiro
        ' is left untouched when there is no data.
        If lstDemostracaoDesempenhoOrcamental.Count = 0 Then Return "Não há registos."

        ' Both values go into class-level fields rather than locals, so they remain set on the
        ' instance after this call returns.
        CaminhoFicheiroXML = CaminhoFicheiro
        NumeroLinhasParaErrosXML = 10

        Dim XMLObj As New TribunalContasModels.Ano2018.DDORC
        XMLObj.Cabecalho = New TribunalContasModels.Ano2018.DDORCCabecalho
        XMLObj.Cabecalho.Ano = AnoEconomico.ToString
        ' T is not a .NET format specifier and is copied literally, giving an ISO-style local
        ' timestamp with no time-zone offset.
        XMLObj.Cabecalho.Data = DateTime.Now.ToString("yyyy-MM-ddTHH:mm:ss")
        XMLObj.Cabecalho.Entidade = NIFEscola
        XMLObj.Cabecalho.Periodicidade = TribunalContasModels.Ano2018.PeriodicidadeDDORC.Anual
        ' The period is fixed at "012" alongside annual periodicity, whatever dates were passed
        ' in.
        XMLObj.Cabecalho.Periodo = "012"
        XMLObj.Cabecalho.PlanoContasLocal = PlanoContasLocal

        ' These dictionaries map service line codes to DDORC rubric values. The filters below keep
        ' only lines whose code is a key, so the loops can index them with Item without hitting a
        ' missing key.
        Dim dic_equivReceita = ServicoOrcamento.GetDcEquivalenciaCodigosReceita()
        Dim dic_equivDespesa = ServicoOrcamento.GetDcEquivalenciaCodigosDespesa()

        '------------------------------ Registos ------------------------------
        Dim lstSoReceitas = lstDemostracaoDesempenhoOrcamental.FindAll(Function(x) dic_equivReceita.ContainsKey(x.Codigo))
        ' Only Corrente and Capital lines pass; lines of any other type never reach the Registos
        ' loops.
        Dim lstSoReceitasCorrentesECapital = lstSoReceitas.FindAll(
                                    Function(x) x.TipoReceitaDespesa.IsIn(
                                    SNCOrcamentoService.TipoReceitaDespesa.Corrente,
                                    SNCOrcamentoService.TipoReceitaDespesa.Capital))

        Dim lstSoDespesas = lstDemostracaoDesempenhoOrcamental.FindAll(Function(x) dic_equivDespesa.ContainsKey(x.Codigo))
        Dim lstSoDespesasCorrentesECapital = lstSoDespesas.FindAll(
                                    Function(x) x.TipoReceitaDespesa.IsIn(
                                    SNCOrcamentoService.TipoReceitaDespesa.Corrente,
                                    SNCOrcamentoService.TipoReceitaDespesa.Capital))

        Dim lstDDORCRegisto As New List(Of TribunalContasModels.Ano2018.DDORCRegisto)
        ' One variable serves the single lookups and is also the For Each control variable of both
        ' loops. Each fixed lookup reassigns it, so a value left over from a loop is never used.
        Dim LinhaDDORC As DTODesempenhoOrcamental

        'R1a
        LinhaDDORC = lstDemostracaoDesempenhoOrcamental.Find(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.OperacoesOrcamentais1.NomeReduzido)
        ' For the first row Count is 0, so it gets number 1. List.Find returns Nothing when no
        ' line has the code, and that Nothing is passed to the row builder unchanged.
        lstDDORCRegisto.Add(CriaLinhaRegistoDesempenhoOrcamental(lstDDORCRegisto.Count + 1, RubricaDDORC.R1a, RubricaAgregadoraDDORC.None, MacroRubricaDDORC.None, LinhaDDORC))
        'R1b
        LinhaDDORC = lstDemostracaoDesempenhoOrcamental.Find(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.DevoluSaldoOperOrcamentais.NomeReduzido)
        lstDDORCRegisto.Add(CriaLinhaRegistoDesempenhoOrcamental(lstDDORCRegisto.Count + 1, RubricaDDORC.R1b, RubricaAgregadoraDDORC.None, MacroRubricaDDORC.None, LinhaDDORC))
        'R1d
        LinhaDDORC = lstDemostracaoDesempenhoOrcamental.Find(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.RecebimentoSaldoDevolvidoEntidadesTerceiras.NomeReduzido)
        ' R1d is added before R1c, so R1d receives number 3 and R1c number 4.
        lstDDORCRegisto.Add(CriaLinhaRegistoDesempenhoOrcamental(lstDDORCRegisto.Count + 1, RubricaDDORC.R1d, RubricaAgregadoraDDORC.None, MacroRubricaDDORC.None, LinhaDDORC))
        'R1c
        LinhaDDORC = lstDemostracaoDesempenhoOrcamental.Find(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.OperacoesTesourariaA.NomeReduzido)
        lstDDORCRegisto.Add(CriaLinhaRegistoDesempenhoOrcamental(lstDDORCRegisto.Count + 1, RubricaDDORC.R1c, RubricaAgregadoraDDORC.None, MacroRubricaDDORC.None, LinhaDDORC))

        ' Fetched once for the year and used twice: to classify expense rows here and to select
        ' the Da6 and Da7 lines in the summary section.
        Dim lstRubDespesasDA01 = ServicoOrcamento.GetListaRubDespesasDA01(AnoEconomico)
        Dim lstRubDespesasDA02 = ServicoOrcamento.GetListaRubDespesasDA02(AnoEconomico)
        Dim lstRubDespesasDA04 = ServicoOrcamento.GetListaRubDespesasDA04(AnoEconomico)

        For Each LinhaDDORC In lstSoReceitasCorrentesECapital
            Dim RubAgregadoraDDORC = RubricaAgregadoraDDORC.None

            ' Branches are tested in order and the first match wins; VB And evaluates both
            ' operands even when the type test already failed. A line matching no branch is
            ' skipped, so a revenue line can have a dictionary entry and still produce no row.
            ' Example: a Capital line coded "R11" fails the first branch on type, does not match
            ' the Ra2 list, and lands in Ra3.
            If LinhaDDORC.TipoReceitaDespesa = SNCOrcamentoService.TipoReceitaDespesa.Corrente And LinhaDDORC.Codigo.StartsWithAny({"R1", "R2", "R3", "R4", "R5", "R6", "R7"}.ToList) Then
                RubAgregadoraDDORC = RubricaAgregadoraDDORC.Ra1
            ElseIf LinhaDDORC.TipoReceitaDespesa = SNCOrcamentoService.TipoReceitaDespesa.Capital And LinhaDDORC.Codigo.StartsWithAny({"R8", "R9", "R10"}.ToList) Then
                RubAgregadoraDDORC = RubricaAgregadoraDDORC.Ra2
            ElseIf LinhaDDORC.TipoReceitaDespesa = SNCOrcamentoService.TipoReceitaDespesa.Capital And LinhaDDORC.Codigo.StartsWithAny({"R11"}.ToList) Then
                RubAgregadoraDDORC = RubricaAgregadoraDDORC.Ra3
            ElseIf LinhaDDORC.TipoReceitaDespesa = SNCOrcamentoService.TipoReceitaDespesa.Capital And LinhaDDORC.Codigo.StartsWithAny({"R12", "R13"}.ToList) Then
                RubAgregadoraDDORC = RubricaAgregadoraDDORC.Ra4
            Else
                Continue For
            End If
            ' Item cannot miss here, because only lines whose code is a key in dic_equivReceita
            ' reached this loop. Revenue rows carry no macro rubric.
            lstDDORCRegisto.Add(CriaLinhaRegistoDesempenhoOrcamental(lstDDORCRegisto.Count + 1, dic_equivReceita.Item(LinhaDDORC.Codigo), RubAgregadoraDDORC, MacroRubricaDDORC.None, LinhaDDORC))
        Next

        'R1e
        LinhaDDORC = lstDemostracaoDesempenhoOrcamental.Find(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.OperacoesTesourariaB.NomeReduzido)
        ' This row comes after every revenue row and before every expense row, and it is emitted
        ' with rubric R4b under aggregate Da13.
        lstDDORCRegisto.Add(CriaLinhaRegistoDesempenhoOrcamental(lstDDORCRegisto.Count + 1, RubricaDDORC.R4b, RubricaAgregadoraDDORC.Da13, MacroRubricaDDORC.None, LinhaDDORC))

        For Each LinhaDDORC In lstSoDespesasCorrentesECapital
            ' The initial Da6 never reaches Add on its own, because each line either matches a
            ' branch that sets the aggregate or is skipped.
            Dim RubAgregadoraDDORC = RubricaAgregadoraDDORC.Da6

            If LinhaDDORC.TipoReceitaDespesa = SNCOrcamentoService.TipoReceitaDespesa.Corrente And LinhaDDORC.Codigo.StartsWithAny(lstRubDespesasDA01) Then
                RubAgregadoraDDORC = RubricaAgregadoraDDORC.Da6
            ElseIf LinhaDDORC.TipoReceitaDespesa = SNCOrcamentoService.TipoReceitaDespesa.Capital And LinhaDDORC.Codigo.StartsWithAny(lstRubDespesasDA02) Then
                RubAgregadoraDDORC = RubricaAgregadoraDDORC.Da7
            ElseIf LinhaDDORC.TipoReceitaDespesa = SNCOrcamentoService.TipoReceitaDespesa.Capital And LinhaDDORC.Codigo.StartsWithAny(lstRubDespesasDA04) Then
                RubAgregadoraDDORC = RubricaAgregadoraDDORC.Da9
            Else
                Continue For
            End If
            ' Every expense row carries MacroRubricaDDORC.R1, whereas revenue rows carry None;
            ' Item is safe for the same ContainsKey reason as the revenue loop.
            lstDDORCRegisto.Add(CriaLinhaRegistoDesempenhoOrcamental(lstDDORCRegisto.Count + 1, dic_equivDespesa.Item(LinhaDDORC.Codigo), RubAgregadoraDDORC, MacroRubricaDDORC.R1, LinhaDDORC))
        Next

        'D1.1c)     --> 69.3.1
        LinhaDDORC = lstDemostracaoDesempenhoOrcamental.Find(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.OperacoesTesourariaC.NomeReduzido)
        ' Added last, so its number equals the total count of Registos rows.
        lstDDORCRegisto.Add(CriaLinhaRegistoDesempenhoOrcamental(lstDDORCRegisto.Count + 1, RubricaDDORC.R68, RubricaAgregadoraDDORC.Da13, MacroRubricaDDORC.R1, LinhaDDORC))


        ' The array is taken after every row is added, so the serialized Registos follow the
        ' numbering order.
        XMLObj.Registos = lstDDORCRegisto.ToArray

        '------------------------------ ResumoRubricaAgregadora ------------------------------
        Dim lstDDORCRubricasAgregadoras As New List(Of TribunalContasModels.Ano2018.DDORCRubricasAgregadoras)
        Dim lstValoresSoma As List(Of DTODesempenhoOrcamental)
        'R1a
        LinhaDDORC = lstDemostracaoDesempenhoOrcamental.Find(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.SaldoGerenciaAnterior.NomeReduzido)
        ' The single Find result is wrapped in a one-element list to fit the builder's list
        ' parameter. The FindAll calls that follow give an empty list when nothing matches.
        lstDDORCRubricasAgregadoras.Add(CriaLinhaResumoRubricaAgregadoraDesempenhoOrcamental(lstDDORCRubricasAgregadoras.Count + 1, RubricaAgregadoraDDORC.None, MacroRubricaDDORC.None, {LinhaDDORC}.ToList))
        'Ra1
        lstValoresSoma = lstDemostracaoDesempenhoOrcamental.FindAll(Function(x) x.Codigo.IsIn({"R1", "R2", "R3", "R4", "R5", "R6", "R7"}))
        lstDDORCRubricasAgregadoras.Add(CriaLinhaResumoRubricaAgregadoraDesempenhoOrcamental(lstDDORCRubricasAgregadoras.Count + 1, RubricaAgregadoraDDORC.Ra1, MacroRubricaDDORC.None, lstValoresSoma))
        'R2a
        lstValoresSoma = lstDemostracaoDesempenhoOrcamental.FindAll(Function(x) x.Codigo.IsIn({"R8", "R9", "R10"}))
        lstDDORCRubricasAgregadoras.Add(CriaLinhaResumoRubricaAgregadoraDesempenhoOrcamental(lstDDORCRubricasAgregadoras.Count + 1, RubricaAgregadoraDDORC.Ra2, MacroRubricaDDORC.None, lstValoresSoma))
        'Ra2a            (Rta14)       --> 55.1 - 69.1.1 - 69.1.2
        lstValoresSoma = lstDemostracaoDesempenhoOrcamental.FindAll(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.ReceitaEfetiva2.NomeReduzido)
        lstDDORCRubricasAgregadoras.Add(CriaLinhaResumoRubricaAgregadoraDesempenhoOrcamental(lstDDORCRubricasAgregadoras.Count + 1, RubricaAgregadoraDDORC.Ra3, MacroRubricaDDORC.None, lstValoresSoma))
        'Ra2b            (Rta15)       --> 14.2.22.1
        lstValoresSoma = lstDemostracaoDesempenhoOrcamental.FindAll(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.ReceitaNaoEfetiva3.NomeReduzido)
        lstDDORCRubricasAgregadoras.Add(CriaLinhaResumoRubricaAgregadoraDesempenhoOrcamental(lstDDORCRubricasAgregadoras.Count + 1, RubricaAgregadoraDDORC.Ra4, MacroRubricaDDORC.None, lstValoresSoma))
        'D1a
        lstValoresSoma = lstDemostracaoDesempenhoOrcamental.FindAll(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.Soma4.NomeReduzido)
        lstDDORCRubricasAgregadoras.Add(CriaLinhaResumoRubricaAgregadoraDesempenhoOrcamental(lstDDORCRubricasAgregadoras.Count + 1, RubricaAgregadoraDDORC.Da5, MacroRubricaDDORC.None, lstValoresSoma))
        'D1.1a)
        lstValoresSoma = lstDemostracaoDesempenhoOrcamental.FindAll(Function(x) x.LinhaPrincipal)

        Dim lstSoDespesasCorrentesAll = lstValoresSoma.FindAll(Function(x) x.TipoReceitaDespesa = SNCOrcamentoService.TipoReceitaDespesa.Corrente And x.Codigo.StartsWithAny(lstRubDespesasDA01))
        'D2a            (Rta19)
        lstDDORCRubricasAgregadoras.Add(CriaLinhaResumoRubricaAgregadoraDesempenhoOrcamental(lstDDORCRubricasAgregadoras.Count + 1, RubricaAgregadoraDDORC.Da6, MacroRubricaDDORC.R1, lstSoDespesasCorrentesAll))

        Dim lstSoDespesasCapitalAll = lstValoresSoma.FindAll(Function(x) x.TipoReceitaDespesa = SNCOrcamentoService.TipoReceitaDespesa.Capital And x.Codigo.StartsWithAny(lstRubDespesasDA02))
        'D2b            (Rta18)
        lstDDORCRubricasAgregadoras.Add(CriaLinhaResumoRubricaAgregadoraDesempenhoOrcamental(lstDDORCRubricasAgregadoras.Count + 1, RubricaAgregadoraDDORC.Da7, MacroRubricaDDORC.R1, lstSoDespesasCapitalAll))

        ' From here each summary row takes the lines with one named service code, collected with
        ' FindAll.
        lstValoresSoma = lstDemostracaoDesempenhoOrcamental.FindAll(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.DespesaEfetiva5.NomeReduzido)
        lstDDORCRubricasAgregadoras.Add(CriaLinhaResumoRubricaAgregadoraDesempenhoOrcamental(lstDDORCRubricasAgregadoras.Count + 1, RubricaAgregadoraDDORC.Da8, MacroRubricaDDORC.R1, lstValoresSoma))

        'D2a            (Rta17)
        lstValoresSoma = lstDemostracaoDesempenhoOrcamental.FindAll(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.DespesaNaoEfetiva6.NomeReduzido)
        ' The Da9 summary uses the DespesaNaoEfetiva6 line, not the DA04 list that chose the Da9
        ' Registos rows.
        lstDDORCRubricasAgregadoras.Add(CriaLinhaResumoRubricaAgregadoraDesempenhoOrcamental(lstDDORCRubricasAgregadoras.Count + 1, RubricaAgregadoraDDORC.Da9, MacroRubricaDDORC.R1, lstValoresSoma))

        lstValoresSoma = lstDemostracaoDesempenhoOrcamental.FindAll(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.Soma7.NomeReduzido)
        lstDDORCRubricasAgregadoras.Add(CriaLinhaResumoRubricaAgregadoraDesempenhoOrcamental(lstDDORCRubricasAgregadoras.Count + 1, RubricaAgregadoraDDORC.Da10, MacroRubricaDDORC.R1, lstValoresSoma))
        'R4
        lstValoresSoma = lstDemostracaoDesempenhoOrcamental.FindAll(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.SaldoGerenciaSeguinte.NomeReduzido)
        lstDDORCRubricasAgregadoras.Add(CriaLinhaResumoRubricaAgregadoraDesempenhoOrcamental(lstDDORCRubricasAgregadoras.Count + 1, RubricaAgregadoraDDORC.Da11, MacroRubricaDDORC.R1, lstValoresSoma))
        'D1.1b)      (Rta5)
        lstValoresSoma = lstDemostracaoDesempenhoOrcamental.FindAll(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.OperacoesOrcamentais8.NomeReduzido)
        lstDDORCRubricasAgregadoras.Add(CriaLinhaResumoRubricaAgregadoraDesempenhoOrcamental(lstDDORCRubricasAgregadoras.Count + 1, RubricaAgregadoraDDORC.Da12, MacroRubricaDDORC.R1, lstValoresSoma))
        ' Da13 through Da20 follow the same single-code pattern, and their numbers keep counting
        ' on from the rows above.
        lstValoresSoma = lstDemostracaoDesempenhoOrcamental.FindAll(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.OperacoesTesourariaD.NomeReduzido)
        lstDDORCRubricasAgregadoras.Add(CriaLinhaResumoRubricaAgregadoraDesempenhoOrcamental(lstDDORCRubricasAgregadoras.Count + 1, RubricaAgregadoraDDORC.Da13, MacroRubricaDDORC.R1, lstValoresSoma))
        lstValoresSoma = lstDemostracaoDesempenhoOrcamental.FindAll(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.SaldoGlobal.NomeReduzido)
        lstDDORCRubricasAgregadoras.Add(CriaLinhaResumoRubricaAgregadoraDesempenhoOrcamental(lstDDORCRubricasAgregadoras.Count + 1, RubricaAgregadoraDDORC.Da14, MacroRubricaDDORC.R1, lstValoresSoma))
        lstValoresSoma = lstDemostracaoDesempenhoOrcamental.FindAll(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.DespesaPrimaria.NomeReduzido)
        lstDDORCRubricasAgregadoras.Add(CriaLinhaResumoRubricaAgregadoraDesempenhoOrcamental(lstDDORCRubricasAgregadoras.Count + 1, RubricaAgregadoraDDORC.Da15, MacroRubricaDDORC.R1, lstValoresSoma))
        lstValoresSoma = lstDemostracaoDesempenhoOrcamental.FindAll(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.SaldoCorrente.NomeReduzido)
        lstDDORCRubricasAgregadoras.Add(CriaLinhaResumoRubricaAgregadoraDesempenhoOrcamental(lstDDORCRubricasAgregadoras.Count + 1, RubricaAgregadoraDDORC.Da16, MacroRubricaDDORC.R1, lstValoresSoma))
        lstValoresSoma = lstDemostracaoDesempenhoOrcamental.FindAll(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.SaldoDeCapital.NomeReduzido)
        lstDDORCRubricasAgregadoras.Add(CriaLinhaResumoRubricaAgregadoraDesempenhoOrcamental(lstDDORCRubricasAgregadoras.Count + 1, RubricaAgregadoraDDORC.Da17, MacroRubricaDDORC.R1, lstValoresSoma))
        lstValoresSoma = lstDemostracaoDesempenhoOrcamental.FindAll(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.SaldoPrimario.NomeReduzido)
        lstDDORCRubricasAgregadoras.Add(CriaLinhaResumoRubricaAgregadoraDesempenhoOrcamental(lstDDORCRubricasAgregadoras.Count + 1, RubricaAgregadoraDDORC.Da18, MacroRubricaDDORC.R1, lstValoresSoma))
        lstValoresSoma = lstDemostracaoDesempenhoOrcamental.FindAll(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.ReceitaTotal.NomeReduzido)
        lstDDORCRubricasAgregadoras.Add(CriaLinhaResumoRubricaAgregadoraDesempenhoOrcamental(lstDDORCRubricasAgregadoras.Count + 1, RubricaAgregadoraDDORC.Da19, MacroRubricaDDORC.R1, lstValoresSoma))
        lstValoresSoma = lstDemostracaoDesempenhoOrcamental.FindAll(Function(x) x.Codigo = DesempenhoOrcamentalService.CodRubrica.DespesaTotal.NomeReduzido)
        lstDDORCRubricasAgregadoras.Add(CriaLinhaResumoRubricaAgregadoraDesempenhoOrcamental(lstDDORCRubricasAgregadoras.Count + 1, RubricaAgregadoraDDORC.Da20, MacroRubricaDDORC.R1, lstValoresSoma))


        ' Summary rows are serialized in Add order, matching their numbers.
        XMLObj.Resumo = lstDDORCRubricasAgregadoras.ToArray

        ' The serializer is built for the DDORC root type, so the member layout of the
        ' TribunalContasModels classes decides the XML element structure.
        Dim XMLSerial As New XmlSerializer(GetType(TribunalContasModels.Ano2018.DDORC))
        ' StreamWriter given only a path overwrites any existing file and writes UTF-8. The Using
        ' block flushes and closes the file before validation opens it; reading it earlier could
        ' see partial content.
        Using fs As New StreamWriter(CaminhoFicheiro)
            XMLSerial.Serialize(fs, XMLObj)
        End Using

        ' Validation reads the file just written, and its result is returned to the caller as is.
        RetVal = GetErrosValidacao(CaminhoFicheiro, CaminhoXSD, LstFicheiroXSDGlobalTypes)


        Return RetVal

    End Function
#End Region
End Class
End Namespace
