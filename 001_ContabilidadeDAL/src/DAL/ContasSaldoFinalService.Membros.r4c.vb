' Stands in for ContasSaldoFinalService.GetContaCorrente, the ledger current-account balances its callers compare with the trial balance.
Imports MilaLia.Core
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Namespace DAL
    Partial Public Class ContasSaldoFinalService

        ''' <summary>
        ''' Conta corrente por conta POC: os lançamentos da escola e ano no razão do ano até ao mês Mes (o ano todo com Mes 0),
        ''' mais os lançamentos de LancamentosExtra. Os lançamentos de saldo inicial (SALDOSINICIASV2) dão o saldo inicial e os
        ''' restantes o movimento; o saldo final de cada conta fica do lado maior. FkAnoEconomico, Opcao e UsaASE não filtram.
        ''' </summary>
        Public Function GetContaCorrente(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer, ByVal FkAnoEconomico As Integer, ByVal Opcao As Boolean, ByVal UsaASE As Boolean,
                                         ByVal LancamentosExtra As List(Of DTOLancamentoContaPOC), ByVal Mes As Integer) As List(Of DTOContaSaldoFinal)
            Dim T As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            Dim C As String = T._NomeTabelaPCampos
            Dim sSQL As String = "SELECT " & C & "ContaPOC AS ContaPOC, " & C & "CodigoTipoLancamento AS Codigo, SUM(" & C & "ValorDebito) AS D, SUM(" & C & "ValorCredito) AS C " &
                                 "FROM " & T._NomeTabela & " WHERE " & C & "FK_Escola = @IdEscola AND " & C & "AnoEconomico = @Ano "
            If Mes > 0 Then sSQL &= "AND MONTH(" & C & "DataLancamento) <= @Mes "
            sSQL &= "GROUP BY " & C & "ContaPOC, " & C & "CodigoTipoLancamento"
            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("@IdEscola", IdEscola), SQL.Parameter("@Ano", AnoEconomico), SQL.Parameter("@Mes", Mes))

            ' Por conta: saldo inicial débito, saldo inicial crédito, débito, crédito.
            Dim Somas As New SortedDictionary(Of String, Decimal())
            Dim Soma = Sub(Conta As String, Codigo As String, D As Double, Cr As Double)
                           If Not Somas.ContainsKey(Conta) Then Somas.Add(Conta, New Decimal(3) {})
                           Dim i As Integer = If(Codigo = OrigemLancamento.SALDOSINICIASV2.NomeReduzido, 0, 2)
                           Somas(Conta)(i) += CDec(D)
                           Somas(Conta)(i + 1) += CDec(Cr)
                       End Sub
            For Each dr As DataRow In dt.Rows
                Soma(dr("ContaPOC").ToString, dr("Codigo").ToString, ValD(dr("D")), ValD(dr("C")))
            Next
            If LancamentosExtra IsNot Nothing Then
                For Each L As DTOLancamentoContaPOC In LancamentosExtra
                    Soma(L._ContaPOC, L._CodigoTipoLancamento, L._ValorDebito, L._ValorCredito)
                Next
            End If

            Dim lista As New List(Of DTOContaSaldoFinal)
            For Each kv In Somas
                Dim v As Decimal() = kv.Value
                Dim saldo = CalculaSaldoFinal_Dec(kv.Key, v(0), v(1), v(2), v(3))
                lista.Add(New DTOContaSaldoFinal(0, kv.Key, "", CDbl(v(0)), CDbl(v(1)), CDbl(v(2)), CDbl(v(3)), CDbl(saldo.Item1), CDbl(saldo.Item2), False, saldo.Item3, Date.MinValue, Nothing, 0))
            Next
            Return lista
        End Function

    End Class
End Namespace
