' Computes the account lines (ContasSaldam) for an annual budget closing and runs three closing
' steps that build, annul and save ledger entries. Three of the Get functions follow the same
' path: find the month-13 balancete for the school and year, filter its POC lines by class prefix
' and nonzero balance, and turn those balances into pairs of closing lines. If no balancete
' exists, they return an empty list. GetContasReceitasPeriodosFuturos instead reads liquidation
' entries. GetDicEquivalenciaContas07 supplies the 072x-to-071x account mapping used by the result
' and treasury functions, and each Encerra sub delegates to ContasEncerramentoOrcamentalService
' and ContasService while reporting three progress steps.
Imports ContabilidadeDAL.DALDTOs.AberturaEncerramento
Imports ContabilidadeDAL.DALDTOs
Imports TribunalContasModels
Imports MilaLia.Core.Shared
Imports MilaLia.Core.Extensions.Collections

Namespace DAL
Partial Public Class EncerramentoOrcamentalService

    ''' <summary>
    ''' Builds the budget performance result lines. These are the balances of 0171, 0172, 0281 and
    ''' 0282, then one balancing line on the result account, then, only before 2019, mirrored pairs
    ''' between class 072x accounts and their 071x equivalents.
    ''' </summary>
    Public Function GetContasApuramentoDesempenhoOrcamental(IdEscola As Integer, AnoEncerramento As Integer, DataInicio As DateTime, DataFim As DateTime) As List(Of ContasSaldam)
        Dim ListRepost As New List(Of ContasSaldam)
        Dim oBalanceteService As New MapaBalanceteService
        Dim oAnoEconService As New AnoEconomicoConfService

        'obtém PK do balancete do mês 13 do ano do encerramento
        Dim Pk_AnoEco As Integer = oAnoEconService.GetPKAnoEconomico(IdEscola, AnoEncerramento)
        ' The lookup of economic-year PK, then month-13 code, then balancete PK is repeated in
        ' three functions, so a change to it must be made in all of them.
        Dim Mes13 As Integer = DTOContaGerenciaDados.DaMes13ParaBalancete(DataInicio)
        Dim Pk_Balancete As Integer = oBalanceteService.GetPKBalancete(IdEscola, Pk_AnoEco, Mes13, DataInicio, DataFim)
        If Pk_Balancete = 0 Then Return ListRepost 'Não existe balancete --> 0 Registos

        'Obtém dados do mapa de Balancete_POC com as contas das classes 01, 02 e 07
        Dim ListBalancetePOC As List(Of DTOBalancetePOC)
        ListBalancetePOC = oBalanceteService.GetBalancetePOC(Pk_Balancete, AnoEncerramento, True)
        ' Keeps lines whose first two characters are 01, 02 or 07 and that have a nonzero debit or
        ' credit balance; lines with both balances at zero are dropped.
        Dim ListBalancetePOC_Filter As List(Of DTOBalancetePOC) = ListBalancetePOC.FindAll(Function(x) Left(x._ContaPoc, 2).IsIn({"01", "02", "07"}) And ((x._SaldoCredito <> 0) Or (x._SaldoDebito <> 0)))

        'Dicionário com contas equivalentes do plano antigo e novo, da classe 07
        Dim DicPOC07 As New Dictionary(Of String, String)
        ' From 2019 on the dictionary stays empty, so the pairing loop below adds nothing.
        If AnoEncerramento < 2019 Then DicPOC07 = GetDicEquivalenciaContas07(AnoEncerramento)

        'Apuramento do resultado - obtém o saldo das contas 0171, 0172, 0281 e 0282    
        ListRepost.AddRange(GetContasBalancete(ListBalancetePOC_Filter, "0171"))
        ListRepost.AddRange(GetContasBalancete(ListBalancetePOC_Filter, "0172"))
        ListRepost.AddRange(GetContasBalancete(ListBalancetePOC_Filter, "0281"))
        ListRepost.AddRange(GetContasBalancete(ListBalancetePOC_Filter, "0282"))

        ' At this point the list holds only the four result groups, so this is their total debit
        ' minus total credit, rounded to two places.
        Dim ValAbsol As Double = UtilService.Arredonda(ListRepost.Sum(Function(x) x.Encerr_Deb - x.Encerr_Cred), 2)

        'Cria conta para transferencia do resultado equivalente (082)
        Dim ContaResultLiguidEqv As ContasSaldam
        ' The result line uses account 082 from 2021 and 0821 for earlier years.
        If AnoEncerramento >= 2021 Then
            ContaResultLiguidEqv = New ContasSaldam("082", 0, 0, 0, 0)
        Else
            ContaResultLiguidEqv = New ContasSaldam("0821", 0, 0, 0, 0)
        End If

        ' The net is posted on the opposite side to close it: a net of 150.25 becomes Encerr_Cred
        ' 150.25, and a net of -80 becomes Encerr_Deb 80. A net of zero leaves both sides at zero.
        If ValAbsol > 0 Then
            ContaResultLiguidEqv.Encerr_Cred = Math.Abs(ValAbsol)
        Else
            ContaResultLiguidEqv.Encerr_Deb = Math.Abs(ValAbsol)
        End If
        ListRepost.Add(ContaResultLiguidEqv)

        'resultado equivalente das contas da classe 07 - apenas para os anos anteriores a 2019
        For Each LinhaPOC In DicPOC07.Keys
            Dim ContaPOC As String = LinhaPOC
            Dim ContaEquivalente As String = DicPOC07.Item(ContaPOC)
            Dim ListContasPOC As List(Of DTOBalancetePOC) = ListBalancetePOC_Filter.FindAll(Function(x) x._ContaPoc = ContaPOC)
            Dim ListContasEquivalentesPOC As List(Of DTOBalancetePOC) = ListBalancetePOC_Filter.FindAll(Function(x) x._ContaPoc = ContaEquivalente)

            ' A pair is added only when both the 072x account and its 071x equivalent have lines
            ' with a balance; otherwise neither line is added.
            If ListContasPOC.Count > 0 And ListContasEquivalentesPOC.Count > 0 Then
                Dim SaldoDeb As Double = UtilService.Arredonda(ListContasPOC.Sum(Function(x) x._SaldoDebito), 2)
                Dim SaldoCred As Double = UtilService.Arredonda(ListContasPOC.Sum(Function(x) x._SaldoCredito), 2)
                ' The 072x line carries its debit and credit balance, then the same amounts with
                ' sides swapped, which closes it.
                ListRepost.Add(New ContasSaldam(LinhaPOC, SaldoDeb, SaldoCred, SaldoCred, SaldoDeb))

                Dim SaldoDebEq As Double = UtilService.Arredonda(ListContasEquivalentesPOC.Sum(Function(x) x._SaldoDebito), 2)
                Dim SaldoCredEq As Double = UtilService.Arredonda(ListContasEquivalentesPOC.Sum(Function(x) x._SaldoCredito), 2)
                ' The 071x line keeps its own balance, but its closing amounts are the 072x debit
                ' and credit in their original order, so the two closing lines offset each other.
                ListRepost.Add(New ContasSaldam(ContaEquivalente, SaldoDebEq, SaldoCredEq, SaldoDeb, SaldoCred))
            End If
        Next

        Return ListRepost
    End Function

    ''' <summary>
    ''' Turns each 0263x balance into a 0411x/0421x pair and each 0273x balance into a 0431x/0441x
    ''' pair, with the two lines of each pair on opposite sides.
    ''' </summary>
    Public Function GetContasDespesasPeriodosFuturos(IdEscola As Integer, AnoEncerramento As Integer, DataInicio As DateTime, DataFim As DateTime) As List(Of ContasSaldam)
        Dim ListRepost As New List(Of ContasSaldam)
        Dim oBalanceteService As New MapaBalanceteService
        Dim oAnoEconService As New AnoEconomicoConfService

        'obtém PK do balancete do mês 13 do ano do encerramento
        Dim Pk_AnoEco As Integer = oAnoEconService.GetPKAnoEconomico(IdEscola, AnoEncerramento)
        Dim Mes13 As Integer = DTOContaGerenciaDados.DaMes13ParaBalancete(DataInicio)
        Dim Pk_Balancete As Integer = oBalanceteService.GetPKBalancete(IdEscola, Pk_AnoEco, Mes13, DataInicio, DataFim)
        If Pk_Balancete = 0 Then Return ListRepost 'Não existe balancete --> 0 Registos

        'Obtém dados do mapa de Balancete_POC com as contas da classe 02
        Dim ListBalancetePOC As List(Of DTOBalancetePOC)
        ListBalancetePOC = oBalanceteService.GetBalancetePOC(Pk_Balancete, AnoEncerramento, True)
        ' The list is replaced by its filtered copy: only class 02 lines with a nonzero balance
        ' remain.
        ListBalancetePOC = ListBalancetePOC.FindAll(Function(x) Left(x._ContaPoc, 2).IsIn({"02"}) And ((x._SaldoCredito <> 0) Or (x._SaldoDebito <> 0)))

        'Apuramento do resultado - obtém o saldo da conta 0263
        Dim ListPAC6 As List(Of ContasSaldam) = GetContasBalancete(ListBalancetePOC, "0263")
        For Each Conta As ContasSaldam In ListPAC6
            Dim vSaldoCred As Double = Conta.Encerr_Cred
            Dim vSaldoDeb As Double = Conta.Encerr_Deb
            ' Remove(0, 4) keeps everything after the first four characters, so a Conta of
            ' "026312" gives "041112". Conta must have at least four characters, or Remove throws
            ' ArgumentOutOfRangeException.
            Dim ContaPOCSaldam411 As String = "0411" + Conta.Conta.Remove(0, 4)
            ' The 0411x line passes debit then credit, followed by credit then debit. The 0421x
            ' line below uses the reverse order, so the two lines mirror each other.
            ListRepost.Add(New ContasSaldam(ContaPOCSaldam411, vSaldoDeb, vSaldoCred, vSaldoCred, vSaldoDeb))
            Dim ContaPOCSaldam421 As String = "0421" + Conta.Conta.Remove(0, 4)
            ListRepost.Add(New ContasSaldam(ContaPOCSaldam421, vSaldoCred, vSaldoDeb, vSaldoDeb, vSaldoCred))
        Next

        'Apuramento do resultado - obtém o saldo da conta 0273
        Dim ListPAC7 As List(Of ContasSaldam) = GetContasBalancete(ListBalancetePOC, "0273")
        ' Same pattern as the 0263 loop: 0273x maps to 0431x and 0441x.
        For Each Conta As ContasSaldam In ListPAC7
            Dim vSaldoCred As Double = Conta.Encerr_Cred
            Dim vSaldoDeb As Double = Conta.Encerr_Deb
            Dim ContaPOCSaldam431 As String = "0431" + Conta.Conta.Remove(0, 4)
            ListRepost.Add(New ContasSaldam(ContaPOCSaldam431, vSaldoDeb, vSaldoCred, vSaldoCred, vSaldoDeb))
            Dim ContaPOCSaldam441 As String = "0441" + Conta.Conta.Remove(0, 4)
            ListRepost.Add(New ContasSaldam(ContaPOCSaldam441, vSaldoCred, vSaldoDeb, vSaldoDeb, vSaldoCred))
        Next

        Return ListRepost
    End Function

    ''' <summary>
    ''' Unlike its sibling functions, this reads liquidation entries from
    ''' ContasEncerramentoOrcamentalService2020 instead of the balancete, so it has no early return
    ''' for a missing balancete.
    ''' </summary>
    Public Function GetContasReceitasPeriodosFuturos(IdEscola As Integer, AnoEncerramento As Integer, DataInicio As DateTime, DataFim As DateTime) As List(Of ContasSaldam)
        Dim ListRepost As New List(Of ContasSaldam)
        Dim oEncerramentoService As New ContasEncerramentoOrcamentalService2020

        ' Obtém registo de contabilidade das contas 0152x para serem reportadas como Outros Credores
        Dim ListLancsContasLiquidacoes As List(Of DTOLancamentoContaPOC)
        ListLancsContasLiquidacoes = oEncerramentoService.GetLancamentosLiquidacoes(IdEscola, AnoEncerramento, False, DataInicio, DataFim)

        ' Obtém registos da conta 0152x com movimento para serem reportadas como Outros Credores         
        Dim ListLancs0152 As List(Of DTOLancamentoContaPOC) = (From x In ListLancsContasLiquidacoes
                                                               Where (x._ContaPOC.StartsWith("0152"))
                                                              ).ToList
        For Each oReg1 As DTOLancamentoContaPOC In ListLancs0152
            ' Replaces the four-character prefix, so "01523" gives "03213".
            Dim ContaPOC As String = "0321" + oReg1._ContaPOC.Remove(0, 4)
            Dim SaldoDeb As Double = oReg1._ValorCredito ' inverte lado da conta
            Dim SaldoCred As Double = oReg1._ValorDebito
            ' After the swap above, the arguments are ValorDebito, ValorCredito, ValorCredito,
            ' ValorDebito: the entry's own sides, followed by the same amounts reversed.
            ListRepost.Add(New ContasSaldam(ContaPOC, SaldoCred, SaldoDeb, SaldoDeb, SaldoCred))
        Next

        ' Obtém registos da conta 014 com movimento para serem reportadas como Outros Credores  
        Dim ListLancs014 As List(Of DTOLancamentoContaPOC) = (From x In ListLancsContasLiquidacoes
                                                              Where (x._ContaPOC.StartsWith("014"))
                                                             ).ToList
        For Each oReg1 As DTOLancamentoContaPOC In ListLancs014
            ' The prefix "014" has three characters, hence Remove(0, 3): "01412" gives "031112".
            ' An entry starting with 0152 never starts with 014, so each entry is handled by at
            ' most one of the two loops.
            Dim ContaPOC As String = "0311" + oReg1._ContaPOC.Remove(0, 3)
            Dim SaldoDeb As Double = oReg1._ValorCredito  ' inverte lado da conta
            Dim SaldoCred As Double = oReg1._ValorDebito
            ListRepost.Add(New ContasSaldam(ContaPOC, SaldoCred, SaldoDeb, SaldoDeb, SaldoCred))
        Next

        ' The result is sorted by account code, so the 0311x and 0321x lines come out grouped
        ' rather than in input order.
        Return ListRepost.OrderBy(Function(x) x.Conta).ToList
    End Function

    ''' <summary>
    ''' For every 072x/071x pair in the dictionary, moves the smaller of the 072x net credit and the
    ''' 071x net debit between the two accounts. Unlike the result function, it uses the dictionary
    ''' for every year.
    ''' </summary>
    Public Function GetContasOperacoesTesouraria(IdEscola As Integer, AnoEncerramento As Integer, DataInicio As DateTime, DataFim As DateTime) As List(Of ContasSaldam)
        Dim ListRepost As New List(Of ContasSaldam)
        Dim oBalanceteService As New MapaBalanceteService
        Dim oAnoEconService As New AnoEconomicoConfService

        'obtém PK do balancete do mês 13 do ano do encerramento
        Dim Pk_AnoEco As Integer = oAnoEconService.GetPKAnoEconomico(IdEscola, AnoEncerramento)
        Dim Mes13 As Integer = DTOContaGerenciaDados.DaMes13ParaBalancete(DataInicio)
        Dim Pk_Balancete As Integer = oBalanceteService.GetPKBalancete(IdEscola, Pk_AnoEco, Mes13, DataInicio, DataFim)
        If Pk_Balancete = 0 Then Return ListRepost 'Não existe balancete --> 0 Registos

        'Obtém dados do mapa de Balancete_POC com as contas da classe 07
        Dim ListBalancetePOC As List(Of DTOBalancetePOC)
        ListBalancetePOC = oBalanceteService.GetBalancetePOC(Pk_Balancete, AnoEncerramento, True)
        ' Only class 07 lines with a nonzero balance take part in the pairing.
        Dim ListBalancetePOC_Filter As List(Of DTOBalancetePOC) = ListBalancetePOC.FindAll(Function(x) Left(x._ContaPoc, 2).IsIn({"07"}) And ((x._SaldoCredito <> 0) Or (x._SaldoDebito <> 0)))

        'Dicionário com contas equivalentes do plano antigo e novo, da classe 07
        Dim DicPOC07 As Dictionary(Of String, String) = GetDicEquivalenciaContas07(AnoEncerramento)

        'Operações de tesouraria - obtém o saldo das contas de classe 07, resultando em contas 0721, 0722, 0724 e 0729x. As contas da classe 072 do plano anterior é que são usadas.    
        For Each LinhaPOC In DicPOC07.Keys
            Dim ContaPOC As String = LinhaPOC
            Dim ContaEquivalente As String = DicPOC07.Item(ContaPOC)
            Dim ListContasPOC As List(Of DTOBalancetePOC) = ListBalancetePOC_Filter.FindAll(Function(x) x._ContaPoc = ContaPOC)
            Dim ListContasEquivalentesPOC As List(Of DTOBalancetePOC) = ListBalancetePOC_Filter.FindAll(Function(x) x._ContaPoc = ContaEquivalente)
            If ListContasPOC.Count > 0 And ListContasEquivalentesPOC.Count > 0 Then
                ' The 072x net is credit minus debit, and its equivalent's net is debit minus
                ' credit, each rounded to two places.
                Dim SaldoCred_ As Double = UtilService.Arredonda(ListContasPOC.Sum(Function(x) x._SaldoCredito - x._SaldoDebito), 2)
                Dim SaldoDebEq_ As Double = UtilService.Arredonda(ListContasEquivalentesPOC.Sum(Function(x) x._SaldoDebito - x._SaldoCredito), 2)
                ' Takes the smaller net: 500 against 320 gives 320, and with equal values either
                ' one is used. There is no sign check, so a negative net such as -50 passes
                ' through as the amount.
                Dim SaldoMenorVal As Double = If(SaldoCred_ > SaldoDebEq_, SaldoDebEq_, SaldoCred_)
                ' The 072x line and the 071x line place the same amount in mirrored positions of
                ' the constructor, so the movement balances.
                ListRepost.Add(New ContasSaldam(ContaPOC, 0, SaldoMenorVal, SaldoMenorVal, 0))
                ListRepost.Add(New ContasSaldam(ContaEquivalente, SaldoMenorVal, 0, 0, SaldoMenorVal))
            End If
        Next

        Return ListRepost
    End Function

    ''' <summary>
    ''' Maps class 072x codes to the 071x code with the same suffix. It uses a fixed list of pairs
    ''' plus 0725/0715 codes extended with three-character prefixes that FFService returns for the
    ''' given year.
    ''' </summary>
    Public Function GetDicEquivalenciaContas07(ano As Integer) As Dictionary(Of String, String)
        ' Left returns the first three characters, or the whole string if it is shorter.
        Dim cFF119 As String = Left(FFService.GetFF_119(ano, ""), 3)
        Dim cFF121 As String = Left(FFService.GetFF_121(ano, ""), 3)
        Dim cFF123 As String = Left(FFService.GetFF_123(ano, ""), 3)
        Dim cFF129 As String = Left(FFService.GetFF_129(ano, ""), 3)
        Dim cFF243 As String = Left(FFService.GetFF_243(ano, ""), 3)
        Dim cFF282 As String = Left(FFService.GetFF_282(ano, ""), 3)
        Dim cFF288 As String = Left(FFService.GetFF_288(ano, ""), 3)
        Dim cFF483 As String = Left(FFService.GetFF_483(ano, ""), 3)
        Dim DicContas07 As New Dictionary(Of String, String)
        DicContas07.Add("072", "071")
        DicContas07.Add("0721", "0711")
        DicContas07.Add("0722", "0712")
        DicContas07.Add("0723", "0713")
        DicContas07.Add("0724", "0714")
        DicContas07.Add("0725", "0715")
        ' The indexer is used here instead of Add, so if two derived keys coincide the later one
        ' overwrites the earlier one instead of throwing. Add on the fixed keys would throw on any
        ' duplicate.
        DicContas07("0725" + cFF119) = "0715" + cFF119
        DicContas07("0725" + cFF121) = "0715" + cFF121
        DicContas07("0725" + cFF123) = "0715" + cFF123
        DicContas07("0725" + cFF129) = "0715" + cFF129
        DicContas07("0725" + cFF243) = "0715" + cFF243
        DicContas07("0725" + cFF282) = "0715" + cFF282
        DicContas07("0725" + cFF288) = "0715" + cFF288
        ' This extra 0725/0715 pair is included only from 2022.
        If ano >= 2022 Then DicContas07("0725" + cFF483) = "0715" + cFF483
        DicContas07.Add("0726", "0716")
        DicContas07.Add("0729", "0719")
        DicContas07.Add("07291", "07191")
        DicContas07.Add("07292", "07192")
        DicContas07.Add("07293", "07193")
        DicContas07.Add("07921", "07911")
        DicContas07.Add("07922", "07912")
        DicContas07.Add("07923", "07913")
        Return DicContas07
    End Function

    ''' <summary>
    ''' Runs the budget performance closing step: build the new entries, call the annulment for the
    ''' same school, year, date and period, then save.
    ''' </summary>
    Public Sub EncerraApuramentoDesempenhoOrcamental(IdEscola As Integer, AnoEncerramento As Integer, DataMovimento As Date, PBar As ProgressReporter, DataInicio As DateTime, DataFim As DateTime)
        ' PBar is optional; when it is Nothing, all progress reporting is skipped and the work
        ' still runs.
        If PBar IsNot Nothing Then PBar.SetMinMaxProgressBar(1, 3)

        Dim oEncerramentoService As New ContasEncerramentoOrcamentalService

        If PBar IsNot Nothing Then PBar.ReportProgress(1, "", "A processar lançamentos...")
        Dim ListLancsNovo As List(Of DTOLancamentoContaPOC) = oEncerramentoService.ProcessaLancamentosApuramentoDesempOrcam(IdEscola, AnoEncerramento, DataMovimento, DataInicio, DataFim)

        'Regista lancamentos
        Dim ContasService As New ContasService
        If PBar IsNot Nothing Then PBar.ReportProgress(2, "", "A gravar lançamentos...")
        ' The new entries are built before this annulment call, and the save comes after it.
        ' NomeParaLOG is passed to both the annulment and the save.
        oEncerramentoService.AnulaLancamentosApuramentoDesempOrcam(IdEscola, AnoEncerramento, DataMovimento, NomeParaLOG, DataInicio, DataFim)
        ContasService.SaveLancamentoContasPOC(IdEscola, AnoEncerramento, ListLancsNovo, True, NomeParaLOG, Nothing, Nothing)

        If PBar IsNot Nothing Then PBar.ReportProgress(3, "", "")
    End Sub

    ''' <summary>
    ''' Same build, annul, save sequence as the budget performance step, applied to the transfer of
    ''' the net result.
    ''' </summary>
    Public Sub EncerraTransferenciaResultLiquidExercicio(IdEscola As Integer, AnoEncerramento As Integer, DataMovimento As Date, PBar As ProgressReporter, DataInicio As DateTime, DataFim As DateTime)
        If PBar IsNot Nothing Then PBar.SetMinMaxProgressBar(1, 3)

        Dim oEncerramentoService As New ContasEncerramentoOrcamentalService

        If PBar IsNot Nothing Then PBar.ReportProgress(1, "", "A processar lançamentos...")
        Dim ListLancsNovo As List(Of DTOLancamentoContaPOC) = oEncerramentoService.ProcessaLancamentosTransfResultLiquid(IdEscola, AnoEncerramento, DataMovimento, DataInicio, DataFim)

        'Regista lancamentos
        Dim ContasService As New ContasService
        If PBar IsNot Nothing Then PBar.ReportProgress(2, "", "A gravar lançamentos...")
        oEncerramentoService.AnulaLancamentosTransfResultLiquid(IdEscola, AnoEncerramento, DataMovimento, NomeParaLOG, DataInicio, DataFim)
        ContasService.SaveLancamentoContasPOC(IdEscola, AnoEncerramento, ListLancsNovo, True, NomeParaLOG, Nothing, Nothing)

        If PBar IsNot Nothing Then PBar.ReportProgress(3, "", "")
    End Sub

    ''' <summary>
    ''' Same build, annul, save sequence, applied to treasury operations.
    ''' </summary>
    Public Sub EncerraOperacoesTesouraria(IdEscola As Integer, AnoEncerramento As Integer, DataMovimento As Date, PBar As ProgressReporter, DataInicio As DateTime, DataFim As DateTime)
        If PBar IsNot Nothing Then PBar.SetMinMaxProgressBar(1, 3)

        Dim oEncerramentoService As New ContasEncerramentoOrcamentalService

        If PBar IsNot Nothing Then PBar.ReportProgress(1, "", "A processar lançamentos...")
        Dim ListLancsNovo As List(Of DTOLancamentoContaPOC) = oEncerramentoService.ProcessaLancamentosOperacoesTesouraria(IdEscola, AnoEncerramento, DataMovimento, DataInicio, DataFim)

        'Regista lancamentos
        Dim ContasService As New ContasService
        If PBar IsNot Nothing Then PBar.ReportProgress(2, "", "A gravar lançamentos...")
        oEncerramentoService.AnulaLancamentosOperacoesTesouraria(IdEscola, AnoEncerramento, DataMovimento, NomeParaLOG, DataInicio, DataFim)
        ContasService.SaveLancamentoContasPOC(IdEscola, AnoEncerramento, ListLancsNovo, True, NomeParaLOG, Nothing, Nothing)

        If PBar IsNot Nothing Then PBar.ReportProgress(3, "", "")
    End Sub

End Class
End Namespace
