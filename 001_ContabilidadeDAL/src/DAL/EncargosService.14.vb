' Copies a school's open charges from one economic year into the next. The charges copied are
' those still unpaid and with a non-zero total. Each charge gets new numbers and is dated 1
' January of the new year. Its cost centres, IRS type B lines and products are copied, and folio,
' rubric and cost-centre keys are mapped to the new year. Non-extra-budget charges also get a
' needs relation, a cabimento and ledger (POC) entries, with analytic lines where a class-6
' account is hit. Every copied charge is logged as a "COMPROMISSOS" copy record, and that log lets
' an interrupted run skip what was already copied.
Imports System.Data.SqlClient
Imports IgefeLIB.CriptoLib
Imports SubSonic

Imports InovarDAL
Imports System.Linq
Imports ContabilidadeDAL.ContDAL
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports System.Collections.Generic

Namespace DAL
Partial Public Class EncargosService

    ''' <summary>
    ''' DcIdsEncargoNovaFkClEconomica maps an origin charge key to the economic classification key
    ''' it must use in the new year. When a charge's classification changes this way, its POC
    ''' entries are rebuilt rather than copied. UtilizadorLOG is the user name written on the log
    ''' record, the inventory copy and the product-to-relation links. The other saves use a prefixed
    ''' form of that name.
    ''' </summary>
    Public Sub CopiaEncargosContabilidade(IDEscola As Integer, AnoOrigem As Integer, AnoNovo As Integer, DcIdsEncargoNovaFkClEconomica As Dictionary(Of Integer, Integer), UtilizadorLOG As String)
        ' The copy runs when this school has no charge yet in the new year, or when some of its
        ' charges there are recorded as copies, so a copy that stopped part way can go on.
        Dim dsEncargosAnoNovoEscola As DataSet = DB.Select(M_Encargo.Columns.PK_Encargo).From(M_Encargo.Schema).Where(M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoNovo) _
                                                     .And(M_Encargo.Columns.FK_Escola).IsEqualTo(IDEscola).ExecuteDataSet()
        ' Collects the new-year keys of every charge already recorded as a copy into AnoNovo. A
        ' row without a value contributes 0. The query does not filter by school; only this
        ' school's new-year charges are then tested against the set.
        Dim IdsNovosCopiados As New HashSet(Of Integer)(DB.Select(D_RegCopiaEncargoRelNec.Columns.IdRegistoNovo).From(D_RegCopiaEncargoRelNec.Schema).Where(D_RegCopiaEncargoRelNec.Columns.TipoRegisto).IsEqualTo("COMPROMISSOS") _
                                                     .And(D_RegCopiaEncargoRelNec.Columns.NovoAno).IsEqualTo(AnoNovo).ExecuteDataSet().Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) MilaLia.Core.Extensions.Data.DataRows.Try(r, "IdRegistoNovo", 0)))
        ' Example: if the new year holds charges 700 and 701, and 701 is in the copy log, the copy
        ' runs again. It would not run if neither were in the log.
        If dsEncargosAnoNovoEscola.Tables(0).Rows.Count = 0 _
            OrElse dsEncargosAnoNovoEscola.Tables(0).Rows.Cast(Of DataRow)().Any(Function(r) IdsNovosCopiados.Contains(CInt(r(M_Encargo.Columns.PK_Encargo)))) Then

            Dim UtilServ As New UtilService
            Dim ContasServ As New ContasService
            Dim AnoServ As New AnoEconomicoConfService
            Dim RelacaoNecessidadesServ As New RelacaoNecessidadesService
            Dim ContasRelNecserv As New ContasRelNecessidadesService
            Dim FolioServ As New FolioService
            Dim IvaServ As New IvaService
            Dim ClassificacaoEconomicaService As New ClassificacaoEconomicaService

            ' Inventory commitments of the origin year, keyed by origin charge. They are used near
            ' the end of each iteration to copy inventory data onto the new charge.
            Dim DcIdEncargoCompromissoInventario = GetDcIdEncargoCompromissoInventario(AnoOrigem, False)

            ' Folios of the new year, keyed by their key. Only the first folio seen for a key is
            ' kept. A product line becomes a relation DTO only when its charge's folio is found
            ' here.
            Dim ListaFolios = FolioServ.GetFolios(IDEscola, AnoNovo, True)
            Dim DictFolios As New Dictionary(Of Int32, DTOFolio)
            For Each Folio In ListaFolios
                If Not DictFolios.ContainsKey(Folio.PK_Folio) Then
                    DictFolios.Add(Folio.PK_Folio, Folio)
                End If
            Next
            ' VAT rates keyed by VAT key. They are multiplied by net values, so they hold
            ' fractions, such as 0.23.
            Dim DcIvaValores = IvaServ.GetDicionarioIvaValores()
            ' New-year economic classification names by key. They feed POC descriptions and
            ' relation DTOs, and an unknown key yields an empty string.
            Dim ListaClEconomica = ClassificacaoEconomicaService.GetClassicacaoEconomicas(IDEscola, AnoNovo)
            Dim DictClEconomica As New Dictionary(Of Int32, String)
            For Each ClEconomica In ListaClEconomica
                If Not DictClEconomica.ContainsKey(ClEconomica.PK_ClassificacaoEconomica) Then
                    DictClEconomica.Add(ClEconomica.PK_ClassificacaoEconomica, ClEconomica.Classificacao_Economica)
                End If
            Next

            'Requisitante e Tipo Relação Necessidades
            Dim DcIdEncRequisitanteTipoRelNecessidade = GetDcIdEncargoRequisitanteTipoRelacao(IDEscola, AnoOrigem)

            'LANÇAMENTO CONTA POC
            Dim DcAllLancamentosContaPOCEncargos = GetDcLancamentoContaPOC_Encargos(IDEscola, AnoOrigem)

            'Fornecedores
            Dim FornServ As New FornecedorService
            ' Supplier lookup also used for staff and student keys when building POC text.
            ' ToDictionary raises an exception if two suppliers share a key.
            Dim DcFornecedoresID As Dictionary(Of Int32, DTOFornecedor) = FornServ.GetListaFornecedores(IDEscola, False).ToDictionary(Function(x) x.PK_Fornecedor, Function(y) y)

            ' Source charges: origin year, this school, no payment date and a non-zero total. The
            ' ordering decides the order in which new numbers are handed out below.
            Dim ds As DataSet = DB.Select().From(M_Encargo.Schema).Where(M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoOrigem) _
                                                     .And(M_Encargo.Columns.FK_Escola).IsEqualTo(IDEscola) _
                                                     .And(M_Encargo.Columns.DataPagamento).IsNull() _
                                                     .And(M_Encargo.Columns.ValorTotalComIva).IsNotEqualTo(0) _
                                                     .OrderAsc(M_Encargo.Columns.NumeroCompromisso) _
                                                     .OrderAsc(M_Encargo.Columns.NumeroRDF) _
                                                     .OrderAsc(M_Encargo.Columns.NumeroRequisicao).ExecuteDataSet()

            ' The four counters start at the last number already used in the new year and are
            ' increased per copied charge. New numbers therefore continue the existing sequence.
            Dim NumCompromisso As Integer = 0
            Dim NumRDF As Integer = 0
            Dim NumRequisicao As Integer = 0
            Dim NumExtra = 0

            ' This starting value is fetched again right before each POC copy. Entries saved
            ' earlier in the same loop move the last number.
            Dim ultimoNumLancamentoPOC As Integer = ContasServ.GetUltimoNumLancamentoPOC(AnoNovo, IDEscola)

            Dim CargaAnaliticaServ As New ContabilidadeAnaliticaService
            ' Analytic data of the origin year, kept in memory. Rows tied to a SASE charge are
            ' dropped because those charges are never copied.
            Dim ListaAnalitica As List(Of DTOAnalitica) = CargaAnaliticaServ.CarregaListaAnalitica(AnoOrigem)
            ListaAnalitica = ListaAnalitica.FindAll(Function(x) x.FkEncargoSASE = 0)


            Dim _encargoDAL As New EncargosService

            ' Example: if the last compromisso in the new year is 40, the next three copied
            ' charges with a compromisso get 41, 42 and 43, whatever their old numbers were.
            NumCompromisso = _encargoDAL.GetUltimoNumeroData_Compromisso(IDEscola, AnoNovo, False).Numero_Compromisso
            NumRDF = _encargoDAL.GetUltimoNumeroRDF(AnoNovo)
            NumRequisicao = _encargoDAL.GetUltimoNumeroRequisicao(AnoNovo)
            NumExtra = GetUltimoNumeroExtraOrcamental(AnoNovo)

            ' Mid keeps at most the first 50 characters, so a long user name is cut to fit the log
            ' column.
            Dim NovoUtilizadorLOG As String = Mid("Novo Ano " & AnoNovo & "-" & UtilizadorLOG, 1, 50)

            Dim pkClassificacaoEconomica As Integer = -1
            ' Every date the copy sets (compromisso, requisition, RDF, relation, cabimento, POC)
            ' is this 1 January.
            Dim dataNovoAno As New DateTime(AnoNovo, 1, 1)

            ' Last relation and cabimento numbers in the new year. Each non-extra-budget charge
            ' takes the next of both.
            Dim NovoNumRelacao = RelacaoNecessidadesServ.GetUltimoNumeroRelacao(AnoNovo)
            Dim NovoNumCabimento = RelacaoNecessidadesServ.GetUltimoNumeroCabimento(AnoNovo)

            ' Origin charges already copied into AnoNovo, mapped to their copies. They are skipped
            ' so a resumed run does not duplicate them.
            Dim DcIDsEncargosCopiadosAbrirAno As Dictionary(Of Int32, Int32) = AnoServ.GetDcIdsEncargosCopiadosAbrirAno(AnoOrigem, AnoNovo)

            ' Builds the product-to-charge join through SubSonic, then appends a parameterised
            ' year filter as text. The query reads product rows of every charge in the origin
            ' year. They are loaded once and picked per charge by key inside the loop.
            Dim SQL As String = DB.Select(Tables.M_EncargoProduto & ".*").From(M_EncargoProduto.Schema) _
                        .InnerJoin(M_Encargo.PK_EncargoColumn, M_EncargoProduto.FK_EncargoColumn) _
                        .BuildSqlStatement()

            SQL += "WHERE " & M_Encargo.AnoEconomicoColumn.QualifiedName & "=@AnoOrigem "
            Dim dtProdutoAnoOrigem As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter("AnoOrigem", AnoOrigem))
            Dim Cc67Serv As New CC67Service
            ' Key of the column-6 "advance to supplier" heading in the new year. An extra-budget
            ' charge whose rubric equals it is flagged for the extra-budget POC builder; 0 or less
            ' disables the check.
            Dim pkColuna6_AdiantamentoFornecedor As Integer = Cc67Serv.GetPkColuna6_AdiantamentoFornecedor(AnoNovo)

            For Each row As DataRow In ds.Tables(0).Rows
                ' A row without the key reads as 0. In that case no dictionary entry, child row or
                ' product matches.
                Dim pkEncargo As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(row, "PK_Encargo", 0)

                ' Already copied in an earlier run of this copy.
                If DcIDsEncargosCopiadosAbrirAno.ContainsKey(pkEncargo) Then
                    Continue For
                End If

                ' Charges linked to SASE are not copied.
                If MilaLia.Core.Extensions.Data.DataRows.Try(row, "FK_EncargoSASE", 0) > 0 Then
                    Continue For
                End If

                ' A charge with an RDF is only carried over when it already has POC entries in the
                ' origin year. Charges without an RDF are not subject to this check.
                Dim numRDFOriginal As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(row, "NumeroRDF", 0)

                If numRDFOriginal > 0 Then
                    If Not DcAllLancamentosContaPOCEncargos.ContainsKey(pkEncargo) _
                        OrElse DcAllLancamentosContaPOCEncargos(pkEncargo).Count = 0 Then
                        Continue For
                    End If
                End If

                ' A zero number means the charge never reached that stage. It stays zero, and only
                ' non-zero numbers are replaced by the next value of their counter. Example: old
                ' compromisso 0 with RDF 17 gives compromisso 0 and RDF NumRDF+1.
                Dim pkNumCompromisso As Integer = UtilServ.TryGetValue(Of Integer)(row("NumeroCompromisso"), 0)
                Dim pkNumRDF As Integer = UtilServ.TryGetValue(Of Integer)(row("NumeroRDF"), 0)
                Dim pkNumRequisicao As Integer = UtilServ.TryGetValue(Of Integer)(row("NumeroRequisicao"), 0)

                If pkNumCompromisso <> 0 Then
                    NumCompromisso += 1
                    pkNumCompromisso = NumCompromisso
                End If

                If pkNumRDF <> 0 Then
                    NumRDF += 1
                    pkNumRDF = NumRDF

                End If

                If pkNumRequisicao <> 0 Then
                    NumRequisicao += 1
                    pkNumRequisicao = NumRequisicao
                End If

                'gravar encargo novo ano
                Dim newEncargo As New M_Encargo

                newEncargo.FK_Escola = IDEscola
                newEncargo.AnoEconomico = AnoNovo
                newEncargo.NumeroRequisicao = pkNumRequisicao
                newEncargo.CodigoRequisicao = UtilServ.TryGetValue(Of String)(row("CodigoRequisicao"), "")
                newEncargo.NumeroRDF = pkNumRDF
                newEncargo.CodigoRDF = UtilServ.TryGetValue(Of String)(row("CodigoRDF"), "")

                ' Requisition and RDF dates are only set when the original had one. Otherwise they
                ' are left unassigned on the new record.
                If row("DataRequisicao") IsNot DBNull.Value Then
                    newEncargo.DataRequisicao = dataNovoAno
                End If

                If row("DataRDF") IsNot DBNull.Value Then
                    newEncargo.DataRDF = dataNovoAno
                End If

                newEncargo.FK_Fornecedor = UtilServ.TryGetValue(Of Integer)(row("FK_Fornecedor"), 0)
                ' The folio key is translated to the matching folio of the new year.
                newEncargo.FK_Folio = AnoServ.GetPKFolio(UtilServ.TryGetValue(Of Integer)(row("FK_Folio"), 0), AnoNovo)
                ' The original classification is kept in pkClassEconomica. It is compared with the
                ' final one later to choose between copying the old POC entries and creating new
                ' ones.
                Dim pkClassEconomica As Integer = UtilServ.TryGetValue(Of Integer)(row("FK_ClassificacaoEconomica"), 0)
                newEncargo.FK_ClassificacaoEconomica = pkClassEconomica
                If DcIdsEncargoNovaFkClEconomica.ContainsKey(pkEncargo) Then
                    newEncargo.FK_ClassificacaoEconomica = DcIdsEncargoNovaFkClEconomica(pkEncargo)
                End If

                newEncargo.FK_FolhaCofre = UtilServ.TryGetValue(Of Integer)(row("FK_FolhaCofre"), 0)
                newEncargo.NumeroFatura = UtilServ.TryGetValue(Of String)(row("NumeroFatura"), "")

                ' The invoice date keeps its original value, date part only. The 1900 fallback
                ' only applies if the value cannot be read as a date.
                If Not row("DataFatura") Is DBNull.Value Then
                    newEncargo.DataFatura = MilaLia.Core.Extensions.Data.DataRows.Try(Of DateTime)(row, "DataFatura", New DateTime(1900, 1, 1)).Date
                End If

                ' The payment type is reset, since only unpaid charges are copied.
                newEncargo.FK_TipoPagamento = 0

                newEncargo.ValorTotalSemIva = UtilServ.TryGetValue(Of Double)(row("ValorTotalSemIva"), 0)
                newEncargo.ValorTotalIva = UtilServ.TryGetValue(Of Double)(row("ValorTotalIva"), 0)
                newEncargo.ValorTotalComIva = UtilServ.TryGetValue(Of Double)(row("ValorTotalComIva"), 0)

                newEncargo.NumeroCompromisso = pkNumCompromisso

                ' The compromisso date is set even when the charge has no compromisso number.
                newEncargo.DataCompromisso = dataNovoAno
                'Utilizadores
                newEncargo.FK_Aluno = UtilServ.TryGetValue(Of Integer)(row("FK_Aluno"), 0)
                newEncargo.FK_Pessoal = UtilServ.TryGetValue(Of Integer)(row("FK_Pessoal"), 0)

                'Gravar notas de crédito USADAS. notas de credito são gravadas em relacao a produtos

                newEncargo.ValorTotalSemIvaInicial = MilaLia.Core.Extensions.Data.DataRows.Try(Of Double)(row, "ValorTotalSemIvaInicial", 0)
                ' The "initial" totals are copied as they were, not reset to the current totals.
                ' They are later passed to the POC builder.
                newEncargo.ValorTotalIvaInicial = MilaLia.Core.Extensions.Data.DataRows.Try(Of Double)(row, "ValorTotalIvaInicial", 0)
                newEncargo.ValorTotalComIvaInicial = MilaLia.Core.Extensions.Data.DataRows.Try(Of Double)(row, "ValorTotalComIvaInicial", 0)

                newEncargo.ObservacoesEncargo = MilaLia.Core.Extensions.Data.DataRows.Try(Of String)(row, "ObservacoesEncargo", "")
                newEncargo.ExtraOrcamental = MilaLia.Core.Extensions.Data.DataRows.Try(Of Boolean)(row, "ExtraOrcamental", False)
                ' Rows with a positive SASE key were skipped above, so this copies 0 or a
                ' non-positive value.
                newEncargo.FK_EncargoSASE = MilaLia.Core.Extensions.Data.DataRows.Try(row, "FK_EncargoSASE", 0)

                Dim pkRubOrc As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(Of Integer)(row, "FK_RubricaOrcamental", 0)
                ' A zero rubric stays zero; any other rubric is mapped to its counterpart in the
                ' new year.
                newEncargo.FK_RubricaOrcamental = If(pkRubOrc <> 0, AnoServ.GetPKRubricaOrcamental(pkRubOrc, AnoNovo), 0)

                'Sempre a zero para quando abre ano novo
                newEncargo.FK_EncargoEstornado = 0
                newEncargo.FK_EncargoSaseEstornado = 0
                newEncargo.NumExtraO = 0
                ' Extra-budget charges take the next extra-budget number; all others keep 0.
                If newEncargo.ExtraOrcamental Then
                    NumExtra = NumExtra + 1
                    newEncargo.NumExtraO = NumExtra
                End If
                ' Save gives the new charge its key. Every child row below is linked through
                ' newEncargo.PK_Encargo, so the save must come first.
                newEncargo.Save(NovoUtilizadorLOG)


                ' Cost-centre splits of the origin charge. Each copy keeps its percentage and
                ' amount, but the cost centre is mapped to the new year.
                Dim DSCentroCustos = DB.Select.From(M_EncargoCentroCustos.Schema).Where(M_EncargoCentroCustos.Columns.FK_Encargo).IsEqualTo(pkEncargo).ExecuteDataSet()

                'Centros de custos
                For Each rowCC As DataRow In DSCentroCustos.Tables(0).Rows
                    Dim newEncCC As New M_EncargoCentroCustos
                    newEncCC.FK_Encargo = newEncargo.PK_Encargo
                    newEncCC.FK_CentroCustos = AnoServ.GetPKCentroCustos(UtilServ.TryGetValue(Of Integer)(rowCC("FK_CentroCustos"), 0), AnoNovo)
                    newEncCC.Percentagem = UtilServ.TryGetValue(Of Double)(rowCC("Percentagem"), 0)
                    newEncCC.ValorAtribuido = UtilServ.TryGetValue(Of Double)(rowCC("Valoratribuido"), 0)
                    newEncCC.Save(NovoUtilizadorLOG)
                Next

                'Saves  M_EncargoIRSTipoB 

                Dim DSIrsB = DB.Select.From(M_EncargoIRSTipoB.Schema).Where(M_EncargoIRSTipoB.Columns.FK_Encargo).IsEqualTo(pkEncargo).ExecuteDataSet()

                For Each rowIrs As DataRow In DSIrsB.Tables(0).Rows
                    Dim newIrs As New M_EncargoIRSTipoB
                    newIrs.FK_Encargo = newEncargo.PK_Encargo
                    newIrs.NIF = UtilServ.TryGetValue(Of String)(rowIrs("NIF"), "")
                    newIrs.ValorTributavel = UtilServ.TryGetValue(Of Double)(rowIrs("ValorTributavel"), 0)
                    newIrs.ValorRetencao = UtilServ.TryGetValue(Of Double)(rowIrs("ValorRetencao"), 0)
                    newIrs.Save(NovoUtilizadorLOG)
                Next


                ' DataTable.Select with a filter expression picks this charge's product rows from
                ' the table loaded before the loop.
                Dim rowsEncargoProduto As DataRow() = dtProdutoAnoOrigem.Select(M_EncargoProduto.Columns.FK_Encargo & "=" & pkEncargo)

                Dim pkRequisitante As Integer = 0
                Dim pkTipoRelNecessidade As Integer = 0
                If DcIdEncRequisitanteTipoRelNecessidade.ContainsKey(pkEncargo) Then
                    pkRequisitante = DcIdEncRequisitanteTipoRelNecessidade(pkEncargo).Item1
                    pkTipoRelNecessidade = DcIdEncRequisitanteTipoRelNecessidade(pkEncargo).Item2
                End If

                'Criação Relação Necessidades
                Dim newRelNecessidades As New M_RelacaoNecessidades
                If Not newEncargo.ExtraOrcamental Then
                    ' The relation and cabimento counters advance together, once per
                    ' non-extra-budget charge.
                    NovoNumRelacao += 1
                    NovoNumCabimento += 1

                    newRelNecessidades.FK_Escola = IDEscola
                    newRelNecessidades.AnoEconomico = AnoNovo
                    newRelNecessidades.NumeroRelacao = NovoNumRelacao
                    newRelNecessidades.CodigoRelacao = ""
                    newRelNecessidades.FK_Requisitante = pkRequisitante
                    newRelNecessidades.DataRelacao = dataNovoAno
                    newRelNecessidades.Observacoes = ""
                    newRelNecessidades.DataEconomato = dataNovoAno
                    newRelNecessidades.ObservacoesEconomato = ""
                    newRelNecessidades.DataCabimento = dataNovoAno
                    newRelNecessidades.ObservacoesCabimento = ""
                    newRelNecessidades.DataAutorizacao = dataNovoAno
                    newRelNecessidades.ObservacoesAutorizacao = ""
                    newRelNecessidades.Encerrada = False
                    newRelNecessidades.FK_TipoRelacaoNecessidades = pkTipoRelNecessidade
                    newRelNecessidades.DescricaoTipoRelacaoNecessidades = ""
                    newRelNecessidades.FK_RelacaoNecessidadeSASE = 0

                    newRelNecessidades.FK_DestinatarioSaida = 0

                    newRelNecessidades.Save(NovoUtilizadorLOG)

                    'Grava Relação Necessidades  Cabimentos
                    RelacaoNecessidadesServ.GuardaCabimento(newRelNecessidades.PK_RelacaoNecessidades, 0, newRelNecessidades.AnoEconomico, NovoNumCabimento, NovoUtilizadorLOG)
                End If
                'FIM Criação Relação Necessidades

                Dim ListaRelNecessidadesValor As New List(Of DTORelacaoNecessidadesValor)
                ' Keys of the new product lines, passed to the inventory copy.
                Dim ListaPK_EncargoProduto As New List(Of Integer)
                ' Product lines for the POC builder, filled for every product whether or not the
                ' charge is extra-budget.
                Dim ListProdutosParaPOC As New List(Of DTOEncargoProduto)

                ' An origin charge with no product rows gives a new charge with no products and,
                ' if non-extra-budget, a relation without value lines.
                For Each rowProduto As DataRow In rowsEncargoProduto

                    'ProdutoEncargo
                    Dim newProdEncargo As New M_EncargoProduto
                    newProdEncargo.FK_Encargo = newEncargo.PK_Encargo
                    newProdEncargo.FK_Produto = UtilServ.TryGetValue(Of Integer)(rowProduto("FK_Produto"), 0)
                    newProdEncargo.QuantidadeRequisitada = UtilServ.TryGetValue(Of Double)(rowProduto("QuantidadeRequisitada"), 0)
                    newProdEncargo.PrecoSemIva = UtilServ.TryGetValue(Of Double)(rowProduto("PrecoSemIva"), 0)
                    newProdEncargo.FK_Iva = UtilServ.TryGetValue(Of Integer)(rowProduto("FK_Iva"), 0)
                    newProdEncargo.NotaCredito = UtilServ.TryGetValue(Of Boolean)(rowProduto("NotaCredito"), False)

                    ' The copied quantity, price and VAT become the starting values of the new
                    ' line. Changes made in the origin year are not carried as history.
                    newProdEncargo.QuantidadeRequisitadaInicial = newProdEncargo.QuantidadeRequisitada
                    newProdEncargo.PrecoSemIvaInicial = newProdEncargo.PrecoSemIva
                    newProdEncargo.FK_IvaInicial = newProdEncargo.FK_Iva

                    'GALMELIO-3345: RelacaoNecessidadesValor. fk_ClassificacacaoEconomica: - Não existe esta propriedade em relaçao o encargo; - Deverá ser a que está no cabeçalho do encargo
                    'GALMELIO-3345: RelacaoNecessidadesValor. FKFolio tambem é o CABEÇALHO e não a coluna 14 do produto

                    newProdEncargo.Save(NovoUtilizadorLOG)

                    ListaPK_EncargoProduto.Add(newProdEncargo.PK_EncargoProduto)

                    'CRIAÇÃO RelacaoNecessidadesValores

                    If Not newEncargo.ExtraOrcamental Then

                        ' One relation value line per product, fully cabimented and authorised. It
                        ' takes classification and folio from the charge header, not from the
                        ' product.
                        Dim newItemRelNecessidades As New M_RelacaoNecessidadesValores
                        newItemRelNecessidades.FK_RelacaoNecessidades = newRelNecessidades.PK_RelacaoNecessidades
                        newItemRelNecessidades.FK_Produto = newProdEncargo.FK_Produto
                        newItemRelNecessidades.Quantidade = newProdEncargo.QuantidadeRequisitada
                        newItemRelNecessidades.ValorUnitario = newProdEncargo.PrecoSemIva
                        newItemRelNecessidades.StockExistente = 0
                        newItemRelNecessidades.FK_ClassificacaoEconomica = newEncargo.FK_ClassificacaoEconomica
                        newItemRelNecessidades.FK_Folio = newEncargo.FK_Folio

                        newItemRelNecessidades.Cabimentacao = True
                        newItemRelNecessidades.Autorizacao = True

                        ' Both the requisition and the RDF links point at the new product line's
                        ' key.
                        newItemRelNecessidades.FK_RequisicaoProduto = newProdEncargo.PK_EncargoProduto
                        newItemRelNecessidades.FK_RegistoDiarioFaturas = newProdEncargo.PK_EncargoProduto

                        newItemRelNecessidades.FK_Iva = newProdEncargo.FK_Iva

                        'CALCULOS DO IVA
                        'GALMELIO-3345: RelacaoNecessidadesValor. Valores de IVA e Total c\ Iva tem que ter em que conta a taxa de Iva

                        Dim IvaTaxa As Double = MilaLia.Core.Extensions.Collections.Dictionaries.Try(DcIvaValores, newItemRelNecessidades.FK_Iva, 0)
                        newItemRelNecessidades.ValorTotalComIva = Math.Round(newItemRelNecessidades.ValorUnitario, 2)
                        If IvaTaxa > 0 Then
                            newItemRelNecessidades.ValorTotalComIva = Math.Round(newItemRelNecessidades.ValorTotalComIva + (newItemRelNecessidades.ValorTotalComIva * IvaTaxa), 2)
                        End If

                        newItemRelNecessidades.Save(NovoUtilizadorLOG)

                        ' This constructor looks up an existing link for the product line by
                        ' FK_EncargoProduto. IsNew is true when none is found, and only then is
                        ' the VAT adjustment set to 0.
                        Dim newEncProdutoRelNec As New M_EncargoProdutoRelNecessidadesValor(M_EncargoProdutoRelNecessidadesValor.Columns.FK_EncargoProduto, newProdEncargo.PK_EncargoProduto)

                        newEncProdutoRelNec.FK_EncargoProduto = newProdEncargo.PK_EncargoProduto
                        newEncProdutoRelNec.FK_RelacaoNecessidadesValor = newItemRelNecessidades.PK_RelacaoNecessidadesValor
                        newEncProdutoRelNec.QuantidadeUsada = newItemRelNecessidades.Quantidade
                        If newEncProdutoRelNec.IsNew Then
                            newEncProdutoRelNec.ValorAcertoIvaEncargo = 0
                        End If
                        ' Unlike the other saves in this loop, this one uses the plain user name
                        ' without the "Novo Ano" prefix.
                        newEncProdutoRelNec.Save(UtilizadorLOG)

                        ' A line whose folio is not among the new-year folios is saved but left
                        ' out of the list used to create the relation POC entries.
                        If DictFolios.ContainsKey(newEncargo.FK_Folio) Then
                            Dim folio As DTOFolio = DictFolios(newEncargo.FK_Folio)
                            Dim classEconomica As String = MilaLia.Core.Extensions.Collections.Dictionaries.Try(DictClEconomica, newEncargo.FK_ClassificacaoEconomica, "")

                            Dim myItemRelNecessidade As New DTORelacaoNecessidadesValor(newItemRelNecessidades.PK_RelacaoNecessidadesValor _
                                                                                        , newItemRelNecessidades.FK_Produto _
                                                                                        , "" _
                                                                                        , newItemRelNecessidades.Quantidade _
                                                                                        , newItemRelNecessidades.ValorUnitario _
                                                                                        , newItemRelNecessidades.FK_Iva _
                                                                                        , "" _
                                                                                        , newItemRelNecessidades.ValorTotalComIva _
                                                                                        , newItemRelNecessidades.StockExistente _
                                                                                        , newItemRelNecessidades.FK_ClassificacaoEconomica _
                                                                                        , classEconomica _
                                                                                        , newItemRelNecessidades.FK_Folio _
                                                                                        , folio.Tipo_Folio.ToString() _
                                                                                        , folio.Descricao_Folio _
                                                                                        , folio.Descricao_FonteFinanciamento _
                                                                                        , folio.Descricao_Atividade _
                                                                                        , True _
                                                                                        , True _
                                                                                        , "" _
                                                                                        , "" _
                                                                                        , 0 _
                                                                                        , 0 _
                                                                                        , 0 _
                                                                                        , "" _
                                                                                        , "" _
                                                                                        , newItemRelNecessidades.Economato _
                                                                                        , Nothing _
                                                                                        , DateTime.MinValue _
                                                                                        , "")

                            ListaRelNecessidadesValor.Add(myItemRelNecessidade)
                        End If

                    End If

                    ' The ledger product list includes extra-budget charges. A VAT rate that is
                    ' not in the dictionary reads as 0 here too.
                    Dim taxaIvaProdEncargo As Double = MilaLia.Core.Extensions.Collections.Dictionaries.Try(DcIvaValores, newProdEncargo.FK_Iva, 0)
                    ' The tax rate is passed both as a number and as its text form, together with
                    ' the relation and cabimento numbers current at this point.
                    ListProdutosParaPOC.Add(New DTOEncargoProduto(newProdEncargo.PK_EncargoProduto,
                                                                  newProdEncargo.FK_Produto,
                                                                  0,
                                                                  newRelNecessidades.NumeroRelacao,
                                                                  "",
                                                                  newProdEncargo.PrecoSemIva,
                                                                  newProdEncargo.FK_Iva,
                                                                  taxaIvaProdEncargo,
                                                                  newProdEncargo.QuantidadeRequisitada,
                                                                  newProdEncargo.PrecoSemIva,
                                                                  newProdEncargo.NotaCredito,
                                                                  newProdEncargo.QuantidadeRequisitadaInicial,
                                                                  newProdEncargo.PrecoSemIvaInicial,
                                                                  newProdEncargo.FK_IvaInicial,
                                                                   taxaIvaProdEncargo.ToString,
                                                                   NovoNumCabimento,
                                                                   Nothing,
                                                                   0,
                                                                   False))

                Next

                'Copia POC
                'Só abre POC relação necessidades se não for extra orçamental
                If Not newEncargo.ExtraOrcamental Then

                    ' The relation's POC entries are built from the DTO list gathered above and
                    ' saved at once. The description carries the relation number just assigned.
                    Dim DescricaoLancamentoPOC = "Relação Necess. Nº " & NovoNumRelacao
                    Dim ListaLancamentosContasPOCRelacaoNecessidades = ContasRelNecserv.CreateLancamentoPOC_RelNecessidades(AnoNovo, IDEscola, newRelNecessidades.PK_RelacaoNecessidades, dataNovoAno, ListaRelNecessidadesValor, DescricaoLancamentoPOC)
                    ContasServ.SaveLancamentoPOC(IDEscola, AnoNovo, ListaLancamentosContasPOCRelacaoNecessidades, True, NovoUtilizadorLOG, Nothing)
                End If

                'COPIAR Y ING PARA  os novos encargos  SO PARA ENTRADAS DE INVENTARIO
                If DcIdEncargoCompromissoInventario.ContainsKey(pkEncargo) Then
                    Dim dtoCompromissoInventario As DTOCompromissoInventario = DcIdEncargoCompromissoInventario(pkEncargo)
                    CopiarCompromissoInventario(dtoCompromissoInventario, newEncargo.PK_Encargo, AnoNovo, ListaPK_EncargoProduto, UtilizadorLOG)
                End If
                'FIM COPIAR Y ING

                If DcAllLancamentosContaPOCEncargos.ContainsKey(pkEncargo) Then
                    Dim ListaLancamentosContasPOCEncargos As New List(Of DTOLancamentoContaPOC)

                    ' Unchanged classification: the origin entries are copied onto the new charge,
                    ' renumbered from the current last entry number.
                    If pkClassEconomica = newEncargo.FK_ClassificacaoEconomica Then

                        'Basta copiar quer venha de extra orc ou de normal
                        ultimoNumLancamentoPOC = ContasServ.GetUltimoNumLancamentoPOC(AnoNovo, IDEscola)
                        ListaLancamentosContasPOCEncargos = CopiaLancamentosEncargosSemAnalitica(IDEscola, AnoNovo, pkEncargo, ultimoNumLancamentoPOC, newEncargo.PK_Encargo, newEncargo.NumeroRDF, DcAllLancamentosContaPOCEncargos, newEncargo.ExtraOrcamental, False, NovoUtilizadorLOG)

                    Else
                        ' With a changed classification, new entries are created for extra-budget
                        ' charges, and for other charges only when they have an RDF. Otherwise the
                        ' list stays empty and nothing is saved.
                        Dim CriarLancamento As Boolean = False
                        If Not newEncargo.ExtraOrcamental Then
                            If newEncargo.NumeroRDF > 0 Then
                                CriarLancamento = True
                            End If
                        Else
                            CriarLancamento = True
                        End If

                        If CriarLancamento Then

                            Dim descricaoClassificaEconomica As String = MilaLia.Core.Extensions.Collections.Dictionaries.Try(DictClEconomica, newEncargo.FK_ClassificacaoEconomica, "")
                            Dim fornecedor As String = ""
                            ' The party is looked up as supplier, then staff, then student, all in
                            ' the supplier dictionary. The first match gives the name and the key
                            ' for extra-budget entries. With no match the name is empty and the
                            ' supplier key is used.
                            Dim PkParaPOC = newEncargo.FK_Fornecedor

                            If DcFornecedoresID.ContainsKey(newEncargo.FK_Fornecedor) Then
                                PkParaPOC = newEncargo.FK_Fornecedor
                                fornecedor = DcFornecedoresID(newEncargo.FK_Fornecedor).Nome_Fornecedor
                            ElseIf DcFornecedoresID.ContainsKey(newEncargo.FK_Pessoal) Then
                                PkParaPOC = newEncargo.FK_Pessoal
                                fornecedor = DcFornecedoresID(newEncargo.FK_Pessoal).Nome_Fornecedor
                            ElseIf DcFornecedoresID.ContainsKey(newEncargo.FK_Aluno) Then
                                PkParaPOC = newEncargo.FK_Aluno
                                fornecedor = DcFornecedoresID(newEncargo.FK_Aluno).Nome_Fornecedor
                            End If

                            ' Example: RDF 17 for a supplier named "X" gives "RDF Nº 17 - X".
                            Dim TextoLancamentoPOC As String = "RDF Nº " & newEncargo.NumeroRDF & " - " & fornecedor

                            If Not newEncargo.ExtraOrcamental Then
                                ListaLancamentosContasPOCEncargos = ContasServ.CreateLancamentoPOC_Encargos(AnoNovo, IDEscola _
                                                                                                            , newEncargo.PK_Encargo _
                                                                                                            , newEncargo.FK_Folio _
                                                                                                            , newEncargo.FK_ClassificacaoEconomica _
                                                                                                            , descricaoClassificaEconomica _
                                                                                                            , dataNovoAno _
                                                                                                            , newEncargo.FK_Fornecedor _
                                                                                                            , newEncargo.FK_Pessoal _
                                                                                                            , newEncargo.FK_Aluno _
                                                                                                            , ListProdutosParaPOC _
                                                                                                            , newEncargo.ValorTotalComIva _
                                                                                                            , TextoLancamentoPOC _
                                                                                                            , newEncargo.ValorTotalComIvaInicial _
                                                                                                            , Nothing _
                                                                                                            )
                            Else
                                'Mudou-se o texto da POC. Optou-se por seguir frequencia 039
                                TextoLancamentoPOC = "Extra Orçamental - " & fornecedor

                                ' Flags the charge as an advance to a supplier when its new-year
                                ' rubric is the column-6 advance heading.
                                Dim isFornecedorAO As Boolean = False
                                If pkColuna6_AdiantamentoFornecedor > 0 Then
                                    If pkColuna6_AdiantamentoFornecedor = newEncargo.FK_RubricaOrcamental Then
                                        isFornecedorAO = True
                                    End If
                                End If

                                ListaLancamentosContasPOCEncargos = ContasServ.CreateLancamentoPOC_Encargos_ExtraOrcamental(AnoNovo, IDEscola _
                                                                                                    , newEncargo.PK_Encargo _
                                                                                                    , dataNovoAno _
                                                                                                    , PkParaPOC _
                                                                                                    , newEncargo.ValorTotalComIva _
                                                                                                    , TextoLancamentoPOC _
                                                                                                    , newEncargo.Fk_Cliente _
                                                                                                    , If(newEncargo.NumExtraOHasValue, newEncargo.NumExtraO, 0) _
                                                                                                    , isFornecedorAO _
                                                                                                    )

                            End If

                            ' Saves whichever entry list was created for the charge, extra-budget
                            ' or not.
                            ContasServ.SaveLancamentoPOC(IDEscola, AnoNovo, ListaLancamentosContasPOCEncargos, True, NovoUtilizadorLOG, Nothing)
                        End If
                    End If

                    'Novo Copia Analitica
                    If ListaLancamentosContasPOCEncargos.Exists(Function(x) x._ContaPOC.StartsWith("6")) Then 'tem analitica
                        ' Old analytic rows are matched to the charge through
                        ' FkEncargo holding the old charge key. Rows linked to SASE
                        ' were already removed when the list was loaded.
                        Dim Found = ListaAnalitica.FindAll(Function(x) x.FkEncargo = pkEncargo)

                        ' All analytic lines of the matching origin rows are merged into one list.
                        ' The list is saved against the new charge and its new POC entries.
                        If Found.Count > 0 Then

                            Dim ListDTOAnaliticaLinhaTotais As List(Of DTOAnalitica.Linha) = New List(Of DTOAnalitica.Linha)
                            For Each item In Found
                                ListDTOAnaliticaLinhaTotais.AddRange(item.GetLinhasInfoAnalitica())
                            Next

                            CargaAnaliticaServ.ProcessaGuardaContasAnaliticaEncargos(IDEscola, AnoNovo, ListDTOAnaliticaLinhaTotais, newEncargo.PK_Encargo, ListaLancamentosContasPOCEncargos, False, NovoUtilizadorLOG, dataNovoAno)
                        End If
                    End If

                End If

                ' Marks the origin charge as copied; earlier code reads this log to skip charges
                ' and to decide whether to run. The origin year is written as AnoNovo - 1, not
                ' AnoOrigem. A charge that throws before this line leaves its saved rows but no
                ' log record.
                AnoServ.GravaRegistoCopia("COMPROMISSOS", AnoNovo - 1, pkEncargo, AnoNovo, newEncargo.PK_Encargo, UtilizadorLOG)

            Next
        End If

    End Sub

End Class

End Namespace
