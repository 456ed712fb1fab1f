' Stands in for the EncargosService members its callers use.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class EncargosService

    ''' <summary>
    ''' The highest payment authorisation number (NumAutorizacao) of the school's commitments in the
    ''' year, or 0 when there is none.
    ''' </summary>
    Public Function GetUltimoNumeroAutorizacaoEncargo(FKEscola As Integer, Ano As Integer) As Integer
        Dim sSQL As String = "SELECT MAX(" & M_Encargo.Columns.NumAutorizacao & ") AS Ultimo FROM " & Tables.M_Encargo & " "
        sSQL &= "WHERE " & M_Encargo.Columns.FK_Escola & " = @FKEscola AND " & M_Encargo.Columns.AnoEconomico & " = @Ano"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("FKEscola", FKEscola), SQL.Parameter("Ano", Ano))
        If dt.Rows.Count = 0 Then Return 0
        Return dt.Rows(0).Try("Ultimo", 0)
    End Function

    ''' <summary>
    ''' The PKs of the commitments of the folio.
    ''' </summary>
    Public Function GetEncargosDoFolio(IDFolio As Integer) As List(Of Integer)
        Dim sSQL As String = "SELECT " & M_Encargo.Columns.PK_Encargo & " FROM " & Tables.M_Encargo & " WHERE " & M_Encargo.Columns.FK_Folio & " = @IDFolio"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDFolio", IDFolio))
        Return (From r As DataRow In dt.Rows Select r.Try(M_Encargo.Columns.PK_Encargo, 0)).ToList()
    End Function

    ''' <summary>
    ''' The PKs of the commitments of the year on the given economic classifications (the school
    ''' building ones, ClassificacaoEconomicaService.GetPkClassifEconomicaParqueEscolar).
    ''' </summary>
    Public Function GetEncargosParqueEscolar(AnoEconomico As Integer, LPKsClassifParqueEscolar As List(Of Integer)) As List(Of Integer)
        If LPKsClassifParqueEscolar Is Nothing OrElse LPKsClassifParqueEscolar.Count = 0 Then Return New List(Of Integer)
        Dim Parametros As New List(Of SqlClient.SqlParameter) From {SQL.Parameter("AnoEconomico", AnoEconomico)}
        Dim sSQL As String = "SELECT " & M_Encargo.Columns.PK_Encargo & " FROM " & Tables.M_Encargo & " "
        sSQL &= "WHERE " & M_Encargo.Columns.AnoEconomico & " = @AnoEconomico AND " & M_Encargo.Columns.FK_ClassificacaoEconomica & " IN " & UtilService.BuildINParametros(LPKsClassifParqueEscolar, "Classif", Parametros)
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, Parametros.ToArray)
        Return (From r As DataRow In dt.Rows Select r.Try(M_Encargo.Columns.PK_Encargo, 0)).ToList()
    End Function

    ''' <summary>
    ''' True when the commitment is paid by a cash sheet (M_Encargo.FK_FolhaCofre set).
    ''' </summary>
    Public Function CheckCompromissoPagoFolhaCofre(PKEncargo As Integer) As Boolean
        Dim sSQL As String = "SELECT " & M_Encargo.Columns.FK_FolhaCofre & " FROM " & Tables.M_Encargo & " WHERE " & M_Encargo.Columns.PK_Encargo & " = @PKEncargo"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("PKEncargo", PKEncargo))
        If dt.Rows.Count = 0 Then Return False
        Return dt.Rows(0).Try(M_Encargo.Columns.FK_FolhaCofre, 0) > 0
    End Function

    ''' <summary>
    ''' Records the payment of a commitment by the cash-sheet entry IDFolhaCofre: its sheet, payment
    ''' date and payment type. With PKEncargo 0 the commitments paid by that entry are updated
    ''' instead; an empty date clears the payment (no sheet, no date).
    ''' </summary>
    Public Sub UpdatePagamentoEncargo(PKEncargo As Integer, IDFolhaCofre As Integer, DataPagamento As String, TipoPagamento As Integer, UtilizadorLOG As String)
        Dim sSQL As String = "UPDATE " & Tables.M_Encargo & " SET " & M_Encargo.Columns.FK_FolhaCofre & " = @FKFolhaCofre, " & M_Encargo.Columns.DataPagamento & " = @DataPagamento, "
        sSQL &= M_Encargo.Columns.FK_TipoPagamento & " = @TipoPagamento, ModifiedOn = GETDATE(), ModifiedBy = @UtilizadorLOG "
        If PKEncargo <> 0 Then
            sSQL &= "WHERE " & M_Encargo.Columns.PK_Encargo & " = @PKEncargo"
        Else
            sSQL &= "WHERE " & M_Encargo.Columns.FK_FolhaCofre & " = @IDFolhaCofre"
        End If

        Dim ParamData As SqlClient.SqlParameter = New SqlClient.SqlParameter("DataPagamento", DBNull.Value)
        If DataPagamento <> "" Then ParamData = SQL.Parameter(Of Date)("DataPagamento", UtilService.CDateMinha(DataPagamento))

        SQL.X(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("FKFolhaCofre", If(DataPagamento = "", 0, IDFolhaCofre)), ParamData,
              SQL.Parameter("TipoPagamento", TipoPagamento), SQL.Parameter("UtilizadorLOG", UtilizadorLOG),
              SQL.Parameter("PKEncargo", PKEncargo), SQL.Parameter("IDFolhaCofre", IDFolhaCofre))
    End Sub

    ''' <summary>
    ''' Deletes the commitment PKEncargo: its product lines (DeleteProdutoEncargo, which frees their
    ''' needs-list values), its IRS type B record and the M_Encargo row, after writing Motivo to the log.
    ''' </summary>
    Public Sub DeleteEncargo(PKEncargo As Integer, Motivo As String, UtilizadorLOG As String)
        Dim rec As New M_Encargo(PKEncargo)
        If rec.IsNew Then Return
        Dim UtilS As New UtilService
        UtilS.SaveRegistoLOG(rec.AnoEconomico, Motivo, "PK_Encargo: " & PKEncargo & "; Compromisso Nº " & rec.NumeroCompromisso & "; RDF Nº " & rec.NumeroRDF, Nothing, UtilizadorLOG)
        For Each Produto As DALDTOs.DTOEncargoProduto In GetProdutosEncargo(PKEncargo)
            DeleteProdutoEncargo(Produto.PK_EncargoProduto, UtilizadorLOG)
        Next
        DeleteEncargoIRSTipoB(PKEncargo)
        SubSonic.ActiveRecord(Of M_Encargo).Delete(PKEncargo)
    End Sub

    ''' <summary>
    ''' Saves the product lines of the commitment IDEncargo (M_EncargoProduto) and, for a line taken
    ''' from a needs-list value, its link to that value (M_EncargoProdutoRelNecessidadesValor). Gives
    ''' per line the PK of the product line and the PK of its link (0 when it has none).
    ''' </summary>
    Public Function SaveProdutoEncargo(LDTOProdutos As List(Of DALDTOs.DTOEncargoProduto), IDEncargo As Integer, LogUtilizadorIP As String) As List(Of Tuple(Of Integer, Integer))
        Dim L As New List(Of Tuple(Of Integer, Integer))
        If LDTOProdutos Is Nothing Then Return L
        For Each dto As DALDTOs.DTOEncargoProduto In LDTOProdutos
            Dim rec As New M_EncargoProduto(dto.PK_EncargoProduto)
            rec.FK_Encargo = IDEncargo
            rec.FK_Produto = dto.FK_Produto
            rec.QuantidadeRequisitada = dto.Quantidade_Requisitada
            rec.PrecoSemIva = dto.Preco_SemIva
            rec.FK_Iva = dto.FK_Iva
            rec.NotaCredito = dto.Nota_Credito
            If rec.IsNew Then
                rec.QuantidadeRequisitadaInicial = dto.Quantidade_Requisitada
                rec.PrecoSemIvaInicial = dto.Preco_SemIva
                rec.FK_IvaInicial = dto.FK_Iva
            End If
            rec.Save(LogUtilizadorIP)

            Dim PKLigacao As Integer = 0
            If dto.FK_RelacaoNecessidadesValor <> 0 Then
                Dim recRel As New M_EncargoProdutoRelNecessidadesValor(M_EncargoProdutoRelNecessidadesValor.Columns.FK_EncargoProduto, rec.PK_EncargoProduto)
                recRel.FK_EncargoProduto = rec.PK_EncargoProduto
                recRel.FK_RelacaoNecessidadesValor = dto.FK_RelacaoNecessidadesValor
                recRel.QuantidadeUsada = dto.Quantidade_Requisitada
                If dto._GravarAcertoIva Then
                    recRel.ValorAcertoIvaEncargo = dto._ValorAcertoParaIva
                ElseIf recRel.IsNew Then
                    recRel.ValorAcertoIvaEncargo = 0
                End If
                recRel.Save(LogUtilizadorIP)
                PKLigacao = recRel.PK_EncargoProdutoRelNecessidadesValor
            End If
            L.Add(Tuple.Create(rec.PK_EncargoProduto, PKLigacao))
        Next
        Return L
    End Function

    ''' <summary>
    ''' The highest extra-budget number (NumExtraO) of the commitments of the year, or 0.
    ''' </summary>
    Public Function GetUltimoNumeroExtraOrcamental(AnoEconomico As Integer) As Integer
        Dim sSQL As String = "SELECT MAX(" & M_Encargo.Columns.NumExtraO & ") AS Ultimo FROM " & Tables.M_Encargo & " WHERE " & M_Encargo.Columns.AnoEconomico & " = @Ano"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("Ano", AnoEconomico))
        If dt.Rows.Count = 0 Then Return 0
        Return dt.Rows(0).Try("Ultimo", 0)
    End Function

    ''' <summary>
    ''' Of the given commitments, those that are a sub-commitment of another (M_EncargoSubEncargo.FK_SubEncargo).
    ''' </summary>
    Public Function GetListaSubEncargos(LPKsEncargos As List(Of Integer)) As List(Of Integer)
        If LPKsEncargos Is Nothing OrElse LPKsEncargos.Count = 0 Then Return New List(Of Integer)
        Dim Parametros As New List(Of SqlClient.SqlParameter)
        Dim sSQL As String = "SELECT DISTINCT " & M_EncargoSubEncargo.Columns.FK_SubEncargo & " FROM " & Tables.M_EncargoSubEncargo & " WHERE " & M_EncargoSubEncargo.Columns.FK_SubEncargo & " IN " & UtilService.BuildINParametros(LPKsEncargos, "Enc", Parametros)
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, Parametros.ToArray)
        Return (From r As DataRow In dt.Rows Select r.Try(M_EncargoSubEncargo.Columns.FK_SubEncargo, 0)).ToList()
    End Function

    ''' <summary>
    ''' Per commitment of the school and year, the requester and needs-list type of the needs list its
    ''' products come from (the first one found when there are several).
    ''' </summary>
    Public Function GetDcIdEncargoRequisitanteTipoRelacao(IDEscola As Integer, AnoEconomico As Integer) As Dictionary(Of Integer, Tuple(Of Integer, Integer))
        Dim Dc As New Dictionary(Of Integer, Tuple(Of Integer, Integer))
        Dim sSQL As String = "SELECT DISTINCT E." & M_Encargo.Columns.PK_Encargo & ", R." & M_RelacaoNecessidades.Columns.FK_Requisitante & ", R." & M_RelacaoNecessidades.Columns.FK_TipoRelacaoNecessidades & " "
        sSQL &= "FROM " & Tables.M_Encargo & " E "
        sSQL &= "INNER JOIN " & Tables.M_EncargoProduto & " EP ON EP." & M_EncargoProduto.Columns.FK_Encargo & " = E." & M_Encargo.Columns.PK_Encargo & " "
        sSQL &= "INNER JOIN " & Tables.M_EncargoProdutoRelNecessidadesValor & " EPR ON EPR." & M_EncargoProdutoRelNecessidadesValor.Columns.FK_EncargoProduto & " = EP." & M_EncargoProduto.Columns.PK_EncargoProduto & " "
        sSQL &= "INNER JOIN " & Tables.M_RelacaoNecessidadesValores & " RV ON RV." & M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor & " = EPR." & M_EncargoProdutoRelNecessidadesValor.Columns.FK_RelacaoNecessidadesValor & " "
        sSQL &= "INNER JOIN " & Tables.M_RelacaoNecessidades & " R ON R." & M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades & " = RV." & M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades & " "
        sSQL &= "WHERE E." & M_Encargo.Columns.FK_Escola & " = @IDEscola AND E." & M_Encargo.Columns.AnoEconomico & " = @Ano"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", AnoEconomico))
        For Each r As DataRow In dt.Rows
            Dim pk As Integer = r.Try(M_Encargo.Columns.PK_Encargo, 0)
            If Not Dc.ContainsKey(pk) Then Dc.Add(pk, Tuple.Create(r.Try(M_RelacaoNecessidades.Columns.FK_Requisitante, 0), r.Try(M_RelacaoNecessidades.Columns.FK_TipoRelacaoNecessidades, 0)))
        Next
        Return Dc
    End Function

    ''' <summary>
    ''' Saves the inventory commitment (M_CompromissosInventario) and its asset lines
    ''' (M_CompromissosInventarioValores); the lines of an existing commitment are replaced by the given ones.
    ''' </summary>
    Public Sub AssinalarCompromissoInventario(Compromisso As DALDTOs.DTOCompromissoInventario, UtilizadorLOG As String)
        Dim rec As New M_CompromissosInventario(Compromisso.PK_CompromissosInventario)
        rec.FK_Encargo = Compromisso.FK_Encargo
        rec.EncargoDoSASE = Compromisso.EncargoDoSASE
        rec.AnoEconomico = Compromisso.AnoEconomico
        rec.NIFForn = Compromisso.NifFornecedor
        rec.NomeFornecedor = Compromisso.NomeFornecedor
        rec.NumAtividade = Compromisso.Atividade
        rec.ClEconomica = Compromisso.ClEconomica
        rec.DataRDF = Compromisso.DataRDF
        Dim Existia As Boolean = Not rec.IsNew
        rec.Save(UtilizadorLOG)
        Compromisso.PK_CompromissosInventario = rec.PK_CompromissosInventario

        If Existia Then SubSonic.ActiveRecord(Of M_CompromissosInventarioValores).Delete(M_CompromissosInventarioValores.Columns.FK_CompromissosInventario, rec.PK_CompromissosInventario)
        If Compromisso.LstPatrimonio Is Nothing Then Return
        For Each oPatrimonio As DALDTOs.DTOCompromissoInventario.Patrimonio In Compromisso.LstPatrimonio
            Dim recV As New M_CompromissosInventarioValores()
            recV.FK_CompromissosInventario = rec.PK_CompromissosInventario
            recV.PK_EncargoProduto = oPatrimonio.FK_EncargoProduto
            recV.NumInv = oPatrimonio.NumInv
            recV.ClPatrimonial = oPatrimonio.ClPatrimonial
            recV.FkInv = oPatrimonio.FkInv
            recV.NomeProduto = oPatrimonio.NomeProduto
            recV.PrecoSIva = oPatrimonio.PrecoSIva
            recV.QT = oPatrimonio.Qt
            recV.ValorIva = oPatrimonio.ValorIva
            recV.Save(UtilizadorLOG)
            oPatrimonio.FK_CompromissosInventario = rec.PK_CompromissosInventario
        Next
    End Sub

    ''' <summary>
    ''' Per SASE commitment of the school and year, the requester of the SASE relation of needs its
    ''' products come from (the first one found when there are several).
    ''' </summary>
    Public Function GetDcIdEncargoIdRequisitanteASE(IDEscola As Integer, AnoEconomico As Integer) As Dictionary(Of Integer, Integer)
        Dim Dc As New Dictionary(Of Integer, Integer)
        Dim dt As DataTable = InovarDal.DALSASE.DB.Select("DISTINCT " & InovarDal.DALSASE.EncargoProduto.Columns.Fk_Encargo, InovarDal.DALSASE.RelacaoNecessidade.Columns.Fk_Requisitante) _
            .From(InovarDal.DALSASE.RelacaoNecessidade.Schema) _
            .InnerJoin(InovarDal.DALSASE.RelacaoNecessidadesProduto.Fk_RelacaoNecessidadeColumn, InovarDal.DALSASE.RelacaoNecessidade.Pk_RelacaoNecessidadeColumn) _
            .InnerJoin(InovarDal.DALSASE.EncargoProdutoRelNecessidadesProduto.Fk_RelacaoNecessidadesValorColumn, InovarDal.DALSASE.RelacaoNecessidadesProduto.Pk_RelacaoNecessidadeProdutoColumn) _
            .InnerJoin(InovarDal.DALSASE.EncargoProduto.Pk_EncargoProdutoColumn, InovarDal.DALSASE.EncargoProdutoRelNecessidadesProduto.Fk_EncargoProdutoColumn) _
            .InnerJoin(InovarDal.DALSASE.Encargo.Pk_EncargoColumn, InovarDal.DALSASE.EncargoProduto.Fk_EncargoColumn) _
            .Where(InovarDal.DALSASE.Encargo.Fk_EscolaColumn).IsEqualTo(IDEscola) _
            .And(InovarDal.DALSASE.Encargo.AnoEconomicoColumn).IsEqualTo(AnoEconomico).ExecuteDataSet.Tables(0)
        For Each r As DataRow In dt.Rows
            Dim pk As Integer = r.Try(InovarDal.DALSASE.EncargoProduto.Columns.Fk_Encargo, 0)
            If Not Dc.ContainsKey(pk) Then Dc.Add(pk, r.Try(InovarDal.DALSASE.RelacaoNecessidade.Columns.Fk_Requisitante, 0))
        Next
        Return Dc
    End Function

    ''' <summary>
    ''' The postings of the school's commitments of the year (ContasService.GetLancamentoContaPOC_Encargos,
    ''' without the needs-list ones), grouped by commitment.
    ''' </summary>
    Public Function GetDcLancamentoContaPOC_Encargos(IDEscola As Integer, AnoEconomico As Integer) As Dictionary(Of Integer, List(Of DALDTOs.DTOLancamentoContaPOC))
        Dim sSQL As String = "SELECT " & M_Encargo.Columns.PK_Encargo & " FROM " & Tables.M_Encargo & " WHERE " & M_Encargo.Columns.FK_Escola & " = @IDEscola AND " & M_Encargo.Columns.AnoEconomico & " = @Ano"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", AnoEconomico))
        Dim LPks As List(Of Integer) = (From r As DataRow In dt.Rows Select r.Try(M_Encargo.Columns.PK_Encargo, 0)).ToList()
        Dim L = (New ContasService).GetLancamentoContaPOC_Encargos(IDEscola, AnoEconomico, LPks, False)
        Return L.GroupBy(Function(x) x._FKEncargo).ToDictionary(Function(g) g.Key, Function(g) g.ToList())
    End Function

    ''' <summary>
    ''' As GetDcLancamentoContaPOC_Encargos, for the SASE commitments (ContasService.GetLancamentoContaPOC_EncargosASE),
    ''' grouped by SASE commitment.
    ''' </summary>
    Public Function GetDcLancamentoContaPOC_EncargosSASE(IDEscola As Integer, AnoEconomico As Integer) As Dictionary(Of Integer, List(Of DALDTOs.DTOLancamentoContaPOC))
        Dim dt As DataTable = InovarDal.DALSASE.DB.Select(InovarDal.DALSASE.Encargo.Columns.Pk_Encargo).From(InovarDal.DALSASE.Encargo.Schema) _
            .Where(InovarDal.DALSASE.Encargo.Fk_EscolaColumn).IsEqualTo(IDEscola) _
            .And(InovarDal.DALSASE.Encargo.AnoEconomicoColumn).IsEqualTo(AnoEconomico).ExecuteDataSet.Tables(0)
        Dim LPks As List(Of Integer) = (From r As DataRow In dt.Rows Select r.Try(InovarDal.DALSASE.Encargo.Columns.Pk_Encargo, 0)).ToList()
        Dim L = (New ContasService).GetLancamentoContaPOC_EncargosASE(IDEscola, AnoEconomico, LPks, False)
        Return L.GroupBy(Function(x) x._FKEncargoSASE).ToDictionary(Function(g) g.Key, Function(g) g.ToList())
    End Function

    ''' <summary>
    ''' The commitments of the year, with the SASE ones when TemProgramaASE, as GetEncargo gives them
    ''' for school 1.
    ''' </summary>
    Public Function GeEncargosComSASE(AnoEconomico As Integer, TemProgramaASE As Boolean) As List(Of DALDTOs.DTOEncargo)
        Return GetEncargo(1, AnoEconomico, TemProgramaASE)
    End Function

    ''' <summary>
    ''' Copies into AnoNovo the postings of the commitment PKEncargoOrigem (taken from DcLancamentos, as
    ''' GetDcLancamentoContaPOC_Encargos / _EncargosSASE give them), leaving out annulled and annulling
    ''' postings: dated 1 January, numbered after UltimoNumLancamento (postings that shared a number keep
    ''' sharing one) and linked to the new commitment PKEncargoNovo (its SASE key when EncargoSASE). Saves
    ''' them and gives the saved list; the analytic lines are not copied here.
    ''' </summary>
    Public Function CopiaLancamentosEncargosSemAnalitica(IDEscola As Integer, AnoNovo As Integer, PKEncargoOrigem As Integer, UltimoNumLancamento As Integer, PKEncargoNovo As Integer, NumeroRDF As Integer, DcLancamentos As Dictionary(Of Integer, List(Of DALDTOs.DTOLancamentoContaPOC)), ExtraOrcamental As Boolean, EncargoSASE As Boolean, UtilizadorLOG As String) As List(Of DALDTOs.DTOLancamentoContaPOC)
        Dim LNovos As New List(Of DALDTOs.DTOLancamentoContaPOC)
        If Not DcLancamentos.ContainsKey(PKEncargoOrigem) Then Return LNovos

        Dim LOrigem As List(Of DALDTOs.DTOLancamentoContaPOC) = DcLancamentos(PKEncargoOrigem)
        Dim PksAnulados As List(Of Integer) = LOrigem.Where(Function(x) x._AnulacaoDePK > 0).Select(Function(x) x._AnulacaoDePK).ToList()
        Dim NumOrigem As Integer = -1
        For Each Lanc As DALDTOs.DTOLancamentoContaPOC In LOrigem.OrderBy(Function(x) x._NumeroLancamento).ThenBy(Function(x) x._PKLancamentoConta)
            If Lanc._AnulacaoDePK > 0 OrElse PksAnulados.Contains(Lanc._PKLancamentoConta) Then Continue For
            If Lanc._NumeroLancamento <> NumOrigem Then
                UltimoNumLancamento += 1
                NumOrigem = Lanc._NumeroLancamento
            End If
            Dim Novo As DALDTOs.DTOLancamentoContaPOC = Lanc.DeepClone()
            Novo._PKLancamentoConta = 0
            Novo._AnulacaoDePK = 0
            Novo._NumeroLancamento = UltimoNumLancamento
            Novo._DataLancamento = New Date(AnoNovo, 1, 1).Date
            If EncargoSASE Then
                Novo._FKEncargoSASE = PKEncargoNovo
            Else
                Novo._FKEncargo = PKEncargoNovo
            End If
            LNovos.Add(Novo)
        Next
        If LNovos.Count = 0 Then Return LNovos

        Dim ServContas As New ContasService
        ServContas.SaveLancamentoPOC(IDEscola, AnoNovo, LNovos, True, UtilizadorLOG, Nothing)
        Return LNovos
    End Function

    ''' <summary>
    ''' True when a cash-sheet entry of the school in the commitment's year carries the commitment's RDF
    ''' number in its description (" - Doc. " followed by the number), the way the cash sheet records a
    ''' paid commitment (RDF numbers restart each year).
    ''' </summary>
    Public Function CheckCompromissoPagoFolhaCofre(IDEscola As Integer, PKEncargo As Integer, NumeroRDF As Integer, DataPagamento As String, UtilizadorLOG As String) As Boolean
        Dim sSQL As String = "SELECT COUNT(*) AS Total FROM " & Tables.M_FolhaCofre & " WHERE " & M_FolhaCofre.Columns.FK_Escola & " = @IDEscola AND " & M_FolhaCofre.Columns.Descricao & " LIKE @Descricao"
        sSQL &= " AND " & M_FolhaCofre.Columns.AnoEconomico & " = (SELECT " & M_Encargo.Columns.AnoEconomico & " FROM " & Tables.M_Encargo & " WHERE " & M_Encargo.Columns.PK_Encargo & " = @PKEncargo)"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Descricao", "% - Doc. " & NumeroRDF), SQL.Parameter("PKEncargo", PKEncargo))
        Return dt.Rows.Count > 0 AndAlso CInt(dt.Rows(0)("Total")) > 0
    End Function

    ''' <summary>
    ''' The payment authorisation entries (RDFAUT) of the SASE commitment in the year, read as
    ''' ContasService.GetLancamentoContaPOC_Encargos_SASE reads its entries.
    ''' </summary>
    Public Function GetLancamentosAutorizPagtoSASE(FKEncargoSASE As Integer, AnoEconomico As Integer) As List(Of DALDTOs.DTOLancamentoContaPOC)
        Return New ContasService().GetLancamentoContaPOC_Encargos_SASE(FKEncargoSASE, AnoEconomico).FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.RDFAUT.NomeReduzido)
    End Function

    ''' <summary>
    ''' As UpdatePagamentoEncargo, for the SASE commitment: sets its payment date, payment type and
    ''' cash-sheet movement in the SASE database.
    ''' </summary>
    Public Sub UpdatePagamentoEncargoSASE(FKEncargoSASE As Integer, DataPagamento As Date, TipoPagamento As Integer, FKFolhaCofreMovimento As Integer, UtilizadorLOG As String)
        Dim Enc As New InovarDal.DALSASE.Encargo(FKEncargoSASE)
        If Enc.IsNew Then Exit Sub
        Enc.DataPagamento = DataPagamento
        Enc.Fk_FormaPagamento = TipoPagamento
        Enc.Fk_FolhaCofreMovimento = FKFolhaCofreMovimento
        Enc.Save(UtilizadorLOG)
    End Sub

    ''' <summary>
    ''' Records a new SASE commitment in the accounting database: the M_Encargo row that mirrors it
    ''' (FK_EncargoSASE), with its folio, classification, RDF and amounts, as CorrigeFolioCompomissoEncerradosASE
    ''' reads it back.
    ''' </summary>
    Public Sub ProcessaRegistoNovoASEContabilidade(Encargo As InovarServices.DALDTOsSASE.DTOEncargo, IDEscola As Integer, AnoEconomico As Integer, UtilizadorLOG As String)
        Dim m As New M_Encargo(M_Encargo.Columns.FK_EncargoSASE, Encargo.PK_Encargo)
        m.FK_EncargoSASE = Encargo.PK_Encargo
        m.FK_Escola = IDEscola
        m.AnoEconomico = AnoEconomico
        m.FK_Folio = Encargo.FKFolio
        m.FK_ClassificacaoEconomica = Encargo.FKClEconomica
        m.NumeroRDF = Encargo.Numero_RDF
        m.NumeroCompromisso = Encargo.NumeroCompromisso
        m.ValorTotalSemIva = Encargo.Valor_TotalSemIva
        m.ValorTotalIva = Encargo.Valor_TotalIva
        m.ValorTotalComIva = Encargo.Valor_TotalComIva
        m.ExtraOrcamental = Encargo.ExtraOrcamental
        m.Save(UtilizadorLOG)
    End Sub

    ''' <summary>
    ''' Total (with VAT) of the school's commitments of the year paid between the dates, of the
    ''' classification and folio (the funding source and activity are those of the folio).
    ''' </summary>
    Public Function GetValorTotalEncargosPagos(IDEscola As Integer, AnoEconomico As Integer, DataInicio As Date, DataFim As Date, FKFonteFinanciamento As Integer, FKAtividade As Integer, FKClassificacaoEconomica As Integer, FKFolio As Integer) As Double
        Dim sSQL As String = "SELECT ISNULL(SUM(" & M_Encargo.Columns.ValorTotalComIva & "), 0) FROM " & Tables.M_Encargo & " "
        sSQL &= "WHERE " & M_Encargo.Columns.FK_Escola & " = @IDEscola AND " & M_Encargo.Columns.AnoEconomico & " = @Ano AND " & M_Encargo.Columns.FK_ClassificacaoEconomica & " = @FKClassif "
        sSQL &= "AND " & M_Encargo.Columns.FK_Folio & " = @FKFolio AND CAST(" & M_Encargo.Columns.DataPagamento & " AS DATE) BETWEEN @DataInicio AND @DataFim"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", AnoEconomico), SQL.Parameter("FKClassif", FKClassificacaoEconomica),
                                    SQL.Parameter("FKFolio", FKFolio), SQL.Parameter("DataInicio", DataInicio.Date), SQL.Parameter("DataFim", DataFim.Date))
        If dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0)(0)) Then Return 0
        Return UtilService.Arredonda(CDbl(dt.Rows(0)(0)), 2)
    End Function

    ''' <summary>
    ''' The school's commitments of the year on the folio and classification committed between the dates
    ''' (DataCompromisso), as DTOEncargo (GetEncargo), leaving out those paid by a complementary cash sheet
    ''' (LPkEncargosComplementares) and those closed at year end (LPkEncerrados by PK, LPkEncerradosASE by
    ''' their SASE commitment). As GetValorTotalEncargoSASE; funding source and activity are the folio's.
    ''' </summary>
    Public Function GetValorTotalEncargo(IDEscola As Integer, AnoEconomico As Integer, DataInicio As Date, DataFim As Date, FKFonteFinanciamento As Integer, FKAtividade As Integer, FKClassificacaoEconomica As Integer, FKFolio As Integer,
                                         LPkEncargosComplementares As List(Of Integer), LPkEncerrados As HashSet(Of Integer), LPkEncerradosASE As HashSet(Of Integer)) As List(Of DALDTOs.DTOEncargo)
        Dim sSQL As String = "SELECT " & M_Encargo.Columns.PK_Encargo & ", " & M_Encargo.Columns.FK_EncargoSASE & " FROM " & Tables.M_Encargo & " "
        sSQL &= "WHERE " & M_Encargo.Columns.FK_Escola & " = @IDEscola AND " & M_Encargo.Columns.AnoEconomico & " = @Ano AND " & M_Encargo.Columns.FK_ClassificacaoEconomica & " = @FKClassif "
        sSQL &= "AND " & M_Encargo.Columns.FK_Folio & " = @FKFolio AND CAST(" & M_Encargo.Columns.DataCompromisso & " AS DATE) BETWEEN @DataInicio AND @DataFim"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", AnoEconomico), SQL.Parameter("FKClassif", FKClassificacaoEconomica),
                                    SQL.Parameter("FKFolio", FKFolio), SQL.Parameter("DataInicio", DataInicio.Date), SQL.Parameter("DataFim", DataFim.Date))
        Dim LPks As New List(Of Integer)
        For Each r As DataRow In dt.Rows
            Dim pk As Integer = r.Try(M_Encargo.Columns.PK_Encargo, 0)
            Dim pkSase As Integer = r.Try(M_Encargo.Columns.FK_EncargoSASE, 0)
            If LPkEncargosComplementares IsNot Nothing AndAlso LPkEncargosComplementares.Contains(pk) Then Continue For
            If LPkEncerrados IsNot Nothing AndAlso LPkEncerrados.Contains(pk) Then Continue For
            If pkSase > 0 AndAlso LPkEncerradosASE IsNot Nothing AndAlso LPkEncerradosASE.Contains(pkSase) Then Continue For
            LPks.Add(pk)
        Next
        If LPks.Count = 0 Then Return New List(Of DALDTOs.DTOEncargo)
        Return GetEncargo(LPks, False)
    End Function

    ''' <summary>
    ''' The school's commitments of the year paid between the months (with an RDF number when SoComRDF),
    ''' summed per classification, funding source and activity as DTORequisicaoFundosRubrica (FK_Rubrica and
    ''' FkClassificacao the classification, Valor_Rubrica the total with VAT), as GetEncargosParaBalancete_Sase.
    ''' </summary>
    Public Function GetEncargosParaBalancete(IDEscola As Integer, AnoEconomico As Integer, MesInicio As Integer, MesFim As Integer, SoComRDF As Boolean) As List(Of DALDTOs.DTORequisicaoFundosRubrica)
        Dim sSQL As String = "SELECT E." & M_Encargo.Columns.FK_ClassificacaoEconomica & " AS FK, C." & D_ClassificacaoEconomica.Columns.Classificacao & " AS Classif, C." & D_ClassificacaoEconomica.Columns.Alinea & " AS Alinea, "
        sSQL &= "C." & D_ClassificacaoEconomica.Columns.SubAlinea & " AS SubAlinea, FO." & D_Folio.Columns.FK_FonteFinanciamento & " AS FKFF, FF." & D_FonteFinanciamento.Columns.NumFonteFinanciamento & " AS FF, "
        sSQL &= "FO." & D_Folio.Columns.FK_Atividade & " AS FKAtiv, A." & D_Atividade.Columns.NumAtividade & " AS Ativ, SUM(E." & M_Encargo.Columns.ValorTotalComIva & ") AS Total "
        sSQL &= "FROM " & Tables.M_Encargo & " E "
        sSQL &= "INNER JOIN " & Tables.D_ClassificacaoEconomica & " C ON C." & D_ClassificacaoEconomica.Columns.PK_ClassificacaoEconomica & " = E." & M_Encargo.Columns.FK_ClassificacaoEconomica & " "
        sSQL &= "INNER JOIN " & Tables.D_Folio & " FO ON FO." & D_Folio.Columns.PK_Folio & " = E." & M_Encargo.Columns.FK_Folio & " "
        sSQL &= "INNER JOIN " & Tables.D_FonteFinanciamento & " FF ON FF." & D_FonteFinanciamento.Columns.PK_FonteFinanciamento & " = FO." & D_Folio.Columns.FK_FonteFinanciamento & " "
        sSQL &= "INNER JOIN " & Tables.D_Atividade & " A ON A." & D_Atividade.Columns.PK_Atividade & " = FO." & D_Folio.Columns.FK_Atividade & " "
        sSQL &= "WHERE E." & M_Encargo.Columns.FK_Escola & " = @IDEscola AND E." & M_Encargo.Columns.AnoEconomico & " = @Ano AND E." & M_Encargo.Columns.DataPagamento & " IS NOT NULL "
        sSQL &= "AND MONTH(E." & M_Encargo.Columns.DataPagamento & ") BETWEEN @MesInicio AND @MesFim "
        If SoComRDF Then sSQL &= "AND ISNULL(E." & M_Encargo.Columns.NumeroRDF & ", 0) <> 0 "
        sSQL &= "GROUP BY E." & M_Encargo.Columns.FK_ClassificacaoEconomica & ", C." & D_ClassificacaoEconomica.Columns.Classificacao & ", C." & D_ClassificacaoEconomica.Columns.Alinea & ", C." & D_ClassificacaoEconomica.Columns.SubAlinea & ", "
        sSQL &= "FO." & D_Folio.Columns.FK_FonteFinanciamento & ", FF." & D_FonteFinanciamento.Columns.NumFonteFinanciamento & ", FO." & D_Folio.Columns.FK_Atividade & ", A." & D_Atividade.Columns.NumAtividade
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", AnoEconomico), SQL.Parameter("MesInicio", MesInicio), SQL.Parameter("MesFim", MesFim))
        Dim Lista As New List(Of DALDTOs.DTORequisicaoFundosRubrica)
        For Each r As DataRow In dt.Rows
            Lista.Add(New DALDTOs.DTORequisicaoFundosRubrica(0, r.Try("FK", 0), r.Try("Classif", ""), r.Try("Alinea", ""), r.Try("SubAlinea", ""), r.Try("FKFF", 0), r.Try("FF", ""), r.Try("FKAtiv", 0), r.Try("Ativ", ""),
                                                             r.Try("Total", 0.0), 0, 0, 0, 0, 0, "", New List(Of DALDTOs.DTOReceitaNaoCobrada), 0, 0, r.Try("FK", 0)))
        Next
        Return Lista
    End Function

    ''' <summary>
    ''' Transfers and subsidies granted: the school's commitments of the year committed between the dates on
    ''' the transfer and subsidy classifications (04 current transfers, 05 subsidies, 08 capital transfers),
    ''' summed per classification and beneficiary (authorised, paid in the period, authorised not paid); with
    ''' UsaASE the SASE aid of GetSubsidiosConcedidos is added as paid subsidies. Only lines with values.
    ''' </summary>
    Public Function GetTransferenciasSubsidiosConcedidos(IdEscola As Integer, AnoEconomico As Integer, UsaASE As Boolean, DataInicio As Date, DataFim As Date) As List(Of DALDTOs.DTOTransfSubsidiosConcedidos)
        Dim Lista As New List(Of DALDTOs.DTOTransfSubsidiosConcedidos)
        Dim sSQL As String = "SELECT C." & D_ClassificacaoEconomica.Columns.Classificacao & " AS Classif, C." & D_ClassificacaoEconomica.Columns.Descricao & " AS DescClassif, F." & F_Fornecedor.Columns.NIF & " AS NIF, F." & F_Fornecedor.Columns.Nome & " AS Nome, "
        sSQL &= "E." & M_Encargo.Columns.ValorTotalComIva & " AS Valor, E." & M_Encargo.Columns.DataPagamento & " AS DataPag "
        sSQL &= "FROM " & Tables.M_Encargo & " E "
        sSQL &= "INNER JOIN " & Tables.D_ClassificacaoEconomica & " C ON C." & D_ClassificacaoEconomica.Columns.PK_ClassificacaoEconomica & " = E." & M_Encargo.Columns.FK_ClassificacaoEconomica & " "
        sSQL &= "LEFT JOIN " & Tables.F_Fornecedor & " F ON F." & F_Fornecedor.Columns.PK_Fornecedor & " = E." & M_Encargo.Columns.FK_Fornecedor & " "
        sSQL &= "WHERE E." & M_Encargo.Columns.FK_Escola & " = @IdEscola AND E." & M_Encargo.Columns.AnoEconomico & " = @Ano AND LEFT(REPLACE(C." & D_ClassificacaoEconomica.Columns.Classificacao & ", '.', ''), 2) IN ('04', '05', '08') "
        sSQL &= "AND CAST(E." & M_Encargo.Columns.DataCompromisso & " AS DATE) BETWEEN @DataInicio AND @DataFim AND ISNULL(E." & M_Encargo.Columns.ValorTotalComIva & ", 0) <> 0 "
        If UsaASE Then sSQL &= "AND ISNULL(E." & M_Encargo.Columns.FK_EncargoSASE & ", 0) = 0 "
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("Ano", AnoEconomico), SQL.Parameter("DataInicio", DataInicio.Date), SQL.Parameter("DataFim", DataFim.Date))

        For Each g In From r As DataRow In dt.Rows Group r By Classif = r.Try("Classif", ""), NIF = r.Try("NIF", ""), Nome = r.Try("Nome", "") Into Linhas = Group
            Dim Prefixo As String = Left(g.Classif.Replace(".", ""), 2)
            Dim TipoDespesa As String = If(Prefixo = "05", "Subsídios", If(Prefixo = "08", "Transferências de capital", "Transferências correntes"))
            Dim Autorizadas As Double = UtilService.Arredonda(g.Linhas.Sum(Function(x) x.Try("Valor", 0.0)), 2)
            Dim Pagas As Double = UtilService.Arredonda(g.Linhas.Where(Function(x) x.Try("DataPag", Date.MinValue) <> Date.MinValue AndAlso x.Try("DataPag", Date.MinValue).Date >= DataInicio.Date AndAlso x.Try("DataPag", Date.MinValue).Date <= DataFim.Date).Sum(Function(x) x.Try("Valor", 0.0)), 2)
            Lista.Add(New DALDTOs.DTOTransfSubsidiosConcedidos(TipoDespesa, "", g.Linhas.First.Try("DescClassif", ""), g.Nome, 0, Autorizadas, Pagas, UtilService.Arredonda(Autorizadas - Pagas, 2), 0, "", g.NIF, g.Classif))
        Next

        If UsaASE Then
            For Each s As DALDTOs.DTOTranferenciasSubsidios In GetSubsidiosConcedidos(IdEscola, AnoEconomico, True)
                Dim Valor As Double = UtilService.Arredonda(CDbl(s.Valor), 2)
                Lista.Add(New DALDTOs.DTOTransfSubsidiosConcedidos("Subsídios", "", "Ação social escolar", s.NomeFornecedor, 0, Valor, Valor, 0, 0, "", "", ""))
            Next
        End If

        Return Lista.FindAll(Function(x) x.TemValores())
    End Function

    ''' <summary>
    ''' Cancels the commitment IdEncargo dated DataPOC: writes the cancellation to the log (TipoLOG, in the
    ''' "Anulou o Compromisso PK:..." form the log readers parse, with NumeroCabimento), annuls its commitment
    ''' postings (CancelLancamentoPOC_Encargos, the origins CorrigeFolioCompomissoEncerrados annuls) and puts
    ''' its values at 0. Does nothing when the commitment does not exist.
    ''' </summary>
    Public Sub CancelEncargo(IdEncargo As Integer, UtilizadorLOG As String, DataPOC As Date, TipoLOG As String, NumeroCabimento As String)
        Dim rec As New M_Encargo(IdEncargo)
        If rec.IsNew Then Return
        Dim NIF As String = ""
        If rec.FK_Fornecedor <> 0 Then
            Dim Forn As New F_Fornecedor(rec.FK_Fornecedor)
            If Not Forn.IsNew Then NIF = Forn.NIF
        End If
        Dim Registo As String = "Anulou o Compromisso PK:" & IdEncargo & " Nº Compromisso:" & rec.NumeroCompromisso & ", Nº RDF:" & rec.NumeroRDF & ", Nº Requisicao:" & rec.NumeroRequisicao
        Registo &= ", Data Requisicao:" & If(rec.DataRequisicaoHasValue, rec.DataRequisicao.ToShortDateString, "") & ", Data Compromisso:" & If(rec.DataCompromissoHasValue, rec.DataCompromisso.ToShortDateString, "")
        Registo &= ", Data RDF:" & If(rec.DataRDFHasValue, rec.DataRDF.ToShortDateString, "") & ", Nº Cabimento:" & NumeroCabimento & ", NIFFornecedor:" & NIF & ", Fatura:" & rec.NumeroFatura
        Registo &= ", DataFatura:" & If(rec.DataFaturaHasValue, rec.DataFatura.ToShortDateString, "") & ", Valor:" & rec.ValorTotalComIva
        Call New UtilService().SaveRegistoLOG(rec.AnoEconomico, TipoLOG, Registo, Nothing, UtilizadorLOG)

        Call New ContasService().CancelLancamentoPOC_Encargos(IdEncargo, DataPOC, {OrigemLancamento.RDF.NomeReduzido, OrigemLancamento.RDFTRANSFARM.NomeReduzido, OrigemLancamento.RDFLIBERTMONT.NomeReduzido, OrigemLancamento.RDFAUT.NomeReduzido, OrigemLancamento.RDFRELNEC.NomeReduzido, OrigemLancamento.ANALITICA.NomeReduzido, OrigemLancamento.COMPROMENCERRAMENTOREQ.NomeReduzido, OrigemLancamento.COMPROMENCERRAMENTO.NomeReduzido}.ToList, UtilizadorLOG, False)

        rec.ValorTotalSemIva = 0
        rec.ValorTotalIva = 0
        rec.ValorTotalComIva = 0
        rec.Save(UtilizadorLOG)
    End Sub

End Class
End Namespace
