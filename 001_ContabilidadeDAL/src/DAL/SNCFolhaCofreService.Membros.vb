' Stands in for the SNCFolhaCofreService members its callers use.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions.Collections

Namespace DAL
Partial Public Class SNCFolhaCofreService

    ''' <summary>
    ''' SNC (2018 on) posting of a bank withdrawal into the cash sheet, after MapeadorLancamentosPoc's
    ''' earlier years: the bank account (12117 for SASE movements, 12118 for column 6, else 12111) is
    ''' credited and the cash account 118 debited for the same value.
    ''' </summary>
    Public Function ParaMovimentoBancario_Levantamento_2018(idFolhaCofre As Integer, origem As OrigemLancamento, valor As Double, dataLancamento As Date, MovimentoColuna6 As Boolean, MovimentoSase As Boolean) As List(Of DTOLancamentoContaPOC)
        Dim lista As New List(Of DTOLancamentoContaPOC)
        lista.Add(MapeadorLancamentosPoc.LancarCredito(0, idFolhaCofre, 0, 0, origem, ContaBancoFolhaCofre(MovimentoColuna6, MovimentoSase), valor, dataLancamento, ""))
        lista.Add(MapeadorLancamentosPoc.LancarDebito(0, idFolhaCofre, 0, 0, origem, "118", valor, dataLancamento, ""))
        Return lista
    End Function

    ''' <summary>
    ''' SNC (2018 on) posting of a deposit or transfer into the bank, after MapeadorLancamentosPoc's
    ''' earlier years: the bank account is debited and the cash account (112 for SASE movements, 117 for
    ''' column 6, else 111) credited; a deposit and a transfer post the same pair.
    ''' </summary>
    Public Function ParaMovimentoBancario_DeposTransf_2018(idFolhaCofre As Integer, origem As OrigemLancamento, valor As Double, dataLancamento As Date, Deposito As Boolean, MovimentoColuna6 As Boolean, MovimentoSase As Boolean) As List(Of DTOLancamentoContaPOC)
        Dim lista As New List(Of DTOLancamentoContaPOC)
        Dim contaCaixa As String = If(MovimentoSase, "112", If(MovimentoColuna6, "117", "111"))
        lista.Add(MapeadorLancamentosPoc.LancarDebito(0, idFolhaCofre, 0, 0, origem, ContaBancoFolhaCofre(MovimentoColuna6, MovimentoSase), valor, dataLancamento, ""))
        lista.Add(MapeadorLancamentosPoc.LancarCredito(0, idFolhaCofre, 0, 0, origem, contaCaixa, valor, dataLancamento, ""))
        Return lista
    End Function

    Private Shared Function ContaBancoFolhaCofre(MovimentoColuna6 As Boolean, MovimentoSase As Boolean) As String
        If MovimentoSase Then Return "12117"
        Return If(MovimentoColuna6, "12118", "12111")
    End Function

    ''' <summary>
    ''' Material requisition entry from 2018 on: the mapping of ParaEntradaRequisicaoMaterial_2023,
    ''' which already holds the year switches of 2019, 2024 and 2025.
    ''' </summary>
    Public Function ParaEntradaRequisicaoMaterial_2018(idFolhaCofre As Integer, idRequisicao As Integer, rubricas As List(Of DTORequisicaoFundosRubrica), dataLancamento As Date, UsaContaTesouro As Boolean, ValidarFF_NasGuias As Boolean) As List(Of List(Of DTOLancamentoContaPOC))
        Return ParaEntradaRequisicaoMaterial_2023(idFolhaCofre, idRequisicao, rubricas, dataLancamento, UsaContaTesouro, ValidarFF_NasGuias)
    End Function

    ''' <summary>
    ''' True when a guide must be left out of the requisition: its value is 0 or its funding source is
    ''' not one of the requisition rubrics' funding sources (listaFFsRubricas).
    ''' </summary>
    Private Function ValidarFF_ExisteNasRubricas(Ano As Integer, ValorGuia As Double, rubricas As List(Of DTORequisicaoFundosRubrica), listaFFsRubricas As List(Of String), FFGuia As String, GuiaRepSaldosOuReceita As Boolean) As Boolean
        If ValorGuia = 0 Then Return True
        Return Not listaFFsRubricas.Contains(FFGuia)
    End Function

    ''' <summary>
    ''' Balance-replacement guides of a requisition posted from 2024 on: for each non-zero line of each
    ''' guide, the treasury-operation entries of the 2018 routine (205 pair, then the returned-funds
    ''' account 12211/12214/12213 against the treasury 751 account).
    ''' </summary>
    Private Sub ParaEntradaRequisicaoMaterial_GuiasRepSaldos_2024(idFolhaCofre As Integer, idRequisicao As Integer, LGuias As List(Of DTORequisicaoFundosGuia), dataLancamento As Date, UsaContaTesouro As Boolean, Pacote As List(Of DTOLancamentoContaPOC),
                                                           LContas205 As List(Of Tuple(Of String, String, String)),
                                                           LContas751 As List(Of Tuple(Of String, String, String, String)), GuiasRAP As Boolean)
        Dim ReqFundos As New M_RequisicaoFundos(idRequisicao)
        For Each guia In LGuias
            Dim LGuiasDesc As List(Of DTOGuiaDescSaldos) = New GuiasService().GetListaGuiaDescSaldos(guia.FK_GuiaRepSaldos, ReqFundos.FK_Escola, ReqFundos.AnoEconomico, guia.FK_FonteFinanciamento, False)
            For Each desc In LGuiasDesc.Where(Function(x) x.Saldo <> 0)
                LancarGuiaOperacoesTesouraria(idFolhaCofre, idRequisicao, desc.Num_FF, desc.Rubrica, desc.Saldo, dataLancamento, Pacote, LContas205, LContas751)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Return guides of earlier years (complementary revenue guides) of a requisition: for each line of
    ''' the discriminated revenue guide, the treasury-operation entries of the 2018 balance-replacement
    ''' routine, on the guide's funding source; no 751 table is passed, so the treasury credit is left
    ''' to the 205 account.
    ''' </summary>
    Private Sub ParaEntradaRequisicaoMaterial_GuiasCompDesc_2018(idFolhaCofre As Integer, idRequisicao As Integer, LGuias As List(Of DTORequisicaoFundosGuia), dataLancamento As Date, UsaContaTesouro As Boolean, Pacote As List(Of DTOLancamentoContaPOC),
                                                          LContas205 As List(Of Tuple(Of String, String, String)))
        Dim ReqFundos As New M_RequisicaoFundos(idRequisicao)
        For Each guia In LGuias
            Dim LGDesc = New GuiasService().GetListaGuiaDescriminada(guia.FK_GuiaCompRec, ReqFundos.AnoEconomico, ReqFundos.FK_Escola, guia.FK_FonteFinanciamento, dataLancamento, Nothing)
            For Each G In LGDesc.Where(Function(x) x.Valor <> 0)
                LancarGuiaOperacoesTesouraria(idFolhaCofre, idRequisicao, guia.Nome_FF, G.ClassEc, G.Valor, dataLancamento, Pacote, LContas205, Nothing)
            Next
        Next
    End Sub

    ''' <summary>
    ''' The "11-Operacoes de tesouraria" entries of ParaEntradaRequisicaoMaterial_GuiasRepSaldos_2018 for
    ''' one guide line: debit and credit of the funding source's 205 account, then debit of the
    ''' returned-funds account and credit of the treasury 751 account (the 205 account when none), each
    ''' with the "#FF_000_00000" detail and measure of the funding source.
    ''' </summary>
    Private Sub LancarGuiaOperacoesTesouraria(idFolhaCofre As Integer, idRequisicao As Integer, ff As String, rubrica As String, valor As Double, dataLancamento As Date, Pacote As List(Of DTOLancamentoContaPOC),
                                              LContas205 As List(Of Tuple(Of String, String, String)), LContas751 As List(Of Tuple(Of String, String, String, String)))
        Dim origem = OrigemLancamento.FCREQMATE
        Dim Descr As String = origem.NomeLongo & " - " & rubrica
        Dim complemento As String = "#" & ff & "_000_00000" & UtilsSNCService.SetMedidaNaContaSNC(dataLancamento.Year, ff)

        Dim CP205 As String = ""
        Dim cp205Tuple = LContas205.FirstOrDefault(Function(x) x.Item2 = ff)
        If cp205Tuple IsNot Nothing Then CP205 = cp205Tuple.Item1

        Dim CP2121 As String = New FolhaCofreServiceNew().GetContaConfigFolhaCofre(1, dataLancamento.Year, 10, "12211", ff)
        If {FFService.GetFF_243(dataLancamento.Year, ""), FFService.GetFF_243(dataLancamento.Year, "019")}.Contains(ff) Then
            CP2121 = New FolhaCofreServiceNew().GetContaConfigFolhaCofre(1, dataLancamento.Year, 20, "12214", ff)
        End If
        If New UtilsSNCService().CheckFFAseParaSNC(ff, dataLancamento.Year) Then
            CP2121 = New FolhaCofreServiceNew().GetContaConfigFolhaCofre(1, dataLancamento.Year, 30, "12213", ff)
        End If

        Dim CPTesouro As String = CP205
        If LContas751 IsNot Nothing Then
            Dim cpTesouroTuple = LContas751.FirstOrDefault(Function(x) x.Item3 = ff)
            If cpTesouroTuple IsNot Nothing Then CPTesouro = cpTesouroTuple.Item1
        End If

        Pacote.Add(MapeadorLancamentosPoc.LancarDebito(0, idFolhaCofre, idRequisicao, Nothing, origem, CP205 & If(Not CP205.Contains("#"), complemento, ""), valor, dataLancamento, Descr, -2))
        Pacote.Add(MapeadorLancamentosPoc.LancarCredito(0, idFolhaCofre, idRequisicao, Nothing, origem, CP205 & If(Not CP205.Contains("#"), complemento, ""), valor, dataLancamento, Descr, -2))
        Pacote.Add(MapeadorLancamentosPoc.LancarDebito(0, idFolhaCofre, idRequisicao, Nothing, origem, CP2121 & If(Not CP2121.Contains("#"), complemento, ""), valor, dataLancamento, Descr, -2))
        Pacote.Add(MapeadorLancamentosPoc.LancarCredito(0, idFolhaCofre, idRequisicao, Nothing, origem, CPTesouro & If(Not CPTesouro.Contains("#"), complemento, ""), valor, dataLancamento, Descr, -2))
    End Sub

    ''' <summary>
    ''' SNC (2018 on) counterpart of MapeadorLancamentosPoc.ParaReceita for columns 5 and 6 of the cash
    ''' sheet, after its 2016-2017 branch: column 6 debits ContaDebito and credits 2517211; column 5
    ''' debits the receivables' column-5 accounts, then receives on ContaDebito (12117 when an instalment
    ''' is registered in ASE) against the instalment account 26831x and the clients account (the class 2
    ''' lines moved to the receivable's own account), and credits the column-5 accounts of the economic
    ''' classification.
    ''' </summary>
    Public Function CreateLancamentosPOCFolhaCofre_Col56_2018(idFolhaCofre As Integer, Coluna6 As Boolean, rubrica As String, valor As Double, dataLancamento As Date, descricao As String, LDTOReceitasNC As List(Of DTOReceitaNaoCobrada), ContaDebito As String) As List(Of List(Of DTOLancamentoContaPOC))
        Dim LL As New List(Of List(Of DTOLancamentoContaPOC))
        Dim L As New List(Of DTOLancamentoContaPOC)
        Const ContaClientes As String = "211"

        If Coluna6 Then
            Dim origem As OrigemLancamento = OrigemLancamento.FCRECCOL6
            L.Add(MapeadorLancamentosPoc.LancarDebito(0, idFolhaCofre, 0, 0, origem, ContaDebito, valor, dataLancamento, descricao))
            L.Add(MapeadorLancamentosPoc.LancarCredito(0, idFolhaCofre, 0, 0, origem, "2517211", valor, dataLancamento, descricao))
            LL.Add(L)
            Return LL
        End If

        Dim origemC5 As OrigemLancamento = OrigemLancamento.FCRECCOL5
        If LDTOReceitasNC Is Nothing Then LDTOReceitasNC = New List(Of DTOReceitaNaoCobrada)
        Dim ff As String = "0"
        If LDTOReceitasNC.Count > 0 Then ff = LDTOReceitasNC(0)._FonteFinanciamento

        For Each reccob As DTOReceitaNaoCobrada In LDTOReceitasNC
            For Each rub As String In MapeadorLancamentosPoc.BuildMapaRubricasReceitaColuna5(dataLancamento.Year, ff, reccob).Try(rubrica.GetClassifReceitaParaPOC(), {})
                L.Add(MapeadorLancamentosPoc.LancarDebito(0, idFolhaCofre, 0, 0, origemC5, rub, reccob._Valor, dataLancamento, descricao))
            Next
        Next

        Dim totalParcelasPagas As Double = LDTOReceitasNC.Where(Function(x) x._RegistoASE = True AndAlso x._FKTipoMovimentoFolhaCofreASE = 1).Sum(Function(x) x._Valor)
        If totalParcelasPagas <> 0 Then
            Dim pf As String = "268315"
            Dim rr As String = Left(ff, 3)
            If rr = FFService.GetFF_123(dataLancamento.Year, "") Then
                pf = "268312"
            ElseIf rr = FFService.GetFF_243(dataLancamento.Year, "") Then
                pf = "268313"
            ElseIf rr = FFService.GetFF_119(dataLancamento.Year, "") Then
                pf = "268317"
            End If
            Dim diferenca As Double = UtilService.Arredonda(valor - totalParcelasPagas, 2)
            L.Add(MapeadorLancamentosPoc.LancarDebito(0, idFolhaCofre, 0, 0, origemC5, "12117", valor, dataLancamento, descricao))
            L.Add(MapeadorLancamentosPoc.LancarCredito(0, idFolhaCofre, 0, 0, origemC5, pf, UtilService.Arredonda(totalParcelasPagas, 2), dataLancamento, (New ContasService).GetDescricaoContaPOCE(pf, dataLancamento.Year)))
            If diferenca > 0 Then
                L.Add(MapeadorLancamentosPoc.LancarCredito(0, idFolhaCofre, 0, 0, origemC5, ContaClientes, diferenca, dataLancamento, descricao))
            End If
        Else
            L.Add(MapeadorLancamentosPoc.LancarCredito(0, idFolhaCofre, 0, 0, origemC5, ContaClientes, valor, dataLancamento, descricao))
            L.Add(MapeadorLancamentosPoc.LancarDebito(0, idFolhaCofre, 0, 0, origemC5, ContaDebito, valor, dataLancamento, descricao))
        End If

        ' As in ParaReceita, the class 2 lines other than the 25 budget ones go to the receivable's own
        ' account: the first class 2 posting of the (first) receivable that is not an annulment nor annulled.
        Dim l2 As List(Of DTOLancamentoContaPOC) = New ReceitaNaoCobradaService().GetLancamentoContaPOC_ReceitasNC(LDTOReceitasNC.Select(Function(x) x._PKReceitaNaoCobrada).FirstOrDefault(), dataLancamento.Year)
        Dim cpre As String = l2.Where(Function(x) x._ContaPOC.StartsWith("2") AndAlso x._AnulacaoDePK = 0 AndAlso Not l2.Exists(Function(y) y._AnulacaoDePK = x._PKLancamentoConta)).Select(Function(x) Split(x._ContaPOC, "#")(0)).FirstOrDefault()
        If cpre <> "" Then
            For Each lanc In L.Where(Function(x) x._ContaPOC.StartsWith("2") AndAlso Not x._ContaPOC.StartsWith("25"))
                lanc._ContaPOC = cpre
            Next
        End If

        For Each reccob As DTOReceitaNaoCobrada In LDTOReceitasNC
            For Each c As String In MapeadorLancamentosPoc.BuildMapaRubricasReceitaColuna5(dataLancamento.Year, ff, reccob).Try(rubrica.GetClassifReceitaParaPOC(), {})
                L.Add(MapeadorLancamentosPoc.LancarCredito(0, idFolhaCofre, 0, 0, origemC5, c, reccob._Valor, dataLancamento, descricao))
            Next
        Next

        ' As in ParaReceita, a negative credit becomes a debit of its absolute value and the reverse
        ' (each line has one side, so SNCCompromissoService.TrocaSinais gives the same).
        SNCCompromissoService.TrocaSinais(L)

        LL.Add(L)
        Return LL
    End Function

End Class
End Namespace
