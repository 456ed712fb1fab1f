' Stands in for SNCCompromissoService, the SNC-AP commitment (compromisso/obrigação) postings service its callers use.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab

Namespace DAL
Public Class SNCCompromissoService

    ''' <summary>
    ''' One line of an entry, with the temporary number -1 and the origin keys of the document
    ''' (the same 36-value constructor SNCLiquidacaoService uses).
    ''' </summary>
    Friend Shared Function NovaLinha(Ano As Integer, Data As Date, Origem As OrigemLancamento, Descricao As String, Conta As String, Debito As Double, Credito As Double,
                                     FKEncargo As Integer, FKEncargoSASE As Integer, FKRelNec As Integer, FKRelNecSASE As Integer) As DTOLancamentoContaPOC
        Dim Desc As String = New ContasService().GetDescricaoContaPOCE(Conta, Ano)
        Return New DTOLancamentoContaPOC(0, FKEncargo, Data, Origem.NomeReduzido, -1, Descricao, Conta,
                                         Debito, Credito, "", False, 0, 0, 0, 0, 0, 0, 0, Desc, 0, 0, FKRelNec, 0, 0, FKRelNecSASE, FKEncargoSASE, 0, 0, 0, 0, 0, 0, 0, Date.Now, 0, "")
    End Function

    ''' <summary>
    ''' The budget (class 0) account of the classification for the prefix (0251, 0252, 0261, ...),
    ''' built as SNCOrcamentoService builds it: the official account of the classification, funding
    ''' source and activity, with the folio type when one is given.
    ''' </summary>
    Friend Shared Function ContaOrcamental(Ano As Integer, FKClassif As Integer, Classif As String, FF As String, Ativ As String, Prefixo As String, TipoFolio As String) As String
        Dim c As DTOContas = MapeadorPOC_Oficial.GetContaPocOficial(Ano, FKClassif, Classif, FF, Ativ, {Prefixo}.ToList)
        If c Is Nothing OrElse String.IsNullOrEmpty(c._CodigoConta) Then Return Prefixo
        If String.IsNullOrEmpty(TipoFolio) Then Return MapeadorPOC_Oficial.BuildContaPoc(Ano, c, If(FF, ""))
        Return MapeadorPOC_Oficial.BuildContaPoc(Ano, c, TipoFolio, If(FF, ""))
    End Function

    ''' <summary>
    ''' The financial (class 6, 4 or 3) account of the classification, as SNCLiquidacaoService maps
    ''' the class 7 account; Conta3_4_6 replaces it when given.
    ''' </summary>
    Friend Shared Function ContaFinanceira(Ano As Integer, FKClassif As Integer, Classif As String, FF As String, Ativ As String, Conta3_4_6 As String) As String
        If Not String.IsNullOrEmpty(Conta3_4_6) Then Return Conta3_4_6
        Dim c As DTOContas = MapeadorPOC_Oficial.GetContaPocOficial(Ano, FKClassif, Classif, FF, Ativ, {"6", "4", "3"}.ToList)
        If c Is Nothing OrElse String.IsNullOrEmpty(c._CodigoConta) Then Return ""
        Return MapeadorPOC_Oficial.BuildContaPoc(Ano, c, If(FF, ""))
    End Function

    ''' <summary>
    ''' The supplier account: the supplier prefix, a dot and the NIF, as the ledger readers take it
    ''' apart ("221.1." + NIF; "2212." + NIF for a SASE commitment; the 2020 update Cont_2012458
    ''' renamed them "221.11." and "22112.").
    ''' </summary>
    Friend Shared Function ContaFornecedor(Ano As Integer, NIF As String, SASE As Boolean) As String
        If SASE Then Return If(Ano >= 2020, "22112.", "2212.") & If(NIF, "").Trim
        Return If(Ano >= 2020, "221.11.", "221.1.") & If(NIF, "").Trim
    End Function

    ''' <summary>
    ''' Negative amounts are posted as positive values on the opposite side (as SNCLiquidacaoService).
    ''' </summary>
    Friend Shared Sub TrocaSinais(L As List(Of DTOLancamentoContaPOC))
        For Each LCP In L
            If LCP._ValorDebito < 0 OrElse LCP._ValorCredito < 0 Then
                Dim db As Double = Math.Abs(LCP._ValorDebito)
                LCP._ValorDebito = Math.Abs(LCP._ValorCredito)
                LCP._ValorCredito = db
            End If
        Next
    End Sub

    ''' <summary>
    ''' The entries of a commitment: the commitment (RDFRELNEC, 0252 debit / 0261 credit, for
    ''' TotalValMovimento; the 0261 account without the folio type, as the budget map reads it) and the obligation (RDF, 0262 debit / 0271 credit, and the expense account
    ''' debit / supplier account credit, for ValorTotal). The account pairs are those the year-end
    ''' closing (ContasEncerramentoOrcamentalService2020) reads back. The 9th and 10th keys are the
    ''' staff and student supplier keys the callers pass.
    ''' </summary>
    Public Function CreateLancamentoPOC_Encargos(AnoEconomico As Integer, IdEscola As Integer, FKEncargo As Integer, FK_Folio As Integer, FKClasseificacaoEconomica As Integer,
                                                 DescricaoClassificacaoEconomica As String, DataMovimento As Date, FKFornecedor As Integer, FK_UnidadeOrganica_FornecVendas As Integer,
                                                 FK_Evento_FornecVendas As Integer, LEncProdutos As List(Of DTOEncargoProduto), ValorTotal As Double, MovDescricao As String,
                                                 TotalValMovimento As Double, ParecerLancContab As String) As List(Of DTOLancamentoContaPOC)
        Dim L As New List(Of DTOLancamentoContaPOC)
        Dim Folio As DTOFolio = New FolioService().GetDadosFolio(FK_Folio)
        Dim FF As String = If(Folio Is Nothing, "", Folio.Descricao_FonteFinanciamento)
        Dim Ativ As String = If(Folio Is Nothing, "", Folio.Descricao_Atividade)
        Dim TipoFolio As String = If(Folio Is Nothing, "", Folio.Tipo_Folio.ToString)
        Dim NIF As String = New ContasSNCService().GetNIFdoFornecedordoEncargo(FKFornecedor, FK_UnidadeOrganica_FornecVendas, FK_Evento_FornecVendas)

        LancamentosCompromisso(L, AnoEconomico, DataMovimento, MovDescricao, FKClasseificacaoEconomica, DescricaoClassificacaoEconomica, FF, Ativ, TipoFolio, NIF, TotalValMovimento, ValorTotal, ParecerLancContab, FKEncargo, 0, False)
        Return L
    End Function

    ''' <summary>
    ''' As CreateLancamentoPOC_Encargos for a social-support (SASE) commitment: the classification,
    ''' funding source and activity come from the commitment itself, the supplier by its NIF, and the
    ''' entries carry FK_EncargoSASE. The sector is not part of the accounts.
    ''' </summary>
    Public Function CreateLancamentoPOC_Encargos_SASE(AnoEconomico As Integer, IdEscola As Integer, FKEncargoSASE As Integer, ClEconomica As String, DataMovimento As Date, FF As String, Atividade As String,
                                                      MovDescricao As String, ValorTotal As Double, FKSetor As Integer, NIFFornecedor As String, FKClEconomica As Integer, Conta3_4_6 As String) As List(Of DTOLancamentoContaPOC)
        Dim L As New List(Of DTOLancamentoContaPOC)
        LancamentosCompromisso(L, AnoEconomico, DataMovimento, MovDescricao, FKClEconomica, ClEconomica, FF, Atividade, "", NIFFornecedor, ValorTotal, ValorTotal, Conta3_4_6, 0, FKEncargoSASE, True)
        Return L
    End Function

    ''' <summary>
    ''' As CreateLancamentoPOC_Encargos for a commitment with withholding: the supplier is credited
    ''' with the amount less the withholding and the withholding goes to the tax account (2421, IRS
    ''' withheld). The taxable amount and the flags are not part of the entries.
    ''' </summary>
    Public Function CreateLancamentoPOC_Encargos_IRS(AnoEconomico As Integer, IdEscola As Integer, FKEncargo As Integer, FK_Folio As Integer, ClassifEconomica As String, Valor As Double, DataMovimento As Date,
                                                     FKFornecedor As Integer, FKPessoal As Integer, FKAluno As Integer, LEncProdutos As List(Of DTOEncargoProduto), ValorTributavel As Double, ValorRetencao As Double,
                                                     MovDescricao As String, FKClassif As Integer, RetencaoDividas As Boolean, Conta3_4_6 As String, Parecer As String) As List(Of DTOLancamentoContaPOC)
        Dim L As List(Of DTOLancamentoContaPOC) = CreateLancamentoPOC_Encargos(AnoEconomico, IdEscola, FKEncargo, FK_Folio, FKClassif, ClassifEconomica, DataMovimento, FKFornecedor, FKPessoal, FKAluno, LEncProdutos, Valor, MovDescricao, Valor, Conta3_4_6)
        AplicaRetencao(L, AnoEconomico, DataMovimento, MovDescricao, ValorRetencao, FKEncargo, 0)
        Return L
    End Function

    ''' <summary>
    ''' The SASE form of CreateLancamentoPOC_Encargos_IRS.
    ''' </summary>
    Public Function CreateLancamentoPOC_Encargos_IRS_ASE(AnoEconomico As Integer, IdEscola As Integer, FKEncargoSASE As Integer, FF As String, ClEconomica As String, Valor As Double, DataMovimento As Date,
                                                         NIFFornecedor As String, FKSetor As Integer, Atividade As String, MovDescricao As String, FKClEconomica As Integer, RetencaoDividas As Boolean,
                                                         Conta3_4_6 As String, ValorRetencao As Double, Parecer As String) As List(Of DTOLancamentoContaPOC)
        Dim L As List(Of DTOLancamentoContaPOC) = CreateLancamentoPOC_Encargos_SASE(AnoEconomico, IdEscola, FKEncargoSASE, ClEconomica, DataMovimento, FF, Atividade, MovDescricao, Valor, FKSetor, NIFFornecedor, FKClEconomica, Conta3_4_6)
        AplicaRetencao(L, AnoEconomico, DataMovimento, MovDescricao, ValorRetencao, 0, FKEncargoSASE)
        Return L
    End Function

    Private Sub AplicaRetencao(L As List(Of DTOLancamentoContaPOC), Ano As Integer, Data As Date, Descricao As String, ValorRetencao As Double, FKEncargo As Integer, FKEncargoSASE As Integer)
        If ValorRetencao = 0 Then Exit Sub
        Dim LFornecedor As DTOLancamentoContaPOC = L.Find(Function(x) x._ContaPOC.StartsWith("22") AndAlso x._ValorCredito <> 0)
        If LFornecedor Is Nothing Then Exit Sub
        LFornecedor._ValorCredito = UtilService.Arredonda(LFornecedor._ValorCredito - ValorRetencao, 2)
        L.Add(NovaLinha(Ano, Data, OrigemLancamento.RDF, Descricao, "2421", 0, ValorRetencao, FKEncargo, FKEncargoSASE, 0, 0))
    End Sub

    Private Sub LancamentosCompromisso(L As List(Of DTOLancamentoContaPOC), Ano As Integer, Data As Date, Descricao As String, FKClassif As Integer, Classif As String, FF As String, Ativ As String, TipoFolio As String,
                                       NIF As String, ValorCompromisso As Double, ValorObrigacao As Double, Conta3_4_6 As String, FKEncargo As Integer, FKEncargoSASE As Integer, SASE As Boolean)
        L.Add(NovaLinha(Ano, Data, OrigemLancamento.RDFRELNEC, Descricao, ContaOrcamental(Ano, FKClassif, Classif, FF, Ativ, "0252", TipoFolio), ValorCompromisso, 0, FKEncargo, FKEncargoSASE, 0, 0))
        L.Add(NovaLinha(Ano, Data, OrigemLancamento.RDFRELNEC, Descricao, ContaOrcamental(Ano, FKClassif, Classif, FF, Ativ, "0261", ""), 0, ValorCompromisso, FKEncargo, FKEncargoSASE, 0, 0))
        L.Add(NovaLinha(Ano, Data, OrigemLancamento.RDF, Descricao, ContaOrcamental(Ano, FKClassif, Classif, FF, Ativ, "0262", TipoFolio), ValorObrigacao, 0, FKEncargo, FKEncargoSASE, 0, 0))
        L.Add(NovaLinha(Ano, Data, OrigemLancamento.RDF, Descricao, ContaOrcamental(Ano, FKClassif, Classif, FF, Ativ, "0271", TipoFolio), 0, ValorObrigacao, FKEncargo, FKEncargoSASE, 0, 0))
        L.Add(NovaLinha(Ano, Data, OrigemLancamento.RDF, Descricao, ContaFinanceira(Ano, FKClassif, Classif, FF, Ativ, Conta3_4_6), ValorObrigacao, 0, FKEncargo, FKEncargoSASE, 0, 0))
        Dim LForn As DTOLancamentoContaPOC = NovaLinha(Ano, Data, OrigemLancamento.RDF, Descricao, ContaFornecedor(Ano, NIF, SASE), 0, ValorObrigacao, FKEncargo, FKEncargoSASE, 0, 0)
        ' The supplier account takes the entry text as its name (FSEService creates it from it).
        LForn._DescricaoContaPOC = Descricao
        L.Add(LForn)
        TrocaSinais(L)
    End Sub

    ''' <summary>
    ''' The extra data of each entry of the commitment (one per temporary entry number): its
    ''' commitment number and date, RDF number, supplier NIF and amount, read from M_Encargo. The
    ''' flag is not read.
    ''' </summary>
    Public Function CreateLancamentoPocExtra(AnoEconomico As Integer, IdEncargo As Integer, Lancamentos As List(Of DTOLancamentoContaPOC), Flag As Boolean) As List(Of DTOLancamentoContaPOCExtra)
        Dim LExtra As New List(Of DTOLancamentoContaPOCExtra)
        If Lancamentos Is Nothing OrElse Lancamentos.Count = 0 Then Return LExtra
        Dim Enc As New M_Encargo(IdEncargo)
        If Enc.IsNew Then Return LExtra
        Dim NIF As String = New ContasSNCService().GetNIFdoFornecedordoEncargo(Enc.FK_Fornecedor, Enc.FK_Pessoal, Enc.FK_Aluno)
        Dim DataComp As String = If(Enc.DataCompromissoHasValue, Enc.DataCompromisso.ToShortDateString, "")
        For Each Num In Lancamentos.Select(Function(x) x._NumeroLancamento).Distinct
            LExtra.Add(New DTOLancamentoContaPOCExtra(0, Num, 0, "", Enc.NumAutorizacao, "", Enc.NumeroCompromisso, DataComp, 0, "", "", CStr(Enc.NumeroCompromisso), CStr(Enc.NumeroRDF),
                                                      Enc.ValorTotalComIva, Enc.NumeroFatura, If(Enc.DataFaturaHasValue, Enc.DataFatura.ToShortDateString, ""), NIF, "", Enc.ValorTotalComIva))
        Next
        Return LExtra
    End Function

    ''' <summary>
    ''' As CreateLancamentoPocExtra for a SASE commitment, read from the SASE database (its number of
    ''' commitment and RDF and its amount).
    ''' </summary>
    Public Function CreateLancamentoPocExtra_ASE(AnoEconomico As Integer, IdEncargoSASE As Integer, Lancamentos As List(Of DTOLancamentoContaPOC)) As List(Of DTOLancamentoContaPOCExtra)
        Dim LExtra As New List(Of DTOLancamentoContaPOCExtra)
        If Lancamentos Is Nothing OrElse Lancamentos.Count = 0 Then Return LExtra
        Dim Enc As New InovarDal.DALSASE.Encargo(IdEncargoSASE)
        If Enc.IsNew Then Return LExtra
        For Each Num In Lancamentos.Select(Function(x) x._NumeroLancamento).Distinct
            LExtra.Add(New DTOLancamentoContaPOCExtra(0, Num, 0, "", 0, "", Enc.NumeroDeCompromisso, "", 0, "", "", CStr(Enc.NumeroDeCompromisso), CStr(Enc.NumeroRDF),
                                                      Enc.ValorTotalComIva, "", "", "", "", Enc.ValorTotalComIva))
        Next
        Return LExtra
    End Function

End Class
End Namespace
