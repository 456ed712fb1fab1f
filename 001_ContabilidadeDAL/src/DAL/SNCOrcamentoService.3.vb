' Builds the expense-budget view from budget lines and posting lists. The grouping method folds
' lines of an older classification code into the line of its new code. It moves their posting
' lists into that line, sums their amounts and drops the older lines from the list. The filter
' functions pick postings for a set of account codes: commitments (cabimentos), compromises,
' payments or any one posting type. The totals function nets credits against debits for an account
' prefix.
Imports ContabilidadeDAL.DALDTOs
Imports InovarDal.Utils

Namespace DAL
Partial Public Class SNCOrcamentoService

    ''' <summary>
    ''' Each dictionary key is a new classification code and its value the older code to absorb; the
    ''' list passed in is changed in place.
    ''' </summary>
    Private Sub AgrupaLinhaOrcamentoComClassifsAnosAnteriores(ByVal dcFk_FkAA As Dictionary(Of Integer, Integer), ByVal l As List(Of DTOOrcamentoLinha))
        For Each kvp As KeyValuePair(Of Integer, Integer) In dcFk_FkAA
            Dim new_fk As Integer = kvp.Key
            Dim old_classf As Integer = kvp.Value
            ' Find takes only the first line with the new code; any later line with that code is
            ' left as it is.
            Dim LinhaRef = l.Find(Function(e) e._codClassificacao.ToUpper() = new_fk.ToString().ToUpper)
            Dim LinhasParaAgrupar = l.FindAll(Function(e) e._codClassificacao.ToUpper() = old_classf.ToString().ToUpper)
            ' With no line for the new code, the older lines are dropped rather than kept, so
            ' their values vanish from the result.
            If LinhaRef Is Nothing Then
                l.RemoveAll(Function(e) e._codClassificacao.ToUpper() = old_classf.ToString().ToUpper())
                Continue For
            End If

            ' No older lines means nothing to merge; the reference line keeps its related-codes
            ' list unchanged.
            If LinhasParaAgrupar.Count = 0 Then Continue For

            '//queremos apresentar apenas a linha da nova, mas somar alguns dados:

            LinhaRef.lstFkClassifsRelacionadas = New List(Of Integer) From {new_fk}

            For Each LinhaAAnterior As DTOOrcamentoLinha In LinhasParaAgrupar
                LinhaRef._RegistosEncargos.AddRange(LinhaAAnterior._RegistosEncargos)
                LinhaRef._RegistoPOCAnulacao.AddRange(LinhaAAnterior._RegistoPOCAnulacao)
                LinhaRef._RegistoPOCCreditosEspeciais.AddRange(LinhaAAnterior._RegistoPOCCreditosEspeciais)
                LinhaRef._RegistoPOCDotacoesRetCativos.AddRange(LinhaAAnterior._RegistoPOCDotacoesRetCativos)
                LinhaRef._RegistoPOCDotacoesRetDescativos.AddRange(LinhaAAnterior._RegistoPOCDotacoesRetDescativos)
                LinhaRef._RegistoPOCReforco.AddRange(LinhaAAnterior._RegistoPOCReforco)

                LinhaRef._RegistosPOCAutorizacaoPagamento.AddRange(LinhaAAnterior._RegistosPOCAutorizacaoPagamento)
                LinhaRef._RegistosPOCInicial.AddRange(LinhaAAnterior._RegistosPOCInicial)
                LinhaRef._RegistosPOCCabimento.AddRange(LinhaAAnterior._RegistosPOCCabimento)
                LinhaRef._RegistosPOCCompromissos.AddRange(LinhaAAnterior._RegistosPOCCompromissos)
                LinhaRef._RegistosPOCPagamentos.AddRange(LinhaAAnterior._RegistosPOCPagamentos)

                ' Every sum is rounded to two decimals after each addition, so rounding is applied
                ' per merged line, not once at the end.
                LinhaRef.Encargos_Assumidos = UtilService.Arredonda(LinhaRef.Encargos_Assumidos + LinhaAAnterior.Encargos_Assumidos, 2)

                LinhaRef.Valor_Orcamentado = UtilService.Arredonda(LinhaRef.Valor_Orcamentado + LinhaAAnterior.Valor_Orcamentado, 2)
                LinhaRef._ValorPocOrcamentoInicial = UtilService.Arredonda(LinhaRef._ValorPocOrcamentoInicial + LinhaAAnterior._ValorPocOrcamentoInicial, 2)
                LinhaRef._ValorPocModificacoes = UtilService.Arredonda(LinhaRef._ValorPocModificacoes + LinhaAAnterior._ValorPocModificacoes, 2)
                LinhaRef._ValorPocCabimentos = UtilService.Arredonda(LinhaRef._ValorPocCabimentos + LinhaAAnterior._ValorPocCabimentos, 2)
                LinhaRef._ValorPocCompromissos = UtilService.Arredonda(LinhaRef._ValorPocCompromissos + LinhaAAnterior._ValorPocCompromissos, 2)
                LinhaRef._ValorPocPagamentos = UtilService.Arredonda(LinhaRef._ValorPocPagamentos + LinhaAAnterior._ValorPocPagamentos, 2)

                ' The percentage is recomputed from the running totals on each pass: 250 assumed
                ' over 1000 budgeted gives 25; a zero budget yields 0 instead of dividing by zero.
                If (LinhaRef.Valor_Orcamentado <> 0) Then
                    LinhaRef.Percentagem_Utilizado = UtilService.Arredonda(LinhaRef.Encargos_Assumidos / LinhaRef.Valor_Orcamentado * 100, 2)
                Else
                    LinhaRef.Percentagem_Utilizado = 0
                End If

                ' The remaining amount subtracts commitments, not assumed charges: 1000 budgeted
                ' minus 400 committed leaves 600.
                LinhaRef.Valor_PorGastar = UtilService.Arredonda(LinhaRef.Valor_Orcamentado - LinhaRef._ValorPocCabimentos, 2)
                ' The older code is appended once per merged line, so two older lines with the
                ' same code add it twice.
                LinhaRef.lstFkClassifsRelacionadas.Add(old_classf)
                ' The loop walks the separate list returned by FindAll, so removing from l here
                ' does not disturb it.
                l.Remove(LinhaAAnterior)
            Next
        Next
    End Sub

    ''' <summary>
    ''' torna mais percetivel a query acima...
    ''' </summary>
    ''' <returns></returns>
    Private Function GetOrcamentoDespesaLinha_Cabimento_2018(ByVal LPocRel As List(Of DTOLancamentoContaPOC), ByVal LPocRelEncerr As List(Of DTOLancamentoContaPOC),
                                                                ByVal CcOficial As List(Of String)) As List(Of DTOLancamentoContaPOC)
        Dim l As New List(Of DTOLancamentoContaPOC)
        For Each cc As String In CcOficial
            ' Dots and spaces are stripped so the code matches the stored account form: "02 01.02"
            ' becomes "020102".
            Dim idLinha As String = Replace(cc, ".", "").Replace(" ", "")
            ' For each code, CAB postings come first, then manual movements, then annulments, all
            ' matched on the commitment account.
            l.AddRange(From x In LPocRel
                       Where x._CodigoTipoLancamento = OrigemLancamento.CAB.NomeReduzido And x._ContaCabimento = idLinha
                       Select x)

            l.AddRange(From x In LPocRel
                       Where x._CodigoTipoLancamento = OrigemLancamento.MOV_MANUAL.NomeReduzido And x._ContaCabimento = idLinha
                       Select x)

            'anulações de cabimento exclusivas
            For Each x In From a In LPocRelEncerr
                          Where a._CodigoTipoLancamento = OrigemLancamento.ANCAB.NomeReduzido And a._ContaCabimento = idLinha
                          Select a
                ' The flag is toggled before the posting is added: a positive value becomes 0,
                ' zero or a negative value becomes 1.
                If x._AnulacaoDePK > 0 Then
                    x._AnulacaoDePK = 0
                Else
                    x._AnulacaoDePK = 1
                End If
                l.Add(x)
            Next
        Next

        Return l
    End Function

    Private Function GetOrcamentoDespesaLinha_Compromisso_2018(ByVal LPocEnc As List(Of DTOLancamentoContaPOC), ByVal CcOficial As List(Of String)) As List(Of DTOLancamentoContaPOC)
        Dim l As New List(Of DTOLancamentoContaPOC)
        ' Only RDFRELNEC postings are kept, and any whose initial-balance key is -99 is excluded.
        ' The query runs again on each pass of the loop.
        Dim lOpCompFundos = LPocEnc.Where(Function(x) x._FKSaldosIniciais <> -99 And (x._CodigoTipoLancamento = OrigemLancamento.RDFRELNEC.NomeReduzido))
        For Each cc As String In CcOficial
            Dim idLinha As String = Replace(cc, ".", "").Replace(" ", "")
            ' A posting whose compromise and expense accounts both equal idLinha is added once,
            ' and a code repeated in CcOficial adds its postings again.
            l.AddRange(lOpCompFundos.Where(Function(x) x._ContaCompromisso = idLinha))
            ' This call matches on the expense account only.
            l.AddRange(lOpCompFundos.Where(Function(x) x._FKContaCabimentoDespesa = idLinha AndAlso x._ContaCompromisso <> idLinha))
        Next

        Return l
    End Function

    Private Function GetOrcamentoDespesaLinha_Pagamentos_2018(ByVal LPocFC As List(Of DTOLancamentoContaPOC), ByVal CcOficial As List(Of String)) As List(Of DTOLancamentoContaPOC)
        '// aqui, tanto faz estarem em relatorioscontabilisticos ou lancamentos_pocs (ainda estao abertos)

        Dim l As New List(Of DTOLancamentoContaPOC)
        For Each cc As String In CcOficial
            Dim idLinha As String = Replace(cc, ".", "").Replace(" ", "")
            ' Without the exclusion used for compromises, a posting whose two accounts both equal
            ' idLinha is added by both calls.
            l.AddRange(LPocFC.Where(Function(x) x._ContaCompromisso = idLinha))
            l.AddRange(LPocFC.Where(Function(x) x._FKContaCabimentoDespesa = idLinha))
        Next

        Return l
    End Function

    Private Function GetOrcamentoDespesaLinha_TipoLancamento(ByVal LstLanc As List(Of DTOLancamentoContaPOC), ByVal CodigoLancamento As String, ByVal CcOficial As List(Of String)) As List(Of DTOLancamentoContaPOC)
        Dim l As New List(Of DTOLancamentoContaPOC)
        ' Posting type is filtered first. Each code then matches either account field, in the same
        ' way as the payment filter.
        Dim x_TipoLanc = LstLanc.Where(Function(x) x._CodigoTipoLancamento = CodigoLancamento)
        For Each cc As String In CcOficial
            Dim idLinha As String = Replace(cc, ".", "").Replace(" ", "")
            l.AddRange(x_TipoLanc.Where(Function(x) x._ContaCompromisso = idLinha))
            l.AddRange(x_TipoLanc.Where(Function(x) x._FKContaCabimentoDespesa = idLinha))
        Next

        Return l
    End Function

    ''' <summary>
    ''' Credits on postings whose commitment account starts with the prefix, minus debits on
    ''' postings whose compromise account starts with it: 150.25 minus 50.10 returns 100.15.
    ''' </summary>
    Public Function GetOrcamentoDespesaLinha_ValoresTotais(ByVal L As List(Of DTOLancamentoContaPOC), ByVal ContaInicial As String) As Double
        Dim Total1 As Double = 0, Total2 As Double = 0

        Total1 = L.Where(Function(x) x._ContaCompromisso.StartsWith(ContaInicial)).Sum(Function(x) x._ValorDebito)
        Total2 = L.Where(Function(x) x._ContaCabimento.StartsWith(ContaInicial)).Sum(Function(x) x._ValorCredito)

        ' Rounding is applied once to the net value, not to each total.
        Return UtilService.Arredonda(Total2 - Total1, 2)
    End Function

End Class
End Namespace
