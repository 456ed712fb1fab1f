' Reworks monthly amortisation postings so that the ledger lines of each amortisation month match
' the recalculated amortisations. CorrigeCasasDecimaisAmortizacoes loads the existing ANALIAMORT
' lines through GetLancamentosPOC_Amortizacoes, grouped by FK_POCEAmortizacoes. For each key pair
' it asks OperNaoOrcamentaisService for fresh amortisations and the matching ledger lines. It
' writes them only when both sum checks pass; otherwise it logs the key.
' Arredonda2CasasDecimaisAmortizacoesAnulados works on the grouped lines from
' GetLstLancAnulados_AmortizacoesParaAcertos instead. It compares totals, logs groups that do not
' reconcile, and adjusts and saves the rest.
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeDAL.DTOCustoMedio
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALEnums
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Namespace DAL
Partial Public Class AuxilioArredondamentosService


#Region "Auxilio arredondamentos Amortizações Sobrepostas"

    ''' <summary>
    ''' Each problem case (no new amortisations, a 6-account debit mismatch, or unbalanced debit and
    ''' credit) is logged and skipped. Nothing is written for that key, so the other keys are still
    ''' processed.
    ''' </summary>
    Private Sub CorrigeCasasDecimaisAmortizacoes(IdEscola As Integer, AnoEconomico As Integer, EndPointCibe As String, UtilizadorLOG As String)

        Dim UtilSvc As New UtilService

        ' Keyed by the ledger group key, so each group is logged at most once even if it fails
        ' several checks across iterations.
        Dim LstEscolasJATratadas = New Dictionary(Of Integer, Integer)

        Dim opNaoOrcamentalSvc = New OperNaoOrcamentaisService
        Dim DictLancPoc = GetLancamentosPOC_Amortizacoes(IdEscola, AnoEconomico)

        Dim DictFksAmortizacoesMes = GetDcFkAmortizacoesMes(AnoEconomico)

        ' Each dictionary key is used as the group key into DictLancPoc, and its value is the
        ' amortisation-month key sent to the service calls.
        For Each FkAmortMes In DictFksAmortizacoesMes.Keys
            Dim TmpFkPoceMes = FkAmortMes
            Dim TmpFkAmortMes = DictFksAmortizacoesMes(FkAmortMes)

            ' A zero key cannot match any group, because GetLancamentosPOC_Amortizacoes only loads
            ' lines with FK_POCEAmortizacoes>0.
            If TmpFkPoceMes = 0 Then
                Continue For
            End If

            If Not DictLancPoc.ContainsKey(TmpFkPoceMes) Then
                Continue For
            End If

            Dim LstLancPoc = DictLancPoc(TmpFkPoceMes)
            If LstLancPoc.Count = 0 Then
                Continue For
            End If

            ' The lines are ordered by PK_LancamentoPOC ascending, so the date and number come
            ' from the lowest-PK line of the group.
            Dim DataLancamento = LstLancPoc(0)._DataLancamento
            Dim nrLancamento = LstLancPoc(0)._NumeroLancamento

            ' The first line whose account begins with "9" supplies the analytic entry number
            ' later given to the new analytic lines.
            Dim LinhaContaPOC = LstLancPoc.Find(Function(x) Left(x._ContaPOC(0), 1) = "9")

            If LinhaContaPOC Is Nothing Then
                '' Não é possível obter o centro de custos a partir do movimento que está sobreposto
                Continue For
            End If

            ' The result's Dados is Nothing when there is nothing to recalculate. That key is then
            ' logged rather than rewritten.
            Dim ApiResp = opNaoOrcamentalSvc.DevAmortizacoesCentroCustosInventario(AnoEconomico, TmpFkAmortMes, DataLancamento, EndPointCibe)
            Dim LstNovaAmortizacoesPoc = ApiResp.Dados

            If LstNovaAmortizacoesPoc Is Nothing Then
                '' Usa valor do movimento (qtd é nula nas regras)
                If Not LstEscolasJATratadas.ContainsKey(TmpFkPoceMes) Then
                    ' Logs the group key as text; the dictionary guard keeps the same key from
                    ' being logged twice.
                    UtilSvc.SaveRegistoLOG(AnoEconomico, TipoRegLOG_Amortizacoes, TmpFkPoceMes.ToString, Nothing, UtilizadorLOG)
                    LstEscolasJATratadas.Add(TmpFkPoceMes, TmpFkPoceMes)
                End If
                Continue For
            End If

            Dim NrLancCab = LinhaContaPOC._NumeroLancamento

            '' Obtém os lançamentos POC do movimento que está sobreposto
            Dim LstLancPocSobrepostoAmort As New List(Of DTOLancamentoContaPOC)
            Dim LstLancPocSobrepostoAnalAmort As New List(Of DTOLancamentoContaPOC)
            ' Fills the two empty lists passed in: ordinary ledger lines go into the first and
            ' analytic lines into the second.
            opNaoOrcamentalSvc.ProcessaLancamentosPOCAmortizacoes(AnoEconomico, TmpFkAmortMes, TmpFkPoceMes, DataLancamento, LstNovaAmortizacoesPoc, LstLancPocSobrepostoAmort, LstLancPocSobrepostoAnalAmort)

            For Each LcPOCAmort In LstLancPocSobrepostoAmort
                ' New ordinary lines reuse the number and date of the existing group's first line,
                ' so they replace the movement in place rather than open a new one.
                LcPOCAmort._NumeroLancamento = nrLancamento
                LcPOCAmort._DataLancamento = DataLancamento
            Next

            For Each LcPOCAnalAmort In LstLancPocSobrepostoAnalAmort
                ' New analytic lines take the number of the existing "9" line instead, keeping
                ' them under the same analytic entry.
                LcPOCAnalAmort._NumeroLancamento = NrLancCab
                LcPOCAnalAmort._DataLancamento = DataLancamento
            Next

            '' Verifica se o admortização a corrigir está igual às amortizações que serão inseridas, ou seja, se o acerto está bem feito

            Dim SumAmortizacoes = Convert.ToDouble(UtilService.Arredonda(LstNovaAmortizacoesPoc.Sum(Function(x) CDec(x.AmMesCorr)), 2))
            ' Only debits on accounts starting with "6" are compared with the sum of AmMesCorr.
            ' For example, amortisations totalling 30.00 against 6-account debits of 30.00 pass,
            ' while 29.99 is logged and skipped.
            Dim SumAmortizacoesPoc = UtilService.Arredonda(LstLancPocSobrepostoAmort.FindAll(Function(x) x._ContaPOC.StartsWith("6")).Sum(Function(x) CDec(x._ValorDebito)), 2)

            ' The comparison is done on Double values after both sums have gone through
            ' UtilService.Arredonda with 2 places.
            If Convert.ToDouble(SumAmortizacoesPoc) <> SumAmortizacoes Then
                '' Usa valor do movimento (qtd é nula nas regras)
                If Not LstEscolasJATratadas.ContainsKey(TmpFkPoceMes) Then
                    UtilSvc.SaveRegistoLOG(AnoEconomico, TipoRegLOG_Amortizacoes, TmpFkPoceMes.ToString, Nothing, UtilizadorLOG)
                    LstEscolasJATratadas.Add(TmpFkPoceMes, TmpFkPoceMes)
                End If
                Continue For
            End If

            Dim SumDebitoNormal = UtilService.Arredonda(LstLancPocSobrepostoAmort.Sum(Function(x) CDec(x._ValorDebito)), 2)
            Dim SumCreditoNormal = UtilService.Arredonda(LstLancPocSobrepostoAmort.Sum(Function(x) CDec(x._ValorCredito)), 2)

            Dim SumDebitoAnal = UtilService.Arredonda(LstLancPocSobrepostoAnalAmort.Sum(Function(x) CDec(x._ValorDebito)), 2)
            Dim SumCreditoAnal = UtilService.Arredonda(LstLancPocSobrepostoAnalAmort.Sum(Function(x) CDec(x._ValorCredito)), 2)

            ' Debits and credits of both lists are pooled. For example, ordinary debits of 30 with
            ' analytic credits of 30 balance, even though neither list balances alone.
            If SumDebitoNormal + SumDebitoAnal <> SumCreditoNormal + SumCreditoAnal Then
                '' Usa valor do movimento (qtd é nula nas regras)
                If Not LstEscolasJATratadas.ContainsKey(TmpFkPoceMes) Then
                    UtilSvc.SaveRegistoLOG(AnoEconomico, TipoRegLOG_Amortizacoes, TmpFkPoceMes.ToString, Nothing, UtilizadorLOG)
                    LstEscolasJATratadas.Add(TmpFkPoceMes, TmpFkPoceMes)
                End If
                Continue For
            End If

            ' The amortisation records are saved before the ledger lines, and only after every
            ' check above has passed.
            opNaoOrcamentalSvc.GravaAmortizacoes(TipoRegisto.Novo, AnoEconomico, TmpFkAmortMes, LstNovaAmortizacoesPoc, UtilizadorLOG, Nothing)

            '' Insere as linhas da amortização do mês
            GravaLancamentosPOC(TipoRegisto.Novo, IdEscola, AnoEconomico, LstLancPocSobrepostoAmort, LstLancPoc.FindAll(Function(x) Left(x._ContaPOC, 1) <> "9"))

            '' Insere as linhas da amortização do anal.conta
            GravaLancamentosPOC(TipoRegisto.Novo, IdEscola, AnoEconomico, LstLancPocSobrepostoAnalAmort, LstLancPoc.FindAll(Function(x) Left(x._ContaPOC, 1) = "9"))

        Next

    End Sub

    ''' <summary>
    ''' Returns the lines of each amortisation key in PK order, excluding annulment lines and lines
    ''' removed by RemovePksAnulacoesFromDataTable. A key with no surviving rows has no entry.
    ''' </summary>
    Private Function GetLancamentosPOC_Amortizacoes(IdEscola As Integer, AnoEconomico As Integer) As Dictionary(Of Integer, List(Of DTOLancamentoContaPOC))

        Dim Dict = New Dictionary(Of Integer, List(Of DTOLancamentoContaPOC))

        '' Devolve as linhas de Analítica Amortizações        
        Dim TTLPOC As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

        Dim SqlTxt As String

        ' The table name and column prefix depend on the economic year, so the query text is built
        ' per year, while year and school are passed as parameters.
        SqlTxt = "SELECT " & TTLPOC._NomeTabela & ".* "
        SqlTxt &= "FROM " & TTLPOC._NomeTabela & " "
        SqlTxt &= "WHERE " & TTLPOC._NomeTabelaPCampos & "FK_POCEAmortizacoes>0 "  ''' Apenas lançamento de Amortizações
        SqlTxt &= "AND " & TTLPOC._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL "
        SqlTxt &= "AND " & TTLPOC._NomeTabelaPCampos & "AnoEconomico=@AnoEconomico AND " & TTLPOC._NomeTabelaPCampos & "CodigoTipoLancamento='ANALIAMORT' "
        SqlTxt &= "AND " & TTLPOC._NomeTabelaPCampos & "FK_Escola=@IdEscola "
        SqlTxt &= "ORDER BY " & TTLPOC._NomeTabelaPCampos & "PK_LancamentoPOC ASC"

        Dim Dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SqlTxt, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico), New SqlParameter() {SQL.Parameter(Of Integer)("IdEscola", IdEscola)})

        ' Rows that have been annulled are dropped from the DataTable before any DTO is built, so
        ' they never reach the grouping.
        UtilsSNCService.RemovePksAnulacoesFromDataTable(Dt, AnoEconomico, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, "ANALIAMORT", "")

        Dim contaSvc As New ContasService
        Dim DictContas = contaSvc.GetContas(IdEscola, True, AnoEconomico)
        Dim DictContasItem1 = DictContas.ToDictionary(Of String, String)(Function(x) x.Key, Function(y) y.Value._DescricaoConta)
        Dim DictVazio = New Dictionary(Of String, String)

        For Each DR As DataRow In Dt.Rows

            ' The SQL filter guarantees a positive key in each loaded row; the default 0 is used
            ' only if the column cannot be read.
            Dim FkAmortMes = DataRows.Try(DR, "FK_POCEAmortizacoes", 0)

            If Not Dict.ContainsKey(FkAmortMes) Then
                Dict.Add(FkAmortMes, New List(Of DTOLancamentoContaPOC))
            End If

            Dict(FkAmortMes).Add(contaSvc.BuildDTOLancamentoPOC(DictVazio, DR))
        Next


        Return Dict

    End Function


    ''' <summary>
    ''' Works per key of (origin movement, annulment PK). The first loop keeps only keys whose two
    ''' totals agree; the second adjusts and saves those keys and logs the rest.
    ''' </summary>
    Private Sub Arredonda2CasasDecimaisAmortizacoesAnulados(AnoEconomico As Integer, UtilizadorLOG As String)

        Dim UtilSvc As New UtilService

        Dim DictAmortSemCreditoAnalitica = GetLstLancAnulados_AmortizacoesParaAcertos(AnoEconomico)

        Dim DictTotalCreditoAmortizacoesValido As New Dictionary(Of Tuple(Of Integer, Integer), Decimal)

        '' O credito das amortizações tem que ser igual ao total do credito da analítica de amortizações para os acertos serem feitos
        For Each KeyValAnal In DictAmortSemCreditoAnalitica.Keys
            Dim FkMovOrigem = KeyValAnal.Item1
            Dim PkLancamentoAnulacao = KeyValAnal.Item2

            Dim DadosEsperados = DictAmortSemCreditoAnalitica(KeyValAnal)
            ' Entries are split by ValorNoCredito, and each side is summed as Decimal.
            Dim TotalAmortSemCreditoAnalitica = DadosEsperados.FindAll(Function(x) x.ValorNoCredito = False).Sum(Function(x) CDec(x.Valor))
            Dim TotalAmortComCreditoAnalitica = DadosEsperados.FindAll(Function(x) x.ValorNoCredito = True).Sum(Function(x) CDec(x.Valor))

            TotalAmortSemCreditoAnalitica = UtilService.Arredonda(TotalAmortSemCreditoAnalitica, 2)
            TotalAmortComCreditoAnalitica = UtilService.Arredonda(TotalAmortComCreditoAnalitica, 2)

            ' Absolute values are compared, so opposite signs still match. For example, 120.50 and
            ' -120.50 are accepted, and 120.50 is stored as the target total.
            If Math.Abs(TotalAmortSemCreditoAnalitica) = Math.Abs(TotalAmortComCreditoAnalitica) Then
                If Not DictTotalCreditoAmortizacoesValido.ContainsKey(KeyValAnal) Then
                    DictTotalCreditoAmortizacoesValido.Add(KeyValAnal, TotalAmortSemCreditoAnalitica)
                End If
            End If

        Next

        For Each KeyValAnal In DictAmortSemCreditoAnalitica.Keys
            Dim FkMovOrigem = KeyValAnal.Item1
            Dim PkLancamentoAnulacao = KeyValAnal.Item2

            Dim LstLancAmortSemCreditoAnalitica = DictAmortSemCreditoAnalitica(KeyValAnal)
            Dim SumAmortSemCreditoAnalitica = LstLancAmortSemCreditoAnalitica.FindAll(Function(x) x.ValorNoCredito = False).Sum(Function(x) CDec(x.Valor))

            '' O método GetLstLancAnulados_AmortizacoesParaAcertos devolve as amortizções com crédito normal
            If Not DictTotalCreditoAmortizacoesValido.ContainsKey(KeyValAnal) Then
                ' Unlike the first method, there is no guard here, so each failing key is logged
                ' by its origin movement every time.
                UtilSvc.SaveRegistoLOG(AnoEconomico, TipoRegLOG_Amortizacoes, FkMovOrigem.ToString, Nothing, UtilizadorLOG)
                Continue For
            End If

            Dim TotalCreditoAmortizacoesValido = DictTotalCreditoAmortizacoesValido(KeyValAnal)
            ' The target total is compared with the raw sum. For example, 120.50 against 120.497
            ' gives 0.003, so the adjustment goes ahead. Only differences above 1 are rejected;
            ' zero or negative ones proceed.
            Dim DiffAcerto = TotalCreditoAmortizacoesValido - SumAmortSemCreditoAnalitica
            If DiffAcerto > 1 Then
                ''' erro ao calcular os valores do acerto progressivo
                UtilSvc.SaveRegistoLOG(AnoEconomico, TipoRegLOG_Amortizacoes, FkMovOrigem.ToString, Nothing, UtilizadorLOG)
                Continue For
            End If

            '' Diferença menor que 1€. Pode fazer então os acertos
            Dim LstLancPocNormal = LstLancAmortSemCreditoAnalitica.FindAll(Function(x) Left(x.Conta, 1) <> "9")
            ' Non-"9" lines and "9" lines are adjusted separately toward the same target total.
            ' The last argument is False here and True for the analytic group.
            TrataCasasDecimaisLancamentosAmort(LstLancPocNormal, TotalCreditoAmortizacoesValido, False)

            '' Progressivo compensa com Anul.Conta
            Dim LstLancPocAnal = LstLancAmortSemCreditoAnalitica.FindAll(Function(x) Left(x.Conta, 1) = "9")
            TrataCasasDecimaisLancamentosAmort(LstLancPocAnal, TotalCreditoAmortizacoesValido, True)

            '' Atualiza os valores dos lançamentos analítica acertados
            GravaValoresLancamentosPOC(AnoEconomico, LstLancAmortSemCreditoAnalitica, True, TipoRegisto.Amortizacao)

        Next

    End Sub

#End Region

End Class
End Namespace
