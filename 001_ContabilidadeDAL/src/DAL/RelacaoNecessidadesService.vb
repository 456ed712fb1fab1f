' Reads, validates and deletes Relações de Necessidades (headers) and their value lines, and
' builds the DTO lists that show each line with its requisition and RDF numbers. Queries go
' through SubSonic against the accounting database. The Check methods are independent reads.
' DeleteRelacaoNecessidades removes every line through DeleteLinhaRelacaoNecessidades. It then
' either deletes the header or, if it has POC entries in the year's entry table, blanks it through
' CancelRelacaoNecessidades and annuls those entries. The list methods join lines to encargos,
' which can give several rows per line, and merge those rows back into one line.
Imports ContabilidadeDAL.DAL.DALContab.DALContab
Imports InovarDal
Imports TribunalContasModels
Imports System.Linq
Imports ContabilidadeDAL.DALIMAGENS
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper
Imports Inovar.PortalBaseModels
Imports ContabilidadeDAL.DAL.DALContab
Imports System.Web
Imports ContabilidadeDAL.DALCompromissosOE
Imports ContabilidadeDAL.DALContab_SASE
Imports System.Security.Permissions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core

Namespace DAL
    Partial Public Class RelacaoNecessidadesService

        ''' <summary>
        ''' True when no line of the given header has FK_RequisicaoProduto different from 0. A
        ''' header with no lines at all therefore also returns True.
        ''' </summary>
        Public Function CheckPodeApagarRelacaoNecessidades(IDRelacaoNec As Integer) As Boolean
            Dim ds As DataSet

            ds = DALContab.DB.Select(M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor).From(M_RelacaoNecessidadesValores.Schema).Where(M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades).IsEqualTo(IDRelacaoNec).And(M_RelacaoNecessidadesValores.Columns.FK_RequisicaoProduto).IsNotEqualTo(0).ExecuteDataSet()
            ' se não tiver requisições associadas então já pode apagar a Relação de Necessidades
            Return ds.Tables(0).Rows.Count = 0
        End Function

        ''' <summary>
        ''' Same test as CheckPodeApagarRelacaoNecessidades, but for a single line selected by its
        ''' own PK. A PK that does not exist also returns True, because zero rows come back.
        ''' </summary>
        Public Function CheckPodeApagarLinhaRelacaoNecessidades(IDRelacaoNecValor As Integer) As Boolean
            Dim ds As DataSet

            ds = DALContab.DB.Select(M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor).From(M_RelacaoNecessidadesValores.Schema).Where(M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor).IsEqualTo(IDRelacaoNecValor).And(M_RelacaoNecessidadesValores.Columns.FK_RequisicaoProduto).IsNotEqualTo(0).ExecuteDataSet()
            ' se não tiver requisições associadas então já pode apagar a Relação de Necessidades
            Return ds.Tables(0).Rows.Count = 0
        End Function


        ''' <summary>
        ''' Duplicate check for an existing header: it looks for another header (PK different from
        ''' IDRelacao) with the same number in the same economic year. Passing IDRelacao = 0 makes
        ''' it behave like CheckNumeroRelacaoJaExiste for any record whose PK is not 0.
        ''' </summary>
        Function CheckNumeroRelacaoNecessidadesJaExiste(IDRelacao As Integer, NumeroRelacao As Integer, AnoEconomico As Integer) As Boolean
            Dim ds As DataSet

            ds = DALContab.DB.Select(M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades).From(M_RelacaoNecessidades.Schema).Where(M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades).IsNotEqualTo(IDRelacao).And(M_RelacaoNecessidades.Columns.AnoEconomico).IsEqualTo(AnoEconomico).And(M_RelacaoNecessidades.Columns.NumeroRelacao).IsEqualTo(NumeroRelacao).ExecuteDataSet()
            Return ds.Tables(0).Rows.Count > 0
        End Function

        ''' <summary>
        ''' Duplicate check with no PK exclusion, so a header being edited would find itself and
        ''' return True.
        ''' </summary>
        Function CheckNumeroRelacaoJaExiste(AnoEconomico As Integer, Numero As Integer) As Boolean
            Dim ds As DataSet

            ds = DALContab.DB.Select(M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades).From(M_RelacaoNecessidades.Schema).Where(M_RelacaoNecessidades.Columns.AnoEconomico).IsEqualTo(AnoEconomico).And(M_RelacaoNecessidades.Columns.NumeroRelacao).IsEqualTo(Numero).ExecuteDataSet()
            Return ds.Tables(0).Rows.Count > 0
        End Function


        ''' <summary>
        ''' Resolves (number, year) to the header PK; returns 0 both when nothing matches and when
        ''' the first PK value is DBNull.
        ''' </summary>
        Public Overloads Function GetPkRelacaoNecessidades(NumeroRelacao As Integer, AnoEconomico As Integer) As Integer
            Dim ds As DataSet

            ds = DALContab.DB.Select(M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades).From(M_RelacaoNecessidades.Schema).Where(M_RelacaoNecessidades.Columns.AnoEconomico).IsEqualTo(AnoEconomico).And(M_RelacaoNecessidades.Columns.NumeroRelacao).IsEqualTo(NumeroRelacao).ExecuteDataSet()
            If ds.Tables(0).Rows.Count = 0 Then
                Return 0
            ElseIf ds.Tables(0).Rows(0)(0) Is DBNull.Value Then
                Return 0
            Else
                ' If several headers share the number and year, only the first returned row's PK
                ' is used.
                Return CInt(ds.Tables(0).Rows(0)(0))
            End If
        End Function

        ''' <summary>
        ''' Looks for headers with FK_Escola equal to -1 that point to the given SASE relação PK;
        ''' any match returns True.
        ''' </summary>
        Public Function ExisteRelacaoNecessidadesSASE(PkRelacaoNecessidadesSASE As Integer) As Boolean
            Dim ds As DataSet

            ds = DALContab.DB.Select(M_RelacaoNecessidades.Columns.FK_RelacaoNecessidadeSASE).From(M_RelacaoNecessidades.Schema).Where(M_RelacaoNecessidades.Columns.FK_Escola).IsEqualTo(-1).And(M_RelacaoNecessidades.Columns.FK_RelacaoNecessidadeSASE).IsEqualTo(PkRelacaoNecessidadesSASE).ExecuteDataSet()
            Return ds.Tables(0).Rows.Count > 0
        End Function

        ''' <summary>
        ''' Order matters: log first (needs the header still loaded), then lines, then the document
        ''' image, then either a hard delete or cancel+annul depending on POC entries.
        ''' </summary>
        Public Overloads Sub DeleteRelacaoNecessidades(IDRelacaoNec As Integer, IdEscola As Integer, LogUtilizador As String, TextoLOG As String, DataPOC As Date)
            Dim util As New UtilService
            Dim ds As DataSet
            Dim TabPOC As TabMLancPoc
            Dim oRel As M_RelacaoNecessidades

            ' log!
            If IDRelacaoNec <> 0 Then
                ' Loading the header only when the id is non-zero; with IDRelacaoNec = 0 nothing
                ' is logged but the deletion steps below still run with 0.
                oRel = New M_RelacaoNecessidades(IDRelacaoNec)
                util.SaveRegistoLOG(oRel.AnoEconomico, TextoLOG, "Apagou Relação de Necessidades PK:" & CStr(oRel.PK_RelacaoNecessidades) & ", Numero:" & CStr(oRel.NumeroRelacao) & "", Nothing, LogUtilizador)
            End If

            ' tenta apagar os carimbos de cabimentação e autorização
            ds = DALContab.DB.Select(M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor).From(M_RelacaoNecessidadesValores.Schema).Where(M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades).IsEqualTo(IDRelacaoNec).ExecuteDataSet()
            ' Each line goes through DeleteLinhaRelacaoNecessidades so its contract link is
            ' removed too; lines are deleted in both branches below, even when the header itself
            ' survives.
            For Each row As DataRow In ds.Tables(0).Rows
                DeleteLinhaRelacaoNecessidades(CInt(row("PK_RelacaoNecessidadesValor")))
            Next

            ' delete o img doc associado
            Subsonic.ActiveRecord(Of CybeLio_DocRelNecessidades).Delete(CybeLio_DocRelNecessidades.Columns.FK_RelacaoNecessidades, IDRelacaoNec)

            'Ver se tem movimentos
            TabPOC = UtilsSNCService.GetTableNameLancamentosPOC(DataPOC.Year)
            ' The entry table is chosen from DataPOC.Year only, so entries in other years' tables
            ' are not seen by this check.
            ds = DALContab.DB.Select(TabPOC._NomeTabelaPCampos & "PK_LancamentoPOC").From(TabPOC._NomeTabela).Where(TabPOC._NomeTabelaPCampos & "[FK_RelacaoNecessidade]").IsEqualTo(IDRelacaoNec).ExecuteDataSet()
            ' Zero POC rows means the header can be physically deleted; otherwise it is kept,
            ' blanked and its entries annulled so the accounting trail stays consistent.
            If ds.Tables(0).Rows.Count = 0 Then
                'não tem lançamentos de todo
                Subsonic.ActiveRecord(Of M_RelacaoNecessidades).Delete(IDRelacaoNec)
            Else
                'Tem lançamentos
                CancelRelacaoNecessidades(IDRelacaoNec, LogUtilizador)
                'Tentar anular os movimentos dela
                AnulaLancamentosPOCERelacaoNecessidade(IDRelacaoNec, IdEscola, LogUtilizador, DataPOC)
            End If

        End Sub

        ''' <summary>
        ''' Blanks the header instead of deleting it: clears requisitante, type, destination, the
        ''' three date flags and their observations, then saves and annuls the cabimento/autorização
        ''' stamps. Does nothing if no record exists for IDRel.
        ''' </summary>
        Private Sub CancelRelacaoNecessidades(IDRel As Integer, LogUtilizadorIP As String)
            Dim ORec As New M_RelacaoNecessidades(IDRel)
            If ORec.IsNew Then Exit Sub
            ORec.FK_Requisitante = 0
            ORec.Observacoes = ""
            ORec.DataEconomatoHasValue = False
            ORec.ObservacoesEconomato = ""
            ORec.DataCabimentoHasValue = False
            ORec.ObservacoesCabimento = ""
            ORec.DataAutorizacaoHasValue = False
            ORec.ObservacoesAutorizacao = ""
            ORec.FK_TipoRelacaoNecessidades = 0
            ORec.DescricaoTipoRelacaoNecessidades = ""
            ORec.FK_DestinatarioSaida = 0
            ' Save must run before AnulaCabimento, which receives the PK and AnoEconomico read
            ' from the same loaded object.
            ORec.Save(LogUtilizadorIP)
            'Anula tb carimbos cabimento / autorizaçao
            AnulaCabimento(ORec.PK_RelacaoNecessidades, 0, ORec.AnoEconomico, LogUtilizadorIP)
        End Sub

        ''' <summary>
        ''' Deletes one value line and then asks ContratacaoPublicaService to drop its contract
        ''' relation. No requisition check is done here, so callers wanting that rule use
        ''' CheckPodeApagarLinhaRelacaoNecessidades first.
        ''' </summary>
        Public Overloads Sub DeleteLinhaRelacaoNecessidades(IDRelacaoNecValor As Integer)
            Dim ot As ContratacaoPublicaService
            ' tenta apagar os carimbos de cabimentação e autorização
            Subsonic.ActiveRecord(Of M_RelacaoNecessidadesValores).Delete(IDRelacaoNecValor)

            ot = New ContratacaoPublicaService
            ot.RemoveRelacaoContratoRNValor(IDRelacaoNecValor, False)
        End Sub

        ''' <summary>
        ''' For SASE headers the caller decides via TemMovimentosPOC whether entries exist; an id of
        ''' 0 is ignored.
        ''' </summary>
        Public Sub DeleteRelacaoNecessidades_Sase(IDRelacaoNecSase As Integer, TemMovimentosPOC As Boolean,
                                                  IdEscola As Integer, LogUtilizadorIP As String, DataPOC As Date)
            Dim os As New ContasRelNecessidadesService
            If IDRelacaoNecSase = 0 Then
                Exit Sub
            End If

            ' FK_RelacaoNecessidadeSASE é o PK da relação necessidades da SASE
            '1) Tem lançamentos?
            If TemMovimentosPOC Then
                'Se sim, tenta anular (lá dentro é comparado com  obras produção)
                AnulaLancamentosPOCERelacaoNecessidade_Sase(IDRelacaoNecSase, IdEscola, LogUtilizadorIP, DataPOC)
            Else
                'Se não, tenta apagar a relaçao necessidades da sase
                Subsonic.ActiveRecord(Of M_RelacaoNecessidades).Delete(M_RelacaoNecessidades.Columns.FK_RelacaoNecessidadeSASE, IDRelacaoNecSase)
            End If

        End Sub

        ''' <summary>
        ''' Returns a blank line DTO bound to the generic product, or Nothing when the lookup of
        ''' that internal code yields 0, so callers must handle Nothing.
        ''' </summary>
        Function GetDtoRelacaoNecessidadesValorSemProduto() As DTORelacaoNecessidadesValor
            Dim IDProdutoGenerico As Integer
            Dim os As New ProdutoService

            ' tenta obter PK do produto genérico
            IDProdutoGenerico = os.GetPKProdutoPeloCodigoInternoInovar("999")
            If IDProdutoGenerico = 0 Then Return Nothing

            ' All numeric fields 0, strings empty, flags False, economato data Nothing and date
            ' Date.MinValue; the line PK 0 marks it as not yet saved.
            Return New DTORelacaoNecessidadesValor(0, IDProdutoGenerico, "", 0, 0, 0, "", 0, 0, 0, "", 0, "", "", "", "", False, False, "", "", 0, 0, 0, "", "", False, Nothing, Date.MinValue, "")
        End Function


        ''' <summary>
        ''' Builds one DTO per value line of a header, enriched with classification, folio, funding,
        ''' activity, VAT, economato data and the requisition/RDF numbers reached through encargo
        ''' products.
        ''' </summary>
        Overloads Function GetListaRelacaoNecessidadesValores(IDRelacaoNec As Integer) As List(Of DTORelacaoNecessidadesValor)
            Dim lista As New List(Of DTORelacaoNecessidadesValor)
            Dim ds As DataTable
            Dim sqlText As String
            ' The SubSonic builder produces the SELECT with joins; the WHERE and ORDER BY are
            ' appended as text with the @IDRelacaoNec parameter. The inner join on product drops
            ' lines whose product row is missing; all other joins are outer, so one line can
            ' appear once per linked encargo.
            sqlText = DALContab.DB.Select(M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor, M_RelacaoNecessidadesValores.Columns.FK_Produto, P_Produto.Columns.Nome, M_RelacaoNecessidadesValores.Columns.Quantidade, M_RelacaoNecessidadesValores.Columns.ValorUnitario,
                                     M_RelacaoNecessidadesValores.Columns.StockExistente, M_RelacaoNecessidadesValores.Columns.FK_ClassificacaoEconomica, D_ClassificacaoEconomica.ClassificacaoColumn.QualifiedName & " AS NomeClassificacao",
                                             M_RelacaoNecessidadesValores.Columns.FK_Folio, D_Folio.Columns.TipoFolio, D_Folio.DescricaoColumn.QualifiedName & " AS NomeFolio",
                                             D_FonteFinanciamento.DescricaoColumn.QualifiedName & " AS NomeFF", D_Atividade.NumAtividadeColumn.QualifiedName & " AS NomeAtividade", M_RelacaoNecessidadesValores.Columns.Cabimentacao, M_RelacaoNecessidadesValores.Columns.Autorizacao,
                                     M_RelacaoNecessidadesValores.Columns.FK_RequisicaoProduto, M_RelacaoNecessidadesValores.Columns.FK_RegistoDiarioFaturas, M_Encargo.Columns.NumeroRequisicao, M_Encargo.Columns.NumeroRDF, M_RelacaoNecessidadesValores.Columns.FK_Iva, D_IVA.Columns.DescricaoIVA,
                                     M_RelacaoNecessidadesValores.Columns.ValorTotalComIva, D_ClassificacaoEconomica.AlineaColumn.QualifiedName, D_ClassificacaoEconomica.SubAlineaColumn.QualifiedName,
                                     M_RelacaoNecessidadesValores.EconomatoColumn.QualifiedName, M_RelacaoNecessidadesValores.DataEconColumn.QualifiedName, M_RelacaoNecessidadesValores.ObsEconomatoColumn.QualifiedName).
                                             From(M_RelacaoNecessidadesValores.Schema).
                                             InnerJoin(P_Produto.PK_ProdutoColumn, M_RelacaoNecessidadesValores.FK_ProdutoColumn).
                                             LeftOuterJoin(D_Folio.PK_FolioColumn, M_RelacaoNecessidadesValores.FK_FolioColumn).
                                             LeftOuterJoin(D_IVA.PK_IVAColumn, M_RelacaoNecessidadesValores.FK_IvaColumn).
                                             LeftOuterJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, D_Folio.FK_FonteFinanciamentoColumn).
                                             LeftOuterJoin(D_Atividade.PK_AtividadeColumn, D_Folio.FK_AtividadeColumn).
                                             LeftOuterJoin(D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, M_RelacaoNecessidadesValores.FK_ClassificacaoEconomicaColumn).
                                             LeftOuterJoin(M_EncargoProdutoRelNecessidadesValor.FK_RelacaoNecessidadesValorColumn, M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn).
                                             LeftOuterJoin(M_EncargoProduto.PK_EncargoProdutoColumn, M_EncargoProdutoRelNecessidadesValor.FK_EncargoProdutoColumn).
                                             LeftOuterJoin(M_Encargo.PK_EncargoColumn, M_EncargoProduto.FK_EncargoColumn).
                                             BuildSqlStatement() & " WHERE " & M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades & " = @IDRelacaoNec  ORDER BY " & P_Produto.Columns.Nome

            ' Runs the text through SQL.Q with IDRelacaoNec bound to the parameter, returning a
            ' DataTable.
            ds = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, sqlText,
                       SQL.Parameter("IDRelacaoNec", IDRelacaoNec))

            Dim dicEconomato As Dictionary(Of Integer, DTODadosEconomato) = New Dictionary(Of Integer, DTODadosEconomato)
            If ds.Rows.Count > 0 Then
                ' Economato data is fetched in one call for all distinct line PKs instead of one
                ' query per row; with no rows the dictionary stays empty.
                Dim lPks As List(Of Integer) = ds.Distinct(M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor).ToList
                Dim os As ProdutoService = New ProdutoService
                dicEconomato = os.GetDicIdRelNecValor_Economato(lPks)
            End If

            For Each row As DataRow In ds.Rows
                Dim rcv As Integer = row.Try("PK_RelacaoNecessidadesValor", 0)

                ' se já adicionámos, não adicionamos + vez (porque caso tenha 2 rec para a mesma rel nec valor b, apenas queremos o 1º aqui, o outro fica nbo det)
                If lista.Exists(Function(x) x.PK_RelacaoNecessidadesValor = rcv) Then Continue For

                Dim NomeClassificacao As String = row.Try(Of String)("NomeClassificacao", "")
                Dim AlineaCE As String = row.Try(Of String)("Alinea", "")
                Dim SubAlineaCE As String = row.Try(Of String)("SubAlinea", "")

                Dim TipoFolio As String = row.Try(Of String)("TipoFolio", "")
                Dim NomeFolio As String = row.Try(Of String)("NomeFolio", "")
                Dim NomeFF As String = row.Try(Of String)("NomeFF", "")
                Dim NomeAtividade As String = row.Try(Of String)("NomeAtividade", "")

                Dim FK_Iva As Integer = row.Try("FK_Iva", 0)
                ' Lines with no VAT row get the text "0 %" as description.
                Dim DescricaoIVA As String = row.Try(Of String)("DescricaoIva", "0 %")

                Dim ValorTotalComIva As Double = row.Try(Of Double)("ValorTotalComIva", 0.0)


                Dim fk_rdf As Integer
                Dim fk_req As Integer
                fk_rdf = row.Try(Of Integer)("FK_RegistoDiarioFaturas", 0)
                fk_req = row.Try(Of Integer)("FK_RequisicaoProduto", 0)

                ' "0" here means no number; the DTO receives "0" in that case too, because empty
                ' strings are mapped to "0" when it is built.
                Dim numreq As String = "0"
                Dim numrdf As String = "0"

                ' Enters when any of FK_RequisicaoProduto, FK_RegistoDiarioFaturas,
                ' NumeroRequisicao or NumeroRDF is non-zero on this row.
                If Not (fk_req = 0 AndAlso fk_rdf = 0 AndAlso row.Try("NumeroRequisicao", 0) = 0) OrElse row.Try("NumeroRDF", 0) <> 0 Then
                    numreq = ""
                    numrdf = ""
                    Dim rows() As DataRow = ds.Select("PK_RelacaoNecessidadesValor = " & rcv)
                    For Each x As DataRow In rows
                        Dim y As String = x.Try(Of String)("NumeroRequisicao", "0")
                        Dim z As String = x.Try(Of String)("NumeroRDF", "0")
                        If y <> "0" Then
                            If Trim(numreq) = "" Then
                                numreq = y
                            Else
                                numreq = numreq & ";" & y
                            End If
                        End If
                        If z <> "0" Then
                            If Trim(numrdf) = "" Then
                                numrdf = z
                            Else
                                numrdf = numrdf & ";" & z
                            End If
                        End If
                    Next
                End If

                Dim SaldoAtual As Double = ValorTotalComIva
                ' The block above sets both to "" before collecting, so every line that entered it
                ' gets its balance from GetSaldoAtualRelacaoNecessidadesValor; only lines that
                ' skipped it keep ValorTotalComIva as balance.
                If numreq <> "0" OrElse numrdf <> "0" Then
                    SaldoAtual = GetSaldoAtualRelacaoNecessidadesValor(rcv)
                End If

                Dim ECON As Boolean = row.Try(M_RelacaoNecessidadesValores.Columns.Economato, False)
                ' Default economato DTO carries only the line PK, used when the batch lookup had
                ' no entry for this line.
                Dim EconValue As New DTODadosEconomato(0, 0, "", "", rcv)
                If dicEconomato.ContainsKey(rcv) Then
                    EconValue = dicEconomato(rcv)
                End If

                ' A missing economato date arrives as Date.MinValue, not Nothing.
                Dim DTE As Date = row.Try(M_RelacaoNecessidadesValores.Columns.DataEcon, Date.MinValue)
                Dim ObsEcon As String = row.Try(M_RelacaoNecessidadesValores.Columns.ObsEconomato, "")

                ' Argument order must match the DTO constructor exactly; fk_rdf precedes fk_req
                ' here, the reverse of how they were read.
                lista.Add(New DTORelacaoNecessidadesValor(rcv, row.Try(Of Integer)("FK_Produto", 0), row.Try(Of String)("Nome", ""), row.Try(Of Double)("Quantidade", 0), row.Try(Of Double)("ValorUnitario", 0),
                                              FK_Iva, DescricaoIVA, ValorTotalComIva,
                                              row.Try(Of Double)("StockExistente", 0), row.Try(Of Integer)("FK_ClassificacaoEconomica", 0), NomeClassificacao,
                                              row.Try(Of Integer)("FK_Folio", 0), TipoFolio, NomeFolio, NomeFF, NomeAtividade, row.Try(Of Boolean)("Cabimentacao", False), row.Try(Of Boolean)("Autorizacao", False),
                                              If(numreq = "", "0", numreq), If(numrdf = "", "0", numrdf), fk_rdf, fk_req, SaldoAtual, AlineaCE, SubAlineaCE, ECON, EconValue,
                                              DTE, ObsEcon))
            Next

            Return lista
        End Function

        ''' <summary>
        ''' For each header id in LIDRelacaoNec, returns a tuple of distinct requisition numbers
        ''' (Item1) and distinct RDF numbers (Item2) found through its lines' encargos.
        ''' </summary>
        Function GetListaNumReqNumRDF_RelNEc(LIDRelacaoNec As List(Of Integer)) As Dictionary(Of Integer, Tuple(Of List(Of Integer), List(Of Integer)))
            Dim dic As Dictionary(Of Integer, Tuple(Of List(Of Integer), List(Of Integer))) = New Dictionary(Of Integer, Tuple(Of List(Of Integer), List(Of Integer)))
            Dim ds As DataTable
            Dim sqlText As String
            ' The id list is turned into an IN clause by UtilService.BuildIN and concatenated into
            ' the SQL, so only integers reach the text; no parameters are bound.
            sqlText = DALContab.DB.Select(M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor, M_RelacaoNecessidadesValores.Columns.FK_RequisicaoProduto, M_RelacaoNecessidadesValores.Columns.FK_RegistoDiarioFaturas, M_Encargo.Columns.NumeroRequisicao, M_Encargo.Columns.NumeroRDF, M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades).
                                             From(M_RelacaoNecessidadesValores.Schema).
                                                LeftOuterJoin(M_EncargoProdutoRelNecessidadesValor.FK_RelacaoNecessidadesValorColumn, M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn).
                                                LeftOuterJoin(M_EncargoProduto.PK_EncargoProdutoColumn, M_EncargoProdutoRelNecessidadesValor.FK_EncargoProdutoColumn).
                                                LeftOuterJoin(M_Encargo.PK_EncargoColumn, M_EncargoProduto.FK_EncargoColumn).
                                                BuildSqlStatement() & " WHERE " & M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades & " IN " & UtilService.BuildIN(LIDRelacaoNec, "")

            ds = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, sqlText, SQL.EmptyParam)

            For Each rel As Integer In LIDRelacaoNec

                Dim numeros_requisicao As List(Of Integer) = New List(Of Integer)
                Dim numeros_rdf As List(Of Integer) = New List(Of Integer)
                ' Filters the single result table in memory for each header instead of querying
                ' again.
                Dim rows As DataRow() = ds.Select("FK_RelacaoNecessidades = " & rel)
                For Each row As DataRow In rows

                    Dim rNPV As Integer = row.Try("PK_RelacaoNecessidadesValor", 0)
                    ' NOTA: Quando ao carimbar varios produtos (uma requisição)  para uma relação de necessidades, os carimbos vão para as diferentes classificações economicas e produtos.
                    ' Aqui, para ficar coerente, dar apenas o numero da requisição ao produto que interessa, ou seja, ao PK_RelacaoNecessidades (1ª ocorrencia lida)
                    Dim FK_RDF As Integer = row.Try("FK_RegistoDiarioFaturas", 0)
                    Dim FK_REQ As Integer = row.Try("FK_RequisicaoProduto", 0)

                    ' Same entry condition as in GetListaRelacaoNecessidadesValores: any of the
                    ' four ids or numbers non-zero.
                    If Not (FK_REQ = 0 AndAlso FK_RDF = 0 AndAlso row.Try("NumeroRequisicao", 0) = 0) OrElse row.Try("NumeroRDF", 0) <> 0 Then
                        Dim rows0 As DataRow() = ds.Select("PK_RelacaoNecessidadesValor = " & rNPV)
                        For Each x As DataRow In rows0
                            Dim numreq As Integer = x.Try("NumeroRequisicao", 0)
                            Dim numrdf As Integer = x.Try("NumeroRDF", 0)
                            If numreq <> 0 Then
                                If Not numeros_requisicao.Contains(numreq) Then numeros_requisicao.Add(numreq)
                            End If
                            If numrdf <> 0 Then
                                If Not numeros_rdf.Contains(numrdf) Then numeros_rdf.Add(numrdf)
                            End If
                        Next
                    End If
                Next

                ' A header id repeated in the input keeps only its first tuple; headers with no
                ' lines still get an entry with two empty lists.
                If Not dic.ContainsKey(rel) Then dic.Add(rel, Tuple.Create(Of List(Of Integer), List(Of Integer))(numeros_requisicao, numeros_rdf))

            Next

            Return dic
        End Function

    End Class

End Namespace
