' Deletes a cash-sheet (folha de cofre) movement and reverses what it caused: linked ASE records,
' payment marks on guias, charges and salary sheets, document numbering, and POC postings.
' DeleteFolhaCofre first removes the sheet's ASE records and keeps their keys. It then branches on
' the movement type code to one of four private helpers or to an inline path. Each helper moves to
' the initial sheet when given a follow-on sheet, deletes that sheet and every sheet pointing to
' it through FK_FolhaCofreInicial, and then posts the POC cancellations. A cancellation date of 1
' January 1900 means no date was given, and the movement's own date is used instead.
Imports InovarServices
Imports MilaLia.Core.Extensions.Data
Imports SubSonic
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.Services

Namespace DAL
    Partial Public Class FolhaCofreService


#Region "Delete"

        ''' <summary>
        ''' Type codes with no Case below skip the per-type deletion, but the ASE movement cleanup
        ''' and the closing End_Operacao call still run for them.
        ''' </summary>
        Public Sub DeleteFolhaCofre(ByVal IDFolhaCofre As Integer, ByVal EnderecoIP As String, ByVal Utilizador As String, ByVal LogUtilizadorIP As String, DataAnulacaoPOC As Date)
            Dim cs As New ContasService    ' Alterada instância de ContabilidadeService.Dll

            ' Escola, year and document number are copied into locals before any delete, because
            ' the sheet row is gone by the time the numbering and closing calls need them.
            Dim mFolhaCofre As New DALContab.M_FolhaCofre(IDFolhaCofre)
            Dim FolhaCofreEscola As Integer = mFolhaCofre.FK_Escola
            Dim FolhaCofreAno As Integer = mFolhaCofre.AnoEconomico
            Dim FolhaCofreNumeroDoc As Integer = mFolhaCofre.NumeroDocumento

            ' Holds the keys returned by DeleteRegistosFolhaCofreASE. They feed the ASE POC
            ' cancellations in the deposit, withdrawal and RDF paths, and the ASE movement
            ' deletion after the Select.
            Dim FolhaCofreRepPagLpksSase As New List(Of Integer)

            ' Sheet IDs reported to End_Operacao at the end. It always holds the given sheet, plus
            ' its initial sheet when FK_FolhaCofreInicial has a value above zero.
            Dim LpksIDFolhaCofre As List(Of Integer) = {IDFolhaCofre}.ToList()
            If mFolhaCofre.FK_FolhaCofreInicialHasValue Then
                If mFolhaCofre.FK_FolhaCofreInicial > 0 Then
                    LpksIDFolhaCofre.Add(mFolhaCofre.FK_FolhaCofreInicial)
                End If
            End If


            '1º bloco de registos referentes a FC manual; ao DELETE e anulações POC
            Dim fcsase As New FolhaCofreSaseService
            'pk's Folha Cofre Sase a serem eliminados
            FolhaCofreRepPagLpksSase = fcsase.DeleteRegistosFolhaCofreASE(IDFolhaCofre, FolhaCofreAno, LogUtilizadorIP, False)

            ' Each group of type codes picks its own deletion path and POC origin. Only the
            ' multi-record helpers follow the FK_FolhaCofreInicial chain; the inline paths for 6,
            ' 7, 20 and 21 delete just this sheet.
            Select Case mFolhaCofre.FK_TipoMovimentoFolhaCofre
                Case 1, 2, 3
                    'Entradas Pagamentos de Guias, Carregamentos
                    'Anulação POC deve ser sempre feita
                    If FolhaCofreAno >= 2016 Then
                        ' From 2016 on, types 1 to 3 also take the multi-record path, so the
                        ' initial sheet and all its follow-ons are deleted together. Earlier years
                        ' delete only this sheet.
                        DeleteFolhaCofreEntradaComVariosRegistos(IDFolhaCofre, FolhaCofreEscola, FolhaCofreAno, FolhaCofreNumeroDoc, EnderecoIP, Utilizador, LogUtilizadorIP, DataAnulacaoPOC)
                    Else
                        'Delete Entrada Carregamento
                        SaveFolhaCofreApagada(IDFolhaCofre, EnderecoIP, Utilizador)
                        ' The pre-2016 path ignores DataAnulacaoPOC and always passes the
                        ' movement's own date.
                        DeleteFolhaCofreEntradas(IDFolhaCofre, LogUtilizadorIP, mFolhaCofre.Data.Date)   ' Acrescentada a data do movimento.
                        'apagar Folha Cofre
                        ActiveRecord(Of M_FolhaCofre).Delete(IDFolhaCofre)
                        'DEC da numeração
                        DecreaseNumeroDocumentoFolhaCofre(FolhaCofreEscola, FolhaCofreAno, FolhaCofreNumeroDoc)
                    End If


                ' Reposições take the multi-record path in every year, with no 2016 split.
                Case 4, 5
                    'Entradas Reposições
                    DeleteFolhaCofreEntradaComVariosRegistos(IDFolhaCofre, FolhaCofreEscola, FolhaCofreAno, FolhaCofreNumeroDoc, EnderecoIP, Utilizador, LogUtilizadorIP, DataAnulacaoPOC)
                ' Deposits are deleted inline, without following the FK_FolhaCofreInicial chain.
                Case 6, 7
                    'Entradas Depositos
                    'Anulação POC
                    SaveFolhaCofreApagada(IDFolhaCofre, EnderecoIP, Utilizador)
                    'apagar Folha Cofre
                    ActiveRecord(Of M_FolhaCofre).Delete(IDFolhaCofre)
                    'DEC da numeração
                    DecreaseNumeroDocumentoFolhaCofre(FolhaCofreEscola, FolhaCofreAno, FolhaCofreNumeroDoc)

                    ' The origin follows the type code: 6 cancels FCDEPB postings and 7 cancels
                    ' FCDEPT postings. DataAnulacaoPOC is not used here; the movement date always
                    ' is.
                    cs.CancelLancamentoPOC({IDFolhaCofre}.ToList(), If(mFolhaCofre.FK_TipoMovimentoFolhaCofre = 6, OrigemLancamento.FCDEPB, OrigemLancamento.FCDEPT), EnderecoIP, mFolhaCofre.Data.Date)
                    ' The ASE cancellation runs only when the earlier ASE delete returned keys.
                    ' The user tag is cut to its first 50 characters by Mid.
                    If FolhaCofreRepPagLpksSase.Count > 0 Then
                        Dim fcSaseSvc As New FolhaCofreSaseService
                        fcSaseSvc.CancelLancamentoPOC_FolhaCofre(FolhaCofreRepPagLpksSase,
                                     If(mFolhaCofre.FK_TipoMovimentoFolhaCofre = 6, OrigemLancamento.FCDEPB, OrigemLancamento.FCDEPT),
                                     Mid(EnderecoIP & " - " & Utilizador, 1, 50), mFolhaCofre.Data.Date)
                    End If

                ' The ASE keys go to the RDF helper, which cancels their POC postings only for
                ' years from 2016 on. LogUtilizadorIP is not passed on.
                Case 8, 9, 10
                    'Saida Pagamento RDF' s Pessoal
                    DeleteFolhaCofrePagamentosRDF(IDFolhaCofre, FolhaCofreEscola, FolhaCofreAno, FolhaCofreNumeroDoc, EnderecoIP, Utilizador, FolhaCofreRepPagLpksSase, DataAnulacaoPOC)

                ' Guia payments resolve the cancellation date inside the helper.
                Case 11, 12, 13, 14, 15, 16
                    'Saidas Pagamento Guias
                    DeleteFolhaCofrePagamentosGuia(IDFolhaCofre, FolhaCofreEscola, FolhaCofreAno, FolhaCofreNumeroDoc, DataAnulacaoPOC, EnderecoIP, Utilizador, LogUtilizadorIP)
                ' Salary-sheet payments resolve the cancellation date here, before calling the
                ' helper, because the helper uses the date it receives as it is.
                Case 17, 18, 19
                    Dim DataAnulPOCFolhas As Date = mFolhaCofre.Data.Date

                    ' 1 January 1900 marks an empty date. Any other value replaces the movement
                    ' date, so a given date is passed through and the sentinel falls back to the
                    ' movement's day.
                    If DataAnulacaoPOC.Date <> New Date(1900, 1, 1).Date Then
                        DataAnulPOCFolhas = DataAnulacaoPOC
                    End If
                    'Saidas Pagamento de Folhas Vencimento
                    DeleteFolhaCofrePagamentosFolhas(IDFolhaCofre, FolhaCofreEscola, FolhaCofreAno, FolhaCofreNumeroDoc, EnderecoIP, Utilizador, DataAnulPOCFolhas)

                ' Withdrawals mirror the deposit path: inline delete, then POC cancellation on the
                ' movement date.
                Case 20, 21
                    'Saidas Levantamentos; Anulação POC
                    SaveFolhaCofreApagada(IDFolhaCofre, EnderecoIP, Utilizador)
                    'apagar Folha Cofre
                    ActiveRecord(Of M_FolhaCofre).Delete(IDFolhaCofre)
                    'DEC da numeração
                    DecreaseNumeroDocumentoFolhaCofre(FolhaCofreEscola, FolhaCofreAno, FolhaCofreNumeroDoc)

                    ' Type 20 cancels FCLEVC postings and 21 cancels FCLEVT postings.
                    cs.CancelLancamentoPOC({IDFolhaCofre}.ToList(), If(mFolhaCofre.FK_TipoMovimentoFolhaCofre = 20, OrigemLancamento.FCLEVC, OrigemLancamento.FCLEVT), EnderecoIP, mFolhaCofre.Data.Date)
                    ' As with deposits, the ASE POC cancellation needs at least one ASE key.
                    If FolhaCofreRepPagLpksSase.Count > 0 Then
                        Dim fcSaseSvc As New FolhaCofreSaseService
                        fcSaseSvc.CancelLancamentoPOC_FolhaCofre(FolhaCofreRepPagLpksSase,
                                     If(mFolhaCofre.FK_TipoMovimentoFolhaCofre = 20, OrigemLancamento.FCLEVC, OrigemLancamento.FCLEVT),
                                     Mid(EnderecoIP & " - " & Utilizador, 1, 50), mFolhaCofre.Data.Date)
                    End If
            End Select

            'Eliminar movimentações ASE
            If FolhaCofreRepPagLpksSase.Count > 0 Then
                ' Runs for any type code once ASE keys exist, after the type-specific deletion has
                ' finished.
                Dim OFCSaseSvc As New InovarServices.SASE.FolhaCofreService2016
                ' Loads every movement-link row whose FK_FolhaCofreMovimentoASE is among the
                ' collected ASE keys, in a single IN query.
                Dim SqlFcMovimentos As DataSet = DALContab.DB.Select().From(D_RegistoFolhaCofreMovimentoASE.Schema).Where(D_RegistoFolhaCofreMovimentoASE.Columns.FK_FolhaCofreMovimentoASE).In(FolhaCofreRepPagLpksSase).ExecuteDataSet()

                For Each r As DataRow In SqlFcMovimentos.Tables(0).Rows
                    ' Missing or unreadable columns fall back to 0 through the Try helper, so a
                    ' bad row yields key 0 instead of throwing.
                    Dim pk As Integer = r.Try("PK_RegistoFolhaCofreMovimentoASE", 0)
                    Dim fk_folhaCofreMovimento As Integer = r.Try("FK_FolhaCofreMovimentoASE", 0)

                    ' The ASE movement is removed for the sheet's economic year first, and only
                    ' then is the link row deleted by its own key.
                    OFCSaseSvc.Del_Movimento(fk_folhaCofreMovimento, FolhaCofreAno, Utilizador)
                    ActiveRecord(Of D_RegistoFolhaCofreMovimentoASE).Delete(pk)
                Next
            End If

            If LpksIDFolhaCofre.Count > 0 Then
                ' Records the delete operation for the escola and year against the sheet IDs
                ' gathered at the start, including the initial sheet when there was one.
                ApplicationHelper.End_Operacao(FolhaCofreEscola, FolhaCofreAno, ApplicationHelper.TipoRegistoOperacoesPrograma.TipoReg_FolhaCofre_Delete, LpksIDFolhaCofre)
            End If
        End Sub

        ''' <summary>
        ''' Deletes an entry sheet together with its whole chain: the initial sheet and every sheet
        ''' whose FK_FolhaCofreInicial points to it. The entry records are then removed once, for
        ''' the initial sheet.
        ''' </summary>
        Private Sub DeleteFolhaCofreEntradaComVariosRegistos(ByVal IDFolhaCofre As Integer, ByVal IDEscola As Integer, ByVal AnoEconomico As Integer, ByVal NumeroDoc As Integer, ByVal EnderecoIP As String, ByVal Utilizador As String, ByVal LogUtilizadorIP As String, DataAnulacaoPOC As Date)
            'ENTRADAS: CARREGAMENTOS, REPOSIÇÕES | CASO TENHA VÁRIOS REGISTOS
            Dim m As New M_FolhaCofre(IDFolhaCofre)
            ' For a follow-on sheet, both the ID and the document number switch to the initial
            ' sheet. The given sheet is then deleted through the loop below as one of the initial
            ' sheet's follow-ons.
            If m.FK_FolhaCofreInicial <> 0 Then
                IDFolhaCofre = m.FK_FolhaCofreInicial
                NumeroDoc = New M_FolhaCofre(IDFolhaCofre).NumeroDocumento
            End If

            ' The numbering decrease and the delete use the resolved ID, so for a follow-on sheet
            ' the initial sheet's number is the one decreased first.
            SaveFolhaCofreApagada(IDFolhaCofre, EnderecoIP, Utilizador)
            DecreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, NumeroDoc)
            'apagar Folha Cofre
            ActiveRecord(Of M_FolhaCofre).Delete(IDFolhaCofre)

            ' The follow-on query runs after the initial sheet's delete. It filters only on the FK
            ' value held in the other rows, so the deleted row is not needed.
            Dim ds As DataSet = DALContab.DB.Select(M_FolhaCofre.Columns.PK_FolhaCofre).From(M_FolhaCofre.Schema).Where(M_FolhaCofre.Columns.FK_FolhaCofreInicial).IsEqualTo(IDFolhaCofre).OrderAsc(M_FolhaCofre.Columns.NumeroDocumento).ExecuteDataSet
            ' Follow-ons are processed in ascending document number, and each one is logged, has
            ' its number decreased and is deleted in that order.
            For Each row As DataRow In ds.Tables(0).Rows
                ' The key is read with CInt and not with Try, so a DBNull value here raises an
                ' exception.
                Dim pkFolhaCofreVariosReg As Integer = CInt(row("PK_folhaCofre"))

                Dim mFolhaCofreVariosReg As New M_FolhaCofre(pkFolhaCofreVariosReg)
                Dim NumeroDocVariosReg As Integer = mFolhaCofreVariosReg.NumeroDocumento

                SaveFolhaCofreApagada(pkFolhaCofreVariosReg, EnderecoIP, Utilizador)
                DecreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, NumeroDocVariosReg)
                ActiveRecord(Of M_FolhaCofre).Delete(pkFolhaCofreVariosReg)
            Next

            ' The fallback date is the date of the sheet originally passed in, even when the work
            ' moved to the initial sheet.
            Dim DataAnulPOCFolhas As Date = m.Data.Date

            ' Unlike the salary-sheet path in the caller, the given date is cut to its date part
            ' here.
            If DataAnulacaoPOC.Date <> New Date(1900, 1, 1).Date Then
                DataAnulPOCFolhas = DataAnulacaoPOC.Date
            End If

            'Apagar registos entradas da folha de cofre, anulando POC e BaseTesouraria
            DeleteFolhaCofreEntradas(IDFolhaCofre, LogUtilizadorIP, DataAnulPOCFolhas)
        End Sub


        ''' <summary>
        ''' Deletes an RDF payment sheet and its chain, clears the charge payments linked to each
        ''' deleted sheet, and cancels the FCPRDF POC postings.
        ''' </summary>
        Private Sub DeleteFolhaCofrePagamentosRDF(ByVal IDFolhaCofre As Integer, ByVal IDEscola As Integer, ByVal AnoEconomico As Integer, ByVal NumeroDoc As Integer, ByVal EnderecoIP As String, ByVal Utilizador As String, ByVal LpksSase As List(Of Integer), DataAnulacaoPOC As Date)
            Dim eSvc As New EncargosService
            ' Not read anywhere in this method.
            Dim bAnterior2016 As Boolean = False

            Dim m As New M_FolhaCofre(IDFolhaCofre)
            ' The charge payment is cleared for the sheet as passed in, before any switch to the
            ' initial sheet, and only for the PagamentoGeraisEncargos type.
            If m.FK_TipoMovimentoFolhaCofre = enumFolhaCofreTipoMovimento.PagamentoGeraisEncargos Then
                'Pagamento RDF - o que tem data de pagamento preenchida
                eSvc.UpdatePagamentoEncargo(0, IDFolhaCofre, "", 0, Mid(Utilizador, 1, 50))
            End If
            ' From here on, IDFolhaCofre refers to the initial sheet. The cancellation at the end
            ' therefore targets that sheet's postings.
            If m.FK_FolhaCofreInicial <> 0 Then
                IDFolhaCofre = m.FK_FolhaCofreInicial
                NumeroDoc = New M_FolhaCofre(IDFolhaCofre).NumeroDocumento
            End If

            SaveFolhaCofreApagada(IDFolhaCofre, EnderecoIP, Utilizador)
            DecreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, NumeroDoc)
            'apagar Folha Cofre
            ActiveRecord(Of M_FolhaCofre).Delete(IDFolhaCofre)

            'Apagar os outros registos, caso se aplique
            Dim ds As DataSet = DALContab.DB.Select(M_FolhaCofre.Columns.PK_FolhaCofre).From(M_FolhaCofre.Schema).Where(M_FolhaCofre.Columns.FK_FolhaCofreInicial).IsEqualTo(IDFolhaCofre).OrderAsc(M_FolhaCofre.Columns.NumeroDocumento).ExecuteDataSet
            ' Each follow-on is logged, has its number decreased and is deleted, in ascending
            ' document-number order.
            For Each row As DataRow In ds.Tables(0).Rows
                Dim pkFolhaCofreVariosReg As Integer = CInt(row("PK_folhaCofre"))

                Dim mFolhaCofreVariosReg As New M_FolhaCofre(pkFolhaCofreVariosReg)
                Dim NumeroDocVariosReg As Integer = mFolhaCofreVariosReg.NumeroDocumento

                SaveFolhaCofreApagada(pkFolhaCofreVariosReg, EnderecoIP, Utilizador)
                DecreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, NumeroDocVariosReg)
                ' After each follow-on is deleted, its charge payment is cleared, whatever its
                ' movement type.
                ActiveRecord(Of M_FolhaCofre).Delete(pkFolhaCofreVariosReg)

                'Pagamento RDFs - o que tem data de pagamento preenchida
                eSvc.UpdatePagamentoEncargo(0, pkFolhaCofreVariosReg, "", 0, Mid(Utilizador, 1, 50))
            Next

            'Anulação POC
            Dim cs As New ContasService    ' Alterada instância de ContabilidadeService.Dll
            ' The cancellation date defaults to the movement date of the sheet passed in, unless a
            ' non-sentinel date was given.
            Dim DataAnulPOCRDF As Date = m.Data.Date

            If DataAnulacaoPOC.Date <> New Date(1900, 1, 1).Date Then
                DataAnulPOCRDF = DataAnulacaoPOC.Date
            End If

            ' Only the initial sheet's ID is sent, so follow-on sheets' own FCPRDF postings are
            ' not part of this list.
            cs.CancelLancamentoPOC({IDFolhaCofre}.ToList(), OrigemLancamento.FCPRDF, EnderecoIP, DataAnulPOCRDF)
            'Anulação POC SASE
            If AnoEconomico >= 2016 Then
                ' ASE postings are cancelled on the movement date, not on DataAnulPOCRDF, and only
                ' when the caller passed ASE keys.
                If LpksSase.Count > 0 Then
                    Dim fcSaseSvc As New FolhaCofreSaseService
                    fcSaseSvc.CancelLancamentoPOC_FolhaCofre(LpksSase, OrigemLancamento.FCPRDF, Mid(EnderecoIP & " - " & Utilizador, 1, 50), m.Data.Date)
                End If
            End If
        End Sub


        ''' <summary>
        ''' Deletes a guia payment sheet and its chain, and undoes the guia payment links. Guia IDs
        ''' and sheet IDs are gathered into separate lists so that each POC origin is cancelled with
        ''' the right kind of key.
        ''' </summary>
        Private Sub DeleteFolhaCofrePagamentosGuia(ByVal IDFolhaCofre As Integer, ByVal IDEscola As Integer, ByVal AnoEconomico As Integer, ByVal NumeroDoc As Integer, DataAnulacaoPOC As Date,
                                               ByVal EnderecoIP As String, ByVal Utilizador As String, ByVal LogUtilizadorIP As String)
            Dim GuiasSvc As New GuiasService
            Dim cs As New ContasService    ' Alterada instância de ContabilidadeService.Dll
            Dim cps As New ContasPessoalService

            ' Guia IDs whose link row had GuiaPessoal set; these trigger both cancellations for
            ' personal guias.
            Dim FolhaCofrePagPessoalGuiasPK As New List(Of Integer)

            ' Guia IDs for the two link flags. A guia with both flags set goes into both lists.
            Dim LpksIDFolhaCofreCompRec As New List(Of Integer)
            Dim LpksIDFolhaCofreRepSaldo As New List(Of Integer)

            ' Sheet-ID lists, one per cancellation origin, each seeded with the sheet passed in.
            ' The initial sheet and every follow-on are added as they are deleted.
            Dim LpksIDFCPagEstorno As List(Of Integer) = {IDFolhaCofre}.ToList()
            Dim LpksIDFCPagComprec As List(Of Integer) = {IDFolhaCofre}.ToList()
            Dim LpksIDFCPagRepSaldo As List(Of Integer) = {IDFolhaCofre}.ToList()

            Dim m As New M_FolhaCofre(IDFolhaCofre)
            ' Guia links of the sheet passed in are undone only for these two types. The follow-on
            ' loop below undoes links for every follow-on, whatever its type.
            If (m.FK_TipoMovimentoFolhaCofre = enumFolhaCofreTipoMovimento.PagamentoGeraisSubFerias Or m.FK_TipoMovimentoFolhaCofre = enumFolhaCofreTipoMovimento.PagamentoGeraisGuia) Then
                'Desfazer Alteração em FolhaCofreGuia
                Dim rows As DataTable = DALContab.DB.Select(M_FolhaCofreGuia.Columns.PK_FolhaCofreGuia, M_FolhaCofreGuia.Columns.FK_Guia, M_FolhaCofreGuia.Columns.GuiaCompRec, M_FolhaCofreGuia.Columns.GuiaRepSaldo, M_FolhaCofreGuia.Columns.GuiaPessoal).From(M_FolhaCofreGuia.Schema).Where(M_FolhaCofreGuia.Columns.FK_FolhaCofre).IsEqualTo(IDFolhaCofre).ExecuteDataSet().Tables(0)

                ' Each link row is handled in turn. The guia's payment state is updated from that
                ' row's three flags first, and then the link row is deleted by its own key.
                For Each row As DataRow In rows.Rows
                    Dim PK_FolhaCofreGuia As Integer = row.Try("PK_FolhaCofreGuia", 0)
                    Dim FK_Guia As Integer = row.Try("FK_Guia", 0)
                    Dim GuiaCompRec As Boolean = row.Try("GuiaCompRec", False)
                    Dim GuiaRepSaldo As Boolean = row.Try("GuiaRepSaldo", False)
                    Dim GuiaPessoal As Boolean = row.Try("GuiaPessoal", False)

                    GuiasSvc.UpdateDataPagamentoGuia(FK_Guia, GuiaCompRec, GuiaRepSaldo, GuiaPessoal, "", LogUtilizadorIP)

                    '#3472
                    ActiveRecord(Of M_FolhaCofreGuia).Delete(PK_FolhaCofreGuia)

                    ' The three flag checks are independent. For example, a row with GuiaCompRec
                    ' and GuiaRepSaldo set adds its guia to both lists, and both cancellation
                    ' pairs run.
                    If GuiaPessoal Then
                        FolhaCofrePagPessoalGuiasPK.Add(FK_Guia)
                    End If
                    If GuiaCompRec Then
                        LpksIDFolhaCofreCompRec.Add(FK_Guia)
                    End If
                    If GuiaRepSaldo Then
                        LpksIDFolhaCofreRepSaldo.Add(FK_Guia)
                    End If
                Next
            End If
            ' Switches to the initial sheet, so the chain query below looks for sheets pointing to
            ' it.
            If m.FK_FolhaCofreInicial <> 0 Then
                IDFolhaCofre = m.FK_FolhaCofreInicial
                NumeroDoc = New M_FolhaCofre(IDFolhaCofre).NumeroDocumento
            End If
            'apagar - primário
            LpksIDFCPagEstorno.Add(IDFolhaCofre)
            ' The resolved sheet ID is added to all three sheet-ID lists before the chain is
            ' deleted.
            LpksIDFCPagRepSaldo.Add(IDFolhaCofre)
            LpksIDFCPagComprec.Add(IDFolhaCofre)

            'apagar - primário
            SaveFolhaCofreApagada(IDFolhaCofre, EnderecoIP, Utilizador)
            ' The initial sheet is logged and its number decreased before its row is deleted.
            DecreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, NumeroDoc)
            'apagar Folha Cofre
            ActiveRecord(Of M_FolhaCofre).Delete(IDFolhaCofre)

            'apagar - restantes registos Caso se aplique
            Dim ds As DataSet = DALContab.DB.Select(M_FolhaCofre.Columns.PK_FolhaCofre).From(M_FolhaCofre.Schema).Where(M_FolhaCofre.Columns.FK_FolhaCofreInicial).IsEqualTo(IDFolhaCofre).OrderAsc(M_FolhaCofre.Columns.NumeroDocumento).ExecuteDataSet
            ' Each follow-on is deleted first, then its own guia links are undone, then its ID
            ' joins the three sheet-ID lists.
            For Each row As DataRow In ds.Tables(0).Rows
                ' Here the key is read with Try, so a missing value becomes 0.
                Dim pkFolhaCofreVariosReg As Integer = row.Try("PK_folhaCofre", 0)

                'apagar - primário
                Dim mFolhaCofreVariosReg As New M_FolhaCofre(pkFolhaCofreVariosReg)
                Dim NumeroDocVariosReg As Integer = mFolhaCofreVariosReg.NumeroDocumento

                SaveFolhaCofreApagada(pkFolhaCofreVariosReg, EnderecoIP, Utilizador)
                DecreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, NumeroDocVariosReg)
                ActiveRecord(Of M_FolhaCofre).Delete(pkFolhaCofreVariosReg)

                'Desfazer Alteração em FolhaCofreGuia
                Dim rows As DataTable = DALContab.DB.Select(M_FolhaCofreGuia.Columns.PK_FolhaCofreGuia, M_FolhaCofreGuia.Columns.FK_Guia, M_FolhaCofreGuia.Columns.GuiaCompRec, M_FolhaCofreGuia.Columns.GuiaRepSaldo, M_FolhaCofreGuia.Columns.GuiaPessoal).From(M_FolhaCofreGuia.Schema).Where(M_FolhaCofreGuia.Columns.FK_FolhaCofre).IsEqualTo(pkFolhaCofreVariosReg).ExecuteDataSet().Tables(0)
                ' Same handling as the link loop above, applied to one follow-on sheet's links.
                For Each guiaRow As DataRow In rows.Rows
                    Dim PK_FolhaCofreGuia As Integer = guiaRow.Try("PK_FolhaCofreGuia", 0)
                    Dim FK_Guia As Integer = guiaRow.Try("FK_Guia", 0)
                    Dim GuiaCompRec As Boolean = guiaRow.Try("GuiaCompRec", False)
                    Dim GuiaRepSaldo As Boolean = guiaRow.Try("GuiaRepSaldo", False)
                    Dim GuiaPessoal As Boolean = guiaRow.Try("GuiaPessoal", False)

                    GuiasSvc.UpdateDataPagamentoGuia(FK_Guia, GuiaCompRec, GuiaRepSaldo, GuiaPessoal, "", LogUtilizadorIP)

                    '#3472
                    ActiveRecord(Of M_FolhaCofreGuia).Delete(PK_FolhaCofreGuia)

                    If GuiaPessoal Then
                        FolhaCofrePagPessoalGuiasPK.Add(FK_Guia)
                    End If
                    If GuiaCompRec Then
                        LpksIDFolhaCofreCompRec.Add(FK_Guia)
                    End If
                    If GuiaRepSaldo Then
                        LpksIDFolhaCofreRepSaldo.Add(FK_Guia)
                    End If
                Next

                'apagar - primário
                LpksIDFCPagEstorno.Add(pkFolhaCofreVariosReg)
                ' Follow-on IDs are added only after their guia links are processed.
                LpksIDFCPagRepSaldo.Add(pkFolhaCofreVariosReg)
                LpksIDFCPagComprec.Add(pkFolhaCofreVariosReg)
            Next


            'Anulação POC
            Dim DataAnulPOC As Date = DataAnulacaoPOC

            ' The sentinel check is written the other way round from the other helpers, with the
            ' same result: an empty date falls back to the movement date.
            If DataAnulPOC.Date = New Date(1900, 1, 1).Date Then
                DataAnulPOC = m.Data.Date
            End If
            'Estorno - Desfazer Saida dos Guias pagos sobre repartições
            If FolhaCofrePagPessoalGuiasPK.Count <> 0 Then
                ' Personal guias need two cancellations: the authorisation postings keyed by guia
                ' ID, and the payment postings keyed by the sheet IDs in LpksIDFCPagEstorno.
                cps.CancelLancamentoPOC_AutorizPagamGuiasPessoal(FolhaCofrePagPessoalGuiasPK, LogUtilizadorIP, DataAnulPOC) '#3472 - conta custo

                cps.CancelLancamentoPOC_PagamGuiasPessoal(LpksIDFCPagEstorno, LogUtilizadorIP, DataAnulPOC)
            End If
            ' Each flag pair cancels the guia-side origin with guia IDs and the sheet-side origin
            ' with sheet IDs. Both calls run only when at least one guia had the flag.
            If LpksIDFolhaCofreRepSaldo.Count <> 0 Then
                cs.CancelLancamentoPOC(LpksIDFolhaCofreRepSaldo, OrigemLancamento.GUIASMRPSAUTPAG, LogUtilizadorIP, DataAnulPOC)
                cs.CancelLancamentoPOC(LpksIDFCPagRepSaldo, OrigemLancamento.FCGUIASREPSALDO, LogUtilizadorIP, DataAnulPOC)
            End If
            'Compensação Recebimento - Desfazer Pagamentos Guias
            If LpksIDFolhaCofreCompRec.Count <> 0 Then
                ' Same pattern for compensation receipts: GUIASMCRAUTPAG uses guia IDs and
                ' FCGUIASCOMPREC uses sheet IDs.
                cs.CancelLancamentoPOC(LpksIDFolhaCofreCompRec, OrigemLancamento.GUIASMCRAUTPAG, LogUtilizadorIP, DataAnulPOC)
                cs.CancelLancamentoPOC(LpksIDFCPagComprec, OrigemLancamento.FCGUIASCOMPREC, LogUtilizadorIP, DataAnulPOC)
            End If
        End Sub

        ''' <summary>
        ''' Deletes a salary-sheet payment and its chain, clears the payment on each linked salary
        ''' sheet, and cancels the authorisation and payment POC postings on the date the caller
        ''' resolved.
        ''' </summary>
        Private Sub DeleteFolhaCofrePagamentosFolhas(ByVal IDFolhaCofre As Integer, ByVal IDEscola As Integer, ByVal AnoEconomico As Integer, ByVal NumeroDoc As Integer,
                                               ByVal EnderecoIP As String, ByVal Utilizador As String, DataPOC As Date)
            Dim VencimentosSvc As New VencimentosService
            Dim cs As New ContasService     ' Alterada instância de ContabilidadeService.Dll
            Dim cps As New ContasPessoalService

            Dim FolhaCofrePagFolhaVenc As New List(Of Integer)
            ' Sheet IDs for the payment cancellation, seeded with the sheet passed in.
            Dim FolhaCofrePagFolhaVencLpks As List(Of Integer) = {IDFolhaCofre}.ToList()

            Dim m As New M_FolhaCofre(IDFolhaCofre)
            ' Only type 19 has its own salary-sheet link undone here; follow-ons in the loop are
            ' always undone.
            If (m.FK_TipoMovimentoFolhaCofre = 19) Then

                ' Loads the salary-sheet link by its FK_FolhaCofre column, not by its primary key.
                Dim fcFv As New M_FolhaCofreFolhasVenc(M_FolhaCofreFolhasVenc.Columns.FK_FolhaCofre, IDFolhaCofre)

                'Desfazer Alteração em FolhaCofreGuia
                VencimentosSvc.UpdateDataPagamentoFolhaVenc(fcFv.FK_FolhaVencDescricao, "", Utilizador)
                '#3472
                ActiveRecord(Of M_FolhaCofreFolhasVenc).Delete(fcFv.PK_FolhaCofreFolhaVenc)
                'FCs que após haver alterações ficam sem Folhas associadas
                FolhaCofrePagFolhaVenc.Add(fcFv.FK_FolhaVencDescricao)
                ' The salary-sheet description ID goes to the authorisation list and the sheet ID
                ' goes to the payment list.
                FolhaCofrePagFolhaVencLpks.Add(IDFolhaCofre)
            End If
            ' For a follow-on sheet, the initial sheet's ID is added to the payment list and
            ' replaces IDFolhaCofre for the deletes below.
            If m.FK_FolhaCofreInicial <> 0 Then
                IDFolhaCofre = m.FK_FolhaCofreInicial
                FolhaCofrePagFolhaVencLpks.Add(IDFolhaCofre)
                NumeroDoc = New M_FolhaCofre(IDFolhaCofre).NumeroDocumento
            End If

            SaveFolhaCofreApagada(IDFolhaCofre, EnderecoIP, Utilizador)
            DecreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, NumeroDoc)
            'apagar Folha Cofre
            ActiveRecord(Of M_FolhaCofre).Delete(IDFolhaCofre)

            'apagar - restantes registos Caso se aplique
            Dim ds As DataSet = DALContab.DB.Select(M_FolhaCofre.Columns.PK_FolhaCofre).From(M_FolhaCofre.Schema).Where(M_FolhaCofre.Columns.FK_FolhaCofreInicial).IsEqualTo(IDFolhaCofre).OrderAsc(M_FolhaCofre.Columns.NumeroDocumento).ExecuteDataSet
            ' For each follow-on, the sheet is deleted first, then its salary-sheet link is
            ' loaded, cleared and deleted, and its IDs are added to both lists.
            For Each row As DataRow In ds.Tables(0).Rows
                Dim pkFolhaCofreVariosReg As Integer = CInt(row("PK_folhaCofre"))

                'apagar - primário
                Dim mFolhaCofreVariosReg As New M_FolhaCofre(pkFolhaCofreVariosReg)
                Dim NumeroDocVariosReg As Integer = mFolhaCofreVariosReg.NumeroDocumento

                SaveFolhaCofreApagada(pkFolhaCofreVariosReg, EnderecoIP, Utilizador)
                DecreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, NumeroDocVariosReg)
                ActiveRecord(Of M_FolhaCofre).Delete(pkFolhaCofreVariosReg)

                Dim FcFvSaida As New M_FolhaCofreFolhasVenc(M_FolhaCofreFolhasVenc.Columns.FK_FolhaCofre, pkFolhaCofreVariosReg)
                VencimentosSvc.UpdateDataPagamentoFolhaVenc(FcFvSaida.FK_FolhaVencDescricao, "", Utilizador)
                '#3472
                ActiveRecord(Of M_FolhaCofreFolhasVenc).Delete(FcFvSaida.PK_FolhaCofreFolhaVenc)
                FolhaCofrePagFolhaVenc.Add(FcFvSaida.FK_FolhaVencDescricao)
                FolhaCofrePagFolhaVencLpks.Add(pkFolhaCofreVariosReg)
            Next

            'Anulação POC
            '-- se tiver data de anulação, significa que estão a ser anuladas directas ao Tesouro
            'Anular Pagamento de Folhas
            cps.CancelLancamentoPOC_AutorizPagamFolhaVenc(FolhaCofrePagFolhaVenc, Mid(EnderecoIP & " » " & Utilizador, 1, 50), DataPOC)
            ' Both cancellations always run, with no count check. A type 17 or 18 sheet with no
            ' follow-ons therefore sends an empty list to the authorisation call. The user tag
            ' uses " » " as separator and is cut to 50 characters.
            cps.CancelLancamentoPOC_PagamFolhaVenc(FolhaCofrePagFolhaVencLpks, Mid(EnderecoIP & " » " & Utilizador, 1, 50), DataPOC)

        End Sub
#End Region

    End Class
End Namespace
