' Stands in for the EncerramentoOrcamentalService members its callers use.
Imports ContabilidadeDAL.DALDTOs.AberturaEncerramento

Namespace DAL
    Partial Public Class EncerramentoOrcamentalService

        ''' <summary>
        ''' Regista o encerramento do compromisso (ligação ao compromisso aberto no ano seguinte).
        ''' </summary>
        Private Sub SaveEncerramentoCompromissos(IDEscola As Integer, AnoEncerramento As Integer, Compromisso As Compromisso, ComObrigacao As Boolean, NomeLog As String)
            ' Builds the row that links the two commitments: FK_Encargo is the closing-year
            ' commitment and FK_EncargoAbertura is the one opened in the next year. The link is
            ' only meaningful once PkEnc_AnoN1 holds the new key, which
            ' CopiaCompromissoContabilidade writes back into the ByRef Compromisso after saving
            ' the new commitment.
            Dim CompEncerramento As New DALContab.D_EncerramentoCompromisso()
            CompEncerramento.FK_Encargo = Compromisso.PkEnc
            CompEncerramento.FK_EncargoAbertura = Compromisso.PkEnc_AnoN1
            CompEncerramento.FK_Escola = IDEscola
            CompEncerramento.RegistoASE = Compromisso.RegistoASE
            CompEncerramento.AnoEncerramento = AnoEncerramento
            CompEncerramento.CompComObrigacao = ComObrigacao
            CompEncerramento.Save(NomeLog)
        End Sub

        ''' <summary>
        ''' Carries one unpaid commitment of the accounting register into the opening year, the
        ''' non-SASE sibling of CopiaCompromissoContabilidadeASE: new needs list (FSEService.GravaRelacaoNecessidades
        ''' pattern), new commitment through EncargosService.SaveEncargo, closing of the old one and the
        ''' opening postings. Returns Nothing when the commitment is already closed or not found.
        ''' </summary>
        Private Function CopiaCompromissoContabilidade(ByVal IDEscola As Integer,
                                                       ByVal AnoEncerramento As Integer,
                                                       ByVal AnoAbertura As Integer,
                                                       ByRef Comp As Compromisso,
                                                       ByVal DataAbertura As Date,
                                                       ByVal ComObrigacao As Boolean,
                                                       ByVal DcIdEncargo_RequisitanteTipoRelacao As Dictionary(Of Integer, Tuple(Of Integer, Integer)),
                                                       ByVal DicContaAnalitica As Dictionary(Of String, DALDTOs.DTODadosAnalitica),
                                                       ByVal DcConversaoClEconomica As Dictionary(Of Integer, DALDTOs.DTOClassificacaoEconomica)) As ResultadoOperacao

            ' The log name is read once, so every save and log call in this run uses the same
            ' value.
            Dim LogParaGuardar As String = NomeParaLOG
            Dim Erros As New List(Of String)
            Dim ValidacaoService As New ValidacaoService
            Dim EncargosService As New EncargosService
            Dim ContasEncService As New ContasEncerramentoOrcamentalService
            Dim AnoEconomicoConfService As New AnoEconomicoConfService
            Dim ContasService As New ContasService
            Dim RelNecessidadesService As New RelacaoNecessidadesService
            Dim ContaRelNEcService As New ContasRelNecessidadesService
            Dim ContabilidadeAnaliticaService As New ContabilidadeAnaliticaService

            ' An already closed commitment returns Nothing rather than an error list, so a caller
            ' has to treat Nothing as skipped, not as a failure or a success.
            If CheckCompromissoEncerrado(Comp.PkEnc, False) Then Return Nothing

            Dim EncargoAnt As DALDTOs.DTOEncargo = EncargosService.GetEncargo(Comp.PkEnc)
            If EncargoAnt Is Nothing Then Return Nothing

            ' A commitment that already has a payment date is not carried over. The result holds
            ' only this error and no new Encargo, and nothing has been written yet.
            If IsDate(EncargoAnt.Data_Pagamento) Then
                Erros.Add(String.Concat("Compromisso a transitar nº :", EncargoAnt.Numero_Compromisso, " já tem data de pagamento em ", UtilService.CDateMinha(EncargoAnt.Data_Pagamento)))
                Return New ResultadoOperacao(Erros, Nothing, Nothing, Nothing)
            End If

            ' Only the closing-year postings of the old commitment that were not annulled are
            ' kept. Both the result-account lookup and the class-2 supplier account copy further
            ' down read this list.
            Dim LsLancPocEncargoAnoEncer = ContasService.GetLancamentoContaPOC_Encargos(EncargoAnt.PK_Encargo, AnoEncerramento)
            LsLancPocEncargoAnoEncer = ContasService.GetLancamentosSemAnulacoes(LsLancPocEncargoAnoEncer)

            'Tentar obter Conta de Resultados
            Dim LancPocResult = LsLancPocEncargoAnoEncer.Find(Function(x) Strings.Left(x._ContaPOC, 1).IsIn({"3", "4", "6"}))
            ' The first remaining posting whose account starts with 3, 4 or 6 supplies the result
            ' account for the opening postings. Only the part before '#' is kept, with the dots
            ' removed, so "62.1.3#05" becomes "6213". The value stays empty when there is no such
            ' posting.
            Dim SNCExtraResultados As String = ""
            If LancPocResult IsNot Nothing Then
                SNCExtraResultados = LancPocResult._ContaPOC.Split("#"c)(0).Replace(".", "")
            End If

            'Obter próximo Nº Compromisso, de Obrigação,  Requisição e Relação Necessidades
            Dim NumNovoComp As Integer = EncargosService.GetUltimoNumeroData_Compromisso(IDEscola, AnoAbertura, False).Numero_Compromisso + 1
            Dim NumNovaObrig As Integer = 0
            If ComObrigacao Then NumNovaObrig = EncargosService.GetUltimoNumeroRDF(AnoAbertura) + 1
            Dim NumNovaRequis As Integer = EncargosService.GetUltimoNumeroRequisicao(AnoAbertura) + 1
            Dim NumNovaRelNec As Integer = RelNecessidadesService.GetUltimoNumeroRelacao(AnoAbertura) + 1
            Dim NumNovoCabimento As Integer = RelNecessidadesService.GetUltimoNumeroCabimento(AnoAbertura) + 1

            'Criar dados do Novo Encargo
            Dim Encargo As DALDTOs.DTOEncargo = EncargoAnt.DeepClone
            ' The clone becomes a new record with key 0, fresh numbers and cleared codes. Request
            ' and RDF dates move to the opening date only where the old commitment had a date, so
            ' an empty date stays empty.
            Encargo.PK_Encargo = 0
            Encargo.Numero_Requisicao = NumNovaRequis
            Encargo.Codigo_Requisicao = ""
            Encargo.Numero_RDF = NumNovaObrig
            Encargo.Codigo_RDF = ""
            If IsDate(EncargoAnt.Data_Requisicao) Then Encargo.Data_Requisicao = DataAbertura.To_ddmmyyyy_ZeroPadded
            If IsDate(EncargoAnt.Data_RDF) Then Encargo.Data_RDF = DataAbertura.To_ddmmyyyy_ZeroPadded
            Encargo.Data_AutorizacaoPag = ""

            'BUSCAR O PK DO FOLIO NO NOVO ANO
            Dim FolioNovoAno As Integer = 0
            ' The opening-year folio is looked up by a different method depending on AnoAbertura.
            ' The order of the tests matters, because 2025 also satisfies the >= 2023 test and
            ' must be caught first. Years before 2023 use the oldest method.
            If AnoAbertura = 2025 Then
                FolioNovoAno = AnoEconomicoConfService.GetPKFolioV2025_ativ511(EncargoAnt.FK_Folio, AnoAbertura)
            ElseIf AnoAbertura >= 2023 Then
                FolioNovoAno = AnoEconomicoConfService.GetPKFolioV2023(EncargoAnt.FK_Folio, AnoAbertura)
            Else
                FolioNovoAno = AnoEconomicoConfService.GetPKFolioV2(EncargoAnt.FK_Folio, AnoAbertura)
            End If

            ' A key of 0 means the old folio has no counterpart in the opening year. The old folio
            ' is loaded only to name its type in the error message, and the run stops before any
            ' write.
            If FolioNovoAno = 0 Then
                Dim fol As New DALContab.D_Folio(EncargoAnt.FK_Folio)
                Erros.Add(String.Concat("Fólio (", fol.TipoFolio, ") inexistente no ano de abertura ", AnoAbertura, " relativo ao compromisso a transitar nº :", EncargoAnt.Numero_Compromisso))
                Return New ResultadoOperacao(Erros, Nothing, Nothing, Nothing)
            End If
            ' The opening-year folio supplies the financing source, activity and descriptions that
            ' are copied onto every needs-list line below.
            Dim Folio As DALDTOs.DTOFolio = (New FolioService).GetDadosFolio(FolioNovoAno)

            Encargo.Data_Compromisso = DataAbertura.To_ddmmyyyy_ZeroPadded
            Encargo.FK_Folio = FolioNovoAno

            If DcConversaoClEconomica.ContainsKey(EncargoAnt.FK_ClassificacaoEconomica) Then
                Dim ClConv = DcConversaoClEconomica.Item(EncargoAnt.FK_ClassificacaoEconomica)
                Encargo.FK_ClassificacaoEconomica = ClConv.PK_ClassificacaoEconomica
                Encargo.Classificacao_Economica = ClConv.Classificacao_Economica
                If AnoAbertura >= 2023 Then Encargo.Classificacao_Economica = ClConv.ToDotFormat_C1C2C3ALSA
            End If

            ' Only when closing 2020: FF starting with "443" and classification 04.03.01.* are moved to 02.01.05.
            If AnoEncerramento = 2020 Then
                If Strings.Left(Folio.Descricao_FonteFinanciamento, 3) = "443" AndAlso Encargo.Classificacao_Economica.StartsWith("04.03.01") Then
                    Dim ClEconomicaService As New ClassificacaoEconomicaService
                    Encargo.Classificacao_Economica = "02.01.05"
                    Encargo.FK_ClassificacaoEconomica = ClEconomicaService.GetPKClassificacaoEconomica(Encargo.Classificacao_Economica)
                End If
            End If
            ' These links point to records of the old year, so they are cleared before the
            ' commitment is saved again as a new one.
            Encargo.FK_FolhaCofre = 0
            Encargo.Numero_Compromisso = NumNovoComp
            Encargo._FKRubricaOrcamentalColuna6 = 0
            Encargo._FKEncargoEstornado = 0

            'PRODUTOS E LINHAS DA RELACAO DE NECESSIDADES
            Dim DtoProdNovo As New List(Of DALDTOs.DTOEncargoProduto)
            Dim RNValores As New List(Of DALDTOs.DTORelacaoNecessidadesValor)
            Dim TotalSTC As Double = 0
            Dim ValorSI As DALDTOs.DTORelacaoNecessidadesValor = Nothing
            Dim ValorMaior As DALDTOs.DTORelacaoNecessidadesValor = Nothing
            ' Each old product yields one new product and one needs-list line, in the same order.
            ' The matching by position after the save depends on that order. Each new product
            ' points at the new needs-list and cabimento numbers.
            For Each p In EncargosService.GetProdutosEncargo(EncargoAnt.PK_Encargo)
                DtoProdNovo.Add(New DALDTOs.DTOEncargoProduto(0, p.FK_Produto, 0, NumNovaRelNec, p.Nome_Produto, p.PrecoUnitario_SemIva, p.FK_Iva, p.Valor_Iva, p.Quantidade_Requisitada, p.Preco_SemIva, p.Nota_Credito,
                                                              p.QuantidadeRequisitada_Inicial, p.PrecoSemIva_Inicial, p.FKIva_Inicial, p.ValorIva_Inicial, NumNovoCabimento, Nothing, p._ValorAcertoParaIva, False))

                ' The line total with VAT is the absolute net price rounded to 2 places, plus VAT
                ' when the rate is positive. For example, a net price of 100.004 at a rate of 0.23
                ' gives 100.00, then 123.00.
                Dim vSTC As Double = Math.Abs(p.Preco_SemIva)
                Dim vCoIVA As Double = Arredonda(vSTC, 2)
                If p.Valor_Iva > 0 Then vCoIVA = Arredonda(vCoIVA + (vCoIVA * p.Valor_Iva), 2)

                Dim Valor As New DALDTOs.DTORelacaoNecessidadesValor(0, p.FK_Produto, p.Nome_Produto, p.Quantidade_Requisitada, vSTC, p.FK_Iva, p.Valor_Iva.ToString("0.00"), vCoIVA, 0,
                                                                     Encargo.FK_ClassificacaoEconomica, Encargo.Classificacao_Economica, FolioNovoAno, Folio.Tipo_Folio.ToString, Folio.Descricao_Folio,
                                                                     Folio.Descricao_FonteFinanciamento, Folio.Descricao_Atividade, True, True, NumNovaRequis.ToString, NumNovaObrig.ToString, 0, 0, 0, "", "", False, Nothing, Date.MinValue, "")
                RNValores.Add(Valor)
                ' TotalSTC adds up the VAT-inclusive line totals. The line carrying a VAT
                ' adjustment (_ValorAcertoParaIva not zero) is remembered, and the last such line
                ' wins if there are several.
                TotalSTC += vCoIVA
                If p._ValorAcertoParaIva <> 0.0 Then ValorSI = Valor
                ' The comparison is strictly greater, so on a tie the first of the largest lines
                ' is kept.
                If ValorMaior Is Nothing OrElse Valor.ValorTotal_ComIva > ValorMaior.ValorTotal_ComIva Then ValorMaior = Valor
            Next
            TotalSTC = Arredonda(TotalSTC, 2)

            ' The rounding difference goes to one line so the needs list adds up to the commitment total.
            Dim Dif As Double = Arredonda(Encargo.Valor_TotalComIva - TotalSTC, 2)
            ' The rounding difference goes to the VAT-adjustment line if there is one, and
            ' otherwise to the largest line. When there are no lines, nothing is adjusted. For
            ' example, a commitment total of 123.01 against line totals of 123.00 gives a Dif of
            ' 0.01. The chosen line's total becomes 123.01, and its unit value is recomputed as
            ' 123.01 / 1.23 = 100.008, rounded to 3 places.
            If Dif <> 0.0 AndAlso RNValores.Count > 0 Then
                Dim Acertar = If(ValorSI, ValorMaior)
                Acertar.ValorTotal_ComIva = Arredonda(Acertar.ValorTotal_ComIva + Dif, 2)
                Acertar.Valor_Unitario = Arredonda(Acertar.ValorTotal_ComIva / (1.0 + CDbl(Acertar.Valor_IVA)), 3)
            End If

            'CRIAR OS DADOS DA RELACAO DE NECESSIDADES
            Dim FKRequisitante As Integer = 0
            Dim TipoRelReq As Integer = 0
            ' The requester and the relation type come from the caller's dictionary, keyed by the
            ' old commitment's key. A missing entry leaves both at 0.
            If DcIdEncargo_RequisitanteTipoRelacao.ContainsKey(EncargoAnt.PK_Encargo) Then
                FKRequisitante = DcIdEncargo_RequisitanteTipoRelacao.Item(EncargoAnt.PK_Encargo).Item1
                TipoRelReq = DcIdEncargo_RequisitanteTipoRelacao.Item(EncargoAnt.PK_Encargo).Item2
            End If
            Dim DataRN As String = DataAbertura.To_ddmmyyyy_ZeroPadded
            ' Every date on the new needs list is the opening date. The financing-source measure
            ' is read for the opening year and the opening folio's source.
            Dim RelNecessidades As New DALDTOs.DTORelacaoNecessidades(0, NumNovaRelNec, "", DataRN, FKRequisitante, "", "", "", "", DataRN, "", DataRN, "", DataRN, DataRN, False, 0.0, False, TipoRelReq, "", 0, Nothing,
                                                                        NumNovoCabimento, Nothing, False, FFService.GetMedidaNumeroFF(AnoAbertura, Folio.Descricao_FonteFinanciamento))

            'Criar contas relacao necessidades (validadas antes de gravar)
            Dim DescRelNec As String = $"Relação Necess. Nº {NumNovaRelNec}"
            ' These postings are built with list key 0 only so their accounts can be checked
            ' before anything is saved. They are rebuilt with the real key once the needs list is
            ' stored.
            Dim LsRelLancPoc As List(Of DALDTOs.DTOLancamentoContaPOC) = ContaRelNEcService.CreateLancamentoPOC_RelNecessidades(AnoAbertura, IDEscola, 0, DataAbertura, RNValores, DescRelNec)

            ' The returned list holds the invalid account codes. Any entry stops the run, with
            ' those codes appended to the message, and this still happens before any write.
            Dim CodPocValidar = ValidacaoService.CheckContasPocValidas(AnoAbertura, (From l In LsRelLancPoc Select l._ContaPOC).Distinct().ToList())
            If CodPocValidar.Count > 0 Then
                Erros.Add(String.Concat("Contas de abertura inválidas para elaborar a Rel. Nec. relativa ao compromisso a transitar nº :", EncargoAnt.Numero_Compromisso))
                Erros.AddRange(CodPocValidar)
                Return New ResultadoOperacao(Erros, Nothing, Nothing, Nothing)
            End If

            'CRIAR CONTAS DE ORCAMENTO PARA JUSITIFICAR O ENCERRAMENTO DO COMPROMISSO
            Dim DescRdf As String = If(ComObrigacao, $"RDF Nº {Encargo.Numero_RDF} - {Encargo.Nome_Fornecedor}", $"Comp. Nº {Encargo.Numero_Compromisso} - {Encargo.Nome_Fornecedor}")

            ' The last day of the closing year is the date used when the old commitment's
            ' closing-year postings are annulled.
            Dim dataFimAnoEncer = New Date(AnoEncerramento, 12, 31)
            ' The first attempt at the opening postings passes the result account found in the
            ' closing year. The commitment key passed here is still 0, because the new commitment
            ' is saved only later.
            Dim LsLancamentos = ContasEncService.ProcessaLancamentosAberturaCompromisso(IDEscola, Encargo, Nothing, Encargo.PK_Encargo, DataAbertura, False, ComObrigacao, DescRdf, SNCExtraResultados)

            'CRIAR CONTA NO SNC
            Dim CTAResFinal = LsLancPocEncargoAnoEncer.Find(Function(x) x._ContaPOC.StartsWith("2") AndAlso x._CodigoTipoLancamento = OrigemLancamento.RDF.NomeReduzido)
            Dim CTAResAbertura = LsLancamentos.Find(Function(x) x._ContaPOC.StartsWith("2") AndAlso x._CodigoTipoLancamento = OrigemLancamento.RDF.NomeReduzido)
            If CTAResFinal IsNot Nothing AndAlso CTAResAbertura IsNot Nothing Then
                Dim PartContaFinalAnoEnc As String() = CTAResFinal._ContaPOC.Split("#"c)
                Dim PartContaAberturaAnoEnc As String() = CTAResAbertura._ContaPOC.Split("#"c)
                CTAResAbertura._ContaPOC = PartContaFinalAnoEnc(0)
                If PartContaAberturaAnoEnc.Length > 1 Then CTAResAbertura._ContaPOC &= $"#{PartContaAberturaAnoEnc(1)}"
            End If

            ' The supplier account is created in the opening year under the account number with
            ' its dots removed. This happens before the opening accounts are validated.
            If CTAResAbertura IsNot Nothing Then
                Dim ContasSNCService As New ContasSNCService
                ContasSNCService.CriarContaFornecedor(AnoAbertura, IDEscola, CTAResAbertura._ContaPOC.Split("#"c)(0).Replace(".", ""), Encargo.Nome_Fornecedor, LogParaGuardar)
            End If

            ' A retry happens only when a result account was passed and the single invalid account
            ' starts with 4 or 6. In that case the postings are rebuilt without the result account
            ' and checked again. Any invalid account left afterwards stops the run.
            CodPocValidar = ValidacaoService.CheckContasPocValidas(AnoAbertura, (From l In LsLancamentos Select l._ContaPOC).Distinct().ToList())
            If SNCExtraResultados <> "" AndAlso CodPocValidar.Count = 1 AndAlso CodPocValidar.First().StartsWithAny({"4", "6"}.ToList()) Then
                LsLancamentos = ContasEncService.ProcessaLancamentosAberturaCompromisso(IDEscola, Encargo, Nothing, Encargo.PK_Encargo, DataAbertura, False, ComObrigacao, DescRdf, "")
                CodPocValidar = ValidacaoService.CheckContasPocValidas(AnoAbertura, (From l In LsLancamentos Select l._ContaPOC).Distinct().ToList())
            End If

            If CodPocValidar.Count > 0 Then
                Erros.Add(String.Concat("Contas de abertura inválidas relativo ao compromisso a transitar nº :", EncargoAnt.Numero_Compromisso))
                Erros.AddRange(CodPocValidar)
                Return New ResultadoOperacao(Erros, Nothing, Nothing, Nothing)
            End If

            ' Read while the closing-year entries of the old commitment are still in place.
            Dim DadosAnaliticas As DALDTOs.DTOAnalitica = ContabilidadeAnaliticaService.CarregaAnaliticaEncargo(AnoEncerramento, EncargoAnt.PK_Encargo, True)

            'EFETUAR OS LANCAMENTOS DO ENCERRAMENTO DO COMPROMISSO
            ContasEncService.AnulaLancamentosEncerramentoCompromissos(IDEscola, AnoEncerramento, dataFimAnoEncer, EncargoAnt.PK_Encargo, False, LogParaGuardar, "", Nothing, False, "", "", "")

            'Gravar a relação de necessidades
            Dim RelNecSaved = RelNecessidadesService.SaveRelacaoNecessidades(RelNecessidades, DALDTOs.DTOContratacaoPublica.LinhasContratoValoresRN.CreateFromRNValores(0, False, RNValores), IDEscola, AnoAbertura, LogParaGuardar)
            ' Writes have begun at this point: the closing-year postings are annulled and the
            ' needs list is saved. Item1 is the new list key, and Item2 is what the accounts log
            ' call below receives.
            RelNecessidades.PK_RelacaoNecessidades = RelNecSaved.Item1

            ' Matches the saved lines to the products by position (same order and count).
            Dim LinhasGravadas = RelNecessidadesService.GetListaRelacaoNecessidadesValores(RelNecSaved.Item1)
            ' The saved lines are assumed to come back in product order. Math.Min keeps the loop
            ' within both lists, and any line past the shorter count keeps key 0.
            For i As Integer = 0 To Math.Min(LinhasGravadas.Count, DtoProdNovo.Count) - 1
                RNValores(i).PK_RelacaoNecessidadesValor = LinhasGravadas(i).PK_RelacaoNecessidadesValor
                DtoProdNovo(i).FK_RelacaoNecessidadesValor = LinhasGravadas(i).PK_RelacaoNecessidadesValor
            Next

            'Guardar os dados na tabela LancamentoContaPOC
            LsRelLancPoc = ContaRelNEcService.CreateLancamentoPOC_RelNecessidades(AnoAbertura, IDEscola, RelNecSaved.Item1, DataAbertura, RNValores, DescRelNec)
            ContasService.SaveLancamentoContasPOC(IDEscola, AnoAbertura, LsRelLancPoc, True, LogParaGuardar, Nothing, Nothing)

            'Guardar dados na tabela RelNecessidadesLOG
            Dim RelNecessidadesLogService As New RelNecessidadesLOGService
            RelNecessidadesLogService.SaveRelacaoNecessidadesContasLOG(RelNecSaved.Item2, AnoAbertura, LsRelLancPoc, "", LogParaGuardar)

            ' Cost centres are copied with new keys (0) but with the same centre, percentage and
            ' assigned value.
            Dim LstCentroCustos As New List(Of DALDTOs.DTOEncargoCentroCusto)
            For Each CC In EncargosService.GetCentroCustosEncargo(EncargoAnt.PK_Encargo, False)
                LstCentroCustos.Add(New DALDTOs.DTOEncargoCentroCusto(0, CC.FK_CentroCusto, CC.Nome_CentroCusto, CC.Percentagem_CentroCusto, CC.Valor_Atribuido, 0, 0))
            Next
            ' SaveEncargo returns the new key. It is stored on the DTO and written back through
            ' the ByRef Comp, together with the new commitment and RDF numbers.
            Encargo.PK_Encargo = EncargosService.SaveEncargo(Encargo, DtoProdNovo, LstCentroCustos, IDEscola, AnoAbertura, Nothing, LogParaGuardar)

            Comp.PkEnc_AnoN1 = Encargo.PK_Encargo
            Comp.NumComp_AnoN1 = Encargo.Numero_Compromisso
            Comp.NumRDFAnoN1 = Encargo.Numero_RDF

            ' Each key is reset so the postings are saved as new rows, and every posting is tied
            ' to the newly saved commitment.
            LsLancamentos.ForEach(Sub(l)
                                      l._PKLancamentoConta = 0
                                      l._FKEncargo = Encargo.PK_Encargo
                                  End Sub)
            ContasService.SaveLancamentoContasPOC(IDEscola, AnoAbertura, LsLancamentos, True, LogParaGuardar, Nothing, Nothing)

            'Guardar os dados na tabela ContaAnalitica
            Dim LsContaOrcFornecedor = LsLancamentos.FindAll(Function(l) Strings.Left(l._ContaPOC, 1) = "6" And l._PKLancamentoConta > 0)
            If LsContaOrcFornecedor.Count > 0 Then SaveAnalitica(IDEscola, DataAbertura, Encargo, LsContaOrcFornecedor, DicContaAnalitica, DadosAnaliticas)

            ' On success the error list is empty and the new Encargo travels in the result.
            Return New ResultadoOperacao(Erros, Nothing, Encargo, Nothing)
        End Function

        ''' <summary>
        ''' Month 13 closing, the sibling of ProcessaEncerramentoMes14: the future-period expenses and
        ''' revenues, the transfer of the net result, then the month 13 trial balance. The first step
        ''' that fails ends the run with its error.
        ''' </summary>
        Public Function ProcessaEncerramentoMes13(idEscola As Integer, anoEconomico As Integer, dataInicio As Date, dataFim As Date, dataMovimento As Date,
                                                  temASE As Boolean, temAlunos As Boolean, temProfissional As Boolean, temEFA As Boolean, temRecorrente As Boolean,
                                                  utilizadorLOG As String, pBar As MilaLia.Core.Shared.ProgressReporter) As List(Of String)

            ' The same list is returned whether a step fails or the trial balance runs.
            Dim errosProcessamento As New List(Of String)

            ' The three steps run in this order, each as a closure over the arguments. dataFim is
            ' passed both as the closing date and as the end of the range.
            Dim Passos As New List(Of Tuple(Of String, Action)) From {
                New Tuple(Of String, Action)("Despesas de períodos futuros", Sub() EncerraDespesasPeriodosFuturos(idEscola, anoEconomico, dataFim, pBar, dataInicio, dataFim)),
                New Tuple(Of String, Action)("Receitas de períodos futuros", Sub() EncerraReceitasPeriodosFuturos(idEscola, anoEconomico, dataFim, pBar, dataInicio, dataFim)),
                New Tuple(Of String, Action)("Transferência do resultado líquido", Sub() EncerraTransferenciaResultLiquidExercicio(idEscola, anoEconomico, dataFim, pBar, dataInicio, dataFim))}

            ' Before each step, the progress bar is reset to 0–100 and labelled with the step
            ' name. The first exception returns the step name and the full exception text, so the
            ' later steps and the trial balance do not run.
            For Each Passo In Passos
                pBar.SetMinMaxProgressBar(0, 100)
                pBar.ReportProgress(0, "", Passo.Item1)
                Try
                    Passo.Item2.Invoke()
                Catch ex As Exception
                    errosProcessamento.Add("Erro: " & Passo.Item1)
                    errosProcessamento.Add(ex.ToString)
                    Return errosProcessamento
                End Try
            Next

            pBar.SetMinMaxProgressBar(0, 100)
            pBar.ReportProgress(0, "", "Recalcular balancete de contas do mês 13")
            ' The trial balance result replaces the list. When it has errors, a heading line is
            ' inserted before them.
            errosProcessamento = ProcessaMes13Balancete(idEscola, anoEconomico, dataInicio, dataFim, temAlunos, temASE, temProfissional, temEFA, utilizadorLOG, pBar)
            If errosProcessamento.Count > 0 Then errosProcessamento.Insert(0, "Erro: Recalcular balancete de contas do mês 13")

            Return errosProcessamento
        End Function

        ''' <summary>
        ''' The year's cabimentos (needs lists) for the closing: the saved closings
        ''' (GetEncerramentoCabimentoGravados) and, after them, the open lists with a balance not yet
        ''' closed, keyed like the saved ones (the SASE list when linked and TemASE).
        ''' </summary>
        Public Function GetCabimentosEncerramento(IdEscola As Integer, AnoEncerramento As Integer, TemASE As Boolean) As List(Of Cabimento)
            ' All the year's needs lists for the school are read, with both numeric filters at 0.
            ' Line values keyed by list are read for the normal side, and with TemASE for the SASE
            ' side as well; without TemASE the SASE dictionary is empty.
            Dim LstRN As List(Of DALDTOs.DTORelacaoNecessidades) = (New RelacaoNecessidadesService).GetListaRelacaoNecessidades(IdEscola, AnoEncerramento, 0, 0, TemASE)
            Dim DcValores = GetDcIdRelacaoNecListaValores(AnoEncerramento)
            Dim DcValoresASE = If(TemASE, GetDcIdRelacaoNecListaValoresASE(AnoEncerramento), New Dictionary(Of Integer, List(Of ValoresCabimento)))

            ' Saved closings come first in the result. Their hashes go into a set, so an open list
            ' that already has a saved closing is not added a second time.
            Dim Result As List(Of Cabimento) = GetEncerramentoCabimentoGravados(LstRN, DcValores, DcValoresASE, IdEscola, AnoEncerramento, TemASE)
            Dim Gravados As New HashSet(Of String)(Result.Select(Function(x) x.GetHashCabimento()))

            For Each RN As DALDTOs.DTORelacaoNecessidades In LstRN
                ' Closed lists are skipped, and so are lists whose balance rounds to 0.00, such as
                ' a balance of 0.004.
                If RN._RelacaoEncerrada OrElse UtilService.Arredonda(RN._SaldoAtual, 2) = 0 Then Continue For

                ' With TemASE and a linked SASE list, both the key and the values dictionary are
                ' the SASE ones. The pair of key and flag is what gets checked against the saved
                ' set.
                Dim RegASE As Boolean = TemASE AndAlso RN.FK_RelacaoNecessidadesSASE > 0
                Dim PkRel As Integer = If(RegASE, RN.FK_RelacaoNecessidadesSASE, RN.PK_RelacaoNecessidades)
                If Gravados.Contains(Cabimento.GetHashCabimento(PkRel, RegASE)) Then Continue For

                Dim DcIdToValores = If(RegASE, DcValoresASE, DcValores)
                Dim Rubricas As String = ""
                Dim Periodo As String = ""
                ' Classifications and folios are each joined as distinct, comma-separated texts. A
                ' list with no values gets empty texts.
                If DcIdToValores.ContainsKey(PkRel) Then
                    Rubricas = String.Join(", ", DcIdToValores(PkRel).Select(Function(x) x.Classificacao).Distinct)
                    Periodo = String.Join(", ", DcIdToValores(PkRel).Select(Function(x) x.Folio).Distinct)
                End If

                ' New entries carry key 0, the chosen list key and the current unrounded balance.
                Result.Add(New Cabimento(0, PkRel, UtilService.CDateMinha(RN.Data_Relacao), RN.NumeroCabimento, RN.Nome_Requisitante, Periodo, Rubricas, RN._SaldoAtual, False, RegASE))
            Next

            Return Result
        End Function

        ''' <summary>
        ''' Saves the analytic of the class-6 opening postings of a commitment: the old commitment's analytic
        ''' lines (DadosAnaliticas), kept where their account is in DicContaAnalitica (the analytic accounts of
        ''' the opening year), through ContabilidadeAnaliticaService.ProcessaGuardaContasAnaliticaEncargos.
        ''' </summary>
        Private Sub SaveAnalitica(IdEscola As Integer, DataAbertura As Date, Encargo As DALDTOs.DTOEncargo, LancamentosClasse6 As List(Of DALDTOs.DTOLancamentoContaPOC),
                                  DicContaAnalitica As Dictionary(Of String, DALDTOs.DTODadosAnalitica), DadosAnaliticas As DALDTOs.DTOAnalitica)
            ' Nothing is saved when either the commitment or the analytic data is missing. The
            ' same holds when no line is left after filtering.
            If Encargo Is Nothing OrElse DadosAnaliticas Is Nothing Then Return
            Dim Linhas = FiltraLinhasAnalitica(DadosAnaliticas.GetLinhasInfoAnalitica(), DicContaAnalitica)
            If Linhas.Count = 0 Then Return

            Dim SvcAnalitica As New ContabilidadeAnaliticaService
            ' The year comes from DataAbertura, and False marks this as a non-SASE record.
            SvcAnalitica.ProcessaGuardaContasAnaliticaEncargos(IdEscola, DataAbertura.Year, Linhas, Encargo.PK_Encargo, LancamentosClasse6, False, NomeParaLOG, DataAbertura)
        End Sub

        ''' <summary>
        ''' Saves the analytic of the class-6 opening postings of a SASE commitment. SASE commitments have no
        ''' analytic of their own to carry: the cost centre comes from the commitment's sector
        ''' (ContabilidadeAnaliticaService.ProcessaCentroCustosSASE), kept where its account is in
        ''' DicContaAnalitica, and is saved through ProcessaGuardaContasAnaliticaEncargos as a SASE record.
        ''' </summary>
        Private Sub SaveAnaliticaASE(IdEscola As Integer, DataAbertura As Date, Encargo As InovarServices.DALDTOsSASE.DTOEncargo, LancamentosClasse6 As List(Of DALDTOs.DTOLancamentoContaPOC),
                                     DicContaAnalitica As Dictionary(Of String, DALDTOs.DTODadosAnalitica))
            If Encargo Is Nothing Then Return
            Dim SvcAnalitica As New ContabilidadeAnaliticaService
            ' The value is the net of debits minus credits over the class-6 postings. For example,
            ' debit 100 and credit 20 give 80, which is passed on together with the commitment's
            ' sector.
            Dim Valor As Double = LancamentosClasse6.Sum(Function(x) x._ValorDebito - x._ValorCredito)
            Dim Analitica As DALDTOs.DTOAnalitica = SvcAnalitica.ProcessaCentroCustosSASE(DataAbertura.Year, DataAbertura, Valor, Encargo.fk_Setor)
            Dim Linhas = FiltraLinhasAnalitica(Analitica.GetLinhasInfoAnalitica(), DicContaAnalitica)
            If Linhas.Count = 0 Then Return

            ' True marks the record as SASE. The key used is the SASE commitment's own key.
            SvcAnalitica.ProcessaGuardaContasAnaliticaEncargos(IdEscola, DataAbertura.Year, Linhas, Encargo.PK_Encargo, LancamentosClasse6, True, NomeParaLOG, DataAbertura)
        End Sub

        ''' <summary>
        ''' The analytic lines whose account (CodNivel5) is in DicContaAnalitica; all of them when no dictionary is given.
        ''' </summary>
        Private Shared Function FiltraLinhasAnalitica(Linhas As List(Of DALDTOs.DTOAnalitica.Linha), DicContaAnalitica As Dictionary(Of String, DALDTOs.DTODadosAnalitica)) As List(Of DALDTOs.DTOAnalitica.Linha)
            ' With no lines the result is an empty list, and with no dictionary every line is
            ' kept. When filtering, lines without CodNivel5 are dropped.
            If Linhas Is Nothing Then Return New List(Of DALDTOs.DTOAnalitica.Linha)
            If DicContaAnalitica Is Nothing Then Return Linhas
            Return Linhas.FindAll(Function(x) x.CodNivel5 IsNot Nothing AndAlso DicContaAnalitica.ContainsKey(x.CodNivel5))
        End Function

    End Class
End Namespace
