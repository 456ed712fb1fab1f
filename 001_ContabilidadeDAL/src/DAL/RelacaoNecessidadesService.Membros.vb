' Stands in for the RelacaoNecessidadesService members its callers use.
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Namespace DAL
    Partial Public Class RelacaoNecessidadesService

        ''' <summary>
        ''' Distinct commitments (FK_Encargo) whose products are linked to values of the relation
        ''' of needs IdRelacaoNecessidades.
        ''' </summary>
        Public Function GetLstPkCompromissosAssociados(ByVal IdRelacaoNecessidades As Integer) As List(Of Integer)
            Dim L As New List(Of Integer)
            If IdRelacaoNecessidades = 0 Then Return L

            Dim dt = DALContab.DB.Select("DISTINCT " & DALContab.M_EncargoProduto.Columns.FK_Encargo).From(DALContab.M_RelacaoNecessidadesValores.Schema).InnerJoin(DALContab.M_EncargoProdutoRelNecessidadesValor.FK_RelacaoNecessidadesValorColumn, DALContab.M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn).InnerJoin(DALContab.M_EncargoProduto.PK_EncargoProdutoColumn, DALContab.M_EncargoProdutoRelNecessidadesValor.FK_EncargoProdutoColumn).Where(DALContab.M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades).IsEqualTo(IdRelacaoNecessidades).ExecuteDataSet.Tables(0)
            For Each rw As DataRow In dt.Rows
                L.Add(DataRows.Try(rw, DALContab.M_EncargoProduto.Columns.FK_Encargo, 0))
            Next
            Return L.Distinct.ToList
        End Function

            ''' <summary>
        ''' Distinct SASE commitments (Fk_Encargo) whose products are linked to the products of the SASE
        ''' relation of needs IdRelacaoNecessidades; empty when ASE is not in use.
        ''' </summary>
        Public Function GetLstPkCompromissosAssociadosSASE(ByVal IdRelacaoNecessidades As Integer, UsaASE As Boolean) As List(Of Integer)
            Dim L As New List(Of Integer)
            If IdRelacaoNecessidades = 0 OrElse Not UsaASE Then Return L

            Dim dt = InovarDal.DALSASE.DB.Select("DISTINCT " & InovarDal.DALSASE.EncargoProduto.Columns.Fk_Encargo).From(InovarDal.DALSASE.RelacaoNecessidadesProduto.Schema).InnerJoin(InovarDal.DALSASE.EncargoProdutoRelNecessidadesProduto.Fk_RelacaoNecessidadesValorColumn, InovarDal.DALSASE.RelacaoNecessidadesProduto.Pk_RelacaoNecessidadeProdutoColumn).InnerJoin(InovarDal.DALSASE.EncargoProduto.Pk_EncargoProdutoColumn, InovarDal.DALSASE.EncargoProdutoRelNecessidadesProduto.Fk_EncargoProdutoColumn).Where(InovarDal.DALSASE.RelacaoNecessidadesProduto.Columns.Fk_RelacaoNecessidade).IsEqualTo(IdRelacaoNecessidades).ExecuteDataSet.Tables(0)
            For Each rw As DataRow In dt.Rows
                L.Add(DataRows.Try(rw, InovarDal.DALSASE.EncargoProduto.Columns.Fk_Encargo, 0))
            Next
            Return L.Distinct.ToList
        End Function

        ''' <summary>
        ''' Cancels the open posting packages of the school linked to the relation of needs (column
        ''' FK_RelacaoNecessidade of the postings table of DataPOC's year), dated DataPOC.
        ''' </summary>
        Public Sub AnulaLancamentosPOCERelacaoNecessidade(IDRelacaoNec As Integer, IdEscola As Integer, UtilizadorLOG As String, DataPOC As Date)
            AnulaLancamentosPOCPorColuna("FK_RelacaoNecessidade", IDRelacaoNec, IdEscola, UtilizadorLOG, DataPOC)
        End Sub

        ''' <summary>
        ''' As AnulaLancamentosPOCERelacaoNecessidade, for the SASE relation of needs (column FK_RelacaoNecessidadeSASE).
        ''' </summary>
        Public Sub AnulaLancamentosPOCERelacaoNecessidade_Sase(IDRelacaoNecSase As Integer, IdEscola As Integer, UtilizadorLOG As String, DataPOC As Date)
            AnulaLancamentosPOCPorColuna("FK_RelacaoNecessidadeSASE", IDRelacaoNecSase, IdEscola, UtilizadorLOG, DataPOC)
        End Sub

        Private Sub AnulaLancamentosPOCPorColuna(Coluna As String, ID As Integer, IdEscola As Integer, UtilizadorLOG As String, DataPOC As Date)
            If ID = 0 Then Exit Sub

            Dim TabPOC As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(DataPOC.Year)
            Dim strCmd As String = "SELECT " & TabPOC._NomeTabelaPCampos & "NumeroLancamento, " & TabPOC._NomeTabelaPCampos & "AnoEconomico FROM " & TabPOC._NomeTabela & " "
            strCmd &= "WHERE " & TabPOC._NomeTabelaPCampos & Coluna & " = @ID AND " & TabPOC._NomeTabelaPCampos & "FK_Escola = @IdEscola "
            strCmd &= "AND " & TabPOC._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL "
            strCmd &= "GROUP BY " & TabPOC._NomeTabelaPCampos & "NumeroLancamento, " & TabPOC._NomeTabelaPCampos & "AnoEconomico"

            Dim dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strCmd,
                                                     MilaLia.Core.SQL.Parameter("ID", ID), MilaLia.Core.SQL.Parameter("IdEscola", IdEscola))
            Dim ContasService As New ContasService
            For Each dr As DataRow In dt.Rows
                Dim NumeroLancamento As Integer = DataRows.Try(dr, "NumeroLancamento", 0)
                Dim AnoEconomico As Integer = DataRows.Try(dr, "AnoEconomico", 0)
                If NumeroLancamento = 0 OrElse AnoEconomico = 0 Then Continue For
                ContasService.AnularPacoteLancamentos(DataPOC, AnoEconomico, IdEscola, NumeroLancamento, UtilizadorLOG, Nothing)
            Next
        End Sub

            ''' <summary>
        ''' The products of the SASE relation of needs RN as needs-list values (keyed by the SASE product PK),
        ''' with the classification, folio, FF and activity of RN.
        ''' </summary>
        Public Function GetListaRelacaoNecessidadesValores_SASE(RN As InovarServices.DALDTOsSASE.DTORelacaoNecessidades) As List(Of DALDTOs.DTORelacaoNecessidadesValor)
            Dim ServSASE As New InovarServices.SASE.RelacaoNecessidadesService
            Dim Lprods = ServSASE.GetRelacoesNecessidadesProdutosByIDRelacaoNecessidade(RN.PK_RelacaoNecessidade, True)
            Return DALDTOs.DTOContratacaoPublica.LinhasContratoValoresRN.ToDTORelacaoNecessidadesValor(DALDTOs.DTOContratacaoPublica.LinhasContratoValoresRN.CreateFromRNProdutosASE(RN, 0, Lprods))
        End Function

        ''' <summary>
        ''' Saves one line (M_RelacaoNecessidadesValores) of the relation of needs PKRelacaoNecessidades, its
        ''' cabimento and autorizacao flags set from whether the relation has those dates; links it to its
        ''' public contract value (M_RelacaoContratoCabimento) when it has one, and writes it to the log
        ''' version NewVer (none with NewVer 0).
        ''' </summary>
        Public Sub SaveLinhaRelacaoNecessidades(Linha As DALDTOs.DTOContratacaoPublica.LinhasContratoValoresRN, PKRelacaoNecessidades As Integer, LogUtilizadorIP As String, NewVer As Integer, TemDataCabimento As Boolean, TemDataAutorizacao As Boolean)
            Dim v As DALDTOs.DTORelacaoNecessidadesValor = Linha.RNValor
            Dim rec As New DALContab.M_RelacaoNecessidadesValores(v.PK_RelacaoNecessidadesValor)
            rec.FK_RelacaoNecessidades = PKRelacaoNecessidades
            rec.FK_Produto = v.FK_Produto
            rec.Quantidade = v.Quantidade_Necessaria
            rec.ValorUnitario = v.Valor_Unitario
            rec.StockExistente = v.Stock_Existente
            rec.FK_ClassificacaoEconomica = v.FK_ClassificacaoEconomica
            rec.FK_Folio = v.FK_Folio
            rec.FK_Iva = v.FK_Iva
            rec.ValorTotalComIva = v.ValorTotal_ComIva
            rec.Cabimentacao = TemDataCabimento
            rec.Autorizacao = TemDataAutorizacao
            rec.Economato = v.Economato
            rec.ObsEconomato = v.ObsEconomato
            If v.DataEconomato <> Date.MinValue AndAlso v.DataEconomato <> Nothing Then rec.DataEcon = v.DataEconomato
            rec.Save(LogUtilizadorIP)
            v.PK_RelacaoNecessidadesValor = rec.PK_RelacaoNecessidadesValor

            If Linha.Fk_ContratoValor > 0 Then
                Dim Contratos As New ContratacaoPublicaService
                Contratos.RemoveRelacaoContratoRNValor(rec.PK_RelacaoNecessidadesValor, Linha.RegistoASE)
                Dim recC As New DALContab.M_RelacaoContratoCabimento()
                recC.Fk_RelacaoNecessidadeValor = rec.PK_RelacaoNecessidadesValor
                recC.FK_ContratoValores = Linha.Fk_ContratoValor
                recC.RegistoASE = Linha.RegistoASE
                recC.Save(LogUtilizadorIP)
            End If

            If NewVer = 0 Then Exit Sub
            Dim ServLOG As New RelNecessidadesLOGService
            ServLOG.SaveRelacaoNecessidadesValoresLOG(NewVer, False, v, Nothing, LogUtilizadorIP)
        End Sub

            ''' <summary>
        ''' As CriaDataTableRelacaoNecComNumeroCabimento, for the SASE relations of needs: a copy of the rows
        ''' with a NumCabimento column (from GetDcCabimentosSASE of the year before AnoNovo), sorted by
        ''' NumCabimento and Numero. Without a PK column the input is returned unchanged.
        ''' </summary>
        Private Function CriaDataTableRelacaoNecSASEComNumeroCabimento(DTRelacaoNecessidades As DataTable, AnoNovo As Integer) As DataTable
            Dim ColPK As String = InovarDal.DALSASE.RelacaoNecessidade.Columns.Pk_RelacaoNecessidade
            If Not DTRelacaoNecessidades.Columns.Contains(ColPK) Then Return DTRelacaoNecessidades
            Dim dcNumerosCabimento As Dictionary(Of Integer, DALDTOs.DTODadosCabimento) = GetDcCabimentosSASE(AnoNovo - 1)
            Dim DTCopia As New DataTable
            For Each col As DataColumn In DTRelacaoNecessidades.Columns
                DTCopia.Columns.Add(New DataColumn(col.ColumnName, col.DataType))
            Next
            If Not DTCopia.Columns.Contains("NumCabimento") Then DTCopia.Columns.Add("NumCabimento", GetType(Integer))
            DTCopia.AcceptChanges()
            For Each rnRow As DataRow In DTRelacaoNecessidades.Rows
                Dim PkRelNec As Integer = DataRows.Try(rnRow, ColPK, 0)
                Dim NumeroCabimento As Integer = 0
                If dcNumerosCabimento.ContainsKey(PkRelNec) Then NumeroCabimento = dcNumerosCabimento.Item(PkRelNec).NumeroCabimento
                DTCopia.ImportRow(rnRow)
                DTCopia.Rows(DTCopia.Rows.Count - 1).Item("NumCabimento") = NumeroCabimento
            Next
            DTCopia = DTCopia.Sort("NumCabimento," & InovarDal.DALSASE.RelacaoNecessidade.Columns.Numero, True).ToTable
            DTCopia.AcceptChanges()
            Return DTCopia
        End Function

        ''' <summary>
        ''' As the posting copy of CopiaRelacaoNecessidadesContabilidade, for a SASE relation of needs: copies
        ''' the postings of IDRelacaoNecOrigem (FK_RelacaoNecessidadeSASE, in the postings table of the year
        ''' before AnoNovo) to the new relation, leaving out annulled and annulling postings; postings that
        ''' shared a number keep sharing the next number after UltimoNumeroMovimentoPOC, which is advanced.
        ''' </summary>
        Private Sub CopiaLancamentosRelNecSASE(AnoNovo As Integer, IDRelacaoNecOrigem As Integer, ByRef UltimoNumeroMovimentoPOC As Integer, IDRelacaoNecNova As Integer, NumeroRelacaoNova As Integer, UtilizadorLOG As String)
            Dim ObjTabLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoNovo - 1)
            Dim dtMovimentos As DataTable = DALContab.DB.Select().From(ObjTabLancPoc._NomeTabela) _
                .Where(ObjTabLancPoc._NomeTabelaPCampos & "[FK_RelacaoNecessidadeSASE]").IsEqualTo(IDRelacaoNecOrigem) _
                .OrderAsc(ObjTabLancPoc._NomeTabelaPCampos & "[NumeroLancamento]").ExecuteDataSet.Tables(0)
            If dtMovimentos.Rows.Count = 0 Then Exit Sub

            Dim PksAnulados As List(Of Integer) = dtMovimentos.Distinct("AnulacaoDePK_LancamentoPOC").ToList
            Dim NumLancamento As Integer = -1
            For Each Rowx As DataRow In dtMovimentos.Rows
                Dim PK_Lancamento As Integer = DataRows.Try(Rowx, "PK_LancamentoPOC", 0)
                Dim NumeroLancamento As Integer = DataRows.Try(Rowx, "NumeroLancamento", 0)
                If DataRows.Try(Rowx, "AnulacaoDePK_LancamentoPOC", 0) > 0 OrElse PksAnulados.Contains(PK_Lancamento) Then Continue For
                If NumeroLancamento <> NumLancamento Then
                    UltimoNumeroMovimentoPOC += 1
                    NumLancamento = NumeroLancamento
                End If
                SaveInGetFromTableLancPocService.SaveLancPoc_CopiaRelNec_Sase(Rowx, AnoNovo, UltimoNumeroMovimentoPOC, NumeroRelacaoNova, IDRelacaoNecNova, UtilizadorLOG)
            Next
        End Sub

            ''' <summary>
        ''' Creates, for a simplified commitment, an accounting relation of needs dated DataMovimento with the
        ''' next number and the next cabimento number, already cabimentada and autorizada, with one value per
        ''' product line (on the given classification and folio); each product line is pointed at its new
        ''' value (FK_RelacaoNecessidadesValor) so that saving the commitment links them; the given postings
        ''' are saved linked to the new relation. Gives the PK of the new relation.
        ''' </summary>
        Public Function CreateRelacaoNecessidadesEncargoSimplificado(LstEncProd As List(Of DALDTOs.DTOEncargoProduto), LancamentoContasPOC As List(Of DALDTOs.DTOLancamentoContaPOC), FKClasseificacaoEconomica As Integer, FK_Folio As Integer, FKRequisitante As Integer, DataMovimento As Date, IdEscola As Integer, AnoEconomico As Integer, UtilizadorLOG As String) As Integer
            Dim Rel As New DALContab.M_RelacaoNecessidades(0)
            Rel.FK_Escola = IdEscola
            Rel.AnoEconomico = AnoEconomico
            Rel.NumeroRelacao = GetUltimoNumeroRelacao(AnoEconomico) + 1
            Rel.CodigoRelacao = ""
            Rel.FK_Requisitante = FKRequisitante
            Rel.DataRelacao = DataMovimento.Date
            Rel.DataCabimento = DataMovimento.Date
            Rel.DataAutorizacao = DataMovimento.Date
            Rel.Encerrada = False
            Rel.Save(UtilizadorLOG)

            GuardaCabimento(Rel.PK_RelacaoNecessidades, 0, AnoEconomico, GetUltimoNumeroCabimento(AnoEconomico) + 1, UtilizadorLOG)

            For Each oProduto As DALDTOs.DTOEncargoProduto In LstEncProd
                Dim Valor As New DALContab.M_RelacaoNecessidadesValores(0)
                Valor.FK_RelacaoNecessidades = Rel.PK_RelacaoNecessidades
                Valor.FK_Produto = oProduto.FK_Produto
                Valor.Quantidade = oProduto.Quantidade_Requisitada
                Valor.ValorUnitario = oProduto.Preco_SemIva
                Valor.StockExistente = 0
                Valor.FK_ClassificacaoEconomica = FKClasseificacaoEconomica
                Valor.FK_Folio = FK_Folio
                Valor.Cabimentacao = True
                Valor.Autorizacao = True
                Valor.FK_Iva = oProduto.FK_Iva
                Valor.ValorTotalComIva = Math.Round(oProduto.Quantidade_Requisitada * oProduto.Preco_SemIva, 2)
                Valor.Save(UtilizadorLOG)
                oProduto.FK_RelacaoNecessidadesValor = Valor.PK_RelacaoNecessidadesValor
                oProduto.Numero_RelacaoNecessidades = Rel.NumeroRelacao
            Next

            If LancamentoContasPOC IsNot Nothing AndAlso LancamentoContasPOC.Count > 0 Then
                For Each Lanc As DALDTOs.DTOLancamentoContaPOC In LancamentoContasPOC
                    Lanc._FKRelacaoNecessidades = Rel.PK_RelacaoNecessidades
                    If String.IsNullOrEmpty(Lanc._DescricaoLancamento) Then Lanc._DescricaoLancamento = "Relação Necess. Nº " & Rel.NumeroRelacao
                Next
                Dim ServContas As New ContasService
                ServContas.SaveLancamentoPOC(IdEscola, AnoEconomico, LancamentoContasPOC, True, UtilizadorLOG, Nothing)
            End If
            Return Rel.PK_RelacaoNecessidades
        End Function

            ''' <summary>
        ''' The save of a relation of needs for years up to 2018 (no log versions): the header as the later
        ''' overload saves it, its cabimento number, and its lines (SaveLinhaRelacaoNecessidades without a
        ''' version). Gives the PK of the relation.
        ''' </summary>
        Public Function SaveRelacaoNecessidades(dto As DALDTOs.DTORelacaoNecessidades, dtov As List(Of DALDTOs.DTORelacaoNecessidadesValor), IDEscola As Integer, AnoEconomico As Integer, LogUtilizadorIP As String) As Integer
            Dim m As New DALContab.M_RelacaoNecessidades(dto.PK_RelacaoNecessidades)
            m.FK_Escola = IDEscola
            m.AnoEconomico = AnoEconomico
            m.NumeroRelacao = dto.Numero_Relacao
            m.CodigoRelacao = dto.Codigo_Relacao
            m.FK_Requisitante = dto.FK_Requisitante
            m.DataRelacao = UtilService.CDateMinha(dto.Data_Relacao)
            m.Observacoes = dto.Observacoes_Relacao
            If dto.Data_Economato = "" Then m.DataEconomatoHasValue = False Else m.DataEconomato = UtilService.CDateMinha(dto.Data_Economato)
            m.ObservacoesEconomato = dto.Observacoes_Economato
            If dto.Data_Cabimento = "" Then m.DataCabimentoHasValue = False Else m.DataCabimento = UtilService.CDateMinha(dto.Data_Cabimento)
            m.ObservacoesCabimento = dto.Observacoes_Cabimento
            If dto.Data_Autorizacao = "" Then m.DataAutorizacaoHasValue = False Else m.DataAutorizacao = UtilService.CDateMinha(dto.Data_Autorizacao)
            m.ObservacoesAutorizacao = dto.Observacoes_Autorizacao
            m.Encerrada = dto._RelacaoEncerrada
            m.FK_TipoRelacaoNecessidades = dto._FKTipoRelacaoNecessidades
            m.DescricaoTipoRelacaoNecessidades = dto._DescricaoTipoRelacaoNecessidades
            m.FK_RelacaoNecessidadeSASE = dto.FK_RelacaoNecessidadesSASE
            m.FK_DestinatarioSaida = dto.IdDestinatarioSaida
            m.RelacaoSemProdutos = dto._RelacaoSemProdutos
            m.Medida = dto.Medida
            m.Save(LogUtilizadorIP)

            If dto.FK_RelacaoNecessidadesSASE > 0 Then
                GuardaCabimento(0, dto.FK_RelacaoNecessidadesSASE, m.AnoEconomico, dto.NumeroCabimento, LogUtilizadorIP)
            Else
                GuardaCabimento(m.PK_RelacaoNecessidades, 0, m.AnoEconomico, dto.NumeroCabimento, LogUtilizadorIP)
            End If

            For Each v As DALDTOs.DTORelacaoNecessidadesValor In dtov
                SaveLinhaRelacaoNecessidades(New DALDTOs.DTOContratacaoPublica.LinhasContratoValoresRN(0, False, v), m.PK_RelacaoNecessidades, LogUtilizadorIP, 0, dto.Data_Cabimento <> "", dto.Data_Autorizacao <> "")
            Next
            Return m.PK_RelacaoNecessidades
        End Function

    End Class
End Namespace

Namespace DAL
    Partial Public Class RelacaoNecessidadesService

        ''' <summary>
        ''' The needs lists (M_RelacaoNecessidades) of the school and year, closed ones included, ordered
        ''' by number, each with its current balance (GetSaldoAtualRelacaoNecessidadesValor), its
        ''' commitment number and the first requisition and RDF numbers of its lines
        ''' (GetListaNumReqNumRDF_RelNEc). IDRequisitante and IDTipoRelacao filter only when not 0
        ''' (every caller passes 0). With UsaASE, a list tied to a SASE list also gets that list's data
        ''' (GetDadosBasicosRelacaoNecessidadeASE).
        ''' </summary>
        Public Function GetListaRelacaoNecessidades(IDEscola As Integer, AnoEconomico As Integer, IDRequisitante As Integer, IDTipoRelacao As Integer, UsaASE As Boolean) As List(Of DTORelacaoNecessidades)
            Dim Lista As New List(Of DTORelacaoNecessidades)

            Dim sSQL As String = DB.Select(M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades,
                                           M_RelacaoNecessidades.Columns.NumeroRelacao,
                                           M_RelacaoNecessidades.Columns.CodigoRelacao,
                                           M_RelacaoNecessidades.Columns.DataRelacao,
                                           M_RelacaoNecessidades.Columns.FK_Requisitante,
                                           D_Requisitante.Columns.NomeRequisitante,
                                           M_RelacaoNecessidades.Columns.Observacoes,
                                           M_RelacaoNecessidades.Columns.DataEconomato,
                                           M_RelacaoNecessidades.Columns.ObservacoesEconomato,
                                           M_RelacaoNecessidades.Columns.DataCabimento,
                                           M_RelacaoNecessidades.Columns.ObservacoesCabimento,
                                           M_RelacaoNecessidades.Columns.DataAutorizacao,
                                           M_RelacaoNecessidades.Columns.ObservacoesAutorizacao,
                                           M_RelacaoNecessidades.Columns.Encerrada,
                                           M_RelacaoNecessidades.Columns.FK_TipoRelacaoNecessidades,
                                           M_RelacaoNecessidades.Columns.DescricaoTipoRelacaoNecessidades,
                                           M_RelacaoNecessidades.Columns.FK_RelacaoNecessidadeSASE,
                                           M_RelacaoNecessidades.Columns.RelacaoSemProdutos,
                                           M_RelacaoNecessidades.MedidaColumn.QualifiedName).
                                    From(M_RelacaoNecessidades.Schema).
                                    LeftOuterJoin(D_Requisitante.PK_RequisitanteColumn, M_RelacaoNecessidades.FK_RequisitanteColumn).BuildSqlStatement()

            sSQL &= " WHERE (" & M_RelacaoNecessidades.FK_EscolaColumn.QualifiedName & " = @IDEscola) "
            sSQL &= " AND (" & M_RelacaoNecessidades.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) "
            If IDRequisitante <> 0 Then sSQL &= " AND (" & M_RelacaoNecessidades.FK_RequisitanteColumn.QualifiedName & " = @IDRequisitante) "
            If IDTipoRelacao <> 0 Then sSQL &= " AND (" & M_RelacaoNecessidades.FK_TipoRelacaoNecessidadesColumn.QualifiedName & " = @IDTipoRelacao) "
            sSQL &= "ORDER BY " & M_RelacaoNecessidades.NumeroRelacaoColumn.QualifiedName & " "

            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola),
                                        SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("IDRequisitante", IDRequisitante),
                                        SQL.Parameter("IDTipoRelacao", IDTipoRelacao))
            If dt.Rows.Count = 0 Then Return Lista

            Dim LPKs As List(Of Integer) = dt.Distinct("PK_RelacaoNecessidades").ToList()
            Dim DcSaldos As Dictionary(Of Integer, Double) = GetSaldoAtualRelacaoNecessidadesValor(LPKs)
            Dim DcNumeros As Dictionary(Of Integer, Tuple(Of List(Of Integer), List(Of Integer))) = GetListaNumReqNumRDF_RelNEc(LPKs)
            Dim DcCabimentos As Dictionary(Of Integer, DTODadosCabimento) = GetDcCabimentosContabilidade(AnoEconomico)

            For Each drow As DataRow In dt.Rows
                Dim PK As Integer = drow.Try("PK_RelacaoNecessidades", 0)
                Dim DataRel As String = ""
                If drow("DataRelacao") IsNot DBNull.Value Then DataRel = drow("DataRelacao")
                Dim DataEcon As String = ""
                If drow("DataEconomato") IsNot DBNull.Value Then DataEcon = drow("DataEconomato")
                Dim DataCab As String = ""
                If drow("DataCabimento") IsNot DBNull.Value Then DataCab = drow("DataCabimento")
                Dim DataAut As String = ""
                If drow("DataAutorizacao") IsNot DBNull.Value Then DataAut = drow("DataAutorizacao")

                Dim NumCabimento As Integer = 0
                If DcCabimentos.ContainsKey(PK) Then NumCabimento = DcCabimentos(PK).NumeroCabimento
                Dim Saldo As Double = 0
                If DcSaldos.ContainsKey(PK) Then Saldo = DcSaldos(PK)

                Dim FKSase As Integer = drow.Try(M_RelacaoNecessidades.Columns.FK_RelacaoNecessidadeSASE, 0)
                Dim DtoSase As InovarServices.DALDTOsSASE.DTORelacaoNecessidades = Nothing
                If UsaASE AndAlso FKSase > 0 Then DtoSase = GetDadosBasicosRelacaoNecessidadeASE(FKSase)

                Dim Rel As New DTORelacaoNecessidades(PK,
                                                      drow.Try("NumeroRelacao", 0),
                                                      drow.Try("CodigoRelacao", ""),
                                                      DataRel,
                                                      drow.Try("FK_Requisitante", 0),
                                                      drow.Try("NomeRequisitante", ""),
                                                      drow.Try("Observacoes", ""),
                                                      DataEcon,
                                                      drow.Try("ObservacoesEconomato", ""),
                                                      DataCab,
                                                      drow.Try("ObservacoesCabimento", ""),
                                                      DataAut,
                                                      drow.Try("ObservacoesAutorizacao", ""),
                                                      "",
                                                      "",
                                                      False, Saldo, drow.Try("Encerrada", False), drow.Try("FK_TipoRelacaoNecessidades", 0), drow.Try("DescricaoTipoRelacaoNecessidades", ""),
                                                      FKSase, Nothing, NumCabimento, DtoSase, drow.Try("RelacaoSemProdutos", False), drow.Try(M_RelacaoNecessidades.Columns.Medida, 0))

                If DcNumeros.ContainsKey(PK) Then
                    If DcNumeros(PK).Item1.Count > 0 Then Rel.NumeroRequisicao = DcNumeros(PK).Item1(0)
                    If DcNumeros(PK).Item2.Count > 0 Then Rel.NumeroRDF = DcNumeros(PK).Item2(0)
                End If

                Lista.Add(Rel)
            Next

            Return Lista
        End Function

    End Class
End Namespace

Namespace DAL
    Partial Public Class RelacaoNecessidadesService

        ''' <summary>
        ''' Closes needs reports: for each report of Pks still open, its remaining balance (the
        ''' lines' total less what its commitments took, as GetListaRelacaoNecessidadesValores gives
        ''' it in _SaldoFinal) is released with closing entries (RELNECENCERR, the reverse of the
        ''' RELNEC appropriation) dated DataEncerramento, and the report is marked closed. Returns ""
        ''' or the message of the reports that could not be closed (invalid accounts). The year-end
        ''' flag only changes the entry text, as in the SASE closing.
        ''' </summary>
        Public Function CloseRelacaoNecessidades(AnoEconomico As Integer, IdEscola As Integer, Pks As List(Of Integer), DataEncerramento As Date, UtilizadorLOG As String, EncerramentoOrcamental As Boolean, PBar As MilaLia.Core.[Shared].ProgressReporter) As String
            Dim Erros As New List(Of String)
            If Pks Is Nothing Then Return ""
            Dim ServContas As New ContasService
            For Each PK As Integer In Pks.Distinct
                Dim Rel As New M_RelacaoNecessidades(PK)
                If Rel.IsNew OrElse Rel.Encerrada Then Continue For
                Dim Numero As Integer = Rel.NumeroRelacao
                Dim Descricao As String = If(EncerramentoOrcamental, "Encerramento orçamental relação Necess. Nº ", "Encerramento Relação Necess. Nº ") & Numero
                Dim LValores As List(Of DTORelacaoNecessidadesValor) = GetListaRelacaoNecessidadesValores(PK)
                Dim LSaldo As List(Of DTORelacaoNecessidadesValor) = LValores.Where(Function(x) x._SaldoFinal <> 0).ToList
                For Each v In LSaldo
                    v.ValorTotal_ComIva = -v._SaldoFinal
                Next
                Dim LLanc As List(Of DTOLancamentoContaPOC) = New ContasRelNecessidadesService().CreateLancamentoPOC_RelNecessidades(AnoEconomico, IdEscola, PK, DataEncerramento, LSaldo, Descricao)
                For Each Lanc In LLanc
                    Lanc._CodigoTipoLancamento = OrigemLancamento.RELNECENCERR.NomeReduzido
                Next
                If LLanc.Count > 0 Then
                    Dim Lerr As List(Of String) = New ValidacaoService().CheckContasPocValidas(AnoEconomico, LLanc.Select(Function(x) x._ContaPOC).Distinct.ToList)
                    If Lerr.Count > 0 Then
                        Erros.Add("Contas Inválidas (Relacao PK:" & PK & "; Numero:" & Numero & "): " & vbNewLine & String.Join(vbNewLine, Lerr))
                        Continue For
                    End If
                    ServContas.SaveLancamentoContasPOC(IdEscola, AnoEconomico, LLanc, True, UtilizadorLOG, Nothing, Nothing)
                End If
                Rel.Encerrada = True
                Rel.Save(UtilizadorLOG)
            Next
            Return String.Join(vbNewLine, Erros)
        End Function

        ''' <summary>
        ''' Saves the header of a SASE needs report (the SASE RelacaoNecessidade record), as
        ''' SaveRelacaoNecessidades saves the main one; returns the report key and 0 (no log). The value
        ''' lines are not written here (see the report of this change).
        ''' </summary>
        Public Function SaveRelacaoNecessidadesSase(dto As InovarServices.DALDTOsSASE.DTORelacaoNecessidades, Linhas As List(Of DTOContratacaoPublica.LinhasContratoValoresRN), IDEscola As Integer, AnoEconomico As Integer, UtilizadorLOG As String, Flag As Integer) As Tuple(Of Integer, Integer)
            Dim r As New InovarDal.DALSASE.RelacaoNecessidade(dto.PK_RelacaoNecessidade)
            r.Fk_Escola = IDEscola
            r.AnoEconomico = AnoEconomico
            r.Numero = dto.NumeroRelacaoNecessidade
            r.Fk_Requisitante = dto.FK_Requisitante
            r.Ff = dto.FF
            r.Atividade = dto.Atividade
            r.ClEconomica = dto.ClEconomica
            r.Fk_ClEconomica = dto.Fk_ClEconomica
            r.Fk_Sector = dto.FK_Sector
            r.Fk_Folio = dto.FkFolio
            r.Save(UtilizadorLOG)
            Return New Tuple(Of Integer, Integer)(r.Pk_RelacaoNecessidade, 0)
        End Function

    End Class

    ''' <summary>
    ''' The state a needs report is created in (passed as its measure). Only EncargoRequisicao is
    ''' used, for a report created from a commitment; nothing in the callers gives its stored value,
    ''' so it is 0 (no measure).
    ''' </summary>
    Public Enum EstadoRelacaoNecessidades
        EncargoRequisicao = 0
    End Enum

    ''' <summary>
    ''' Where the closing of an appropriation goes (passed to CloseRelacaoNecessidades in the school
    ''' slot). Only Real is used; it stands for the school's own (real) accounts, school 1.
    ''' </summary>
    Public Enum TipoDestinoCabimentoValor
        Real = 1
    End Enum
End Namespace
