' Stands in for the AuxiliosContasService members its callers use.
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions.Objects
Imports MilaLia.Core.Extensions.Collections
Imports MilaLia.Core.Extensions.Collections.Lists


Namespace DAL
    Partial Public Class AuxiliosContasService

        ''' <summary>
        ''' Descrição da linha "Cheque Nº ..." do lançamento NumeroLancamento do tipo CodigoTipoLancamento; vazio se não existir.
        ''' </summary>
        Private Function GetDescricaoLancamentoCheque(Ano As Integer, NumeroLancamento As Integer, CodigoTipoLancamento As String) As String
            ' The lookup table and its column prefix depend on the year, so both are built into
            ' the query text, while the values themselves go in as parameters.
            Dim TabelaLancPoc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)
            Dim querySql = "SELECT TOP 1 " + TabelaLancPoc._NomeTabelaPCampos + "DescricaoLancamento FROM " + TabelaLancPoc._NomeTabela +
                           " WHERE (" + TabelaLancPoc._NomeTabelaPCampos + "AnoEconomico = @Ano) AND (" + TabelaLancPoc._NomeTabelaPCampos + "CodigoTipoLancamento = @CodigoTipoLancamento)" +
                           " AND (" + TabelaLancPoc._NomeTabelaPCampos + "NumeroLancamento = @NumeroLancamento) AND (" + TabelaLancPoc._NomeTabelaPCampos + "DescricaoLancamento LIKE @Cheque)" +
                           " ORDER BY " + TabelaLancPoc._NomeTabelaPCampos + "PK_LancamentoPOC DESC"
            ' The LIKE pattern matches descriptions that begin with "Cheque Nº ". TOP 1 with ORDER
            ' BY the posting key DESC returns the matching line with the highest key.
            Dim dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, querySql,
                           SQL.Parameter("Ano", Ano), SQL.Parameter("CodigoTipoLancamento", CodigoTipoLancamento),
                           SQL.Parameter("NumeroLancamento", NumeroLancamento), SQL.Parameter("Cheque", "Cheque Nº %"))
            ' An empty result gives "" rather than Nothing. The call below also falls back to ""
            ' for the column value.
            If dt.Rows.Count = 0 Then Return ""
            Return DataRows.Try(dt.Rows(0), "DescricaoLancamento", "")
        End Function

        ''' <summary>
        ''' Regras de compra com pagamento a partir de 2018 para os compromissos SASE: como RetificaContaFornecedorCompPagamento,
        ''' sobre os lançamentos do encargo SASE.
        ''' </summary>
        Public Function RetificaContaFornecedorCompPagamentoSASE(IDEscola As Integer, Ano As Integer, ByVal Lpks As List(Of Integer), UtilizadorLOG As String) As String
            Dim cService As New ContasService
            Dim uService As New UtilService
            Dim svcEncargos As New InovarServices.SASE.EncargosService

            ' Each commitment is handled on its own. When one is skipped or fails account
            ' validation, the loop moves on to the next, and that commitment's postings are
            ' neither annulled nor saved.
            Dim LEncargos = svcEncargos.GetEncargo(IDEscola, Lpks)

            Dim vMsgInvalidas As String = ""

            For Each Encargo In LEncargos

                Dim LLancamentosAutoriz = cService.GetLancamentoContaPOC_EncargosASE(IDEscola, Ano, {Encargo.PK_Encargo}.ToList, False)

                ' Postings that are annulled or are annulments are dropped, so only live entries
                ' decide what gets corrected.
                LLancamentosAutoriz = ContasService.GetLancamentosSemAnulacoes(LLancamentosAutoriz)
                If LLancamentosAutoriz.Count = 0 Then Continue For

                ' The supplier account comes from the first RDF posting on a class 2 account.
                ' Without one, there is no account to correct towards.
                Dim LLanctoFornecedor = LLancamentosAutoriz.Find(Function(x) x._ContaPOC.StartsWith("2") And x._CodigoTipoLancamento = OrigemLancamento.RDF.NomeReduzido)
                If LLanctoFornecedor Is Nothing Then Continue For

                Dim LCompraPagto = LLancamentosAutoriz.Where(Function(x) x._CodigoTipoLancamento = OrigemLancamento.FCPRDF.NomeReduzido).ToList
                If LCompraPagto.Count = 0 Then Continue For

                ' The first class 2 posting among the purchase-with-payment (FCPRDF) postings
                ' takes the supplier account. This changes the loaded object itself, so the clones
                ' made from LCompraPagto below carry the corrected account.
                Dim LLanctoCompras = LCompraPagto.Find(Function(x) x._ContaPOC.StartsWith("2"))
                If LLanctoCompras Is Nothing Then Continue For

                LLanctoCompras._ContaPOC = LLanctoFornecedor._ContaPOC

                ' LCompraPagto is non-empty here, so FirstOrDefault returns a posting. The latest
                ' posting date is used as the date for both the annulment and the new postings.
                Dim DataLancAP = LCompraPagto.OrderByDescending(Function(x) x._DataLancamento).FirstOrDefault._DataLancamento

                ' Only one value is kept per entry number. Each of these numbers is annulled below
                ' and becomes a key of Dic.
                Dim LLancamentosAutorizRetificar = LCompraPagto.Distinct(Function(x) x._NumeroLancamento).ToList

                ' The order matters: a blocked month first becomes today, and only then is the
                ' year clamped. Example: Ano 2019, month blocked, today in 2021 gives 31/12/2019.
                If uService.CheckMesesBloqueado(IDEscola, DataLancAP.Year, DataLancAP.Month) Then DataLancAP = Date.Now.Date
                If DataLancAP.Year > Ano Then DataLancAP = New Date(Ano, 12, 31).Date

                ' Entry numbers are sorted descending and then numbered -1, -2, … in that order.
                ' Example: entries 57 and 42 give 57→-1 and 42→-2. Postings cloned from the same
                ' entry share one negative number, and different entries get different ones.
                LLancamentosAutorizRetificar = LLancamentosAutorizRetificar.OrderByDescending(Function(x) x).ToList

                Dim Dic As New Dictionary(Of Integer, Integer)
                For xC As Integer = 0 To LLancamentosAutorizRetificar.Count - 1
                    Dim PKlancamentoAnular = LLancamentosAutorizRetificar(xC)
                    If Not Dic.ContainsKey(PKlancamentoAnular) Then Dic.Add(PKlancamentoAnular, -(xC + 1))
                Next

                Dim LNovosLancamentos As New List(Of DTOLancamentoContaPOC)

                For Each Lancto In LCompraPagto

                    ' The deep clone lets the new posting be changed without touching Lancto.
                    ' Clearing the key and annulment link makes it save as a new posting.
                    Dim NovoLancamento = MilaLia.Core.Extensions.Objects.DeepClone(Lancto)

                    NovoLancamento._AnulacaoDePK = 0
                    NovoLancamento._PKLancamentoConta = 0

                    NovoLancamento._DataLancamento = DataLancAP

                    NovoLancamento._NumeroLancamento = MilaLia.Core.Extensions.Collections.Dictionaries.Try(Dic, Lancto._NumeroLancamento, -1)
                    ' A number missing from Dic falls back to -1, and any non-negative value is
                    ' also forced to -1, so every new posting carries a negative number.
                    If Not NovoLancamento._NumeroLancamento < 0 Then NovoLancamento._NumeroLancamento = -1

                    LNovosLancamentos.Add(NovoLancamento)

                Next

                If LNovosLancamentos.Count = 0 Then Continue For

                ' Each distinct account is validated once for the year. If any account is invalid,
                ' the commitment's RDF number and the messages are appended, and nothing is
                ' annulled or saved for it.
                Dim LContasCC = LNovosLancamentos.Distinct(Function(x) x._ContaPOC).ToList
                Dim LMsgNaoValidas = New ValidacaoService().CheckContasPocValidas(Ano, LContasCC)

                If LMsgNaoValidas.Count > 0 Then
                    vMsgInvalidas &= vbNewLine & "RDF » " & Encargo.Numero_RDF & vbNewLine & String.Join(vbNewLine, LMsgNaoValidas) & "---------------------------------------"
                    Continue For
                End If

                ' The existing entries are annulled on DataLancAP before the replacements are
                ' saved. Both use the same date.
                For Each PKLancamentoRetificar In LLancamentosAutorizRetificar
                    cService.AnularPacoteLancamentos_V2(Ano, IDEscola, PKLancamentoRetificar, UtilizadorLOG, DataLancAP, Nothing, Nothing)
                Next

                cService.SaveLancamentoPOC(IDEscola, Ano, LNovosLancamentos, True, UtilizadorLOG, Nothing)

            Next

            ' "" means every commitment either passed validation or was skipped.
            Return vMsgInvalidas

        End Function

        ''' <summary>
        ''' Returns a valid posting date: DataVerificar itself, or, when its month is blocked, 31 December of a past
        ''' year or today (the rule of AuxiliosService.GetDataValidaLancamento, which IntegracaoMEGAService calls here).
        ''' </summary>
        Public Shared Function GetDataValidaLancamento(IdEscola As Integer, DataVerificar As DateTime) As DateTime
            Dim USVC As New UtilService
            ' Example: a blocked month in a past year, such as May 2020 checked in 2022, gives
            ' 31/12/2020. A blocked month of the current year gives today's date.
            If Not USVC.CheckMesesBloqueado(IdEscola, DataVerificar.Year, DataVerificar.Month) Then Return DataVerificar
            If DataVerificar.Year < DateTime.Now.Year Then Return New DateTime(DataVerificar.Year, 12, 31).Date
            Return DateTime.Now.Date
        End Function

        ''' <summary>
        ''' True for a commitment posting on the wrong side, by the rules of Check_CompromissosComLancamentosPOCInvalidos:
        ''' before 2018 ValidacaoService's (026/027, 6/4/3/2, 024/025), from 2018 SNCValidacoesService's (0252/0261, 0262/0271, 6/4/3/2).
        ''' </summary>
        Private Shared Function IsLancamentoCompromissoInvalido(Ano As Integer, L As DTOLancamentoContaPOC) As Boolean
            ' A missing account or code is treated as "", so the Left calls and comparisons below
            ' work on an empty value.
            Dim Conta As String = If(L._ContaPOC, "")
            Dim Cod As String = If(L._CodigoTipoLancamento, "")
            ' A posting counts as debit or credit whenever that value is non-zero. If both are
            ' non-zero, both the debit and the credit rules apply to it.
            Dim Deb As Boolean = L._ValorDebito <> 0
            Dim Cred As Boolean = L._ValorCredito <> 0
            ' This RDF rule applies in every year. If it does not match, an RDF posting from 2018
            ' on is still tested against the 0262/0271 rule below.
            If Cod = OrigemLancamento.RDF.NomeReduzido Then
                If Cred AndAlso {"6", "4", "3"}.Contains(Left(Conta, 1)) Then Return True
                If Deb AndAlso Left(Conta, 1) = "2" Then Return True
            End If
            ' Example: in 2017, an RDFRELNEC credit on account 0261… matches "026" and is invalid.
            ' The same posting in 2018 fails "0252" and is valid.
            If Ano < 2018 Then
                If Cod = OrigemLancamento.RDFRELNEC.NomeReduzido Then Return (Cred AndAlso Left(Conta, 3) = "026") OrElse (Deb AndAlso Left(Conta, 3) = "027")
                If Cod = OrigemLancamento.RDFLIBERTMONT.NomeReduzido Then Return (Cred AndAlso Left(Conta, 3) = "024") OrElse (Deb AndAlso Left(Conta, 3) = "025")
            Else
                If Cod = OrigemLancamento.RDFRELNEC.NomeReduzido Then Return (Cred AndAlso Left(Conta, 4) = "0252") OrElse (Deb AndAlso Left(Conta, 4) = "0261")
                If Cod = OrigemLancamento.RDF.NomeReduzido Then Return (Cred AndAlso Left(Conta, 4) = "0262") OrElse (Deb AndAlso Left(Conta, 4) = "0271")
            End If
            ' Any other code, or a code none of the rules above match, is valid.
            Return False
        End Function

        ''' <summary>
        ''' Corrects the commitments' postings that Check_CompromissosComLancamentosPOCInvalidos reports: each entry holding a
        ''' posting on the wrong side is annulled and posted again with that posting's debit and credit swapped, the way
        ''' RetificaContaFornecedorCompPagamentoSASE annuls and reposts. Sase chooses the SASE commitment keys. Returns one
        ''' line per entry corrected. The last argument, False at every call, is not read: no caller tells its meaning.
        ''' </summary>
        Friend Function RetificaLancamentosPOCInvalidos(IdEscola As Integer, Lpks As List(Of Integer), Ano As Integer, UtilizadorLOG As String, Sase As Boolean) As List(Of String)
            Dim Res As New List(Of String)
            ' Null or empty keys return an empty list without touching the database.
            If Lpks Is Nothing OrElse Lpks.Count = 0 Then Return Res
            Dim cService As New ContasService

            Dim LLancamentos = If(Sase, cService.GetLancamentoContaPOC_EncargosASE(IdEscola, Ano, Lpks, False), cService.GetLancamentoContaPOC_Encargos(IdEscola, Ano, Lpks, False))
            LLancamentos = ContasService.GetLancamentosSemAnulacoes(LLancamentos)

            ' The unit of correction is the whole entry: any entry number with at least one
            ' invalid posting is annulled and reposted in full.
            For Each Numero In LLancamentos.Where(Function(x) IsLancamentoCompromissoInvalido(Ano, x)).Select(Function(x) x._NumeroLancamento).Distinct.ToList
                Dim LEntrada = LLancamentos.Where(Function(x) x._NumeroLancamento = Numero).ToList
                ' The entry's date is taken from its first posting, moved off a blocked month, and
                ' then clamped to 31 December of Ano.
                Dim DataLanc As Date = LEntrada.First._DataLancamento
                DataLanc = GetDataValidaLancamento(IdEscola, DataLanc)
                If DataLanc.Year > Ano Then DataLanc = New Date(Ano, 12, 31).Date

                Dim LNovos As New List(Of DTOLancamentoContaPOC)
                For Each Lancto In LEntrada
                    Dim Novo = MilaLia.Core.Extensions.Objects.DeepClone(Lancto)
                    Novo._AnulacaoDePK = 0
                    Novo._PKLancamentoConta = 0
                    Novo._DataLancamento = DataLanc
                    ' All postings of one corrected entry share -1 as their number.
                    Novo._NumeroLancamento = -1
                    ' Only the invalid postings have their debit and credit swapped; the others
                    ' are copied unchanged. Example: debit 100 and credit 0 becomes debit 0 and
                    ' credit 100. The test reads the original Lancto, not the clone.
                    If IsLancamentoCompromissoInvalido(Ano, Lancto) Then
                        Novo._ValorDebito = Lancto._ValorCredito
                        Novo._ValorCredito = Lancto._ValorDebito
                    End If
                    LNovos.Add(Novo)
                Next

                ' The old entry is annulled by its number, and the corrected copy is then saved on
                ' the same date.
                cService.AnularPacoteLancamentos_V2(Ano, IdEscola, Numero, UtilizadorLOG, DataLanc, Nothing, Nothing)
                cService.SaveLancamentoPOC(IdEscola, Ano, LNovos, True, UtilizadorLOG, Nothing)
                Res.Add(If(Sase, "SASE - ", "") & "Lançamento Nº " & Numero & " (" & LEntrada.First._DescricaoLancamento & ") anulado e lançado de novo com débito/crédito corrigidos")
            Next
            Return Res
        End Function

        ''' <summary>
        ''' RetificaLancamentosPOCInvalidos over the (non-SASE) commitments Lpks, as AtualizarPOCTask calls it.
        ''' </summary>
        Public Function RetificaLancamentosPOCInvalidosCompromissos(IdEscola As Integer, Lpks As List(Of Integer), Ano As Integer, UtilizadorLOG As String, Opcao As Boolean) As List(Of String)
            ' Opcao is not read. Only non-SASE commitments are corrected here.
            Return RetificaLancamentosPOCInvalidos(IdEscola, Lpks, Ano, UtilizadorLOG, False)
        End Function

    End Class
End Namespace
