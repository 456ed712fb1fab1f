' Stands in for the EncargosService members its callers use that the first commit does not hold.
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
        Dim sSQL As String = "SELECT " & M_Encargo.Columns.PK_Encargo & " FROM " & Tables.M_Encargo & " "
        sSQL &= "WHERE " & M_Encargo.Columns.AnoEconomico & " = @AnoEconomico AND " & M_Encargo.Columns.FK_ClassificacaoEconomica & " IN " & UtilService.BuildIN(LPKsClassifParqueEscolar, "")
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("AnoEconomico", AnoEconomico))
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
        Dim sSQL As String = "SELECT DISTINCT " & M_EncargoSubEncargo.Columns.FK_SubEncargo & " FROM " & Tables.M_EncargoSubEncargo & " WHERE " & M_EncargoSubEncargo.Columns.FK_SubEncargo & " IN " & UtilService.BuildIN(LPKsEncargos, "")
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL)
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

End Class
End Namespace

Namespace DAL
Partial Public Class EncargosService

    ''' <summary>
    ''' True when a cash-sheet entry of the school carries the commitment's RDF number in its
    ''' description (" - Doc. " followed by the number), the way the cash sheet records a paid commitment.
    ''' </summary>
    Public Function CheckCompromissoPagoFolhaCofre(IDEscola As Integer, PKEncargo As Integer, NumeroRDF As Integer, DataPagamento As String, UtilizadorLOG As String) As Boolean
        Dim sSQL As String = "SELECT COUNT(*) AS Total FROM " & Tables.M_FolhaCofre & " WHERE " & M_FolhaCofre.Columns.FK_Escola & " = @IDEscola AND " & M_FolhaCofre.Columns.Descricao & " LIKE @Descricao"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Descricao", "% - Doc. " & NumeroRDF))
        Return dt.Rows.Count > 0 AndAlso CInt(dt.Rows(0)("Total")) > 0
    End Function

End Class
End Namespace
