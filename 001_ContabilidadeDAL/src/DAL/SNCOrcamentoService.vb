' Computes the expense budget value to record for a budget line from its accounting entries, and
' loads the economic classifications used to build expense budget rows for a school and year. The
' value method nets entries on accounts starting with 022 by launch type. It takes initial amounts
' minus their annulments, adds reinforcements and special credits that were not annulled, and
' subtracts budget annulments. Within each list, an entry with a nonzero _AnulacaoDePK annuls the
' entry whose key it holds. The classification query returns a DataTable with zero placeholders
' for the key and value columns.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab

Namespace DAL
    Partial Public Class SNCOrcamentoService

        Public Function GetValorOrcamentoDespesaParaGravar_2018(dtoOrcamentoLinha As DTOOrcamentoLinha, Ano As Integer) As Double

            '2018, é preciso ter em consideração também o valor inicial a anular! isto é, a conta de despesa não pode ficar a zero, mas sim a diferença entre o valor inicial e a anulação
            Dim registosInicial = dtoOrcamentoLinha._RegistosPOCInicial
            Dim registosInicialAnulacoes = dtoOrcamentoLinha._RegistosPOCInicialAnulacoes

            ' Only original initial entries count here (_AnulacaoDePK = 0), and a list that is
            ' Nothing contributes 0.
            Dim valorInicialDeb = If(registosInicial IsNot Nothing,
                                     (From x In registosInicial
                                      Where x._ContaPOC.StartsWith("022") And x._CodigoTipoLancamento = OrigemLancamento.ORCDESPINIC.NomeReduzido And x._AnulacaoDePK = 0).Sum(Function(x) x._ValorDebito), 0.0)
            ' Entries that annul an initial entry are summed by credit, and the debits in
            ' _RegistosPOCInicialAnulacoes are added below to the same total, so annulments reduce
            ' the initial value instead of zeroing the account.
            Dim valorInicialCred = If(registosInicial IsNot Nothing,
                                      (From x In registosInicial
                                       Where x._ContaPOC.StartsWith("022") And x._CodigoTipoLancamento = OrigemLancamento.ORCDESPINIC.NomeReduzido And x._AnulacaoDePK <> 0).Sum(Function(x) x._ValorCredito), 0.0)

            'valor anulação
            If registosInicialAnulacoes IsNot Nothing Then
                valorInicialCred += (From x In registosInicialAnulacoes
                    Where x._ContaPOC.StartsWith("022") And x._CodigoTipoLancamento = OrigemLancamento.ORCDESPINIC.NomeReduzido).Sum(Function(x) x._ValorDebito)
            End If

            ' E.g. an initial debit of 1000, an annulling credit of 150 and an annulment-list
            ' debit of 50 give 1000 - 200 = 800.
            Dim valorInicialFinal = valorInicialDeb - valorInicialCred

            Dim listaReforcos = dtoOrcamentoLinha._RegistoPOCReforco

            Dim listaReforcosAnulacoes = dtoOrcamentoLinha._RegistoPOCCreditosEspeciais
            Dim listaReforcosAnulacoesAnulacoes = dtoOrcamentoLinha._RegistoPOCAnulacao

            Dim valorReforcoAnulacoes = 0.0
            If listaReforcosAnulacoesAnulacoes IsNot Nothing Then
                ' Credit of original ORCDESPANUL entries minus the debit of entries annulling
                ' them. E.g. a credit of 100 and a reversing debit of 40 give 60, which is
                ' subtracted at the return.
                valorReforcoAnulacoes = (From x In listaReforcosAnulacoesAnulacoes
                                         Where x._ContaPOC.StartsWith("022") And
                                               x._CodigoTipoLancamento = OrigemLancamento.ORCDESPANUL.NomeReduzido And
                                               x._AnulacaoDePK = 0).Sum(Function(x) x._ValorCredito) - (From x In listaReforcosAnulacoesAnulacoes
                                                                                                        Where x._ContaPOC.StartsWith("022") And
                                               x._CodigoTipoLancamento = OrigemLancamento.ORCDESPANUL.NomeReduzido And
                                               x._AnulacaoDePK <> 0).Sum(Function(x) x._ValorDebito)
            End If

            '================================================= verificar credito só na 022 ssubstituir 020

            Dim valorLancamentosDespesaCativadoDeb = 0.0
            Dim contasAnuladas = New List(Of Integer)
            If listaReforcos IsNot Nothing Then
                ' Collects the keys of entries that some other entry in the same list annuls, so
                ' those originals are skipped below.
                For Each t In (From x In listaReforcos Where x._AnulacaoDePK <> 0)
                    contasAnuladas.Add(t._AnulacaoDePK)
                Next

                For Each lancamento In (From x In listaReforcos
                                        Where x._ContaPOC.StartsWith("022") And x._CodigoTipoLancamento = OrigemLancamento.ORCDESPREF.NomeReduzido And x._AnulacaoDePK = 0)
                    ' An original reinforcement counts only if no entry in the list points back at
                    ' it. Annulling entries are already excluded by the _AnulacaoDePK = 0 filter,
                    ' so a reinforcement and its reversal together add nothing.
                    If Not contasAnuladas.Contains(lancamento._PKLancamentoConta) Then
                        valorLancamentosDespesaCativadoDeb += lancamento._ValorDebito
                    End If
                Next
            End If

            Dim valorLancamentosDespesaCativadoDeb2 = 0.0
            Dim contasAnuladas3 = New List(Of Integer)
            ' Same netting as for reinforcements, but over the list taken from
            ' _RegistoPOCCreditosEspeciais and launch type ORCDESPCRED.
            If listaReforcosAnulacoes IsNot Nothing Then
                For Each t In (From x In listaReforcosAnulacoes Where x._AnulacaoDePK <> 0)
                    contasAnuladas3.Add(t._AnulacaoDePK)
                Next
                For Each lancamento In (From x In listaReforcosAnulacoes
                                        Where x._ContaPOC.StartsWith("022") And x._CodigoTipoLancamento = OrigemLancamento.ORCDESPCRED.NomeReduzido And x._AnulacaoDePK = 0)
                    If Not contasAnuladas3.Contains(lancamento._PKLancamentoConta) Then
                        valorLancamentosDespesaCativadoDeb2 += lancamento._ValorDebito
                    End If
                Next
            End If

            ' E.g. an initial 800, reinforcements of 300, annulments of 100 and special credits of
            ' 50 give 1050, rounded to 2 decimals.
            Return UtilService.Arredonda(valorInicialFinal + valorLancamentosDespesaCativadoDeb - valorReforcoAnulacoes + valorLancamentosDespesaCativadoDeb2, 2)


        End Function

        ''' <summary>
        ''' Returns one row per economic classification of the school that is in use in
        ''' anoEconomico, with PK_OrcamentoValor and Valor fixed at 0 so the rows can act as budget
        ''' lines not yet saved.
        ''' </summary>
        Private Function GetDataTableAuxClassifsOrcamentoDespesa(idEscola As Integer, anoEconomico As Integer, soDoAnoAnterior As Boolean) As DataTable

            Dim subsonicQ = DB.Select("0 AS PK_OrcamentoValor ", D_ClassificacaoEconomica.Columns.PK_ClassificacaoEconomica & " AS FK_ClassificacaoEconomica ",
                    D_ClassificacaoEconomica.Columns.Classificacao & " AS ClassificacaoEconomica ", D_ClassificacaoEconomica.Columns.Descricao, D_ClassificacaoEcAnoEc.Columns.Bloco, "0 AS Valor", D_ClassificacaoEconomica.Columns.Alinea, D_ClassificacaoEconomica.Columns.SubAlinea, "ISNULL(" & D_ClassificacaoEconomica.Columns.ClassifAA & ",0) AS ClassifAA") _
                    .From(D_ClassificacaoEconomica.Schema) _
                    .InnerJoin(D_ClassificacaoEcAnoEc.FK_Classificacao_EconomicaColumn, D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn) _
                    .Where(D_ClassificacaoEconomica.Columns.FK_Escola).IsEqualTo(idEscola) _
                    .And(D_ClassificacaoEcAnoEc.Columns.EmUso).IsNotEqualTo(0) _
                    .And(D_ClassificacaoEcAnoEc.Columns.AnoEconomico).IsEqualTo(anoEconomico)

            ' Rows are limited to ClassifAA = 1 only when soDoAnoAnterior is true. Otherwise
            ' classifications whose ClassifAA is 0 or null (shown as 0 through ISNULL) are
            ' returned as well.
            If soDoAnoAnterior Then
                subsonicQ.And(D_ClassificacaoEconomica.Columns.ClassifAA).IsEqualTo(1)
            End If

            ' Ordering is by Bloco, then Classificacao, and the rows come from the first table of
            ' the result set.
            subsonicQ.OrderAsc(D_ClassificacaoEcAnoEc.Columns.Bloco).OrderAsc(D_ClassificacaoEconomica.Columns.Classificacao)

            Return subsonicQ.ExecuteDataSet().Tables(0)

        End Function


    End Class
End Namespace
