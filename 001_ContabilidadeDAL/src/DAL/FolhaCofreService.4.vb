' Posts cash-book (folha de cofre) movements for guia payments, salary-sheet payments, deposits
' and withdrawals, and links each movement to the records it pays. Every public save picks a
' description and source code, takes a document number (the caller's, or one derived from
' GetUltimoNumeroFolhaCofre when the caller passes 0), and writes entries through
' SaveRegistoFolhaCofre. After each entry is saved, IncreaseNumeroDocumentoFolhaCofre is called
' with that number and the new ID. The private helpers then write the link rows and stamp payment
' dates on the paid guias, salary sheets or requisition rubricas.
Imports SubSonic
Imports MilaLia.Core.Extensions.Collections
Imports Galmelio.MilaLia.Business

Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Business

Namespace DAL
Partial Public Class FolhaCofreService

#Region "Saves"

    ''' <summary>
    ''' Posts guia payments and returns an entry ID. For the two "PagamentoGerais" movement types,
    ''' each guia gets its own entry and the last one saved is returned, or 0 if the list is empty.
    ''' For any other type, a main D8 entry for CaixaDebito is saved first, then one child entry per
    ''' guia, and the main entry's ID is returned.
    ''' </summary>
    Public Function SaveFolhaCofrePagamentoGuias_Apartir2016(IDEscola As Integer, AnoEconomico As Integer, Dia As Date, IDTipoMovimento As Integer, NumeroCheque As String, NumeroDocumento As Integer, CaixaDebito As Double,
                                                             lDtoGuias As List(Of DTOGuiaParaPagamento), DescricaoTransfBancaria As String, UsaGalmelioSASE As Boolean, LogUtilizadorIP As String) As Integer
        Dim eService As New EncargosService
        ' The caller's number is treated differently per branch: the general branch increments it
        ' before its first save, so 10 yields 11, while the other branch gives 10 to the main
        ' entry.
        Dim NovoNumeroDoc As Integer = NumeroDocumento
        Dim lFF As New Dictionary(Of String, Double)
        Dim IDFolhaCofrePrincipalCheque As Integer = 0
        Dim Descricao As String = ""
        Dim IDUltimaCriada As Integer = 0

        ' Only the cheque and transfer types get a description here. The per-guia loops overwrite
        ' it with "Guia Nº …", so in practice it reaches only the main D8 entry.
        Select Case IDTipoMovimento
            Case enumFolhaCofreTipoMovimento.PagamentoSubsidioFerias, enumFolhaCofreTipoMovimento.PagamentoGuias
                Descricao = "Cheque Nº " & NumeroCheque

            Case enumFolhaCofreTipoMovimento.TransferenciaBancariaSubFerias, enumFolhaCofreTipoMovimento.TransferenciaBancariaGuias
                Descricao = "Transferência Bancária"
                If Trim(DescricaoTransfBancaria) <> "" Then
                    Descricao = Descricao & " " & DescricaoTransfBancaria
                End If

        End Select

        ' This builds one integer per distinct guia number, taken from _NGuia, and the loops below
        ' use them to group the DTO lines.
        Dim lRequis As List(Of Integer) = lDtoGuias.Distinct(Function(x) x._NGuia).ToList


        ' In this branch no main entry is created, and each guia's entry stands alone with 0 in
        ' the position where child entries elsewhere carry the main entry's ID.
        If IDTipoMovimento = enumFolhaCofreTipoMovimento.PagamentoGeraisSubFerias Or IDTipoMovimento = enumFolhaCofreTipoMovimento.PagamentoGeraisGuia Then

            ' This takes the last number without adding 1, because the loop adds 1 before every
            ' save. If the last number is 40, two guias are numbered 41 and 42.
            If NovoNumeroDoc = 0 Then
                NovoNumeroDoc = GetUltimoNumeroFolhaCofre(Dia.Year, Dia, UsaGalmelioSASE)
            End If
            For i As Integer = 0 To lRequis.Count - 1
                Dim NReq = lRequis(i)
                ' The inner loop runs only for the first line of each guia, because of the Exit
                ' For below. That line's _NReqFundos and _FF therefore decide the source code for
                ' the whole guia.
                For Each itemReq In lDtoGuias.Where(Function(x) x._NGuia = NReq)
                    ' This sums every line of the guia, not just the current item. For example,
                    ' lines of 12.40 and 7.60 for guia 5 produce one entry of 20.00.
                    Dim ValorTotalRequisicao As Double = UtilService.Arredonda(lDtoGuias.Where(Function(x) x._NGuia = NReq).Sum(Function(x) x._ValorTotalGuia), 2)

                    ' These are the distinct _PKNGuia keys of the guia's lines, and each one gets
                    ' its own link row to the entry.
                    Dim lDescricao As List(Of Integer) = lDtoGuias.Where(Function(x) x._NGuia = NReq).Distinct(Function(x) x._PKNGuia).ToList


                    Dim GuiaCompRecTemp As Boolean = False
                    Dim GuiaRepSaldoTemp As Boolean = False
                    lFF.Clear()

                    ' The value -1 maps to C5 and -2 to C3 or C4. Any other value leaves lFF
                    ' empty, so no entry is saved for that guia.
                    Select Case itemReq._NReqFundos
                        Case -1 'DALGestaoContratos.M_ListaOpcoesTESTodosEstados_TipoPagamento._Pagamentos
                            Descricao = "Guia Nº " & itemReq._NGuia
                            lFF.Add("C5", ValorTotalRequisicao)
                            GuiaCompRecTemp = True

                        Case -2 'DALGestaoContratos.M_ListaOpcoesTESTodosEstados_TipoPagamento._RepSaldoConta
                            Descricao = "Guia Nº " & itemReq._NGuia

                            ' A source counts as C3 when it equals the year's GetFF_111 code for
                            ' "", "095" or "096", or when it starts with "311". Anything else
                            ' becomes C4.
                            If itemReq._FF = FFService.GetFF_111(AnoEconomico, "") OrElse itemReq._FF = FFService.GetFF_111(AnoEconomico, "095") OrElse itemReq._FF = FFService.GetFF_111(AnoEconomico, "096") OrElse itemReq._FF.StartsWith("311") Then
                                lFF.Add("C3", ValorTotalRequisicao)
                            Else
                                lFF.Add("C4", ValorTotalRequisicao)
                            End If
                            GuiaRepSaldoTemp = True
                        Case -3 'DALGestaoContratos.M_ListaOpcoesTESTodosEstados_TipoPagamento._Encargos
                            ' The value -3 ends the whole method at once with 0, and no later
                            ' guias are processed.
                            Return 0

                    End Select

                    ' lFF holds at most one key per pass, so this normally saves one entry. The
                    ' number must be incremented inside this loop so that each saved entry takes
                    ' its own number.
                    For Each itmFF In lFF.Keys
                        'cria nova entrada de cofre para cada fonte de financiamento
                        'esta instruçao tem que estar dentro do list keys
                        NovoNumeroDoc = NovoNumeroDoc + 1
                        ' The guia total goes in the ninth argument, with no debit, credit or
                        ' parent entry.
                        IDUltimaCriada = SaveRegistoFolhaCofre(IDEscola, AnoEconomico, IDTipoMovimento, Dia, NovoNumeroDoc, Descricao, itmFF, 0, lFF(itmFF), 0, 0, 0, NumeroCheque, LogUtilizadorIP, Nothing)
                        IncreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, NovoNumeroDoc, IDUltimaCriada)

                        ' liga essa nova entrada de cofre aos pagamentos e respetivas rubricas
                        For y As Integer = 0 To lDescricao.Count - 1
                            SaveRegistosFolhaCofreGuia(Dia, IDUltimaCriada, lDescricao(y), GuiaCompRecTemp, GuiaRepSaldoTemp, False, LogUtilizadorIP)

                        Next
                    Next
                    ' Leaving here stops the loop after the first matching line, so each guia is
                    ' posted exactly once.
                    Exit For
                Next
            Next
        Else

            'filtro de pagamento a ter apenas 1 entrada de cofre
            If NovoNumeroDoc = 0 Then
                ' Here the main entry takes the last number plus 1, and the children continue from
                ' it. With a last number of 40, the main entry is 41 and two guias become 42 and
                ' 43.
                NovoNumeroDoc = GetUltimoNumeroFolhaCofre(Dia.Year, Dia, UsaGalmelioSASE) + 1
            End If

            Dim FF As String = "D8"
            ' The main entry is the one that receives CaixaDebito, under the fixed source D8. The
            ' children below reference it through IDFolhaCofrePrincipalCheque.
            Dim IDUltimaCriadaPrincipal = SaveRegistoFolhaCofre(IDEscola, AnoEconomico, IDTipoMovimento, Dia, NovoNumeroDoc, Descricao, FF, 0, 0, CaixaDebito, 0, 0, NumeroCheque, LogUtilizadorIP, Nothing)
            IDFolhaCofrePrincipalCheque = IDUltimaCriadaPrincipal
            IncreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, NovoNumeroDoc, IDUltimaCriadaPrincipal)
            IDUltimaCriada = IDUltimaCriadaPrincipal

            ' This loop applies the same grouping, totals and C3/C4/C5 rules as the general
            ' branch, but each entry is hung under the main entry.
            For i As Integer = 0 To lRequis.Count - 1
                Dim NReq = lRequis(i)
                For Each itemReq In lDtoGuias.Where(Function(x) x._NGuia = NReq)
                    'valor da requisição de fundos
                    Dim ValorTotalRequisicao As Double = UtilService.Arredonda(lDtoGuias.Where(Function(x) x._NGuia = NReq).Sum(Function(x) x._ValorTotalGuia), 2)

                    'rubricas da requisição de fundos
                    Dim lDescricao As List(Of Integer) = lDtoGuias.Where(Function(x) x._NGuia = NReq).Distinct(Function(x) x._PKNGuia).ToList


                    Dim GuiaCompRecTemp As Boolean = False
                    Dim GuiaRepSaldoTemp As Boolean = False
                    lFF.Clear()

                    Select Case itemReq._NReqFundos
                        Case -1 'DALGestaoContratos.M_ListaOpcoesTESTodosEstados_TipoPagamento._Pagamentos
                            Descricao = "Guia Nº " & itemReq._NGuia
                            lFF.Add("C5", ValorTotalRequisicao)
                            GuiaCompRecTemp = True

                        Case -2 'DALGestaoContratos.M_ListaOpcoesTESTodosEstados_TipoPagamento._RepSaldoConta
                            Descricao = "Guia Nº " & itemReq._NGuia


                            If itemReq._FF = FFService.GetFF_111(AnoEconomico, "") OrElse itemReq._FF = FFService.GetFF_111(AnoEconomico, "095") OrElse itemReq._FF = FFService.GetFF_111(AnoEconomico, "096") OrElse itemReq._FF.StartsWith("311") Then
                                lFF.Add("C3", ValorTotalRequisicao)
                            Else
                                lFF.Add("C4", ValorTotalRequisicao)
                            End If


                            GuiaRepSaldoTemp = True
                        Case -3 'DALGestaoContratos.M_ListaOpcoesTESTodosEstados_TipoPagamento._Encargos
                            Return 0

                    End Select

                    For Each itmFF In lFF.Keys
                        'cria nova entrada de cofre para cada fonte de financiamento

                        'esta instruçao tem que estar dentro do list keys
                        NovoNumeroDoc = NovoNumeroDoc + 1
                        ' A child entry differs from the general-branch entry only by passing the
                        ' main entry's ID in the twelfth argument. IDUltimaCriada is not updated
                        ' here, so the method still returns the main ID.
                        IDUltimaCriadaPrincipal = SaveRegistoFolhaCofre(IDEscola, AnoEconomico, IDTipoMovimento, Dia, NovoNumeroDoc, Descricao, itmFF, 0, lFF(itmFF), 0, 0, IDFolhaCofrePrincipalCheque, NumeroCheque, LogUtilizadorIP, Nothing)
                        IncreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, NovoNumeroDoc, IDUltimaCriadaPrincipal)

                        ' liga essa nova entrada de cofre aos pagamentos e respetivas rubricas
                        For y As Integer = 0 To lDescricao.Count - 1
                            SaveRegistosFolhaCofreGuia(Dia, IDUltimaCriadaPrincipal, lDescricao(y), GuiaCompRecTemp, GuiaRepSaldoTemp, False, LogUtilizadorIP)

                        Next
                    Next
                    ' As above, only the first line of each guia drives its posting.
                    Exit For
                Next
            Next
        End If

        Return IDUltimaCriada

    End Function


    ''' <summary>
    ''' Posts salary-sheet payments with the same numbering pattern as the guia method. Type 19 gets
    ''' one standalone entry per sheet, and any other type gets a main D8 entry plus one child per
    ''' sheet. Type 17 is worded as a cheque and 18 as a transfer.
    ''' </summary>
    Public Function SaveFolhaCofrePagamentoFolhas(IDEscola As Integer, AnoEconomico As Integer, Dia As Date, IDTipoMovimento As Integer, NumeroCheque As String, NumeroDocumento As Integer, CaixaDebito As Double,
                                                             lDtoFolhas As List(Of DTOGuias), DescricaoTransfBancaria As String, UsaGalmelioSASE As Boolean, LogUtilizadorIP As String) As Integer
        Dim eService As New EncargosService
        Dim NovoNumeroDoc As Integer = NumeroDocumento

        Dim FF As String = ""
        Dim Descricao As String = ""
        Dim IDUltimaCriada As Integer = 0
        Dim IDFolhaCofrePrincipalCheque As Integer = 0

        Select Case IDTipoMovimento
            Case 17
                Descricao = "Cheque Nº " & NumeroCheque

            Case 18
                Descricao = "Transferência Bancária"
                If Trim(DescricaoTransfBancaria) <> "" Then
                    Descricao = Descricao & " " & DescricaoTransfBancaria
                End If

        End Select


        ' With type 19 and an empty list, nothing is saved and 0 is returned.
        If IDTipoMovimento = 19 Then
            If NovoNumeroDoc = 0 Then
                NovoNumeroDoc = GetUltimoNumeroFolhaCofre(Dia.Year, Dia, UsaGalmelioSASE)
            End If

            ' For salary sheets, only the plain GetFF_111 code and the "311" prefix count as C3.
            ' The "095" and "096" variants used for guias are not checked here.
            For Each itemFolha As DTOGuias In lDtoFolhas
                'Folha de Vencimento

                If itemFolha.FF = FFService.GetFF_111(AnoEconomico, "") OrElse itemFolha.FF.StartsWith("311") Then
                    FF = "C3"
                Else
                    FF = "C4"
                End If

                Descricao = "Folha de Vencimentos Nº " & itemFolha.NGuia
                NovoNumeroDoc = NovoNumeroDoc + 1
                ' Each sheet's own Valor is the entry amount, and IDUltimaCriada ends as the last
                ' sheet's entry.
                Dim IDCriada As Integer = SaveRegistoFolhaCofre(IDEscola, AnoEconomico, IDTipoMovimento, Dia, NovoNumeroDoc, Descricao, FF, 0, itemFolha.Valor, 0, 0, 0, NumeroCheque, LogUtilizadorIP, Nothing)
                IDUltimaCriada = IDCriada
                IncreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, NovoNumeroDoc, IDCriada)
                ' The same Valor is passed as both the amount due and the amount paid, so each
                ' sheet is recorded as fully settled.
                SaveRegistosFolhaCofreFolhaVenc(Dia, IDCriada, itemFolha.PK_NGuia, itemFolha.Valor, itemFolha.Valor, LogUtilizadorIP)

            Next

        Else

            If NovoNumeroDoc = 0 Then
                NovoNumeroDoc = GetUltimoNumeroFolhaCofre(Dia.Year, Dia, UsaGalmelioSASE) + 1
            End If

            FF = "D8"
            ' The main entry is saved before the loop, so it keeps the cheque or transfer
            ' description. Its ID is the one returned, even when the list is empty.
            Dim IDUltimaCriadaPrincipal = SaveRegistoFolhaCofre(IDEscola, AnoEconomico, IDTipoMovimento, Dia, NovoNumeroDoc, Descricao, FF, 0, 0, CaixaDebito, 0, 0, NumeroCheque, LogUtilizadorIP, Nothing)
            IDFolhaCofrePrincipalCheque = IDUltimaCriadaPrincipal
            IDUltimaCriada = IDFolhaCofrePrincipalCheque

            IncreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, NovoNumeroDoc, IDUltimaCriadaPrincipal)
            For Each itemFolha As DTOGuias In lDtoFolhas
                'Folha de Vencimento
                If itemFolha.FF = FFService.GetFF_111(AnoEconomico, "") OrElse itemFolha.FF.StartsWith("311") Then
                    FF = "C3"
                Else
                    FF = "C4"
                End If

                Descricao = "Folha de Vencimentos Nº " & itemFolha.NGuia
                NovoNumeroDoc = NovoNumeroDoc + 1
                ' Children carry the main entry's ID in the twelfth argument and take consecutive
                ' numbers after it.
                IDUltimaCriadaPrincipal = SaveRegistoFolhaCofre(IDEscola, AnoEconomico, IDTipoMovimento, Dia, NovoNumeroDoc, Descricao, FF, 0, itemFolha.Valor, 0, 0, IDFolhaCofrePrincipalCheque, NumeroCheque, LogUtilizadorIP, Nothing)
                IncreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, NovoNumeroDoc, IDUltimaCriadaPrincipal)
                SaveRegistosFolhaCofreFolhaVenc(Dia, IDUltimaCriadaPrincipal, itemFolha.PK_NGuia, itemFolha.Valor, itemFolha.Valor, LogUtilizadorIP)

            Next

        End If

        Return IDUltimaCriada

    End Function


    ''' <summary>
    ''' This writes one receipt row per unpaid requisition rubrica and then stamps the payment date.
    ''' Rubricas whose Data_Pagamento is non-empty are skipped without any write.
    ''' </summary>
    Private Sub SaveRegistosFolhaCofreReqFundosRubricas(Dia As Date, IDFolhaCofreEntrada As Integer, ReqFundosMaterial As Boolean, LdtoRubricas As List(Of DTORequisicaoFundosRubrica), LogUtilizadorIP As String)
        Dim vService As New VencimentosService
        For Each itmRubrica In LdtoRubricas
            Dim itmEntradaCofreReqFundos As DALContab.M_FolhaCofreEntradaReqFundos
            If itmRubrica.Data_Pagamento <> "" Then

            Else
                ' Each receipt row records the full rubrica value as received and 0 as still to
                ' receive.
                itmEntradaCofreReqFundos = New DALContab.M_FolhaCofreEntradaReqFundos(0)
                itmEntradaCofreReqFundos.FK_FolhaCofreEntrada = IDFolhaCofreEntrada
                itmEntradaCofreReqFundos.FK_RequisicaoFundosValor = itmRubrica.PK_RequisicaoFundosRubrica
                itmEntradaCofreReqFundos.FK_Rubrica = itmRubrica.FK_Rubrica
                itmEntradaCofreReqFundos.NomeRubrica = itmRubrica.Nome_Rubrica
                itmEntradaCofreReqFundos.DescricaoRubrica = itmRubrica.Sub_Alinea
                itmEntradaCofreReqFundos.ValorRubrica = itmRubrica.Valor_Rubrica
                itmEntradaCofreReqFundos.ValorRecebido = itmRubrica.Valor_Rubrica
                itmEntradaCofreReqFundos.ValorPorReceber = 0
                itmEntradaCofreReqFundos.Save(LogUtilizadorIP)

                ' Material requisitions are updated directly on their rubrica record, while all
                ' others go through VencimentosService.
                If ReqFundosMaterial Then
                    Dim itmReqValor As New DALContab.M_RequisicaoFundosRubricas(itmRubrica.PK_RequisicaoFundosRubrica)
                    ' The date is written only when the record with that key already exists, so a
                    ' key that loads nothing is left untouched.
                    If Not itmReqValor.IsNew Then
                        itmReqValor.DataPagamento = Dia
                        itmReqValor.Save(LogUtilizadorIP)
                    End If
                Else
                    vService.UpdateDataPagamentoReqFundos(itmRubrica.PK_RequisicaoFundosRubrica, Dia, LogUtilizadorIP)
                End If


            End If


        Next
    End Sub

    ''' <summary>
    ''' This links a cash-book entry to one guia with the three type flags, then sets the guia's
    ''' payment date through GuiasService using the same flags.
    ''' </summary>
    Private Sub SaveRegistosFolhaCofreGuia(Dia As Date, IDFolhaCofre As Integer, IDGuia As Integer, GuiaCompRec As Boolean, GuiaRepSaldo As Boolean, GuiaPessoal As Boolean, LogUtilizadorIP As String)
        Dim itmRegistoFolhaCofreGuia As New DALContab.M_FolhaCofreGuia(0)
        itmRegistoFolhaCofreGuia.FK_FolhaCofre = IDFolhaCofre
        itmRegistoFolhaCofreGuia.FK_Guia = IDGuia
        itmRegistoFolhaCofreGuia.GuiaRepSaldo = GuiaRepSaldo
        itmRegistoFolhaCofreGuia.GuiaCompRec = GuiaCompRec
        itmRegistoFolhaCofreGuia.GuiaPessoal = GuiaPessoal
        itmRegistoFolhaCofreGuia.Save(LogUtilizadorIP)

        Dim gService As New GuiasService
        ' The date is passed as a short date string, so its format follows the current culture.
        gService.UpdateDataPagamentoGuia(IDGuia, GuiaCompRec, GuiaRepSaldo, GuiaPessoal, Dia.ToShortDateString, LogUtilizadorIP)


    End Sub

    ''' <summary>
    ''' This links a cash-book entry to one salary-sheet line with its due and paid amounts, then
    ''' sets that line's payment date.
    ''' </summary>
    Private Sub SaveRegistosFolhaCofreFolhaVenc(Dia As Date, IDFolhaCofre As Integer, IDFolhaVencDescricao As Integer, ValorPorPagar As Double, ValorPago As Double, LogUtilizadorIP As String)
        Dim itmRegistoFolhaCofre As New DALContab.M_FolhaCofreFolhasVenc(0)
        itmRegistoFolhaCofre.FK_FolhaCofre = IDFolhaCofre
        itmRegistoFolhaCofre.FK_FolhaVencDescricao = IDFolhaVencDescricao
        itmRegistoFolhaCofre.ValorPorPagar = ValorPorPagar
        itmRegistoFolhaCofre.ValorPago = ValorPago
        itmRegistoFolhaCofre.Save(LogUtilizadorIP)

        Dim vService As New VencimentosService
        ' As with guias, the date is passed as a culture-formatted short date string.
        vService.UpdateDataPagamentoFolhaVenc(IDFolhaVencDescricao, Dia.ToShortDateString, LogUtilizadorIP)

    End Sub

    ''' <summary>
    ''' Posts a single deposit or incoming transfer entry and returns its ID. Type 6 is a bank
    ''' deposit, and any other type is worded as a transfer.
    ''' </summary>
    Public Function SaveFolhaCofreDeposito(IDEscola As Integer, AnoEconomico As Integer, Dia As Date, IDTipoMovimento As Integer, NumeroDocumento As Integer, CaixaCredito As Double, UsaGalmelioSASE As Boolean, NumMovimento As String, LogUtilizadorIP As String, DescricaoExtra As String) As Integer
        Dim NovoNumeroDoc As Integer = NumeroDocumento
        ' Deposits always use source C8 and put the amount in the eleventh argument, the credit
        ' position. The debit positions hold 0.
        Dim FF As String = "C8"
        Dim Descricao As String = ""
        If IDTipoMovimento = 6 Then
            Descricao = "Depósito Bancário"
        Else
            Descricao = "Transferência Bancária"
        End If

        If Trim(DescricaoExtra) <> "" Then
            Descricao = Descricao & " " & DescricaoExtra
        End If

        ' If no number is supplied, the entry takes the last number plus 1. For example, a last
        ' number of 40 gives 41.
        If NovoNumeroDoc = 0 Then
            NovoNumeroDoc = GetUltimoNumeroFolhaCofre(Dia.Year, Dia, UsaGalmelioSASE) + 1
        End If

        ' NumMovimento is passed in the position where the payment methods pass the cheque number.
        Dim IDUltimaCriada As Integer = SaveRegistoFolhaCofre(IDEscola, AnoEconomico, IDTipoMovimento, Dia, NovoNumeroDoc, Descricao, FF, 0, 0, 0, CaixaCredito, 0, NumMovimento, LogUtilizadorIP, Nothing)
        IncreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, NovoNumeroDoc, IDUltimaCriada)
        Return IDUltimaCriada


    End Function

    ''' <summary>
    ''' Posts a single cash withdrawal entry under source D8, with the amount in the debit position,
    ''' and returns its ID.
    ''' </summary>
    Public Function SaveFolhaCofreLevantamento(IDEscola As Integer, AnoEconomico As Integer, Dia As Date, IDTipoMovimento As Integer, NumeroDocumento As Integer, NumeroCheque As String, CaixaDebito As Double, UsaGalmelioSASE As Boolean, LogUtilizadorIP As String, DescricaoExtra As String) As Integer
        Dim NovoNumeroDoc As Integer = NumeroDocumento
        Dim FF As String = "D8"
        Dim Descricao As String = ""
        ' Type 20 puts the cheque number into the description, and any other type is plain
        ' "Levantamento".
        If IDTipoMovimento = 20 Then
            Descricao = "Levantamento Cheque Nº" & NumeroCheque
        Else
            Descricao = "Levantamento"
        End If
        If Trim(DescricaoExtra) <> "" Then
            Descricao = Descricao & " " & DescricaoExtra
        End If

        If NovoNumeroDoc = 0 Then
            NovoNumeroDoc = GetUltimoNumeroFolhaCofre(Dia.Year, Dia, UsaGalmelioSASE) + 1
        End If

        ' Numbering follows the deposit rule: the caller's number is used as given, or the last
        ' number plus 1 when 0 is passed.
        Dim IDUltimaCriada As Integer = SaveRegistoFolhaCofre(IDEscola, AnoEconomico, IDTipoMovimento, Dia, NovoNumeroDoc, Descricao, FF, 0, 0, CaixaDebito, 0, 0, NumeroCheque, LogUtilizadorIP, Nothing)
        IncreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, NovoNumeroDoc, IDUltimaCriada)
        Return IDUltimaCriada


    End Function

#End Region

End Class
End Namespace
