' Stands in for ContasRelNecessidadesService, the needs-report (relação de necessidades) postings service its callers use and no first-commit file declares.
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Public Class ContasRelNecessidadesService

        ''' <summary>
        ''' Função desenvolvida para os orçamentos (como ContasService.GetLancamentoContaPOC_Encargos_ParaOrcamentos):
        ''' das linhas DSMovPOC devolve as dos tipos de movimento pedidos que pertencem às relações de necessidades
        ''' (ou às da SASE) indicadas. As de parque escolar ficam marcadas com saldos iniciais = -99.
        ''' </summary>
        Public Function GetLancamentoContaPOC_RelNecessidades_ParaOrcamentos(AnoEconomico As Integer, DSMovPOC As DataTable, DcContas As Dictionary(Of String, String), ListaTiposMovimentos As List(Of String), LPKsRelNec As List(Of Integer), LPKsRelNecSase As List(Of Integer), LPKsClassifParqueEscolar As List(Of Integer), UsaASE As Boolean) As List(Of DTOLancamentoContaPOC)
            Dim _Lanc As New List(Of DTOLancamentoContaPOC)
            If ListaTiposMovimentos.Count = 0 Then Return _Lanc
            Dim ContasSrv As New ContasService
            Dim LPKsRelNecParqueEscolar As List(Of Integer) = New RelacaoNecessidadesService().GetRelacoesNecessidadesParqueEscolar(AnoEconomico, LPKsClassifParqueEscolar)
            For Each r As DataRow In DSMovPOC.Rows
                Dim FKRelNec As Integer = DataRows.Try(r, "FK_RelacaoNecessidade", 0)
                Dim FKRelNecSase As Integer = DataRows.Try(r, "FK_RelacaoNecessidadeSASE", 0)
                Dim TipoMov As String = DataRows.Try(Of String)(r, "CodigoTipoLancamento", "")
                If Not ListaTiposMovimentos.Contains(TipoMov) Then Continue For
                If Not (LPKsRelNec.Contains(FKRelNec) Or (UsaASE AndAlso LPKsRelNecSase.Contains(FKRelNecSase))) Then Continue For
                Dim Lanc As DTOLancamentoContaPOC = ContasSrv.BuildDTOLancamentoPOC(DcContas, r)
                If FKRelNec <> 0 AndAlso LPKsRelNecParqueEscolar.Contains(FKRelNec) Then Lanc._FKSaldosIniciais = -99
                _Lanc.Add(Lanc)
            Next
            Return _Lanc
        End Function

        ''' <summary>
        ''' Lançamentos POC (RELNEC e RELNECENCERR) da relação de necessidades da SASE indicada, no ano económico.
        ''' </summary>
        Public Function GetLancamentoContaPOC_RelNecessidades_SASE(FKRelacaoNecessidadeSASE As Integer, AnoEconomico As Integer) As List(Of DTOLancamentoContaPOC)
            Dim _Lanc As New List(Of DTOLancamentoContaPOC)
            If FKRelacaoNecessidadeSASE = 0 Then Return _Lanc
            Dim elp As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            Dim sSQL As String = "SELECT " & elp._NomeTabela & ".* FROM " & elp._NomeTabela & " "
            sSQL &= "WHERE " & elp._NomeTabelaPCampos & "[FK_RelacaoNecessidadeSASE] = @FKRelNecSase "
            sSQL &= "AND " & elp._NomeTabelaPCampos & "[CodigoTipoLancamento] IN (@Tipo1, @Tipo2) "
            sSQL &= "ORDER BY " & elp._NomeTabelaPCampos & "[PK_LancamentoPOC] ASC"
            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("FKRelNecSase", FKRelacaoNecessidadeSASE),
                                        SQL.Parameter("Tipo1", OrigemLancamento.RELNEC.NomeReduzido), SQL.Parameter("Tipo2", OrigemLancamento.RELNECENCERR.NomeReduzido))
            Dim ContasSrv As New ContasService
            Dim dc As Dictionary(Of String, DTOContas) = ContasSrv.GetContas(1, False, AnoEconomico)
            Dim dcAux As Dictionary(Of String, String) = dc.ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)
            For Each _r As DataRow In dt.Rows
                _Lanc.Add(ContasSrv.BuildDTOLancamentoPOC(dcAux, _r))
            Next
            Return _Lanc
        End Function

    End Class
End Namespace
