' Stands in for ContasOrcamentoService, the budget-postings service its callers use and no first-commit file declares.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core

Namespace DAL
    Public Class ContasOrcamentoService

        ''' <summary>
        ''' Lançamentos sem os anulados nem as anulações (ContasService.GetLancamentosSemAnulacoes).
        ''' </summary>
        Public Shared Function GetLancamentosSemAnulacoes(ByVal LstLancamPOC As List(Of DTOLancamentoContaPOC)) As List(Of DTOLancamentoContaPOC)
            Return ContasService.GetLancamentosSemAnulacoes(LstLancamPOC)
        End Function

        ''' <summary>
        ''' Linhas dos lançamentos POC do ano (tabela de GetTableNameLancamentosPOC) dos tipos indicados e com data
        ''' entre DataInicio e DataFim. Não filtra a escola: os chamadores filtram pelas PKs de encargos, relações de
        ''' necessidades e folhas de cofre (ContasService.GetLancamentoContaPOC_Encargos_ParaOrcamentos e irmãs).
        ''' </summary>
        Public Shared Function GetLancamentoContaPOC_ParaOrcamentos(ListaTiposMovimentos As List(Of String), DataInicio As Date, DataFim As Date, AnoEconomico As Integer) As DataTable
            Dim T As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            Dim Parametros As New List(Of SqlClient.SqlParameter)
            Parametros.Add(SQL.Parameter("AnoEconomico", AnoEconomico))
            Parametros.Add(SQL.Parameter("DataInicio", DataInicio.Date))
            Parametros.Add(SQL.Parameter("DataFim", DataFim.Date))
            Dim NomesTipos As New List(Of String)
            For i As Integer = 0 To ListaTiposMovimentos.Count - 1
                NomesTipos.Add("@Tipo" & i)
                Parametros.Add(SQL.Parameter("Tipo" & i, ListaTiposMovimentos(i)))
            Next
            Dim sSQL As String = "SELECT " & T._NomeTabela & ".* FROM " & T._NomeTabela & " "
            sSQL &= "WHERE " & T._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico "
            sSQL &= "AND CAST(" & T._NomeTabelaPCampos & "DataLancamento AS DATE) BETWEEN @DataInicio AND @DataFim "
            If NomesTipos.Count > 0 Then
                sSQL &= "AND " & T._NomeTabelaPCampos & "CodigoTipoLancamento IN (" & String.Join(", ", NomesTipos) & ") "
            Else
                sSQL &= "AND 1 = 0 "
            End If
            sSQL &= "ORDER BY " & T._NomeTabelaPCampos & "NumeroLancamento, " & T._NomeTabelaPCampos & "PK_LancamentoPOC"
            Return SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, Parametros.ToArray())
        End Function

    End Class
End Namespace
