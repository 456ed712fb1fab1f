' Corrects the supplier account on the ledger entries of expense (RDF) records, returning a text
' of validation messages for records it had to skip. For each record it finds the latest existing
' entry date and builds a set of new entries. If the accounts of the new entries fail validation,
' the record is skipped and its old entries are left alone. Otherwise it cancels the old entries
' and saves the new ones, in that order. Years before 2018 rebuild the payment-authorization
' entries through ContasService, with a separate SASE variant. Later years go to
' RetificaContaFornecedorCompPagamento, which clones the existing purchase-with-payment lines and
' swaps in the supplier account. SASE keys are processed after the general ones, and their
' messages are appended.
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions.Objects
Imports MilaLia.Core.Extensions.DateTime
Imports i9.Services.EntityService
Imports MilaLia.Core.Extensions.Decimals
Imports MilaLia.Core.Extensions.Collections
Imports MilaLia.Core.Extensions.Collections.Lists


Namespace DAL
    Partial Public Class AuxiliosContasService

#Region "             RDF Encargos RETIFICAR FORNECEDOR "

        ''' <summary>
        ''' Regista retificação fornecedor de um movimento contabilísitico relativo a um encargo 
        ''' Vl2: Aplica a regra de registo do fornecedor no movimento contabilisitico de compras a pagamento adicionado no lançamento da autorização de pagamento 
        ''' </summary>
        ''' <param name="IDEscola"></param>
        ''' <param name="Ano"></param>
        ''' <param name="Lpks"></param>
        ''' <param name="LpksSASE"></param>
        ''' <param name="UtilizadorLOG"></param>
        ''' <returns></returns>
        Public Function RetificaContaFornecedorCompAutoriPag(ByVal IDEscola As Integer, Ano As Integer, ByVal Lpks As List(Of Integer), ByVal LpksSASE As List(Of Integer), UtilizadorLOG As String) As String

            ' From 2018 on, the whole request, SASE keys included, is handed to the
            ' purchase-with-payment variant, so nothing below runs for those years.
            If Ano >= 2018 Then Return RetificaContaFornecedorCompPagamento(IDEscola, Ano, Lpks, LpksSASE, UtilizadorLOG)

            Dim cService As New ContasService
            Dim uService As New UtilService
            Dim svcEncargos As New EncargosService

            Dim LEncargos = svcEncargos.GetEncargo(Lpks, True)

            Dim vMsgInvalidas As String = ""

            ' Only records with FKEncargoSASE = 0 are processed in this loop; SASE work arrives
            ' separately through LpksSASE and is handled at the end.
            For Each Encargo In LEncargos.Where(Function(x) x.FKEncargoSASE = 0)

                '-- lancamento autorização pagto

                Dim LLancamentosAutoriz = cService.GetLancamentoContaPOC_Encargos(IDEscola, Ano, {Encargo.PK_Encargo}.ToList, False)
                ' Only "RDFAUT" lines are kept here; they supply both the packages to cancel and
                ' the date of the correction.
                Dim LFCRAutoriz = LLancamentosAutoriz.Where(Function(x) x._CodigoTipoLancamento = "RDFAUT").ToList

                ' Without any RDFAUT line the date stays today and the cancel list stays empty, so
                ' new entries are still saved but nothing is cancelled.
                Dim DataLancAU = Date.Now.Date
                Dim LLancamentosAutorizRetificar As New List(Of Integer)

                If LFCRAutoriz.Count > 0 Then

                    ' The most recent RDFAUT date wins; lines dated 10 March and 2 May give 2 May.
                    DataLancAU = LFCRAutoriz.OrderByDescending(Function(x) x._DataLancamento).FirstOrDefault._DataLancamento
                    ' Each distinct entry number appears once, so a package with several lines is
                    ' cancelled a single time.
                    LLancamentosAutorizRetificar = LFCRAutoriz.Distinct(Function(x) x._NumeroLancamento).ToList

                End If

                'Verifica se o mês onde irá ser feita a retificação está bloqueado

                If uService.CheckMesesBloqueado(IDEscola, DataLancAU.Year, DataLancAU.Month) Then DataLancAU = Date.Now.Date
                ' Keeps the correction inside the requested year, also when a blocked month pushed
                ' the date to today. With Ano = 2017 and a date in January 2018, the entries are
                ' dated 31 December 2017.
                If DataLancAU.Year > Ano Then DataLancAU = New Date(Ano, 12, 31).Date

                '----

                Dim LProdutos = svcEncargos.GetProdutosEncargo(Encargo.PK_Encargo)

                '--------------------------------------------------------------------------
                'Cria reversões dos lançamentos de ativação e autorização de pagamento
                '--------------------------------------------------------------------------

                Dim LNovosLancamentos = cService.CreateLancamentoPOC_AutorizacaoPagamento(Ano, IDEscola, Encargo.PK_Encargo, DataLancAU, Encargo.Numero_RDF,
                                                                                          Encargo.FK_Fornecedor, Encargo.FK_PessoalFornecedor, Encargo.FK_AlunoFornecedor,
                                                                                          Encargo.Nome_Fornecedor, Encargo.FK_Folio, Encargo.FK_ClassificacaoEconomica, Encargo.Classificacao_Economica, LProdutos, Encargo.Valor_TotalComIva)

                ' Stopping here, before any cancellation, means the old entries are never removed
                ' without replacements.
                If LNovosLancamentos.Count = 0 Then Continue For

                '--------------------------------------------------------------------------
                'CHECK SE CONTAS PARAMETRIZADAS ESTÃO VALIDAS
                '--------------------------------------------------------------------------

                Dim LContasCC = LNovosLancamentos.Distinct(Function(x) x._ContaPOC).ToList
                ' The accounts of the new lines are checked against the chart of the requested
                ' year; each distinct account is checked once.
                Dim LMsgNaoValidas = New ValidacaoService().CheckContasPocValidas(Ano, LContasCC)

                If LMsgNaoValidas.Count > 0 Then

                    ' Each skipped record adds a blank line, "RDF » number", one line per message,
                    ' and a dash separator appended right after the last message. The record's old
                    ' entries stay untouched.
                    vMsgInvalidas &= vbNewLine & "RDF » " & Encargo.Numero_RDF & vbNewLine & String.Join(vbNewLine, LMsgNaoValidas) & "---------------------------------------"
                    Continue For

                End If

                '--------------------------------------------------------------------------
                'Anula os lancamentos retificar 
                '--------------------------------------------------------------------------

                For Each PKLancamentoRetificar In LLancamentosAutorizRetificar
                    ' Each old package is cancelled with the correction date. This runs before
                    ' SaveLancamentoPOC, so the new entries are added only after the old ones are
                    ' cancelled.
                    cService.AnularPacoteLancamentos_V2(Ano, IDEscola, PKLancamentoRetificar, UtilizadorLOG, DataLancAU, Nothing, Nothing)
                Next

                '--------------------------------------------------------------------------
                'Mantem reversões e Cria reversões-retificar lançamentos visualização e autorização de pagamento
                '--------------------------------------------------------------------------

                cService.SaveLancamentoPOC(IDEscola, Ano, LNovosLancamentos, True, UtilizadorLOG, Nothing)

            Next


            '--------------------------------------------------------------------------
            'Retifica Fornecedor de RDF do ano transitado mas ordenado no ano selecionado
            '--------------------------------------------------------------------------

            If LpksSASE.Count > 0 Then
                ' SASE messages come after those of the general records; the SASE method applies
                ' its own 2018 redirect.
                vMsgInvalidas &= RetificaContaFornecedorCompAutoriPagSASE(IDEscola, Ano, LpksSASE, UtilizadorLOG)
            End If


            ' An empty result means no processed record failed account validation.
            Return vMsgInvalidas
        End Function

        ''' <summary>
        ''' Regista retificação fornecedor de um movimento contabilísitico de uma RDF de SASE 
        ''' Vn2: Geração do movimento de compra adicionado ao movimento de autorização no cadastro do encargo
        ''' O processo retira todos os lançamentos que tem origem automática.
        ''' </summary>
        ''' <param name="IDEscola"></param>
        ''' <param name="Ano"></param>
        ''' <param name="Lpks"></param>
        ''' <param name="UtilizadorLOG"></param>
        ''' <returns></returns>
        Public Function RetificaContaFornecedorCompAutoriPagSASE(IDEscola As Integer, ByVal Ano As Integer, ByVal Lpks As List(Of Integer), ByVal UtilizadorLOG As String) As String

            ' Same year split as the general method: from 2018 the purchase-with-payment SASE
            ' variant does the whole job.
            If Ano >= 2018 Then Return RetificaContaFornecedorCompPagamentoSASE(IDEscola, Ano, Lpks, UtilizadorLOG)

            Dim cService As New ContasService
            Dim uService As New UtilService
            Dim svcEncargos As New InovarServices.SASE.EncargosService

            ' SASE records are loaded by school and key, with no filter on FKEncargoSASE here.
            Dim LEncargos = svcEncargos.GetEncargo(IDEscola, Lpks)

            Dim vMsgInvalidas As String = ""

            'GetFornecedores use IDEscola as PK_Empresa
            Dim svcGenForn As New InovarServices.GLOBAL_.FornecedoresService
            ' Suppliers are indexed by PK_Fornecedor for the lookup below. A repeated
            ' PK_Fornecedor in the list would make ToDictionary throw.
            Dim DicForn = svcGenForn.GetListaFornecedores(IDEscola, False, "").ToDictionary(Function(x) x.PK_Fornecedor, Function(y) y)

            Dim svcEncargos_POC As New EncargosService


            For Each Encargo In LEncargos

                ' These entries are used only to find the latest date for the correction.
                Dim LLancto = svcEncargos_POC.GetLancamentosAutorizPagtoSASE(Encargo.PK_Encargo, Ano)

                Dim DataLancAU = Date.Now.Date
                If LLancto.Count > 0 Then
                    DataLancAU = LLancto.OrderByDescending(Function(z) z._DataLancamento).FirstOrDefault._DataLancamento
                End If

                'Verifica se o mês onde irá ser feita a retificação está bloqueado

                If uService.CheckMesesBloqueado(IDEscola, DataLancAU.Year, DataLancAU.Month) Then DataLancAU = Date.Now.Date
                If DataLancAU.Year > Ano Then DataLancAU = New Date(Ano, 12, 31).Date

                '--------------------------------------------------------------------------
                'CONTA FORNECEDOR
                '--------------------------------------------------------------------------

                Dim CCFornecedor As String = ""
                ' The supplier account text is the supplier's NIF. A supplier missing from the
                ' dictionary leaves it empty, and it is passed on that way.
                If DicForn.ContainsKey(Encargo.FK_Fornecedor) Then CCFornecedor = DicForn(Encargo.FK_Fornecedor).NIF_Fornecedor

                '--------------------------------------------------------------------------
                'LANCAMENTOS DE CONTABILIZAÇÃO
                '--------------------------------------------------------------------------

                Dim LNovosLancamentos = cService.CreateLancamentoPOC_AutorizacaoPagamentoSASE(Ano, IDEscola, Encargo.PK_Encargo,
                                                                            Encargo.FK_Setor, DataLancAU, Encargo.Numero_RDF,
                                                                            Encargo.FK_Fornecedor, Encargo.Nome_Fornecedor, Encargo.ClEconomica, Encargo.FF,
                                                                            Encargo.Atividade, CCFornecedor, Encargo.Valor_TotalComIva, Encargo.FKClEconomica, Nothing)

                If LNovosLancamentos.Count = 0 Then Continue For

                '--------------------------------------------------------------------------
                'CHECK SE CONTAS PARAMETRIZADAS ESTÃO VALIDAS
                '--------------------------------------------------------------------------

                Dim LContasCC = LNovosLancamentos.Distinct(Function(x) x._ContaPOC).ToList
                Dim LMsgNaoValidas = New ValidacaoService().CheckContasPocValidas(Ano, LContasCC)
                If LMsgNaoValidas.Count > 0 Then

                    vMsgInvalidas &= vbNewLine & "RDF » " & Encargo.Numero_RDF & vbNewLine & String.Join(vbNewLine, LMsgNaoValidas) & "---------------------------------------"
                    Continue For

                End If

                ' Unlike the general path, which cancels package by package, this cancels the
                ' record's entries by origin, limited to RDFAUT, dated DataLancAU. It runs only
                ' after validation passed.
                cService.CancelLancamentoPOC_EncargosSASE(Encargo.PK_Encargo, DataLancAU,
                                                              {OrigemLancamento.RDFAUT.NomeReduzido}.ToList,
                                                              UtilizadorLOG)

                ' Replacements are saved after the cancellation, mirroring the general path's
                ' order.
                cService.SaveLancamentoPOC(IDEscola, Ano, LNovosLancamentos, True, UtilizadorLOG, Nothing)

            Next

            ' Holds only the validation messages of skipped SASE records.
            Return vMsgInvalidas

        End Function

        ''' <summary>
        ''' Rather than building entries from scratch, this copies the supplier account from the RDF
        ''' credit line onto a purchase-with-payment (FCPRDF) line. It then clones every FCPRDF line
        ''' as a new entry, cancels the old FCPRDF packages and saves the clones. A record is
        ''' skipped when any of the needed lines is missing.
        ''' </summary>
        Public Function RetificaContaFornecedorCompPagamento(IDEscola As Integer, Ano As Integer, ByVal Lpks As List(Of Integer), ByVal LpksSASE As List(Of Integer), UtilizadorLOG As String) As String
            Dim cService As New ContasService
            Dim uService As New UtilService
            Dim svcEncargos As New EncargosService

            Dim LEncargos = svcEncargos.GetEncargo(Lpks, True)

            Dim vMsgInvalidas As String = ""

            For Each Encargo In LEncargos.Where(Function(x) x.FKEncargoSASE = 0)

                '-- lancamento compra com pagamento

                Dim LLancamentosAutoriz = cService.GetLancamentoContaPOC_Encargos(IDEscola, Ano, {Encargo.PK_Encargo}.ToList, False)

                '-- lancamento fatura com pagamento
                'lançamento a crédito

                LLancamentosAutoriz = ContasService.GetLancamentosSemAnulacoes(LLancamentosAutoriz)
                ' The helper's result replaces the list, and a record left with no entries is
                ' skipped.
                If LLancamentosAutoriz.Count = 0 Then Continue For

                ' The supplier account comes from the first RDF line whose account starts with
                ' "2".
                Dim LLanctoFornecedor = LLancamentosAutoriz.Find(Function(x) x._ContaPOC.StartsWith("2") And x._CodigoTipoLancamento = OrigemLancamento.RDF.NomeReduzido)
                If LLanctoFornecedor Is Nothing Then Continue For

                ' Only FCPRDF lines are cancelled and cloned; other origins are not touched.
                Dim LCompraPagto = LLancamentosAutoriz.Where(Function(x) x._CodigoTipoLancamento = OrigemLancamento.FCPRDF.NomeReduzido).ToList
                If LCompraPagto.Count = 0 Then Continue For

                '-- Lançamento a débito

                Dim LLanctoCompras = LCompraPagto.Find(Function(x) x._ContaPOC.StartsWith("2"))
                If LLanctoCompras Is Nothing Then Continue For

                ' The change is made to the line inside LCompraPagto itself, so the clones built
                ' below carry it. If the RDF line is on 2211 and the FCPRDF line on 2219, the
                ' clone is posted on 2211.
                LLanctoCompras._ContaPOC = LLanctoFornecedor._ContaPOC ' POCBDMBD

                '-- DATA DO (PENÚLTIMO) LANCAMENTO ANULADOR*
                Dim DataLancAP = LCompraPagto.OrderByDescending(Function(x) x._DataLancamento).FirstOrDefault._DataLancamento

                ' The distinct FCPRDF entry numbers are both the packages to cancel and the keys
                ' for the temporary numbers below.
                Dim LLancamentosAutorizRetificar = LCompraPagto.Distinct(Function(x) x._NumeroLancamento).ToList

                'Verifica se o mês onde irá ser feita a retificação está bloqueado
                If uService.CheckMesesBloqueado(IDEscola, DataLancAP.Year, DataLancAP.Month) Then DataLancAP = Date.Now.Date
                ' Same year cap as the pre-2018 path: a later year becomes 31 December of Ano.
                If DataLancAP.Year > Ano Then DataLancAP = New Date(Ano, 12, 31).Date

                '--------------------------------------------------------------------------
                'Cria reversões dos lançamentos de ativação e autorização de pagamento
                '--------------------------------------------------------------------------

                'Apenas lançamento de compra com pagamento sobre fornecedor

                LLancamentosAutorizRetificar = LLancamentosAutorizRetificar.OrderByDescending(Function(x) x).ToList

                '-- Mesmo mês, mesmo número de lançamento positivo para ser reversão

                Dim Dic As New Dictionary(Of Integer, Integer)

                ' After the descending sort, each package number maps to a negative number by
                ' position. For packages 57 and 42, 57 becomes -1 and 42 becomes -2, so lines that
                ' shared a number still share one.
                For xC As Integer = 0 To LLancamentosAutorizRetificar.Count - 1

                    Dim PKlancamentoAnular = LLancamentosAutorizRetificar(xC)

                    If Not Dic.ContainsKey(PKlancamentoAnular) Then Dic.Add(PKlancamentoAnular, -(xC + 1))

                Next

                Dim LNovosLancamentos As New List(Of DTOLancamentoContaPOC)

                For Each Lancto In LCompraPagto

                    ' The clone keeps the original line unchanged while its keys, date and number
                    ' are reset below.
                    Dim NovoLancamento = MilaLia.Core.Extensions.Objects.DeepClone(Lancto)

                    ' Clearing both keys makes the clone a new line that is not tied to the line
                    ' it was copied from.
                    NovoLancamento._AnulacaoDePK = 0
                    NovoLancamento._PKLancamentoConta = 0

                    NovoLancamento._DataLancamento = DataLancAP

                    ' A number missing from the map falls back to -1.
                    NovoLancamento._NumeroLancamento = MilaLia.Core.Extensions.Collections.Dictionaries.Try(Dic, Lancto._NumeroLancamento, -1)
                    ' Any non-negative result is also forced to -1, so every clone carries a
                    ' negative number.
                    If Not NovoLancamento._NumeroLancamento < 0 Then NovoLancamento._NumeroLancamento = -1

                    LNovosLancamentos.Add(NovoLancamento)

                Next

                If LNovosLancamentos.Count = 0 Then Continue For

                '--------------------------------------------------------------------------
                'CHECK SE CONTAS PARAMETRIZADAS ESTÃO VALIDAS
                '--------------------------------------------------------------------------

                Dim LContasCC = LNovosLancamentos.Distinct(Function(x) x._ContaPOC).ToList
                Dim LMsgNaoValidas = New ValidacaoService().CheckContasPocValidas(Ano, LContasCC)

                If LMsgNaoValidas.Count > 0 Then

                    vMsgInvalidas &= vbNewLine & "RDF » " & Encargo.Numero_RDF & vbNewLine & String.Join(vbNewLine, LMsgNaoValidas) & "---------------------------------------"
                    Continue For

                End If

                '--------------------------------------------------------------------------
                'Anula os lancamentos retificar 
                '--------------------------------------------------------------------------

                For Each PKLancamentoRetificar In LLancamentosAutorizRetificar

                    ' The old FCPRDF packages are cancelled with the correction date, only after
                    ' validation passed and before the clones are saved.
                    cService.AnularPacoteLancamentos_V2(Ano, IDEscola, PKLancamentoRetificar, UtilizadorLOG, DataLancAP, Nothing, Nothing)

                Next

                '--------------------------------------------------------------------------
                'Mantem reversões e Cria reversões-retificar lançamentos visualização e autorização de pagamento
                '--------------------------------------------------------------------------

                cService.SaveLancamentoPOC(IDEscola, Ano, LNovosLancamentos, True, UtilizadorLOG, Nothing)

            Next

            '--------------------------------------------------------------------------
            'Retifica Fornecedor de RDF do ano transitado mas ordenado no ano selecionado
            '--------------------------------------------------------------------------
            If LpksSASE.Count > 0 Then
                ' The SASE keys go straight to the 2018 SASE variant, and its messages are
                ' appended after those of the general records.
                vMsgInvalidas &= RetificaContaFornecedorCompPagamentoSASE(IDEscola, Ano, LpksSASE, UtilizadorLOG)
            End If

            ' Contains only the validation messages of skipped records from both the general and
            ' SASE passes.
            Return vMsgInvalidas

        End Function

#End Region

    End Class
End Namespace
