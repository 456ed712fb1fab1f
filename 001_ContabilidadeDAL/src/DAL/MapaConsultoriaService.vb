' Builds the placeholder-to-text dictionary for the C093 consultancy report of one school,
' economic year and month. GetValoresRelatorioConsultoriaC093 first loads its sources: POC
' postings, balancete, folha de cofre, encargos, receitas not collected, salary sheets and guias.
' It derives a cumulative posting list and an opening posting list from them and hands everything
' to one Preenche… method per account group. Each of those methods returns its own small
' dictionary of bracketed keys, and the caller merges them into one result. Most pair a ledger
' total with an independent figure and write "coincide"/"não coincide" or "correto"/"incorreto"
' from an exact equality test, while the private helpers at the end load, group and total postings
' and query an inventory service over HTTP.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.UiExtensions
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Collections
Imports MilaLia.Core.Extensions.Data
Imports RestSharp

Namespace DAL
''' <summary>
''' Has no fields: every method creates the services it needs. Calls therefore share no state, and
''' the only order that matters is the sequence inside GetValoresRelatorioConsultoriaC093.
''' </summary>
Public Class MapaConsultoriaService

  ''' <summary>
  ''' Gathers all source data first and then fills the placeholders group by group. Mes must be 1 to
  ''' 12 because Date values are built from it. Every month filter compares only .Month and never
  ''' the year. Keys added with Add must not repeat, while keys set through the indexer at the end
  ''' overwrite any earlier value.
  ''' </summary>
  Public Function GetValoresRelatorioConsultoriaC093(IdEscola As Integer, AnoEconomico As Integer, Mes As Integer, UsaASE As Boolean, EndPointCIBE As String, NomeEscola As String, DataImpressao As Date) As Dictionary(Of String, String)

    Dim Retorno As New Dictionary(Of String, String)

    Dim anoService As New AnoEconomicoConfService
    ' IDAno is read only near the end, to look up when the balancete for Mes was last saved.
    Dim IDAno As Integer = anoService.GetPKAnoEconomico(IdEscola, AnoEconomico)

    Dim ContasService As New ContasService
    ' Account code to description lookup. Every "_ver_descricao_plano_de_contas" placeholder
    ' prefixes a code to its entry here.
    Dim DcContas As Dictionary(Of String, String) = ContasService.GetContas(IdEscola, False, AnoEconomico).ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)

    Dim BalService As New BalanceteService
    Dim LstBalancete As List(Of DTOBalancete) = BalService.GetBalancete(IdEscola, AnoEconomico, Mes, False, UsaASE)

    Dim SaldosAE As DTOSaldosAnoEconomico = anoService.PreencheDTOSaldos(AnoEconomico, IdEscola)

    Dim NomeMes As String = UtilService.NomeDoMes(Mes)

    ' All postings of the school in classes 1–5 and 8 that survive the annulment filters,
    ' ungrouped and with their encargo links kept.
    Dim LstLancamentosPOC As List(Of DTOLancamentoContaPOC) = GetLancamentos(IdEscola, AnoEconomico)

    ' Grouping by normalized account, posting type and month keeps each merged DTO's non-amount
    ' fields from the first posting of its group. In BDSaldos, only the amounts and the account
    ' code describe the whole group.
    Dim BDSaldos As List(Of DTOLancamentoContaPOC) = AgrupaLancamentosPorContaTipoMes(LstLancamentosPOC)

    ' Cumulative postings up to and including Mes: for Mes 4, the groups of months 1 to 4 stay in.
    ' Helpers receive this as LstLancAteAoMes and compute closing balances from it.
    Dim LstLancSI As List(Of DTOLancamentoContaPOC) = BDSaldos.FindAll(Function(x) x._DataLancamento.Month <= Mes)
    ' Opening-balance postings of any month. Helpers receive this under the name LstLancSI and use
    ' it for the "_movimentos _abertura" figures.
    Dim LstLancSI_Abertura As List(Of DTOLancamentoContaPOC) = BDSaldos.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.SALDOSINICIASV2.NomeReduzido)

    ' Receitas are trimmed to dates whose month is at most Mes, the same cumulative cut as the
    ' postings.
    Dim LstReceitasNaoCobradas As List(Of DTOReceitaNaoCobrada) = (New ReceitaNaoCobradaService).GetReceitasNaoCobradas(IdEscola, AnoEconomico).FindAll(Function(x) x._DataReceita.Month <= Mes)
    ' Only encargos whose commitment date falls in a month up to Mes are kept, so every
    ' encargo-based figure below is cumulative up to that month.
    Dim LstEncargos As List(Of DTOEncargo) = (New EncargosService).GetEncargo(IdEscola, AnoEconomico, UsaASE).FindAll(Function(x) CDateMinha(x.Data_Compromisso).Month <= Mes)

    'ENCARGOS COM RDF POR PAGAR
    Dim LstEncargosRDFPorPagar As List(Of DTOEncargo) = LstEncargos.FindAll(Function(x) x.Numero_RDF > 0 AndAlso Not IsDate(x.Data_Pagamento))
    ' RDF postings on class 2 accounts are taken from the ungrouped list. A grouped DTO keeps only
    ' the first posting's _FKEncargo/_FKEncargoSASE, so matching against the grouped list would
    ' lose links.
    Dim LstLancRDF As List(Of DTOLancamentoContaPOC) = LstLancamentosPOC.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.RDF.NomeReduzido AndAlso Left(x._ContaPOC, 1) = "2")
    Dim LstLancRDF_Encargo As List(Of DTOLancamentoContaPOC) = LstLancRDF.FindAll(Function(x) x._FKEncargo > 0)
    Dim LstLancRDF_EncargoSASE As List(Of DTOLancamentoContaPOC) = LstLancRDF.FindAll(Function(x) x._FKEncargoSASE > 0)
    ' Unpaid RDF encargos are split by origin. Those without an ASE link are matched by their own
    ' PK, and those with one by FKEncargoSASE, each against the corresponding posting field.
    Dim PKsEncargos As New HashSet(Of Integer)(LstEncargosRDFPorPagar.FindAll(Function(x) x.FKEncargoSASE = 0).Select(Function(x) x.PK_Encargo))
    Dim PKsEncargosSASE As New HashSet(Of Integer)(LstEncargosRDFPorPagar.FindAll(Function(x) x.FKEncargoSASE > 0).Select(Function(x) x.FKEncargoSASE))
    ' The combined list holds the class 2 RDF postings of encargos still unpaid up to Mes.
    ' PreencheValoresConta22 and PreencheValoresConta271 each take the slice for their account
    ' prefix.
    Dim LstLancamentosEncPorPagar As List(Of DTOLancamentoContaPOC) = LstLancRDF_Encargo.FindAll(Function(x) PKsEncargos.Contains(x._FKEncargo))
    LstLancamentosEncPorPagar.AddRange(LstLancRDF_EncargoSASE.FindAll(Function(x) PKsEncargosSASE.Contains(x._FKEncargoSASE)))

    'FOLHA DE COFRE ATE AO FIM DO MES
    Dim FolhaCofreService As New FolhaCofreService
    ' Last calendar day of Mes. Date.DaysInMonth accounts for leap years, so Mes 2 gives day 29 in
    ' a leap year and 28 otherwise.
    Dim DataFimMes As New Date(AnoEconomico, Mes, Date.DaysInMonth(AnoEconomico, Mes))
    ' The cut-off goes to the service as text in the current culture's short date format, so it
    ' has to be read back under the same culture. The previous balance's Escola_Debito and
    ' Caixa_Credito then seed the sheet fetched below.
    Dim DtoSaldoAnteriorFolhaCofre As DTOFolhaCofre = FolhaCofreService.GetSaldoAnteriorFolhaCofre(IdEscola, AnoEconomico, DataFimMes.ToShortDateString, False)
    Dim SIEscola As Double = DtoSaldoAnteriorFolhaCofre.Escola_Debito
    Dim SICaixa As Double = DtoSaldoAnteriorFolhaCofre.Caixa_Credito
    Dim LstFolhaCofre As List(Of DTOFolhaCofre) = FolhaCofreService.GetFolhaCofre(IdEscola, AnoEconomico, DataFimMes.ToShortDateString, SIEscola, SICaixa)

    'GUIAS E FOLHAS DE VENCIMENTOS POR PAGAR
    Dim VencService As New VencimentosService
    Dim TabService As New TabelasService
    Dim PKFF111 As Integer = TabService.GetPKFonteFinanciamentoPeloNumero(AnoEconomico, FFService.GetFF_111(AnoEconomico, ""))
    ' Keeps guias de desconto with no valid payment date, then narrows them to guia dates whose
    ' month is at most Mes. The result is used for accounts 24 and 278.
    Dim LstLancamentosEncPorPagarAE As List(Of InovarServices.DALDTOs.DTOGuiaDescontoVencimento) = VencService.GetGuiasVencimentosPorPagar(IdEscola, AnoEconomico).FindAll(Function(x) Not IsDate(x.Data_Pagamento))
    LstLancamentosEncPorPagarAE = LstLancamentosEncPorPagarAE.FindAll(Function(x) CDateMinha(x.Data_Guia).Month <= Mes)

    Dim UtilFolhas As New InovarServices.Pessoal.UtilVencimentosFolhas
    ' Salary sheets are fetched per funding-source string. CInt(FF) needs each string to be
    ' numeric, otherwise it throws InvalidCastException.
    Dim LstFFsVencimentos As List(Of String) = {FFService.GetFF_111(AnoEconomico, ""), VencimentosService.GetFF242(AnoEconomico)}.ToList
    Dim LFVencimentoPagar As New List(Of InovarServices.DALDTOs.DTOFolhaVencimentosDescontos)
    For Each FF As String In LstFFsVencimentos
      Dim LstFolhas As List(Of InovarServices.DALDTOs.DTOFolhaVencimentosDescontos) = UtilFolhas.GetFolhasVencimentosParaPagamento(IdEscola, AnoEconomico, CInt(FF), False)
      ' Only sheets without a valid payment date stay. The combined list feeds accounts 23 and 24,
      ' split on the "ENTIDADE PATRONAL" text.
      LstFolhas = LstFolhas.FindAll(Function(x) Not IsDate(x.Data_Pagamento))
      LFVencimentoPagar.AddRange(LstFolhas)
    Next

    ' Each Preenche… call builds its own dictionary from the lists above and is merged in turn.
    ' None of them reads Retorno, so their order only matters where two return the same key.
    Retorno.Merge(PreencheDadosGerais(AnoEconomico, NomeMes, LstLancSI_Abertura, LstBalancete, SaldosAE, NomeEscola, DataImpressao), True)
    Retorno.Merge(PreencheValoresConta11(LstLancSI, LstLancSI_Abertura, DcContas, LstFolhaCofre), True)
    Retorno.Merge(PreencheValoresConta12(LstLancSI, LstLancSI_Abertura, DcContas, LstFolhaCofre), True)
    Retorno.Merge(PreencheValoresConta20(IdEscola, AnoEconomico, Mes, LstLancSI, LstLancSI_Abertura, DcContas), True)
    Retorno.Merge(PreencheValoresConta211_212(LstLancSI, LstLancSI_Abertura, DcContas, LstReceitasNaoCobradas, LstEncargos), True)
    Retorno.Merge(PreencheValoresConta218(IdEscola, AnoEconomico, Mes, UsaASE, LstLancSI, LstLancSI_Abertura, DcContas, LstEncargos), True)
    Retorno.Merge(PreencheValoresConta22(LstLancSI, LstLancSI_Abertura, DcContas, LstLancamentosEncPorPagar), True)
    Retorno.Merge(PreencheValoresConta23(LFVencimentoPagar, LstLancSI, LstLancSI_Abertura, DcContas), True)
    Retorno.Merge(PreencheValoresConta24(LFVencimentoPagar, LstLancamentosEncPorPagarAE, LstLancSI, LstLancSI_Abertura, DcContas), True)
    Retorno.Merge(PreencheValoresConta271(LstLancSI, LstLancSI_Abertura, DcContas, LstLancamentosEncPorPagar), True)

    Retorno.Merge(PreencheDadosConta278(AnoEconomico, Mes, LstLancamentosEncPorPagarAE, LstLancSI, LstLancSI_Abertura, DcContas), True)

    Retorno.Merge(PreencheDadosConta3(IdEscola, AnoEconomico, Mes, LstLancSI, LstLancSI_Abertura, DcContas, UsaASE), True)
    Retorno.Merge(PreencheValoresConta4(LstLancSI, LstLancSI_Abertura, DcContas, AnoEconomico, Mes, EndPointCIBE), True)
    Retorno.Merge(PreencheValoresConta5(LstLancSI, LstLancSI_Abertura, DcContas), True)
    Retorno.Merge(PreencheValoresConta81(LstLancSI, LstLancSI_Abertura, DcContas), True)

    Retorno.Merge(PreencheDadosMesBalanceteCaixa_FolhaCofre(IdEscola, AnoEconomico, UsaASE), True)

    ' Dictionary.Add throws ArgumentException on an existing key, so no merged helper may produce
    ' this key.
    Retorno.Add("[preencher_mes]", NomeMes)

    'opção_nãoseencontragravado _ foigravadonodiadata_gravacao_balancete
    Dim MapaBalService As New MapaBalanceteService
    Dim ultimadatamodificacao As Date = MapaBalService.GetDataModificacaoBalancete(IdEscola, IDAno, Mes, Nothing, Nothing)

    ' In Visual Basic, comparing a Date with Nothing compares it with the default Date value. A
    ' default result therefore yields "não se encontra gravado"; any other date is printed as
    ' dd-MM-yyyy.
    Dim valor As String = If(ultimadatamodificacao = Nothing, "não se encontra gravado", "foi gravado no dia " + ultimadatamodificacao.ToString("dd-MM-yyyy"))
    Retorno.Add("[opção_nãoseencontragravado _ foigravadonodiadata_gravacao_balancete]", valor)

    Retorno.Merge(PreencheDadosOrcamento(IdEscola, AnoEconomico, UsaASE), True)

    Retorno.Merge(PreencheDadosReconciliacaoBancaria(IdEscola, AnoEconomico, Mes), True)
    'foi recalculado ou não foi recalculado
    Dim MesUltimoRecalculo As Integer = ContabilidadeDAL.DALContab.DB.Select("MAX(MONTH(ModifiedOn)) AS Mes").From(ContabilidadeDAL.DALContab.D_POCEFundosDisponiveis.Schema).Where(ContabilidadeDAL.DALContab.D_POCEFundosDisponiveis.Columns.Ano).IsEqualTo(AnoEconomico).ExecuteScalar(Of Integer)()

    ' MesUltimoRecalculo is the highest month of ModifiedOn among the D_POCEFundosDisponiveis rows
    ' for the year, and only that month is compared. Example: a last change in month 3 with Mes 5
    ' gives 3 < 5, so "não foi recalculado"; with Mes 3 or lower it reads "foi recalculado".
    If MesUltimoRecalculo < Mes Then
      Retorno("[foi recalculado/não foi recalculado]") = "não foi recalculado"
    Else
      Retorno("[foi recalculado/não foi recalculado]") = "foi recalculado"
    End If

    Return Retorno

  End Function

  ''' <summary>
  ''' Checks the bank reconciliation for Mes and emits one key, "[RB_correta_incorreta]". One side
  ''' is the cash balance carried into the next month minus the bank-side adjustments. The other is
  ''' the net of folha de cofre movements dated from that next month on, or undated.
  ''' </summary>
  Private Function PreencheDadosReconciliacaoBancaria(IdEscola As Integer, AnoEconomico As Integer, Mes As Integer) As Dictionary(Of String, String)
    Dim Retorno As New Dictionary(Of String, String)

    ' First day of the month after Mes. DateAdd rolls the year over, so Mes 12 gives the first of
    ' January of the following year.
    Dim DataPartida As Date = DateAdd(DateInterval.Month, 1, New Date(AnoEconomico, Mes, 1).Date)

    Dim FolhaCofreService As New FolhaCofreService()
    Dim RBService As New RecBancService()

    Dim RecMes As ContabilidadeDAL.DALContab.R_RecMes = RBService.JaExisteMesAno(Mes, AnoEconomico, IdEscola)

    ' When there is no reconciliation record for the month, PK 0 is passed to the deposit lookup.
    Dim PkRecMes As Integer = If(RecMes Is Nothing, 0, RecMes.PK_RecMes)

    'SALDO INICIAL DO CAIXA/ FOLHA DE COFRE
    Dim DtOSaldoAnteriorFolhaCofre As DTOFolhaCofre = FolhaCofreService.GetSaldoAnteriorFolhaCofre(IdEscola, AnoEconomico, DataPartida.ToShortDateString, False)
    ' Caixa_Credito of the balance carried into DataPartida is the cash figure on the left side of
    ' the check.
    Dim SICaixa As Double = DtOSaldoAnteriorFolhaCofre.Caixa_Credito

    'RECONCILIACAO BANCARIA
    '-------------------
    '1 SALDO CONTA BANCARIA   
    '1.1 DEPOSITOS NAO REGISTADOS(+)
    Dim LstDepositos As List(Of DTODeposito) = RBService.GetListaDepositos(PkRecMes, AnoEconomico, Mes)
    Dim DepositosNaoRegistrados As Double = UtilService.Arredonda(LstDepositos.Sum(Function(x) x.Valor), 2)
    '1.2 DIFERENCAS
    Dim LstDiferencas As List(Of DTODiferenca) = RBService.GetListaDiferencas(Mes, AnoEconomico, IdEscola, True)
    Dim TotalDiferencas As Double = 0
    ' DataLimite equals DataPartida and splits entries into those before the next month and those
    ' from it on.
    Dim DataLimite As Date = DateAdd(DateInterval.Month, 1, New Date(AnoEconomico, Mes, 1))
    For Each Dif As DTODiferenca In LstDiferencas
      ' A difference annulled before DataLimite is ignored. One annulled later, or with a blank
      ' DataAnulacao, still counts.
      If Trim(Dif.DataAnulacao) <> "" AndAlso CDateMinha(Dif.DataAnulacao).Date < DataLimite.Date Then Continue For
      ' Tipo "+" adds and any other value subtracts. Example: +100, -30 and a +50 annulled inside
      ' the month give 70.
      If Dif.Tipo = "+" Then
        TotalDiferencas += Dif.Valor
      Else ' -
        TotalDiferencas -= Dif.Valor
      End If
    Next
    TotalDiferencas = UtilService.Arredonda(TotalDiferencas, 2)
    Dim SaldoBanco As Double = UtilService.Arredonda(DepositosNaoRegistrados + TotalDiferencas, 2)

    ' Example: SICaixa 1000 and SaldoBanco 70 give 930.
    Dim SomaDifsDebito_Antigas As Double = UtilService.Arredonda(SICaixa - SaldoBanco, 2)


    'GUIAS PAGAS/RDFS NA FOLHA DE COFRE
    Dim ListDTOMovFC As List(Of DTOMovRecBank) = RBService.GetListaMovimentosFolhaCofre(Mes, AnoEconomico, IdEscola, True)
    Dim TotalDebitos As Double = 0
    Dim TotalCreditos As Double = 0
    For Each Mov As DTOMovRecBank In ListDTOMovFC
      ' A DataMov longer than five characters is parsed, and the movement is skipped when it falls
      ' before DataLimite. Shorter or empty dates are not parsed, so those movements always count.
      If Len(Mov.DataMov) > 5 Then
        Dim DMov As Date = CDateMinha(Mov.DataMov)
        If DMov < DataLimite Then Continue For
      End If
      TotalDebitos += Mov.Debito
      TotalCreditos += Mov.Credito
    Next
    ' Continuing the example, credits 1200 and debits 270 give 930, equal to
    ' SomaDifsDebito_Antigas, so "correta". Both sides pass through Arredonda with 2 before the
    ' exact Double comparison.
    Dim SUBTOTAL As Double = UtilService.Arredonda(TotalCreditos - TotalDebitos, 2)
    Retorno.Add("[RB_correta_incorreta]", If(SomaDifsDebito_Antigas = SUBTOTAL, "correta", "incorreta"))

    Return Retorno
  End Function

  ''' <summary>
  ''' Header placeholders plus two checks of the year's opening cash balance
  ''' (SaldosAE.SaldoInicial). It is compared with the total of the balancete "saldo ano anterior"
  ''' column and with the opening debit-minus-credit of accounts starting with 12. Here LstLancSI is
  ''' the opening-postings list.
  ''' </summary>
  Private Function PreencheDadosGerais(AnoEconomico As Integer, NomeMes As String, LstLancSI As List(Of DTOLancamentoContaPOC), Bal As List(Of DTOBalancete), SaldosAE As DTOSaldosAnoEconomico, NomeEscola As String, DataImpressao As Date) As Dictionary(Of String, String)
    Dim Retorno As New Dictionary(Of String, String)

    Dim SaldoAnoAnterior As Double = Arredonda(Bal.Sum(Function(x) x.Saldo_AnoAnterior), 2)
    ' Total31 is the opening debit-minus-credit of accounts starting with 12, the same figure
    ' written to the conta 12 placeholder below.
    Dim Total31 As Double = GetTotalLancSI(LstLancSI, {"12"}.ToList, False)
    Retorno.Add("[nome_da_escola]", NomeEscola)
    Retorno.Add("[mês_e_ano]", NomeMes & " de " & AnoEconomico)
    Retorno.Add("[ultimo_dia_do_mes_reporte]", "")
    Retorno.Add("[data_do_dia_da_impressão]", DataImpressao.To_ddmmyyyy_ZeroPadded)
    Retorno.Add("[saldo_diversos_ano_económico_Ano_e_Saldo_inicial_Caixa]", SaldosAE.SaldoInicial.ToString("n"))
    Retorno.Add("[mapas_balancete_Total_da_coluna_saldo_ano_anterior]", SaldoAnoAnterior.ToString("n"))
    Retorno.Add("[Mapas_conta_correntes_coluna_saldo_inicial_conta 12]", GetTotalLancSI(LstLancSI, {"12"}.ToList, False).ToString("n"))
    ' Both checks use exact equality, so any difference at all gives "não coincide".
    Retorno.Add("[SIFC_SIBalancete_coincide/não coincide]", If(SaldosAE.SaldoInicial = SaldoAnoAnterior, "coincide", "não coincide"))
    Retorno.Add("[SIFC_SISNC_coincide/não coincide]", If(SaldosAE.SaldoInicial = Total31, "coincide", "não coincide"))
    Retorno.Add("[mês]", NomeMes)

    Return Retorno
  End Function

  ''' <summary>
  ''' Compares the closing balance of accounts starting with 11 up to Mes with a cash figure derived
  ''' from the folha de cofre lines up to the end of Mes.
  ''' </summary>
  Private Function PreencheValoresConta11(LstLancAteAoMes As List(Of DTOLancamentoContaPOC), LstLancSI As List(Of DTOLancamentoContaPOC), DcContas As Dictionary(Of String, String), LstFolhaCofre As List(Of DTOFolhaCofre)) As Dictionary(Of String, String)
    Dim Retorno As New Dictionary(Of String, String)

    'VALOR MENOS NUMERARIO QUE O CAIXA TEM EM MAO
    Dim SomaDebitoEscola As Double = 0
    Dim SomaCreditoEscola As Double = 0
    Dim SomaDebitoCaixa As Double = 0
    Dim SomaCreditoCaixa As Double = 0
    ' Carried-forward lines (Linha_SaldoAnterior) add all four columns. Other lines add one column
    ' chosen by Coluna_Caixa: D3–D7 to escola debit, C3–C7 and C to escola credit, D8 to caixa
    ' debit and C8 to caixa credit. Any other code is ignored.
    For Each Linha As DTOFolhaCofre In LstFolhaCofre
      If Linha.Linha_SaldoAnterior Then
        SomaDebitoEscola += Linha.Escola_Debito
        SomaCreditoEscola += Linha.Escola_Credito

        SomaDebitoCaixa += Linha.Caixa_Debito
        SomaCreditoCaixa += Linha.Caixa_Credito
      Else
        Select Case Linha.Coluna_Caixa
          Case "D3", "D4", "D5", "D6", "D7"
            SomaDebitoEscola += Linha.Escola_Debito
          Case "C3", "C4", "C5", "C6", "C7", "C"
            SomaCreditoEscola += Linha.Escola_Credito
          Case "D8" 'Numerário nas mãos do caixa
            SomaDebitoCaixa += Linha.Caixa_Debito
          Case "C8" 'numerário nas mãos da escola
            SomaCreditoCaixa += Linha.Caixa_Credito
        End Select
      End If

    Next
    ' Example: escola debits 1500 and credits 400 give ValorEscola 1100, and caixa credits 800 and
    ' debits 300 give ValorCaixa 500. The sheet figure is 1100 - 500 = 600, compared exactly with
    ' TotalSaldo11.
    Dim ValorEscola As Double = SomaDebitoEscola - SomaCreditoEscola
    Dim ValorCaixa As Double = SomaCreditoCaixa - SomaDebitoCaixa
    Dim TotalSaldo11 As Double = GetTotalLancSF(LstLancAteAoMes, {"11"}.ToList, False)
    Dim ValorFolhaNumerario As Double = UtilService.Arredonda(ValorEscola - ValorCaixa, 2)

    Retorno.Add("[11_ver_descricao_plano_de_contas]", "11 - " & DcContas.Try("11", ""))
    Retorno.Add("[contas_comecadas_por _11_D-C_movimentos _abertura]", GetTotalLancSI(LstLancSI, {"11"}.ToList, False).ToString("n"))
    Retorno.Add("[contas_comecadas_por_11_D-C_do_balancete_contas_coluna_saldo_final_do_mes_em_analise]", GetTotalLancSF(LstLancAteAoMes, {"11"}.ToList, False).ToString("n"))
    Retorno.Add("[valor_em_numerario_folha_de_cofre_no_ultimo_dia_do_mes_em_analise]", ValorFolhaNumerario.ToString("n"))
    Retorno.Add("[11_coincide_ou_11_nao_coincide]", If(TotalSaldo11 = ValorFolhaNumerario, "coincide", "não coincide"))

    Return Retorno
  End Function

  ''' <summary>
  ''' Deposit-side check: the closing debit-minus-credit of accounts starting with 12 against the
  ''' folha de cofre caixa columns only.
  ''' </summary>
  Private Function PreencheValoresConta12(LstLancAteAoMes As List(Of DTOLancamentoContaPOC), LstLancSI As List(Of DTOLancamentoContaPOC), DcContas As Dictionary(Of String, String), LstFolhaCofre As List(Of DTOFolhaCofre)) As Dictionary(Of String, String)
    Dim Retorno As New Dictionary(Of String, String)

    'VALOR MENOS NUMERARIO QUE O CAIXA TEM EM MAO EM DEPOSITO
    Dim SomaDebitoCaixa As Double = 0
    Dim SomaCreditoCaixa As Double = 0
    ' Carried-forward lines add both caixa columns; other lines count only D8 debits and C8
    ' credits.
    For Each Linha As DTOFolhaCofre In LstFolhaCofre
      If Linha.Linha_SaldoAnterior Then
        SomaDebitoCaixa += Linha.Caixa_Debito
        SomaCreditoCaixa += Linha.Caixa_Credito
      Else
        Select Case Linha.Coluna_Caixa
          Case "D8" 'Numerário nas mãos do caixa
            SomaDebitoCaixa += Linha.Caixa_Debito
          Case "C8" 'numerário nas mãos da escola
            SomaCreditoCaixa += Linha.Caixa_Credito
        End Select
      End If

    Next
    ' Caixa credit minus debit: credits 800 and debits 300 give 500.
    Dim ValorFolhaDeposito As Double = SomaCreditoCaixa - SomaDebitoCaixa
    Dim TotalSaldo12 As Double = GetTotalLancSF(LstLancAteAoMes, {"12"}.ToList, False)
    ValorFolhaDeposito = UtilService.Arredonda(ValorFolhaDeposito, 2)

    Retorno.Add("[12_ver_descricao_plano_de_contas]", "12 - " & DcContas.Try("12", ""))
    Retorno.Add("[contas_comecadas_por _12_D-C_movimentos _abertura]", GetTotalLancSI(LstLancSI, {"12"}.ToList, False).ToString("n"))
    Retorno.Add("[contas_comecadas_por_12_D-C_do_balancete_contas_coluna_saldo_final_do_mes_em_analise]", TotalSaldo12.ToString("n"))
    Retorno.Add("[valor_em_deposito_folha_de_cofre_no_ultimo_dia_do_ mês_em_analise]", ValorFolhaDeposito.ToString("n"))
    Retorno.Add("[12_coincide_ou_12_nao_coincide]", If(TotalSaldo12 = ValorFolhaDeposito, "coincide", "não coincide"))

    Return Retorno
  End Function

  ''' <summary>
  ''' Same layout as the other account blocks, for accounts starting with 20. It writes the
  ''' description, the opening total, the closing total to Mes and the comparison with
  ''' VerificarRequisicoes.
  ''' </summary>
  Private Function PreencheValoresConta20(IdEscola As Integer, AnoEconomico As Integer, Mes As Integer, LstLancAteAoMes As List(Of DTOLancamentoContaPOC), LstLancSI As List(Of DTOLancamentoContaPOC), DcContas As Dictionary(Of String, String)) As Dictionary(Of String, String)
    Dim Retorno As New Dictionary(Of String, String)

    Dim TotalSaldo20 As Double = GetTotalLancSF(LstLancAteAoMes, {"20"}.ToList, False)
    Dim VerificarRequisicoes As Double = 0

    Retorno.Add("[20_ver_descricao_plano_de_contas]", "20 - " & DcContas.Try("20", ""))
    Retorno.Add("[contas_comecadas_por _20_D-C_movimentos _abertura]", GetTotalLancSI(LstLancSI, {"20"}.ToList, False).ToString("n"))
    Retorno.Add("[contas_comecadas_por_20_D-C_do_balancete_contas_coluna_saldo_final_do_mes_em_analise]", TotalSaldo20.ToString("n"))
    Retorno.Add("[valor_de_requisicoes_que_nao_tem_data_pagamento_folha_de_cofre]", VerificarRequisicoes.ToString("n"))
    Retorno.Add("[20_coincide_ou_20_nao_coincide]", If(TotalSaldo20 = VerificarRequisicoes, "coincide", "não coincide"))

    Return Retorno
  End Function

  ''' <summary>
  ''' Compares the closing debit-minus-credit of accounts 211 and 212 with the receitas still to
  ''' liquidate, minus unpaid extra-orçamental encargos.
  ''' </summary>
  Private Function PreencheValoresConta211_212(LstLancAteAoMes As List(Of DTOLancamentoContaPOC), LstLancSI As List(Of DTOLancamentoContaPOC), DcContas As Dictionary(Of String, String), Liquidacoes As List(Of DTOReceitaNaoCobrada), LstEncargos As List(Of DTOEncargo)) As Dictionary(Of String, String)
    Dim Retorno As New Dictionary(Of String, String)

    ' A receita counts as not yet liquidated when it has no folha de cofre link or no valid
    ' liquidation date.
    Dim Comprometimentos As List(Of DTOReceitaNaoCobrada) = Liquidacoes.FindAll(Function(x) x._FKFolhaCofre = 0 OrElse Not IsDate(x._DataLiquidacao))
    Dim EncPorPagar = LstEncargos.FindAll(Function(x) Not IsDate(x.Data_Pagamento))
    Dim EncExtraOrc = EncPorPagar.FindAll(Function(x) x._ExtraOrcamental)

    Dim TotalSaldo211_212 As Double = GetTotalLancSF(LstLancAteAoMes, {"211", "212"}.ToList, False)
    ' Example: column 5 receitas of 2000 and unpaid extra-orçamental encargos of 300
    ' (Valor_TotalComIva) give 1700. LstEncargos is already cut at Mes by the caller.
    Dim VerificarPorLiquidar As Double = Comprometimentos.FindAll(Function(x) x._NumeroColunaFolhaCofre = 5).Sum(Function(x) x._Valor)
    VerificarPorLiquidar = UtilService.Arredonda(VerificarPorLiquidar - EncExtraOrc.Sum(Function(x) x.Valor_TotalComIva), 2)

    ' The description joins the texts of both accounts, 211 and 212.
    Retorno.Add("[211/212_ver_descricao_plano_de_contas]", "211/212 - " & DcContas.Try("211", "") & " - " & DcContas.Try("212", ""))
    Retorno.Add("[contas_comecadas_por _211_212_D-C_movimentos _abertura]", GetTotalLancSI(LstLancSI, {"211", "212"}.ToList, False).ToString("n"))
    Retorno.Add("[contas_comecadas_por_211_212_D-C_do_balancete_contas_coluna_saldo_final_do_mes_em_analise]", TotalSaldo211_212.ToString("n"))
    Retorno.Add("[Verificar_o_total_por _liquidar_em_Movimentos_ Liquidação)_-_compromissos_Coluna_6_por_pagar]", VerificarPorLiquidar.ToString("n"))
    Retorno.Add("[211/212_coincide_ou_211/212_nao_coincide]", If(TotalSaldo211_212 = VerificarPorLiquidar, "coincide", "não coincide"))

    Return Retorno
  End Function

  ''' <summary>
  ''' Compares the closing credit-minus-debit of accounts starting with 218 with the amount still
  ''' unpaid in column 6 of the C054 map for the listed funding sources. Unpaid extra-orçamental
  ''' encargos are subtracted from that amount.
  ''' </summary>
  Private Function PreencheValoresConta218(IdEscola As Integer, AnoEconomico As Integer, Mes As Integer, UsaASE As Boolean, LstLancAteAoMes As List(Of DTOLancamentoContaPOC), LstLancSI As List(Of DTOLancamentoContaPOC), DcContas As Dictionary(Of String, String), lstEncargos As List(Of DTOEncargo)) As Dictionary(Of String, String)

    Dim Retorno As New Dictionary(Of String, String)

    Dim AnoService As New AnoEconomicoConfService
    Dim conjuntoFFs = New List(Of String) From {
      FFService.GetFF_119(AnoEconomico, ""), 'por pagar ss
      FFService.GetFF_121(AnoEconomico, ""), 'por pagar caixa
      FFService.GetFF_123(AnoEconomico, ""), 'por pagar adse
      FFService.GetFF_123(AnoEconomico, "019"), 'por pagar adse
      FFService.GetFF_129(AnoEconomico, ""), 'por pagar cga
      FFService.GetFF_129(AnoEconomico, "019"), 'por pagar cga
      "242", "242019", 'receitas correntes cativas
      FFService.GetFF_243(AnoEconomico, ""), 'devolucao receitas
      FFService.GetFF_243(AnoEconomico, "019"), 'devolucao receitas
      "280", 'guias de reposicao 
      FFService.GetFF_282(AnoEconomico, ""), 'por pagar iva
      FFService.GetFF_288(AnoEconomico, ""), 'por pagar irs
      FFService.GetFF_121(AnoEconomico, "019"), 'caixa prefixo 019 antigo decreto-lei
      FFService.GetFF_288(AnoEconomico, "019") 'por pagar irs prefixo 019 antigo decreto-lei
    }

    ' Rubrics of column 6 for these funding sources. Only the first 15 returned are passed to the
    ' C054 map.
    Dim ListaRubricas As List(Of DTOColunas) = AnoService.GetListaRubricas(AnoEconomico, IdEscola, 6, conjuntoFFs)
    Dim ListaRubricas7Ff As List(Of DTOColunas) = ListaRubricas.Take(15).ToList

    'ir buscar a coluna 6 do mapa C054 da escola
    Dim cImpr As New ImpressoesService

    ' Each row of the column 6 table must carry non-null numeric "Total" and "TotalS", because
    ' CDbl throws on DBNull.
    Dim Coluna6 As DataTable = cImpr.ImprimirMapaC054(IdEscola, AnoEconomico, Mes, ListaRubricas7Ff, 6, "C6", "D6", UsaASE, 0)
    Dim ValorPagoC6 As Double = 0
    For Each rww As DataRow In Coluna6.Rows
      ' Per row, the unpaid part is "Total" minus "TotalS". Example: rows (500, 200) and (300,
      ' 300) give 300.
      Dim IncorridoAcumulado As Double = CDbl(rww("Total"))
      Dim Pago As Double = CDbl(rww("TotalS"))
      ValorPagoC6 += IncorridoAcumulado - Pago
    Next
    ValorPagoC6 = UtilService.Arredonda(ValorPagoC6, 2)
    'EM CASO DE EXISTIREM ENCARGOS EXTRA ORCAMENTAIS POR PAGAR
    Dim EncExtraorcament As List(Of DTOEncargo) = lstEncargos.FindAll(Function(x) x._ExtraOrcamental AndAlso Not IsDate(x.Data_Pagamento))
    ' Unpaid extra-orçamental encargos up to Mes are subtracted; with 300 of them, the example
    ' drops to 0.
    If EncExtraorcament.Count > 0 Then
      ValorPagoC6 = UtilService.Arredonda(ValorPagoC6 - EncExtraorcament.Sum(Function(x) x.Valor_TotalComIva), 2)
    End If
    ' Liability side, so the sum is credit minus debit (True).
    Dim TotalSaldo218 As Double = GetTotalLancSF(LstLancAteAoMes, {"218"}.ToList, True)

    Retorno.Add("[218_ver_descricao_plano_de_contas]", "218 - " & DcContas.Try("218", ""))
    Retorno.Add("[contas_comecadas_por _218_C-D_movimentos _abertura]", GetTotalLancSI(LstLancSI, {"218"}.ToList, True).ToString("n"))
    Retorno.Add("[contas_comecadas_por_218_C-D_do_balancete_contas_coluna_saldo_final_do_mes_em_analise]", TotalSaldo218.ToString("n"))
    Retorno.Add("[Verificar_o_Total_da_coluna_6_Mapa_C054_coluna_6]", ValorPagoC6.ToString("n"))
    Retorno.Add("[218_coincide_ou_218_nao_coincide]", If(TotalSaldo218 = ValorPagoC6, "coincide", "não coincide"))

    Return Retorno
  End Function

  ''' <summary>
  ''' Sums the net salary still to pay on sheets whose upper-cased description lacks "ENTIDADE
  ''' PATRONAL" and compares it with the closing credit-minus-debit of accounts 23.
  ''' PreencheValoresConta24 takes exactly the complementary sheets, so each unpaid sheet counts in
  ''' one of the two.
  ''' </summary>
  Private Function PreencheValoresConta23(LFVencimentoPagar As List(Of InovarServices.DALDTOs.DTOFolhaVencimentosDescontos), LstLancAteAoMes As List(Of DTOLancamentoContaPOC), LstLancSI As List(Of DTOLancamentoContaPOC), DcContas As Dictionary(Of String, String)) As Dictionary(Of String, String)
    Dim Retorno As New Dictionary(Of String, String)

    'por pagar (todas; exceto Entidade Patronal (essas vão para a conta 24))
    Dim TotalPorPagar23 As Double = LFVencimentoPagar.FindAll(Function(x) Not x.Descricao_Folha.ToUpper().Contains("ENTIDADE PATRONAL")).Sum(Function(x) x.Valor_Liquido)
    TotalPorPagar23 = UtilService.Arredonda(TotalPorPagar23, 2)
    Dim TotalSaldo23 As Double = GetTotalLancSF(LstLancAteAoMes, {"23"}.ToList, True)

    Retorno.Add("[23_ver_descricao_plano_de_contas]", "23 - " & DcContas.Try("23", ""))
    Retorno.Add("[contas_comecadas_por _23_C-D_movimentos _abertura]", GetTotalLancSI(LstLancSI, {"23"}.ToList, True).ToString("n"))
    Retorno.Add("[contas_comecadas_por_23_C-D_do_balancete_contas_coluna_saldo_final_do_mes_em_analise]", TotalSaldo23.ToString("n"))
    Retorno.Add("[Verificar_se_ existem_Folhas_de_vencimentos_por_pagar_exceto_Entidade_Patronal]", TotalPorPagar23.ToString("n"))
    Retorno.Add("[23_coincide_ou_23_nao_coincide]", If(TotalSaldo23 = TotalPorPagar23, "coincide", "não coincide"))

    Return Retorno
  End Function

  ''' <summary>
  ''' The account 24 total to pay is the employer-contribution sheets plus the unpaid guias whose
  ''' description begins with one of the listed prefixes.
  ''' </summary>
  Private Function PreencheValoresConta24(LFVencimentoPagar As List(Of InovarServices.DALDTOs.DTOFolhaVencimentosDescontos), LGuiasVencPorPagar As List(Of InovarServices.DALDTOs.DTOGuiaDescontoVencimento), LstLancAteAoMes As List(Of DTOLancamentoContaPOC), LstLancSI As List(Of DTOLancamentoContaPOC), DcContas As Dictionary(Of String, String)) As Dictionary(Of String, String)
    Dim Retorno As New Dictionary(Of String, String)

    'por pagar (só entidade Patronal)
    Dim FolhasEntidadePatronal As List(Of InovarServices.DALDTOs.DTOFolhaVencimentosDescontos) = LFVencimentoPagar.FindAll(Function(x) x.Descricao_Folha.ToUpper().Contains("ENTIDADE PATRONAL"))
    ' StartsWithAny tests each guia description against the prefix list. The guias arrive already
    ' unpaid and cut at Mes.
    Dim GuiasDescontos As List(Of InovarServices.DALDTOs.DTOGuiaDescontoVencimento) = LGuiasVencPorPagar.FindAll(Function(x) x.Descricao_Guia.StartsWithAny({"ADSE", "CGA", "SS", "IRS", "SAD", "ADM"}.ToList))
    Dim TotalFolhaVencPagar24 As Double = FolhasEntidadePatronal.Sum(Function(x) x.Valor_Liquido)
    Dim TotalGuiasPorPagar24 As Double = GuiasDescontos.Sum(Function(x) x.Valor_Guia)

    Dim TotalSaldo24 As Double = GetTotalLancSF(LstLancAteAoMes, {"24"}.ToList, True)
    ' Example: sheets of 1000 and guias of 250 give 1250, compared exactly with TotalSaldo24.
    Dim TotalGuiasdescontoPagar As Double = UtilService.Arredonda(TotalFolhaVencPagar24 + TotalGuiasPorPagar24, 2)

    Retorno.Add("[24_ver_descricao_plano_de_contas]", "24 - " & DcContas.Try("24", ""))
    Retorno.Add("[contas_comecadas_por _24_C-D_movimentos _abertura]", GetTotalLancSI(LstLancSI, {"24"}.ToList, True).ToString("n"))
    Retorno.Add("[contas_comecadas_por_24_C-D_do_balancete_contas_coluna_saldo_final_do_mes_em_analise]", TotalSaldo24.ToString("n"))
    Retorno.Add("[Verificar_se_existem_descontos_por_liquidar_ADSE_CGA_SS_IRS_SAD_ADM]", TotalGuiasdescontoPagar.ToString("n"))
    Retorno.Add("[24_coincide_ou_24_nao_coincide]", If(TotalSaldo24 = TotalGuiasdescontoPagar, "coincide", "não coincide"))

    Return Retorno
  End Function

  ''' <summary>
  ''' Compares the closing credit-minus-debit of accounts starting with 22 with the net credit of
  ''' the RDF postings on those accounts whose encargos are still unpaid.
  ''' </summary>
  Private Function PreencheValoresConta22(LstLancAteAoMes As List(Of DTOLancamentoContaPOC), LstLancSI As List(Of DTOLancamentoContaPOC), DcContas As Dictionary(Of String, String), LstLancamentosEncPorPagar As List(Of DTOLancamentoContaPOC)) As Dictionary(Of String, String)
    Dim Retorno As New Dictionary(Of String, String)
    'LST LANCAMENTOS ENCARGOS A PAGAR
    Dim LE = LstLancamentosEncPorPagar.FindAll(Function(x) x._ContaPOC.StartsWith("22"))

    ' LE holds only the postings whose account starts with 22. Example: credits of 800 and debits
    ' of 50 on them give TotalPorPagar22 = 750.
    Dim TotalSaldo22 As Double = GetTotalLancSF(LstLancAteAoMes, {"22"}.ToList, True)
    Dim TotalPorPagar22 As Double = UtilService.Arredonda(LE.Sum(Function(x) x._ValorCredito - x._ValorDebito), 2)

    Retorno.Add("[22_ver_descricao_plano_de_contas]", "22 - " & DcContas.Try("22", ""))
    Retorno.Add("[contas_comecadas_por _22_C-D_movimentos _abertura]", GetTotalLancSI(LstLancSI, {"22"}.ToList, True).ToString("n"))
    Retorno.Add("[contas_comecadas_por_22_C-D_do_balancete_contas_coluna_saldo_final_do_mes_em_analise]", TotalSaldo22.ToString("n"))
    Retorno.Add("[Verificar_o_Tota_ de_compromissos_que_movimentaram_a_conta_22_e_que_se_encontram_por_pagar]", TotalPorPagar22.ToString("n"))
    Retorno.Add("[22_coincide_ou_22_nao_coincide]", If(TotalSaldo22 = TotalPorPagar22, "coincide", "não coincide"))

    Return Retorno
  End Function

  ''' <summary>
  ''' Same check as PreencheValoresConta22, for accounts starting with 271.
  ''' </summary>
  Private Function PreencheValoresConta271(LstLancAteAoMes As List(Of DTOLancamentoContaPOC), LstLancSI As List(Of DTOLancamentoContaPOC), DcContas As Dictionary(Of String, String), LstLancamentosEncPorPagar As List(Of DTOLancamentoContaPOC)) As Dictionary(Of String, String)
    Dim Retorno As New Dictionary(Of String, String)
    'LST LANCAMENTOS ENCARGOS A PAGAR
    Dim LE = LstLancamentosEncPorPagar.FindAll(Function(x) x._ContaPOC.StartsWith("271"))

    ' TotalPorPagar271 nets credit minus debit over the 271 postings of unpaid encargos only.
    Dim TotalSaldo271 As Double = GetTotalLancSF(LstLancAteAoMes, {"271"}.ToList, True)
    Dim TotalPorPagar271 As Double = UtilService.Arredonda(LE.Sum(Function(x) x._ValorCredito - x._ValorDebito), 2)

    Retorno.Add("[271_ver_descricao_plano_de_contas]", "271 - " & DcContas.Try("271", ""))
    Retorno.Add("[contas_comecadas_por _271_C-D_movimentos _abertura]", GetTotalLancSI(LstLancSI, {"271"}.ToList, True).ToString("n"))
    Retorno.Add("[contas_comecadas_por_271_C-D_do_balancete_contas_coluna_saldo_final_do_mes_em_analise]", TotalSaldo271.ToString("n"))
    Retorno.Add("[Verificar_o_Total_de_compromissos_que_movimentaram_a_conta_271_e_que_se_encontram_por_pagar]", TotalPorPagar271.ToString("n"))
    Retorno.Add("[271_coincide_ou_271_nao_coincide]", If(TotalSaldo271 = TotalPorPagar271, "coincide", "não coincide"))

    Return Retorno
  End Function

  ''' <summary>
  ''' The account 278 amount to pay comes from three sources. These are DCR guias paid by Mes
  ''' without a fund request, receipt guias linked to fund requests, and salary-deduction guias
  ''' whose description starts with one of the listed codes.
  ''' </summary>
  Private Function PreencheDadosConta278(AnoEconomico As Integer, Mes As Integer, LGuiasVencPorPagar As List(Of InovarServices.DALDTOs.DTOGuiaDescontoVencimento), LstLancAteAoMes As List(Of DTOLancamentoContaPOC), LstLancSI As List(Of DTOLancamentoContaPOC), DcContas As Dictionary(Of String, String)) As Dictionary(Of String, String)
    Dim Retorno As New Dictionary(Of String, String)

    'POR PAGAR GUIAS RECEBIDAS TODAS CPFAE E CPME MAIS GUIAS DA CONTA 48 
    'A TITULO DE REPOSIÇÃO DE CONTA BANCARIA
    Dim GuiasService As New GuiasService
    ' IsDate is checked before CDateMinha parses the payment date. NReqFundos 0 selects the guias
    ' without a fund request.
    Dim GuiasCPFCT As List(Of DTOGuias) = GuiasService.GetListaGuiasDCR(AnoEconomico).FindAll(Function(x) IsDate(x.Pagamento) AndAlso
                                                                                                 x.NReqFundos = 0 AndAlso CDateMinha(x.Pagamento).Month <= Mes)

    'GUIAS RECEITA QUE VAO PARA A 278 E 48 QUANDO TEM REQUISICAO DE FUNDOS
    Dim GuiasVencRDF As List(Of DTOGuias) = GuiasService.GetGuiasCompReceitaSaldosReqFundosSemDataPagamento(AnoEconomico).FindAll(Function(x) CDateMinha(x.Pagamento).Month <= Mes)

    ' Both guia lists are summed on Valor before the salary guias are added.
    Dim TotalPorPagar As Double = GuiasCPFCT.Sum(Function(x) x.Valor)
    TotalPorPagar += GuiasVencRDF.Sum(Function(x) x.Valor)
    TotalPorPagar = UtilService.Arredonda(TotalPorPagar, 2)

    Dim TotalSaldo278 As Double = GetTotalLancSF(LstLancAteAoMes, {"278"}.ToList, True)
    Dim Linhas = {"CPFAE", "CPME", "Penhora", "TRANQ", "FIDL", "VICT", "IMP", "SNPL", "STFPC", "SDPS", "SPLIU",
                  "STFP", "SPN", "SPZN", "SPRC", "SPZC", "ASPL", "SPGL", "SINDEP", "SINAPE", "CESP", "STFPN", "ASPPO",
                  "STAAE", "SIPE", "SEPLEU", "ASSP", "REP(N)", "REP(A)", "PA", "DIV", "CREL"}.ToList

    ' Prefixes such as "REP(N)" are matched as literal text by StartsWithAny. The guias list
    ' arrives unpaid and cut at Mes.
    Dim GuiasFolha278 As Double = LGuiasVencPorPagar.FindAll(Function(x) x.Descricao_Guia.StartsWithAny(Linhas)).Sum(Function(x) x.Valor_Guia)

    ' Example: 400 + 100 from the two guia lists and 50 from salary guias give 550.
    TotalPorPagar = UtilService.Arredonda(GuiasFolha278 + TotalPorPagar, 2)

    Retorno.Add("[278_ver_descricao_plano_de_contas]", "278 - " & DcContas.Try("278", ""))
    Retorno.Add("[contas_comecadas_por _278_C-D_movimentos _abertura]", GetTotalLancSI(LstLancSI, {"278"}.ToList, True).ToString("n"))
    Retorno.Add("[contas_comecadas_por_278_C-D_do_balancete_contas_coluna_saldo_final_do_mes_em_analise]", TotalSaldo278.ToString("n"))
    Retorno.Add("[Verificar_se_existem_valores_de_guias_do_CPFAE_CPME_Penhoras_por_pagar_na_folha_de_cofre]", TotalPorPagar.ToString("n"))
    Retorno.Add("[278_coincide_ou_278_nao_coincide]", If(TotalSaldo278 = TotalPorPagar, "coincide", "não coincide"))

    Return Retorno
  End Function

  ''' <summary>
  ''' Runs two checks. Accounts starting with 31 must have a closing debit-minus-credit of zero.
  ''' Accounts starting with 32 must equal the final stock of the ASE goods balance for the quarter
  ''' of Mes.
  ''' </summary>
  Private Function PreencheDadosConta3(IdEscola As Integer, AnoEconomico As Integer, Mes As Integer, LstLancAteAoMes As List(Of DTOLancamentoContaPOC), LstLancSI As List(Of DTOLancamentoContaPOC), DcContas As Dictionary(Of String, String), UsaASE As Boolean) As Dictionary(Of String, String)
    Dim Retorno As New Dictionary(Of String, String)

    Dim TotalSaldo31 As Double = GetTotalLancSF(LstLancAteAoMes, {"31"}.ToList, False)

    Dim valor As Double = TotalSaldo31

    Retorno.Add("[31_ver_descricao_plano_de_contas]", "31 - " & DcContas.Try("31", ""))
    Retorno.Add("[contas_comecadas_por _31_D-C_movimentos _abertura]", GetTotalLancSI(LstLancSI, {"31"}.ToList, False).ToString("n"))
    Retorno.Add("[contas_comecadas_por_31_D-C_do_balancete_contas_coluna_saldo_final_do_mes_em_analise]", TotalSaldo31.ToString("n"))
    Retorno.Add("[Verificar_se_o_saldo_da_conta_e_zero_D-C_e_apresentar_o_valor]", valor.ToString("n"))
    ' The test for 31 is against zero, not another source; the "valor" placeholder repeats the
    ' closing balance.
    Retorno.Add("[31_coincide_ou_31_nao_coincide]", If(TotalSaldo31 = 0, "coincide", "não coincide"))

    'SEGUNDA PARTE
    Dim serviceASE As New InovarServices.SASE.AnoEconomicoService
    ' The quarter derived from Mes selects the balance rows of that quarter.
    Dim Trimestre As Integer = serviceASE.GetTrimestrePorMes(Mes)
    Dim valor32 As Double = 0
    ' Without ASE, valor32 stays 0, so 32 only gives "coincide" when its closing balance is zero.
    If UsaASE Then
      Dim SQL As String
      ' Builds SELECT SUM(ExistenciaFinal) over the AnoEconomico, AnoEconomicoTrimestre, Balanco
      ' and BalancoValor joins. The WHERE text is appended afterwards with named parameters.
      SQL = InovarDal.DALSASE.DB.Select("SUM(" & InovarDal.DALSASE.BalancoValor.Columns.ExistenciaFinal & ") AS TotalFinal").
        From(InovarDal.DALSASE.AnoEconomico.Schema).
        InnerJoin(InovarDal.DALSASE.AnoEconomicoTrimestre.Fk_AnoEconomicoColumn, InovarDal.DALSASE.AnoEconomico.Pk_AnoEconomicoColumn).
        InnerJoin(InovarDal.DALSASE.Balanco.Fk_AnoEconomicoTrimestreColumn, InovarDal.DALSASE.AnoEconomicoTrimestre.Pk_AnoEconomicoTrimestreColumn).
        InnerJoin(InovarDal.DALSASE.BalancoValor.Fk_BalancoColumn, InovarDal.DALSASE.Balanco.Pk_BalancoColumn).BuildSqlStatement()

      ' Filters on year, school and quarter, and leaves out BalancoValor rows with TipoLinha 4.
      ' Values enter only through @AnoEconomico, @IdEscola and @IdTrimestre.
      SQL += ("Where" & InovarDal.DALSASE.AnoEconomico.AnoEconomicoXColumn.QualifiedName & "=@AnoEconomico And " _
        & InovarDal.DALSASE.AnoEconomico.Fk_EscolaColumn.QualifiedName & "=@IdEscola And " _
        & InovarDal.DALSASE.BalancoValor.TipoLinhaColumn.QualifiedName & "<>4 And " _
        & InovarDal.DALSASE.AnoEconomicoTrimestre.Fk_TrimestreColumn.QualifiedName & "=@IdTrimestre ")
      Dim Dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, SQL,
                                                  MilaLia.Core.SQL.Parameter("AnoEconomico", AnoEconomico),
                                                  MilaLia.Core.SQL.Parameter("IdEscola", IdEscola),
                                                  MilaLia.Core.SQL.Parameter("IdTrimestre", Trimestre))
      ' The first row's TotalFinal is read through Try, with 0 as the fallback argument.
      If Dt.Rows.Count > 0 Then
        valor32 = Dt.Rows(0).Try(Of Double)("TotalFinal", 0)

        valor32 = Arredonda(valor32, 2)
      End If
    End If

    ' TotalSaldo31 is reused to hold the closing balance of accounts starting with 32.
    TotalSaldo31 = GetTotalLancSF(LstLancAteAoMes, {"32"}.ToList, False)

    valor = TotalSaldo31

    Retorno.Add("[32_ver_descricao_plano_de_contas]", "32 - " & DcContas.Try("32", ""))
    Retorno.Add("[contas_comecadas_por _32_D-C_movimentos _abertura]", GetTotalLancSI(LstLancSI, {"32"}.ToList, False).ToString("n"))
    Retorno.Add("[contas_comecadas_por_32_D-C_do_balancete_contas_coluna_saldo_final_do_mes_em_analise]", TotalSaldo31.ToString("n"))
    Retorno.Add("[Verificar_o_saldo_final_do_balanço_de_mercadorias_do_ASE]", valor32.ToString("n"))
    Retorno.Add("[32_coincide_ou_32_nao_coincide]", If(TotalSaldo31 = valor32, "coincide", "não coincide"))

    Return Retorno
  End Function

  ''' <summary>
  ''' Fixed-asset checks against the inventory service at EndPointCIBE. Acquisition values of 43 and
  ''' 44, and accumulated amortization of 438 and 448, are each compared with the ledger up to Mes.
  ''' </summary>
  Private Function PreencheValoresConta4(LstLancAteAoMes As List(Of DTOLancamentoContaPOC), LstLancSI As List(Of DTOLancamentoContaPOC), DcContas As Dictionary(Of String, String), AnoEconomico As Integer, Mes As Integer, EndPointCIBE As String) As Dictionary(Of String, String)
    Dim Retorno As New Dictionary(Of String, String)

    'PRIMEIRA PARTE    
    Dim LstDebitos43 As List(Of DTOLancamentoContaPOC) = LstLancAteAoMes.FindAll(Function(x) x._ContaPOC.StartsWith("43") AndAlso x._CodigoTipoLancamento <> OrigemLancamento.ABATEBENS.NomeReduzido)
    LstDebitos43 = LstDebitos43.FindAll(Function(x) Not x._ContaPOC.StartsWith("438"))
    Dim TotalSaldo43 As Double = UtilService.Arredonda(LstDebitos43.Sum(Function(x) x._ValorDebito), 2)

    ' Both remote totals are 0 when EndPointCIBE is blank or the call does not return OK. That
    ' shows as "não coincide" whenever the ledger figure is non-zero.
    Dim TotalAquisicaoInventario As Double = GetTotalAquisicaoInventario(AnoEconomico, Mes, "43", EndPointCIBE)
    Dim TotalAmortizacaoAcumulado43 As Double = GetTotalAmortizacaoAcumuladoInventario(AnoEconomico, Mes, "438", EndPointCIBE)

    Retorno.Add("[43_ver_descricao_plano_de_contas]", "43 - " & DcContas.Try("43", ""))
    Retorno.Add("[contas_comecadas_por _43_D-C_movimentos _abertura]", GetTotalLancSI(LstLancSI, {"43"}.ToList, False).ToString("n"))
    Retorno.Add("[contas_comecadas_por_43_D-C_do_balancete_contas_coluna_saldo_final_do_mes_em_analise_EXCLUIR_CONTA_438]", TotalSaldo43.ToString("n"))
    Retorno.Add("[Verificar_total_valor_aquisicao_do_mapa_valores_totais_por_conta_financeira_do_mes_referencia_apenas_conta_43]", TotalAquisicaoInventario.ToString("n"))
    Retorno.Add("[43_coincide_ou_43_nao_coincide]", If(TotalSaldo43 = TotalAquisicaoInventario, "coincide", "não coincide"))

    ' TotalSaldo43 is reused for each later ledger figure: 438, then 44, then 448.
    TotalSaldo43 = GetTotalLancSF(LstLancAteAoMes, {"438"}.ToList, True)

    Retorno.Add("[438_ver_descricao_plano_de_contas]", "438 - " & DcContas.Try("438", ""))
    Retorno.Add("[contas_comecadas_por _438_C-D_movimentos _abertura]", GetTotalLancSI(LstLancSI, {"438"}.ToList, True).ToString("n"))
    Retorno.Add("[contas_comecadas_por_438_C-D_do_balancete_contas_coluna_saldo_final_do_mes_em_analise]", TotalSaldo43.ToString("n"))
    Retorno.Add("[Verificar_total_amortizacao_acumulada _do_mapa_valores_totais_por_conta_financeira_do_mes_referencia apenas_conta_438]", TotalAmortizacaoAcumulado43.ToString("n"))
    Retorno.Add("[438_coincide_ou_438_nao_coincide]", If(TotalSaldo43 = TotalAmortizacaoAcumulado43, "coincide", "não coincide"))

    'SEGUNDA PARTE
    TotalSaldo43 = GetTotalLancSFDebito(LstLancAteAoMes, {"44"}.ToList, {"448"}.ToList)
    ' For 44, the ledger figure is the debits of 44 up to Mes excluding 448, via
    ' GetTotalLancSFDebito. ABATEBENS postings are not filtered out here as they are for 43.
    Dim TotalAquisicaoInventario44 As Double = GetTotalAquisicaoInventario(AnoEconomico, Mes, "44", EndPointCIBE)
    Dim TotalAmortizacaoAcumulado44 As Double = GetTotalAmortizacaoAcumuladoInventario(AnoEconomico, Mes, "448", EndPointCIBE)

    Retorno.Add("[44_ver_descricao_plano_de_contas]", "44 - " & DcContas.Try("44", ""))
    Retorno.Add("[contas_comecadas_por _44_D-C_movimentos _abertura]", GetTotalLancSI(LstLancSI, {"44"}.ToList, False).ToString("n"))
    Retorno.Add("[contas_comecadas_por_44_D-C_do_balancete_contas_coluna_saldo_final_do_mes_em_analise_ EXCLUIR_CONTA_448]", TotalSaldo43.ToString("n"))
    Retorno.Add("[Verificar_total_valor_aquisicao_do_mapa_valores_totais_por_conta_financeira_do_mes_referencia_apenas_conta_44]", TotalAquisicaoInventario44.ToString("n"))
    Retorno.Add("[44_coincide_ou_44_nao_coincide]", If(TotalSaldo43 = TotalAquisicaoInventario44, "coincide", "não coincide"))

    TotalSaldo43 = GetTotalLancSF(LstLancAteAoMes, {"448"}.ToList, True)

    Retorno.Add("[448_ver_descricao_plano_de_contas]", "448 - " & DcContas.Try("448", ""))
    Retorno.Add("[contas_comecadas_por _448_C-D_movimentos _abertura]", GetTotalLancSI(LstLancSI, {"448"}.ToList, True).ToString("n"))
    Retorno.Add("[contas_comecadas_por_448_C-D_do_balancete_contas_coluna_saldo_final_do_mes_em_analise]", TotalSaldo43.ToString("n"))
    Retorno.Add("[Verificar_total_amortizacao_acumulada _do_mapa_valores_totais_por_conta_financeira_do_mes_referencia apenas_conta_448]", TotalAmortizacaoAcumulado44.ToString("n"))
    Retorno.Add("[448_coincide_ou_448_nao_coincide]", If(TotalSaldo43 = TotalAmortizacaoAcumulado44, "coincide", "não coincide"))

    Return Retorno
  End Function

  ''' <summary>
  ''' For accounts 51, 56 and 598, compares the closing credit-minus-debit up to Mes with a
  ''' reference figure and writes "correto"/"incorreto".
  ''' </summary>
  Private Function PreencheValoresConta5(LstLancAteAoMes As List(Of DTOLancamentoContaPOC), LstLancSI As List(Of DTOLancamentoContaPOC), DcContas As Dictionary(Of String, String)) As Dictionary(Of String, String)
    'PRIMEIRA PARTE    51-CAIXA
    Dim Retorno As New Dictionary(Of String, String)


    Dim SIValor51 As Double = GetTotalLancSI(LstLancSI, {"51"}.ToList, True)
    Dim TotalSaldo51 As Double = GetTotalLancSF(LstLancAteAoMes, {"51"}.ToList, True)

    Retorno.Add("[51_ver_descricao_plano_de_contas]", "51 - " & DcContas.Try("51", ""))
    Retorno.Add("[contas_comecadas_por _51_C-D_movimentos _abertura]", SIValor51.ToString("n"))
    Retorno.Add("[contas_comecadas_por_51_C-D_do_balancete_contas_coluna_saldo_final_do_mes_em_analise]", TotalSaldo51.ToString("n"))
    Retorno.Add("[Verificar_o_valor_do_saldo_inicial_51]", SIValor51.ToString("n"))
    ' For 51 and 56 the reference is the opening total, so the test holds when the other postings
    ' up to Mes net to zero. Example: opening 5000 and closing 5000 gives "correto".
    Retorno.Add("[51_correto_incorreto]", If(TotalSaldo51 = SIValor51, "correto", "incorreto"))

    'SEGUNDA PARTE    56
    Dim SIValor56 As Double = GetTotalLancSI(LstLancSI, {"56"}.ToList, True)
    ' TotalSaldo51 is reused for 56 and then for 598.
    TotalSaldo51 = GetTotalLancSF(LstLancAteAoMes, {"56"}.ToList, True)

    Retorno.Add("[56_ver_descricao_plano_de_contas]", "56 - " & DcContas.Try("56", ""))
    Retorno.Add("[contas_comecadas_por _56_C-D_movimentos _abertura]", SIValor56.ToString("n"))
    Retorno.Add("[contas_comecadas_por_56_C-D_do_balancete_contas_coluna_saldo_final_do_mes_em_analise]", TotalSaldo51.ToString("n"))
    Retorno.Add("[Verificar_o_valor_do_saldo_inicial_56]", SIValor56.ToString("n"))
    Retorno.Add("[56_correto_incorreto]", If(TotalSaldo51 = SIValor56, "correto", "incorreto"))

    'TERCEIRA PARTE    598-REPOSICOES
    Dim SIValor598 As Double = GetTotalLancSI(LstLancSI, {"598"}.ToList, True)
    TotalSaldo51 = GetTotalLancSF(LstLancAteAoMes, {"598"}.ToList, True)
    Dim GuiasReposicaoSaldoEVABolds As Double = 0

    Retorno.Add("[598_ver_descricao_plano_de_contas]", "598 - " & DcContas.Try("598", ""))
    Retorno.Add("[contas_comecadas_por _598_C-D_movimentos _abertura]", SIValor598.ToString("n"))
    Retorno.Add("[contas_comecadas_por_598_C-D_do_balancete_contas_coluna_saldo_final_do_mes_em_analise]", TotalSaldo51.ToString("n"))
    Retorno.Add("[Verificar_guias_reposicao_saldo_valor_por_FF_deve_corresponder_saldo_inicial_conta_598]", GuiasReposicaoSaldoEVABolds.ToString("n"))
    Retorno.Add("[598_correto_incorreto]", If(TotalSaldo51 = GuiasReposicaoSaldoEVABolds, "correto", "incorreto"))

    Return Retorno
  End Function

  ''' <summary>
  ''' Account 81: the closing credit-minus-debit up to Mes against its opening total.
  ''' </summary>
  Private Function PreencheValoresConta81(LstLancAteAoMes As List(Of DTOLancamentoContaPOC), LstLancSI As List(Of DTOLancamentoContaPOC), DcContas As Dictionary(Of String, String)) As Dictionary(Of String, String)
    Dim Retorno As New Dictionary(Of String, String)

    Dim SIValor81 As Double = GetTotalLancSI(LstLancSI, {"81"}.ToList, True)
    Dim TotalSaldo81 As Double = GetTotalLancSF(LstLancAteAoMes, {"81"}.ToList, True)

    Retorno.Add("[81_ver_descricao_plano_de_contas]", "81 - " & DcContas.Try("81", ""))
    Retorno.Add("[contas_comecadas_por _81_C-D_movimentos _abertura]", SIValor81.ToString("n"))
    Retorno.Add("[contas_comecadas_por_81_C-D_do_balancete_contas_coluna_saldo_final_do_mes_em_analise]", TotalSaldo81.ToString("n"))
    Retorno.Add("[Verificar_o_valor_do_saldo_inicial_81]", SIValor81.ToString("n"))
    Retorno.Add("[81_correto_incorreto]", If(TotalSaldo81 = SIValor81, "correto", "incorreto"))

    Return Retorno
  End Function

  ''' <summary>
  ''' Produces twelve monthly rows comparing the balancete cash balance with the folha de cofre
  ''' balance. The data comes from ValidadorService.Check_BalanceteFolhaCofre for the whole year,
  ''' independent of Mes.
  ''' </summary>
  Private Function PreencheDadosMesBalanceteCaixa_FolhaCofre(IdEscola As Integer, AnoEconomico As Integer, UsaASE As Boolean) As Dictionary(Of String, String)
    Dim Retorno As New Dictionary(Of String, String)
    Dim ValidadorService As New ValidadorService
    Dim CaixaFolha As List(Of DTOValidadorBalanceteFolhaCofre) = ValidadorService.Check_BalanceteFolhaCofre(IdEscola, AnoEconomico, UsaASE, False)

    For Mes As Integer = 1 To 12
      ' A month missing from CaixaFolha gets a DTO built from Mes, zeros and empty strings, so all
      ' three keys exist for every month 1 to 12.
      Dim DadoCaixaFC As DTOValidadorBalanceteFolhaCofre = GetSaldo_balancete_caixa(CaixaFolha, Mes)
      Retorno.Add("[Saldo_balancete_caixa_mes_" & Mes & "]", DadoCaixaFC.Saldo_Balancete.ToString("n"))
      Retorno.Add("[Saldo_folha_cofre_mes_" & Mes & "]", DadoCaixaFC.Saldo_FolhaCofre.ToString("n"))
      Dim Diferenca As Double = Arredonda(DadoCaixaFC.Saldo_Balancete - DadoCaixaFC.Saldo_FolhaCofre, 2)
      ' Any non-zero difference gets the "➤ " marker. Example: 1200.50 against 1200.00 gives "➤ "
      ' before the formatted 0.50.
      Dim Diferenca_Assinalada As String = If(Diferenca <> 0, "➤ " & Diferenca.ToString("n"), Diferenca.ToString("n"))
      Retorno.Add("[Se_saldo_mes_" & Mes & "_diferente_assinala_com]", Diferenca_Assinalada)
    Next

    Return Retorno
  End Function

  ''' <summary>
  ''' For each funding source, fills the budgeted receita and despesa from the POCE047 subtotal
  ''' rows, their difference, and a marker when the difference is negative. Keys use the mapped code
  ''' newFF, so several source codes can land on the same keys and are added together.
  ''' </summary>
  Private Function PreencheDadosOrcamento(IdEscola As Integer, AnoEconomico As Integer, UsaASE As Boolean) As Dictionary(Of String, String)
    Dim Retorno As New Dictionary(Of String, String)

    Dim BDImpressaoService As New ImpressoesService
    ' Only subtotal rows are kept. The match below strips "SUBTOTAL " from their FF column.
    Dim LstPOCE047 As List(Of DTOOrcamentoEstadoResumo) = BDImpressaoService.ImprimirPOCE047(IdEscola, AnoEconomico).FindAll(Function(x) x.SubTotal)
    Dim LFF As List(Of String) = {FFService.GetFF_111(AnoEconomico, ""), FFService.GetFF_119(AnoEconomico, ""), FFService.GetFF_119(AnoEconomico, "017"), FFService.GetFF_113(AnoEconomico, ""), FFService.GetFF_113(AnoEconomico, "017"), FFService.GetFF_123(AnoEconomico, ""), FFService.GetFF_123(AnoEconomico, "019"), FFService.GetFF_129(AnoEconomico, ""), FFService.GetFF_129(AnoEconomico, "019"), FFService.GetFF_121(AnoEconomico, ""), FFService.GetFF_121(AnoEconomico, "019"), FFService.GetFF_243(AnoEconomico, ""), FFService.GetFF_243(AnoEconomico, "019"), FFService.GetFF_282(AnoEconomico, ""), FFService.GetFF_288(AnoEconomico, ""), FFService.GetFF_288(AnoEconomico, "019"), FFService.GetFF_111(AnoEconomico, "095"), FFService.GetFF_111(AnoEconomico, "096"), FFService.GetFF_123(AnoEconomico, "095"), FFService.GetFF_123(AnoEconomico, "096"), FFService.GetFF_129(AnoEconomico, "095"), FFService.GetFF_129(AnoEconomico, "096")}.ToList
    ' From the year tested here on, one more source code is appended.
    If AnoEconomico >= 2023 Then
      LFF.Add(FFService.GetFF_483(AnoEconomico, ""))
    End If

    For Each FF As String In LFF
      Dim newFF = FF
      ' From the year tested here on, codes are mapped through MapFFAntigas, with fixed overrides:
      ' "515095"/"513095" mapped to "123" become "123095", "515096"/"513096" become "123096",
      ' "313019" mapped to "113019" becomes "113", and "313017" mapped to "113" becomes "113017".
      ' Earlier years keep FF unchanged.
      If AnoEconomico >= 2021 Then
        newFF = FFService.MapFFAntigas(FF)
        If newFF = "123" Then
          If FF = "515095" OrElse FF = "513095" Then
            newFF = "123095"
          ElseIf FF = "515096" OrElse FF = "513096" Then
            newFF = "123096"
          End If
        ElseIf newFF = "113019" And FF = "313019" Then
          newFF = "113"
        ElseIf newFF = "113" AndAlso FF = "313017" Then
          newFF = "113017"
        End If

      End If
      ' Rows are matched on the original FF, not on newFF. The row's FF column is upper-cased and
      ' stripped of "SUBTOTAL " before the comparison.
      Dim SubTotalMes As List(Of DTOOrcamentoEstadoResumo) = LstPOCE047.FindAll(Function(x) x.FF.ToUpper().Replace("SUBTOTAL ", "") = FF)

      Dim Receita As Double = Arredonda(SubTotalMes.Sum(Function(x) x.RecOrcamento), 2)
      Dim Despesa As Double = Arredonda(SubTotalMes.Sum(Function(x) x.DespOrcamento), 2)

      Dim novoreceita = "[orçamento_FF" & newFF & "_receita]"

      ' Example: a first code with receita 1000 stores it in "n" format. A second code mapped to
      ' the same key with 500 parses that text back to 1000 and stores 1500. Receita then holds
      ' 1500, so the difference below uses the accumulated totals.
      If Not Retorno.ContainsKey(novoreceita) Then
        Retorno.Add(novoreceita, Receita.ToString("n"))
      Else
        ' Rebuilds the number from text stored earlier with the "n" format by parsing it back
        ' under the current culture, the same culture the "n" format used.
        Dim receitaTexto As String = Retorno.Item(novoreceita)
        Dim novoValorReceita As Double = Arredonda(Double.Parse(receitaTexto, System.Globalization.NumberStyles.Number Or System.Globalization.NumberStyles.AllowParentheses, System.Globalization.CultureInfo.CurrentCulture) + Receita, 2)
        Retorno.Item(novoreceita) = novoValorReceita.ToString("n")
        'substituir valor Receita pela soma
        Receita = novoValorReceita
      End If
      Dim novoDespesa = "[orçamento_FF" & newFF & "_despesa]"
      If Not Retorno.ContainsKey(novoDespesa) Then
        Retorno.Add(novoDespesa, Despesa.ToString("n"))
      Else
        ' Despesa accumulates the same way as receita, by parsing its formatted text back.
        Dim despesaTexto As String = Retorno.Item(novoDespesa)
        Dim novoValorDespesa As Double = Arredonda(Double.Parse(despesaTexto, System.Globalization.NumberStyles.Number Or System.Globalization.NumberStyles.AllowParentheses, System.Globalization.CultureInfo.CurrentCulture) + Despesa, 2)
        Retorno.Item(novoDespesa) = novoValorDespesa.ToString("n")

        Despesa = novoValorDespesa
      End If

      ' The indexer overwrites, so "[Orc_FF…]" ends up showing the last source code mapped to that
      ' key.
      Retorno.Item("[Orc_FF" & newFF & "]") = FF

      Dim Diferenca As Double = Arredonda(Receita - Despesa, 2)
      ' Only a negative difference is flagged, while the monthly cash check flags any non-zero
      ' one. Example: receita 1500 and despesa 1600 give "➤ " before the formatted -100.
      Dim Diferenca_Assinalada As String = If(Diferenca < 0, "➤ " & Diferenca.ToString("n"), Diferenca.ToString("n"))

      Retorno.Item("[Se_saldo_FF" & newFF & "_diferente0_assinala_com]") = Diferenca_Assinalada
    Next


    Return Retorno
  End Function

#Region "Metodos Base"
  ''' <summary>
  ''' Reads the year's POC postings table directly and turns its rows into DTOs.
  ''' </summary>
  Private Function GetLancamentos(IdEscola As Integer, AnoEconomico As Integer) As List(Of DTOLancamentoContaPOC)

    ' The table and its column prefix depend on the economic year, so the SQL is assembled as
    ' text. Only the school id goes in as a parameter.
    Dim LancamentosTabela As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)
    Dim CamposTabela As String = LancamentosTabela._NomeTabelaPCampos

    ' Rows that annul another posting (AnulacaoDePK_LancamentoPOC set) are excluded. Only accounts
    ' whose first character is 1, 2, 3, 4, 5 or 8 are read.
    Dim SQL As String = "SELECT " & CamposTabela & "PK_LancamentoPOC," &
                        CamposTabela & "ContaPoc," &
                        CamposTabela & "ValorDebito," &
                        CamposTabela & "ValorCredito," &
                        CamposTabela & "CodigoTipoLancamento, " &
                        CamposTabela & "DataLancamento, " &
                        CamposTabela & "FK_Encargo," &
                        CamposTabela & "FK_EncargoSASE " &
                                       "FROM " & LancamentosTabela._NomeTabela & " WHERE " _
                        & CamposTabela & "AnulacaoDePK_LancamentoPOC IS NULL AND " _
                        & CamposTabela & "FK_Escola=@IdEscola AND LEFT(" _
                        & CamposTabela & "ContaPOC,1) IN('1','2','3','4','5','8') "

    Dim LancsBD As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter("IdEscola", IdEscola))

    ' No rows returns an empty list, so the callers' FindAll and Sum give 0 instead of failing.
    If LancsBD.Rows.Count = 0 Then
      Return New List(Of DTOLancamentoContaPOC)
    End If

    Dim ContasService As New ContasService

    ' The account dictionary is fetched again here, for BuildDTOLancamentoPOC_v2.
    Dim DcContas As Dictionary(Of String, String) = ContasService.GetContas(IdEscola, False, AnoEconomico).ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)

    Dim Lancamentos As List(Of DTOLancamentoContaPOC) = ContasService.BuildDTOLancamentoPOC_v2(DcContas, LancsBD)

    ' Postings whose PK is in the set from GetLPKsAnulacoesLancPoc are dropped. The HashSet makes
    ' each lookup in RemoveAll constant time.
    Dim LPKsAnularLancamento As New HashSet(Of Integer)(UtilsSNCService.GetLPKsAnulacoesLancPoc(AnoEconomico, ""))

    Lancamentos.RemoveAll(Function(x) LPKsAnularLancamento.Contains(x._PKLancamentoConta))

    Return Lancamentos

  End Function
  ''' <summary>
  ''' Collapses postings into one DTO per normalized account, posting type and month, summing debits
  ''' and credits. The input list is left untouched because each group starts from a deep clone.
  ''' </summary>
  Private Function AgrupaLancamentosPorContaTipoMes(LstLancamentos As List(Of DTOLancamentoContaPOC)) As List(Of DTOLancamentoContaPOC)
    Dim Dc As New Dictionary(Of String, DTOLancamentoContaPOC)
    For Each dto As DTOLancamentoContaPOC In LstLancamentos
      ' The account is the text before the first "#" with dots removed. Example: "21.1#x" and
      ' "211" both give "211"; with type T in month 3, both fall under key "211#T#3" and their
      ' amounts add up.
      Dim ContaSplit() As String = dto._ContaPOC.Split("#"c)
      Dim Conta As String = ContaSplit(0).Replace(".", "")
      Dim Mes As Integer = dto._DataLancamento.Month
      Dim K As String = Conta & "#" & dto._CodigoTipoLancamento & "#" & Mes
      If Not Dc.ContainsKey(K) Then
        ' The clone keeps every other field of the first posting in its group, such as the date
        ' and encargo links. Only _ContaPOC is replaced by the normalized code.
        Dim newDTO As DTOLancamentoContaPOC = dto.DeepClone
        newDTO._ContaPOC = Conta
        Dc.Add(K, newDTO)
      Else
        Dim dtoDC As DTOLancamentoContaPOC = Dc.Item(K)
        ' Each later posting adds its debit and credit, and each running sum passes through
        ' Arredonda with 2.
        dtoDC._ValorDebito = Arredonda(dtoDC._ValorDebito + dto._ValorDebito, 2)
        dtoDC._ValorCredito = Arredonda(dtoDC._ValorCredito + dto._ValorCredito, 2)
      End If
    Next
    Dim ListaFinal As List(Of DTOLancamentoContaPOC) = Dc.Select(Function(x) x.Value).ToList

    Return ListaFinal
  End Function

  ''' <summary>
  ''' Net total of the postings whose account starts with any of IniciaisConta: credit minus debit
  ''' when True, debit minus credit otherwise. Example: prefix 218 with credits of 300 and debits of
  ''' 100 gives 200 with True and -200 with False. No match gives 0.
  ''' </summary>
  Private Function GetTotalLancSI(LstLancSI As List(Of DTOLancamentoContaPOC), IniciaisConta As List(Of String), CreditoMenosDebito As Boolean) As Double
    Dim Ret As Double = 0
    Dim LstCOntas As List(Of DTOLancamentoContaPOC) = LstLancSI.FindAll(Function(x) x._ContaPOC.StartsWithAny(IniciaisConta))

    If CreditoMenosDebito Then
      Ret = LstCOntas.Sum(Function(x) x._ValorCredito - x._ValorDebito)
    Else
      Ret = LstCOntas.Sum(Function(x) x._ValorDebito - x._ValorCredito)
    End If

    Ret = UtilService.Arredonda(Ret, 2)

    Return Ret
  End Function
  ''' <summary>
  ''' Sums only the debit amounts of accounts with the given prefixes, dropping those that also
  ''' start with an excluded prefix. Nothing means no exclusion.
  ''' </summary>
  Private Function GetTotalLancSIDebito(LstLancSI As List(Of DTOLancamentoContaPOC), IniciaisConta As List(Of String), Optional IniciaisContaExcluir As List(Of String) = Nothing) As Double
    Dim Ret As Double = 0
    Dim LstCOntas As List(Of DTOLancamentoContaPOC) = LstLancSI.FindAll(Function(x) x._ContaPOC.StartsWithAny(IniciaisConta))
    If Not IniciaisContaExcluir Is Nothing Then
      LstCOntas = LstCOntas.FindAll(Function(x) Not x._ContaPOC.StartsWithAny(IniciaisContaExcluir))
    End If
    Ret = LstCOntas.Sum(Function(x) x._ValorDebito)

    Ret = UtilService.Arredonda(Ret, 2)

    Return Ret
  End Function
  ''' <summary>
  ''' Same computation as GetTotalLancSI; callers pass the cumulative list to Mes here and the
  ''' opening list there.
  ''' </summary>
  Private Function GetTotalLancSF(LstLanc As List(Of DTOLancamentoContaPOC), IniciaisConta As List(Of String), CreditoMenosDebito As Boolean) As Double
    Dim Ret As Double = 0

    Dim LstCOntas As List(Of DTOLancamentoContaPOC) = LstLanc.FindAll(Function(x) x._ContaPOC.StartsWithAny(IniciaisConta))
    If CreditoMenosDebito Then
      Ret = LstCOntas.Sum(Function(x) x._ValorCredito - x._ValorDebito)
    Else
      Ret = LstCOntas.Sum(Function(x) x._ValorDebito - x._ValorCredito)
    End If

    Ret = UtilService.Arredonda(Ret, 2)

    Return Ret
  End Function
  ''' <summary>
  ''' Debit-only total over the cumulative postings. With 44 included and 448 excluded, a 441 debit
  ''' of 900 counts and a 448 debit does not.
  ''' </summary>
  Private Function GetTotalLancSFDebito(LstLanc As List(Of DTOLancamentoContaPOC), IniciaisConta As List(Of String), Optional IniciaisContaExcluir As List(Of String) = Nothing) As Double
    Dim Ret As Double = 0

    Dim LstCOntas As List(Of DTOLancamentoContaPOC) = LstLanc.FindAll(Function(x) x._ContaPOC.StartsWithAny(IniciaisConta))
    If Not IniciaisContaExcluir Is Nothing Then
      LstCOntas = LstCOntas.FindAll(Function(x) Not x._ContaPOC.StartsWithAny(IniciaisContaExcluir))
    End If
    Ret = LstCOntas.Sum(Function(x) x._ValorDebito)
    Ret = UtilService.Arredonda(Ret, 2)

    Return Ret
  End Function
  ''' <summary>
  ''' Returns the first row whose Numero_Mes equals Mes. When there is none, a new DTO built from
  ''' Mes, zeros and empty strings is returned, so callers never get Nothing.
  ''' </summary>
  Private Function GetSaldo_balancete_caixa(L As List(Of DTOValidadorBalanceteFolhaCofre), Mes As Integer) As DTOValidadorBalanceteFolhaCofre
    Dim Dto As DTOValidadorBalanceteFolhaCofre = L.Find(Function(x) x.Numero_Mes = Mes)
    If Not Dto Is Nothing Then Return Dto
    Return New DTOValidadorBalanceteFolhaCofre(0, Mes, "", 0, 0, 0, "")
  End Function

  ''' <summary>
  ''' Asks the inventory service for the acquisition total of accounts starting with the given
  ''' prefix, for the year and month. Example: month 6 and prefix 43 request
  ''' api/mapas/totalAquisicao/&lt;year&gt;/6/43 relative to EndPointCIBE.
  ''' </summary>
  Private Function GetTotalAquisicaoInventario(AnoEconomico As Integer, Mes As Integer, IniciaisContaFiltrar As String, EndPointCIBE As String) As Double
    Dim Ret As Double = 0
    ' A blank endpoint skips the call and returns 0.
    If String.IsNullOrWhiteSpace(EndPointCIBE) Then Return 0
    Dim client As New RestClient(EndPointCIBE)
    Dim request As New RestRequest("api/mapas/totalAquisicao/" & AnoEconomico & "/" & Mes & "/" & IniciaisContaFiltrar, Method.GET)

    request.RequestFormat = DataFormat.Json

    Dim resp = client.Execute(Of Double)(request)

    ' The deserialized body is used only on 200 OK; any other status leaves 0.
    If resp.StatusCode = Net.HttpStatusCode.OK Then
      Ret = resp.Data
    End If

    Return Ret
  End Function
  ''' <summary>
  ''' Same request pattern as GetTotalAquisicaoInventario, against api/mapas/totalAmortAcumulado. It
  ''' returns 0 for a blank endpoint or a non-OK status.
  ''' </summary>
  Private Function GetTotalAmortizacaoAcumuladoInventario(AnoEconomico As Integer, Mes As Integer, IniciaisContaFiltrar As String, EndPointCIBE As String) As Double
    Dim Ret As Double = 0
    If String.IsNullOrWhiteSpace(EndPointCIBE) Then Return 0
    Dim client As New RestClient(EndPointCIBE)
    Dim request As New RestRequest("api/mapas/totalAmortAcumulado/" & AnoEconomico & "/" & Mes & "/" & IniciaisContaFiltrar, Method.GET)
    request.RequestFormat = DataFormat.Json
    Dim resp = client.Execute(Of Double)(request)

    If resp.StatusCode = Net.HttpStatusCode.OK Then
      Ret = resp.Data
    End If

    Return Ret
  End Function
#End Region

End Class
End Namespace
