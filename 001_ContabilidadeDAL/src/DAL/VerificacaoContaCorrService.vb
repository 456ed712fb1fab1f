' Builds two dictionaries of label-to-text values for year-end checks of a school's accounts:
' GetVerificacaoCC serves the current-account verification and GetVerificacaoContaGerencia serves
' the management-account maps. Each public method fetches its source lists from a series of
' service objects and reduces them to totals with LINQ sums over filtered rows. Each total is
' formatted with the culture-dependent "n" format and stored under a placeholder-style key.
' Private helpers do the filtering: prefix or exact account matches over current-account balances,
' single-line lookups in balance sheet, cash flow and budget performance maps, and the ASE stock
' balance of the fourth quarter. Absent lines or empty matches produce zero values rather than
' missing keys.
Imports ContabilidadeDAL.DALDTOs
Imports InovarServices
Imports InovarDal
Imports ContabilidadeDAL.DALDTOs.DTOLancamentoContaPOC
Imports MilaLia.Core
Imports MilaLia.Core.[Shared]
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.StringExt
Imports MilaLia.Core.Extensions.Collections

Namespace DAL
Public Class VerificacaoContaCorrService

    ''' <summary>
    ''' Collects year-end figures for one school and year into one dictionary. The figures come from
    ''' the current account, the December trial balance, the safe sheet, the budget summary print
    ''' data and the treasury operations map. usaASE is passed on to the services and to the ASE
    ''' stock helper, and endPointCIBE is used only by the final validation call. Each Add throws if
    ''' its key is already present, so every literal label added here must be distinct.
    ''' </summary>
    Public Function GetVerificacaoCC(idEscola As Integer, anoEconomico As Integer, usaASE As Boolean, endPointCIBE As String) As Dictionary(Of String, String)
        Dim serviceE As New EscolaService
        ' School name and phone are requested with the literal arguments 1 and an empty string,
        ' independent of idEscola.
        Dim dadosEscola As DTODadosEscola = serviceE.GetValoresDTODadosEscola(1, "")

        Dim serviceAnoEcon As New AnoEconomicoConfService
        ' The year's primary key is needed by the current-account query, which takes both the
        ' plain year and this key.
        Dim pkAno As Integer = serviceAnoEcon.GetPKAnoEconomico(idEscola, anoEconomico)

        Dim service2 As New ContasSaldoFinalService
        ' The current-account balances fetched here are consumed only at the end, by
        ' GetValoresTextoCC, which builds the per-account debit, credit and difference labels.
        Dim lstCC As List(Of DTOContaSaldoFinal) = service2.GetContaCorrente(idEscola, anoEconomico, pkAno, False, usaASE, New List(Of DTOLancamentoContaPOC), 0)

        Dim serviceBal As New BalanceteService
        ' Month 12 selects the December trial balance, and the total of Saldo_Transitar over every
        ' row becomes "<saldobalancete>".
        Dim lstBalancete As List(Of DTOBalancete) = serviceBal.GetBalancete(idEscola, anoEconomico, 12, False, usaASE)
        Dim saldoBalancete As Double = Arredonda(lstBalancete.Sum(Function(x) x.Saldo_Transitar), 2)

        Dim serviceFC As New FolhaCofreService
        ' The cut-off string is built from a fixed day-and-month prefix followed by the year, so
        ' the safe sheet is read at the year's last day.
        Dim lstFC As List(Of DTOFolhaCofre) = serviceFC.GetFolhaCofre(idEscola, anoEconomico, "31-12-" & anoEconomico, 0, 0)
        ' CalculaSaldoTransitar reduces the safe sheet rows to one object whose total, bank and
        ' cash parts feed the three SaldoFC keys.
        Dim saldoFlhCf As DTOFolhaCofre.SaldoTransitar = DTOFolhaCofre.CalculaSaldoTransitar(lstFC)

        Dim serviceI As New ImpressoesService
        Dim lstDados013 As List(Of DTOOrcamentoEstadoResumo) = serviceI.ImprimirPOCE047(idEscola, anoEconomico)

        Dim serviceSNC As New SNCMapasService
        ' The treasury operations map covers the whole calendar year of anoEconomico, from the
        ' first of January to the thirty-first of December.
        Dim lstOT As List(Of DTOOperacoesTesouraria) = serviceSNC.GetOperacoesTesouraria(idEscola, anoEconomico, New Date(anoEconomico, 1, 1), New Date(anoEconomico, 12, 31))

        Dim dicResultados As New Dictionary(Of String, String)
        dicResultados.Add("<dados escola>", dadosEscola.NomeEscola)
        dicResultados.Add("<dados escola telefone>", dadosEscola.Telefone)
        dicResultados.Add("<SaldoFCTotal>", saldoFlhCf.SaldoFCTotal.ToString("n"))
        dicResultados.Add("<SaldoFCBanco>", saldoFlhCf.SaldoFCBanco.ToString("n"))
        dicResultados.Add("<SaldoFCNumerario>", saldoFlhCf.SaldoFCNumerario.ToString("n"))
        dicResultados.Add("<saldobalancete>", saldoBalancete.ToString("n"))
        ' Rows are matched by the exact rubric name, so a name that differs in case or spacing
        ' contributes nothing and the total stays 0.
        Dim lstBalancete6 As List(Of DTOBalancete) = lstBalancete.FindAll(Function(x) x.Nome_Rubrica = "Coluna 6")
        Dim saldoBalancete6 As Double = Arredonda(lstBalancete6.Sum(Function(x) x.Saldo_Transitar), 2)
        dicResultados.Add("Saldo da coluna 6 do balancete", saldoBalancete6.ToString("n"))

        ' Same exact-name filter as column 6, here for the "D. Vencimentos" rubric.
        Dim lstBaleteVencimentos As List(Of DTOBalancete) = lstBalancete.FindAll(Function(x) x.Nome_Rubrica = "D. Vencimentos")
        Dim saldoBalVencimentos As Double = Arredonda(lstBaleteVencimentos.Sum(Function(x) x.Saldo_Transitar), 2)
        dicResultados.Add("ver no mapa do balancete o saldo de D. vencimentos", saldoBalVencimentos.ToString("n"))

        '<saldo final balancete nas rubricas iniciadas por 01+02+ 04+ 06+07>
        Dim lstBalanceteDespesas As List(Of DTOBalancete) = lstBalancete.FindAll(Function(x) {"01", "02", "04", "06", "07"}.Contains(Strings.Left(x.Nome_Rubrica, 2)))
        ' Strings.Left takes the first two characters, so a rubric such as "0201 …" counts under
        ' "02" while "03…" or "05…" is excluded. A name shorter than two characters never matches.
        Dim saldoBalAno As Double = Arredonda(lstBalanceteDespesas.Sum(Function(x) x.Saldo_Transitar), 2)
        dicResultados.Add("Saldo final balancete nas rubricas iniciadas por 01+02+ 04+ 06+07", saldoBalAno.ToString("n"))

        ' The entry is always added with an empty value, so the key exists for whatever consumes
        ' the dictionary.
        dicResultados.Add("<Tem validação entrega de saldo sim ou não>", "")

        ' The ASE stock figures are merged in here. When usaASE is False they arrive as zeros.
        dicResultados.Merge(Me.GetValoresBalancoASE(usaASE, anoEconomico), True)

        ' Only subtotal rows are summed, so detail rows do not double-count the differences. This
        ' sum is not passed through Arredonda, unlike the balance totals.
        Dim lstBalancete013 As List(Of DTOOrcamentoEstadoResumo) = lstDados013.FindAll(Function(x) x.SubTotal)
        saldoBalAno = lstBalancete013.Sum(Function(x) x.Diferencas)
        dicResultados.Add("Saldo da diferença do mapa C038", saldoBalAno.ToString("n"))


        ' The list holds the paired 07.1/07.2 accounts of the seven funding sources named in the
        ' label. A row counts only if its Conta text equals one pair string exactly.
        Dim lstOTduplo As List(Of DTOOperacoesTesouraria) = lstOT.FindAll(Function(x) {"07.1.5.319 / 07.2.5.319", "07.1.5.513 / 07.2.5.513", "07.1.5.541 / 07.2.5.541",
                                                                                       "07.1.5.443 / 07.2.5.443", "07.1.5.482 / 07.2.5.482", "07.1.5.462 / 07.2.5.462", "07.1.5.483 / 07.2.5.483"}.Contains(x.Conta))
        ' Absolute values keep opposite signs from cancelling: final balances of -200 and 300 add
        ' up to 500, not 100.
        Dim saldoOTduplo As Double = lstOTduplo.Sum(Function(x) Math.Abs(x.SaldoFinal))

        Dim lstBalanceteC5 As List(Of DTOBalancete) = lstBalancete.FindAll(Function(x) x.Nome_Rubrica = "Coluna 5")
        Dim saldoBalanceteC5 As Double = Arredonda(lstBalanceteC5.Sum(Function(x) x.Saldo_Transitar), 2)

        ' The column 5 total and the absolute treasury sum are added and processed once more, for
        ' example 1,000.00 + 500.00 gives 1,500.00.
        saldoBalAno = Arredonda(saldoBalanceteC5 + saldoOTduplo, 2)
        dicResultados.Add("Saldo coluna 5 balancete dezembro + Saldo mapa operações tesouraria (duplo cabimento) apenas das FF 319+513+541+443+482+462+483", saldoBalAno.ToString("n"))

        ' The per-account current-account labels are merged last among the balance figures. They
        ' include the 278-2789191 and 071-072 derived rows.
        dicResultados.Merge(Me.GetValoresTextoCC(lstCC), True)

        Dim serviceTest As New ValidacaoServiceNew
        ' The validation result is a list of findings, and only its count is used here.
        Dim res As List(Of DTOValidadorDadosGerais) = serviceTest.Check_MapaFinanceiro_MovimentosContab(anoEconomico, endPointCIBE)
        ' Any returned entry makes the answer "sim", and an empty list gives "não".
        Dim isOK = If(res.Count > 0, "sim", "não")
        dicResultados.Add("<Tem validação conta 4 sim ou não>", isOK)

        Return dicResultados
    End Function

    ''' <summary>
    ''' Returns the ASE stock totals of the year's fourth quarter, split into refectory, stationery,
    ''' buffet and milk, plus their overall total. If usaASE is False or no fourth-quarter row
    ''' exists, all four values stay 0, yet the same five keys are still added.
    ''' </summary>
    Private Function GetValoresBalancoASE(usaASE As Boolean, ano As Integer) As Dictionary(Of String, String)
        Dim dic As New Dictionary(Of String, String)
        Dim valRefeitorio As Double = 0
        Dim valPapelaria As Double = 0
        Dim valBufete As Double = 0
        Dim valLeite As Double = 0
        If usaASE Then

            Dim service As New InovarServices.SASE.ExistenciasService
            ' The query joins the year-quarter table to the year and quarter tables and keeps the
            ' key of the row whose year equals ano and whose quarter number is 4.
            Dim dataTAbleAET As DataTable = DALSASE.DB.Select(DALSASE.AnoEconomicoTrimestre.Columns.Pk_AnoEconomicoTrimestre).From(DALSASE.AnoEconomicoTrimestre.Schema).
                InnerJoin(DALSASE.AnoEconomico.Pk_AnoEconomicoColumn, DALSASE.AnoEconomicoTrimestre.Fk_AnoEconomicoColumn).
                InnerJoin(DALSASE.Trimestre.Pk_TrimestreColumn, DALSASE.AnoEconomicoTrimestre.Fk_TrimestreColumn).
                Where(DALSASE.AnoEconomico.Columns.AnoEconomicoX).IsEqualTo(ano).
                And(DALSASE.Trimestre.Columns.TrimestreX).IsEqualTo(4).ExecuteDataSet().Tables(0)

            ' Without a matching year-quarter row the stock service is not called, and the zero
            ' initial values are returned.
            If dataTAbleAET.Rows.Count > 0 Then
                ' Only the first row is read. The key is taken through DataRows.Try with 0 as its
                ' fallback argument.
                Dim pkAET As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(dataTAbleAET.Rows(0), DALSASE.AnoEconomicoTrimestre.Columns.Pk_AnoEconomicoTrimestre, 0)

                ' The balance lines are requested for the found year-quarter key, with the second
                ' argument set to True.
                Dim lstLinhasBalancoMercaderias As List(Of DALDTOsSASE.DTOLinhaBalancoMercadorias) = service.GetBalancoMercadorias(pkAET, True)
                '- existências iniciais
                lstLinhasBalancoMercaderias = lstLinhasBalancoMercaderias.FindAll(Function(x) {1, 4, 5, -6}.Contains(x.Tipo_Linha))

                '1	Refeitório
                Dim lstR As List(Of DALDTOsSASE.DTOLinhaBalancoMercadorias) = lstLinhasBalancoMercaderias.FindAll(Function(x) x.Tipo_Linha = 1)
                ' Each category total is the sum of Existencia_Final over its line type. Here that
                ' is type 1, refectory.
                valRefeitorio = lstR.Sum(Function(x) x.Existencia_Final)
                '4	Bufete
                Dim lstB As List(Of DALDTOsSASE.DTOLinhaBalancoMercadorias) = lstLinhasBalancoMercaderias.FindAll(Function(x) x.Tipo_Linha = 4)
                ' Type 4 lines give the buffet total.
                valBufete = lstB.Sum(Function(x) x.Existencia_Final)
                '5	Papelaria
                Dim lstP As List(Of DALDTOsSASE.DTOLinhaBalancoMercadorias) = lstLinhasBalancoMercaderias.FindAll(Function(x) x.Tipo_Linha = 5)
                ' Type 5 lines give the stationery total.
                valPapelaria = lstP.Sum(Function(x) x.Existencia_Final)
                '-6	Leite
                Dim lstL As List(Of DALDTOsSASE.DTOLinhaBalancoMercadorias) = lstLinhasBalancoMercaderias.FindAll(Function(x) x.Tipo_Linha = -6)
                ' Type -6 lines give the milk total.
                valLeite = lstL.Sum(Function(x) x.Existencia_Final)

                '- ASE – Existências finais – último trimestre >> 
                '<Total saldo balanço ASE (último trimestre, coluna Exist. final>
            End If
        End If
        ' The grand total is the sum of the four category values, processed by Arredonda with 2,
        ' for example 100.00 + 20.00 + 5.00 + 0.50 = 125.50.
        Dim saldoBAL As Double = Arredonda(valRefeitorio + valPapelaria + valBufete + valLeite, 2)
        dic.Add("Total saldo balanço ASE (último trimestre, coluna Exist. final", saldoBAL.ToString("n"))
        ' Each category value is stored as text that repeats its own label, so a consumer can
        ' print the value string as a whole line.
        dic.Add("Refeitório =", "Refeitório = " & valRefeitorio.ToString("n"))
        dic.Add("Papelaria =", "Papelaria = " & valPapelaria.ToString("n"))
        dic.Add("Bufete=", "Bufete =" & valBufete.ToString("n"))
        dic.Add("Leite=", "Leite = " & valLeite.ToString("n"))

        Return dic
    End Function

    ''' <summary>
    ''' Sums final debit and credit balances of every account whose code starts with iniciaisConta,
    ''' and returns debit, credit and debit minus credit. Both sums go through Arredonda before the
    ''' difference is taken. Because the match is by prefix, "278" also takes in "2789191…"
    ''' accounts, and "6" covers every account starting with 6.
    ''' </summary>
    Private Function GetValoresCC(lstCC As List(Of DTOContaSaldoFinal), iniciaisConta As String) As Tuple(Of Double, Double, Double)
        Dim lst As List(Of DTOContaSaldoFinal) = lstCC.FindAll(Function(x) x._ContaPoc.StartsWith(iniciaisConta))
        Dim SaldoFinalDebito As Double = Arredonda(lst.Sum(Function(x) x._SaldoFinalDebito), 2)
        Dim SaldoFinalCredito As Double = Arredonda(lst.Sum(Function(x) x._SaldoFinalCredito), 2)
        Dim difSaldoFinal As Double = Arredonda(SaldoFinalDebito - SaldoFinalCredito, 2)

        Return Tuple.Create(SaldoFinalDebito, SaldoFinalCredito, difSaldoFinal)
    End Function

    ''' <summary>
    ''' Same totals as GetValoresCC, but only for rows whose account code equals conta exactly, so
    ''' sub-accounts are left out.
    ''' </summary>
    Private Function GetValoresCC_contaExata(lstCC As List(Of DTOContaSaldoFinal), conta As String) As Tuple(Of Double, Double, Double)
        Dim lst As List(Of DTOContaSaldoFinal) = lstCC.FindAll(Function(x) x._ContaPoc = conta)
        Dim SaldoFinalDebito As Double = Arredonda(lst.Sum(Function(x) x._SaldoFinalDebito), 2)
        Dim SaldoFinalCredito As Double = Arredonda(lst.Sum(Function(x) x._SaldoFinalCredito), 2)
        Dim difSaldoFinal As Double = Arredonda(SaldoFinalDebito - SaldoFinalCredito, 2)

        Return Tuple.Create(SaldoFinalDebito, SaldoFinalCredito, difSaldoFinal)
    End Function

    ''' <summary>
    ''' Turns one prefix's debit, credit and difference into three labels with the prefix in the
    ''' key. For "23" the keys are "&lt;saldo conta 23 CC Débito&gt;", "&lt;saldo conta 23 CC
    ''' Crédito&gt;" and "&lt;diferença 23 D-C&gt;".
    ''' </summary>
    Private Function GetValoresTexto(lstCC As List(Of DTOContaSaldoFinal), iniciaisConta As String) As Dictionary(Of String, String)
        Dim dic As New Dictionary(Of String, String)
        Dim vsCC As Tuple(Of Double, Double, Double) = Me.GetValoresCC(lstCC, iniciaisConta)
        dic.Add("<saldo conta {0} CC Débito>".FormatWith(iniciaisConta), vsCC.Item1.ToString("n"))
        dic.Add("<saldo conta {0} CC Crédito>".FormatWith(iniciaisConta), vsCC.Item2.ToString("n"))
        dic.Add("<diferença {0} D-C>".FormatWith(iniciaisConta), vsCC.Item3.ToString("n"))

        Return dic
    End Function

    ''' <summary>
    ''' Builds the label set for every prefix in the fixed list, then adds two derived comparisons.
    ''' Each prefix yields three distinct keys, and a repeated prefix in the list would repeat keys.
    ''' </summary>
    Private Function GetValoresTextoCC(lstCC As List(Of DTOContaSaldoFinal)) As Dictionary(Of String, String)
        Dim dic As New Dictionary(Of String, String)
        Dim lstContas As String() = {"11", "12", "20", "211", "218", "221", "228", "23", "24", "271", "278", "2789191",
           "31", "32", "33", "38", "43", "44", "438", "448", "51", "56", "598", "59", "6", "7", "8",
           "011", "012", "013", "014", "015", "017", "031", "021", "022", "023", "024", "025", "026", "027", "028",
           "04", "071", "072", "08"}

        For Each item In lstContas
            ' Some prefixes overlap, such as "43" and "438" or "27…" codes. Each is totalled on
            ' its own, so the same account can appear under several labels.
            dic.Merge(Me.GetValoresTexto(lstCC, item), True)
        Next

        ' <Diferença 278 – 2789191 (valor absoluto) total da orientação de 2019>
        Dim vs278 As Tuple(Of Double, Double, Double) = Me.GetValoresCC_contaExata(lstCC, "278")
        ' Debit and credit are subtracted side by side. With 278 at debit 1,000.00 and credit
        ' 400.00, and 2789191 at debit 300.00 and credit 100.00, the result is debit 700.00,
        ' credit 300.00 and difference 400.00.
        Dim vs2789191 As Tuple(Of Double, Double, Double) = Me.GetValoresCC(lstCC, "2789191")
        Dim SaldoFinalDebito As Double = Arredonda(vs278.Item1 - vs2789191.Item1, 2)
        Dim SaldoFinalCredito As Double = Arredonda(vs278.Item2 - vs2789191.Item2, 2)
        Dim difSaldoFinal As Double = Arredonda(SaldoFinalDebito - SaldoFinalCredito, 2)

        dic.Add("<saldo conta 278-2789191 CC Débito>", SaldoFinalDebito.ToString("n"))
        dic.Add("<saldo conta 278-2789191 CC Crédito>", SaldoFinalCredito.ToString("n"))
        dic.Add("<diferença 278-2789191 D-C>", difSaldoFinal.ToString("n"))

        Dim vs0711 As Tuple(Of Double, Double, Double) = Me.GetValoresCC(lstCC, "071")
        Dim vs0722 As Tuple(Of Double, Double, Double) = Me.GetValoresCC(lstCC, "072")
        ' Each debit-minus-credit difference is added, so matching balances on opposite sides net
        ' out. For example 500.00 on 071 and -500.00 on 072 give 0.00.
        Dim difSaldoFinal0711 As Double = Arredonda(vs0711.Item3 + vs0722.Item3, 2)

        dic.Add("Diferença 071-072", difSaldoFinal0711.ToString("n"))

        Return dic
    End Function

    ''' <summary>
    ''' Gathers the figures for the management account between dataInicio and dataFim. It reads the
    ''' adjustment and regularisation trial balances (months 13 and 14), the December balance, the
    ''' safe sheet, the balance sheet, the income statement, the changes in equity, transfers and
    ''' subsidies, treasury operations, budget performance and cash flows. It reports progress on
    ''' pbar after each fetch, and pbar must not be Nothing.
    ''' </summary>
    Public Function GetVerificacaoContaGerencia(idEscola As Integer, anoEconomico As Integer, usaASE As Boolean, dataInicio As Date, dataFim As Date, pbar As ProgressReporter) As Dictionary(Of String, String)
        'TIP: qd tiver concluida numero de procedimentos chamados
        '     alt maxProgress
        Dim maxProgress As Integer = 15
        ' SetMinMax is called before the first ReportProgress so that the steps 0 to 14 reported
        ' below fall inside the range.
        pbar.SetMinMax(0, maxProgress)
        pbar.ReportProgress(0)

        'EscolaService
        Dim serviceE As New EscolaService
        ' As in GetVerificacaoCC, the school data is fetched with the literal arguments 1 and "".
        Dim dadosEscola As DTODadosEscola = serviceE.GetValoresDTODadosEscola(1, "")
        Dim serviceMB As New MapaBalanceteService

        Dim serviceAnoEcon As New AnoEconomicoConfService
        ' The month numbers used to look up the month 13 and month 14 trial balances are derived
        ' from dataInicio by DTOContaGerenciaDados.
        Dim mesBal13 As Integer = DTOContaGerenciaDados.DaMes13ParaBalancete(dataInicio)
        Dim mesBal14 As Integer = DTOContaGerenciaDados.DaMes14ParaBalancete(dataInicio)

        'BALANCETE - 13 - Ajustamento? 
        pbar.ReportProgress(1)

        Dim pkAno As Integer = serviceAnoEcon.GetPKAnoEconomico(idEscola, anoEconomico)
        ' The trial balance key depends on the school, the year key, the derived month and the
        ' period. The same variable is reused for month 14 below.
        Dim pkBalancete As Integer = serviceMB.GetPKBalancete(idEscola, pkAno, mesBal13, dataInicio, dataFim)
        Dim lstBalancete13 As List(Of DTOBalancetePOC) = serviceMB.GetBalancetePOC(pkBalancete, anoEconomico, True)

        'BALANCETE - 14 - Regularizações? 
        pbar.ReportProgress(2)

        pkBalancete = serviceMB.GetPKBalancete(idEscola, pkAno, mesBal14, dataInicio, dataFim)
        Dim lstBalancete14 As List(Of DTOBalancetePOC) = serviceMB.GetBalancetePOC(pkBalancete, anoEconomico, True)

        'balancete coluna 6
        pbar.ReportProgress(3)

        Dim serviceBal As New BalanceteService()
        ' The December trial balance total feeds "<saldobalancete>" only, unlike GetVerificacaoCC,
        ' which also splits it by rubric.
        Dim lstBalancete As List(Of DTOBalancete) = serviceBal.GetBalancete(idEscola, anoEconomico, 12, False, usaASE)
        Dim saldoBalancete As Double = Arredonda(lstBalancete.Sum(Function(x) x.Saldo_Transitar), 2)

        'Folha de cofre
        pbar.ReportProgress(4)

        Dim serviceFC As New FolhaCofreService
        ' The safe sheet is read at the year's last day, whatever dataInicio and dataFim are.
        Dim lstFC As List(Of DTOFolhaCofre) = serviceFC.GetFolhaCofre(idEscola, anoEconomico, "31-12-" & anoEconomico, 0, 0)
        Dim saldoFlhCf As DTOFolhaCofre.SaldoTransitar = DTOFolhaCofre.CalculaSaldoTransitar(lstFC)


        'BALANÇO
        pbar.ReportProgress(5)
        Dim serviceMBA As New SNCMapaBalanco
        ' The balance sheet rows carry current (ValorN) and previous-year (ValorN1) values, which
        ' feed the key pairs without and with "AA".
        Dim lstBalanco As List(Of SNCMapaBalanco.Dados) = serviceMBA.GetMapaBalanco(idEscola, anoEconomico, dataInicio, dataFim)

        'DR
        pbar.ReportProgress(6)
        Dim serviceMDR As New SNCMapaDemoResultadosService
        Dim lstMDR As List(Of SNCMapaDemoResultadosService.Dados) = serviceMDR.GetMapaDemoResultados(idEscola, anoEconomico, dataInicio, dataFim)

        'DALP
        pbar.ReportProgress(7)
        Dim serviceSNC As New SNCMapasService
        Dim lstADalp As List(Of DTODemoAlteracoesPatrimonioLiquido) = serviceSNC.GetDemonstacaoAlteracoesPatrimonioLiquido(idEscola, anoEconomico, dataInicio, dataFim)

        'Transferências e subsidies Concedidos   (TSC) ?? ENCARGOS
        pbar.ReportProgress(8)
        Dim serviceENC As New EncargosService
        Dim lstTSC As List(Of DTOTransfSubsidiosConcedidos) = serviceENC.GetTransferenciasSubsidiosConcedidos(idEscola, anoEconomico, usaASE, dataInicio, dataFim)

        ' Transferências e subsidies Recebidos (TSR)
        pbar.ReportProgress(9)
        Dim serviceTSR As New ReceitaNaoCobradaService
        Dim lstTSR As List(Of DTOTransfSubsidiosRecebidos) = serviceTSR.GetTransferenciasSubsidiosRecebidos(idEscola, anoEconomico, dataInicio, dataFim)

        'Operações de Tesouraria
        pbar.ReportProgress(10)
        ' The SNC service created for the changes in equity is reused here, with the period passed
        ' in rather than the full year.
        Dim lstOT As List(Of DTOOperacoesTesouraria) = serviceSNC.GetOperacoesTesouraria(idEscola, anoEconomico, dataInicio, dataFim)

        'Desempenho Orçamental  (DDORC)
        pbar.ReportProgress(11)
        Dim serviceDDORC As New DesempenhoOrcamentalService
        Dim listDDORC As List(Of DTODesempenhoOrcamental) = serviceDDORC.GetDemonstracaoDesempenhoOrcamental(idEscola, anoEconomico, usaASE, True, dataInicio, dataFim)

        'Fluxos Caixa
        pbar.ReportProgress(12)
        ' The cash flow service is constructed with the fixed argument 2018, and the query uses
        ' month 12.
        Dim serviceFC2018 As New FluxosCaixa2018Service(2018)
        Dim lstFC2018 As List(Of FluxosCaixa2018Service.Dados) = serviceFC2018.GetFluxosCaixa(idEscola, anoEconomico, 12, usaASE, False, dataInicio, dataFim)

        pbar.ReportProgress(13)

        Dim dicResultados As New Dictionary(Of String, String)
        dicResultados.Add("<dados escola>", dadosEscola.NomeEscola)
        dicResultados.Add("<dados escola telefone>", dadosEscola.Telefone)
        dicResultados.Add("<SaldoFCTotal>", saldoFlhCf.SaldoFCTotal.ToString("n"))
        dicResultados.Add("<SaldoFCBanco>", saldoFlhCf.SaldoFCBanco.ToString("n"))
        dicResultados.Add("<SaldoFCNumerario>", saldoFlhCf.SaldoFCNumerario.ToString("n"))
        dicResultados.Add("<saldobalancete>", saldoBalancete.ToString("n"))

        'Mês 13, COLSSA
        dicResultados.Merge(Me.GetValoresBalanceteContas(lstBalancete13, {"014", "024", "025", "1", "8"}.ToList, 13), True)
        'Mês 14, COLSSA
        dicResultados.Merge(Me.GetValoresBalanceteContas(lstBalancete14, {"0", "1", "6", "7", "8"}.ToList, 14), True)
        'Balanço 
        Dim vs As Tuple(Of Double, Double) = Me.GetValoresBalanco(lstBalanco, SNCMapaBalanco.DescricaoLinha.TotalAtivo)
        ' Item1 is the current value and Item2 the previous year's. A line not found gives 0 for
        ' both.
        dicResultados.Add("<balanço total ativo>", vs.Item1.ToString("n"))
        dicResultados.Add("<balanço total ativo AA>", vs.Item2.ToString("n"))
        vs = Me.GetValoresBalanco(lstBalanco, SNCMapaBalanco.DescricaoLinha.TotalPassivo)
        dicResultados.Add("<balanço total passivo>", vs.Item1.ToString("n"))
        dicResultados.Add("<balanço total passivo AA>", vs.Item2.ToString("n"))
        vs = Me.GetValoresBalanco(lstBalanco, SNCMapaBalanco.DescricaoLinha.ResultadoLiquidoPeriodo)
        dicResultados.Add("<balanço RLE>", vs.Item1.ToString("n"))
        dicResultados.Add("<balanço RLE AA>", vs.Item2.ToString("n"))
        vs = Me.GetValoresBalanco(lstBalanco, SNCMapaBalanco.DescricaoLinha.TotalPatrimonioLiquido)
        dicResultados.Add("<balanço PL>", vs.Item1.ToString("n"))
        dicResultados.Add("<balanço PLAA>", vs.Item2.ToString("n"))

        ' Only income statement rows with a non-empty CodigoDR are summed, for the period and the
        ' prior period separately. These sums are not passed through Arredonda.
        Dim lstMDRRLE As List(Of SNCMapaDemoResultadosService.Dados) = lstMDR.FindAll(Function(x) Not String.IsNullOrEmpty(x.CodigoDR)) 'linha totais)
        dicResultados.Add("<DR RLE>", lstMDRRLE.Sum(Function(x) x.PeriodoN).ToString("n"))
        dicResultados.Add("<DR RLE AA>", lstMDRRLE.Sum(Function(x) x.PeriodoN1).ToString("n"))

        'DALP
        Dim dALP As DTODemoAlteracoesPatrimonioLiquido = lstADalp.Find(Function(x) x.TipoIdent = DTODemoAlteracoesPatrimonioLiquido.Identificador.Total_1)
        ' Find returns the first row with the identifier, or Nothing when absent, which the checks
        ' below turn into a 0 total.
        Dim dALPAA As DTODemoAlteracoesPatrimonioLiquido = lstADalp.Find(Function(x) x.TipoIdent = DTODemoAlteracoesPatrimonioLiquido.Identificador.Total_6)

        Dim TotalDALP As Double = 0
        Dim TotalDALPAA As Double = 0
        If dALP IsNot Nothing Then TotalDALP = dALP.TotalPatrimonioLiquido
        If dALPAA IsNot Nothing Then TotalDALPAA = dALPAA.TotalPatrimonioLiquido

        dicResultados.Add("<Total DALP>", TotalDALP.ToString("n"))
        dicResultados.Add("<Total DALP AA>", TotalDALPAA.ToString("n"))

        'Fluxos caixa
        Dim vsFC As Tuple(Of Double, Double) = Me.GetValoresFluxosCaixa(lstFC2018, FluxosCaixa2018Service.TipoItem.ConciliacaoCaixaEquivalentesSaldoGerencia)
        dicResultados.Add("<Fluxo Caixa Conciliação Ano>", vsFC.Item1.ToString("n"))
        dicResultados.Add("<Fluxo Caixa Conciliação AA>", vsFC.Item2.ToString("n"))
        'SALDO INICIAL ORC + TESOURARIA
        vsFC = Me.GetValoresFluxosCaixa(lstFC2018, FluxosCaixa2018Service.TipoItem.SaldoGer_SaldoGerenciaAnterior)
        dicResultados.Add("<FC SI>", vsFC.Item1.ToString("n"))
        dicResultados.Add("<FC SI AA>", vsFC.Item2.ToString("n"))
        vsFC = Me.GetValoresFluxosCaixa(lstFC2018, FluxosCaixa2018Service.TipoItem.SaldoGer_ExecucaoOrcamentalInicioPeriodo)
        dicResultados.Add("<FC SI Orc>", vsFC.Item1.ToString("n"))
        dicResultados.Add("<FC SI OrcAA>", vsFC.Item2.ToString("n"))
        vsFC = Me.GetValoresFluxosCaixa(lstFC2018, FluxosCaixa2018Service.TipoItem.SaldoGer_OperacoesTesourariaInicioPeriodo)
        dicResultados.Add("<FC SI OT>", vsFC.Item1.ToString("n"))
        dicResultados.Add("<FC SI OT AA>", vsFC.Item2.ToString("n"))
        vsFC = Me.GetValoresFluxosCaixa(lstFC2018, FluxosCaixa2018Service.TipoItem.SaldoGer_SaldoGerenciaSeguinte)
        dicResultados.Add("<FC SF>", vsFC.Item1.ToString("n"))
        dicResultados.Add("<FC SF AA>", vsFC.Item2.ToString("n"))
        'SALDO FINAL ORC + TESOURARIA
        vsFC = Me.GetValoresFluxosCaixa(lstFC2018, FluxosCaixa2018Service.TipoItem.SaldoGer_ExecucaoOrcamentalFimPeriodo)
        dicResultados.Add("<FC SF Orc>", vsFC.Item1.ToString("n"))
        dicResultados.Add("<FC SF Orc AA>", vsFC.Item2.ToString("n"))
        vsFC = Me.GetValoresFluxosCaixa(lstFC2018, FluxosCaixa2018Service.TipoItem.SaldoGer_OperacoesTesourariaFimPeriodo)
        dicResultados.Add("<FC SF OT>", vsFC.Item1.ToString("n"))
        dicResultados.Add("<FC SF OT AA>", vsFC.Item2.ToString("n"))

        'DDORC
        Dim vsDORC As Tuple(Of Double, Double) = Me.GetValoresDesempenhoOrcamental(listDDORC, DesempenhoOrcamentalService.CodRubrica.SaldoGlobal)
        dicResultados.Add("<DDORC>", vsDORC.Item1.ToString("n"))
        dicResultados.Add("<DDORC AA>", vsDORC.Item2.ToString("n"))
        vsDORC = Me.GetValoresDesempenhoOrcamental(listDDORC, DesempenhoOrcamentalService.CodRubrica.OperacoesOrcamentais8)
        dicResultados.Add("<DDORC OOrc>", vsDORC.Item1.ToString("n"))
        dicResultados.Add("<DDORC OOrc AA>", vsDORC.Item2.ToString("n"))
        vsDORC = Me.GetValoresDesempenhoOrcamental(listDDORC, DesempenhoOrcamentalService.CodRubrica.OperacoesTesourariaD)
        dicResultados.Add("<DDORC OT>", vsDORC.Item1.ToString("n"))
        dicResultados.Add("<DDORC OT AA>", vsDORC.Item2.ToString("n"))

        '<DDORC TR>
        vsDORC = Me.GetValoresDesempenhoOrcamental(listDDORC, "R5.1")
        dicResultados.Add("<DDORC TR>", vsDORC.Item1.ToString("n"))

        '<DDORC SR>
        vsDORC = Me.GetValoresDesempenhoOrcamental(listDDORC, "R5.2")
        dicResultados.Add("<DDORC SR>", vsDORC.Item1.ToString("n"))


        vsDORC = Me.GetValoresDesempenhoOrcamental(listDDORC, "D4")
        dicResultados.Add("<DDORC TFC>", vsDORC.Item1.ToString("n"))

        'Operações de Tesouraria
        Dim otTotal As DTOOperacoesTesouraria = DTOOperacoesTesouraria.GetLinhaTotaisLinhasMapa(lstOT)
        dicResultados.Add("<Saldo OT>", otTotal.SaldoFinal.ToString("n"))

        ' <total TR>
        Dim lstTRRec As List(Of DTOTransfSubsidiosRecebidos) = lstTSR.FindAll(Function(x) {"Total transferências de capital", "Total transferências correntes"}.Contains(x.TipoReceita))
        Dim lstTRTot As List(Of DTOTransfSubsidiosRecebidos) = lstTSR.FindAll(Function(x) x.TipoReceita = "Total subsídios")

        dicResultados.Add("<total TR>", lstTRRec.Sum(Function(x) x.ReceitaRecebida).ToString("n"))
        dicResultados.Add("<total SR>", lstTRTot.Sum(Function(x) x.ReceitaRecebida).ToString("n"))
        ' Transfers and subsidies granted are summed over every row by DespesasPagas.
        dicResultados.Add("<total TSC>", lstTSC.Sum(Function(x) x.DespesasPagas).ToString("n"))

        pbar.ReportProgress(14)

        ' The contract query asks for at most one key of a contract in the year. Only whether a
        ' row comes back is used.
        Dim dTableCont As DataTable = DALContab.DB.Select("TOP 1" & DALContab.M_Contrato.Columns.PK_Contrato).From(DALContab.M_Contrato.Schema).Where(DALContab.M_Contrato.Columns.AnoEconomico).IsEqualTo(anoEconomico).ExecuteDataSet.Tables(0)
        Dim isParcerias = If(dTableCont.Rows.Count > 0, "Sim", "Não")
        dicResultados.Add("<tem contratos sim/não>", isParcerias)

        Return dicResultados
    End Function

    ''' <summary>
    ''' Returns the current and previous values of the first cash flow line whose type matches, or
    ''' (0, 0) if none does.
    ''' </summary>
    Private Function GetValoresFluxosCaixa(lst As List(Of FluxosCaixa2018Service.Dados), linha As FluxosCaixa2018Service.TipoItem) As Tuple(Of Double, Double)
        Dim obj = lst.Find(Function(x) x.Linha.Tipo = linha)
        If obj Is Nothing Then Return Tuple.Create(0.0, 0.0)
        Return Tuple.Create(obj.Linha.ValorN, obj.Linha.ValorN1)
    End Function

    Private Function GetValoresDesempenhoOrcamental(lst As List(Of DTODesempenhoOrcamental), linha As DesempenhoOrcamentalService.CodRubrica) As Tuple(Of Double, Double)
        ' The enum value is compared through its NomeReduzido against the row code. The first
        ' match wins, and no match gives (0, 0).
        Dim obj = lst.Find(Function(x) x.Codigo = linha.NomeReduzido)
        If obj Is Nothing Then Return Tuple.Create(0.0, 0.0)
        Return Tuple.Create(obj.Total, obj.TotalAnoAnterior)
    End Function

    ''' <summary>
    ''' Same as the enum overload, but for codes that are given as literal strings.
    ''' </summary>
    Private Function GetValoresDesempenhoOrcamental(lst As List(Of DTODesempenhoOrcamental), linha As String) As Tuple(Of Double, Double)
        Dim obj = lst.Find(Function(x) x.Codigo = linha)
        If obj Is Nothing Then Return Tuple.Create(0.0, 0.0)
        Return Tuple.Create(obj.Total, obj.TotalAnoAnterior)
    End Function

    ''' <summary>
    ''' Sums current and previous values over every balance sheet row whose Tipo is in tipos,
    ''' passing each total through Arredonda with 2.
    ''' </summary>
    Private Function GetValoresBalanco(lst As List(Of SNCMapaBalanco.Dados), tipos As List(Of SNCMapaBalanco.TipoLinha)) As Tuple(Of Double, Double)
        Dim lstB As List(Of SNCMapaBalanco.Dados) = lst.FindAll(Function(x) tipos.Contains(x.Tipo))
        Dim totalN As Double = Arredonda(lstB.Sum(Function(x) x.ValorN), 2)
        Dim totalN1 As Double = Arredonda(lstB.Sum(Function(x) x.ValorN1), 2)
        Return Tuple.Create(totalN, totalN1)
    End Function

    Private Function GetValoresBalanco(lst As List(Of SNCMapaBalanco.Dados), linha As SNCMapaBalanco.DescricaoLinha) As Tuple(Of Double, Double)
        ' Matches the single row whose CodigoLinha equals the description's Codigo and returns its
        ' values unprocessed, or zeros when absent.
        Dim obj = lst.Find(Function(x) x.CodigoLinha = linha.Codigo)
        If obj Is Nothing Then Return Tuple.Create(0.0, 0.0)
        Return Tuple.Create(obj.ValorN, obj.ValorN1)
    End Function

    ''' <summary>
    ''' For each prefix, sums debit minus credit of matching trial balance rows. For conta "014" and
    ''' mes 13 the key is "&lt;saldo conta 014 D-C mês 13&gt;". A repeated prefix in lcontas would
    ''' make Add throw, and a prefix with no rows stores 0.
    ''' </summary>
    Private Function GetValoresBalanceteContas(lstBal As List(Of DTOBalancetePOC), lcontas As List(Of String), mes As Integer) As Dictionary(Of String, String)
        Dim dic As New Dictionary(Of String, String)
        For Each conta In lcontas
            ' The prefix test means "1" also counts "11", "12" and so on, and "0" in month 14
            ' includes every 0-prefixed account.
            Dim lst As List(Of DTOBalancetePOC) = lstBal.FindAll(Function(x) x._ContaPoc.StartsWith(conta))
            Dim SaldoFinal As Double = lst.Sum(Function(x) x._SaldoDebito - x._SaldoCredito)
            dic.Add("<saldo conta {0} D-C mês {1}>".FormatWith(conta, mes), SaldoFinal.ToString("n"))
        Next

        Return dic
    End Function

End Class
End Namespace
