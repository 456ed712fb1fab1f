Imports ContabilidadeDAL.DALDTOs
Imports i9.Services
Imports InovarDal.DataModels
Imports Inovar.Comum.Contabilidade
Imports MilaLia.Core
Imports Inovar.Comum.Receita
Imports System.Data.Entity

Namespace DAL
Partial Public Class SNCOrcamentoService

    ''' <summary>
    ''' Balance of account 014 and its subaccounts (prefix match) across the four entry lists, as
    ''' debit minus credit rounded to 2 places; e.g. debits 500 and credits 120 give 380.
    ''' </summary>
    Function GetSaldoConta014_ParaGravarOrcRec(dtoOrcamentoLinha As DTOOrcamentoReceitaLinha) As Double
        Dim Debito As Double = 0
        Dim Credito As Double = 0

        Debito = Debito + dtoOrcamentoLinha._RegistosPOCInicial.Where(Function(x) x._ContaPOC.StartsWith("014")).Sum(Function(x) x._ValorDebito)
        Credito = Credito + dtoOrcamentoLinha._RegistosPOCInicial.Where(Function(x) x._ContaPOC.StartsWith("014")).Sum(Function(x) x._ValorCredito)

        Debito = Debito + dtoOrcamentoLinha._RegistoPOCReforco.Where(Function(x) x._ContaPOC.StartsWith("014")).Sum(Function(x) x._ValorDebito)
        Credito = Credito + dtoOrcamentoLinha._RegistoPOCReforco.Where(Function(x) x._ContaPOC.StartsWith("014")).Sum(Function(x) x._ValorCredito)

        Debito = Debito + dtoOrcamentoLinha._RegistoPOCAnulacao.Where(Function(x) x._ContaPOC.StartsWith("014")).Sum(Function(x) x._ValorDebito)
        Credito = Credito + dtoOrcamentoLinha._RegistoPOCAnulacao.Where(Function(x) x._ContaPOC.StartsWith("014")).Sum(Function(x) x._ValorCredito)

        Debito = Debito + dtoOrcamentoLinha._RegistoPOCCreditosEspeciais.Where(Function(x) x._ContaPOC.StartsWith("014")).Sum(Function(x) x._ValorDebito)
        Credito = Credito + dtoOrcamentoLinha._RegistoPOCCreditosEspeciais.Where(Function(x) x._ContaPOC.StartsWith("014")).Sum(Function(x) x._ValorCredito)

        Return UtilService.Arredonda(Debito - Credito, 2)

    End Function

    ''' <summary>
    ''' Rotina substitutiva de SaveLancamentoPOCOrcamentoReceita e V2 feita para a alteração da receita com a inclusão da vertente Financeira
    ''' Sendo assim, o parametro LdtoInicialAnulacao simboliza apenas a conta 014, pai de todas as outras.
    ''' </summary>
    ''' <param name="FKEscola">Chave de Escola</param>
    ''' <param name="AnoEconomico">Ano Economico</param>
    ''' <param name="FKOrcamentoReceitaValor">Chave de OrcamentoReceitaValor a alterar</param>
    ''' <param name="Ldto">Lista de Dtos de lançamentos de alteração ao orçamento de Receita</param>
    ''' <param name="LdtoInicialAnulacao">Lista de Dtos a Anular já existente de alterações anteriores e/ou do lançamento do Inicial (Nulo neste caso)</param>
    ''' <param name="UtilizadorLOG">Utilizador</param>
    Public Sub SaveLancamentoPOCOrcamentoReceita_2018(ByVal FKEscola As Integer, ByVal AnoEconomico As Integer, FKOrcamentoReceitaValor As Integer, Ldto As List(Of DTOLancamentoContaPOC),
                                              ByVal LdtoInicialAnulacao As List(Of DTOLancamentoContaPOC), ByVal UtilizadorLOG As String)

        Dim OnegSrv As ContasService = New ContasService
        Dim Referencia As String
        Dim Linhas As List(Of Integer)
        Dim DataDoc As DateTime
        Dim ExtraLista As List(Of DTOLancamentoContaPOCExtra)

        ' Rows without a budget value key are tied to the one being changed, before any reversal
        ' or save reads them.
        For Each dto In Ldto.Where(Function(x) x._FKOrcamentoReceitaValor = 0)
            dto._FKOrcamentoReceitaValor = FKOrcamentoReceitaValor
        Next

        ' All headers created here share this reference, e.g. key 123 gives "OR_123".
        Referencia = "OR_" & FKOrcamentoReceitaValor

        ' 1 - Verifico se já existe algo a anular
        If LdtoInicialAnulacao IsNot Nothing Then
            ' Only the presence of LdtoInicialAnulacao decides whether this runs; the batch
            ' numbers to reverse come from LdtoInicialAnulacao.
            Dim lstNumeroLanc = LdtoInicialAnulacao.Select(Function(x) x._NumeroLancamento).Distinct.ToList
            If lstNumeroLanc.Count > 0 Then
                ' The count check above means LdtoInicialAnulacao has at least one row here.
                DataDoc = LdtoInicialAnulacao.FirstOrDefault._DataLancamento.Date    ' A data da anulação tem de ser a mesma da criação do registo! (Ainda que a data do Doc seja a mesma, podem existir lançamentos de datas inferiores que teriam de ser anulados com uma data "retro"

                For Each nl In lstNumeroLanc
                    ' Vou buscar o proximo numero MAIS ALTO de lançamento do orçamento (Alterações Orçamentais)
                    Dim UltimoNumeroLancamento = (New LancPocExtraService).GetUltimoNumeroAlteracaoOrcamental(FKEscola, AnoEconomico) + 1

                    ' encontro dados para o lancamento
                    Dim extra = New List(Of DTOLancamentoContaPOCExtra)
                    Dim VariacaoCredito As Double = 0

                    ' todas as contas anuladas
                    Dim creditosAnulados = From p In LdtoInicialAnulacao Where p._NumeroLancamento = nl

                    If creditosAnulados IsNot Nothing Then
                        ' The variation is the gross movement, credit plus debit, not the net;
                        ' e.g. credit 100 and debit 0 give 100. A batch with no rows sums to 0.
                        VariacaoCredito = UtilService.Arredonda(creditosAnulados.Sum(Function(x) x._ValorCredito) + creditosAnulados.Sum(Function(x) x._ValorDebito), 2)
                    End If
                    extra.Add(New DTOLancamentoContaPOCExtra(0, 0, 0, "", 0,
                                                             "", 0, "", UltimoNumeroLancamento, Referencia, "", "",
                                                             "", VariacaoCredito, "", "", "", "", 0))

                    Call OnegSrv.AnularPacoteLancamentos_V2(AnoEconomico, FKEscola, nl, UtilizadorLOG, DataDoc, extra, Nothing)
                Next
            End If
        End If

        '------------------------'------------------------'------------------------'------------------------'------------------------
        ' ANULÁ QUEM TIVER NUMERO DE LANCAMENTO NEGATIVO MAS TIVERAM SALDO EM 0 NO ORÇAMENTO (POR ANULAÇÃO)
        Linhas = New List(Of Integer)
        ' Cleared so the date from step 1 is not reused for the zero-balance reversals.
        DataDoc = Nothing

        For Each dtoD In Ldto.Where(Function(x) x._PKLancamentoConta = -99)
            ' A zero-balance batch arrives with its number negated, so it is flipped back before
            ' reversal, e.g. -57 becomes batch 57. Linhas keeps each batch once even if several
            ' rows carry it.
            Dim NegNumeroLancamento As Integer = dtoD._NumeroLancamento * -1

            If Not Linhas.Contains(NegNumeroLancamento) Then Linhas.Add(NegNumeroLancamento)

            ' Every marked batch is reversed with one date, taken from the last marked row.
            DataDoc = dtoD._DataLancamento.Date
        Next

        If Linhas.Count > 0 Then
            Dim VariacaoCredito As Double
            For Each NegLanc In Linhas
                ' Vou buscar o proximo numero MAIS ALTO de lançamento do orçamento (Alterações Orçamentais)
                Dim UltimoNumeroLancamento = (New LancPocExtraService).GetUltimoNumeroAlteracaoOrcamental(FKEscola, AnoEconomico) + 1

                ' encontro dados para o lancamento
                Dim extra = New List(Of DTOLancamentoContaPOCExtra)
                VariacaoCredito = 0

                ' todas as contas anuladas
                Dim creditosAnulados = From p In Ldto Where p._NumeroLancamento = NegLanc

                If creditosAnulados IsNot Nothing Then
                    VariacaoCredito = UtilService.Arredonda(creditosAnulados.Sum(Function(x) x._ValorCredito) + creditosAnulados.Sum(Function(x) x._ValorDebito), 2)
                End If
                extra.Add(New DTOLancamentoContaPOCExtra(0, 0, 0, "", 0,
                                                         "", 0, "", UltimoNumeroLancamento, Referencia, "", "",
                                                         "", VariacaoCredito, "", "", "", "", 0))

                Call OnegSrv.AnularPacoteLancamentos_V2(AnoEconomico, FKEscola, NegLanc, UtilizadorLOG, DataDoc, extra, Nothing)
            Next

            ' The marker rows were only there to name batches for reversal, so they are dropped
            ' before the save below; otherwise they would be posted as new entries.
            Ldto.RemoveAll(Function(x) x._PKLancamentoConta = -99)
        End If
        '------------------------'------------------------'------------------------'------------------------'------------------------

        ' 2 - Criação da parte de Débito (Alteração Favorável do Montante inicial)
        ExtraLista = New List(Of DTOLancamentoContaPOCExtra)
        ' A header is only built when there are new rows (key 0); otherwise Nothing is passed to
        ' the save.
        If Ldto.Exists(Function(x) x._PKLancamentoConta = 0) Then
            Dim FUltimoNumeroLancamento = (New LancPocExtraService).GetUltimoNumeroAlteracaoOrcamental(FKEscola, AnoEconomico) + 1
            Dim VariacaoDebito As Double = 0

            ' Only account 014 rows count toward the header, since 014 is the parent of the other
            ' accounts in this posting.
            Dim debitosNovos = From p In Ldto Where p._PKLancamentoConta = 0 AndAlso p._ContaPOC.StartsWith("014")
            If debitosNovos IsNot Nothing Then
                VariacaoDebito = UtilService.Arredonda(debitosNovos.Sum(Function(x) x._ValorCredito) + debitosNovos.Sum(Function(x) x._ValorDebito), 2)
            End If

            ExtraLista.Add(New DTOLancamentoContaPOCExtra(0, -1, 0, "", 0,
                                                         "", 0, "", FUltimoNumeroLancamento, Referencia, "", "",
                                                         "", VariacaoDebito, "", "", "", "", 0))
        End If

        OnegSrv.SaveLancamentoContasPOC(FKEscola, AnoEconomico, Ldto, False, UtilizadorLOG, If(ExtraLista.Count = 0, Nothing, ExtraLista), Nothing)

    End Sub
End Class
End Namespace
