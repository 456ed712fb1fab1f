' Computes the revenue budget amount of one budget line from the accounting entries it carries,
' using only entries whose POC account starts with "012". Separate totals come from four entry
' lists: the initial budget and its annulment list, annulments, reinforcements and special
' credits, each matched by its OrigemLancamento type code. An entry with a nonzero _AnulacaoDePK
' annuls another entry, and it either counts with the opposite sign or cancels the entry it points
' to. The totals are combined and passed to UtilService.Arredonda with 2.
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
Partial Public Class SNCOrcamentoService


    ''' <summary>
    ''' Any of the five lists may be Nothing, and then it adds zero.
    ''' </summary>
    Public Function GetValorOrcamentoReceitaParaGravar_2018(dtoOrcamentoLinha As DTOOrcamentoReceitaLinha, Ano As Integer) As Double

        Dim _ValorTotalCreditos As Double = 0
        Dim _ValorTotalDebitos As Double = 0


        Dim RegistosPOCInicial As List(Of DTOLancamentoContaPOC) = dtoOrcamentoLinha._RegistosPOCInicial
        Dim RegistosPOCInicialParaAnulacao As List(Of DTOLancamentoContaPOC) = dtoOrcamentoLinha._RegistosPOCInicialParaAnulacao

        '' ORCAMENTO INICIAL

        If Not RegistosPOCInicial Is Nothing Then
            ' VB And does not short-circuit, so every entry needs a non-Nothing _ContaPOC or
            ' StartsWith throws; original entries (_AnulacaoDePK = 0) add their credit.
            _ValorTotalCreditos = RegistosPOCInicial.Where(Function(x) x._ContaPOC.StartsWith("012") And x._CodigoTipoLancamento = OrigemLancamento.ORCRECINIC.NomeReduzido And x._AnulacaoDePK = 0).Sum(Function(x) x._ValorCredito)
        Else
            _ValorTotalCreditos = 0
        End If

        If Not RegistosPOCInicial Is Nothing Then
            ' Entries that annul an initial-budget entry lower it by their debit.
            _ValorTotalDebitos = RegistosPOCInicial.Where(Function(x) x._ContaPOC.StartsWith("012") And x._CodigoTipoLancamento = OrigemLancamento.ORCRECINIC.NomeReduzido And x._AnulacaoDePK <> 0).Sum(Function(x) x._ValorDebito)
        Else
            _ValorTotalDebitos = 0
        End If

        If Not RegistosPOCInicialParaAnulacao Is Nothing Then
            ' Matching credits from the list kept for annulment are added to the debit side, so
            ' they also lower the initial value.
            _ValorTotalDebitos += RegistosPOCInicialParaAnulacao.Where(Function(x) x._ContaPOC.StartsWith("012") And x._CodigoTipoLancamento = OrigemLancamento.ORCRECINIC.NomeReduzido).Sum(Function(x) x._ValorCredito)
        End If

        ' Example: credits 1000, annulling debits 200 and credits for annulment 50 give 750.
        Dim ValorTotalOrcamentoInicial = _ValorTotalCreditos - _ValorTotalDebitos

        Dim RegistoPOCReforco As List(Of DTOLancamentoContaPOC) = dtoOrcamentoLinha._RegistoPOCReforco
        Dim RegistosPOCCreditosEspeciais As List(Of DTOLancamentoContaPOC) = dtoOrcamentoLinha._RegistoPOCCreditosEspeciais
        Dim RegistosPOCAnulacao As List(Of DTOLancamentoContaPOC) = dtoOrcamentoLinha._RegistoPOCAnulacao


        Dim ValorTotalOrcamentoAnulacao As Double = 0
        Dim ValorTotalCreditosAnulacao As Double = 0
        Dim ValorTotalDebitosAnulacao As Double = 0

        If Not RegistosPOCAnulacao Is Nothing Then
            ValorTotalDebitosAnulacao = RegistosPOCAnulacao.Where(Function(x) x._ContaPOC.StartsWith("012") And x._CodigoTipoLancamento = OrigemLancamento.ORCRECANUL.NomeReduzido And x._AnulacaoDePK = 0).Sum(Function(x) x._ValorDebito)
        Else
            ValorTotalDebitosAnulacao = 0
        End If

        If Not RegistosPOCAnulacao Is Nothing Then
            ValorTotalCreditosAnulacao = RegistosPOCAnulacao.Where(Function(x) x._ContaPOC.StartsWith("012") And x._CodigoTipoLancamento = OrigemLancamento.ORCRECANUL.NomeReduzido And x._AnulacaoDePK <> 0).Sum(Function(x) x._ValorCredito)
        Else
            ValorTotalCreditosAnulacao = 0
        End If

        ' Annulment is reversed: originals count by debit and their reversals by credit, so 100 -
        ' 30 = 70, which is then subtracted from the result.
        ValorTotalOrcamentoAnulacao = ValorTotalDebitosAnulacao - ValorTotalCreditosAnulacao

        Dim ValorTotalOrcamentoReforco As Double = 0
        Dim ValorTotalCreditosReforco As Double = 0
        Dim ValorTotalDebitosReforco As Double = 0
        Dim ValorTotalCreditosEspeciais As Double = 0


        ' Any entry with a nonzero _AnulacaoDePK records the PK it cancels, whatever its account
        ' or type; an original reinforcement with that PK is skipped rather than netted.
        Dim ListaLancamentosAnulados As New List(Of Integer)
        If Not RegistoPOCReforco Is Nothing Then
            For Each Lin As DTOLancamentoContaPOC In RegistoPOCReforco.Where(Function(x) x._AnulacaoDePK <> 0)
                ListaLancamentosAnulados.Add(Lin._AnulacaoDePK)
            Next

            For Each Lin As DTOLancamentoContaPOC In RegistoPOCReforco.Where(Function(x) x._ContaPOC.StartsWith("012") And x._CodigoTipoLancamento = OrigemLancamento.ORCRECREF.NomeReduzido And x._AnulacaoDePK = 0)
                If Not ListaLancamentosAnulados.Contains(Lin._PKLancamentoConta) Then
                    ValorTotalCreditosReforco += Lin._ValorCredito
                End If
            Next
        End If

        '' Creditos Especiais
        Dim ListaLancamentosAnuladosCorrentes As New List(Of Integer)
        ' Special credits use the same skip-if-annulled rule with their own list.
        If Not RegistosPOCCreditosEspeciais Is Nothing Then
            For Each Lin As DTOLancamentoContaPOC In RegistosPOCCreditosEspeciais.Where(Function(x) x._AnulacaoDePK <> 0)
                ListaLancamentosAnuladosCorrentes.Add(Lin._AnulacaoDePK)
            Next

            For Each Lin As DTOLancamentoContaPOC In RegistosPOCCreditosEspeciais.Where(Function(x) x._ContaPOC.StartsWith("012") And x._CodigoTipoLancamento = OrigemLancamento.ORCRECCRED.NomeReduzido And x._AnulacaoDePK = 0)
                If Not ListaLancamentosAnuladosCorrentes.Contains(Lin._PKLancamentoConta) Then
                    ValorTotalCreditosEspeciais += Lin._ValorCredito
                End If
            Next
        End If

        ' With the figures above, reinforcements PK 5 of 300 and PK 6 of 200, with PK 6 annulled,
        ' and no special credits give 750 + 300 - 70 + 0 = 980.
        Return UtilService.Arredonda(ValorTotalOrcamentoInicial + ValorTotalCreditosReforco - ValorTotalOrcamentoAnulacao + ValorTotalCreditosEspeciais, 2)


    End Function

End Class
End Namespace
