' Stands in for MapaBalancoService, the POC balance-sheet service its callers use and no first-commit file declares.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
    Public Class MapaBalancoService

        ''' <summary>
        ''' PK do balanço POC (M_BalancoPOC) da escola e ano económico (FK); 0 quando não existe.
        ''' </summary>
        Private Function GetPKBalanco(IDEscola As Integer, FKAnoEconomico As Integer) As Integer
            Dim sSQL As String = "SELECT TOP 1 PK_BalancoPOC FROM M_BalancoPOC WHERE FK_Escola = @IDEscola AND FK_AnoEconomico = @FKAnoEconomico ORDER BY PK_BalancoPOC"
            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("FKAnoEconomico", FKAnoEconomico))
            If dt.Rows.Count = 0 Then Return 0
            Return dt.Rows(0).Try("PK_BalancoPOC", 0)
        End Function

        ''' <summary>
        ''' True quando o balanço POC da escola e ano económico (FK) tem data de aprovação de contas (M_AprovacaoBalancoPOC).
        ''' </summary>
        Public Function TemDataAprovacao(IDEscola As Integer, FKAnoEconomico As Integer) As Boolean
            Dim PK_Balanco As Integer = GetPKBalanco(IDEscola, FKAnoEconomico)
            If PK_Balanco = 0 Then Return False
            Dim sSQL As String = "SELECT COUNT(*) FROM M_AprovacaoBalancoPOC WHERE FK_BalancoPOC = @PKBalanco"
            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("PKBalanco", PK_Balanco))
            Return dt.Rows.Count > 0 AndAlso CInt(dt.Rows(0)(0)) > 0
        End Function

        ''' <summary>
        ''' Grava a data de aprovação de contas do balanço: actualiza a linha do balanço se existe, senão cria-a (uma por balanço).
        ''' </summary>
        Public Sub GravaDataAprovacao(PK_Balanco As Integer, Data As Date, UtilizadorLOG As String)
            Dim obj As New M_AprovacaoBalancoPOC(M_AprovacaoBalancoPOC.Columns.FK_BalancoPOC, PK_Balanco)
            obj.DataAprovacao = Data
            obj.FK_BalancoPOC = PK_Balanco
            obj.Save(UtilizadorLOG)
        End Sub

        ''' <summary>
        ''' True quando o ano tem lançamentos activos (não anulações) do mês final do balanço (BALANCOPOCMES13) da escola.
        ''' </summary>
        Public Function Existe_LancamentosMesFinal(IdEscola As Integer, AnoEconomico As Integer) As Boolean
            Dim TabLanc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            Dim sSQL As String = "SELECT COUNT(*) FROM " & TabLanc._NomeTabela & " WHERE " & TabLanc._NomeTabelaPCampos & "AnoEconomico = @Ano AND " & TabLanc._NomeTabelaPCampos & "FK_Escola = @IdEscola "
            sSQL &= "AND " & TabLanc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL AND " & TabLanc._NomeTabelaPCampos & "CodigoTipoLancamento = @Tipo"
            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("Ano", AnoEconomico), SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("Tipo", OrigemLancamento.BALANCOPOCMES13.NomeReduzido))
            Return dt.Rows.Count > 0 AndAlso CInt(dt.Rows(0)(0)) > 0
        End Function

        ''' <summary>
        ''' Anula os pacotes de lançamentos anteriores do mês final do balanço (BALANCOPOCMES13) do ano e escola,
        ''' como MapaDemoResultadosService.AnulaLancPOCE_MesFinal faz para a demonstração de resultados.
        ''' </summary>
        Public Sub AnulaLancPOCE_MesFinal(AnoEconomico As Integer, IdEscola As Integer, UtilizadorLog As String, DataPOC As Date)
            Dim TabLanc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            Dim sSQL As String = "SELECT " & TabLanc._NomeTabelaPCampos & "NumeroLancamento AS NumeroLancamento, " & TabLanc._NomeTabelaPCampos & "AnoEconomico AS AnoEconomico FROM " & TabLanc._NomeTabela & " "
            sSQL &= "WHERE " & TabLanc._NomeTabelaPCampos & "AnoEconomico = @Ano AND " & TabLanc._NomeTabelaPCampos & "FK_Escola = @IdEscola "
            sSQL &= "AND " & TabLanc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL AND " & TabLanc._NomeTabelaPCampos & "CodigoTipoLancamento = @Tipo "
            sSQL &= "GROUP BY " & TabLanc._NomeTabelaPCampos & "NumeroLancamento, " & TabLanc._NomeTabelaPCampos & "AnoEconomico"
            Dim dtLanctos As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("Ano", AnoEconomico), SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("Tipo", OrigemLancamento.BALANCOPOCMES13.NomeReduzido))
            If dtLanctos.Rows.Count = 0 Then Exit Sub
            Dim contasPOCService As New ContasService
            For Each row As DataRow In dtLanctos.Rows
                Dim numLanc As Integer = DataRows.Try(row, "NumeroLancamento", 0)
                If numLanc = 0 Then Continue For
                Dim pkAnoE As Integer = DataRows.Try(row, "AnoEconomico", 0)
                If pkAnoE = 0 Then Continue For
                contasPOCService.AnularPacoteLancamentos(DataPOC, pkAnoE, IdEscola, numLanc, UtilizadorLog, Nothing)
            Next
        End Sub

    End Class
End Namespace
