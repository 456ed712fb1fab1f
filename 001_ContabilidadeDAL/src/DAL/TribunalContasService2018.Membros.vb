' Members of TribunalContasService2018 (the AFT and AI maps), written from the map's case in TribunalContasService2018.20 and the AFT/AI row and summary builders beside it.
Imports System.IO
Imports System.Xml.Serialization
Imports ContabilidadeDAL.DALDTOs
Imports TribunalContasModels.Ano2018

Namespace DAL
Partial Public Class TribunalContasService2018

    ''' <summary>
    ''' Cria o XML do mapa AFT (ativos fixos tangíveis, contas 43) do período: quantias escrituradas por conta, adições e diminuições,
    ''' com os resumos de CriarResumoAFT, CriaResumoAFTAdicoes e CriaResumoAFTDiminuicoes; devolve os erros da validação.
    ''' </summary>
    Public Function CreateXML_AtivosFixosTangiveis(IdEscola As Integer, AnoEconomico As Integer, NIFEscola As String, CaminhoFicheiro As String, CaminhoXSD As String,
                                                   LstXSDGlobalTypes As List(Of String), EndPointCIBE As String, DataInicio As Date, DataFim As Date) As String
        Dim Periodo As List(Of DTOAtivosFixosvarPeriodo) = Nothing
        Dim Adicoes As List(Of DTOAtivosFixosAdicoes) = Nothing
        Dim Diminuicoes As List(Of DTOAtivosFixosDiminuicoes) = Nothing
        GetAtivosFixosPeriodo(IdEscola, AnoEconomico, "43", DataInicio, DataFim, Periodo, Adicoes, Diminuicoes)
        If Periodo.Count = 0 Then Return "Não há registos."

        ' These two values are stored on the instance, not passed to GetErrosValidacao, and they
        ' stay set after the call returns.
        CaminhoFicheiroXML = CaminhoFicheiro
        NumeroLinhasParaErrosXML = 10
        Dim Serv As New AtivosFixosService
        ' Periodo is the month of DataFim as three digits, so a DataFim of 31 March gives "003".
        ' Data is the local creation time, written without a time zone.
        Dim Mapa As New AFT With {.Cabecalho = New AFTCabecalho With {.Ano = AnoEconomico.ToString, .Data = Date.Now.ToString("yyyy-MM-ddTHH:mm:ss"),
                                                                     .Entidade = NIFEscola, .Periodo = DataFim.Month.ToString("000"), .PlanoContasLocal = Me.PlanoContasLocal}}

        ' Lines are gathered here unnumbered and one per account. The Agrupa functions at the end
        ' merge them into the registers that go into the map.
        Dim LinhasQE As New List(Of AFTAtivosFixosTangiveisRegisto)
        Dim LinhasAd As New List(Of AFTAtivosFixosTangiveisDesagregacaoAdicoesRegisto)
        Dim LinhasDim As New List(Of AFTAtivosFixosTangiveisDesagregacaoDiminuicoesRegisto)
        For Each Info In Periodo
            Dim Rub = Serv.GetRubricaAFT_PorConta(Info.AtivosFixosConta)
            ' An account with no AFT rubric gets no line. It is still in Periodo, Adicoes and
            ' Diminuicoes, which feed the summaries unfiltered.
            If Not Rub.HasValue Then Continue For
            ' The aggregating rubric is looked up by the text of the rubric value, not by the
            ' value itself.
            LinhasQE.Add(CriaLinhaAFT_QuantiaEscriturada(Info, "", Rub.Value, Serv.GetRubricaAgregadoraDaRubrica(Rub.ToString)))
        Next
        For Each Info In Adicoes
            Dim Rub = Serv.GetRubricaAFT_PorConta(Info.AtivosFixosConta)
            If Not Rub.HasValue Then Continue For
            LinhasAd.Add(CriaLinhaAFT_Adicoes(Info, "", Rub.Value, Serv.GetRubricaAgregadoraDaRubrica(Rub.ToString)))
        Next
        For Each Info In Diminuicoes
            Dim Rub = Serv.GetRubricaAFT_PorConta(Info.AtivosFixosConta)
            If Not Rub.HasValue Then Continue For
            LinhasDim.Add(CriaLinhaAFT_Diminuicoes(Info, "", Rub.Value, Serv.GetRubricaAgregadoraDaRubrica(Rub.ToString)))
        Next

        ' The summaries are built from the full lists while Registos holds only mapped accounts.
        ' An account without a rubric therefore counts in a summary but in no register.
        Mapa.AtivosFixosTangiveis = New AFTAtivosFixosTangiveis With {.Registos = AgrupaLinhasAFT_QuantiaEscriturada(LinhasQE).ToArray, .ResumoAFT = CriarResumoAFT(Periodo)}
        Mapa.DesagregacaoAdicoes = New AFTAtivosFixosTangiveisDesagregacaoAdicoes With {.Registos = AgrupaLinhasAFT_Adicoes(LinhasAd).ToArray, .ResumoAFTDesagregacaoAdicoes = CriaResumoAFTAdicoes(Adicoes)}
        Mapa.DesagregacaoDiminuicoes = New AFTAtivosFixosTangiveisDesagregacaoDiminuicoes With {.Registos = AgrupaLinhasAFT_Diminuicoes(LinhasDim).ToArray, .ResumoAFTDesagregacaoDiminuicoes = CriaResumoAFTDiminuicoes(Diminuicoes)}

        Dim serializer As New XmlSerializer(GetType(AFT))
        ' A StreamWriter on a path overwrites any existing file. The Using block closes the file
        ' before GetErrosValidacao reads it back.
        Using writer = New StreamWriter(CaminhoFicheiro)
            serializer.Serialize(writer, Mapa)
        End Using
        Return GetErrosValidacao(CaminhoFicheiro, CaminhoXSD, LstXSDGlobalTypes)
    End Function

    ''' <summary>
    ''' Cria o XML do mapa AI (ativos intangíveis, contas 44) do período com CriaLinaAI_QuantiaEscriturada, CriaLinhaAI_Adicoes e
    ''' CriaLinhaAI_Diminuicoes; devolve os erros da validação.
    ''' </summary>
    Public Function CreateXML_AtivosFixosInTangiveis(IdEscola As Integer, AnoEconomico As Integer, NIFEscola As String, CaminhoFicheiro As String, CaminhoXSD As String,
                                                     LstXSDGlobalTypes As List(Of String), EndPointCIBE As String, DataInicio As Date, DataFim As Date) As String
        Dim Periodo As List(Of DTOAtivosFixosvarPeriodo) = Nothing
        Dim Adicoes As List(Of DTOAtivosFixosAdicoes) = Nothing
        Dim Diminuicoes As List(Of DTOAtivosFixosDiminuicoes) = Nothing
        GetAtivosFixosPeriodo(IdEscola, AnoEconomico, "44", DataInicio, DataFim, Periodo, Adicoes, Diminuicoes)
        ' The message is returned in place of validation errors, and no XML file is written for
        ' the period.
        If Periodo.Count = 0 Then Return "Não há registos."

        CaminhoFicheiroXML = CaminhoFicheiro
        NumeroLinhasParaErrosXML = 10
        Dim Mapa As New AI With {.Cabecalho = New AICabecalho With {.Ano = AnoEconomico.ToString, .Data = Date.Now.ToString("yyyy-MM-ddTHH:mm:ss"),
                                                                   .Entidade = NIFEscola, .Periodo = DataFim.Month.ToString("000"), .PlanoContasLocal = Me.PlanoContasLocal}}
        Dim LinhasQE As New List(Of AIAtivosIntangiveisRegisto)
        Dim LinhasAd As New List(Of AIAtivosIntangiveisDesagregacaoAdicoesRegisto)
        Dim LinhasDim As New List(Of AIAtivosIntangiveisDesagregacaoDiminuicoesRegisto)
        ' Unlike AFT, AI lines are numbered as they are added and are not grouped or summarised.
        ' If accounts 441 and 443 map to a rubric and 442 does not, they get "1" and "2", with no
        ' gap.
        For Each Info In Periodo
            Dim Rub = AtivosFixosService.GetRubricaPorConta(Of RubricaAI)(Info.AtivosFixosConta)
            If Rub.HasValue Then LinhasQE.Add(CriaLinaAI_QuantiaEscriturada(Info, (LinhasQE.Count + 1).ToString, Rub.Value))
        Next
        For Each Info In Adicoes
            Dim Rub = AtivosFixosService.GetRubricaPorConta(Of RubricaAI)(Info.AtivosFixosConta)
            If Rub.HasValue Then LinhasAd.Add(CriaLinhaAI_Adicoes(Info, (LinhasAd.Count + 1).ToString, Rub.Value))
        Next
        For Each Info In Diminuicoes
            Dim Rub = AtivosFixosService.GetRubricaPorConta(Of RubricaAI)(Info.AtivosFixosConta)
            If Rub.HasValue Then LinhasDim.Add(CriaLinhaAI_Diminuicoes(Info, (LinhasDim.Count + 1).ToString, Rub.Value))
        Next
        ' Only the Registos are set, so the AI map carries no summary sections.
        Mapa.AtivosIntangiveis = New AIAtivosIntangiveis With {.Registos = LinhasQE.ToArray}
        Mapa.DesagregacaoAdicoes = New AIAtivosIntangiveisDesagregacaoAdicoes With {.Registos = LinhasAd.ToArray}
        Mapa.DesagregacaoDiminuicoes = New AIAtivosIntangiveisDesagregacaoDiminuicoes With {.Registos = LinhasDim.ToArray}

        Dim serializer As New XmlSerializer(GetType(AI))
        Using writer = New StreamWriter(CaminhoFicheiro)
            serializer.Serialize(writer, Mapa)
        End Using
        Return GetErrosValidacao(CaminhoFicheiro, CaminhoXSD, LstXSDGlobalTypes)
    End Function

    ''' <summary>
    ''' Movimentos do período das contas de ativo começadas por Classe (sem as de amortizações 4x8 e imparidade 4x9), a partir dos
    ''' lançamentos POC como ImpressoesService.ImprimirAtivosNaoCorrentes: quantia escriturada inicial (bruta menos amortizações e
    ''' imparidade antes de DataInicio), adições (débitos: AQUISICAOBENS/RDF como compra, os outros como outras), diminuições
    ''' (créditos), depreciações (créditos da 4x8) e perdas/reversões de imparidade (créditos/débitos da 4x9) do período.
    ''' </summary>
    Private Sub GetAtivosFixosPeriodo(IdEscola As Integer, AnoEconomico As Integer, Classe As String, DataInicio As Date, DataFim As Date,
                                      ByRef Periodo As List(Of DTOAtivosFixosvarPeriodo), ByRef Adicoes As List(Of DTOAtivosFixosAdicoes),
                                      ByRef Diminuicoes As List(Of DTOAtivosFixosDiminuicoes))
        ' The outputs are always new lists, so callers can test Count without checking for
        ' Nothing.
        Periodo = New List(Of DTOAtivosFixosvarPeriodo)
        Adicoes = New List(Of DTOAtivosFixosAdicoes)
        Diminuicoes = New List(Of DTOAtivosFixosDiminuicoes)
        Dim Serv As New AtivosFixosService
        ' These are the entries of the whole year for the class, opening balances included. Saldo
        ' at the initial amount works on this full list, while the period sums use only NoPeriodo.
        Dim Lancamentos = Serv.GetLancamentosAtivosFixos(IdEscola, AnoEconomico, Classe)
        ' Both dictionaries come from the same call: False gives the conversion in Deprec and True
        ' the one in Imparid. ContaConvertida applies them to each asset account below.
        Dim Deprec = AtivosFixosService.GetDicConversaoContas43(False)
        Dim Imparid = AtivosFixosService.GetDicConversaoContas43(True)
        ' Dates are compared without time and both ends are inclusive. Opening-balance entries
        ' (SALDOSINICIAS and SALDOSINICIASV2) are kept out, so they never count as additions or
        ' diminutions.
        Dim NoPeriodo = Lancamentos.FindAll(Function(x) x._DataLancamento.Date >= DataInicio.Date AndAlso x._DataLancamento.Date <= DataFim.Date AndAlso
                                                Not {OrigemLancamento.SALDOSINICIAS.NomeReduzido, OrigemLancamento.SALDOSINICIASV2.NomeReduzido}.Contains(x._CodigoTipoLancamento))
        For Each Conta In AtivosFixosService.ContasAtivo(Lancamentos)
            Dim ContaDeprec As String = AtivosFixosService.ContaConvertida(Deprec, Conta)
            Dim ContaImp As String = AtivosFixosService.ContaConvertida(Imparid, Conta)
            ' StartsWith takes in sub-accounts, so account "432" also gathers "4321" and "43211".
            Dim DaConta = NoPeriodo.FindAll(Function(x) x._ContaPOC.StartsWith(Conta))
            ' Example: debits of 1000 from an acquisition and 200 from a transfer give Compra
            ' 1000, Outras 200 and QuantiaEscrituradaFinal 1200.
            Dim Compras = DaConta.FindAll(Function(x) {OrigemLancamento.AQUISICAOBENS.NomeReduzido, OrigemLancamento.RDF.NomeReduzido}.Contains(x._CodigoTipoLancamento)).Sum(Function(x) x._ValorDebito)
            Dim TotalAdicoes = DaConta.Sum(Function(x) x._ValorDebito)
            Dim TotalDiminuicoes = DaConta.Sum(Function(x) x._ValorCredito)

            ' The balances are taken up to the day before DataInicio, so nothing posted on
            ' DataInicio itself counts. Example: a gross balance of 10000, depreciation of 3000
            ' and impairment of 500 give an initial amount of 6500.
            Dim QEInicial As Double = AtivosFixosService.Saldo(Lancamentos, Conta, DataInicio.AddDays(-1), True) -
                                      AtivosFixosService.Saldo(Lancamentos, ContaDeprec, DataInicio.AddDays(-1), False) -
                                      AtivosFixosService.Saldo(Lancamentos, ContaImp, DataInicio.AddDays(-1), False)
            Dim DaImparidade = NoPeriodo.FindAll(Function(x) x._ContaPOC.StartsWith(ContaImp))
            ' Impairment debits are passed as they are. Impairment credits, the depreciation net
            ' (debit minus credit, so 300 credited gives -300) and the total diminutions are
            ' passed negated. The zeros fill slots this code does not compute.
            Dim p As New DTOAtivosFixosvarPeriodo(Conta, UtilService.Arredonda(QEInicial, 2), UtilService.Arredonda(TotalAdicoes, 2), 0, 0,
                                                  UtilService.Arredonda(DaImparidade.Sum(Function(x) x._ValorDebito), 2),
                                                  UtilService.Arredonda(-DaImparidade.Sum(Function(x) x._ValorCredito), 2),
                                                  UtilService.Arredonda(NoPeriodo.FindAll(Function(x) x._ContaPOC.StartsWith(ContaDeprec)).Sum(Function(x) x._ValorDebito - x._ValorCredito), 2),
                                                  0, UtilService.Arredonda(-TotalDiminuicoes, 2), True, Conta, True)
            ' Every asset account gets a row even with no movement in the period. Periodo is
            ' therefore empty only when ContasAtivo finds no account.
            Periodo.Add(p)

            ' Addition and diminution rows are made only for non-zero totals, so these lists can
            ' be shorter than Periodo.
            If TotalAdicoes <> 0 Then
                Adicoes.Add(New DTOAtivosFixosAdicoes With {.AtivosFixosConta = Conta, .Compra = UtilService.Arredonda(Compras, 2),
                                                            .Outras = UtilService.Arredonda(TotalAdicoes - Compras, 2), .QuantiaEscrituradaFinal = UtilService.Arredonda(TotalAdicoes, 2)})
            End If
            If TotalDiminuicoes <> 0 Then
                ' The whole credit goes into Outras and Total, as a positive amount, although
                ' Periodo carries the same total negated.
                Diminuicoes.Add(New DTOAtivosFixosDiminuicoes With {.AtivosFixosConta = Conta, .Outras = UtilService.Arredonda(TotalDiminuicoes, 2),
                                                                    .Total = UtilService.Arredonda(TotalDiminuicoes, 2)})
            End If
        Next
    End Sub

End Class
End Namespace
