' Turns cash-box ("folha cofre") operations into lists of debit and credit POC ledger entries. The
' operations are supplier payments, bank withdrawals, deposits or transfers, and material
' requisition entries. Every method is Shared and keeps no state. Each builds its entries with
' LancarDebito and LancarCredito and returns them in the order they are added. The two
' bank-movement methods hand any date in 2018 or later to SNCFolhaCofreService and build entries
' here only for earlier years. Account codes come either from literals or from
' MapeadorPOC_Oficial, BuildConta_024_025 and FFService, which are keyed on the entry year.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DAL

Partial Public Class MapeadorLancamentosPoc

    ''' <summary>
    ''' Produces exactly one entry per charge document, all tagged with origin FCPRDF and linked to
    ''' the document's PK_Encargo. The amount's sign decides whether that entry is a debit or a
    ''' credit.
    ''' </summary>
    Private Shared Function LancarDebitosPagamentoCredores(idFolhaCofre As Integer, documentos As List(Of DTOEncargo), dataLancamento As Date, ExtraOrcamental As Boolean) As List(Of DTOLancamentoContaPOC)
        Dim lista = New List(Of DTOLancamentoContaPOC)

        For Each doc In documentos

            ' Extra-budget payments always use one fixed account. Otherwise the account is derived
            ' from the document's economic classification, funding source and activity for the
            ' entry year.
            Dim contaOrd = ""
            If ExtraOrcamental Then
                contaOrd = "25272199"
            Else

                ' Only classification "04.08.02" is refined, by appending the alínea and
                ' sub-alínea of the classification record looked up by FK_ClassificacaoEconomica.
                ' If no record is found, the code stays at "04.08.02".
                Dim classif = doc.Classificacao_Economica
                If classif = "04.08.02" Then
                    Dim classifDiv As DTOClassificacaoEconomica = New ClassificacaoEconomicaService().GetClassificacoesEconomicas(New List(Of Integer) From {doc.FK_ClassificacaoEconomica}).FirstOrDefault
                    If classifDiv IsNot Nothing Then

                        classif = classif & classifDiv.Classif_Alinea & classifDiv.Classif_SubAlinea
                    End If

                End If

                ' The official account is resolved with the year, classification, funding source
                ' and activity, limited by the single-item list {"252"}. It is then rebuilt twice,
                ' first with the funding source and then under the "25211." prefix, to give the
                ' final account.
                Dim contaPocOficial = MapeadorPOC_Oficial.GetContaPocOficial(dataLancamento.Year, doc.FK_ClassificacaoEconomica, classif, doc.Numero_FonteFinanc,
                                                                          doc.Numero_Atividade, New List(Of String) From {"252"})

                Dim conta = MapeadorPOC_Oficial.BuildContaPoc(dataLancamento.Year, contaPocOficial, doc.Numero_FonteFinanc)
                contaOrd = MapeadorPOC_Oficial.BuildContaPoc("25211.", conta, dataLancamento.Year, 6)
            End If

            ' A negative total becomes a credit of the absolute value, so a total of -150 gives a
            ' credit of 150. Zero and positive totals become a debit of the amount as is.
            If doc.Valor_TotalComIva < 0 Then
                lista.Add(LancarCredito(doc.PK_Encargo,
                                           idFolhaCofre,
                                           0, 0,
                                           OrigemLancamento.FCPRDF,
                                           contaOrd,
                                           -1 * doc.Valor_TotalComIva,
                                           dataLancamento, doc.Nome_Fornecedor))
            Else

                lista.Add(LancarDebito(doc.PK_Encargo,
                                           idFolhaCofre,
                                           0, 0,
                                           OrigemLancamento.FCPRDF,
                                           contaOrd,
                                           doc.Valor_TotalComIva,
                                           dataLancamento, doc.Nome_Fornecedor))
            End If

        Next

        Return lista

    End Function


    ''' <summary>
    ''' A withdrawal is one balanced pair of the same amount: a credit to the bank account and a
    ''' debit to account "118". Entry years from 2018 onward return the service's result unchanged.
    ''' </summary>
    Public Shared Function ParaMovimentoBancario_Levantamento(idFolhaCofre As Integer, origem As OrigemLancamento, valor As Double, dataLancamento As Date, MovimentoColuna6 As Boolean, MovimentoSase As Boolean) As List(Of DTOLancamentoContaPOC)

        If dataLancamento.Year >= 2018 Then
            Return New SNCFolhaCofreService().ParaMovimentoBancario_Levantamento_2018(idFolhaCofre, origem, valor, dataLancamento, MovimentoColuna6, MovimentoSase)

        End If


        Dim lista As New List(Of DTOLancamentoContaPOC)

        ' MovimentoColuna6 picks the bank account that is credited, "12118" when set and "12111"
        ' otherwise. MovimentoSase is used only by the 2018+ path.
        lista.Add(LancarCredito(0, idFolhaCofre, 0, 0, origem, If(MovimentoColuna6, "12118", "12111"), valor, dataLancamento, ""))
        lista.Add(LancarDebito(0, idFolhaCofre, 0, 0, origem, "118", valor, dataLancamento, ""))

        Return lista

    End Function


    Public Shared Function ParaMovimentoBancario_DeposTransf(idFolhaCofre As Integer, origem As OrigemLancamento, valor As Double, dataLancamento As Date, Deposito As Boolean, MovimentoColuna6 As Boolean, MovimentoSase As Boolean) As List(Of DTOLancamentoContaPOC)

        'MapeadorLancamentosPoc/ParaMovimentoBancario_DeposTransf RETIFICAÇÃO AVISO 14/SEC/DPC/2019
        If dataLancamento.Year >= 2018 Then
            Return New SNCFolhaCofreService().ParaMovimentoBancario_DeposTransf_2018(idFolhaCofre, origem, valor, dataLancamento, Deposito, MovimentoColuna6, MovimentoSase)
        End If

        Dim lista As New List(Of DTOLancamentoContaPOC)

        ' The same flag chooses the bank account ("12118" or "12111") and the paired account
        ' ("117" or "111"), so a column-6 movement stays on its own pair of accounts.
        Dim contaBancoOe = If(MovimentoColuna6, "12118", "12111")

        If Deposito Then

            lista.Add(LancarDebito(0, idFolhaCofre, 0, 0, origem, contaBancoOe, valor, dataLancamento, ""))
            lista.Add(LancarCredito(0, idFolhaCofre, 0, 0, origem, If(MovimentoColuna6, "117", "111"), valor, dataLancamento, ""))

        Else

            lista.Add(LancarDebito(0, idFolhaCofre, 0, 0, origem, contaBancoOe, valor, dataLancamento, ""))
            lista.Add(LancarCredito(0, idFolhaCofre, 0, 0, origem, If(MovimentoColuna6, "117", "111"), valor, dataLancamento, ""))

        End If

        Return lista

    End Function

    ''' <summary>
    ''' Opens with a debit of ContaOrcamentoExercicio for the whole requisition. It then adds
    ''' credits per rubric, funding-source and activity group, and closes with the pair at the end.
    ''' The closing credit reverses the opening debit, so ContaOrcamentoExercicio nets to zero.
    ''' </summary>
    Public Shared Function ParaEntradaRequisicaoMaterial(idFolhaCofre As Integer, idRequisicao As Integer, rubricas As List(Of DTORequisicaoFundosRubrica), dataLancamento As Date) As List(Of DTOLancamentoContaPOC)

        ' Only these two rubric codes are handled below. Every entry carries origin FCREQMATE and
        ' the requisition id.
        Dim rubricaCorrente As String = "06.02.03", rubricaCapital As String = "11.02.00", origem As OrigemLancamento = OrigemLancamento.FCREQMATE

        Dim lista As New List(Of DTOLancamentoContaPOC)

        ' The total covers every rubric row, including rows whose rubric matches neither code and
        ' so gets no credit in the loop. It is rounded to 2 decimals only where it is posted,
        ' while group values are posted unrounded. For example, rows of 100.004 and 50.003 post a
        ' total of 150.01 but group credits of 100.004 and 50.003.
        Dim total = rubricas.Sum(Function(r) r.Valor_Rubrica)

        Dim svcFolhas As New FolioService

        lista.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origem, ContaOrcamentoExercicio, Math.Round(total, 2), dataLancamento, "")) '251.1 - Débito duodécimos Ex. Corr.
        ' Rows sharing rubric, funding-source name and activity are merged into one line whose
        ' value is their sum. This yields one set of entries per distinct combination rather than
        ' per row.
        For Each linha In (From rr In rubricas
                           Group rr By Key = New With {Key rr.Nome_Rubrica, Key rr.Nome_FF, Key rr.Nome_Atividade} Into Group
                           Select New LinhaRequisicaoMaterial With {.Rubrica = Key.Nome_Rubrica,
                                                                    .FonteFinanciamento = Key.Nome_FF,
                                                                    .Atividade = Key.Nome_Atividade,
                                                                    .Valor = Group.Sum(Function(l) l.Valor_Rubrica)})

            ' Groups that sum to zero, for example +50 and -50, produce no entries at all.
            If linha.Valor = 0 Then
                Continue For
            End If

            Dim mensagem As String = origem.NomeLongo & " - " & linha.Rubrica

            ' All four 024/025 accounts are built for every group, whichever branch is taken. The
            ' "contaCapital" pair uses the current rubric and the "contaResultante" pair uses the
            ' capital rubric. Each branch uses only the pair that matches its rubric.
            Dim contaCapital_Depositos = BuildConta_024_025("025", linha.FonteFinanciamento, linha.Atividade, rubricaCorrente, dataLancamento.Year)
            Dim contaCapital_DuodecimosCapital = BuildConta_024_025("024", linha.FonteFinanciamento, linha.Atividade, rubricaCorrente, dataLancamento.Year)

            Dim contaResultante_Depositos = BuildConta_024_025("025", linha.FonteFinanciamento, linha.Atividade, rubricaCapital, dataLancamento.Year)
            Dim contaResultante_DuodecimosCapital = BuildConta_024_025("024", linha.FonteFinanciamento, linha.Atividade, rubricaCapital, dataLancamento.Year)

            ' The branches are tested in order, and the first match wins. Funding source 111, and
            ' any unlisted funding source (the last two branches), give only a single credit to
            ' the transfer account. The other listed sources also add a 025 debit and 024 credit
            ' pair.
            If linha.Rubrica = rubricaCorrente AndAlso
                    linha.FonteFinanciamento = FFService.GetFF_111(dataLancamento.Year, "") Then

                'Código 06.02.03 e fonte de financiamento 111: crédito 268.211
                lista.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origem, MapeadorLancamentosPoc.TransferenciasCorrentesOE, linha.Valor, dataLancamento, mensagem))

            ElseIf linha.Rubrica = rubricaCapital AndAlso
                    linha.FonteFinanciamento = FFService.GetFF_111(dataLancamento.Year, "") Then

                'Código 11.02.00 e fonte de financiamento 111: crédito 268.212
                lista.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origem, MapeadorLancamentosPoc.TransferenciasCapitalOE, linha.Valor, dataLancamento, mensagem))

            ElseIf linha.Rubrica = rubricaCorrente And {FFService.GetFF_123(dataLancamento.Year, ""), FFService.GetFF_123(dataLancamento.Year, "019")}.Contains(linha.FonteFinanciamento) Then

                'Código 06.02.03 e fonte de financiamento 123: crédito 268.241.1
                lista.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origem, "268.241.1", linha.Valor, dataLancamento, mensagem))
                ' This debit and the credit that follows use the same value, so the 025/024 pair
                ' stays balanced. It adds nothing to the net total beyond the credit above.
                lista.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origem, contaCapital_Depositos, linha.Valor, dataLancamento, mensagem))
                lista.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origem, contaCapital_DuodecimosCapital, linha.Valor, dataLancamento, mensagem))

            ElseIf linha.Rubrica = rubricaCapital And {FFService.GetFF_123(dataLancamento.Year, ""), FFService.GetFF_123(dataLancamento.Year, "019")}.Contains(linha.FonteFinanciamento) Then

                'Código 11.02.00 e fonte de financiamento 123: crédito 268.241.2
                lista.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origem, "268.241.2", linha.Valor, dataLancamento, mensagem))
                lista.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origem, contaResultante_Depositos, linha.Valor, dataLancamento, mensagem))
                lista.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origem, contaResultante_DuodecimosCapital, linha.Valor, dataLancamento, mensagem))


            ElseIf linha.Rubrica = rubricaCorrente And {"242", "242019"}.Contains(linha.FonteFinanciamento) Then

                'Código 06.02.03 e fonte de financiamento 242: crédito 268.231.1
                lista.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origem, "268.231.1", linha.Valor, dataLancamento, mensagem))
                lista.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origem, contaCapital_Depositos, linha.Valor, dataLancamento, mensagem))
                lista.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origem, contaCapital_DuodecimosCapital, linha.Valor, dataLancamento, mensagem))


            ElseIf linha.Rubrica = rubricaCapital And {"242", "242019"}.Contains(linha.FonteFinanciamento) Then

                'Código 11.02.00 e fonte de financiamento 242: crédito 268.231.2
                lista.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origem, "268.231.2", linha.Valor, dataLancamento, mensagem))
                lista.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origem, contaResultante_Depositos, linha.Valor, dataLancamento, mensagem))
                lista.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origem, contaResultante_DuodecimosCapital, linha.Valor, dataLancamento, mensagem))


            ElseIf linha.Rubrica = rubricaCorrente And {FFService.GetFF_129(dataLancamento.Year, ""), FFService.GetFF_129(dataLancamento.Year, "019")}.Contains(linha.FonteFinanciamento) Then

                'Código 06.02.03 e fonte de financiamento 129: crédito 268.242.1
                lista.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origem, "268.242.1", linha.Valor, dataLancamento, mensagem))
                lista.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origem, contaCapital_Depositos, linha.Valor, dataLancamento, mensagem))
                lista.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origem, contaCapital_DuodecimosCapital, linha.Valor, dataLancamento, mensagem))


            ElseIf linha.Rubrica = rubricaCapital And {FFService.GetFF_129(dataLancamento.Year, ""), FFService.GetFF_129(dataLancamento.Year, "019")}.Contains(linha.FonteFinanciamento) Then

                'Código 11.02.00 e fonte de financiamento 129: crédito 268.242.2
                lista.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origem, "268.242.2", linha.Valor, dataLancamento, mensagem))
                lista.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origem, contaResultante_Depositos, linha.Valor, dataLancamento, mensagem))
                lista.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origem, contaResultante_DuodecimosCapital, linha.Valor, dataLancamento, mensagem))


            ElseIf linha.Rubrica = rubricaCorrente And linha.FonteFinanciamento = "280" Then

                'Código 06.02.03 e fonte de financiamento 280: crédito 268.232.1
                lista.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origem, "268.232.1", linha.Valor, dataLancamento, mensagem))
                lista.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origem, contaCapital_Depositos, linha.Valor, dataLancamento, mensagem))
                lista.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origem, contaCapital_DuodecimosCapital, linha.Valor, dataLancamento, mensagem))


            ElseIf linha.Rubrica = rubricaCapital And linha.FonteFinanciamento = "280" Then

                'Código 11.02.00 e fonte de financiamento 280: crédito 268.232.2
                lista.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origem, "268.232.2", linha.Valor, dataLancamento, mensagem))
                lista.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origem, contaResultante_Depositos, linha.Valor, dataLancamento, mensagem))
                lista.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origem, contaResultante_DuodecimosCapital, linha.Valor, dataLancamento, mensagem))

            ElseIf linha.Rubrica = rubricaCorrente Then

                ' A funding source that matches none of the listed codes falls back to the same
                ' single transfer credit used for source 111.
                lista.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origem, MapeadorLancamentosPoc.TransferenciasCorrentesOE, linha.Valor, dataLancamento, mensagem))
            ElseIf linha.Rubrica = rubricaCapital Then
                lista.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origem, MapeadorLancamentosPoc.TransferenciasCapitalOE, linha.Valor, dataLancamento, mensagem))
            End If

        Next

        ' This debit equals the opening debit, which keeps the entry set balanced. Debits total 2
        ' × rounded total plus the pair debits, which matches the credits only when the group
        ' values sum to the rounded total.
        lista.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origem, "121.11", Math.Round(total, 2), dataLancamento, "")) 'Movimentos Bancarios Duodécimos Ex. Corr.
        lista.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origem, ContaOrcamentoExercicio, Math.Round(total, 2), dataLancamento, "")) '251.1 - Duodécimos Ex. Corr.

        Return lista

    End Function


End Class
