' Builds the payment-side rows of a report as a flat list of DTODesempenhoOrcamental lines: a
' "Despesa corrente" title, then one title line per key of the expense correspondence mapper, each
' followed by one line per economic classification with values. Each classification line splits
' its amounts into three columns by the RP, RG and UE funding-source lists and adds a
' previous-year total. After the rubric loop, fixed total and balance lines are appended and the
' treasury line is filled by CalculaOperacoesTesouraria from _LstValoresOperacoesTesouraria. The
' sum lines are then computed from rows already in the list, so every row must be added before the
' final totals run. The GetListaRubDespesasDA functions return rubric code groups whose numbering
' shifts by one from 2019, matching the section checks in the loop.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.BD
Imports ContabilidadeDAL.DALDTOs
Imports Inovar.BD.SQLs
Imports InovarDal
Imports MilaLia.Core.Extensions.Collections
Imports TribunalContasModels
Namespace DAL
    Partial Public Class DesempenhoOrcamentalService

        ''' <summary>
        ''' Returns the rows in display order; title and total lines start at zero and are filled
        ''' afterwards by SomaTotaisLinha, SomaTotaisLinhaPorLista and
        ''' AtualizaTotaisLinhasPrincipais. _LstBal and _LstValoresOperacoesTesouraria must already
        ''' be loaded, because the personnel figures and the treasury line are read from them.
        ''' </summary>
        Private Function GetDemonstracaoDesempenhoOrcamentalDespesa(IdEscola As Integer, AnoEconomico As Integer, UsaASE As Boolean,
                                                            CarregarAnoAnterior As Boolean,
                                                            LancamentosAnoAnterior As List(Of DTOLancamentoContaPOC),
                                                            DataInicio As DateTime, DataFim As DateTime) As List(Of DTODesempenhoOrcamental)
            Dim LstDtos As New List(Of DTODesempenhoOrcamental)
            'Carregar Lista Fonte Financiamento
            Dim dcFFSfinanciamentos As Dictionary(Of String, List(Of String)) = FFService.GetDcCodigoListaFonteFinanciamento(AnoEconomico, AnoEconomico >= 2021)
            ' The keys RP, RG and UE are read with the Dictionary indexer, so a missing key throws
            ' KeyNotFoundException instead of yielding an empty list.
            Dim LstFFRP = dcFFSfinanciamentos("RP")
            Dim LstFFRG = dcFFSfinanciamentos("RG")
            Dim LstFFUE = dcFFSfinanciamentos("UE")

            'Carrega Lista Rubricas

            Dim dcMapeadorCorrespondenciaDespesa = SNCOrcamentoService.GetMapeadorOrcDespesaClassif(IdEscola, AnoEconomico, True)

            'Carrega Valores
            Dim LstValoresAnoAnt As New List(Of DTODesempenhoOrcamental.ValoresConta)
            ' When the previous year is 2017, its values come from the budget-based loader, called
            ' once with False and once with True and concatenated. For any other year, the
            ' standard loader covers the whole previous calendar year from 1 Jan to 31 Dec.
            ' Without CarregarAnoAnterior the list stays empty and every previous-year total below
            ' is 0.
            If AnoEconomico - 1 = 2017 Then
                If CarregarAnoAnterior Then
                    LstValoresAnoAnt = GetValoresDesempOrcamPeloOrcamentoDesp(IdEscola, AnoEconomico - 1, UsaASE, False)
                    LstValoresAnoAnt.AddRange(GetValoresDesempOrcamPeloOrcamentoDesp(IdEscola, AnoEconomico - 1, UsaASE, True))
                End If
            Else
                If CarregarAnoAnterior Then LstValoresAnoAnt = GetValoresDesempenhoOrcamental(IdEscola, AnoEconomico - 1, "028", False, New DateTime(AnoEconomico - 1, 1, 1), New DateTime(AnoEconomico - 1, 12, 31))
            End If

            'Carrega Valores
            Dim LstValoresAnoEco = GetValoresDesempenhoOrcamental(IdEscola, AnoEconomico, "028", False, DataInicio, DataFim)
            Dim lstValoresRatear = New List(Of DTODesempenhoOrcamental.ValoresConta)
            Dim LstValoresRatearAnoPassado = New List(Of DTODesempenhoOrcamental.ValoresConta)
            ' Apportioned guide values are loaded only from 2019 for the current period, and from
            ' 2020 for the previous year. For earlier years these lists stay empty, so the FindAll
            ' calls in the loop match nothing.
            If AnoEconomico >= 2019 Then lstValoresRatear = GetValoresRubricasGuias_RAP(IdEscola, AnoEconomico, DataInicio, DataFim)
            If AnoEconomico >= 2020 Then LstValoresRatearAnoPassado = GetValoresRubricasGuias_RAP(IdEscola, AnoEconomico - 1, New DateTime(AnoEconomico - 1, 1, 1), New DateTime(AnoEconomico - 1, 12, 31))

            'Obter despesa com pessoal, para usar quando for relevante
            Dim LSTDespPessPrincOrcamenta2 = (From s In _LstBal
                              Where s.Nome_Rubrica = "Coluna 6").ToList

            'Agrupar por class economica para ter apenas 1 linha por cada
            Dim dcValoresLinhaAnoEco = DTODesempenhoOrcamental.ValoresConta.GetDcValoresPorClEconomica(LstValoresAnoEco)
            Dim dcValoresLinhaAnoAnt = DTODesempenhoOrcamental.ValoresConta.GetDcValoresPorClEconomica(LstValoresAnoAnt)

            ' Each total is accumulated plus month spending over the matching balance rows,
            ' rounded to 2 decimals. For example, rows (100.004 + 20) and (5 + 0) give 125.00.
            ' Together with TotDVencimentos it fills the OperacoesTesourariaD line, in the same
            ' amount position that takes ValoresOt.TotalFundosA on the C line.
            Dim TotDespPessPrincOrcamenta As Double = UtilService.Arredonda((LSTDespPessPrincOrcamenta2.Sum(Function(x) x.Dispendido_Acumulado + x.Dispendido_Mes)), 2)

            Dim LSTDespPessPrincOrcamenta As List(Of DTOBalancete) = (From s In _LstBal
                                                                      Where s.Nome_Rubrica = "D. Vencimentos").ToList
            Dim TotDVencimentos As Double = UtilService.Arredonda((LSTDespPessPrincOrcamenta.Sum(Function(x) x.Dispendido_Acumulado + x.Dispendido_Mes)), 2)

            ' Holds the key of the previous iteration. The section checks run at the start of the
            ' next iteration, so any inserted row lands after the previous rubric's lines and
            ' before the current title.
            Dim UltimoTituloSeccao As String = ""
            LstDtos.Add(New DTODesempenhoOrcamental("", "Despesa corrente", 0, 0, 0, 0, 0, 0, New DTODesempenhoOrcamental.Formatacao(True, 3, False),
                                                    False, "", DTODesempenhoOrcamental.TipoMapa.Pagamento, SNCOrcamentoService.TipoReceitaDespesa.Nenhum))
            ' Rows are emitted in the order the mapper's keys are enumerated; the section checks
            ' below depend on D5/D6 and D8/D9 coming before the sections they precede.
            For Each CodRub In dcMapeadorCorrespondenciaDespesa.Keys

                'Valores incondicionais
                If UltimoTituloSeccao = If(AnoEconomico >= 2019, "D8", "D9") Then
                    LstDtos.Add(DTODesempenhoOrcamental.CriaLinhaPagSemTipo(CodRubrica.DespesaEfetiva5, 0, 0, 0, 0, 0, 0, New DTODesempenhoOrcamental.Formatacao(True, 3, True), False, ""))
                    LstDtos.Add(DTODesempenhoOrcamental.CriaLinhaPagSemTipo(CodRubrica.DespesaNaoEfetiva6, 0, 0, 0, 0, 0, 0, New DTODesempenhoOrcamental.Formatacao(True, 3, True), False, ""))
                End If
                ' The "Despesa de capital" title goes between the last current section (D5 from
                ' 2019, D6 before) and the section that follows it.
                If UltimoTituloSeccao = If(AnoEconomico >= 2019, "D5", "D6") Then
                    LstDtos.Add(New DTODesempenhoOrcamental("", "Despesa de capital", 0, 0, 0, 0, 0, 0, New DTODesempenhoOrcamental.Formatacao(True, 3, False),
                                                            False, "", DTODesempenhoOrcamental.TipoMapa.Pagamento, SNCOrcamentoService.TipoReceitaDespesa.Nenhum))
                End If
                UltimoTituloSeccao = CodRub
                Dim RubricaCorresp = dcMapeadorCorrespondenciaDespesa(CodRub)
                Dim LinhaTit = New DTODesempenhoOrcamental(RubricaCorresp.Codigo, RubricaCorresp.Codigo & " " & RubricaCorresp.Descricao, 0, 0, 0, 0, 0, 0, DTODesempenhoOrcamental.Formatacao.GetDefault,
                                                           RubricaCorresp.LinhaPrincipal, "", DTODesempenhoOrcamental.TipoMapa.Pagamento, RubricaCorresp.Tipo)

                ' Main lines stay at indentation 0; other titles indent by code length minus 2,
                ' clamped at 0. For example, code "D1.2" gives 2, and its classification lines get
                ' 3.
                Dim Identacao As Integer = 0
                If Not RubricaCorresp.LinhaPrincipal Then
                    Identacao = RubricaCorresp.Codigo.Length - 2
                    If Identacao < 0 Then Identacao = 0
                End If
                LinhaTit.AplicaFormatacao(False, Identacao)
                Dim lstValoresLinhaFinal = New List(Of DTODesempenhoOrcamental)
                For Each clEco As DTOClassificacaoEconomica In RubricaCorresp.LstCE
                    ' The key joins part 1 and part 2 with dots, then the first two characters of
                    ' part 3, the alinea and the subalinea, and is padded with '0' to 12
                    ' characters. For example, parts "02", "01", "02" with empty alinea and
                    ' subalinea give "02.01.02", then "02.01.020000". PadRight never shortens a
                    ' longer key.
                    Dim ClEcoMapa = clEco.Classif_1Parte & "." & clEco.Classif_2Parte & "." & Left(clEco.Classif_3Parte, 2) & clEco.Classif_Alinea & clEco.Classif_SubAlinea
                    ClEcoMapa = ClEcoMapa.PadRight(12, "0"c)
                    ' A classification absent from the period gets an empty list as the fallback,
                    ' so the sums below evaluate to 0.
                    Dim ValoresLinhaAno = dcValoresLinhaAnoEco.Try(ClEcoMapa, New List(Of DTODesempenhoOrcamental.ValoresConta))
                    ' Own entries are valued with the last argument False, while apportioned guide
                    ' values below use True.
                    Dim ValoresLinhaAnoFF As Double = DTODesempenhoOrcamental.ValoresConta.CalculaValorLstFF(ValoresLinhaAno, LstFFRP, False)
                    Dim ValoresLinhaAnoFG As Double = DTODesempenhoOrcamental.ValoresConta.CalculaValorLstFF(ValoresLinhaAno, LstFFRG, False)
                    Dim ValoresLinhaAnoUE As Double = DTODesempenhoOrcamental.ValoresConta.CalculaValorLstFF(ValoresLinhaAno, LstFFUE, False)
                    Dim ValoresLinhaRatear = lstValoresRatear.FindAll(Function(x) x.Contem_ClassEconomica(ClEcoMapa))
                    If AnoEconomico >= 2019 Then
                        ' From 2019 the apportioned guide amounts for the same classification are
                        ' added to each funding column and the result is rounded to 2 decimals.
                        ValoresLinhaAnoFF = UtilService.Arredonda(ValoresLinhaAnoFF + DTODesempenhoOrcamental.ValoresConta.CalculaValorLstFF(ValoresLinhaRatear, LstFFRP, True), 2)
                        ValoresLinhaAnoFG = UtilService.Arredonda(ValoresLinhaAnoFG + DTODesempenhoOrcamental.ValoresConta.CalculaValorLstFF(ValoresLinhaRatear, LstFFRG, True), 2)
                        ValoresLinhaAnoUE = UtilService.Arredonda(ValoresLinhaAnoUE + DTODesempenhoOrcamental.ValoresConta.CalculaValorLstFF(ValoresLinhaRatear, LstFFUE, True), 2)
                    End If
                    Dim ValoresLinhaAnoAnt = dcValoresLinhaAnoAnt.Try(ClEcoMapa, New List(Of DTODesempenhoOrcamental.ValoresConta))

                    Dim ValoresLinhaTransfPendAnterior_list = LstValoresRatearAnoPassado.FindAll(Function(x) x.Contem_ClassEconomica(ClEcoMapa))

                    ' A classification is skipped only when all four sources are empty; a
                    ' non-empty source can still yield an all-zero line, which the TemValores
                    ' check below drops.
                    If ValoresLinhaAnoAnt.Count = 0 And ValoresLinhaAno.Count = 0 And ValoresLinhaRatear.Count = 0 And ValoresLinhaTransfPendAnterior_list.Count = 0 Then
                    Else
                        Dim TotalAnoAnterior As Double = 0

                        ' The sign depends on the previous year. Up to 2017 it is debit minus
                        ' credit; later it is credit minus debit. For example, credit 150 and
                        ' debit 50 give 100 for 2018 but -100 for 2017. From 2020 the previous
                        ' year's apportioned values are added with the credit-minus-debit sign.
                        If AnoEconomico - 1 <= 2017 Then
                            TotalAnoAnterior = UtilService.Arredonda(ValoresLinhaAnoAnt.Sum(Function(x) x.ValorDebito - x.ValorCredito), 2)
                        Else
                            TotalAnoAnterior = UtilService.Arredonda(ValoresLinhaAnoAnt.Sum(Function(x) x.ValorCredito - x.ValorDebito), 2)

                            If AnoEconomico >= 2020 Then
                                TotalAnoAnterior = UtilService.Arredonda(TotalAnoAnterior + ValoresLinhaTransfPendAnterior_list.Sum(Function(x) x.ValorCredito - x.ValorDebito), 2)
                            End If

                        End If

                        Dim classEconmica As String = clEco.Classificacao_Economica
                        ' From 2023 the displayed code uses the dot format. The last constructor
                        ' argument always keeps the raw Classificacao_Economica.
                        If AnoEconomico >= 2023 Then classEconmica = clEco.ToDotFormat_C1C2C3ALSA()
                        Dim LinhaClEco = New DTODesempenhoOrcamental(RubricaCorresp.Codigo, classEconmica & " " & clEco.Classif_Descricao, ValoresLinhaAnoFF, ValoresLinhaAnoFG, ValoresLinhaAnoUE, 0, 0, TotalAnoAnterior,
                                                                         DTODesempenhoOrcamental.Formatacao.GetDefault, False, clEco.Classificacao_Economica, DTODesempenhoOrcamental.TipoMapa.Pagamento, RubricaCorresp.Tipo)
                        ' Lines whose amounts are all zero are left out, so they neither appear
                        ' nor count in the title's totals.
                        If Not LinhaClEco.TemValores Then
                            Continue For
                        End If

                        LinhaClEco.AplicaFormatacao(False, Identacao + 1)

                        lstValoresLinhaFinal.Add(LinhaClEco)
                    End If
                Next
                ' The title's amounts come from its classification lines. AddRange copies the
                ' references into LstDtos, so the Clear that follows does not remove them.
                DTODesempenhoOrcamental.SomaTotaisLinha(LinhaTit, lstValoresLinhaFinal)

                LstDtos.Add(LinhaTit)
                LstDtos.AddRange(lstValoresLinhaFinal)
                lstValoresLinhaFinal.Clear()
            Next
            ' Kept in a variable because its values are summed at the end, once every row it
            ' depends on is in LstDtos.
            Dim LinhaSoma7 = DTODesempenhoOrcamental.CriaLinhaPagSemTipo(CodRubrica.Soma7, 0, 0, 0, 0, 0, 0, New DTODesempenhoOrcamental.Formatacao(True, 3, True), False, "")
            LstDtos.Add(LinhaSoma7)
            ' The C treasury line gets its fifth and sixth amounts from
            ' CalculaOperacoesTesourariaC_fundosAlheios, and its three funding columns from
            ' CalculaOperacoesTesouraria.
            Dim ValoresOt = CalculaOperacoesTesourariaC_fundosAlheios(AnoEconomico)
            Dim linhaOperacoesTesourariaC = DTODesempenhoOrcamental.CriaLinhaPagSemTipo(CodRubrica.OperacoesTesourariaC, 0, 0, 0, 0, ValoresOt.TotalFundosA, ValoresOt.TotalAnt, New DTODesempenhoOrcamental.Formatacao(True, 3, True), False, "")
            CalculaOperacoesTesouraria(linhaOperacoesTesourariaC, LstFFRP, LstFFRG, LstFFUE, AnoEconomico)

            LstDtos.Add(linhaOperacoesTesourariaC)

            LstDtos.Add(DTODesempenhoOrcamental.CriaLinhaPagSemTipo(CodRubrica.SaldoGerenciaSeguinte, 0, 0, 0, 0, 0, 0, New DTODesempenhoOrcamental.Formatacao(True, 3, True), False, ""))

            'Linhas de Totais
            LstDtos.Add(DTODesempenhoOrcamental.CriaLinhaPagSemTipo(CodRubrica.OperacoesOrcamentais8, 0, 0, 0, 0, 0, 0, New DTODesempenhoOrcamental.Formatacao(False, 4, True), False, ""))

            LstDtos.Add(DTODesempenhoOrcamental.CriaLinhaPagSemTipo(CodRubrica.OperacoesTesourariaD, 0, 0, 0, 0, TotDespPessPrincOrcamenta + TotDVencimentos, 0, New DTODesempenhoOrcamental.Formatacao(False, 4, True), False, ""))
            LstDtos.Add(DTODesempenhoOrcamental.CriaLinhaPagSemTipo(CodRubrica.SaldoGlobal, 0, 0, 0, 0, 0, 0, New DTODesempenhoOrcamental.Formatacao(True, 3, True), False, ""))

            LstDtos.Add(DTODesempenhoOrcamental.CriaLinhaPagSemTipo(CodRubrica.DespesaPrimaria, 0, 0, 0, 0, 0, 0, New DTODesempenhoOrcamental.Formatacao(False, 4, True), False, ""))
            LstDtos.Add(DTODesempenhoOrcamental.CriaLinhaPagSemTipo(CodRubrica.SaldoCorrente, 0, 0, 0, 0, 0, 0, New DTODesempenhoOrcamental.Formatacao(False, 4, True), False, ""))
            LstDtos.Add(DTODesempenhoOrcamental.CriaLinhaPagSemTipo(CodRubrica.SaldoDeCapital, 0, 0, 0, 0, 0, 0, New DTODesempenhoOrcamental.Formatacao(False, 4, True), False, ""))
            LstDtos.Add(DTODesempenhoOrcamental.CriaLinhaPagSemTipo(CodRubrica.SaldoPrimario, 0, 0, 0, 0, 0, 0, New DTODesempenhoOrcamental.Formatacao(False, 4, True), False, ""))
            LstDtos.Add(DTODesempenhoOrcamental.CriaLinhaPagSemTipo(CodRubrica.ReceitaTotal, 0, 0, 0, 0, 0, 0, New DTODesempenhoOrcamental.Formatacao(False, 3, True), False, ""))

            Dim LinhaDespesaTotal = DTODesempenhoOrcamental.CriaLinhaPagSemTipo(CodRubrica.DespesaTotal, 0, 0, 0, 0, 0, 0, New DTODesempenhoOrcamental.Formatacao(False, 3, True), False, "")
            LstDtos.Add(LinhaDespesaTotal)
            ' Soma7 and DespesaTotal are both summed from the lines whose code matches the
            ' NomeReduzido of DespesaEfetiva5 or DespesaNaoEfetiva6, so these calls must run after
            ' those lines are in the list.
            SomaTotaisLinhaPorLista(LinhaSoma7, LstDtos, {CodRubrica.DespesaEfetiva5.NomeReduzido, CodRubrica.DespesaNaoEfetiva6.NomeReduzido}.ToList)
            SomaTotaisLinhaPorLista(LinhaDespesaTotal, LstDtos, {CodRubrica.DespesaEfetiva5.NomeReduzido, CodRubrica.DespesaNaoEfetiva6.NomeReduzido}.ToList)


            ' Runs last because it works on the complete list, including the title and total lines
            ' built above.
            AtualizaTotaisLinhasPrincipais(LstDtos, AnoEconomico)

            Return LstDtos

        End Function

        ''' <summary>
        ''' Applies only to lines coded OperacoesTesourariaC or OperacoesTesourariaB; any other
        ''' line, or Nothing, is left unchanged. B filters classifications containing "0715" with
        ''' FFPOrigem True, and C filters "0725" with False. The three funding columns are rounded
        ''' to 2 decimals and overwritten, while EMPR, FundosAlheios and TotalAnoAnterior are passed
        ''' back unchanged.
        ''' </summary>
        Private Sub CalculaOperacoesTesouraria(ByRef Linha As DTODesempenhoOrcamental, LstFFRP As List(Of String), LstFFRG As List(Of String), LstFFUE As List(Of String), anoEconomico As Integer)
            If Linha Is Nothing Then Return
            If Not Linha.Codigo.IsIn(CodRubrica.OperacoesTesourariaC.NomeReduzido, CodRubrica.OperacoesTesourariaB.NomeReduzido) Then Return
            Dim ValorRPDPR As Double = 0
            Dim ValorRG As Double = 0
            Dim ValorAA As Double = 0
            Dim FiltroClEco As String = "0715"
            Dim FFPOrigem As Boolean = True
            If Linha.Codigo = CodRubrica.OperacoesTesourariaC.NomeReduzido Then
                FiltroClEco = "0725"
                FFPOrigem = False
            End If
            Dim valoresLinhaAno = _LstValoresOperacoesTesouraria.FindAll(Function(x)
                                                                             'Filtar por ClasssifEconomica
                                                                             Return x.Contem_ClassEconomica(FiltroClEco)
                                                                         End Function)
            Dim ValoresLinhaAnoFF As Double = DTODesempenhoOrcamental.ValoresConta.CalculaValorLstFF(valoresLinhaAno, LstFFRP, FFPOrigem)
            Dim ValoresLinhaAnoFG As Double = DTODesempenhoOrcamental.ValoresConta.CalculaValorLstFF(valoresLinhaAno, LstFFRG, FFPOrigem)
            Dim ValoresLinhaAnoUE As Double = DTODesempenhoOrcamental.ValoresConta.CalculaValorLstFF(valoresLinhaAno, LstFFUE, FFPOrigem)


            Dim linhaValorsArredondados2Casa = UtilService.Arredonda(ValoresLinhaAnoFF, 2)
            Dim linhaValorFGArredondados2Casa = UtilService.Arredonda(ValoresLinhaAnoFG, 2)
            Dim linhaValorUEArrendondados2Casa = UtilService.Arredonda(ValoresLinhaAnoUE, 2)

            Linha.AtualizaValores(linhaValorsArredondados2Casa, linhaValorFGArredondados2Casa, linhaValorUEArrendondados2Casa, Linha.EMPR, Linha.FundosAlheios, Linha.TotalAnoAnterior)

        End Sub

        ''' <summary>
        ''' Up to 2018 the first group also includes D6, because from 2019 every rubric number after
        ''' D5 shifts down by one.
        ''' </summary>
        Public Function GetListaRubDespesasDA01(AnoEconomico As Integer) As List(Of String)
            If AnoEconomico >= 2019 Then
                Return {"D1", "D2", "D3", "D4", "D5"}.ToList
            Else
                Return {"D1", "D2", "D3", "D4", "D5", "D6"}.ToList
            End If
        End Function
        ''' <summary>
        ''' From 2019 this returns D6 to D8; earlier years use D7 to D9, the same shift as the D8/D9
        ''' check in the rubric loop.
        ''' </summary>
        Public Function GetListaRubDespesasDA02(AnoEconomico As Integer) As List(Of String)
            If AnoEconomico >= 2019 Then
                Return {"D6", "D7", "D8"}.ToList
            Else
                Return {"D7", "D8", "D9"}.ToList
            End If
        End Function
        ''' <summary>
        ''' The first group followed by the second. Each call builds a new list, so AddRange does
        ''' not change any list held elsewhere.
        ''' </summary>
        Public Function GetListaRubDespesasDA03(AnoEconomico As Integer) As List(Of String)
            Dim LstLista1 = GetListaRubDespesasDA01(AnoEconomico)
            LstLista1.AddRange(GetListaRubDespesasDA02(AnoEconomico))
            Return LstLista1
        End Function
        ''' <summary>
        ''' From 2019 this returns D9 and D10; earlier years use D10 and D11.
        ''' </summary>
        Public Function GetListaRubDespesasDA04(AnoEconomico As Integer) As List(Of String)
            If AnoEconomico >= 2019 Then
                Return {"D9", "D10"}.ToList
            Else
                Return {"D10", "D11"}.ToList
            End If
        End Function

    End Class



End Namespace
