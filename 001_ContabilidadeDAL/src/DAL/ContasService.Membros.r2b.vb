' Stands in for the ContasService member GetSaldoContaPocAte its callers use that the first commit does not hold.
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core

Namespace DAL
Partial Public Class ContasService

    ''' <summary>
    ''' Saldo credor (créditos menos débitos) da conta POC nos lançamentos do ano de Data até essa data, inclusive.
    ''' </summary>
    Public Function GetSaldoContaPocAte(ContaPOC As String, Data As Date) As Double
        Dim T As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Data.Year)
        Dim sSQL As String = "SELECT ISNULL(SUM(" & T._NomeTabelaPCampos & "ValorCredito - " & T._NomeTabelaPCampos & "ValorDebito), 0) AS Saldo FROM " & T._NomeTabela & " "
        sSQL &= "WHERE " & T._NomeTabelaPCampos & "AnoEconomico = @AnoEconomico AND " & T._NomeTabelaPCampos & "ContaPOC = @ContaPOC "
        sSQL &= "AND CAST(" & T._NomeTabelaPCampos & "DataLancamento AS DATE) <= @Data"
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("AnoEconomico", Data.Year), SQL.Parameter("ContaPOC", ContaPOC), SQL.Parameter("Data", Data.Date))
        If dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0)("Saldo")) Then Return 0
        Return UtilService.Arredonda(CDbl(dt.Rows(0)("Saldo")), 2)
    End Function

End Class
End Namespace
