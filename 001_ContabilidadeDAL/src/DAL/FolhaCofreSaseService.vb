' Stands in for FolhaCofreSaseService, the SASE cash-sheet service, with the members its callers here use.
Imports InovarDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Namespace DAL
Partial Public Class FolhaCofreSaseService

    ''' <summary>
    ''' SASE counterpart of FolhaCofreService.GetFolhaCofreParqueEscolar: the SASE cash-sheet
    ''' movements (Fk_FolhaCofreMovimento, what the postings' FK_FolhaCofreSASE holds) that pay the
    ''' year's SASE charges with one of the given economic classifications.
    ''' </summary>
    Public Function GetFolhaCofreSaseParqueEscolar(AnoEconomico As Integer, LpksClassif As List(Of Integer)) As List(Of Integer)
        If LpksClassif Is Nothing OrElse LpksClassif.Count = 0 Then Return New List(Of Integer)
        Dim sSQL As String = "SELECT DISTINCT " & DALSASE.Tables.Encargo & "." & DALSASE.Encargo.Columns.Fk_FolhaCofreMovimento & " FROM " & DALSASE.Tables.Encargo & " "
        sSQL &= "WHERE (" & DALSASE.Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND (" & DALSASE.Tables.Encargo & "." & DALSASE.Encargo.Columns.Fk_FolhaCofreMovimento & " <> 0) "
        sSQL &= "AND (" & DALSASE.Encargo.Fk_ClEconomicaColumn.QualifiedName & " IN " & UtilService.BuildIN(LpksClassif, "") & ") "
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.InovarAse, sSQL, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))
        Return (From r As DataRow In dt.Rows Select r.Try(DALSASE.Encargo.Columns.Fk_FolhaCofreMovimento, 0)).ToList()
    End Function

    ''' <summary>
    ''' Annuls the postings of origin Origem of the given SASE cash sheets (FK_FolhaCofreSASE),
    ''' dated DataPOC.
    ''' </summary>
    Public Sub CancelLancamentoPOC_FolhaCofre(LpksSase As List(Of Integer), Origem As OrigemLancamento, UtilizadorLOG As String, DataPOC As Date)
        Call New ContasService().AnularLancamentosPOCPorColuna("FK_FolhaCofreSASE", LpksSase, {Origem.NomeReduzido}.ToList, UtilizadorLOG, DataPOC)
    End Sub

    ''' <summary>
    ''' SASE counterpart of MapeadorLancamentosPoc.ParaPagamentoPorCheque (before 2018) for one SASE
    ''' document: debit of its creditor account, credit of 121.11 (121.18 when extra-budget) described
    ''' with the cheque number.
    ''' </summary>
    Public Function CreateLancPOC_FCofrePagCheque(FKFolhaCofreMovimento As Integer, NumCheque As String, Dia As Date, FKClEconomica As Integer, ClEconomica As String, FF As String, Atividade As String, Valor As Double, ExtraOrcamental As Boolean, Descricao As String, Contribuinte As String, Doc As InovarServices.DALDTOsSASE.DTOEncargo) As List(Of DTOLancamentoContaPOC)
        Return LancarPagamentoSase(FKFolhaCofreMovimento, Dia, FKClEconomica, ClEconomica, FF, Atividade, Valor, ExtraOrcamental, Descricao, Doc, If(Dia.Year >= 2017 AndAlso ExtraOrcamental, "121.18", "121.11"), "Cheque Nº " & NumCheque)
    End Function

    ''' <summary>
    ''' SASE counterpart of MapeadorLancamentosPoc.ParaPagamentoPorTransferencia (before 2018) for one
    ''' SASE document: as the cheque payment, described as a bank transfer.
    ''' </summary>
    Public Function CreateLancPOC_FCofrePagTransferencia(FKFolhaCofreMovimento As Integer, Dia As Date, FKClEconomica As Integer, ClEconomica As String, FF As String, Atividade As String, Valor As Double, ExtraOrcamental As Boolean, Descricao As String, Contribuinte As String, Doc As InovarServices.DALDTOsSASE.DTOEncargo) As List(Of DTOLancamentoContaPOC)
        Return LancarPagamentoSase(FKFolhaCofreMovimento, Dia, FKClEconomica, ClEconomica, FF, Atividade, Valor, ExtraOrcamental, Descricao, Doc, If(Dia.Year >= 2017 AndAlso ExtraOrcamental, "121.18", "121.11"), "Transferencia Bancária")
    End Function

    ''' <summary>
    ''' SASE counterpart of MapeadorLancamentosPoc.ParaPagamentoEmNumerario (before 2018) for one SASE
    ''' document: as the cheque payment, settled on the cash account 118.
    ''' </summary>
    Public Function CreateLancPOC_FCofrePagNumerario(FKFolhaCofreMovimento As Integer, Dia As Date, FKClEconomica As Integer, ClEconomica As String, FF As String, Atividade As String, Valor As Double, ExtraOrcamental As Boolean, Descricao As String, Contribuinte As String, Doc As InovarServices.DALDTOsSASE.DTOEncargo) As List(Of DTOLancamentoContaPOC)
        Return LancarPagamentoSase(FKFolhaCofreMovimento, Dia, FKClEconomica, ClEconomica, FF, Atividade, Valor, ExtraOrcamental, Descricao, Doc, "118", "Numerário")
    End Function

    ''' <summary>
    ''' The FCPRDF pair of a SASE document payment: its creditor account (the official 252 account of its
    ''' classification and funding source, or 25272199 when extra-budget) against contaABater, with the
    ''' sign rule of MapeadorLancamentosPoc's payments; the entries point at the SASE cash-sheet movement.
    ''' </summary>
    Private Function LancarPagamentoSase(FKFolhaCofreMovimento As Integer, Dia As Date, FKClEconomica As Integer, ClEconomica As String, FF As String, Atividade As String, Valor As Double, ExtraOrcamental As Boolean, Descricao As String, Doc As InovarServices.DALDTOsSASE.DTOEncargo, contaABater As String, descricaoABater As String) As List(Of DTOLancamentoContaPOC)
        Dim lista As New List(Of DTOLancamentoContaPOC)
        Dim contaOrd As String = "25272199"
        If Not ExtraOrcamental Then
            Dim contaPocOficial = MapeadorPOC_Oficial.GetContaPocOficial(Dia.Year, FKClEconomica, ClEconomica, FF, Atividade, New List(Of String) From {"252"})
            Dim conta = MapeadorPOC_Oficial.BuildContaPoc(Dia.Year, contaPocOficial, FF)
            contaOrd = MapeadorPOC_Oficial.BuildContaPoc("25211.", conta, Dia.Year, 6)
        End If

        If Valor < 0 Then
            lista.Add(MapeadorLancamentosPoc.LancarCredito(0, 0, 0, 0, OrigemLancamento.FCPRDF, contaOrd, -1 * Valor, Dia, Descricao))
            lista.Add(MapeadorLancamentosPoc.LancarDebito(0, 0, 0, 0, OrigemLancamento.FCPRDF, contaABater, -1 * Valor, Dia, descricaoABater))
        Else
            lista.Add(MapeadorLancamentosPoc.LancarDebito(0, 0, 0, 0, OrigemLancamento.FCPRDF, contaOrd, Valor, Dia, Descricao))
            lista.Add(MapeadorLancamentosPoc.LancarCredito(0, 0, 0, 0, OrigemLancamento.FCPRDF, contaABater, Valor, Dia, descricaoABater))
        End If
        For Each l In lista
            l._FKFolhaCofreSASE = FKFolhaCofreMovimento
            l._FKEncargoSASE = Doc.PK_Encargo
        Next
        Return lista
    End Function

    ''' <summary>
    ''' The SASE cash-sheet movements (FK_FolhaCofreMovimentoASE) linked to the cash-sheet entry
    ''' IDFolhaCofre by D_RegistoFolhaCofreMovimentoASE; with ApagarRegistos the link rows are deleted too.
    ''' </summary>
    Public Function DeleteRegistosFolhaCofreASE(IDFolhaCofre As Integer, AnoEconomico As Integer, UtilizadorLOG As String, ApagarRegistos As Boolean) As List(Of Integer)
        Dim sSQL As String = "SELECT " & D_RegistoFolhaCofreMovimentoASE.Columns.PK_RegistoFolhaCofreMovimentoASE & ", " & D_RegistoFolhaCofreMovimentoASE.Columns.FK_FolhaCofreMovimentoASE & " FROM " & Tables.D_RegistoFolhaCofreMovimentoASE & " "
        sSQL &= "WHERE (" & D_RegistoFolhaCofreMovimentoASE.Columns.FK_FolhaCofre & " = @IDFolhaCofre) AND (" & D_RegistoFolhaCofreMovimentoASE.Columns.DeletedOn & " IS NULL)"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDFolhaCofre", IDFolhaCofre))
        Dim Lista As New List(Of Integer)
        For Each r As DataRow In dt.Rows
            Dim fk As Integer = r.Try(D_RegistoFolhaCofreMovimentoASE.Columns.FK_FolhaCofreMovimentoASE, 0)
            If fk <> 0 AndAlso Not Lista.Contains(fk) Then Lista.Add(fk)
            If ApagarRegistos Then ActiveRecord(Of D_RegistoFolhaCofreMovimentoASE).Delete(r.Try(D_RegistoFolhaCofreMovimentoASE.Columns.PK_RegistoFolhaCofreMovimentoASE, 0))
        Next
        Return Lista
    End Function

    ''' <summary>
    ''' For each SASE cash-sheet movement linked to a cash-sheet entry of the school and year, the other
    ''' SASE movements linked to the same entry (D_RegistoFolhaCofreMovimentoASE).
    ''' </summary>
    Public Function GetRelacaoFKMovFC_PKFolhaCofre(IDEscola As Integer, AnoEconomico As Integer) As Dictionary(Of Integer, List(Of Integer))
        Dim sSQL As String = "SELECT " & D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreColumn.QualifiedName & ", " & D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreMovimentoASEColumn.QualifiedName & " "
        sSQL &= "FROM " & Tables.D_RegistoFolhaCofreMovimentoASE & " INNER JOIN " & Tables.M_FolhaCofre & " ON " & D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreColumn.QualifiedName & " = " & M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " "
        sSQL &= "WHERE (" & M_FolhaCofre.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & M_FolhaCofre.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) "
        sSQL &= "AND (" & D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreMovimentoASEColumn.QualifiedName & " <> 0)"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoEconomico", AnoEconomico))

        Dim porFolha = (From r As DataRow In dt.Rows
                        Group r.Try(D_RegistoFolhaCofreMovimentoASE.Columns.FK_FolhaCofreMovimentoASE, 0) By fc = r.Try(D_RegistoFolhaCofreMovimentoASE.Columns.FK_FolhaCofre, 0) Into movs = Group).ToList()
        Dim Relacao As New Dictionary(Of Integer, List(Of Integer))
        For Each f In porFolha
            For Each mov In f.movs.Distinct()
                If Not Relacao.ContainsKey(mov) Then Relacao(mov) = New List(Of Integer)
                Relacao(mov).AddRange(f.movs.Distinct().Where(Function(x) x <> mov AndAlso Not Relacao(mov).Contains(x)))
            Next
        Next
        Return Relacao
    End Function

    ''' <summary>
    ''' After the school's cash-sheet documents of the year were renumbered from DataCorreto on, copies
    ''' each entry's document number onto the SASE cash-sheet movements linked to it.
    ''' </summary>
    Public Sub UpdateNumDocsFolhaCofreSASE(AnoEconomico As Integer, IDEscola As Integer, DataCorreto As Date, UtilizadorLOG As String)
        Dim sSQL As String = "SELECT " & D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreMovimentoASEColumn.QualifiedName & ", " & M_FolhaCofre.NumeroDocumentoColumn.QualifiedName & " "
        sSQL &= "FROM " & Tables.D_RegistoFolhaCofreMovimentoASE & " INNER JOIN " & Tables.M_FolhaCofre & " ON " & D_RegistoFolhaCofreMovimentoASE.FK_FolhaCofreColumn.QualifiedName & " = " & M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " "
        sSQL &= "WHERE (" & M_FolhaCofre.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & M_FolhaCofre.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) "
        sSQL &= "AND (" & M_FolhaCofre.DataColumn.QualifiedName & " >= @DataCorreto) AND (" & D_RegistoFolhaCofreMovimentoASE.DeletedOnColumn.QualifiedName & " IS NULL)"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("DataCorreto", DataCorreto.Date))
        For Each r As DataRow In dt.Rows
            Dim mov As New DALSASE.FolhaCofreMovimento(r.Try(D_RegistoFolhaCofreMovimentoASE.Columns.FK_FolhaCofreMovimentoASE, 0))
            If mov.IsNew Then Continue For
            Dim NumDoc As Integer = r.Try(M_FolhaCofre.Columns.NumeroDocumento, 0)
            If mov.NumDoc = NumDoc Then Continue For
            mov.NumDoc = NumDoc
            mov.Save(UtilizadorLOG)
        Next
    End Sub

End Class
End Namespace
