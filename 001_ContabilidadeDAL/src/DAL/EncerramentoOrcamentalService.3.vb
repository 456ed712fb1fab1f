' Carries one open ASE commitment from the closing year into the opening year. It loads the old
' charge and checks that it is neither closed nor paid. It then clones the charge with new
' numbers, folio, funding source and economic classification, and builds a needs relation with its
' accounting entries. Both sets of accounts are validated before anything is written; only then
' are the old charge's closing entries reversed and the relation, new charge, products and entries
' saved. Order matters: numbers are read before any save, the relation is saved before its product
' keys reach the charge products, and the charge is saved before its key goes into the caller's
' Comp.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALDTOs.AberturaEncerramento
Imports ContabilidadeDAL.DALDTOs.DTOContratacaoPublica
Imports ContabilidadeDAL.DALEn
Imports ContabilidadeDAL.Shared.CDUELogs
Imports InovarServices.DALDTOs
Imports InovarServices.DALDTOsSASE
Imports InovarServices.Sige3ws36
Imports InovarServices.SIGE3WebServiceConn
Imports System.Web.UI.WebControls
Imports MilaLia.Core.Extensions
Imports ICSharpCode.SharpZipLib
Imports MilaLia.Core.Extensions.Collections
Imports MilaLia.Core.Shared
Imports ContabilidadeDAL.DALDTOs.ResultadoRubricaClassEconPOS


Namespace DAL
Partial Public Class EncerramentoOrcamentalService

    ''' <summary>
    ''' Returns Nothing when the commitment is already closed or its charge is not found, a
    ''' ResultadoOperacao holding only errors when a check fails, and one carrying the saved Encargo
    ''' on success. Comp is passed ByRef so the caller sees the new-year key and numbers written
    ''' near the end.
    ''' </summary>
    Private Function CopiaCompromissoContabilidadeASE(ByVal IDEscola As Integer,
                                                      ByVal AnoEncerramento As Integer,
                                                      ByVal AnoAbertura As Integer,
                                                      ByRef Comp As Compromisso,
                                                      ByVal DataAbertura As Date,
                                                      ByVal ComObrigacao As Boolean,
                                                      ByVal DcIdEncargo_RequisitanteTipoRelacaoASE As Dictionary(Of Integer, Integer),
                                                      ByVal NomeUtilizadorParaLOGS As String,
                                                      ByVal DicContaAnalitica As Dictionary(Of String, DTODadosAnalitica),
                                                      ByVal UsaProgramaSige3ASE As Boolean,
                                                      ByVal NomeTipoUtilizadorPrograma As String,
                                                      ByVal Sige3WebServiceUrl As String,
                                                      ByVal CallerIP As String,
                                                      ByVal DcConversaoClEconomica As Dictionary(Of Integer, DTOClassificacaoEconomica)) As ResultadoOperacao

        ' The log name is read once and passed to the save and reversal calls below, so every
        ' write of this carry-over shares it.
        Dim LogParaGuardar As String = NomeParaLOG
        ' Messages are only added before the reversal step; on success the list returned is empty.
        Dim Erros As New List(Of String)
        Dim ValidacaoService As New ValidacaoService
        Dim EncargosASEService As New InovarServices.SASE.EncargosService
        Dim EncargosService As New EncargosService
        Dim ContasEncService As New ContasEncerramentoOrcamentalService
        Dim AnoEconomicoConfService As New AnoEconomicoConfService
        Dim ContasService As New ContasService

        Dim RelNecessidadesService As New RelacaoNecessidadesService
        Dim RelNecessidadesASEService As New InovarServices.SASE.RelacaoNecessidadesService
        Dim ContaRelNEcService As New ContasRelNecessidadesService

        ' An already closed commitment gives Nothing instead of an error list, so the caller can
        ' tell "nothing to do" apart from a failure.
        If CheckCompromissoEncerrado(Comp.PkEnc, True) Then Return Nothing

        Dim EncargoASE As InovarServices.DALDTOsSASE.DTOEncargo = EncargosASEService.GetEncargo(IDEscola, Comp.PkEnc)
        If EncargoASE Is Nothing Then Return Nothing

        ' Any value IsDate accepts counts as paid and stops the carry-over; an empty or non-date
        ' payment field lets it go on.
        If IsDate(EncargoASE.Data_Pagamento) Then
            Erros.Add(String.Concat("Compromisso a transitar nº :", EncargoASE.NumeroCompromisso, " já tem data de pagamento em ", CDateMinha(EncargoASE.Data_Pagamento)))
            Return New ResultadoOperacao(Erros, Nothing, Nothing, Nothing)
        End If

        ' The closing-year entries are passed through GetLancamentosSemAnulacoes before any
        ' search, so every later Find works on the filtered list.
        Dim LsLancPocEncargoAnoEncer = ContasService.GetLancamentoContaPOC_Encargos_SASE(EncargoASE.PK_Encargo, AnoEncerramento)

        LsLancPocEncargoAnoEncer = ContasService.GetLancamentosSemAnulacoes(LsLancPocEncargoAnoEncer)

        'Tentar obter Conta de Resultados
        Dim LancPocResult = LsLancPocEncargoAnoEncer.Find(Function(x) Strings.Left(x._ContaPOC, 1).IsIn({"3", "4", "6"}))
        ' The first entry on an account starting with 3, 4 or 6 gives the extra result account:
        ' the text before the first '#' with dots removed, e.g. "62.1.1#05" gives "6211". It stays
        ' empty when no entry matches.
        Dim SNCExtraResultados As String = ""
        If LancPocResult IsNot Nothing Then
            Dim contasResultado2 = LancPocResult._ContaPOC.Split("#")
            SNCExtraResultados = contasResultado2(0).Replace(".", "")
        End If

        'Obter próximo Nº Compromisso, de Obrigação,  Requisição e Relação Necessidades
        Dim NumNovoComp As Integer = EncargosService.GetUltimoNumeroData_Compromisso(IDEscola, AnoAbertura, False).Numero_Compromisso + 1
        ' Every new number is the last one plus 1, read before any save. Without an obligation
        ' NumNovaObrig stays 0, and that 0 is copied into Numero_RDF.
        Dim NumNovaObrig As Integer = 0
        If ComObrigacao Then NumNovaObrig = EncargosService.GetUltimoNumeroRDF(AnoAbertura) + 1
        Dim NumNovaRequis As Integer = EncargosService.GetUltimoNumeroRequisicao(AnoAbertura) + 1
        Dim NumNovaRelNec As Integer = RelNecessidadesASEService.GetUltimoNumeroRelacao(IDEscola, AnoAbertura, True) + 1
        Dim NumNovoCabimento As Integer = RelNecessidadesService.GetUltimoNumeroCabimento(AnoAbertura) + 1

        'Criar dados do Novo Encargo
        Dim Encargo As InovarServices.DALDTOsSASE.DTOEncargo
        ' The clone leaves the old charge untouched. Its key is reset to 0 and later replaced by
        ' the value SaveEncargo returns, and the codes are cleared so only the new numbers remain.
        Encargo = EncargoASE.DeepClone
        Encargo.PK_Encargo = 0
        Encargo.Numero_Requisicao = NumNovaRequis
        Encargo.Codigo_Requisicao = ""

        Encargo.Numero_RDF = NumNovaObrig
        Encargo.Codigo_RDF = ""

        ' Requisition and RDF dates move to the opening date only when the old ones were dates, so
        ' an empty date stays empty; payment authorisation is always cleared.
        If IsDate(EncargoASE.Data_Requisicao) Then Encargo.Data_Requisicao = DataAbertura.To_ddmmyyyy_ZeroPadded

        If IsDate(EncargoASE.Data_RDF) Then Encargo.Data_RDF = DataAbertura.To_ddmmyyyy_ZeroPadded

        Encargo.Data_AutorizacaoPag = ""

        '3. BUSCAR O PK DO FOLIO NO NOVO ANO
        Dim FolioNovoAno As Integer = 0
        ' The folio lookup variant depends on the opening year: one for 2025, another from 2023
        ' on, an older one before. A result of 0 means no folio exists and is handled below.
        If AnoAbertura = 2025 Then
            FolioNovoAno = AnoEconomicoConfService.GetPKFolioV2025_ativ511(EncargoASE.FKFolio, AnoAbertura)
        Else
            If AnoAbertura >= 2023 Then
                FolioNovoAno = AnoEconomicoConfService.GetPKFolioV2023(EncargoASE.FKFolio, AnoAbertura)
            Else
                FolioNovoAno = AnoEconomicoConfService.GetPKFolioV2(EncargoASE.FKFolio, AnoAbertura)
            End If
        End If

        Encargo.FF = FFService.GetFF(EncargoASE.FF, AnoAbertura)

        ' D_Folio is built only to read TipoFolio for the error message.
        If FolioNovoAno = 0 Then
            Dim fol As New DALContab.D_Folio(EncargoASE.FKFolio)
            Erros.Add(String.Concat("Fólio (", fol.TipoFolio, ") inexistente no ano de abertura ", AnoAbertura, " relativo ao compromisso a transitar nº :", EncargoASE.NumeroCompromisso))
            Return New ResultadoOperacao(Erros, Nothing, Nothing, Nothing)
        End If

        Encargo.DataCompromisso = DataAbertura.To_ddmmyyyy_ZeroPadded
        Encargo.FKFolio = FolioNovoAno
        ' The classification keeps the old key unless the conversion dictionary holds it; then key
        ' and code are replaced, with the code in dotted form from opening year 2023 on.
        Encargo.FKClEconomica = EncargoASE.FKClEconomica

        If DcConversaoClEconomica.ContainsKey(EncargoASE.FKClEconomica) Then
            Dim ClConv = DcConversaoClEconomica.Item(EncargoASE.FKClEconomica)

            Encargo.FKClEconomica = ClConv.PK_ClassificacaoEconomica
            Encargo.ClEconomica = ClConv.Classificacao_Economica
            If AnoAbertura >= 2023 Then
                Encargo.ClEconomica = ClConv.ToDotFormat_C1C2C3ALSA
            End If
        End If

        ' Only for closing year 2020, one fixed funding-source prefix with one classification
        ' prefix is remapped to a fixed classification and its key is looked up. This runs after
        ' the conversion, so it tests the converted code.
        If AnoEncerramento = 2020 Then
            If Strings.Left(Encargo.FF, 3) = "443" AndAlso Encargo.ClEconomica.StartsWith("04.03.01") Then
                Dim ClEconomicaService As New ClassificacaoEconomicaService
                Encargo.ClEconomica = "02.01.05"
                Encargo.FKClEconomica = ClEconomicaService.GetPKClassificacaoEconomica(Encargo.ClEconomica)
            End If
        End If
        ' Links to a cash-sheet movement, a rubric and a reversed charge are zeroed so the new
        ' charge carries none of them.
        Encargo.FK_FolhaCofreMovimento = 0
        Encargo.NumeroCompromisso = NumNovoComp
        Encargo.FkRubricaCol6 = 0
        Encargo._FKEncargoEstornado = 0

        If (AnoAbertura = 2025) Then
            Encargo.Atividade = TabelasService.GetAtividadeCorreta(AnoAbertura, "511")
        End If

        'PRODUTOS
        Dim DtoProdVellhosSelect = EncargosASEService.GetProdutosEncargo(EncargoASE.PK_Encargo, IDEscola, True)
        ' Each old product is rebuilt with zero keys, keeping product, VAT, quantities, prices and
        ' the VAT adjustment. DtoProdNovo keeps the order of the old list, which the key copy
        ' after the relation save relies on.
        Dim DtoProdNovo As List(Of InovarServices.DALDTOsSASE.DTOEncargoProduto) = New List(Of InovarServices.DALDTOsSASE.DTOEncargoProduto)
        For Each ProdASE In DtoProdVellhosSelect

            ' Entradas
            Dim NovaEntradaProdArmazem As InovarServices.DALDTOsSASE.DTOEntradaProdutoEntradaArmazem = Nothing
            ' Warehouse entries are copied with zero keys, keeping warehouse, quantity and initial
            ' quantity, under one entry dated 1 January of the opening year. Products without
            ' entries get Nothing.
            Dim L_Entradas = ProdASE.LEntradasProduto
            If L_Entradas IsNot Nothing Then
                Dim L_EntradasNovas As New List(Of InovarServices.DALDTOsSASE.DTOEntradaProdutoArmazem)
                For Each ent In L_Entradas.EntradasProdutoArmazem
                    Dim entRequis As InovarServices.DALDTOsSASE.DTOEntradaProdutoArmazem = New InovarServices.DALDTOsSASE.DTOEntradaProdutoArmazem(0, ent.FK_Armazem, 0, ent.Quantidade, ent.Nome_Armazem, 0, ent.QuantidadeInicial)
                    L_EntradasNovas.Add(entRequis)
                Next

                Dim DataEntradaDummy As Date = New Date(AnoAbertura, 1, 1)
                NovaEntradaProdArmazem = New InovarServices.DALDTOsSASE.DTOEntradaProdutoEntradaArmazem(0, L_Entradas.Fk_Produto, L_Entradas.NomeProduto, L_Entradas.QuantidadeEntrada, 0, DataEntradaDummy, L_EntradasNovas)
                NovaEntradaProdArmazem.DataEntrada = DataEntradaDummy
            End If

            Dim DtoProd As InovarServices.DALDTOsSASE.DTOEncargoProduto = New InovarServices.DALDTOsSASE.DTOEncargoProduto(0, 0, ProdASE.FK_Produto, 0, 0, ProdASE.Nome_Produto,
                                                                                                                           ProdASE.FK_Iva, ProdASE.Valor_Iva, ProdASE.Quantidade_Requisitada, ProdASE.Preco_SemIva, ProdASE.Nota_Credito,
                                                                                                                           NovaEntradaProdArmazem, 0, ProdASE.QuantidadeRequisitadaInicial, ProdASE.PrecoSemIvaInicial, ProdASE.FK_IvaInicial,
                                                                                                                           ProdASE._ValorAcertoParaIva, False)
            DtoProdNovo.Add(DtoProd)
        Next

        'CRIAR OS DADOS DA RELACAO DE NECESSIDADES
        Dim TipoRelReq As Integer = 0
        ' The requisitioner relation type comes from the dictionary keyed by the old charge key,
        ' and is 0 when the key is absent.
        If DcIdEncargo_RequisitanteTipoRelacaoASE.ContainsKey(EncargoASE.PK_Encargo) Then TipoRelReq = DcIdEncargo_RequisitanteTipoRelacaoASE.Item(EncargoASE.PK_Encargo)
        ' The relation gets key 0, the new relation and cabimento numbers, and the opening date
        ' for its dates. Sector, activity, funding source, classification and folio are taken from
        ' the new charge so both records match.
        Dim RelNecessidadesASE As InovarServices.DALDTOsSASE.DTORelacaoNecessidades = New InovarServices.DALDTOsSASE.DTORelacaoNecessidades(
            0, TipoRelReq, Encargo.FK_Setor, IDEscola, "", NumNovaRelNec, "", DataAbertura.To_ddmmyyyy_ZeroPadded, "",
           DataAbertura.To_ddmmyyyy_ZeroPadded, DataAbertura.To_ddmmyyyy_ZeroPadded, 0, 0, "", "", "", "", AnoAbertura, Encargo.Atividade, Encargo.FF, Encargo.FKClEconomica, Encargo.ClEconomica, False, 0, Encargo.FKFolio, NumNovoCabimento)

        'Criar contas relacao necessidades
        Dim DescRelNec As String = $"Relação Necess. Nº {NumNovaRelNec}"
        ' The relation entries use the charge total with VAT and the new folio; they are validated
        ' now but saved only after the relation itself.
        Dim LsRelLancPoc As List(Of DTOLancamentoContaPOC) =
            ContaRelNEcService.CreateLancamentoPOC_RelNecessidades_SASE(
                AnoAbertura, IDEscola,
            RelNecessidadesASE.PK_RelacaoNecessidade, DataAbertura, DescRelNec,
            Encargo.Valor_TotalComIva, RelNecessidadesASE.FF,
            RelNecessidadesASE.Atividade, RelNecessidadesASE.ClEconomica,
            RelNecessidadesASE.FK_Sector, RelNecessidadesASE.Fk_ClEconomica, FolioNovoAno)

        ' Any code returned counts as invalid. The distinct accounts are checked, and a non-empty
        ' result stops the method before anything is written.
        Dim CodPocValidar = ValidacaoService.CheckContasPocValidas(AnoAbertura, (From l In LsRelLancPoc Select l._ContaPOC).Distinct().ToList())
        If CodPocValidar.Count > 0 Then
            Erros.Add(String.Concat("(ASE) - Contas de abertura inválidas para elaborar a Rel. Nec. relativa ao compromisso a transitar nº :", EncargoASE.NumeroCompromisso))
            Erros.AddRange(CodPocValidar)
            Return New ResultadoOperacao(Erros, Nothing, Nothing, Nothing)
        End If

        'CRIAR CONTAS DE ORCAMENTO PARA JUSITIFICAR O ENCERRAMENTO DO COMPROMISSO
        Dim DescRdf As String = ""
        ' The description names the RDF number when there is an obligation, otherwise the
        ' commitment number, followed by the supplier.
        If ComObrigacao Then
            DescRdf = $"RDF Nº {Encargo.Numero_RDF} - {Encargo.Nome_Fornecedor}"
        Else
            DescRdf = $"Comp. Nº {Encargo.NumeroCompromisso} - {Encargo.Nome_Fornecedor}"
        End If

        ' The last day of the closing year is the date used for reversing the old charge's closing
        ' entries.
        Dim dataFimAnoEncer = New Date(AnoEncerramento, 12, 31)
        ' The first pass hands over the extra result account, so the opening entries can reuse the
        ' closing year's result account.
        Dim LsLancamentos = ContasEncService.ProcessaLancamentosAberturaCompromisso(
            IDEscola, Nothing, Encargo, Encargo.PK_Encargo, DataAbertura, True, ComObrigacao, DescRdf, SNCExtraResultados)

        'CRIAR CONTA NO SNC
        Dim CTAResFinal = LsLancPocEncargoAnoEncer.Find(Function(x) x._ContaPOC.StartsWith("2") AndAlso x._CodigoTipoLancamento = OrigemLancamento.RDF.NomeReduzido)
        Dim CTAResAbertura = LsLancamentos.Find(Function(x) x._ContaPOC.StartsWith("2") AndAlso x._CodigoTipoLancamento = OrigemLancamento.RDF.NomeReduzido)
        If CTAResFinal IsNot Nothing AndAlso CTAResAbertura IsNot Nothing Then
            'Retirar o código de orgão  estes códigos são inseridos automaticamente
            Dim PartContaFinalAnoEnc As String() = CTAResFinal._ContaPOC.Split("#")
            Dim PartContaAberturaAnoEnc As String() = CTAResAbertura._ContaPOC.Split("#")
            CTAResAbertura._ContaPOC = PartContaFinalAnoEnc(0)
            If PartContaAberturaAnoEnc.Length > 1 Then CTAResAbertura._ContaPOC &= $"#{PartContaAberturaAnoEnc(1)}"
        End If

        ' The supplier account is created from the account before '#' with dots removed, which may
        ' be the account just replaced above.
        If CTAResAbertura IsNot Nothing Then
            Dim contasResultado2 = CTAResAbertura._ContaPOC.Split("#")
            Dim SNCExtraResultados2 = contasResultado2(0).Replace(".", "")
            Dim ContasSNCService As New ContasSNCService
            ContasSNCService.CriarContaFornecedor(AnoAbertura, IDEscola, SNCExtraResultados2, Encargo.Nome_Fornecedor, LogParaGuardar)
        End If

        ' When an extra result account was used and exactly one invalid account comes back
        ' starting with 4 or 6, the entries are rebuilt without that account and checked again.
        ' Any invalid code left after that aborts the method.
        CodPocValidar = ValidacaoService.CheckContasPocValidas(AnoAbertura, (From l In LsLancamentos Select l._ContaPOC).Distinct().ToList())
        If SNCExtraResultados <> "" AndAlso CodPocValidar.Count = 1 AndAlso CodPocValidar.First().StartsWithAny({"4", "6"}.ToList()) Then
            LsLancamentos = ContasEncService.ProcessaLancamentosAberturaCompromisso(
                IDEscola, Nothing, Encargo, Encargo.PK_Encargo, DataAbertura, True, ComObrigacao, DescRdf, "")

            CodPocValidar = ValidacaoService.CheckContasPocValidas(AnoAbertura, (From l In LsLancamentos Select l._ContaPOC).Distinct().ToList())
        End If

        If CodPocValidar.Count > 0 Then
            Erros.Add(String.Concat("Contas de abertura inválidas relativo ao compromisso a transitar nº :", EncargoASE.NumeroCompromisso))
            Erros.AddRange(CodPocValidar)
            Return New ResultadoOperacao(Erros, Nothing, Nothing, Nothing)
        End If

        'EFETUAR OS LANCAMENTOS DO ENCERRAMENTO DO NOVO COMPROMISSO
        ContasEncService.AnulaLancamentosEncerramentoCompromissos(IDEscola, AnoEncerramento, dataFimAnoEncer, EncargoASE.PK_Encargo, True, LogParaGuardar, NomeUtilizadorParaLOGS, EncargoASE, UsaProgramaSige3ASE, NomeTipoUtilizadorPrograma, Sige3WebServiceUrl, CallerIP)

        'ACERTAR QUANTIDADE IMPUTADA A N-1 COM O VALOR DO COMPROMISSO A TRANSITAR PARA N
        Dim ListProdNovosN As New List(Of InovarServices.DALDTOsSASE.DTORelacaoNecessidadesProdutos)
        ' For each product the price is made positive, rounded to 2 places and raised by
        ' Valor_Iva. For example, price 10.004 with rate 0.23 gives 10.00 and then 12.30; the
        ' rounded totals are summed.
        Dim TotalSTC As Double = 0
        Dim ProdSI As InovarServices.DALDTOsSASE.DTORelacaoNecessidadesProdutos = Nothing
        Dim ProdMaiorValorTotal_ComIva As InovarServices.DALDTOsSASE.DTORelacaoNecessidadesProdutos = Nothing

        For Each p In DtoProdNovo
            Dim vSTC As Double = p.Preco_SemIva
            If vSTC < 0.0 Then
                vSTC = -1.0 * p.Preco_SemIva
            End If
            Dim vCoIVA As Double = Arredonda(vSTC, 2)
            If (p.Valor_Iva > 0) Then vCoIVA = Arredonda(vCoIVA + (vCoIVA * p.Valor_Iva), 2)

            Dim dtoProdRel As New InovarServices.DALDTOsSASE.DTORelacaoNecessidadesProdutos(0, p.FK_Produto, 0, 0, 0, True, True, p.Quantidade_Requisitada,
                                                    0.0, vSTC, "", "", "", Encargo.FK_Setor, p.FK_Iva, vCoIVA, p.Valor_Iva.ToString("0.00"), 0.0, "", "")
            ListProdNovosN.Add(dtoProdRel)
            TotalSTC += vCoIVA
            ' ProdSI ends as the last product with a non-zero VAT adjustment.
            ' ProdMaiorValorTotal_ComIva is the first product with the largest total, because only
            ' a strictly greater total replaces it.
            If p._ValorAcertoParaIva <> 0.0 Then ProdSI = dtoProdRel
            If ProdMaiorValorTotal_ComIva Is Nothing Then
                ProdMaiorValorTotal_ComIva = dtoProdRel
            Else
                If dtoProdRel.ValorTotal_ComIva > ProdMaiorValorTotal_ComIva.ValorTotal_ComIva Then ProdMaiorValorTotal_ComIva = dtoProdRel
            End If
        Next
        TotalSTC = Arredonda(TotalSTC, 2)

        ' Any rounding gap to the charge total goes into one product: ProdSI first, else the
        ' largest one, else the first. Its unit price is recomputed as total/(1+rate) to 3 places;
        ' e.g. charge 100.00 against a sum of 99.98 turns 50.00 at 0.23 into 50.02 with price
        ' 40.667.
        Dim DifRelNecesidadesToEncargoValores As Double = Arredonda(Encargo.Valor_TotalComIva - TotalSTC, 2)
        If DifRelNecesidadesToEncargoValores <> 0.0 AndAlso ListProdNovosN.Count > 0 Then
            If ProdSI IsNot Nothing Then
                ProdSI.ValorTotal_ComIva = Arredonda(ProdSI.ValorTotal_ComIva + DifRelNecesidadesToEncargoValores, 2)
                Dim Ivi As Double = ProdSI.ValorIVA
                ProdSI.PrecoUnitario = Arredonda(ProdSI.ValorTotal_ComIva / (1.0 + Ivi), 3)
            ElseIf ProdMaiorValorTotal_ComIva IsNot Nothing Then
                ProdMaiorValorTotal_ComIva.ValorTotal_ComIva = Arredonda(ProdMaiorValorTotal_ComIva.ValorTotal_ComIva + DifRelNecesidadesToEncargoValores, 2)
                Dim ValorIvaMaior As Double = ProdMaiorValorTotal_ComIva.ValorIVA
                ProdMaiorValorTotal_ComIva.PrecoUnitario = Arredonda(ProdMaiorValorTotal_ComIva.ValorTotal_ComIva / (1.0 + ValorIvaMaior), 3)
            Else
                ListProdNovosN.Item(0).ValorTotal_ComIva = Arredonda(ListProdNovosN.Item(0).ValorTotal_ComIva + DifRelNecesidadesToEncargoValores, 2)
                Dim Ivi As Double = ListProdNovosN.Item(0).ValorIVA
                ListProdNovosN.Item(0).PrecoUnitario = Arredonda(ListProdNovosN.Item(0).ValorTotal_ComIva / (1.0 + Ivi), 3)
            End If
        End If
        ' The relation is saved with the adjusted products. Item1 becomes its key, and Item2 is
        ' passed to the relation log below.
        Dim lstValores = LinhasContratoValoresRN.CreateFromRNProdutosASE(RelNecessidadesASE, 0, ListProdNovosN)

        Dim RelNecSaved = RelNecessidadesService.SaveRelacaoNecessidadesSase(RelNecessidadesASE, lstValores, IDEscola, AnoAbertura, LogParaGuardar, 0)
        RelNecessidadesASE.PK_RelacaoNecessidade = RelNecSaved.Item1

        ' The saved relation's products are re-read and their keys assigned by position to
        ' DtoProdNovo, so both lists must have the same count and order.
        Dim RelNecProdutos = RelNecessidadesASEService.GetRelacoesNecessidadesProdutosByIDRelacaoNecessidade(RelNecessidadesASE.PK_RelacaoNecessidade, True)
        Dim cont = 0
        For Each prod In RelNecProdutos
            DtoProdNovo(cont).FK_RelacaoNecessidadesProduto = prod.PK_RElacaoNecessidadeProduto
            cont += 1
        Next

        'Guardar os dados na tabela LancamentoContaPOC
        LsRelLancPoc.ForEach(Sub(l) l._PKLancamentoConta = 0)
        ContasService.SaveLancamentoContasPOC(IDEscola, AnoAbertura, LsRelLancPoc, True, LogParaGuardar, Nothing, Nothing)

        'Guardar dados na tabela RelNecessidadesLOG
        Dim RelNecessidadesLogService As New RelNecessidadesLOGService
        RelNecessidadesLogService.SaveRelacaoNecessidadesContasLOG(RelNecSaved.Item2, AnoAbertura, LsRelLancPoc, "", LogParaGuardar)

        ' The charge is saved after the relation so its products carry the relation product keys;
        ' the returned key replaces the 0 set earlier.
        Encargo.PK_Encargo = EncargosASEService.SaveEncargo(Encargo, DtoProdNovo, IDEscola, AnoAbertura, LogParaGuardar)

        ' Stock movements are sent only when the URL is not blank and the flag is set; the
        ' VAT-change dictionary is passed empty.
        If Trim(Sige3WebServiceUrl) <> "" AndAlso UsaProgramaSige3ASE Then
            Dim DicIvaAlteradoAno As Dictionary(Of Integer, List(Of Tuple(Of Integer, Double))) = New Dictionary(Of Integer, List(Of Tuple(Of Integer, Double)))
            Dim movEncProdService As New InovarServices.SASE.MovimentoEncargoProdutoService(UsaProgramaSige3ASE, CallerIP, NomeTipoUtilizadorPrograma)
            Dim sigeManagerSoapCli As Sige3WebServiceSoapClient = New Sige3Connection().OpenConnection(Sige3WebServiceUrl)
            movEncProdService.GereMovimentosEncargosProdutos(Encargo, DtoProdNovo, DicIvaAlteradoAno, LogParaGuardar, sigeManagerSoapCli)
        End If

        EncargosService.ProcessaRegistoNovoASEContabilidade(Encargo, IDEscola, AnoAbertura, LogParaGuardar)

        ' Comp receives the new key and numbers; the RDF number is 0 when there is no obligation.
        Comp.PkEnc_AnoN1 = Encargo.PK_Encargo
        Comp.NumComp_AnoN1 = Encargo.NumeroCompromisso
        Comp.NumRDFAnoN1 = Encargo.Numero_RDF

        LsLancamentos.ForEach(Sub(l) l._PKLancamentoConta = 0)

        'Guardar os dados na tabela LancamentoContaPOC
        ContasService.SaveLancamentoContasPOC(IDEscola, AnoAbertura, LsLancamentos, True, LogParaGuardar, Nothing, Nothing)

        'Guardar os dados na tabela ContaAnalitica
        Dim LsContaOrcFornecedor = LsLancamentos.FindAll(Function(l) Strings.Left(l._ContaPOC, 1) = "6" And l._PKLancamentoConta > 0)
        If LsContaOrcFornecedor.Count > 0 Then SaveAnaliticaASE(IDEscola, DataAbertura, Encargo, LsContaOrcFornecedor, DicContaAnalitica)

        ' The Erros list is empty here, and the saved charge is returned as the result object.
        Return New ResultadoOperacao(Erros, Nothing, Nothing, Encargo)
    End Function

End Class
End Namespace
