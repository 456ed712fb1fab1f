' Closes SASE needs relations at year end and corrects the POC accounting entries of both regular
' and SASE needs relations. Closing works per relation: it fixes negative product balances, posts
' closing entries for the remaining balance, reduces product totals by their unused balance, marks
' both the SASE relation and its linked accounting relation as closed, and writes a log header
' plus per-product value logs. Correction rebuilds the entries from current data, validates the
' POC accounts first, and only then annuls the old entries and saves the new ones. Batch wrappers
' run the single-relation corrections and collect error texts instead of stopping. Small helpers
' return relation numbers, summed line balances and the latest valid relation date.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports InovarDal
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Shared
Imports SubSonic

Namespace DAL
    Partial Public Class RelacaoNecessidadesService


#Region "  Métodos SASE"

        ''' <summary>
        ''' antes do encerramento de contas-poc, tmeos de tratar as relacoes rea e fecho de ASEs. para fechar quantidades, precisamos de corrigir os saldos dos produtos
        ''' </summary>
        ''' <param name="AnoEconomico"></param>
        ''' <param name="IDEscola"></param>
        ''' <param name="LIdsRN"></param>
        ''' <param name="UtilizadorLOG"></param>
        ''' <param name="EncerramentoOrcamental">Neste fluxo, os lancamentos poc tem que ser para a conta de saldo definida no RN pelo user</param>
        Public Function CloseRelacaoNecessidades_SASE(AnoEconomico As Integer, IDEscola As Integer, LIdsRN As List(Of Integer), DataMov As Date, UtilizadorLOG As String,
                                                      EncerramentoOrcamental As Boolean, Optional PBar As ProgressReporter = Nothing) As String


            ' An empty list ends the call at once; the empty string is also what a run with no
            ' errors returns.
            If LIdsRN.Count = 0 Then
                Return ""
            End If

            Dim Serv As New ContasRelNecessidadesService
            Dim servU As New UtilService
            Dim ServSASE As New InovarServices.SASE.RelacaoNecessidadesService

            ' Only the relations found for the requested PKs are processed, in the order of the
            ' returned dictionary's values.
            Dim LAses As List(Of InovarServices.DALDTOsSASE.DTORelacaoNecessidades) =
                ServSASE.GetRelacoesNecessidadesByListaPKs(IDEscola, AnoEconomico, LIdsRN, True).Values.ToList


            ' The movement date must fall inside the fiscal year; a date in any other year is
            ' replaced by 31 December of AnoEconomico.
            If DataMov.Year <> AnoEconomico Then
                DataMov = New Date(AnoEconomico, 12, 31).Date
            End If

            If PBar IsNot Nothing Then
                ' The range runs to Count + 1, but i is incremented before each report, so the
                ' reported values go from 1 to Count.
                PBar.SetMinMaxProgressBar(1, LAses.Count + 1)
            End If
            Dim i As Integer = 0
            Dim Lerros As New List(Of String)


            ' A relation whose accounts fail validation is skipped by Continue For, so it stays
            ' open and its product values are left unchanged.
            For Each RN As InovarServices.DALDTOsSASE.DTORelacaoNecessidades In LAses


                If PBar IsNot Nothing Then
                    i += 1
                    PBar.ReportProgress(i, "", "A processar " & i & " de " & LAses.Count)
                End If

                Dim Lprods As List(Of InovarServices.DALDTOsSASE.DTORelacaoNecessidadesProdutos) =
                    ServSASE.GetRelacoesNecessidadesProdutosByIDRelacaoNecessidade(RN.PK_RelacaoNecessidade, True)





                If Lprods.Count > 0 Then
                    ' Products with a negative final balance are corrected first. The list is then
                    ' reloaded, so the balance summed below reflects the correction.
                    Dim weirdProds = (From x In Lprods Where x.SaldoFinal < 0).ToList

                    If weirdProds IsNot Nothing AndAlso weirdProds.Count > 0 Then

                        'necessario desfazer saldos, antes de poder continuar.
                        UpdateValorFinalRelacaoNecessValor_PeloSaldo_SASE(weirdProds, IDEscola, RN, AnoEconomico, DataMov, UtilizadorLOG)
                        Lprods = ServSASE.GetRelacoesNecessidadesProdutosByIDRelacaoNecessidade(RN.PK_RelacaoNecessidade, True)


                    End If
                End If

                Dim strDescrLanc As String = "Encerramento Relação Necess. Nº " & RN.NumeroRelacaoNecessidade

                If EncerramentoOrcamental Then
                    strDescrLanc = "Encerramento orçamental relação Necess. Nº " & RN.NumeroRelacaoNecessidade
                End If

                ' The closing amount is the rounded sum of all product balances; for example,
                ' balances of 12.50 and 7.30 post 19.80.
                Dim SaldoFinal As Double = UtilService.Arredonda(Lprods.Sum(Function(x) x.SaldoFinal), 2)


                Dim Llan As List(Of DTOLancamentoContaPOC) = Serv.
                            CreateLancamentoPOC_RelNecessidadesEncerramento_ParaSASE(AnoEconomico, IDEscola, RN.PK_RelacaoNecessidade,
                            DataMov, RN.ClEconomica, RN.FF, RN.Atividade, SaldoFinal, strDescrLanc, RN.Fk_ClEconomica, EncerramentoOrcamental)

                Dim ServLOG As New RelNecessidadesLOGService

                ' The log header is created before the accounts are validated, so a relation that
                ' later fails validation still has a log record.
                Dim IdLog As Integer = ServLOG.SaveRelacaoNecessidadesLOG_Encerramento(AnoEconomico, RN.NumeroRelacaoNecessidade, 0, RN.PK_RelacaoNecessidade, UtilizadorLOG)

                ' With no entries generated, validation and saving are skipped, but the relation
                ' is still adjusted and closed below.
                If Llan.Count > 0 Then

                    ' Each distinct POC account used by the new entries is validated once for the
                    ' fiscal year.
                    Dim Lcontas = (From Lanc In Llan Select Lanc._ContaPOC).Distinct.ToList
                    Dim Lerr = New ValidacaoService().CheckContasPocValidas(AnoEconomico, Lcontas)

                    If Lerr.Count > 0 Then

                        ' The error is written to the general log with the relation PK and number.
                        ' The returned list gets only the account messages.
                        Dim strErro As String = "Contas Inválidas (Relacao PK:" & RN.PK_RelacaoNecessidade & "; Numero:" & RN.NumeroRelacaoNecessidade & "): " & vbNewLine & String.Join(vbNewLine, Lerr)
                        servU.SaveRegistoLOG(AnoEconomico,
                                             "ENCERROU RELACAO NECESSIDADES SASE - ERRO", strErro,
                                             Nothing,
                                             UtilizadorLOG
                                             )

                        Lerros.Add("Contas Inválidas: " & vbNewLine & String.Join(vbNewLine, Lerr))
                        Continue For

                    Else

                        ' The relation's existing SASE POC entries are logged before the new
                        ' closing entries are saved, so the log holds the earlier state.
                        ServLOG.SaveRelacaoNecessidadesContasLOG(IdLog, AnoEconomico, Serv.GetLancamentoContaPOC_RelNecessidades_SASE(RN.PK_RelacaoNecessidade, AnoEconomico), "", UtilizadorLOG)
                    End If

                    ' The cabimento found for this SASE relation supplies the number that is
                    ' attached to the extra entry data built from the new entries.
                    Dim detCabimento = GetCabimento(0, RN.PK_RelacaoNecessidade, AnoEconomico)
                    Dim extras As List(Of DTOLancamentoContaPOCExtra) = (New SNCRelacaoNecService).CreateLancamentoPocExtra(RN.PK_RelacaoNecessidade, detCabimento.NumeroCabimento, Llan, True, -1)
                    Dim ServContPoc = New ContasService
                    ServContPoc.SaveLancamentoContasPOC(IDEscola, AnoEconomico, Llan, True, UtilizadorLOG, extras, Nothing)


                End If

                ' Only products with a positive balance are reduced. Their total becomes the
                ' consumed amount; for example, a total of 100.00 with a balance of 30.00 is saved
                ' as 70.00.
                For Each Rl In Lprods.Where(Function(x) x.SaldoFinal > 0)
                    Dim valTotal As Double = UtilService.Arredonda(Rl.ValorTotal_ComIva - 1 * Rl.SaldoFinal, 2)
                    Dim Rprod As New DALSASE.RelacaoNecessidadesProduto(Rl.PK_RElacaoNecessidadeProduto)
                    ' A product row that is not found is skipped instead of being created.
                    If Not Rprod.IsNew Then
                        Rprod.ValorTotalComIva = valTotal
                        Rprod.Save(UtilizadorLOG)
                    End If
                Next


                'fecho da RN em si
                Dim RnR As New DALContab.M_RelacaoNecessidades(M_RelacaoNecessidades.Columns.FK_RelacaoNecessidadeSASE, RN.PK_RelacaoNecessidade)
                ' The accounting relation is found through its FK_RelacaoNecessidadeSASE link and
                ' is closed only if such a row exists.
                If Not RnR.IsNew Then
                    RnR.Encerrada = True
                    RnR.Save(UtilizadorLOG)
                End If

                ' The SASE relation itself is marked closed and saved.
                Dim RnASE As New DALSASE.RelacaoNecessidade(RN.PK_RelacaoNecessidade)
                RnASE.Encerrada = True
                RnASE.Save(UtilizadorLOG)


                ' The values logged come from the DTOs read before the totals were reduced above;
                ' saving Rprod does not change them.
                For Each Rql In Lprods
                    ServLOG.SaveRelacaoNecessidadesValoresLOG(IdLog, True, Nothing, Rql, UtilizadorLOG)
                Next

            Next

            ' The errors are joined one per line; an empty string means every relation was closed.
            If Lerros.Count > 0 Then
                Return String.Join(vbNewLine, Lerros)
            Else
                Return ""
            End If
        End Function
        ''' <summary>
        ''' corrige lancamentos de RN
        ''' </summary>
        ''' <remarks>Utilizado a partir do botao "Corrige dados" do cabimento, que é feito pela dir financeira </remarks>
        Public Sub CorrigeLancamentosPOC_RelNec(IDEscola As Integer, IdRel As Integer, DataLancamento As Date, UtilizadorLOG As String)

            ' An id of zero or a relation that does not exist leaves everything unchanged.
            If IdRel = 0 Then
                Exit Sub
            End If
            Dim ServCont As New ContasService
            Dim ServContRN As New ContasRelNecessidadesService
            Dim Rel As New DALContab.M_RelacaoNecessidades(IdRel)

            If Rel.IsNew Then Exit Sub

            Dim servV As New ValidacaoService
            Dim servU As New UtilService

            ' A date left unset (Nothing) is replaced by the relation date, or today's date if
            ' there is none. If that month is blocked, a past year moves to 31 December of that
            ' year, otherwise to today. The new month is not checked again.
            If DataLancamento = Nothing Then

                DataLancamento = Date.Now.Date
                If Rel.DataRelacaoHasValue Then DataLancamento = Rel.DataRelacao

                If servU.CheckMesesBloqueado(IDEscola, DataLancamento.Year, DataLancamento.Month) Then
                    'avançar mes
                    If DataLancamento.Year < Now.Year Then
                        DataLancamento = New Date(DataLancamento.Year, 12, 31).Date
                    Else
                        DataLancamento = Date.Now.Date
                    End If
                End If

            End If

            Dim ListValor As List(Of DTORelacaoNecessidadesValor) = GetListaRelacaoNecessidadesValores(IdRel)

            ' Correction needs at least one accepted value with a folio type and an economic
            ' classification; otherwise nothing is rebuilt.
            If ListValor.Where(Function(x) x.Autorizacao_Aceite And x.Tipo_Folio <> "" And x.Nome_ClassificacaoEconomica <> "").Count = 0 Then
                Exit Sub
            End If


            Dim strDescrLanc As String = "Relação Necess. Nº " & Rel.NumeroRelacao


            Dim Llan As List(Of DTOLancamentoContaPOC) = ServContRN.
                        CreateLancamentoPOC_RelNecessidades(Rel.AnoEconomico, Rel.FK_Escola, Rel.PK_RelacaoNecessidades, DataLancamento, ListValor, strDescrLanc)

            ' Validation runs before any annulment, so invalid accounts throw while the existing
            ' entries stay untouched.
            Dim Lerr = servV.CheckContasPocValidas(Rel.AnoEconomico, (From x In Llan Select x._ContaPOC).Distinct.ToList)

            If Lerr.Count > 0 Then
                Throw New Exception("Não foi possivel corrigir RN " & Rel.NumeroRelacao & ". Contas poc inválidas: " & vbNewLine & String.Join(vbNewLine, Lerr))
            End If

            ' The old entries are annulled on the same date the new ones are posted, keeping both
            ' in one period.
            AnulaLancamentosPOCERelacaoNecessidade(Rel.PK_RelacaoNecessidades, Rel.FK_Escola, UtilizadorLOG, DataLancamento)

            ServCont.SaveLancamentoPOC(1, Rel.AnoEconomico, Llan, True, UtilizadorLOG, Nothing)


        End Sub
        Public Function CorrigeLancamentosPOC_RelNec(IDEscola As Integer, LstIdRel As List(Of Integer), DataLancamento As Date, UtilizadorLOG As String) As List(Of String)
            Dim lErros As New List(Of String)
            ' Each relation is corrected on its own. A failure adds its exception message and the
            ' loop continues with the next id.
            If LstIdRel.Count = 0 Then
                Return lErros
            End If
            For Each i In LstIdRel
                Try
                    CorrigeLancamentosPOC_RelNec(IDEscola, i, DataLancamento, UtilizadorLOG)
                Catch ex As Exception
                    lErros.Add(ex.Message)
                End Try
            Next
            Return lErros
        End Function

        ''' <summary>
        ''' corrige lancamentos de RN
        ''' </summary>
        ''' <remarks>Utilizado a partir do botao "Corrige dados" do cabimento, que é feito pela dir financeira </remarks>
        Public Sub CorrigeLancamentosPOC_RelNec_Sase(IDEscola As Integer, IdRel As Integer, DataLancamento As Date, TemASE As Boolean, UtilizadorLOG As String)
            ' Without ASE nothing is done, and an id of zero or a SASE relation not found also
            ' returns at once.
            If TemASE = False Then
                Exit Sub
            End If
            If IdRel = 0 Then
                Exit Sub
            End If

            Dim Rel As New DALSASE.RelacaoNecessidade(IdRel)
            If Rel.IsNew Then Exit Sub

            Dim servV As New ValidacaoService
            Dim servNec As New InovarServices.SASE.RelacaoNecessidadesService
            Dim servU As New UtilService


            ' The default date follows the same rules as the non-SASE correction: relation date or
            ' today, moved when the month is blocked.
            If DataLancamento = Nothing Then

                DataLancamento = Date.Now.Date
                If Rel.DataRelacaoHasValue Then DataLancamento = Rel.DataRelacao

                If servU.CheckMesesBloqueado(IDEscola, DataLancamento.Year, DataLancamento.Month) Then
                    'avançar mes
                    If DataLancamento.Year < Now.Year Then
                        DataLancamento = New Date(DataLancamento.Year, 12, 31).Date
                    Else
                        DataLancamento = Date.Now.Date
                    End If
                End If

            End If

            Dim ListProdutos As List(Of InovarServices.DALDTOsSASE.DTORelacaoNecessidadesProdutos) =
                servNec.GetRelacoesNecessidadesProdutosByIDRelacaoNecessidade(IdRel, True)
            ' The new posting amount is the rounded sum of all product totals with VAT, not their
            ' balances.
            Dim valPosit As Double = UtilService.Arredonda(ListProdutos.Sum(Function(x) x.ValorTotal_ComIva), 2)

            Dim servCont As New ContasService
            Dim serContRN As New ContasRelNecessidadesService

            Dim lLancAntigos As List(Of DTOLancamentoContaPOC) = serContRN.GetLancamentoContaPOC_RelNecessidades_SASE(Rel.Pk_RelacaoNecessidade, Rel.AnoEconomico)


            'para corrigir, preciso apenas da descricao do lancamento;
            If lLancAntigos.Count = 0 Then Exit Sub

            ' Correction reuses the description of the first old entry, so a relation without old
            ' entries returns above before any change.
            Dim Descr As String = lLancAntigos.FirstOrDefault._DescricaoLancamento
            Dim Llan As List(Of DTOLancamentoContaPOC) = serContRN.CreateLancamentoPOC_RelNecessidades_SASE(Rel.AnoEconomico, Rel.Fk_Escola, Rel.Pk_RelacaoNecessidade, DataLancamento, Descr,
                                                                                                            valPosit, Rel.Ff, Rel.Atividade, Rel.ClEconomica, Rel.Fk_Sector, Rel.Fk_ClEconomica, Rel.Fk_Folio)

            ' When the total is negative, debit and credit are swapped as absolute values; a line
            ' with debit 0 and credit -25 becomes debit 25 and credit 0.
            If valPosit < 0 Then
                'lancamentos negativos passam a negativos
                For Each x In Llan
                    Dim oldDeb As Double = Math.Abs(x._ValorDebito)
                    x._ValorDebito = Math.Abs(x._ValorCredito)
                    x._ValorCredito = oldDeb
                Next
            End If

            ' As in the non-SASE correction, the accounts are checked before annulling so a
            ' failure leaves the old entries in place.
            Dim lerr = servV.CheckContasPocValidas(Rel.AnoEconomico, (From x In Llan Select x._ContaPOC).Distinct.ToList)

            If lerr.Count > 0 Then
                Throw New Exception("Não foi possivel corrigir RN " & Rel.Numero & ". Contas poc inválidas: " & vbNewLine & String.Join(vbNewLine, lerr))
            End If

            '--!!!!!! anular os lancamentos globalmente ---

            Dim distinctNum = (From y In lLancAntigos Select y._NumeroLancamento).Distinct.ToList

            ' Each distinct old entry number is annulled once as a whole package, dated on the
            ' correction date.
            For Each num In distinctNum
                servCont.AnularPacoteLancamentos(DataLancamento, Rel.AnoEconomico, 1, num, UtilizadorLOG, Nothing)
            Next


            ' The new entries are saved with an empty list of extra entry data.
            servCont.SaveLancamentoContasPOC(Rel.Fk_Escola, Rel.AnoEconomico, Llan, True, UtilizadorLOG, New List(Of DTOLancamentoContaPOCExtra), Nothing)

        End Sub

        Public Function CorrigeLancamentosPOC_RelNec_Sase(IDEscola As Integer, LstIdRel As List(Of Integer), DataLancamento As Date, TemASE As Boolean, UtilizadorLOG As String) As List(Of String)
            Dim lErros As New List(Of String)
            ' Unlike the non-SASE batch, errors are stored with ex.ToString, which holds the
            ' exception type and stack trace as well as the message.
            If LstIdRel.Count = 0 Then
                Return lErros
            End If
            For Each i In LstIdRel
                Try
                    CorrigeLancamentosPOC_RelNec_Sase(IDEscola, i, DataLancamento, TemASE, UtilizadorLOG)
                Catch ex As Exception
                    lErros.Add(ex.ToString)
                End Try
            Next
            Return lErros
        End Function
        Public Function GetDadosBasicosRelacaoNecessidadeASE(PkRelacao As Integer) As InovarServices.DALDTOsSASE.DTORelacaoNecessidades
            ' The DTO is built straight from the SASE row. Dates become dd-MM-yyyy strings, and
            ' fields this constructor is not given real data for get "" or 0.
            Dim RN As New DALSASE.RelacaoNecessidade(PkRelacao)

            Return New InovarServices.DALDTOsSASE.DTORelacaoNecessidades(RN.Pk_RelacaoNecessidade, RN.Fk_Requisitante, RN.Fk_Sector, RN.Fk_Escola, "", RN.Numero,
                                                                         "", RN.DataRelacao.ToString("dd-MM-yyyy"), RN.DataEconomato.ToString("dd-MM-yyyy"), RN.DataCabimentacao.ToString("dd-MM-yyyy"), RN.DataAutorizacao.ToString("dd-MM-yyyy"),
                                                                         0, 0, RN.ObservacoesRelacao, RN.ObservacoesEconomato, RN.ObservacoesCabimentacao, RN.ObservacoesAutorizacao, RN.AnoEconomico, RN.Atividade,
                                                                         RN.Ff, RN.Fk_ClEconomica, RN.ClEconomica, RN.Encerrada, 0, RN.Fk_Folio, 0)
        End Function

        ''' <summary>
        ''' nesta tabela de ligação dos cabimentos com INOVAR+, não faço delete de ligações. Uma vez criadas, ficam ligadas
        ''' </summary>
        ''' <param name="LPKS">por convenção, aqui são PK de Relacao de necessidades do INOVAR</param>
        ''' <returns>retorna um diocianario:
        ''' Lookup: Pk do Cabimento
        ''' Value: Numero do cabimento
        ''' </returns>
        ''' <remarks></remarks>
        Public Function GetNumeroRelNecessidade(LPKS As List(Of Integer)) As Dictionary(Of Integer, Integer)
            Dim D As New Dictionary(Of Integer, Integer)
            ' An empty list returns an empty dictionary before any query is built.
            If LPKS.Count = 0 Then
                Return D
            End If
            Dim sSQL As String

            sSQL = "SELECT DISTINCT " & M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName & ", " & M_RelacaoNecessidades.NumeroRelacaoColumn.QualifiedName & " "
            sSQL &= "FROM " & Tables.M_RelacaoNecessidades & " "
            ' A PK listed more than once still matches one row, and DISTINCT keeps the pairs
            ' unique before they are turned into dictionary keys.
            sSQL &= "WHERE (" & M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName & " IN " & UtilService.BuildIN(LPKS, "") & ") "

            ' The query runs on the Contabilidade connection. The result is keyed by relation PK
            ' with the relation number as the value.
            Dim dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, MilaLia.Core.SQL.EmptyParam)

            D = dt.ToDictionary(Of Integer, Integer)("PK_RelacaoNecessidades", "NumeroRelacao")
            Return D
        End Function


        ''' <summary>
        ''' Sums the current balance of each given line: SASE product lines when Ase is True,
        ''' regular value lines otherwise. Rounding to 2 decimals happens once, on the total.
        ''' </summary>
        Function GetValorSaldoRelNecParaValidarCompromisso(LpksLinhasRelNec As List(Of Integer), Ase As Boolean, AnoEconomico As Integer) As Double
            Dim val As Double = 0
            Dim servNec As New InovarServices.SASE.RelacaoNecessidadesService
            For Each pkLinha In LpksLinhasRelNec
                If Ase = True Then
                    val += servNec.GetSaldoAtualRelacaoNecessidadesProduto(pkLinha, AnoEconomico)
                Else
                    val += GetSaldoAtualRelacaoNecessidadesValor(pkLinha)
                End If
            Next

            Return UtilService.Arredonda(val, 2)
        End Function

        Public Function GetUltimaDataValidaParaRN(IdEscola As Integer, AnoEconomico As Integer) As Date

            ' MAX over the school's relations for the fiscal year gives the latest relation date
            ' recorded so far.
            Dim DtUltimaRN As DataTable = DB.Select("MAX(" & M_RelacaoNecessidades.Columns.DataRelacao & ") AS DataRN").
                                                From(M_RelacaoNecessidades.Schema).
                                                Where(M_RelacaoNecessidades.Columns.AnoEconomico).IsEqualTo(AnoEconomico).
                                                And(M_RelacaoNecessidades.Columns.FK_Escola).IsEqualTo(IdEscola).
                                                ExecuteDataSet.Tables(0)


            ' A MAX aggregate without GROUP BY returns one row even when nothing matches, so the
            ' usual fallback is the default passed to Try below.
            If (DtUltimaRN.Rows.Count = 0) Then Return New Date(AnoEconomico, 1, 1)

            Dim DataMinimaDefault As Date = New Date(UtilService.GetAnoCivilCorreto(AnoEconomico), 1, 1)
            'Porque a datarelacao na tabela rn pode ser inferior ao 1 de Janeiro do AnoEconomico(Ano Civil e Ano Economico Diferentes), Por isso para evitar que o javascript interprete erradamente a data
            'Eu defini um default caso o ano seja menor, e para TR faz 1 de Janeiro do Ano Economico, Para SCE na mesma faz 1 de Janeiro do AnoEconomico
            'Será + ou - 2 anos que a RN será lancada com esses casos, e é depois de 1 de Janeiro do Ano Civil
            Dim DataMinimaLowerCase = DtUltimaRN.Rows(0).Try("DataRN", DataMinimaDefault)
            ' Any date outside the computed civil year, including the fallback when
            ' GetAnoCivilCorreto differs from AnoEconomico, ends up as 1 January of AnoEconomico.
            If DataMinimaLowerCase.Year <> UtilService.GetAnoCivilCorreto(AnoEconomico) Then DataMinimaLowerCase = New Date(AnoEconomico, 1, 1)

            Return DataMinimaLowerCase

        End Function

#End Region

    End Class



End Namespace
