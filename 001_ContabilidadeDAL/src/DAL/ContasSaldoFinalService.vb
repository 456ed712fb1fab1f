' Stands in for ContasSaldoFinalService, the account final-balance service its callers use.
Imports MilaLia.Core
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Namespace DAL
    Public Class ContasSaldoFinalService

        ''' <summary>
        ''' Saldo de uma conta a partir de dois pares débito/crédito (saldo anterior e movimento): o saldo fica do lado maior.
        ''' Devolve (SaldoDebito, SaldoCredito, SaldoCredor).
        ''' </summary>
        Public Function CalculaSaldoFinal_Dec(ByVal ContaPoc As String, ByVal Debito1 As Decimal, ByVal Credito1 As Decimal, ByVal Debito2 As Decimal, ByVal Credito2 As Decimal) As Tuple(Of Decimal, Decimal, Boolean)
            Dim saldo As Decimal = (Debito1 + Debito2) - (Credito1 + Credito2)
            If saldo >= 0 Then
                Return New Tuple(Of Decimal, Decimal, Boolean)(saldo, 0D, False)
            End If
            Return New Tuple(Of Decimal, Decimal, Boolean)(0D, -saldo, True)
        End Function

        ''' <summary>
        ''' Devolve as contas de M_ContaPOCSaldoFinal do ano económico (FK) indicado.
        ''' </summary>
        Public Function GetContasPocSaldoFinal(ByVal IdEscola As Integer, ByVal FkAnoEconomico As Integer, ByVal Opcao As Boolean, ByVal UsaASE As Boolean) As List(Of DTOContaSaldoFinal)
            Dim sqlContas As String = "SELECT PK_ContaPOCSaldoFinal, ContaPOC, Descricao, SaldoInicialDebito, SaldoInicialCredito, ValorDebito, ValorCredito, SaldoFinalDebito, SaldoFinalCredito, RegistoManual, SaldoFinalNegativo, Data, Fk_DescrCorrespSNC " &
                                      "FROM M_ContaPOCSaldoFinal WHERE FK_AnoEconomico = @FkAnoEconomico ORDER BY ContaPOC"
            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlContas, SQL.Parameter("@FkAnoEconomico", FkAnoEconomico))
            Dim lista As New List(Of DTOContaSaldoFinal)
            For Each dr As DataRow In dt.Rows
                lista.Add(New DTOContaSaldoFinal(CInt(dr("PK_ContaPOCSaldoFinal")), dr("ContaPOC").ToString, dr("Descricao").ToString,
                                                 ValD(dr("SaldoInicialDebito")), ValD(dr("SaldoInicialCredito")), ValD(dr("ValorDebito")), ValD(dr("ValorCredito")),
                                                 ValD(dr("SaldoFinalDebito")), ValD(dr("SaldoFinalCredito")),
                                                 Not IsDBNull(dr("RegistoManual")) AndAlso CBool(dr("RegistoManual")),
                                                 Not IsDBNull(dr("SaldoFinalNegativo")) AndAlso CBool(dr("SaldoFinalNegativo")),
                                                 If(IsDBNull(dr("Data")), Date.MinValue, CDate(dr("Data"))), Nothing,
                                                 If(IsDBNull(dr("Fk_DescrCorrespSNC")), 0, CInt(dr("Fk_DescrCorrespSNC")))))
            Next
            Return lista
        End Function

        ''' <summary>
        ''' Saldos iniciais (SNC, a partir de 2018) por conta: soma dos lançamentos de saldo inicial (SALDOSINICIASV2) da escola e ano,
        ''' com o saldo de cada conta do lado maior.
        ''' </summary>
        Public Function GetContasSaldosIniciais2018_v2(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer) As List(Of DTOContaSaldoFinal)
            Dim T As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
            Dim sqlSI As String = "SELECT " & T._NomeTabelaPCampos & "ContaPOC AS ContaPOC, SUM(" & T._NomeTabelaPCampos & "ValorDebito) AS D, SUM(" & T._NomeTabelaPCampos & "ValorCredito) AS C " &
                                  "FROM " & T._NomeTabela & " WHERE " & T._NomeTabelaPCampos & "FK_Escola = @IdEscola AND " & T._NomeTabelaPCampos & "AnoEconomico = @Ano " &
                                  "AND " & T._NomeTabelaPCampos & "CodigoTipoLancamento = @Codigo GROUP BY " & T._NomeTabelaPCampos & "ContaPOC ORDER BY " & T._NomeTabelaPCampos & "ContaPOC"
            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlSI, SQL.Parameter("@IdEscola", IdEscola), SQL.Parameter("@Ano", AnoEconomico), SQL.Parameter("@Codigo", OrigemLancamento.SALDOSINICIASV2.NomeReduzido))
            Dim lista As New List(Of DTOContaSaldoFinal)
            For Each dr As DataRow In dt.Rows
                Dim saldo = CalculaSaldoFinal_Dec(dr("ContaPOC").ToString, CDec(ValD(dr("D"))), CDec(ValD(dr("C"))), 0D, 0D)
                lista.Add(New DTOContaSaldoFinal(0, dr("ContaPOC").ToString, "", CDbl(saldo.Item1), CDbl(saldo.Item2), 0, 0, CDbl(saldo.Item1), CDbl(saldo.Item2), False, saldo.Item3, Date.MinValue, Nothing, 0))
            Next
            Return lista
        End Function

        ''' <summary>
        ''' Saldos iniciais a partir de 2018 (ver GetContasSaldosIniciais2018_v2).
        ''' </summary>
        Public Function GetContasSaldosIniciais2018(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer) As List(Of DTOContaSaldoFinal)
            Return GetContasSaldosIniciais2018_v2(IdEscola, AnoEconomico)
        End Function

        Private Shared Function ValD(ByVal v As Object) As Double
            Return If(IsDBNull(v), 0, CDbl(v))
        End Function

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
