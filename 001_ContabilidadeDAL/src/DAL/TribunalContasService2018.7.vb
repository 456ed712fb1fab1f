' Fills typed XML records for the intangible-asset sections from period DTOs, and writes a monthly
' trial-balance XML file to disk, then validates it. The balance path loads rows when none are
' given and keeps only accounts whose first character is a digit from 0 to 8. It maps each account
' to the central chart of accounts and reads its funding, activity and classification from the
' official mapping. Each account gets four detail lines, R1 to R4, whose credits and debits also
' feed running totals that become the four summary lines. The result is serialized with
' XmlSerializer and checked with GetErrosValidacao against the supplied XSD files.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DAL
Imports TribunalContasModels.Ano2018
Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports System.Xml.Serialization
Imports System.Xml
Imports MilaLia.Core.Extensions

Namespace DAL
    Partial Public Class TribunalContasService2018

#Region "AtivosFixos"


        ''' <summary>
        ''' Copies the period movement of one intangible-asset heading into a record, passing every
        ''' amount through CriaValorParaXML. Some names differ between the two types:
        ''' DepreciacoesDoPeriodo fills AmortizacoesPeriodo and TransferenciasInternasAEntidade
        ''' fills TransferenciasInternasEntidade. The aggregating heading is always
        ''' RubricaAgregadoraAI.A, whatever Rubrica is passed.
        ''' </summary>
        Private Function CriaLinaAI_QuantiaEscriturada(Info As DTOAtivosFixosvarPeriodo, IdRegisto As String, Rubrica As RubricaAI) As AIAtivosIntangiveisRegisto
            Dim l As New AIAtivosIntangiveisRegisto
            l.Adicoes = CriaValorParaXML(Info.Adicoes)
            l.AmortizacoesPeriodo = CriaValorParaXML(Info.DepreciacoesDoPeriodo)
            l.DiferencasCambiais = CriaValorParaXML(Info.DiferencasCambiais)
            l.Diminuicoes = CriaValorParaXML(Info.Diminuicoes)
            l.ID_Registo = IdRegisto
            l.PerdasImparidade = CriaValorParaXML(Info.PerdasPorImparidade)
            l.QuantiaEscrituradaFinal = CriaValorParaXML(Info.QuantiaEscrituradaFinal)
            l.QuantiaEscrituradaInicial = CriaValorParaXML(Info.QuantiaEscrituradaInicial)
            l.Revalorizacoes = CriaValorParaXML(Info.Revalorizacoes)
            l.ReversoesPerdasImparidade = CriaValorParaXML(Info.ReversoesPerdasPorImparidade)
            l.Rubrica = Rubrica
            l.RubricaAgregadora = RubricaAgregadoraAI.A
            l.TransferenciasInternasEntidade = CriaValorParaXML(Info.TransferenciasInternasAEntidade)
            Return l
        End Function

        ''' <summary>
        ''' Builds the additions breakdown record for one heading from the DTO, with
        ''' RubricaAgregadora fixed to A as in the other two builders. Total is taken from the DTO's
        ''' QuantiaEscrituradaFinal rather than from a sum of the parts.
        ''' </summary>
        Private Function CriaLinhaAI_Adicoes(Info As DTOAtivosFixosAdicoes, IdRegisto As String, Rubrica As RubricaAI) As AIAtivosIntangiveisDesagregacaoAdicoesRegisto
            Dim l As New AIAtivosIntangiveisDesagregacaoAdicoesRegisto
            l.Cessao = CriaValorParaXML(Info.Cessao)
            l.Compra = CriaValorParaXML(Info.Compra)
            l.DacaoPagamento = CriaValorParaXML(Info.DacaoEmPagamento)
            l.DoacaoHerancaLegadoOuPerdidoFavorEstado = CriaValorParaXML(Info.DoacaoHerancaLegadoOuPerdidoFavorEstado)
            l.FusaoCisaoReestruturacao = CriaValorParaXML(Info.FusaoCisaoReestruturacao)
            l.ID_Registo = IdRegisto
            l.Internas = CriaValorParaXML(Info.Internas)
            l.LocacaoFinanceira = CriaValorParaXML(Info.LocacaoFinanceira)
            l.Outras = CriaValorParaXML(Info.Outras)
            l.Rubrica = Rubrica
            l.RubricaAgregadora = RubricaAgregadoraAI.A
            l.Total = CriaValorParaXML(Info.QuantiaEscrituradaFinal)
            l.TransferenciaTroca = CriaValorParaXML(Info.TransferenciaOuTroca)
            Return l
        End Function

        ''' <summary>
        ''' Builds the decreases breakdown record for one heading. Unlike the additions builder,
        ''' Total comes straight from the DTO's Total.
        ''' </summary>
        Private Function CriaLinhaAI_Diminuicoes(Info As DTOAtivosFixosDiminuicoes, IdRegisto As String, Rubrica As RubricaAI) As AIAtivosIntangiveisDesagregacaoDiminuicoesRegisto
            Dim l As New AIAtivosIntangiveisDesagregacaoDiminuicoesRegisto
            l.AlienacaoTituloOneroso = CriaValorParaXML(Info.AlienacaoTituloOneroso)
            l.FusaoCisaoReestruturacao = CriaValorParaXML(Info.FusaoCisaoReestruturacao)
            l.ID_Registo = IdRegisto
            l.Outras = CriaValorParaXML(Info.Outras)
            l.Rubrica = Rubrica
            l.RubricaAgregadora = RubricaAgregadoraAI.A
            l.Total = CriaValorParaXML(Info.Total)
            l.TransferenciaTroca = CriaValorParaXML(Info.TransferenciaOuTroca)
            Return l
        End Function


#End Region


        ''' <summary>
        ''' Returns "Não há registos." when no usable rows remain, and writes no file in that case;
        ''' otherwise it returns whatever GetErrosValidacao reports for the written file. Lista may
        ''' be Nothing, and then it is loaded from the stored trial balance for the school, year and
        ''' period.
        ''' </summary>
        Public Function CreateXML_Balancete(IdEscola As Integer, AnoEconomico As Integer, NIFEscola As String,
                                         Lista As List(Of DTOBalancetePOC), CaminhoFicheiro As String, CaminhoXSD As String, Mes As Integer,
                                         LstFicheiroXSDGlobalTypes As List(Of String), DataInicio As Date, DataFim As Date) As String

            If Lista Is Nothing Then
                Dim DalMapa = New MapaBalanceteService()
                Dim PKAno = (New AnoEconomicoConfService).GetPKAnoEconomico(IdEscola, AnoEconomico)
                Dim BalanceteMes = Mes
                ' Months 13 and 14 are not stored balance months, so each is converted, using
                ' DataInicio, to the month whose stored trial balance is loaded; any other Mes is
                ' used as is.
                If Mes = 13 Then
                    BalanceteMes = DTOContaGerenciaDados.DaMes13ParaBalancete(DataInicio)
                ElseIf Mes = 14 Then
                    BalanceteMes = DTOContaGerenciaDados.DaMes14ParaBalancete(DataInicio)
                End If
                Dim PKCont As Integer = DalMapa.GetPKBalancete(IdEscola, PKAno, BalanceteMes, DataInicio, DataFim)
                Lista = DalMapa.GetBalancetePOC(PKCont, AnoEconomico, True)
            End If

            ' Keeps only rows whose account starts with a digit from 0 to 8, so accounts starting
            ' with 9 or any other character are dropped before the empty check below.
            Lista = Lista.FindAll(Function(x) {"0", "1", "2", "3", "4", "5", "6", "7", "8"}.Contains(Mid(x._ContaPoc, 1, 1)))

            If Lista.Count = 0 Then
                Return "Não há registos."
            Else

                Dim DicContasDados = MapeadorPOC_Oficial.GetDicContaDadosConta(AnoEconomico)

                ' These are members of the partial class, not locals, so they stay set on the
                ' instance after this call returns.
                CaminhoFicheiroXML = CaminhoFicheiro
                NumeroLinhasParaErrosXML = 10

                Dim xmlBalanco As New BA
                xmlBalanco.Cabecalho = New BACabecalho()
                xmlBalanco.Cabecalho.Ano = AnoEconomico.ToString
                xmlBalanco.Cabecalho.Data = Date.Now.ToString("yyyy-MM-ddTHH:mm:ss")
                xmlBalanco.Cabecalho.DataAutorizacaoTribunalContas = ""
                xmlBalanco.Cabecalho.DataAutorizacaoTribunalContasSpecified = False
                xmlBalanco.Cabecalho.DataLimiteEntregaContaGerencia = ""
                xmlBalanco.Cabecalho.DataLimiteEntregaContaGerenciaSpecified = False
                xmlBalanco.Cabecalho.Entidade = NIFEscola
                xmlBalanco.Cabecalho.Periodicidade = PeriodicidadeBA.M
                ' The period is the month padded to three digits, so 3 becomes "003" and 13
                ' becomes "013".
                xmlBalanco.Cabecalho.Periodo = Mes.ToString.PadLeft(3, "0"c)
                xmlBalanco.Cabecalho.PlanoContasLocal = PlanoContasLocal

                Dim PlanoContasCentral = Get_PlanoContasCentral(AnoEconomico)
                ' Only accounts with TipoConta "M" are indexed, so an account the central plan
                ' lists under any other type gets no central mapping below.
                Dim PlanoMovimento = PlanoContasCentral.FindAll(Function(x) x.TipoConta = "M")
                Dim DicPlanoCentralSemPontos = ContaPlanoCentral.ToDicionaryContaSemPontos(PlanoMovimento)

                ' IdRegistoResumo numbers the account records from 1 in list order, and the eight
                ' totals add up across all accounts for the summary block.
                Dim LstBA As New List(Of BARegisto)
                Dim IdRegistoResumo As Integer = 1
                Dim TotalAnoAnteriorCredito As Decimal = 0
                Dim TotalAnoAnteriorDebito As Decimal = 0
                Dim TotalAtualCredito As Decimal = 0
                Dim TotalAtualDebito As Decimal = 0
                Dim TotalAcumuladoCredito As Decimal = 0
                Dim TotalAcumuladoDebito As Decimal = 0
                Dim TotalSaldoCredito As Decimal = 0
                Dim TotalSaldoDebito As Decimal = 0

                For Each Reg As DTOBalancetePOC In Lista

                    Dim Ireg As New BARegisto
                    Ireg.Atividade = ""
                    ' Spaces are removed from the row's account before any lookup, so the
                    ' central-plan match, DicContasDados and GetTipoEconomicaDaConta all see the
                    ' compact form.
                    Reg._ContaPoc = Reg._ContaPoc.Replace(" ", "")
                    Dim contaLocal = Reg._ContaPoc
                    Dim contaCentral As String = ""
                    ' contaCentral stays empty when the account has no movement-type entry in the
                    ' central plan.
                    Dim DicPlanoCentralSemPontosComValor = DicPlanoCentralSemPontos.Where(Function(x) x.Key = contaLocal)
                    If DicPlanoCentralSemPontosComValor.Count > 0 Then
                        contaCentral = DicPlanoCentralSemPontosComValor.First.Value.ContaCentral
                    End If

                    ' For 2019 onward, in periods 13 and 14, accounts starting with "0" other than
                    ' "07" are replaced outright by their central account. "07" accounts, and
                    ' every account in any other year or period, are reshaped with
                    ' ContaLocalToEstruturaCentral instead.
                    If AnoEconomico >= 2019 AndAlso contaLocal.StartsWith("0") AndAlso Mes.IsIn(13, 14) Then
                        If contaLocal.StartsWith("07") Then
                            contaLocal = ContaPlanoCentral.ContaLocalToEstruturaCentral(contaCentral, contaLocal)
                        Else
                            contaLocal = contaCentral
                        End If
                    Else
                        contaLocal = ContaPlanoCentral.ContaLocalToEstruturaCentral(contaCentral, contaLocal)
                    End If


                    Dim ff = ""
                    Dim act = ""
                    Dim ec = ""
                    ' These are the defaults used when DicContasDados has no entry for the
                    ' account: empty funding, activity and classification, and a measure of "017".
                    Dim pg = "017"
                    If DicContasDados.ContainsKey(Reg._ContaPoc) Then
                        Dim lst = DicContasDados(Reg._ContaPoc)
                        If lst.Count > 0 Then
                            ' Only the first mapping entry for the account is used, even when
                            ' several are listed.
                            Dim obj0 = lst(0)
                            ff = obj0._FonteFinanc
                            act = obj0._Actividade
                            ' The classification loses its dots and is right-padded with zeros to
                            ' ten characters, so "02.01.03" becomes "0201030000".
                            ec = obj0._Classificacao.Replace(".", "").PadRight(10, "0"c)
                            ' A six-character funding code is split in two: for "123456", the
                            ' measure becomes "456" and the funding code becomes "123". Codes of
                            ' any other length keep the default measure.
                            If ff.Length = 6 Then
                                pg = Right(ff, 3)
                                ff = ff.Substring(0, 3)
                            End If
                        End If
                    End If


                    Ireg.ContaLocal = GetContaPlanoCentralSemLetras(AnoEconomico, contaLocal)
                    Ireg.Economica = ec
                    Ireg.FonteFinanciamento = FFService.GetConversaoFFParaXml(AnoEconomico, ff)
                    Ireg.Funcional = ""
                    Ireg.ID_Registo = IdRegistoResumo.ToString
                    Ireg.Medida = pg
                    ' Every account record gets this same fixed partner tax number.
                    Ireg.NIFEntidadeParceira = "999999990"
                    Ireg.Programa = Programa
                    Ireg.Projeto = Projeto
                    Ireg.TipoEconomica = GetTipoEconomicaDaConta(Reg._ContaPoc)
                    Ireg.TipoMovimento = "NA"
                    Ireg.TipoOrcamento = If(Left(Reg._ContaPoc, 2) = "02", "E", "NA") ' nos patrimoniais é NA
                    Ireg.Atividade = act

                    ' Each account gets exactly four detail lines, numbered 1 to 4 by
                    ' ContadorDetalhe and tagged R1 to R4 in this order, all pointing back to the
                    ' account's ID_Registo.
                    Dim lstresumo As New List(Of BARegistoDetalheResumo)
                    Dim ContadorDetalhe = 1

                    Dim ird_palceholder As BARegistoDetalheResumo
                    ird_palceholder = New BARegistoDetalheResumo
                    ird_palceholder.Credito = CriaValorParaXML(Reg._AnoAnteriorCredito)
                    ird_palceholder.Debito = CriaValorParaXML(Reg._AnoAnteriorDebito)
                    ' Totals are rounded to two decimal places after each addition, so the summary
                    ' is the sum of rounded steps and not a rounding of the raw sum.
                    TotalAnoAnteriorCredito = UtilService.Arredonda(TotalAnoAnteriorCredito + CDec(Reg._AnoAnteriorCredito), 2)
                    TotalAnoAnteriorDebito = UtilService.Arredonda(TotalAnoAnteriorDebito + CDec(Reg._AnoAnteriorDebito), 2)
                    ird_palceholder.ID_DetalheResumo = ContadorDetalhe.ToString
                    ird_palceholder.ID_Registo = Ireg.ID_Registo.ToString
                    ird_palceholder.SaldosEMovimentos = RubricaBA.R1
                    lstresumo.Add(ird_palceholder)
                    ContadorDetalhe += 1

                    ird_palceholder = New BARegistoDetalheResumo
                    ird_palceholder.Credito = CriaValorParaXML(Reg._AtualCredito)
                    ird_palceholder.Debito = CriaValorParaXML(Reg._AtualDebito)
                    TotalAtualCredito = UtilService.Arredonda(TotalAtualCredito + CDec(Reg._AtualCredito), 2)
                    TotalAtualDebito = UtilService.Arredonda(TotalAtualDebito + CDec(Reg._AtualDebito), 2)
                    ird_palceholder.ID_DetalheResumo = ContadorDetalhe.ToString
                    ird_palceholder.ID_Registo = Ireg.ID_Registo.ToString
                    ird_palceholder.SaldosEMovimentos = RubricaBA.R2
                    lstresumo.Add(ird_palceholder)
                    ContadorDetalhe += 1

                    ird_palceholder = New BARegistoDetalheResumo
                    ' The accumulated line adds the row's stored accumulated value, the prior-year
                    ' value and the current value. For example, credits of 100, 20 and 5 give 125.
                    ' The rounded result is used both for the line and for the running total.
                    Dim AcumC = UtilService.Arredonda(CDec(Reg._AcumuladoCredito + Reg._AnoAnteriorCredito + Reg._AtualCredito), 2)
                    Dim AcumD = UtilService.Arredonda(CDec(Reg._AcumuladoDebito + Reg._AnoAnteriorDebito + Reg._AtualDebito), 2)
                    ird_palceholder.Credito = CriaValorParaXML(AcumC)
                    ird_palceholder.Debito = CriaValorParaXML(AcumD)
                    TotalAcumuladoCredito = UtilService.Arredonda(TotalAcumuladoCredito + AcumC, 2)
                    TotalAcumuladoDebito = UtilService.Arredonda(TotalAcumuladoDebito + AcumD, 2)
                    ird_palceholder.ID_DetalheResumo = ContadorDetalhe.ToString
                    ird_palceholder.ID_Registo = Ireg.ID_Registo.ToString
                    ird_palceholder.SaldosEMovimentos = RubricaBA.R3
                    lstresumo.Add(ird_palceholder)
                    ContadorDetalhe += 1

                    ' The balance line uses the row's stored balances as they are. They are not
                    ' worked out from the movement lines above.
                    ird_palceholder = New BARegistoDetalheResumo
                    ird_palceholder.Credito = CriaValorParaXML(Reg._SaldoCredito)
                    ird_palceholder.Debito = CriaValorParaXML(Reg._SaldoDebito)
                    TotalSaldoCredito = UtilService.Arredonda(TotalSaldoCredito + CDec(Reg._SaldoCredito), 2)
                    TotalSaldoDebito = UtilService.Arredonda(TotalSaldoDebito + CDec(Reg._SaldoDebito), 2)
                    ird_palceholder.ID_DetalheResumo = ContadorDetalhe.ToString
                    ird_palceholder.ID_Registo = Ireg.ID_Registo.ToString
                    ird_palceholder.SaldosEMovimentos = RubricaBA.R4
                    lstresumo.Add(ird_palceholder)
                    ContadorDetalhe += 1

                    Ireg.DetalheResumo = lstresumo.ToArray
                    LstBA.Add(Ireg)

                    IdRegistoResumo += 1
                Next
                xmlBalanco.Registos = LstBA.ToArray

                Dim LstBAResumo As New List(Of BAResumo)
                IdRegistoResumo = 1
                Dim SomaLineAnoAnteriorCredito = New BAResumo
                SomaLineAnoAnteriorCredito.Credito = CriaValorParaXML(TotalAnoAnteriorCredito)
                SomaLineAnoAnteriorCredito.Debito = CriaValorParaXML(TotalAnoAnteriorDebito)
                SomaLineAnoAnteriorCredito.ID_Resumo = IdRegistoResumo.ToString
                SomaLineAnoAnteriorCredito.SaldosEMovimentos = RubricaBA.R1
                LstBAResumo.Add(SomaLineAnoAnteriorCredito)
                IdRegistoResumo += 1

                Dim SomaLineAtual = New BAResumo
                SomaLineAtual.Credito = CriaValorParaXML(TotalAtualCredito)
                SomaLineAtual.Debito = CriaValorParaXML(TotalAtualDebito)
                SomaLineAtual.ID_Resumo = IdRegistoResumo.ToString
                SomaLineAtual.SaldosEMovimentos = RubricaBA.R2
                LstBAResumo.Add(SomaLineAtual)
                IdRegistoResumo += 1

                Dim SomaLineAcumulado = New BAResumo
                SomaLineAcumulado.Credito = CriaValorParaXML(TotalAcumuladoCredito)
                SomaLineAcumulado.Debito = CriaValorParaXML(TotalAcumuladoDebito)
                SomaLineAcumulado.ID_Resumo = IdRegistoResumo.ToString
                SomaLineAcumulado.SaldosEMovimentos = RubricaBA.R3
                LstBAResumo.Add(SomaLineAcumulado)
                IdRegistoResumo += 1

                Dim SomaLineSaldo = New BAResumo
                SomaLineSaldo.Credito = CriaValorParaXML(TotalSaldoCredito)
                SomaLineSaldo.Debito = CriaValorParaXML(TotalSaldoDebito)
                SomaLineSaldo.ID_Resumo = IdRegistoResumo.ToString
                SomaLineSaldo.SaldosEMovimentos = RubricaBA.R4
                LstBAResumo.Add(SomaLineSaldo)
                IdRegistoResumo += 1

                xmlBalanco.LstResumo = LstBAResumo.ToArray

                Dim CreateXML As New System.Xml.Serialization.XmlSerializer(GetType(BA))

                ' StreamWriter creates or overwrites the file at CaminhoFicheiro. The writer is
                ' closed before validation, so GetErrosValidacao reads the complete file.
                Using writer As New StreamWriter(CaminhoFicheiro)
                    CreateXML.Serialize(writer, xmlBalanco)
                End Using

                Return GetErrosValidacao(CaminhoFicheiro, CaminhoXSD, LstFicheiroXSDGlobalTypes)

            End If

        End Function


        ''' <summary>
        ''' Classifies accounts starting with "0" as "R" or "D" by prefix, and returns an empty
        ''' string for every other account. The branches are tested in order, so "0712" returns "R"
        ''' through "071" and "0795" returns "" because it matches no prefix. An account starting
        ''' with "1" also returns "" at the first test.
        ''' </summary>
        Private Function GetTipoEconomicaDaConta(Conta As String) As String
            If Not Left(Conta, 1) = "0" Then
                Return ""
            ElseIf Left(Conta, 2).IsIn("01", "03") Then
                Return "R"
            ElseIf Left(Conta, 3) = "071" Then
                Return "R"
            ElseIf Left(Conta, 4) = "0791" Then
                Return "R"
            ElseIf Left(Conta, 2).IsIn("02", "04") Then
                Return "D"
            ElseIf Left(Conta, 3) = "072" Then
                Return "D"
            ElseIf Left(Conta, 4) = "0792" Then
                Return "D"
            Else
                Return ""
            End If
        End Function


    End Class
End Namespace
