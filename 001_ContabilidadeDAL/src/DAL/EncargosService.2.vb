' Loads the encargos of one school and economic year in a single joined query and turns each row
' into a DTOEncargo. Before the loop, batch lookups fill lists and dictionaries: student, staff
' and client names, attachment file names, cost-centre allocations and extra-budget rubrics. When
' the school has the ASE programme, the matching SASE encargo records are loaded too, so the
' per-row loop only matches in memory. Rows are split into ordinary and extra-budget lists, each
' sorted on its own, and returned with the ordinary ones first.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports InovarServices
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Collections.Lists

Namespace DAL

    Partial Public Class EncargosService

#Region "Encargo"

#Region "GET"

        ''' <summary>
        ''' Returns an empty list when the query finds no rows. TemProgramaASE together with
        ''' AnoEconomico &gt; 2016 decides whether SASE data is fetched and merged into the rows. In
        ''' the result, ordinary encargos come first, by Numero_Compromisso descending, then
        ''' extra-budget ones, by _NumExtraOrc descending.
        ''' </summary>
        Public Function GetEncargo(IDEscola As Integer, AnoEconomico As Integer, TemProgramaASE As Boolean) As List(Of DTOEncargo)

            Dim ListaCompromissos As New List(Of DTOEncargo)

            Dim serviceUtils As New UtilService
            Dim serviceImagens As New ImagensService

            Dim ListaEncargoExtraORCTemp As New List(Of DTOEncargo)
            Dim ListaEncargoTemp As New List(Of DTOEncargo)


            ' The left outer joins keep encargos that have no supplier, folio, activity, funding
            ' source, classification or cash sheet; those joined columns then arrive empty and the
            ' per-row fallbacks below apply. The activity number and the funding source
            ' description are aliased NumeroAtividade and NumeroFF because the loop reads them by
            ' those names. The descending order set here is redone in memory at the end, since
            ' rows are split by ExtraOrcamental.
            Dim DS As DataSet = DB.Select(M_Encargo.Columns.PK_Encargo, M_Encargo.Columns.NumeroCompromisso,
                                     M_Encargo.Columns.DataCompromisso, M_Encargo.Columns.NumeroRequisicao,
                                     M_Encargo.Columns.CodigoRequisicao, M_Encargo.Columns.NumeroRDF,
                                     M_Encargo.Columns.CodigoRDF, M_Encargo.Columns.FK_Fornecedor,
                                     M_Encargo.Columns.DataRequisicao, M_Encargo.Columns.DataRDF,
                                     F_Fornecedor.Columns.Nome, M_Encargo.Columns.ValorTotalSemIva,
                                     M_Encargo.Columns.ValorTotalIva, M_Encargo.Columns.ValorTotalComIva,
                                     M_Encargo.Columns.FK_Folio, D_Folio.Columns.TipoFolio,
                                     D_Atividade.NumAtividadeColumn.QualifiedName & " AS NumeroAtividade",
                                     D_FonteFinanciamento.DescricaoColumn.QualifiedName & " AS NumeroFF",
                                     M_Encargo.Columns.FK_ClassificacaoEconomica, M_Encargo.Columns.FK_FolhaCofre,
                                     M_Encargo.Columns.DataFatura, M_Encargo.Columns.NumeroFatura,
                                     M_Encargo.Columns.FK_TipoPagamento, M_Encargo.Columns.DataPagamento,
                                     M_Encargo.Columns.FK_Aluno, M_Encargo.Columns.FK_Pessoal,
                                     D_ClassificacaoEconomica.Columns.Classificacao,
                                     D_ClassificacaoEconomica.AlineaColumn.QualifiedName,
                                     M_Encargo.Columns.ValorTotalSemIvaInicial,
                                     M_Encargo.Columns.ValorTotalIvaInicial,
                                     M_Encargo.Columns.ValorTotalComIvaInicial,
                                     D_ClassificacaoEconomica.SubAlineaColumn.QualifiedName,
                                     M_FolhaCofre.NumeroDocumentoColumn.QualifiedName,
                                     M_Encargo.Columns.DataAutorizacaoPagam, M_Encargo.Columns.ObservacoesEncargo,
                                     M_Encargo.Columns.ExtraOrcamental, M_Encargo.Columns.FK_EncargoSASE,
                                     M_Encargo.Columns.NumAutorizacao, M_Encargo.Columns.FK_RubricaOrcamental,
                                     M_Encargo.Columns.FK_EncargoEstornado, M_Encargo.Columns.FK_EncargoSaseEstornado,
                                     M_Encargo.Columns.NumExtraO, M_Encargo.EncargoSimplificadoKeyColumn.QualifiedName,
                                     M_Encargo.Columns.Fk_Cliente, M_Encargo.NumeroGuiaExtraOrcamentalColumn.QualifiedName,
                                     M_Encargo.DUCGuiaExtraOrcamentalColumn.QualifiedName, M_Encargo.FFEntidadeExtraOrcamentalColumn.QualifiedName,
                                     M_Encargo.TipoGuiaExtraOrcamentalColumn.QualifiedName, M_Encargo.ClassifGuiaExtraOrcamentalColumn.QualifiedName,
                                     M_Encargo.NomeEntidadeExtraOrcamentalColumn.QualifiedName, M_Encargo.NIFEntidadeExtraOrcamentalColumn.QualifiedName,
                                     M_Encargo.MoradaEntidadeExtraOrcamentalColumn.QualifiedName, M_Encargo.MotivoEntidadeExtraOrcamentalColumn.QualifiedName,
                                     M_Encargo.NumAutorizacaoGuiaExtraOrcamentalColumn.QualifiedName, M_Encargo.NumAtivExtraOrcamentalColumn.QualifiedName).
                From(M_Encargo.Schema).
                LeftOuterJoin(F_Fornecedor.PK_FornecedorColumn, M_Encargo.FK_FornecedorColumn).
                LeftOuterJoin(D_Folio.PK_FolioColumn, M_Encargo.FK_FolioColumn).
                LeftOuterJoin(D_Atividade.PK_AtividadeColumn, D_Folio.FK_AtividadeColumn).
                LeftOuterJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, D_Folio.FK_FonteFinanciamentoColumn).
                LeftOuterJoin(D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, M_Encargo.FK_ClassificacaoEconomicaColumn).
                LeftOuterJoin(M_FolhaCofre.PK_FolhaCofreColumn, M_Encargo.FK_FolhaCofreColumn).
                Where(M_Encargo.FK_EscolaColumn.QualifiedName).
                IsEqualTo(IDEscola).And(M_Encargo.AnoEconomicoColumn.QualifiedName).
                IsEqualTo(AnoEconomico).
                OrderDesc(M_Encargo.Columns.NumeroCompromisso).OrderDesc(M_Encargo.Columns.DataCompromisso).ExecuteDataSet()

            ' Returning here skips every lookup call below, so a school with no encargos for the
            ' year costs only this query.
            If DS.Tables(0).Rows.Count = 0 Then
                Return ListaCompromissos
            End If

            ' Loaded once for the whole year and filtered per row at 201 or 205, by the SASE key
            ' or the local encargo key.
            Dim ListaCentroCusto As List(Of DTOEncargoCentroCusto) = GetCentroCustosEncargos(AnoEconomico)

            ' Distinct ids are gathered so that each name dictionary is filled by one batch call,
            ' not one call per row.
            Dim ListaIDAlunos As List(Of Integer) = DS.Tables(0).Distinct("FK_Aluno").ToList()
            Dim ListaIDPessoal As List(Of Integer) = DS.Tables(0).Distinct("FK_Pessoal").ToList()

            Dim DictAlunos As Dictionary(Of Integer, String) = serviceUtils.GetAlunosPelaListaPKS(ListaIDAlunos)
            Dim DictPessoal As Dictionary(Of Integer, String) = serviceUtils.GetPessoalPelaListaPKS(ListaIDPessoal)

            ' Only encargos not linked to SASE (FK_EncargoSASE = 0) get attachment names from the
            ' image service; SASE-linked ones take theirs from dictAnexosId further down. ListaPKS
            ' stays empty when no such row exists.
            Dim ListaPKS As New List(Of Integer)()
            If DS.Tables(0).Select(M_Encargo.Columns.FK_EncargoSASE & " = 0").Count > 0 Then
                ListaPKS = DS.Tables(0).Select(M_Encargo.Columns.FK_EncargoSASE & " =0").Distinct("PK_Encargo").ToList()
            End If

            Dim DictFicheiros As IDictionary(Of Integer, String) = serviceImagens.GetFicheirosDocumentosEncargos(ListaPKS)

            ' Client names are loaded only for years from 2018. Before that the dictionary stays
            ' empty, so Fk_Cliente never replaces the name. ToDictionary throws if two clients
            ' share a PkCliente.
            Dim DictIdClienteNome As New Dictionary(Of Integer, String)

            If AnoEconomico >= 2018 Then
                Dim ServiceCli As New ClientesService
                Dim lista As List(Of DTOCliente) = ServiceCli.GetClientes()
                DictIdClienteNome = lista.ToDictionary(Function(x) x.PkCliente, Function(y) y.NomeCliente)
            End If

            ' Both dictionaries stay empty unless the school has the ASE programme and the year is
            ' after 2016. In every other case the SASE merge in the loop does nothing.
            Dim DictIDEncSASE As New Dictionary(Of Integer, DALDTOsSASE.DTOEncargo)
            Dim dictAnexosId As New Dictionary(Of Integer, List(Of String))
            If TemProgramaASE And AnoEconomico > 2016 Then

                Dim SERVICOSASE As New SASE.EncargosService
                Dim listaEncSASE As List(Of DALDTOsSASE.DTOEncargo) = SERVICOSASE.GetEncargos(IDEscola, AnoEconomico)

                ' Keyed by the SASE PK_Encargo so each local row can find its counterpart through
                ' FK_EncargoSASE. A duplicate key makes ToDictionary throw.
                DictIDEncSASE = listaEncSASE.ToDictionary(Function(x) x.PK_Encargo, Function(y) y)

                ' Attachment names are requested only when at least one SASE encargo was returned.
                If DictIDEncSASE.Count > 0 Then
                    dictAnexosId = SERVICOSASE.GetListaAnexosCompromissos(DictIDEncSASE.Keys.ToList)
                End If

            End If

            Dim serviceForn = New FornecedorService()

            Dim listaFornecedor = serviceForn.GetListaFornecedores(IDEscola, True)

            ' Keeps only local suppliers linked to a SASE supplier, mapping that SASE supplier id
            ' to the local supplier name. The loop uses this map from 2019 to rename SASE-linked
            ' encargos. The map is built with ToDictionaryKeepLast, not ToDictionary, from
            ' suppliers that can share a _FKFornecedorSASE.
            Dim lstFornDic As List(Of DTOFornecedor) = listaFornecedor.FindAll(Function(x) x._FKFornecedorSASE > 0)
            Dim dictNomeFornecSASE As Dictionary(Of Integer, String) = lstFornDic.ToDictionaryKeepLast(Function(x) x._FKFornecedorSASE, Function(y) y.Nome_Fornecedor)

            ' Keyed by the local PK_Encargo and read at 207, only for encargos without a SASE
            ' link.
            Dim DictEncRubr = GetDictEncargosRubricasExtraO(IDEscola, AnoEconomico)

            For Each Row As DataRow In DS.Tables(0).Rows

                Dim FKsEncargo As New List(Of DTOEncargoCentroCusto)

                Dim PK_Encargo As Integer = CInt(Row("PK_Encargo"))
                ' FK_EncargoSASE > 0 marks a row tied to a SASE encargo. It drives the cost-centre
                ' matching, the rubric lookup and the merge block at 290.
                Dim FK_EncargoSASE As Integer = Row.[Try](M_Encargo.Columns.FK_EncargoSASE, 0)

                ' Stays "..." when DictFicheiros has no file for this encargo.
                Dim LinkAnexosId As String = "..."
                Dim Tipo_Pagamento As String = ""
                ' The second argument of each TryGetValue or Try call is the fallback passed to
                ' the helper. The requisition, RDF and payment dates get "--" as fallback, while
                ' the compromisso and invoice dates get "".
                Dim FK_Aluno As Integer = serviceUtils.TryGetValue(Of Integer)(Row("FK_Aluno"), 0)
                Dim Numero_Compromisso As Integer = serviceUtils.TryGetValue(Of Integer)(Row("NumeroCompromisso"), 0)
                Dim FK_Pessoal As Integer = serviceUtils.TryGetValue(Of Integer)(Row("FK_Pessoal"), 0)
                Dim FK_Fornecedor As Integer = serviceUtils.TryGetValue(Of Integer)(Row("FK_Fornecedor"), 0)
                Dim Nome As String = serviceUtils.TryGetValue(Of String)(Row("Nome"), "")
                Dim Tipo_Folio As String = serviceUtils.TryGetValue(Of String)(Row("TipoFolio"), "")
                Dim Numero_Atividade As String = serviceUtils.TryGetValue(Of String)(Row("NumeroAtividade"), "")
                Dim Numero_FF As String = serviceUtils.TryGetValue(Of String)(Row("NumeroFF"), "")
                ' Data_Compromisso is kept as a string. The sort at 334 tests it for "" before any
                ' CDate conversion.
                Dim Data_Compromisso As String = serviceUtils.TryGetValue(Of String)(Row("DataCompromisso"), "")
                Dim Data_Requisicao As String = serviceUtils.TryGetValue(Of String)(Row("DataRequisicao"), "--")
                Dim Data_RDF As String = serviceUtils.TryGetValue(Of String)(Row("DataRDF"), "--")
                Dim Data_Fatura As String = serviceUtils.TryGetValue(Of String)(Row("DataFatura"), "")
                Dim Data_Pagamento As String = serviceUtils.TryGetValue(Of String)(Row("DataPagamento"), "--")
                Dim Classificacao As String = serviceUtils.TryGetValue(Of String)(Row("Classificacao"), "")

                ' Alinea and SubAlinea come from the economic classification join and are combined
                ' with Classificacao just below.
                Dim alinea As String = Row.[Try](Of String)("Alinea", "")
                Dim subalinea As String = Row.[Try](Of String)("SubAlinea", "")

                ' From 2023 both parts must be present, and the text is passed with them to
                ' CLEconomicaToDotFormat_C1C2C3ALSA; if either part is empty, Classificacao stays
                ' as read. Before 2023 the parts are simply concatenated, with a space only before
                ' the alinea. Classificacao "0101", alinea "A" and subalinea "B" give "0101 AB".
                ' An empty alinea with subalinea "B" gives "0101B".
                If AnoEconomico >= 2023 Then
                    If alinea <> "" AndAlso subalinea <> "" Then
                        Classificacao = Classificacao.CLEconomicaToDotFormat_C1C2C3ALSA(alinea, subalinea)
                    End If
                Else
                    If alinea <> "" Then
                        Classificacao = Classificacao & " " & alinea
                    End If
                    If subalinea <> "" Then
                        Classificacao = Classificacao & subalinea
                    End If
                End If

                Dim Numero_Folha_Cofre As Integer = serviceUtils.TryGetValue(Of Integer)(Row("NumeroDocumento"), 0)
                Dim ValorTotalSemIvaInicial As Double = serviceUtils.TryGetValue(Of Double)(Row(M_Encargo.Columns.ValorTotalSemIvaInicial), 0)
                Dim ValorTotalIvaInicial As Double = serviceUtils.TryGetValue(Of Double)(Row(M_Encargo.Columns.ValorTotalIvaInicial), 0)
                Dim ValorTotalComIvaInicial As Double = serviceUtils.TryGetValue(Of Double)(Row(M_Encargo.Columns.ValorTotalComIvaInicial), 0)

                Dim Data_AutorizacaoPag As String = UtilService.GetValorDataDaBaseDados(Row, M_Encargo.Columns.DataAutorizacaoPagam, "--")

                ' Only codes 1, 2 and 3 get a label. Any other value, including the fallback 0,
                ' leaves Tipo_Pagamento empty.
                Select Case Row.[Try]("FK_TipoPagamento", 0)
                    Case 1
                        Tipo_Pagamento = "Numerário"
                    Case 2
                        Tipo_Pagamento = "Transferência Bancária"
                    Case 3
                        Tipo_Pagamento = "Cheque"
                End Select

                ' Name precedence follows the order of the assignments. The joined supplier name
                ' is replaced by a student name, then by a staff name, then at 219 by a client
                ' name, each only when its id is nonzero and present in its dictionary. A row
                ' whose FK_Aluno and Fk_Cliente are both found ends with the client name.
                If FK_Aluno <> 0 Then
                    If DictAlunos.ContainsKey(FK_Aluno) Then
                        Nome = DictAlunos(FK_Aluno)
                    End If
                End If

                If FK_Pessoal <> 0 Then
                    If DictPessoal.ContainsKey(FK_Pessoal) Then
                        Nome = DictPessoal(FK_Pessoal)
                    End If
                End If

                If DictFicheiros.ContainsKey(PK_Encargo) Then
                    LinkAnexosId = DictFicheiros(PK_Encargo)
                End If


                Dim listaExtraO As New List(Of DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas)


                ' SASE-linked rows match cost centres on FK_EncargoASE with the SASE key; local
                ' rows match on Fk_Encargo with PK_Encargo. For PK_Encargo 40 with FK_EncargoSASE
                ' 12, only centres with FK_EncargoASE = 12 are taken, and listaExtraO stays empty.
                If FK_EncargoSASE > 0 Then

                    FKsEncargo = ListaCentroCusto.FindAll(Function(x) x.FK_EncargoASE = FK_EncargoSASE)

                Else

                    FKsEncargo = ListaCentroCusto.FindAll(Function(x) x.Fk_Encargo = PK_Encargo)

                    ' Extra-budget rubrics are attached only to local encargos. Without an entry,
                    ' the guide gets the empty list created at 196.
                    If DictEncRubr.ContainsKey(PK_Encargo) Then
                        listaExtraO = DictEncRubr(PK_Encargo)
                    End If

                End If


                Dim NumAutorizacao As Integer = Row.[Try](M_Encargo.Columns.NumAutorizacao, 0)
                Dim NumExtraO As Integer = Row.[Try](M_Encargo.Columns.NumExtraO, 0)

                Dim Fk_Cliente As Integer = Row.[Try](M_Encargo.Columns.Fk_Cliente, 0)

                If Fk_Cliente > 0 Then
                    If DictIdClienteNome.ContainsKey(Fk_Cliente) Then
                        Nome = DictIdClienteNome(Fk_Cliente)
                    End If
                End If


                ' Decides at 284 which of the two result lists this item joins.
                Dim EncargoExtraOrcamental As Boolean = Row.[Try](Of Boolean)("ExtraOrcamental", False)

                ' Built for every row from the extra-budget entity columns and the rubric list
                ' found above, whether or not the encargo is extra-budget.
                Dim GuiaExtraOrc As New DTOEncargo.DTOEncargoGuiaExtraOrc(Row.[Try](Of String)(M_Encargo.Columns.FFEntidadeExtraOrcamental, ""),
                                                  Row.[Try](Of String)("TipoGuiaExtraOrcamental", ""),
                                                  Row.[Try](Of String)("NomeEntidadeExtraOrcamental", ""),
                                                  Row.[Try](Of String)("NIFEntidadeExtraOrcamental", ""),
                                                  Row.[Try](Of String)("MoradaEntidadeExtraOrcamental", ""),
                                                  Row.[Try](Of String)("MotivoEntidadeExtraOrcamental", ""),
                                                  Row.[Try](Of String)("NumAutorizacaoGuiaExtraOrcamental", ""),
                                                  listaExtraO)

                ' Arguments are matched by position to the DTOEncargo constructor. Many
                ' neighbouring parameters share the Integer or String type, so swapping two of
                ' them still compiles.
                Dim itemCompromisso As New DTOEncargo(PK_Encargo,
                                                  Numero_Compromisso,
                                                  Data_Compromisso,
                                                  Row.[Try]("NumeroRequisicao", 0),
                                                  Row.[Try](Of String)("CodigoRequisicao", ""),
                                                  Row.[Try]("NumeroRDF", 0),
                                                  Row.[Try](Of String)("CodigoRDF", ""),
                                                   Data_Requisicao,
                                                   Data_RDF,
                                                  FK_Fornecedor,
                                                  Nome,
                                                  FK_Aluno,
                                                  FK_Pessoal,
                                                  Row.[Try](Of Double)("ValorTotalSemIva", 0),
                                                  Row.[Try](Of Double)("ValorTotalIva", 0),
                                                  Row.[Try](Of Double)("ValorTotalComIva", 0),
                                                  Row.[Try]("FK_Folio", 0),
                                                  Tipo_Folio,
                                                  Numero_Atividade,
                                                  Numero_FF,
                                                  Row.[Try]("FK_ClassificacaoEconomica", 0),
                                                  Classificacao,
                                                  Row.[Try]("FK_FolhaCofre", 0),
                                                  Numero_Folha_Cofre,
                                                  Data_Fatura,
                                                  Row.[Try](Of String)("NumeroFatura", ""),
                                                  Row.[Try]("FK_TipoPagamento", 0),
                                                  Tipo_Pagamento,
                                                  Data_Pagamento,
                                                  LinkAnexosId, ValorTotalSemIvaInicial, ValorTotalIvaInicial, ValorTotalComIvaInicial,
                                                  FKsEncargo,
                                                  Data_AutorizacaoPag,
                                                  Row.[Try](Of String)("ObservacoesEncargo", ""),
                                                  EncargoExtraOrcamental,
                                                  Row.[Try](M_Encargo.Columns.FK_EncargoSASE, 0),
                                                  NumAutorizacao,
                                                  Row.[Try]("FK_RubricaOrcamental", 0),
                                                  Row.[Try]("FK_EncargoEstornado", 0),
                                                  Row.[Try]("FK_EncargoSaseEstornado", 0),
                                                  Nothing,
                                                  NumExtraO,
                                                  Row.[Try](Of String)("EncargoSimplificadoKey", ""),
                                                  Fk_Cliente,
                                                  Row.[Try](Of String)("NumeroGuiaExtraOrcamental", ""),
                                                  Row.[Try](Of String)("DUCGuiaExtraOrcamental", ""),
                                                  GuiaExtraOrc)

                ' The list is chosen before the SASE merge. The merge below does not touch the
                ' ExtraOrcamental flag.
                If EncargoExtraOrcamental Then
                    ListaEncargoExtraORCTemp.Add(itemCompromisso)
                Else
                    ListaEncargoTemp.Add(itemCompromisso)
                End If

                ' Repeats the programme and year checks from 101. DictIDEncSASE.ContainsKey guards
                ' the lookup, so a SASE key with no loaded SASE record leaves the row as read from
                ' the local table.
                If FK_EncargoSASE > 0 And TemProgramaASE And AnoEconomico > 2016 And DictIDEncSASE.ContainsKey(FK_EncargoSASE) Then

                    Dim itemEncsase As DALDTOsSASE.DTOEncargo = DictIDEncSASE(FK_EncargoSASE)

                    ' From here the SASE record overrides the local values for supplier, payment
                    ' type, authorisation date, attachments, invoice number, observations,
                    ' reversal link and cash sheet.
                    itemCompromisso._DTOEncargoSASE = itemEncsase

                    itemCompromisso.FK_Fornecedor = itemEncsase.FK_Fornecedor

                    Dim NomeFornec As String = itemEncsase.Nome_Fornecedor

                    '2019 codigo_deseja_solicitação_ticket_1630 

                    If AnoEconomico >= 2019 Then
                        ' From 2019, when a local supplier is mapped to this SASE supplier id and
                        ' its name differs, the local name is shown instead of the SASE one.
                        If itemCompromisso.FKEncargoSASE > 0 AndAlso dictNomeFornecSASE.ContainsKey(itemEncsase.FK_Fornecedor) AndAlso NomeFornec <> dictNomeFornecSASE(itemEncsase.FK_Fornecedor) Then
                            NomeFornec = dictNomeFornecSASE(itemEncsase.FK_Fornecedor)
                        End If
                    End If


                    itemCompromisso.Nome_Fornecedor = NomeFornec
                    itemCompromisso.FK_TipoPagamento = itemEncsase.FK_TipoPagamento
                    itemCompromisso.Data_AutorizacaoPag = itemEncsase.Data_AutorizacaoPag
                    itemCompromisso.Nome_Anexos = itemEncsase.Nome_Anexos

                    ' When SASE attachment names exist, the last one in the list is used and
                    ' written onto both the SASE record and the DTO. An empty list keeps the name
                    ' copied at 312.
                    If dictAnexosId.ContainsKey(FK_EncargoSASE) Then
                        Dim listaNomeAnexos As List(Of String) = dictAnexosId(FK_EncargoSASE)

                        If listaNomeAnexos.Count > 0 Then
                            itemEncsase.Nome_Anexos = listaNomeAnexos.Last
                            itemCompromisso.Nome_Anexos = listaNomeAnexos.Last
                        End If
                    End If

                    itemCompromisso.Numero_Fatura = itemEncsase.Numero_Fatura
                    itemCompromisso._Observacoes = itemEncsase.Observacao
                    itemCompromisso._FKEncargoEstornado = itemEncsase._FKEncargoEstornado

                    itemCompromisso.FK_FolhaCofre = itemEncsase.FK_FolhaCofreMovimento
                    itemCompromisso.Numero_FolhaCofre = itemEncsase.Numero_FolhaCofre

                End If

            Next

            ' CDate("") throws InvalidCastException. A single empty Data_Compromisso therefore
            ' drops the date tiebreak for the whole list, which is then sorted by
            ' Numero_Compromisso only. With every date present, two entries numbered 7 are ordered
            ' by date, newest first.
            If ListaEncargoTemp.Exists(Function(x) x.Data_Compromisso = "") Then
                ListaEncargoTemp = ListaEncargoTemp.OrderByDescending(Function(x) x.Numero_Compromisso).ToList
            Else
                ListaEncargoTemp = ListaEncargoTemp.OrderByDescending(Function(x) x.Numero_Compromisso).ThenByDescending(Function(x) CDate(x.Data_Compromisso)).ToList
            End If

            ListaCompromissos.AddRange(ListaEncargoTemp)

            ' The same rule applies to extra-budget entries, which are ordered by their own
            ' numbering _NumExtraOrc instead of Numero_Compromisso.
            If ListaEncargoExtraORCTemp.Exists(Function(x) x.Data_Compromisso = "") Then
                ListaEncargoExtraORCTemp = ListaEncargoExtraORCTemp.OrderByDescending(Function(x) x._NumExtraOrc).ToList
            Else
                ListaEncargoExtraORCTemp = ListaEncargoExtraORCTemp.OrderByDescending(Function(x) x._NumExtraOrc).ThenByDescending(Function(x) CDate(x.Data_Compromisso)).ToList
            End If

            ' Extra-budget entries always follow all ordinary ones in the returned list.
            ListaCompromissos.AddRange(ListaEncargoExtraORCTemp)

            Return ListaCompromissos

        End Function

#End Region

#End Region


    End Class

End Namespace
