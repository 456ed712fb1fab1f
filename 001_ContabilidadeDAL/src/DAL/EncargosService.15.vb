' Copies a school's open SASE commitments (encargos) from one economic year into a new one. Each
' copy brings its products, stock and warehouse entries, needs report, POC ledger entries,
' inventory commitment and analytic lines. All lookups are read once up front, and running
' counters are seeded from the last numbers already used in the new year. The unpaid source
' encargos are then walked in compromisso order and rebuilt with fresh numbers dated 1 January of
' the new year. Each copy is written to a copy registry keyed by the source id, and that registry
' is read before the loop so a repeated run skips encargos it already copied.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports SubSonic
Imports InovarDal.DALSASE
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Collections
Imports InovarServices
Imports ContabilidadeDAL.SubSonicHelper
Imports System.Runtime.CompilerServices

Namespace DAL
Partial Public Class EncargosService

    ''' <summary>
    ''' DcIdsEncargoNovaFkClEconomica maps a source encargo id to a replacement economic
    ''' classification id for the copy. UtilizadorLOG is the audit user for the SASE-side writes and
    ''' the copy registry. When VerificarSeExistemDados is False, the copy runs even if the new year
    ''' already has encargos for this school.
    ''' </summary>
    Public Sub CopiaEncargosSASE(IDEscola As Integer, AnoOrigem As Integer, AnoNovo As Integer, VerificarSeExistemDados As Boolean,
                                 DcIdsEncargoNovaFkClEconomica As Dictionary(Of Integer, Integer), UtilizadorLOG As String, TemProgramaASE As Boolean)
        ' Nothing is read or written unless the school has the ASE program.
        If TemProgramaASE = False Then Return
        'Se já existirem dados não copiar.
        Dim dcAno = DB.Select(Encargo.Columns.Pk_Encargo).From(Encargo.Schema).Where(Encargo.Columns.AnoEconomico).IsEqualTo(AnoNovo).And(Encargo.Columns.Fk_Escola).IsEqualTo(IDEscola).ExecuteDataSet
        ' Rows come back when this school already has some commitment in AnoNovo.
        If dcAno.Tables(0).Rows.Count > 0 Then
            ' Both conditions must hold to stop: existing encargos in AnoNovo only block the copy
            ' when the caller asked for that check.
            If VerificarSeExistemDados = True Then
                Return
            End If
        End If

        Dim _UtilService As New DAL.UtilService
        Dim _ContasService As New ContasService
        Dim _AnoEconomicoConfService As New AnoEconomicoConfService()
        Dim _ContasRelNecessidadesService As New ContasRelNecessidadesService
        Dim _RelacaoNecessidadesService As New RelacaoNecessidadesService
        Dim _SaseService = New SaseService()

        ' Source encargo id to its inventory commitment in the origin year; used near the end of
        ' each iteration to copy that commitment onto the new encargo.
        Dim DcIdEncargoCompromisso = GetDcIdEncargoCompromissoInventario(AnoOrigem, True)

        Dim IvaService = New SASE.IvaService
        Dim _ContabilidadeAnaliticaService As New ContabilidadeAnaliticaService()
        ' Analytic lines are read from the origin year once and searched per encargo later, after
        ' POC entries for accounts starting with "6" are generated.
        Dim ListAnalitica = _ContabilidadeAnaliticaService.CarregaListaAnalitica(AnoOrigem)

        'gravar as contas analiticas apenas para os encargos em que gerarem Relações de necessidades
        ListAnalitica = ListAnalitica.FindAll(Function(x As DTOAnalitica) x.FkEncargoSASE > 0)

        ' IVA id to rate, used as a fraction when the proposal total is computed below.
        Dim DecIva = IvaService.GetDicionarioIvaValores()
        'Obtem o id anterior do requisitante a partir do ID encargo

        Dim DcEncargoRequisitante = GetDcIdEncargoIdRequisitanteASE(IDEscola, AnoOrigem)

        'Codigo do lancamento da conta POC dos Encargos
        Dim DCEncargoLancPOC = GetDcLancamentoContaPOC_EncargosSASE(IDEscola, AnoOrigem)

        Dim _FornecedoresService As New GLOBAL_.FornecedoresService
        Dim ListFornecedores = _FornecedoresService.GetListaFornecedores(IDEscola, False, "")
        ' Suppliers keyed by primary key, used only to put the supplier name and NIF into
        ' regenerated ledger descriptions. ToDictionary throws if two suppliers share a key.
        Dim DcFornecedores As Dictionary(Of Integer, InovarServices.DALDTOs.DTOFornecedor) = (From ly In ListFornecedores
                                                                                              Select ly).ToDictionary(Function(x) x.PK_Fornecedor, Function(y) y)

        Dim DcContas As Dictionary(Of String, DTOContas) = _ContasService.GetContas(AnoNovo, 1, 2, "02", True)
        ' Account code to description for the new year, passed to the POC generator for
        ' non-extra-budget encargos.
        Dim DcCTContas As Dictionary(Of String, String) = (From ly In DcContas
                                                           Select ly).ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)

        Dim ClassiServ As New ClassificacaoEconomicaService
        Dim DcClassicacaoEconomica = ClassiServ.GetClassicacaoEconomicas(IDEscola, AnoNovo)


        'Preencher a lista de classificaçao economica e utiliza-la no Save do Propostas
        Dim DcListaRubricasPOC As New Dictionary(Of Integer, String)
        'Ciclo for para extrair a descrição das classificações economicas
        For Each item In DcClassicacaoEconomica
            Dim rubric_Max As Integer = item.PK_ClassificacaoEconomica
            Dim descricao As String = item.Classificacao_Economica

            If DcListaRubricasPOC.ContainsKey(rubric_Max) = False Then
                DcListaRubricasPOC.Add(rubric_Max, descricao)
            End If
        Next

        ' Source set: this school's encargos in AnoOrigem that are unpaid (no DataPagamento) and
        ' have a non-zero total. The sort order decides the order in which new compromisso, RDF
        ' and requisition numbers are handed out.
        Dim ds = DB.Select().From(Encargo.Schema) _
                    .Where(Encargo.Columns.AnoEconomico).IsEqualTo(AnoOrigem) _
                    .And(Encargo.Columns.Fk_Escola).IsEqualTo(IDEscola) _
                    .And(Encargo.Columns.DataPagamento).IsNull _
                    .And(Encargo.Columns.ValorTotalComIva).IsNotEqualTo(0) _
                    .OrderAsc(Encargo.Columns.NumeroDeCompromisso) _
                    .OrderAsc(Encargo.Columns.NumeroRDF) _
                    .OrderAsc(Encargo.Columns.NumeroRequisicao) _
                    .ExecuteDataSet

        ' Running counters. Each is seeded from the highest number already used in AnoNovo and
        ' only incremented in memory inside the loop.
        Dim UltNumCompromisso As Integer = 0
        Dim UltNumRDF As Integer = 0
        Dim UltNumMovimento As Integer = 0
        Dim UltNumRequisicao As Integer = 0
        Dim UlNumExtraOrcamental As Integer = 0

        'Obtem o numero de lancamento da conta POC para acrescentar o proximo
        UltNumMovimento = _ContasService.GetUltimoNumLancamentoPOC(AnoNovo, IDEscola)
        ' Example: if AnoNovo's last compromisso is 40, the first source row with a non-zero
        ' compromisso becomes 41, the next 42. Rows with 0 stay 0 and consume no number.
        UltNumCompromisso = GetUltimoNumeroData_Compromisso(IDEscola, AnoNovo, False).Numero_Compromisso
        UltNumRDF = GetUltimoNumeroRDF(AnoNovo)
        UltNumRequisicao = GetUltimoNumeroRequisicao(AnoNovo)


        ' Audit text attached to almost every record saved by this copy.
        Dim DescricaoSaveLOGCopia = "Novo Ano " & AnoNovo & ""

        ' The same 1 January of AnoNovo is kept both as a Date for entities and as a "dd-MM-yyyy"
        ' string for the DTOs.
        Dim DtDefault = New Date(AnoNovo, 1, 1)
        Dim DtDefaultStr = "01-01-" & AnoNovo

        ' Needs-report and cabimento counters advance together, once per non-extra-budget encargo.
        Dim UltNumRelNecess = _RelacaoNecessidadesService.GetUltimoNumeroRelacao(AnoNovo)
        Dim UltNumCabimento = _RelacaoNecessidadesService.GetUltimoNumeroCabimento(AnoNovo)

        UlNumExtraOrcamental = GetUltimoNumeroExtraOrcamental(AnoNovo)

        'Lista com os ids que foram copiados---------------------------------------------------------
        Dim DcIdsCopiadosSASE_AbrirAno = _AnoEconomicoConfService.GetDcIdsEncargosCopiadosSASE_AbrirAno(AnoOrigem, AnoNovo)

        ' All product lines of origin-year encargos are loaded in one query by joining to Encargo.
        ' The WHERE clause is appended to the generated SQL text with AnoOrigem as a parameter.
        Dim sqlEncargosProd = DB.Select(Tables.EncargoProduto & ".*").From(EncargoProduto.Schema) _
        .InnerJoin(Encargo.Pk_EncargoColumn, EncargoProduto.Fk_EncargoColumn)
        ' The generated SELECT text is taken as a string so the year filter can be added by hand
        ' before execution.
        Dim sqlstrEncargosProd As String = sqlEncargosProd.BuildSqlStatement
        sqlstrEncargosProd += "WHERE " + Encargo.AnoEconomicoColumn.QualifiedName + "=@AnoOrigem "

        Dim RowsEncargosProd = MilaLia.Core.SQL.Q(ConnString.SubsonicProviderHelpers.InovarAse, sqlstrEncargosProd,
                 MilaLia.Core.SQL.Parameter("AnoOrigem", AnoOrigem)
                 )

        ' Each source row is rebuilt as a new encargo. All records created for it are saved in
        ' sequence, and the copy registry entry is written last.
        For Each dr As DataRow In ds.Tables(0).Rows

            ' The source id keys every per-encargo lookup built above.
            Dim IdEncargoOriginal As Integer = DataRows.Try(dr, "PK_Encargo", 0)

            'Verificar se o ID do encargo já foi copiado
            If DcIdsCopiadosSASE_AbrirAno.ContainsKey(IdEncargoOriginal) Then Continue For

            Dim NumeroRDF = DataRows.Try(dr, "NumeroRDF", 0)
            ' An encargo with an RDF number is copied only when the origin year holds at least one
            ' POC entry for it. Those with RDF 0 are copied regardless.
            If NumeroRDF > 0 Then
                If DCEncargoLancPOC.ContainsKey(IdEncargoOriginal) = False Then
                    Continue For
                End If
                If DCEncargoLancPOC(IdEncargoOriginal).Count = 0 Then
                    Continue For
                End If
            End If

            ' Compromisso, RDF and requisition numbers are renumbered the same way: a non-zero
            ' source number is replaced by the next free number in AnoNovo, and 0 is kept.
            Dim Compro = _UtilService.TryGetValue(dr("NumeroDeCompromisso"), 0)
            If (Compro <> 0) Then
                UltNumCompromisso += 1
                Compro = UltNumCompromisso
            End If

            Dim _NumeroRDF = _UtilService.TryGetValue(dr("NumeroRDF"), 0)
            If (_NumeroRDF <> 0) Then
                UltNumRDF += 1
                _NumeroRDF = UltNumRDF
            End If

            Dim Requi = _UtilService.TryGetValue(dr("NumeroRequisicao"), 0)
            If (Requi <> 0) Then
                UltNumRequisicao += 1
                Requi = UltNumRequisicao
            End If


            ' Fields are set from the source row, except that the year, dates, numbers, folio,
            ' payment form and reversal link are reset for the new year.
            Dim _Encargo = New Encargo()
            _Encargo.Fk_Escola = IDEscola
            _Encargo.Fk_Setor = _UtilService.TryGetValue(dr("FK_Setor"), 0)
            _Encargo.AnoEconomico = AnoNovo

            _Encargo.NumeroRequisicao = Requi
            _Encargo.CodigoRequisicao = _UtilService.TryGetValue(dr("CodigoRequisicao"), "")
            _Encargo.NumeroRDF = _NumeroRDF
            _Encargo.CodigoRDF = _UtilService.TryGetValue(dr("CodigoRDF"), "")
            ' A present requisition or RDF date becomes 1 January of AnoNovo; a null one stays
            ' unset.
            If Not (dr("DataRequisicao") Is DBNull.Value) Then
                _Encargo.DataRequisicao = New Date(AnoNovo, 1, 1)
            End If

            If Not (dr("DataRDF") Is DBNull.Value) Then
                _Encargo.DataRDF = New Date(AnoNovo, 1, 1)
            End If


            _Encargo.Fk_Fornecedor = _UtilService.TryGetValue(dr("FK_Fornecedor"), 0)
            _Encargo.Fk_FolhaCofreMovimento = _UtilService.TryGetValue(dr("FK_FolhaCofreMovimento"), 0)
            _Encargo.NumeroFatura = _UtilService.TryGetValue(dr("NumeroFatura"), "")

            ' Unlike the other dates, the invoice date keeps its original day, with the time part
            ' removed.
            If Not (dr("DataFatura") Is DBNull.Value) Then
                _Encargo.DataFatura = DataRows.Try(Of Date)(dr, "DataFatura", #1/1/1900#).Date
            End If

            _Encargo.Fk_FormaPagamento = 0

            _Encargo.ValorTotalSemIva = _UtilService.TryGetValue(dr("ValorTotalSemIva"), 0.0)
            _Encargo.ValorTotalIva = _UtilService.TryGetValue(dr("ValorTotalIva"), 0.0)
            _Encargo.ValorTotalComIva = _UtilService.TryGetValue(dr("ValorTotalComIva"), 0.0)

            _Encargo.NumeroDeCompromisso = Compro
            _Encargo.DataDeCompromisso = DtDefault
            _Encargo.Fk_FolhaCofre = _UtilService.TryGetValue(dr("FK_FolhaCofre"), 0)

            ' The source classification is kept in a local variable so it can be compared after
            ' any override, to decide whether ledger entries are copied or regenerated.
            Dim Fk_ClEconomica = DataRows.Try(dr, Encargo.Columns.Fk_ClEconomica, 0)
            _Encargo.Fk_ClEconomica = Fk_ClEconomica
            _Encargo.ClEconomica = DataRows.Try(dr, Encargo.Columns.ClEconomica, "")

            'Converter ID
            If DcIdsEncargoNovaFkClEconomica.ContainsKey(IdEncargoOriginal) Then
                ' The override replaces both the id and its description. An id missing from the
                ' new year's classifications gets an empty description.
                _Encargo.Fk_ClEconomica = DcIdsEncargoNovaFkClEconomica(IdEncargoOriginal)
                _Encargo.ClEconomica = Dictionaries.Try(DcListaRubricasPOC, _Encargo.Fk_ClEconomica, "")
            End If


            _Encargo.Ff = DataRows.Try(dr, Encargo.Columns.Ff, "")
            _Encargo.Atividade = DataRows.Try(dr, Encargo.Columns.Atividade, "")

            Dim IdFolioOrigem = DataRows.Try(dr, Encargo.Columns.Fk_Folio, 0)
            ' The folio id from the origin year is translated to its counterpart in AnoNovo.
            _Encargo.Fk_Folio = _AnoEconomicoConfService.GetPKFolio(IdFolioOrigem, AnoNovo)
            _Encargo.Fk_EncargoEstornado = 0

            ' Extra-budget encargos get their own sequence number. All others keep NumExtraO 0,
            ' and they get a needs report below instead.
            _Encargo.ExtraOrcamental = DataRows.Try(dr, "ExtraOrcamental", False)
            _Encargo.NumExtraO = 0
            If _Encargo.ExtraOrcamental = True Then
                UlNumExtraOrcamental = UlNumExtraOrcamental + 1
                _Encargo.NumExtraO = UlNumExtraOrcamental
            End If

            ' The save assigns Pk_Encargo, which every record created afterwards for this encargo
            ' refers to.
            _Encargo.Save(DescricaoSaveLOGCopia)

            ' Picks this encargo's product lines out of the rows loaded before the loop.
            Dim ListEncargosProd = RowsEncargosProd.Select(EncargoProduto.Columns.Fk_Encargo & "=" & IdEncargoOriginal)

            'Grava a relacao de necessidades 
            Dim newRelNec = New RelacaoNecessidade
            If _Encargo.ExtraOrcamental = False Then
                UltNumRelNecess += 1
                UltNumCabimento += 1
                newRelNec.Fk_Escola = IDEscola
                newRelNec.AnoEconomico = AnoNovo

                ' The report number and cabimento number come from their own counters, so with an
                ' initial report maximum of 12 and cabimento maximum of 30 the first report here
                ' is 13 with cabimento 31.
                newRelNec.Numero = UltNumRelNecess
                newRelNec.Codigo = ""
                newRelNec.Fk_Sector = _Encargo.Fk_Setor
                newRelNec.Fk_Requisitante = Dictionaries.Try(DcEncargoRequisitante, IdEncargoOriginal, 0)
                newRelNec.DataRelacao = DtDefault
                newRelNec.ObservacoesRelacao = ""
                newRelNec.DataEconomato = DtDefault
                newRelNec.ObservacoesEconomato = ""
                newRelNec.DataCabimentacao = DtDefault
                newRelNec.ObservacoesCabimentacao = ""
                newRelNec.DataAutorizacao = DtDefault
                newRelNec.ObservacoesAutorizacao = ""
                newRelNec.Encerrada = False
                newRelNec.Atividade = _Encargo.Atividade
                newRelNec.Ff = _Encargo.Ff

                newRelNec.ClEconomica = _Encargo.ClEconomica
                newRelNec.Fk_ClEconomica = _Encargo.Fk_ClEconomica
                newRelNec.Fk_Folio = _Encargo.Fk_Folio

                newRelNec.Save(DescricaoSaveLOGCopia)

                ' The DTO wraps the report saved just above, identified by its new key, with the
                ' cabimento number and EncargoRequisicao state. It goes to SaveRelacaoNecessidades
                ' with an empty list of value lines.
                Dim oDTORelacaoNecessidades = New DTORelacaoNecessidades(0, newRelNec.Numero, newRelNec.Numero & "", DtDefaultStr, newRelNec.Fk_Requisitante, "", newRelNec.ObservacoesRelacao, DtDefaultStr, newRelNec.ObservacoesEconomato, DtDefaultStr,
                                                                         newRelNec.ObservacoesCabimentacao, DtDefaultStr, newRelNec.ObservacoesAutorizacao, "", "", False, 0.0, newRelNec.Encerrada, 0, "",
                                                                         newRelNec.Pk_RelacaoNecessidade, Nothing, UltNumCabimento, Nothing, False, EstadoRelacaoNecessidades.EncargoRequisicao)


                Dim ListLinhasContabilidade = DTOContratacaoPublica.LinhasContratoValoresRN.CreateFromRNValores(0, True, New List(Of DTORelacaoNecessidadesValor))
                _RelacaoNecessidadesService.SaveRelacaoNecessidades(oDTORelacaoNecessidades, ListLinhasContabilidade, IDEscola, newRelNec.AnoEconomico, DescricaoSaveLOGCopia)
            End If

            ' New product ids in creation order, handed to the inventory commitment copy. The
            ' needs-report ledger entry below is only made when this list is not empty.
            Dim ListaIdsEncargoProduto = New List(Of Integer)

            ' Each source product line is copied under the new encargo. Its stock and warehouse
            ' entries follow, and for non-extra-budget encargos so does a proposal line.
            For Each drEncargoProduto As DataRow In ListEncargosProd
                Dim _EncargoProduto = New EncargoProduto()
                _EncargoProduto.Fk_Encargo = _Encargo.Pk_Encargo
                _EncargoProduto.Fk_Produto = DataRows.Try(drEncargoProduto, "FK_Produto", 0)
                _EncargoProduto.QuantidadeRequisitada = _UtilService.TryGetValue(drEncargoProduto("QuantidadeRequisitada"), 0.0)
                _EncargoProduto.PrecoSemIva = _UtilService.TryGetValue(drEncargoProduto("PrecoSemIva"), 0.0)
                _EncargoProduto.Fk_Iva = _UtilService.TryGetValue(drEncargoProduto("FK_Iva"), 0)
                _EncargoProduto.NotaCredito = _UtilService.TryGetValue(drEncargoProduto("NotaCredito"), False)
                ' Saving first gives Pk_EncargoProduto, which the stock entries, proposal line and
                ' link record point to.
                _EncargoProduto.Save(DescricaoSaveLOGCopia)

                ListaIdsEncargoProduto.Add(_EncargoProduto.Pk_EncargoProduto)

                'Grava os stock
                Dim stcks As DataSet = DB.Select().From(ProdutoEntrada.Schema) _
                                .Where(ProdutoEntrada.Columns.Fk_EncargoProduto).IsEqualTo(CInt(drEncargoProduto("PK_EncargoProduto"))) _
                                .ExecuteDataSet

                For Each st As DataRow In stcks.Tables(0).Rows
                    Dim p As New ProdutoEntrada(0)

                    p.Fk_EncargoProduto = _EncargoProduto.Pk_EncargoProduto
                    p.QuantidadeEntrada = _UtilService.TryGetValue(st("QuantidadeEntrada"), 0.0)
                    If Not (st("DataEntrada") Is DBNull.Value) Then
                        p.DataEntrada = DataRows.Try(Of Date)(st, "DataEntrada", #1/1/1900#).Date
                    End If
                    p.Fk_MovimentoProgramaExterno = _UtilService.TryGetValue(st("Fk_MovimentoProgramaExterno"), 0)

                    p.Save(DescricaoSaveLOGCopia)

                    Dim sqlSelecArm = DB.Select().From(EntradaProdutoArmazem.Schema) _
                            .Where(EntradaProdutoArmazem.Columns.Fk_ProdutoEntrada).IsEqualTo(CInt(st("PK_ProdutoEntrada"))).ExecuteDataSet

                    For Each rArm As DataRow In sqlSelecArm.Tables(0).Rows

                        Dim ep As New EntradaProdutoArmazem(0)

                        ' Points to the new stock entry, saved just above so its key exists.
                        ep.Fk_ProdutoEntrada = p.Pk_ProdutoEntrada
                        ep.Fk_Armazem = _UtilService.TryGetValue(rArm("FK_Armazem"), 0)
                        ep.QuantidadeEntrada = _UtilService.TryGetValue(rArm("QuantidadeEntrada"), 0.0)

                        ep.Save(DescricaoSaveLOGCopia)

                    Next

                Next

                'Cria a proposta para cada produto
                If _Encargo.ExtraOrcamental = False Then
                    ' One proposal line per product. Requisition and RDF both point to the new
                    ' product line, the price without IVA is copied, and cabimento and
                    ' authorization are marked done.
                    Dim newP = New RelacaoNecessidadesProduto()
                    newP.Fk_RelacaoNecessidade = newRelNec.Pk_RelacaoNecessidade
                    newP.Fk_Produto = _EncargoProduto.Fk_Produto
                    newP.Fk_Requisicao = _EncargoProduto.Pk_EncargoProduto
                    newP.Fk_Rdf = _EncargoProduto.Pk_EncargoProduto
                    newP.Quantidade = _EncargoProduto.QuantidadeRequisitada

                    newP.ValorUnitario = _EncargoProduto.PrecoSemIva

                    newP.Stock = 0
                    newP.Cabimento = True
                    newP.Autorizacao = True

                    newP.Fk_Iva = _EncargoProduto.Fk_Iva
                    ' A missing Fk_Iva falls back to a rate of 0. Example: a price of 10.004 at
                    ' rate 0.23 gives 10.00 and then 12.30, while the fallback gives 10.00.
                    ' Quantity is not multiplied in.
                    Dim PercentagemIva = Dictionaries.Try(DecIva, newP.Fk_Iva, 0.0)
                    ' The rounded unit price is the starting value; IVA is added on top only when
                    ' a positive rate is found.
                    newP.ValorTotalComIva = Math.Round(newP.ValorUnitario, 2)
                    If PercentagemIva > 0 Then
                        newP.ValorTotalComIva = Math.Round(newP.ValorTotalComIva + (newP.ValorTotalComIva * PercentagemIva), 2)
                    End If

                    newP.Save(DescricaoSaveLOGCopia)

                    ' The link between product line and proposal line is built through the
                    ' column/value constructor on the new product id. This save uses UtilizadorLOG
                    ' as its audit text, unlike the copy text used elsewhere.
                    Dim newReqProduto = New EncargoProdutoRelNecessidadesProduto(EncargoProdutoRelNecessidadesProduto.Columns.Fk_EncargoProduto, _EncargoProduto.Pk_EncargoProduto)
                    newReqProduto.Fk_EncargoProduto = _EncargoProduto.Pk_EncargoProduto
                    newReqProduto.Fk_RelacaoNecessidadesValor = newP.Pk_RelacaoNecessidadeProduto
                    newReqProduto.QuantidadeUsada = newP.Quantidade
                    newReqProduto.Save(UtilizadorLOG)

                    ' The product line is saved a second time to store the back-reference, which
                    ' only exists once the proposal line has been saved.
                    _EncargoProduto.Fk_RelacaoNecessidadesProduto = newP.Pk_RelacaoNecessidadeProduto
                    _EncargoProduto.Save(DescricaoSaveLOGCopia)
                End If

            Next

            If _Encargo.ExtraOrcamental = False Then
                ' One ledger entry set per needs report, for the encargo's full total with IVA
                ' rather than a sum of product lines.
                If ListaIdsEncargoProduto.Count > 0 Then
                    Dim msg = "Relação Necess. Nº " & UltNumRelNecess
                    Dim ListLancamentos = _ContasRelNecessidadesService.CreateLancamentoPOC_RelNecSASE_SemDescricaoConta(
                        AnoNovo, IDEscola, newRelNec.Pk_RelacaoNecessidade, DtDefault, msg, _Encargo.ValorTotalComIva, _Encargo.Ff,
                        _Encargo.Atividade, _Encargo.ClEconomica, _Encargo.Fk_Setor, _Encargo.Fk_ClEconomica)

                    _ContasService.SaveLancamentoPOC(IDEscola, AnoNovo, ListLancamentos, True, DescricaoSaveLOGCopia, Nothing)
                End If
            End If

            'BLOCO DE COMPROMISSO INVENTARIO-----------------------------------------------------------
            If DcIdEncargoCompromisso.ContainsKey(IdEncargoOriginal) Then
                Dim OCIAnoOriginal = DcIdEncargoCompromisso(IdEncargoOriginal)
                CopiarCompromissoInventario(OCIAnoOriginal, _Encargo.Pk_Encargo, AnoNovo, ListaIdsEncargoProduto, UtilizadorLOG)
            End If

            Dim IdEncargoEstornado As Integer = 0
            ' Reads the reversal id through its HasValue flag so an unset value is passed as 0.
            If _Encargo.Fk_EncargoEstornadoHasValue Then IdEncargoEstornado = _Encargo.Fk_EncargoEstornado

            ' The DTO carries the saved encargo's values with all dates as the 1 January string.
            ' GravaEncargo reads most fields from it but takes the actual Date values from
            ' _Encargo.
            Dim dtEncargo = New DALDTOsSASE.DTOEncargo(_Encargo.Pk_Encargo, _Encargo.NumeroRequisicao, _Encargo.CodigoRequisicao, _Encargo.NumeroRDF, _Encargo.CodigoRDF, DtDefaultStr, DtDefaultStr, _Encargo.Fk_Fornecedor, "", _Encargo.ValorTotalSemIva,
                                                       _Encargo.ValorTotalIva, _Encargo.ValorTotalComIva, _Encargo.Fk_FolhaCofreMovimento, 0, DtDefaultStr, _Encargo.NumeroFatura, _Encargo.Fk_FormaPagamento, DtDefaultStr, "", _Encargo.Fk_Setor, "Setor", _Encargo.NumeroDeCompromisso, DtDefaultStr,
                                                       New List(Of DALDTOsSASE.DTODocumentosEncargo), _Encargo.Fk_ClEconomica, _Encargo.ClEconomica, _Encargo.Ff, _Encargo.Atividade, _Encargo.NumAutorizacao, DtDefaultStr, _Encargo.Observacoes, _Encargo.Fk_RubricaColuna6, _Encargo.ExtraOrcamental, _Encargo.Fk_Folio, IdEncargoEstornado, _Encargo.NumExtraO,
                                                      _Encargo.ValorTotalSemIvaInicial, _Encargo.ValorTotalIvaInicial, _Encargo.ValorTotalComIvaInicial)

            Dim _ServiceEncargo = New SaseService()

            'Requerere data do compromisso e data da requisição.
            _ServiceEncargo.GravaEncargo(IDEscola, dtEncargo.PK_Encargo, _Encargo.DataDeCompromisso, _Encargo.DataRDF, _Encargo.DataRequisicao, _Encargo.DataFatura, _Encargo.DataPagamento, _Encargo.DataAutorizacaoPagam, dtEncargo.NumeroCompromisso, dtEncargo.Numero_Requisicao, dtEncargo.Codigo_Requisicao, AnoNovo,
                                         dtEncargo.Numero_RDF, dtEncargo.Valor_TotalSemIva, dtEncargo.Valor_TotalIva, dtEncargo.Valor_TotalComIva, dtEncargo.FKFolio, dtEncargo.Atividade, dtEncargo.FF, dtEncargo.FKClEconomica, dtEncargo.ClEconomica,
                                         dtEncargo.FK_TipoPagamento, dtEncargo.Observacao, dtEncargo._FKEncargoEstornado, _Encargo.NumExtraO, _Encargo.ExtraOrcamental, UtilizadorLOG, dtEncargo.FK_Fornecedor)

            'Continuar a copiar mesmo que existam programas sem interface que são independentes dos programas SASE
            If DCEncargoLancPOC.ContainsKey(IdEncargoOriginal) Then

                Dim ListLancc As New List(Of DTOLancamentoContaPOC)
                ' If the classification was not overridden, the origin entries are copied with
                ' fresh movement numbers. Otherwise new entries are generated for the new
                ' classification.
                If Fk_ClEconomica = _Encargo.Fk_ClEconomica Then
                    ' The last movement number is re-read here, because ledger entries saved
                    ' earlier in this same iteration may have moved it past the value read before
                    ' the loop.
                    UltNumMovimento = _ContasService.GetUltimoNumLancamentoPOC(AnoNovo, IDEscola)
                    ListLancc = CopiaLancamentosEncargosSemAnalitica(IDEscola, AnoNovo, IdEncargoOriginal, UltNumMovimento, _Encargo.Pk_Encargo, _Encargo.NumeroRDF, DCEncargoLancPOC, _Encargo.ExtraOrcamental, True, DescricaoSaveLOGCopia)

                Else
                    Dim AplicaLancamentoPOC = False
                    ' Regenerated entries are made for every extra-budget encargo, but for a
                    ' budget encargo only when it has an RDF. For example, RDF 0 and not
                    ' extra-budget leaves ListLancc empty.
                    If _Encargo.ExtraOrcamental = False Then
                        If _Encargo.NumeroRDF > 0 Then
                            AplicaLancamentoPOC = True
                        End If
                    Else
                        AplicaLancamentoPOC = True
                    End If

                    If AplicaLancamentoPOC Then
                        Dim nomeFornecedor As String = "", nifFornecedor As String = ""
                        If DcFornecedores.ContainsKey(_Encargo.Fk_Fornecedor) Then
                            nomeFornecedor = DcFornecedores(_Encargo.Fk_Fornecedor).Nome_Fornecedor
                            nifFornecedor = DcFornecedores(_Encargo.Fk_Fornecedor).NIF_Fornecedor
                        End If

                        'Gera o movimento de lancamento POC para o encargo
                        Dim DescricaoConta = "RDF Nº " & _Encargo.NumeroRDF & " - " & nomeFornecedor

                        If _Encargo.ExtraOrcamental = False Then
                            ListLancc = _ContasService.CreateLancamentoPOC_Encargos_SASE(AnoNovo, IDEscola, _Encargo.Pk_Encargo, _Encargo.ClEconomica, DtDefault, _Encargo.Ff, _Encargo.Atividade, DescricaoConta,
                                                                                   _Encargo.ValorTotalComIva, _Encargo.Fk_Setor, nifFornecedor, DcCTContas, _Encargo.Fk_ClEconomica, "")
                        Else
                            ' Extra-budget entries use a different description and generator and
                            ' skip the classification, activity and account lookups.
                            DescricaoConta = "Extra Orçamental - " & nomeFornecedor
                            ListLancc = _ContasService.CreateLancamentoPOC_Encargos_ExtraOrcamentalSASE(AnoNovo, IDEscola, _Encargo.Pk_Encargo, DtDefault, _Encargo.Fk_Fornecedor,
                                                                                                  _Encargo.ValorTotalComIva, DescricaoConta)
                        End If

                        _ContasService.SaveLancamentoPOC(IDEscola, AnoNovo, ListLancc, True, DescricaoSaveLOGCopia, Nothing)
                    End If
                End If

                'Colocar analitica dos compromissos com contas 6
                If ListLancc.Exists(Function(x As DTOLancamentoContaPOC) x._ContaPOC.StartsWith("6")) Then
                    ' ListAnalitica already holds only lines linked to a SASE encargo, so this
                    ' narrows it to the current source encargo.
                    Dim ListAnaliticaEncargos = ListAnalitica.FindAll(Function(x) x.FkEncargoSASE = IdEncargoOriginal)

                    If ListAnaliticaEncargos.Count > 0 Then
                        Dim ListLinhas = New List(Of DTOAnalitica.Linha)
                        For Each analitica In ListAnaliticaEncargos
                            ListLinhas.AddRange(analitica.GetLinhasInfoAnalitica())
                        Next

                        _ContabilidadeAnaliticaService.ProcessaGuardaContasAnaliticaEncargos(IDEscola, AnoNovo, ListLinhas, _Encargo.Pk_Encargo, ListLancc, True, DescricaoSaveLOGCopia, DtDefault)
                    End If
                End If
            End If

            ' The registry entry is written after everything else for this encargo. If any earlier
            ' step throws, this encargo stays unregistered and a later run copies it again.
            _AnoEconomicoConfService.GravaRegistoCopia("COMPROMISSOS_SASE", AnoOrigem, IdEncargoOriginal, AnoNovo, _Encargo.Pk_Encargo, UtilizadorLOG)

        Next

    End Sub

End Class
End Namespace
