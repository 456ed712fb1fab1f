' Records FSE documents (grants and charges) as commitments, each with a needs report and its POC
' postings. For a new document, the code validates the input and runs a dry-run account check. It
' then creates the product and the needs report, saves the commitment, and builds, checks and
' saves the commitment postings and the analytic postings. An existing document is rebuilt from
' its stored record with the new total and saved again, with no new postings. Helpers look up
' financing sources, activities, suppliers and requisitioners, and cancel or revalue a document.
' Every call passes the literal 1 where a school key is expected.
Imports System.Security.Cryptography

Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALDTOs.DTOContratacaoPublica
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports InovarDal
Imports InovarDAL.DALIDENT
Imports InovarDal.DALCom
Imports i9.services
Imports TribunalContasModels
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Namespace DAL
''' <summary>
''' Has no fields. Each method creates the services it needs, so nothing carries over between calls
''' on the same instance.
''' </summary>
Public Class FSEService

#Region "Regras"

#Region "Tipos Documento"

    ''' <summary>
    ''' Resolves the commitment key from the civil year and RDF number, then loads it through the
    ''' list form of GetEncargo with a single key.
    ''' </summary>
    Public Function GetDocumentosRDF(ByVal AnoCivil As Integer, ByVal NumDoc As Integer) As List(Of DTOEncargo)
        Dim objService = New EncargosService
        Dim PKEncargo = objService.GetPKEncargoPeloNumRDF(1, AnoCivil, NumDoc)
        Return objService.GetEncargo(New List(Of Integer) From {PKEncargo}, True)
    End Function
    ''' <summary>
    ''' Loads the commitments for the given keys, with the same flag as the year-and-number
    ''' overload.
    ''' </summary>
    Public Function GetDocumentosRDF(ByVal ListaPKs As List(Of Integer)) As List(Of DTOEncargo)
        Dim objService = New EncargosService
        Return objService.GetEncargo(ListaPKs, True)
    End Function
    ''' <summary>
    ''' Loads the commitments of the civil year, passing along whether SaseService reports the ASE
    ''' module.
    ''' </summary>
    Public Function GetDocumentosRDF(ByVal AnoCivil As Integer) As List(Of DTOEncargo)
        Dim objService = New EncargosService
        Dim objServiceSASE As New SaseService
        Dim TemInovarASE As Boolean = objServiceSASE.checkTemInovarASE()
        Return objService.GetEncargo(1, AnoCivil, TemInovarASE)
    End Function
    ''' <summary>
    ''' Creates the needs report for a new FSE commitment. It numbers the report and the cabimento,
    ''' resolves the requisitioner and creates the product. It appends a product line to LProd,
    ''' builds one imputation line per product and saves the report. It then writes the report's POC
    ''' postings and logs. LProd is ByRef because the caller saves that same list with the
    ''' commitment. Returns the new report key.
    ''' </summary>
    Private Function GravaRelacaoNecessidades(ByVal AnoEconomico As Integer, ByVal DataRegisto As String, ByVal ValorTotal As Double, ByVal Enc As DTOEncargo,
                                              ByVal FkClassificacao As Integer, ByVal ClEconomica As String, ByVal FF As String, ByVal Atividade As String, FkRDF As Integer,
                                    ByRef LProd As List(Of DTOEncargoProduto), ByVal TipoDoc As TipoDocumentoFSE, ByVal IdFornecedor As Integer, ByVal NomeFornecedor As String, ByVal FKAluno As Integer, Log As String) As Integer

        Dim objServiceRN As New RelacaoNecessidadesService
        Dim objServiceEnc As New EncargosService
        Dim ObjServiceFolio As New FolioService
        ' A missing folio throws before any number is taken or anything is saved.
        Dim objFolio = ObjServiceFolio.GetDadosFolio(Enc.FK_Folio)
        If objFolio Is Nothing Then Throw New Exception("O Fólio não é válido para a Fonte de financiamente e atividade no ano " & AnoEconomico)
        Dim TipoFolio As String = objFolio.Tipo_Folio.ToString
        ' Both numbers are the year's highest so far plus one. For example, if the last report of
        ' the year is 57, this one is 58, and the same rule applies to the cabimento.
        Dim NovoNumeroRelacao = objServiceRN.GetUltimoNumeroRelacao(AnoEconomico) + 1
        Dim NovoNumeroCabimento = objServiceRN.GetUltimoNumeroCabimento(AnoEconomico) + 1

        ' Dados do Header da relação
        Dim FKRequisitante As Integer = GetFKRequisitanteParaRelacaoNecessidades(FKAluno, NomeFornecedor)
        Dim FKCentroCusto = 0
        Dim MedidaNumeroFF = FFService.GetMedidaNumeroFF(AnoEconomico, FF)
        ' Every date field in the header gets DataRegisto. The report number is stored both as a
        ' number and as text.
        Dim CabecalhoRN = New DTORelacaoNecessidades(0, NovoNumeroRelacao, NovoNumeroRelacao.ToString, DataRegisto, FKRequisitante, "", "", "", "", DataRegisto, "", DataRegisto, "", DataRegisto, DataRegisto, False, 0.0, False, FKCentroCusto, "", 0, Nothing, NovoNumeroCabimento, Nothing, False, MedidaNumeroFF)

        ' Dados dos Produtos 

        Dim Quantidade As Integer = 1 'PROPRIEDADE(ProdutoFSE)
        ' The product is priced at the full document value, with VAT key 1.
        Dim Produto = CriaProduto(TipoDoc, IdFornecedor, NomeFornecedor, 1, ValorTotal, AnoEconomico)
        ' Quantity 1 at unit value ValorTotal makes the line total equal ValorTotal. The report
        ' and cabimento numbers tie the line to this report.
        Dim Prod = New DTOEncargoProduto(0, Produto.PK_Produto, 0, NovoNumeroRelacao, Produto.Nome_Produto, ValorTotal, Quantidade, 0, 1, ValorTotal, False, 0, ValorTotal, 1, ValorTotal.ToString, NovoNumeroCabimento, Nothing, 0.0, False)
        LProd.Add(Prod)

        ' Linhas da relação (Tabela de Imputações)
        Dim RNValores As New List(Of DTORelacaoNecessidadesValor)
        ' The callers in this file pass an empty list, so only the product just added is looped
        ' over. Every line is given ValorTotal and quantity 1.
        For Each _prod In LProd
            ' VAT is left at zero: tax key 0, rate 0 and the text "0 %".
            Dim valorIVA As Double = 0
            Dim valorUnitario As Double = 0
            Dim fkTaxaIva As Integer = 0
            Dim taxaIVA As Double = 0
            Dim sTaxaIva As String = "0 %"

            ' Folio, FF, activity and the requisition and RDF numbers come from Enc. Enc has not
            ' been saved yet, so only its numbers are set.
            Dim NovaLinhaRN As New DTORelacaoNecessidadesValor(0, _prod.FK_Produto, _prod.Nome_Produto, _prod.Quantidade_Requisitada, ValorTotal,
        Quantidade, "0 %", ValorTotal, valorUnitario, FkClassificacao, ClEconomica, Enc.FK_Folio, TipoFolio, objFolio.Descricao_Folio, FF.ToString, Atividade, True, True,
        Enc.Numero_Requisicao.ToString, Enc.Numero_RDF.ToString, FkRDF, fkTaxaIva, taxaIVA, "", "", False, Nothing, Nothing, "")

            RNValores.Add(NovaLinhaRN)

        Next

        'Dados do Contrato de Compromisso
        Dim ContratoValores = LinhasContratoValoresRN.CreateFromRNValores(0, False, RNValores)

        ' Gravar a Relacao de Necessidades 
        Dim IDRelacao = objServiceRN.SaveRelacaoNecessidades(CabecalhoRN, ContratoValores, 1, AnoEconomico, Log)
        ' Item1 of the save result is the report key. Item2 is passed to the log service further
        ' down.
        CabecalhoRN.PK_RelacaoNecessidades = IDRelacao.Item1

        ' Ler as linhas da relação de necessidades
        Dim lista = objServiceRN.GetListaRelacaoNecessidadesValores(IDRelacao.Item1)

        ' quando temos apenas um produto associamos a Relação de Necessidades gravada aos produtos que são utilizados para o encargo 
        If RNValores.Count = 1 And lista.Count = 1 Then
            ' The saved line can only be matched without doubt when both lists hold exactly one
            ' entry. Its key goes into RNValores, so the postings refer to it, and into LProd, so
            ' the commitment product refers to it when the caller saves.
            RNValores.FirstOrDefault.PK_RelacaoNecessidadesValor = lista.FirstOrDefault.PK_RelacaoNecessidadesValor
            LProd.FirstOrDefault.FK_RelacaoNecessidadesValor = lista.FirstOrDefault.PK_RelacaoNecessidadesValor
        End If

        ' Associar os Lançamentos POC
        Dim objNewServiceContasRN As New ContasRelNecessidadesService
        Dim objServiceContas As New ContasService
        ' The posting history carries the report number, for example "Relação Necess. Nº 58".
        Dim HistoricoPOC = "Relação Necess. Nº " & NovoNumeroRelacao
        Dim ListaPOC = objNewServiceContasRN.CreateLancamentoPOC_RelNecessidades(AnoEconomico, 1, IDRelacao.Item1, DataRegisto, RNValores, HistoricoPOC)
        objServiceContas.SaveLancamentoPOC(1, AnoEconomico, ListaPOC, False, Log, Nothing)
        ' Guardar LOGS da Relação de Necessidades 
        Dim logsService As New RelNecessidadesLOGService
        ' The log is keyed by Item2 of the save result, not by the report key.
        logsService.SaveRelacaoNecessidadesContasLOG(IDRelacao.Item2, AnoEconomico, ListaPOC, "", Log)

        Return IDRelacao.Item1
    End Function



    ''' <summary>
    ''' Runs the account checks of GravaDocumento without saving anything. It builds the same
    ''' needs-report lines and commitment postings with key 0 and number 0, then checks that their
    ''' accounts are active for AnoCivil. Returns an empty string when everything passes, otherwise
    ''' a message that the caller turns into an exception. Checks stop at the first failing stage:
    ''' folio, then classification, then report accounts, then commitment accounts.
    ''' </summary>
    Public Function VerificaDadosInvalidos(ByVal TipoDoc As TipoDocumentoFSE, ByVal PKAluno As Integer, ByVal AnoCivil As Integer,
        ByVal ValorTotalDocumento As Double, ByVal ClassificacaoEconomica As String, ByVal DataRegisto As DateTime, ByVal IDFolio As Integer) As String

        ' Determinar a Atividade
        Dim NovaAtividade As String = TabelasService.GetAtividadeCorreta(AnoCivil, "192")

        ' Organizar FF e atividades
        Dim classEconService = New ClassificacaoEconomicaService
        ' Looks up the supplier record of type "A" with internal code -1, the one GravaDocumento
        ' attaches to student documents.
        Dim FKFornecedor As Integer = VerificaFornecedorExiste(True)
        Dim IDAtividade As Integer = DaIDActividade(AnoCivil, NovaAtividade)
        Dim FFFSE = New TabelasService().GetNumeroFFPeloFKFolio(IDFolio)
        Dim IDFF As Integer = DaIDFF(AnoCivil, FFFSE)
        Dim ObjServiceFolio As New FolioService
        Dim objFolio = ObjServiceFolio.GetDadosFolio(IDFolio)
        ' Returns a message instead of throwing; GravaDocumento throws it.
        If objFolio Is Nothing Then Return "O Fólio selecionado não é válido"
        Dim TipoFolio As String = objFolio.Tipo_Folio.ToString

        Dim Quantidade As Integer = 1 'PROPRIEDADE(ProdutoFSE)

        ' Classificação Económica 
        Dim FKClassificacaoEconomica As Integer = classEconService.GetPKClassificacaoEconomicaEmUso(ClassificacaoEconomica, AnoCivil, 1)
        ' Zero means no classification with that code is in use for the year.
        If FKClassificacaoEconomica = 0 Then Return "A classificação económica não é válida"


        ' dados dos produtos
        Dim LProds As New List(Of DTOEncargoProduto)

        ' The product has key 0 and an empty name and is valued at the document total. This
        ' matches the single line GravaRelacaoNecessidades produces.
        Dim Prod = New DTOEncargoProduto(0, 0, 0, 0, "", ValorTotalDocumento, Quantidade, 0, 1, ValorTotalDocumento, False, 0, ValorTotalDocumento, 1, ValorTotalDocumento.ToString, 0, Nothing, 0.0, False)
        LProds.Add(Prod)

        ' Linhas da relação (Tabela de Imputações)
        Dim RNValores As New List(Of DTORelacaoNecessidadesValor)
        For Each _prod In LProds
            Dim NovaLinhaRN As New DTORelacaoNecessidadesValor(0, _prod.FK_Produto, _prod.Nome_Produto, _prod.Quantidade_Requisitada, ValorTotalDocumento,
                Quantidade, "0 %", ValorTotalDocumento, 0.0, FKClassificacaoEconomica, ClassificacaoEconomica, IDFolio, TipoFolio, objFolio.Descricao_Folio, FFFSE.ToString, NovaAtividade.ToString,
                True, True, "", "", 0, 0, 0, "", "", False, Nothing, Nothing, "")
            RNValores.Add(NovaLinhaRN)
        Next

        ' Dados dos contas POC ( Parte 1 )

        ' 56 = Lançamento de Relação Necess.
        Dim objNewServiceRN As New ContasRelNecessidadesService
        Dim objServiceContas As New ContasService
        ' Nothing is saved yet, so the report key and the number in the history are both 0.
        Dim HistoricoPOC_RN = "Relação Necess. Nº 0"
        Dim ListaPOC = objNewServiceRN.CreateLancamentoPOC_RelNecessidades(AnoCivil, 1, 0, DataRegisto, RNValores, HistoricoPOC_RN)

        ' Verifica se as contas de Relação Necessidades estão Ativas 
        Dim listaErrosRN As New List(Of String)
        ' Each posting's account must be active in AnoCivil. Inactive account codes are collected
        ' so that all of them are reported at once.
        For Each lanc In ListaPOC
            Dim contaOK = objServiceContas.ContaPOCAtiva(lanc._ContaPOC, AnoCivil)
            If Not contaOK Then
                listaErrosRN.Add(lanc._ContaPOC)
            End If
        Next
        ' Returns before the commitment stage, so the list is still empty when the commitment
        ' postings are checked below.
        If listaErrosRN.Count > 0 Then
            Return "Contas inválidas para a Rel. Necessidades:" & vbNewLine & String.Join(vbNewLine, listaErrosRN)
        End If

        ' Dados dos contas POC ( Parte 2 ) 
        ' 40 ; 41 --> Adjudicação  ; 42 --> Liquidação (Envia ValorLiquidacao) ; 45 --> Pagamento
        Dim contaPOC As String = getContaPOCPeloTipoDocFSE(TipoDoc, AnoCivil)
        ' The label has the same form ProcessaLancamentoPOC uses, with RDF 0 because no number has
        ' been given yet.
        Dim multiRDF As String = "Documento FSE (RDF 0)"
        ' The same call ProcessaLancamentoPOC makes, with commitment key 0 and the account taken
        ' from the document type.
        Dim ListaPOCEN = objServiceContas.CreateLancamentoPOC_Encargos(AnoCivil, 1, 0, IDFolio, FKClassificacaoEconomica, ClassificacaoEconomica, DataRegisto, FKFornecedor, 0, PKAluno, LProds, ValorTotalDocumento, multiRDF, ValorTotalDocumento, contaPOC)
        For Each l In ListaPOCEN
            ' GravaDocumento creates the supplier account (from 2018) before GetContasInvalidas,
            ' and GetContasInvalidas checks every posting, including those on accounts starting
            ' with "2".
            If l._ContaPOC.StartsWith("2") Then
                'para já não valido as contas do fornecedor uma vez que elas não existem no plano de conta 
            Else

                Dim contaOK = objServiceContas.ContaPOCAtiva(l._ContaPOC, AnoCivil)
                If Not contaOK Then
                    listaErrosRN.Add(l._ContaPOC)
                End If
            End If
        Next
        ' Any entries here come only from the commitment postings, because the report stage
        ' returned already if it had any.
        If listaErrosRN.Count > 0 Then
            Return "Contas inválidas para o compromisso:" & vbNewLine & String.Join(vbNewLine, listaErrosRN)
        End If


        Return ""

    End Function
    ''' <summary>
    ''' Removes reversal postings and the postings they reverse. For example, with posting 10,
    ''' posting 11 whose _AnulacaoDePK is 10, and posting 12, only posting 12 is returned.
    ''' </summary>
    Private Function GetLancamentosSemAnulacoes(ByVal LstLancamPOC As List(Of DTOLancamentoContaPOC)) As List(Of DTOLancamentoContaPOC)
        Dim lnq = From x In LstLancamPOC Where x._AnulacaoDePK > 0
        Dim lst As List(Of Integer) = (From x In lnq
                                       Select x._AnulacaoDePK).Distinct.ToList
        Dim lnqLanc = From x As DTOLancamentoContaPOC In LstLancamPOC
                      Where x._AnulacaoDePK = 0 And Not lst.Contains(x._PKLancamentoConta)

        Return lnqLanc.ToList
    End Function
    ''' <summary>
    ''' Creates the supplier account for the first non-reversed posting whose account starts with
    ''' "2". The account is created in the year of that posting's date. It does nothing when no such
    ''' posting exists.
    ''' </summary>
    Private Sub GravaContaFornecedor(ByVal IdEscola As Integer, ByVal LEncLancamPOC As List(Of DTOLancamentoContaPOC), ByVal UtilizadorLOG As String)
        Dim LSemAnulacoes = GetLancamentosSemAnulacoes(LEncLancamPOC)
        If LSemAnulacoes.Count = 0 Then Exit Sub

        Dim ContaFornecedor As DTOLancamentoContaPOC = LSemAnulacoes.Find(Function(x) x._ContaPOC.StartsWith("2"))
        If ContaFornecedor Is Nothing Then Exit Sub

        Dim DescricaoContaPOC As String = ContaFornecedor._DescricaoContaPOC
        ' Only the part before "#" is the account code. Its dots are removed, so "22.1.5#x"
        ' becomes "2215".
        Dim CodigoPOC() = ContaFornecedor._ContaPOC.Split("#"c)

        Dim ContaPOC As String = CodigoPOC(0).Replace(".", "")
        Dim objFornService As New ContasSNCService
        objFornService.CriarContaFornecedor(ContaFornecedor._DataLancamento.Year, IdEscola, ContaPOC, DescricaoContaPOC, UtilizadorLOG)
    End Sub
#Region "Produtos"
    ''' <summary>
    ''' Gets the product for an FSE document type. The name depends on the type, with "Produto FSE"
    ''' as the default. A product with that name is reused; otherwise a new one is saved and linked
    ''' to the supplier. For years up to 2016 the product is also linked to the POC account of the
    ''' type. Returns a DTO whose key is the stored product key.
    ''' </summary>
    Private Function CriaProduto(ByVal TipoDoc As TipoDocumentoFSE, ByVal IdFornecedor As Integer, ByVal NomeFornecedor As String, ByVal FkIva As Integer, ByVal Valor As Double, AnoEconomico As Integer) As DTOProduto
        Dim NomeProduto As String = "Produto FSE"
        ' The If blocks are independent, but the enum values are distinct, so at most one of them
        ' matches.
        If TipoDoc = TipoDocumentoFSE.Bolsa_Alojamento Then
            NomeProduto = "Bolsa Alojamento"
        End If
        If TipoDoc = TipoDocumentoFSE.Bolsa_Para_Material_Estudo Then
            NomeProduto = "Bolsa para material de estudo"
        End If
        If TipoDoc = TipoDocumentoFSE.Bolsa_Profissionalizacao Then
            NomeProduto = "Bolsas de profissionalização"
        End If
        If TipoDoc = TipoDocumentoFSE.Encargos_Alimentacao Then
            NomeProduto = "Encargos com a alimentação"
        End If
        If TipoDoc = TipoDocumentoFSE.Encargos_Transporte Then
            NomeProduto = "Encargos com transportes"
        End If
        If TipoDoc = TipoDocumentoFSE.Outro_Encargos Then
            NomeProduto = "Outros encargos"
        End If

        Dim srvProdutos = New ProdutoService

        Dim objProduto = New DTOProduto(0, NomeProduto, FkIva, 0, 0, Valor, 0, True, "", "", "")

        ' Procurar o Produto para associar a conta
        Dim serv = New ContasService
        ' Uses the same type-and-year account that ProcessaLancamentoPOC posts to. Its key is read
        ' straight from the returned record.
        Dim contaPOC As String = getContaPOCPeloTipoDocFSE(TipoDoc, AnoEconomico)
        Dim myConta As D_ContasPOC = serv.GetConta(contaPOC, AnoEconomico)


        Dim FKContaPOC = myConta.PK_ContaPOC

        ' Gravar o Produto
        If srvProdutos.CheckNomeProdutoJaExiste(0, NomeProduto, 1) Then

            ' Loads the stored product by its name column to get its key.
            Dim oPR = New P_Produto(P_Produto.Columns.Nome, NomeProduto)
            objProduto.PK_Produto = oPR.PK_Produto

            ' Associar Produto à Conta
            If AnoEconomico <= 2016 Then
                If Not serv.ExisteProdutoDaConta(FKContaPOC, objProduto.PK_Produto) Then
                    serv.InsertProdutoNaConta(0, FKContaPOC, objProduto.PK_Produto, "")
                End If
            End If
        Else
            ' A new product for school 1. Its prices with and without VAT are both Valor, and it
            ' is saved under the user "FSE".
            Dim oProd = New P_Produto(0)
            oProd.FK_Escola = 1
            oProd.Nome = NomeProduto
            oProd.FK_IVA = FkIva
            oProd.Ativo = True
            oProd.PrecoVendaComIva = Valor
            oProd.PrecoVendaSemIva = Valor
            oProd.Save("FSE")

            ' Fornecedor
            Dim oListFornecedor As New List(Of DTOProdutoFornecedor)
            Dim oFornecedor = New DTOProdutoFornecedor(0, IdFornecedor, NomeFornecedor, Valor)
            oListFornecedor.Add(oFornecedor)
            ' The supplier and price link is written only when the product is created, not when it
            ' is reused.
            srvProdutos.SaveFornecedoresProduto(oProd.PK_Produto, oListFornecedor, "")

            'Produto Gravado
            objProduto.PK_Produto = oProd.PK_Produto

            ' No existence check is needed because the product was only just created.
            If AnoEconomico <= 2016 Then
                serv.InsertProdutoNaConta(0, FKContaPOC, objProduto.PK_Produto, "")
            End If
        End If
        Return objProduto
    End Function
#End Region

    ''' <summary>
    ''' Saves an FSE commitment for a student. If _Fk_RFD finds no stored commitment, it creates
    ''' one: NIF check, numbering, validation, needs report, save, postings, supplier account,
    ''' account check, saved postings and analytic postings. If the commitment exists, it is rebuilt
    ''' from the stored record with the new total and saved, with no new postings. All amounts are
    ''' rounded to 2 decimals. Returns the commitment as reloaded after the save.
    ''' </summary>
    Public Function GravaDocumento(ByVal TipoDoc As TipoDocumentoFSE, ByVal PKAluno As Integer, ByVal AnoCivil As Integer, ByVal ValorTotalDocumento As Double,
                                   ByVal ClassificacaoEconomica As String, _Fk_RFD As Integer, idCentroCustos As Integer, ByVal DataRegisto As DateTime, ByVal CentroCustos As DTOAnalitica, ByVal IDFolio As Integer) As DTOEncargo


        ' Determinar a Atividade
        Dim NovaAtividade As String = TabelasService.GetAtividadeCorreta(AnoCivil, "192")


        Dim ObjServiceEnc = New EncargosService

        Dim ObjServiceFolio As New FolioService

        ' Organizar FF e atividades
        Dim classEconService = New ClassificacaoEconomicaService
        Dim _enc As DTOEncargo = Nothing

        Dim List_EncCC As New List(Of DTOEncargoCentroCusto)
        Dim ListProd As New List(Of DTOEncargoProduto)

        Dim Existe_RN = False
        ' Student documents always use the supplier of type "A" with code -1.
        Dim FKFornecedor As Integer = VerificaFornecedorExiste(True)


        ' O NIF do fornecedor tem de ser válido
        Dim objServiceContas As New ContasService
        ' From 2018 on, the NIF that goes with the student's supplier code must be present and
        ' valid. This check runs for both new and existing commitments.
        If AnoCivil >= 2018 Then
            Dim NifFornecedor As String = objServiceContas.GetCodigoPOCdoFornecedordoEncargo(0, 0, PKAluno, AnoCivil)
            If String.IsNullOrEmpty(NifFornecedor) Then
                Throw New Exception("O NIF {0} não é válido".FormatWith(NifFornecedor))
            End If
            If Not UtilService.ValidaNIF(NifFornecedor, False) Then
                Throw New Exception("O NIF {0} não é válido".FormatWith(NifFornecedor))
            End If
        End If

        ' Fim da validação do NIF do fornecedor

        Dim ObjEncTemp = New M_Encargo(_Fk_RFD)
        ' Stays 0 on the update path, where no postings are built.
        Dim IDClassEcon = 0

        ' The financing source is derived from the folio, not passed in.
        Dim FFFSE = New TabelasService().GetNumeroFFPeloFKFolio(IDFolio)
        ' --------------------

        ' Criar Novo RDF 
        If ObjEncTemp.IsNew Then
            ' The next commitment number and the next RDF number per year. For example, if the
            ' last RDF of the year is 41, the new one is 42.
            Dim NewNumeroCompromisso As Integer = ObjServiceEnc.GetUltimoNumeroData_Compromisso(1, AnoCivil, False).Numero_Compromisso + 1
            Dim NewNumeroRDF As Integer = ObjServiceEnc.GetUltimoNumeroRDF(AnoCivil) + 1

            ' A zero folio is rejected before the classification lookup and the dry run.
            If IDFolio = 0 Then Throw New Exception("O Fólio não é válido para a Fonte de financiamente e atividade no ano " & AnoCivil)


            IDClassEcon = classEconService.GetPKClassificacaoEconomicaEmUso(ClassificacaoEconomica, AnoCivil, 1)
            If IDClassEcon = 0 Then Throw New Exception("A Classificação económica " & ClassificacaoEconomica & " não é válida para o ano " & AnoCivil)

            ' The accounts are checked before the needs report and the commitment are saved.
            Dim MsgDadosInvalidos As String = VerificaDadosInvalidos(TipoDoc, PKAluno, AnoCivil, UtilService.Arredonda(ValorTotalDocumento, 2), ClassificacaoEconomica, DataRegisto, IDFolio)
            ' Any failed check throws here, before the needs report or the commitment is stored.
            If Not String.IsNullOrEmpty(MsgDadosInvalidos) Then Throw New Exception(MsgDadosInvalidos)

            Dim NewNumeroRequisicao As Integer = ObjServiceEnc.GetUltimoNumeroRequisicao(AnoCivil) + 1
            ' The chosen cost centre gets 100 percent of the rounded total. With no cost centre
            ' the list stays empty.
            If idCentroCustos <> 0 Then
                Dim E_CC_Escolhido As New DTOEncargoCentroCusto(0, idCentroCustos, "", 100, UtilService.Arredonda(ValorTotalDocumento, 2), _Fk_RFD, 0)
                List_EncCC.Add(E_CC_Escolhido)
            End If
            ' Key 0 makes SaveEncargo insert a new record. The totals with and without VAT are
            ' equal and the VAT is 0. The supplier and the student are both set.
            _enc = New DTOEncargo(0, NewNumeroCompromisso, DataRegisto.ToShortDateString, NewNumeroRequisicao, "", NewNumeroRDF, "", DataRegisto.ToShortDateString, DataRegisto.ToShortDateString, FKFornecedor, "", PKAluno, 0, UtilService.Arredonda(ValorTotalDocumento, 2), 0, UtilService.Arredonda(ValorTotalDocumento, 2), IDFolio, "", "", "", IDClassEcon, "", 0, 0, Date.Now.ToShortDateString, "", 0, "", "", "", UtilService.Arredonda(ValorTotalDocumento, 2), 0, UtilService.Arredonda(ValorTotalDocumento, 2), New List(Of DTOEncargoCentroCusto), "", "", False, 0, 0, 0, 0, 0, Nothing, 0, "", 0, "", "", New DTOEncargo.DTOEncargoGuiaExtraOrc("", "", "", "", "", "", "", New List(Of DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas)))

            ' Marks that postings must be built after the commitment is saved.
            Existe_RN = True
            ' Passes the unsaved _enc, which only carries numbers, and ListProd, which receives
            ' the product line. The empty supplier name makes the requisitioner come from the
            ' student.
            GravaRelacaoNecessidades(AnoCivil, DataRegisto.ToShortDateString, UtilService.Arredonda(ValorTotalDocumento, 2), _enc, IDClassEcon, ClassificacaoEconomica, FFFSE, NovaAtividade, _Fk_RFD, ListProd, TipoDoc, FKFornecedor, "", PKAluno, "FSE-GravaDocumento")
        Else
            ' Optional dates that have no value become empty strings in the rebuilt DTO.
            Dim _Dt_Requisicao As String = ""
            Dim _Dt_RDF As String = ""
            Dim _Dt_Fatura As String = ""
            Dim _ExtraO As Boolean = False
            Dim _RubricasEntidadeExtraO As List(Of DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas)
            If ObjEncTemp.DataRequisicaoHasValue Then _Dt_Requisicao = ObjEncTemp.DataRequisicao.ToShortDateString
            If ObjEncTemp.DataRDFHasValue Then _Dt_RDF = ObjEncTemp.DataRDF.ToShortDateString
            If ObjEncTemp.DataFaturaHasValue Then _Dt_Fatura = ObjEncTemp.DataFatura.ToShortDateString
            If ObjEncTemp.ExtraOrcamentalHasValue Then _ExtraO = ObjEncTemp.ExtraOrcamental
            _RubricasEntidadeExtraO = ObjServiceEnc.GetEncargoRubricasExtraO(ObjEncTemp.PK_Encargo)
            Dim GuiaExtraO As New DTOEncargo.DTOEncargoGuiaExtraOrc(ObjEncTemp.FFEntidadeExtraOrcamental, ObjEncTemp.TipoGuiaExtraOrcamental, ObjEncTemp.NomeEntidadeExtraOrcamental, ObjEncTemp.NIFEntidadeExtraOrcamental, ObjEncTemp.MoradaEntidadeExtraOrcamental, ObjEncTemp.MotivoEntidadeExtraOrcamental, ObjEncTemp.NumAutorizacaoGuiaExtraOrcamental, _RubricasEntidadeExtraO)
            ' Keeps every stored field except the totals, which are replaced by the rounded new
            ' value. The stored VAT is kept.
            _enc = New DTOEncargo(ObjEncTemp.PK_Encargo, ObjEncTemp.NumeroCompromisso, ObjEncTemp.DataCompromisso.ToShortDateString, ObjEncTemp.NumeroRequisicao, ObjEncTemp.CodigoRequisicao, ObjEncTemp.NumeroRDF, ObjEncTemp.CodigoRDF, _Dt_Requisicao, _Dt_RDF, ObjEncTemp.FK_Fornecedor, "", ObjEncTemp.FK_Aluno, ObjEncTemp.FK_Pessoal, UtilService.Arredonda(ValorTotalDocumento, 2), ObjEncTemp.ValorTotalIva, UtilService.Arredonda(ValorTotalDocumento, 2), ObjEncTemp.FK_Folio, "", "", "", ObjEncTemp.FK_ClassificacaoEconomica, "", ObjEncTemp.FK_FolhaCofre, 0, _Dt_Fatura, ObjEncTemp.NumeroFatura, ObjEncTemp.FK_TipoPagamento, "", "", "", UtilService.Arredonda(ValorTotalDocumento, 2), ObjEncTemp.ValorTotalIva, UtilService.Arredonda(ValorTotalDocumento, 2), New List(Of DTOEncargoCentroCusto), "", "", _ExtraO, 0, 0, 0, 0, 0, Nothing, ObjEncTemp.NumExtraO, "", ObjEncTemp.Fk_Cliente, "", "", GuiaExtraO)

            ' The stored cost centres and products replace any list built here, so idCentroCustos
            ' is ignored when updating.
            List_EncCC = ObjServiceEnc.GetCentroCustosEncargo(_Fk_RFD, False)
            ListProd = ObjServiceEnc.GetProdutosEncargo(_Fk_RFD)

        End If
        ' For a new commitment, ListProd now holds the product line that points at the report
        ' line, so saving it links the commitment to the report.
        Dim IdEncargo = ObjServiceEnc.SaveEncargo(_enc, ListProd, List_EncCC, 1, AnoCivil, Nothing, "FSE-GravaDocumento")

        ' Associar movimentos à Relação de Necessidades
        If Existe_RN Then
            ' Uses the saved commitment key and the account for the document type. The postings
            ' are only built here; they are saved further down.
            Dim ListaPOC = ProcessaLancamentoPOC(TipoDoc, AnoCivil, FFFSE, NovaAtividade, IDClassEcon, ClassificacaoEconomica, IdEncargo, _enc.Numero_RDF, UtilService.Arredonda(ValorTotalDocumento, 2), DataRegisto.Date, PKAluno, FKFornecedor, IDFolio, ListProd)
            'grava o fornecedor menu contas para o lançamento poc
            If (AnoCivil >= 2018) Then
                ' Runs before GetContasInvalidas so that the supplier account on a "2" posting
                ' exists and is active when it is checked.
                GravaContaFornecedor(1, ListaPOC, "FSE-GravaDocumento")
            End If

            ' Any inactive account aborts before the postings are saved. Most accounts were
            ' already checked by VerificaDadosInvalidos before anything was stored.
            Dim MsgErroAtualizarPoc As String = GetContasInvalidas(ListaPOC)
            If Not String.IsNullOrEmpty(MsgErroAtualizarPoc) Then
                Throw New Exception(MsgErroAtualizarPoc)
            End If
            ' Saved only after every account has passed the check.
            objServiceContas.SaveLancamentoContasPOC(1, AnoCivil, ListaPOC, True, "FSE-GravaDocumento", Nothing, Nothing)
            ' Writes analytic postings only when some posting is on an account starting with "6".
            CreateLancPOCAnalitica(AnoCivil, CentroCustos, IdEncargo, ListaPOC, DataRegisto.Date)
        End If

        Return ObjServiceEnc.GetEncargo(IdEncargo)
    End Function

    ''' <summary>
    ''' True when the month is in the blocked list of school 1 for that year.
    ''' </summary>
    Public Function ChekMesBloqueadoParaFSE(ByVal Ano As Integer, ByVal Mes As Integer) As Boolean
        Dim objService As New UtilService
        Dim ListaMesesBloqueados As List(Of Integer) = objService.GetListaMesesBloqueado(1, Ano)
        Return ListaMesesBloqueados.Contains(Mes)
    End Function
    ''' <summary>
    ''' Passes straight through to FolioService for school 1.
    ''' </summary>
    Public Function GetFolios(ByVal Ano As Integer) As Dictionary(Of Boolean, Dictionary(Of Integer, String))
        Dim FolioService As New FolioService
        Return FolioService.GetFoliosParaFSE(1, Ano)
    End Function

#Region "Novos Limites de Valores FSE"
    ''' <summary>
    ''' Saves an FSE commitment in kind, with the school itself as supplier and no student. The
    ''' school row supplies the NIF, and the supplier is found by that NIF or created from the row.
    ''' It works like GravaDocumento, but amounts are not rounded and VerificaDadosInvalidos is not
    ''' called. Inactive accounts are therefore only caught by GetContasInvalidas, after the needs
    ''' report and the commitment are saved.
    ''' </summary>
    Public Function GravaDocumentoEspecie(ByVal TipoDoc As TipoDocumentoFSE, ByVal AnoCivil As Integer, ByVal ValorTotalDocumento As Double, ByVal ClassificacaoEconomica As String,
                                          _Fk_RFD As Integer, idCentroCustos As Integer, ByVal DataRegisto As DateTime, ByVal CentroCustos As DTOAnalitica, ByVal IDFolio As Integer) As DTOEncargo

        ' Determinar a Atividade
        Dim NovaAtividade As String = TabelasService.GetAtividadeCorreta(AnoCivil, "192")

        Dim objServiceFornecedores As New FornecedorService
        Dim objServiceContas As New ContasService
        Dim ObjServiceEnc = New EncargosService
        Dim ObjServiceFolio As New FolioService

        ' Organizar FF e atividades
        Dim classEconService = New ClassificacaoEconomicaService
        Dim _enc As DTOEncargo = Nothing

        Dim List_EncCC As New List(Of DTOEncargoCentroCusto)
        Dim ListProd As New List(Of DTOEncargoProduto)

        ' Dados do NIF e fornecedor
        Dim _NIF As String = ""
        Dim Existe_RN = False


        Dim FFFSE = New TabelasService().GetNumeroFFPeloFKFolio(IDFolio)

        Dim ObjEncTemp = New M_Encargo(_Fk_RFD)

        Dim IDClassEcon = 0
        Dim FkFornecedor = 0
        Dim NomeEscola = ""

        ' --------------------

        ' Criar Novo RDF 
        If ObjEncTemp.IsNew Then
            ' Needs at least one school row, and only the first row is used.
            Dim dr = DaDadosEscolaCybeLioilidade.Rows(0)
            _NIF = dr("NIF")
            ' From 2018 on, the school NIF must be present and valid. The update path skips this
            ' check.
            If (AnoCivil >= 2018) Then
                If String.IsNullOrEmpty(_NIF) Then
                    Throw New Exception("O NIF {0} não é válido".FormatWith(_NIF))
                End If
                If Not UtilService.ValidaNIF(_NIF, False) Then
                    Throw New Exception("O NIF {0} não é válido".FormatWith(_NIF))
                End If
            End If

            ' Organizar FF e atividades
            Dim Morada As String = ""
            Dim Localidade As String = ""
            Dim Telefone As String = ""
            Dim Fax As String = ""
            Dim Email As String = ""
            Dim NIB As String = ""
            Dim IDCodPostal As Integer = 0

            NIB = dr("NIB")
            IDCodPostal = dr("ID_CODIGO_POSTAL")
            Morada = dr("Morada")
            Localidade = dr("Localidade")
            Telefone = dr("Telefone")
            Fax = dr("Fax")
            Email = dr("Email")
            NomeEscola = dr("Escola")
            ' IBAN and BICSWIFT fall back to an empty string, while the other columns are read
            ' directly.
            Dim iban = MilaLia.Core.Extensions.Data.DataRows.Try(Of String)(dr, "IBAN", "")
            Dim bicswift = MilaLia.Core.Extensions.Data.DataRows.Try(Of String)(dr, "BICSWIFT", "")

            ' A result of 0 means no supplier has that NIF. A new type "F" supplier then gets the
            ' next code, for example 121 after 120.
            FkFornecedor = objServiceFornecedores.GetPKFornecedor(1, _NIF)
            If FkFornecedor = 0 Then
                Dim NewCodFornecedor As Integer = objServiceFornecedores.GetUltimoCodigoFornecedor() + 1

                Dim DTOF = New DTOFornecedor(0, "F", True, NomeEscola, _NIF, "", Morada, IDCodPostal, "", "", "", NIB, Telefone, Telefone, Fax, Email, "", "", "", 0, NewCodFornecedor, iban, bicswift, 0)
                ' Item1 of the save result is the new supplier key.
                FkFornecedor = objServiceFornecedores.SaveFornecedor(DTOF, 1, "FSE-GravaDocumentoEspecie", False).Item1
            End If

            ' ESCOLAS

            Dim NewNumeroCompromisso As Integer = ObjServiceEnc.GetUltimoNumeroData_Compromisso(1, AnoCivil, False).Numero_Compromisso + 1
            Dim NewNumeroRDF As Integer = ObjServiceEnc.GetUltimoNumeroRDF(AnoCivil) + 1

            If IDFolio = 0 Then Throw New Exception("O Fólio não é válido para a Fonte de financiamente e atividade no ano " & AnoCivil)

            IDClassEcon = classEconService.GetPKClassificacaoEconomicaEmUso(ClassificacaoEconomica, AnoCivil, 1)
            If IDClassEcon = 0 Then Throw New Exception("A Classificação económica " & ClassificacaoEconomica & " não é válida para o ano " & AnoCivil)


            Dim NewNumeroRequisicao As Integer = ObjServiceEnc.GetUltimoNumeroRequisicao(AnoCivil) + 1
            If idCentroCustos <> 0 Then
                ' The cost centre value is the unrounded total, unlike in GravaDocumento.
                Dim E_CC_Escolhido As New DTOEncargoCentroCusto(0, idCentroCustos, "", 100, ValorTotalDocumento, _Fk_RFD, 0)
                List_EncCC.Add(E_CC_Escolhido)
            End If
            ' Student key 0. The supplier is the school's record.
            _enc = New DTOEncargo(0, NewNumeroCompromisso, DataRegisto.ToShortDateString, NewNumeroRequisicao, "", NewNumeroRDF, "", DataRegisto.ToShortDateString, DataRegisto.ToShortDateString, FkFornecedor, "", 0, 0, ValorTotalDocumento, 0, ValorTotalDocumento, IDFolio, "", "", "", IDClassEcon, "", 0, 0, Date.Now.ToShortDateString, "", 0, "", "", "", ValorTotalDocumento, 0, ValorTotalDocumento, New List(Of DTOEncargoCentroCusto), "", "", False, 0, 0, 0, 0, 0, Nothing, 0, "", 0, "", "", New DTOEncargo.DTOEncargoGuiaExtraOrc("", "", "", "", "", "", "", New List(Of DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas)))
            Existe_RN = True

            ' The school name as supplier name and student key 0 make the requisitioner be found
            ' or created by the school name.
            GravaRelacaoNecessidades(AnoCivil, DataRegisto.ToShortDateString, ValorTotalDocumento, _enc, IDClassEcon, ClassificacaoEconomica, FFFSE, NovaAtividade, _Fk_RFD, ListProd, TipoDoc, FkFornecedor, NomeEscola, 0, "FSE-GravaDocumentoEspecie")
        Else
            Dim _Dt_Requisicao As String = ""
            Dim _Dt_RDF As String = ""
            Dim _Dt_Fatura As String = ""
            Dim _ExtraO As Boolean = False
            If ObjEncTemp.DataRequisicaoHasValue Then _Dt_Requisicao = ObjEncTemp.DataRequisicao.ToShortDateString
            If ObjEncTemp.DataRDFHasValue Then _Dt_RDF = ObjEncTemp.DataRDF.ToShortDateString
            If ObjEncTemp.DataFaturaHasValue Then _Dt_Fatura = ObjEncTemp.DataFatura.ToShortDateString
            If ObjEncTemp.ExtraOrcamentalHasValue Then _ExtraO = ObjEncTemp.ExtraOrcamental
            Dim _RubricasEntidadeExtraO As List(Of DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas) = ObjServiceEnc.GetEncargoRubricasExtraO(ObjEncTemp.PK_Encargo)
            Dim GuiaExtraO As New DTOEncargo.DTOEncargoGuiaExtraOrc(ObjEncTemp.FFEntidadeExtraOrcamental, ObjEncTemp.TipoGuiaExtraOrcamental, ObjEncTemp.NomeEntidadeExtraOrcamental, ObjEncTemp.NIFEntidadeExtraOrcamental, ObjEncTemp.MoradaEntidadeExtraOrcamental, ObjEncTemp.MotivoEntidadeExtraOrcamental, ObjEncTemp.NumAutorizacaoGuiaExtraOrcamental, _RubricasEntidadeExtraO)
            _enc = New DTOEncargo(ObjEncTemp.PK_Encargo, ObjEncTemp.NumeroCompromisso, ObjEncTemp.DataCompromisso.ToShortDateString, ObjEncTemp.NumeroRequisicao, ObjEncTemp.CodigoRequisicao, ObjEncTemp.NumeroRDF, ObjEncTemp.CodigoRDF, _Dt_Requisicao, _Dt_RDF, ObjEncTemp.FK_Fornecedor, "", ObjEncTemp.FK_Aluno, ObjEncTemp.FK_Pessoal, ValorTotalDocumento, ObjEncTemp.ValorTotalIva, ValorTotalDocumento, ObjEncTemp.FK_Folio, "", "", "", ObjEncTemp.FK_ClassificacaoEconomica, "", ObjEncTemp.FK_FolhaCofre, 0, _Dt_Fatura, ObjEncTemp.NumeroFatura, ObjEncTemp.FK_TipoPagamento, "", "", "", ValorTotalDocumento, ObjEncTemp.ValorTotalIva, ValorTotalDocumento, New List(Of DTOEncargoCentroCusto), "", "", _ExtraO, 0, 0, 0, 0, 0, Nothing, ObjEncTemp.NumExtraO, "", ObjEncTemp.Fk_Cliente, "", "", GuiaExtraO)

            List_EncCC = ObjServiceEnc.GetCentroCustosEncargo(_Fk_RFD, False)
            ListProd = ObjServiceEnc.GetProdutosEncargo(_Fk_RFD)

        End If


        ' Same save as in GravaDocumento, logged under this method's name.
        Dim IdEncargo = ObjServiceEnc.SaveEncargo(_enc, ListProd, List_EncCC, 1, AnoCivil, Nothing, "FSE-GravaDocumentoEspecie")

        ' Associar movimentos à Relação de Necessidades
        If Existe_RN Then
            ' Student key 0 and the supplier taken from the DTO, which on this path is the
            ' school's supplier key.
            Dim ListaPOC = ProcessaLancamentoPOC(TipoDoc, AnoCivil, FFFSE, NovaAtividade, IDClassEcon, ClassificacaoEconomica, IdEncargo, _enc.Numero_RDF, ValorTotalDocumento, DataRegisto.Date, 0, _enc.FK_Fornecedor, IDFolio, ListProd)
            'grava o fornecedor menu contas para o lançamento poc
            If (AnoCivil >= 2018) Then
                GravaContaFornecedor(1, ListaPOC, "FSE-GravaDocumentoEspecie")
            End If

            Dim MsgErroAtualizarPoc As String = GetContasInvalidas(ListaPOC)
            If Not String.IsNullOrEmpty(MsgErroAtualizarPoc) Then
                Throw New Exception(MsgErroAtualizarPoc)
            End If
            objServiceContas.SaveLancamentoContasPOC(1, AnoCivil, ListaPOC, True, "FSE-GravaDocumentoEspecie", Nothing, Nothing)
            CreateLancPOCAnalitica(AnoCivil, CentroCustos, IdEncargo, ListaPOC, DataRegisto.Date)
        End If


        Return ObjServiceEnc.GetEncargo(IdEncargo)

    End Function
    ''' <summary>
    ''' Checks every posting, including those on "2" accounts, against the year of its own posting
    ''' date. Returns an empty string when all are active, otherwise a message listing the inactive
    ''' codes.
    ''' </summary>
    Private Function GetContasInvalidas(LancComp As List(Of DTOLancamentoContaPOC)) As String
        Dim objServiceContas As New ContasService
        Dim listaErrosRN As New List(Of String)
        For Each lanc In LancComp
            Dim contaOK = objServiceContas.ContaPOCAtiva(lanc._ContaPOC, lanc._DataLancamento.Year)
            If Not contaOK Then
                listaErrosRN.Add(lanc._ContaPOC)
            End If
        Next
        If listaErrosRN.Count > 0 Then
            Return "Contas inválidas para o compromisso:" & vbNewLine & String.Join(vbNewLine, listaErrosRN)
        End If
        Return ""
    End Function
    ''' <summary>
    ''' Does nothing unless at least one posting is on an account starting with "6". The analytic
    ''' lines come from the given DTOAnalitica.
    ''' </summary>
    Private Sub CreateLancPOCAnalitica(ByVal AnoEconomico As Integer, ByVal Analitica As DTOAnalitica, ByVal IdEncargo As Integer, ByVal Lancamentos As List(Of DTOLancamentoContaPOC), ByVal DataMovimento As Date)
        'Contabilidade analítica 
        If Not Lancamentos.Exists(Function(x) Left(x._ContaPOC, 1) = "6") Then Exit Sub

        Dim ContabilidadeAnaliticaService = New ContabilidadeAnaliticaService

        ContabilidadeAnaliticaService.ProcessaGuardaContasAnaliticaEncargos(1, AnoEconomico, Analitica.GetLinhasInfoAnalitica, IdEncargo, Lancamentos, False, "FSE-GravaDocumento", DataMovimento)
    End Sub
    ''' <summary>
    ''' Returns the highest RDF number of the year, not the next one. The save methods add 1
    ''' themselves.
    ''' </summary>
    Public Function DaUltimoNumeroDocumento(ByVal AnoEconomico As Integer) As Integer
        Dim objService = New EncargosService
        Return objService.GetUltimoNumeroRDF(AnoEconomico)
    End Function

    ''' <summary>
    ''' Returns the key of the financing source with that number in that year, or 0 when there is
    ''' none.
    ''' </summary>
    Public Function DaIDFF(ByVal AnoCivil As Integer, ByVal FonteFinanc As String) As Integer
        Dim objFF As D_FonteFinanciamento = DALContab.DB.Select().From(D_FonteFinanciamento.Schema).Where(D_FonteFinanciamento.Columns.AnoEconomico).IsEqualTo(AnoCivil).And(D_FonteFinanciamento.Columns.NumFonteFinanciamento).IsEqualTo(FonteFinanc).ExecuteSingle(Of D_FonteFinanciamento)
        If objFF Is Nothing Then
            Return 0
        Else
            Return objFF.PK_FonteFinanciamento
        End If
    End Function


    ''' <summary>
    ''' Returns the key of the activity with that number in that year, or 0 when there is none.
    ''' </summary>
    Public Function DaIDActividade(ByVal AnoCivil As Integer, ByVal Atividade As String) As Integer
        Dim objAtvid As D_Atividade = DALContab.DB.Select().From(D_Atividade.Schema).Where(D_Atividade.Columns.AnoEconomico).IsEqualTo(AnoCivil).And(D_Atividade.Columns.NumAtividade).IsEqualTo(Atividade).ExecuteSingle(Of D_Atividade)

        If objAtvid Is Nothing Then
            Return 0
        Else
            Return objAtvid.PK_Atividade
        End If
    End Function
    ''' <summary>
    ''' The column aliases are the names GravaDocumentoEspecie reads from the first row. LOCAL is
    ''' always an empty string.
    ''' </summary>
    Public Function DaDadosEscolaCybeLioilidade() As DataTable
        Dim strSql As String = ""
        strSql = "SELECT NomeImpressao AS Escola, Telefone, Fax, Email, Morada, LocalidadeImpressao AS Localidade, FK_CodigoPostal AS ID_CODIGO_POSTAL, '' AS LOCAL, NIB, NIF, IBAN, BICSWIFT "
        strSql += "FROM " & DALContab.Tables.D_Escola
        Return SQL.Q(SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
    End Function
    ''' <summary>
    ''' True looks up the type "A" supplier with code -1; False looks up type "P" with code -2.
    ''' Returns 0 when no such record exists. Every call in this class passes True.
    ''' </summary>
    Private Function VerificaFornecedorExiste(ByVal FornecedorAluno As Boolean) As Integer
        Dim Tipo = ""
        Dim Codigo = 0

        If FornecedorAluno = True Then
            Tipo = "A"
            Codigo = -1
        Else
            Tipo = "P"
            Codigo = -2
        End If

        Dim objFornecedor As F_Fornecedor = DALContab.DB.Select().From(F_Fornecedor.Schema).Where(F_Fornecedor.Columns.TipoFornecedor).IsEqualTo(Tipo).And(F_Fornecedor.Columns.CodigoInterno).IsEqualTo(Codigo).ExecuteSingle(Of F_Fornecedor)
        If objFornecedor Is Nothing Then
            Return 0
        Else
            Return objFornecedor.PK_Fornecedor
        End If
    End Function
    ''' <summary>
    ''' True only when the commitment exists and has a payment date.
    ''' </summary>
    Public Function VerificaSeDocumentoTemDataPagamento(ByVal Id_RDF As Integer) As Boolean
        Dim ObjDocFSE = New M_Encargo(Id_RDF)
        If ObjDocFSE.IsNew Then
            Return False
        Else
            If Not ObjDocFSE.DataPagamentoHasValue Then
                Return False
            Else
                Return True
            End If
        End If
    End Function
    ''' <summary>
    ''' Cancels an FSE commitment. From year 2017 on, each linked needs report with a non-zero key
    ''' is deleted, along with its cabimento, dated DataPOC. The commitment is then cancelled with
    ''' the same date. An unknown key does nothing.
    ''' </summary>
    Public Sub MeteValoresA0(ByVal IDRDF As Integer, ByVal DataPOC As Date)
        Dim objService = New EncargosService
        Dim ObjDocFSE = New M_Encargo(IDRDF)
        If ObjDocFSE.IsNew Then Exit Sub

        'Eliminar os cabimentos 
        If ObjDocFSE.AnoEconomico >= 2017 Then
            Dim objServiceRN = New RelacaoNecessidadesService
            Dim rs = objServiceRN.GetPKRelacaoENumeroPeloEncargo(IDRDF)
            For Each IdRelacao In rs.Keys
                If IdRelacao = 0 Then Continue For
                objServiceRN.DeleteRelacaoNecessidades(IdRelacao, 1, "FSE-MeteValoresA0", "FSE-MeteValoresA0", DataPOC)
                objServiceRN.ApagaCabimento(IdRelacao, 0, ObjDocFSE.AnoEconomico)
            Next
        End If


        objService.CancelEncargo(IDRDF, "FSE-MeteValoresA0", DataPOC, "ANULOU COMPROMISSO", "")
    End Sub
    ''' <summary>
    ''' Changes the total of an unpaid commitment that has no POC postings. A non-zero FK_FolhaCofre
    ''' means it is paid. For years before 2016, or when the commitment does not exist, nothing
    ''' changes and "" is returned. "" means success; otherwise the message says why the change was
    ''' refused.
    ''' </summary>
    Public Function AlteraDocumentoRegistarFacturas(ByVal Fk_RDF As Integer, ByVal NovoValor As Double) As String
        Dim ObjDocFSE = New M_Encargo(Fk_RDF)
        If Not ObjDocFSE.IsNew Then
            If ObjDocFSE.FK_FolhaCofreHasValue Then
                If ObjDocFSE.FK_FolhaCofre <> 0 Then
                    Return "Documento já está Pago"
                End If
            End If
            If ObjDocFSE.AnoEconomico >= 2016 Then
                Dim objServiceContas As New ContasService
                ' From 2016 on, any existing commitment posting blocks the change.
                If objServiceContas.GetLancamentoContaPOC_Encargos(Fk_RDF, ObjDocFSE.AnoEconomico).Count > 0 Then
                    Return "Documento já tem movimentos POC"
                End If

                ObjDocFSE.ValorTotalComIva = NovoValor
                ObjDocFSE.Save("FSE-AlteraDocumentoRegistarFacturas")
            End If
        End If
        Return ""
    End Function
#End Region

#End Region

#End Region

#Region "LancamentoPOC"
    ''' <summary>
    ''' Maps a document type and year to its expense account code. One table applies from 2018 on
    ''' and another before that; an unlisted type gets "". For example, Encargos_Transporte gives
    ''' "603234" in 2019 and "633234" in 2017. Three types share one code in each table.
    ''' </summary>
    Private Function getContaPOCPeloTipoDocFSE(ByVal Tipo As TipoDocumentoFSE, ByVal AnoEconomico As Integer) As String
        If AnoEconomico >= 2018 Then
            Select Case Tipo

                Case TipoDocumentoFSE.Bolsa_Para_Material_Estudo
                    Return "603294"
                Case TipoDocumentoFSE.Bolsa_Profissionalizacao
                    Return "603214"
                Case TipoDocumentoFSE.Encargos_Alimentacao
                    Return "603224"
                Case TipoDocumentoFSE.Encargos_Transporte
                    Return "603234"
                Case TipoDocumentoFSE.Bolsa_Alojamento
                    Return "603294"
                Case TipoDocumentoFSE.Outro_Encargos
                    Return "603294"
                Case Else
                    Return ""
            End Select

        Else
            Select Case Tipo

                Case TipoDocumentoFSE.Bolsa_Para_Material_Estudo
                    Return "633294"
                Case TipoDocumentoFSE.Bolsa_Profissionalizacao
                    Return "633214"
                Case TipoDocumentoFSE.Encargos_Alimentacao
                    Return "633224"
                Case TipoDocumentoFSE.Encargos_Transporte
                    Return "633234"
                Case TipoDocumentoFSE.Bolsa_Alojamento
                    Return "633294"
                Case Else
                    Return ""
            End Select
        End If


    End Function
    ''' <summary>
    ''' Builds the commitment postings with no fixed account and saves them at once.
    ''' ProcessaLancamentoPOC, by contrast, passes the type's account and leaves saving to the
    ''' caller.
    ''' </summary>
    Private Function CreateLancamentoPOC(ByVal TipoDoc As TipoDocumentoFSE, ByVal AnoEconomico As Integer, ByVal FF As String, ByVal Ativ As String,
        ByVal FKClassificacao As Integer, ByVal ClassifEcon As String, ByVal IDEncargo As Integer, ByVal NumRDF As Integer, ByVal Valor As Double,
        ByVal DataRegisto As Date, ByVal PKAluno As Integer, ByVal FKFornecedor As Integer, ByVal IdFolio As Integer, ByVal LProd As List(Of DTOEncargoProduto), ByVal UtilizadorLOG As String) As List(Of DTOLancamentoContaPOC)

        ' 40 ; 41 --> Adjudicação 
        ' 42 --> Liquidação (Envia ValorLiquidacao)
        ' 45 --> Pagamento
        Dim objServiceContas = New ContasService
        Dim multiRDF As String = "Documento FSE (RDF " & NumRDF & ")"
        Dim ListaPOCEN = objServiceContas.CreateLancamentoPOC_Encargos(AnoEconomico, 1, IDEncargo, IdFolio, FKClassificacao, ClassifEcon, DataRegisto, FKFornecedor, 0, PKAluno, LProd, Valor, multiRDF, Valor, Nothing)
        objServiceContas.SaveLancamentoContasPOC(1, AnoEconomico, ListaPOCEN, True, UtilizadorLOG, Nothing, Nothing)
        Return ListaPOCEN
    End Function
    ''' <summary>
    ''' Builds the commitment postings on the account for TipoDoc and does not save them. The label
    ''' reads, for example, "Documento FSE (RDF 42)". The callers check the accounts and then save.
    ''' </summary>
    Private Function ProcessaLancamentoPOC(ByVal TipoDoc As TipoDocumentoFSE, ByVal AnoEconomico As Integer, ByVal FF As String, ByVal Ativ As String,
                                           ByVal FKClassificacao As Integer, ByVal ClassifEcon As String, ByVal IDEncargo As Integer, ByVal NumRDF As Integer, ByVal Valor As Double,
                                           ByVal DataRegisto As Date, ByVal PKAluno As Integer, ByVal FKFornecedor As Integer, ByVal IdFolio As Integer, ByVal LProd As List(Of DTOEncargoProduto)) As List(Of DTOLancamentoContaPOC)
        Dim objServiceContas = New ContasService

        ' 40 ; 41 --> Adjudicação 
        ' 42 --> Liquidação (Envia ValorLiquidacao)
        ' 45 --> Pagamento
        Dim contaPOC As String = getContaPOCPeloTipoDocFSE(TipoDoc, AnoEconomico)
        Dim multiRDF As String = "Documento FSE (RDF " & NumRDF & ")"
        Return objServiceContas.CreateLancamentoPOC_Encargos(AnoEconomico, 1, IDEncargo, IdFolio, FKClassificacao, ClassifEcon, DataRegisto, FKFornecedor, 0, PKAluno, LProd, Valor, multiRDF, Valor, contaPOC)
    End Function
    ''' <summary>
    ''' Reads the stored postings of a commitment whose origin code is RDF or RDFRELNEC, in key
    ''' order, each with its account description. Commitment key 0 returns an empty list without a
    ''' query.
    ''' </summary>
    Public Function GetLancamentoContaPOC_FSE(ByVal FKEncargo As Integer, ByVal AnoEconomico As Integer) As List(Of DTOLancamentoContaPOC)
        Dim ListaPOC As New List(Of DTOLancamentoContaPOC)
        If FKEncargo = 0 Then Return ListaPOC

        Dim objService As New ContasService
        ' Postings are kept in a table per year, so the table and its column prefix depend on
        ' AnoEconomico.
        Dim TName As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
        Dim Contas As Dictionary(Of String, DTOContas) = objService.GetContas(1, False, AnoEconomico)
        Dim ListaOriginem = {OrigemLancamento.RDF.NomeReduzido, OrigemLancamento.RDFRELNEC.NomeReduzido}.ToList

        Dim ds = DALContab.DB.Select(TName._NomeTabelaPCampos & "*").From(TName._NomeTabela).Where(TName._NomeTabelaPCampos & "[FK_Encargo]").IsEqualTo(FKEncargo) _
            .And(TName._NomeTabelaPCampos & "[CodigoTipoLancamento]").In(ListaOriginem) _
            .OrderAsc(TName._NomeTabelaPCampos & "[PK_LancamentoPOC]") _
            .ExecuteDataSet

        ' Account code to description, used by BuildDTOLancamentoPOC for each row.
        Dim NomesContas As Dictionary(Of String, String) = Contas.ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)
        For Each row As DataRow In ds.Tables(0).Rows
            ListaPOC.Add(objService.BuildDTOLancamentoPOC(NomesContas, row))
        Next
        Return ListaPOC
    End Function
#End Region

#Region "ForNecessidades"
    ''' <summary>
    ''' Finds or creates the requisitioner for a needs report. A positive student key is tried first
    ''' as the user key with its sign flipped (350 gives -350), then by the student's name; if
    ''' neither matches, a requisitioner is created. Otherwise a non-blank supplier name is looked
    ''' up by name or created with user key 0. With neither, 0 is returned.
    ''' </summary>
    Public Function GetFKRequisitanteParaRelacaoNecessidades(ByVal FKAluno As Integer, ByVal NomeFornecedor As String) As Integer
        Dim FKRequisitante As Integer = 0

        Dim objServiceRequisitantes = New RequisitantesService

        ' Se o FSE for válido para ALUNOS
        If FKAluno > 0 Then
            Dim Aluno = New IdentAluno(FKAluno)
            ' Procura pelo Utilizador, pelo FKAluno
            Dim PKReq = objServiceRequisitantes.GetPKRequisitantePeloUtilizador(FKAluno * -1)
            ' Procura pelo Nome do Aluno
            If PKReq = 0 Then PKReq = objServiceRequisitantes.GetRequisitantePeloNome(Aluno.Nome)
            ' Se não existir o Requisitante, cria-o 
            If PKReq = 0 Then
                FKRequisitante = objServiceRequisitantes.SaveRequisitante(0, 1, "ND", Aluno.Nome, FKAluno * -1, "REGISTO FSE")
                Return FKRequisitante
            Else
                Return PKReq
            End If
            ' Se o FSE for válido para FORNECEDORES
        ElseIf Trim(NomeFornecedor) <> "" Then
            ' Se não existir o Requisitante, cria-o 
            Dim PKReq = objServiceRequisitantes.GetRequisitantePeloNome(NomeFornecedor)
            If PKReq = 0 Then
                FKRequisitante = objServiceRequisitantes.SaveRequisitante(0, 1, "ND", NomeFornecedor, 0, "REGISTO FSE")
                Return FKRequisitante
            Else
                Return PKReq
            End If
        Else
            Return 0
        End If

    End Function
#End Region

#Region "Types and Enums"
    ''' <summary>
    ''' These values choose the product name in CriaProduto and the account in
    ''' getContaPOCPeloTipoDocFSE.
    ''' </summary>
    Public Enum TipoDocumentoFSE
        Bolsa_Para_Material_Estudo = 0
        Bolsa_Profissionalizacao = 1
        Encargos_Alimentacao = 2
        Encargos_Transporte = 3
        Bolsa_Alojamento = 4
        Outro_Encargos = 5
    End Enum
#End Region

End Class
End Namespace
