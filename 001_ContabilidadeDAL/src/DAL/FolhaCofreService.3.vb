' Records payments in the cash sheet for lists of encargos, SASE encargos or guias, writing one
' sheet line per item through SaveRegistoFolhaCofre and following each save with
' IncreaseNumeroDocumentoFolhaCofre. Each method first picks a description from the movement type.
' The general payment types then write only item lines. The other types first write one "D8"
' header line holding CaixaDebito, then write item lines that carry that header's ID. Document
' numbers come either from the caller or from GetUltimoNumeroFolhaCofre, and are incremented once
' per line written. After each line is saved, the item is linked back through the encargo, SASE or
' guia services.
Imports System.Web
Imports Componentes.Utils
Imports ContabilidadeDAL.DALContab
Imports InovarDal
Imports InovarDal.DALPESSOAL

Namespace DAL
    Partial Public Class FolhaCofreService

        ''' <summary>
        ''' Returns a sheet line ID. For the general payment type it is the first item line's ID, or
        ''' 0 for an empty list. For the other types it is the D8 header's ID.
        ''' </summary>
        Public Function SaveFolhaCofrePagamentoEncargos(IDEscola As Integer, AnoEconomico As Integer, Dia As Date, IDTipoMovimento As Integer, NumeroCheque As String, NumeroDocumento As Integer, CaixaDebito As Double, lDtoEncargos As List(Of DALDTOs.DTOEncargo), DescricaoTransfBancaria As String, IDFolhaCofreSASE As Integer, UsaGalmelioSASE As Boolean, LogUtilizadorIP As String) As Integer
            Dim _encargosServ As New EncargosService
            Dim _foliosServ As New FolioService
            ' The working counter is a local copy, so the caller's NumeroDocumento argument is
            ' only read as the starting point.
            Dim _NumeroDocumento = NumeroDocumento


            Dim Coluna As String = ""
            Dim IDFolhaCofre As Integer = 0
            Dim Descricao As String = ""
            Dim TipoPagDirectoCaixa As Integer = 0

            ' Only these two movement types set Descricao and TipoPagDirectoCaixa. Any other type
            ' keeps an empty description and a pay type of 0. For example, a transfer with
            ' DescricaoTransfBancaria "Ref 7" gives "Transferência Bancária Ref 7", while a blank
            ' or all-space value adds nothing.
            Select Case IDTipoMovimento
                Case enumFolhaCofreTipoMovimento.PagamentoDispensas
                    Dim Cheque As String = "Cheque Nº " & NumeroCheque
                    Descricao = Cheque
                    TipoPagDirectoCaixa = 3
                Case enumFolhaCofreTipoMovimento.TransferenciaBancariaDispensas
                    Descricao = "Transferência Bancária"
                    If Trim(DescricaoTransfBancaria) <> "" Then
                        Descricao += " " & DescricaoTransfBancaria
                    End If
                    TipoPagDirectoCaixa = 2
            End Select

            ' General payments write no header, so the description from the Select above is not
            ' used. Each encargo gets its own line and description.
            If IDTipoMovimento = enumFolhaCofreTipoMovimento.PagamentoGeraisEncargos Then
                ' The last used number is taken as is, because the loop increments before each
                ' save. If the last number is 40 and there are three encargos, the lines are
                ' numbered 41, 42 and 43.
                If _NumeroDocumento = 0 Then
                    _NumeroDocumento = GetUltimoNumeroFolhaCofre(Dia.Year, Dia, UsaGalmelioSASE)
                End If
                For Each _encargo In lDtoEncargos
                    Descricao = _encargo.Nome_Fornecedor & " - Doc. " & _encargo.Numero_RDF
                    _NumeroDocumento += 1
                    ' The cash column is "C" followed by the column that FolioService reports for
                    ' the encargo's folio.
                    Coluna = "C" & _foliosServ.GetColunaCaixaDoFolio(_encargo.FK_Folio)
                    Dim _idFolhaH = SaveRegistoFolhaCofre(IDEscola, AnoEconomico, IDTipoMovimento, Dia, _NumeroDocumento, Descricao, Coluna, 0, _encargo.Valor_TotalComIva, 0, 0, 0, NumeroCheque, LogUtilizadorIP, Nothing)
                    ' Only the first line's ID is kept, and it becomes the return value.
                    If IDFolhaCofre = 0 Then
                        IDFolhaCofre = _idFolhaH
                    End If
                    IncreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, _NumeroDocumento, _idFolhaH)
                    ' In this branch the encargo is always updated with pay type 1, whatever the
                    ' movement type.
                    _encargosServ.UpdatePagamentoEncargo(_encargo.PK_Encargo, _idFolhaH, Dia.ToShortDateString(), 1, LogUtilizadorIP)
                Next
            Else
                If _NumeroDocumento = 0 Then
                    ' Here one is added up front, because the header line uses the number before
                    ' the item loop increments it. With a last number of 40 and two encargos, the
                    ' header is 41 and the items are 42 and 43.
                    _NumeroDocumento = GetUltimoNumeroFolhaCofre(Dia.Year, Dia, UsaGalmelioSASE) + 1
                End If
                ' The header's amount is the CaixaDebito passed in; it is not computed from the
                ' encargos' Valor_TotalComIva values.
                Coluna = "D8"
                Dim _idFolhaH = SaveRegistoFolhaCofre(IDEscola, AnoEconomico, IDTipoMovimento, Dia, _NumeroDocumento, Descricao, Coluna, 0, 0, CaixaDebito, 0, 0, NumeroCheque, LogUtilizadorIP, Nothing)
                IDFolhaCofre = _idFolhaH
                IncreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, _NumeroDocumento, _idFolhaH)

                For Each _encargo In lDtoEncargos
                    Descricao = _encargo.Nome_Fornecedor & " - Doc. " & _encargo.Numero_RDF
                    _NumeroDocumento += 1
                    Coluna = "C" & _foliosServ.GetColunaCaixaDoFolio(_encargo.FK_Folio)
                    ' Passing IDFolhaCofre as the parent argument ties each item line to the D8
                    ' header written just above.
                    _idFolhaH = SaveRegistoFolhaCofre(IDEscola, AnoEconomico, IDTipoMovimento, Dia, _NumeroDocumento, Descricao, Coluna, 0, _encargo.Valor_TotalComIva, 0, 0, IDFolhaCofre, NumeroCheque, LogUtilizadorIP, Nothing)
                    IncreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, _NumeroDocumento, _idFolhaH)
                    ' The pay type comes from the movement type: 3 for a cheque, 2 for a transfer,
                    ' and 0 for anything else.
                    _encargosServ.UpdatePagamentoEncargo(_encargo.PK_Encargo, _idFolhaH, Dia.ToShortDateString(), TipoPagDirectoCaixa, LogUtilizadorIP)
                Next
            End If

            Return IDFolhaCofre

        End Function

        ''' <summary>
        ''' The SASE variant uses the NumeroDocumento parameter itself as the running counter. It
        ''' returns a document number, not a line ID. Callers must not treat the result like the ID
        ''' returned by SaveFolhaCofrePagamentoEncargos.
        ''' </summary>
        Public Function SaveFolhaCofrePagamentoEncargosSASE(IDEscola As Integer, AnoEconomico As Integer, Dia As Date, IDTipoMovimento As Integer, NumeroCheque As String, NumeroDocumento As Integer, CaixaDebito As Double,
                                                        lDtoEncargos As List(Of DALDTOs.DTOEncargo), DescricaoTransfBancaria As String, UsaGalmelioSASE As Boolean, LogUtilizadorIP As String) As Integer

            Dim _encargosServ As New EncargosService
            Dim Coluna As String = ""
            Dim IDFolhaCofre As Integer = 0
            Dim Descricao As String = ""
            Dim TipoPagDirectoCaixa As Integer = 0
            Dim _foliosServ As New FolioService
            Dim _dtoFolios = _foliosServ.GetFolios(IDEscola, AnoEconomico, True)
            Dim _serviceSASE As New SaseService
            Dim _lGuias As New List(Of Integer)

            Dim _NumeroDocumento = NumeroDocumento
            Select Case IDTipoMovimento
                Case enumFolhaCofreTipoMovimento.PagamentoDispensas
                    Dim Cheque As String = "Cheque Nº " & NumeroCheque
                    Descricao = Cheque
                    TipoPagDirectoCaixa = 3
                Case enumFolhaCofreTipoMovimento.TransferenciaBancariaDispensas
                    Descricao = "Transferência Bancária"
                    If Trim(DescricaoTransfBancaria) <> "" Then
                        Descricao += " " & DescricaoTransfBancaria
                    End If
                    TipoPagDirectoCaixa = 2
            End Select

            If IDTipoMovimento = enumFolhaCofreTipoMovimento.PagamentoGeraisEncargos Then
                ' If the caller passes 0, numbering continues from the last recorded number, in
                ' the same way as the non-SASE general branch.
                If NumeroDocumento = 0 Then
                    NumeroDocumento = GetUltimoNumeroFolhaCofre(Dia.Year, Dia, UsaGalmelioSASE)
                End If
                _NumeroDocumento = NumeroDocumento
                For Each _encargo In lDtoEncargos
                    Descricao = _encargo.Nome_Fornecedor & " - Doc. " & _encargo.Numero_RDF
                    NumeroDocumento += 1
                    Dim _dtoEncargoSASE = _encargo
                    Coluna = "C" & _foliosServ.GetColunaCaixaDoFolio(_encargo.FK_Folio)
                    Dim _idFolhaH = SaveRegistoFolhaCofre(IDEscola, AnoEconomico, IDTipoMovimento, Dia, NumeroDocumento, Descricao, Coluna, 0, _encargo.Valor_TotalComIva, 0, 0, 0, NumeroCheque, LogUtilizadorIP, Nothing)
                    If IDFolhaCofre = 0 Then
                        IDFolhaCofre = _idFolhaH
                    End If
                    IncreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, NumeroDocumento, _idFolhaH)
                    ' The SASE encargo is marked paid through its FKEncargoSASE key with pay type
                    ' 1, rather than through PK_Encargo.
                    _encargosServ.UpdatePagamentoEncargoSASE(_encargo.FKEncargoSASE, Dia, 1, 0, LogUtilizadorIP)
                    ' Each line is linked to the FK_FolhaCofre of the encargo it pays, through a
                    ' one-element list.
                    _serviceSASE.SaveRegistosFolhaCofreASE(_idFolhaH, New List(Of Integer)({_encargo.FK_FolhaCofre}), LogUtilizadorIP)
                Next
            Else
                ' An entry with a negative FKEncargoSASE acts as the header entry, and only the
                ' first such entry is used. Without one, nothing is written and the caller's
                ' original NumeroDocumento is returned.
                Dim _dtoEncargoSASE = lDtoEncargos.Find(Function(x) x.FKEncargoSASE < 0)
                If _dtoEncargoSASE IsNot Nothing Then
                    If NumeroDocumento = 0 Then
                        NumeroDocumento = GetUltimoNumeroFolhaCofre(Dia.Year, Dia, UsaGalmelioSASE) + 1
                    End If
                    Coluna = "D8"
                    Dim _idFolhaH = SaveRegistoFolhaCofre(IDEscola, AnoEconomico, IDTipoMovimento, Dia, NumeroDocumento, Descricao, Coluna, 0, 0, CaixaDebito, 0, 0, NumeroCheque, LogUtilizadorIP, Nothing)
                    IDFolhaCofre = _idFolhaH
                    IncreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, NumeroDocumento, _idFolhaH)
                    ' The header line is linked to the header entry's FK_FolhaCofre, so the header
                    ' also gets a SASE link.
                    _serviceSASE.SaveRegistosFolhaCofreASE(_idFolhaH, New List(Of Integer)({_dtoEncargoSASE.FK_FolhaCofre}), LogUtilizadorIP)

                    ' The header's own number is returned for this branch.
                    _NumeroDocumento = NumeroDocumento
                    ' Only entries with a positive FKEncargoSASE become item lines. Entries with a
                    ' key of 0 are skipped, and so is the negative header entry.
                    For Each _encargo In lDtoEncargos.FindAll(Function(x) x.FKEncargoSASE > 0)
                        Descricao = _encargo.Nome_Fornecedor & " - Doc. " & _encargo.Numero_RDF
                        NumeroDocumento += 1
                        Dim _dtoEncargoSASE1 = _encargo
                        Coluna = "C" & _foliosServ.GetColunaCaixaDoFolio(_encargo.FK_Folio)
                        _idFolhaH = SaveRegistoFolhaCofre(IDEscola, AnoEconomico, IDTipoMovimento, Dia, NumeroDocumento, Descricao, Coluna, 0, _encargo.Valor_TotalComIva, 0, 0, IDFolhaCofre, NumeroCheque, LogUtilizadorIP, Nothing)
                        IncreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, NumeroDocumento, _idFolhaH)
                        _encargosServ.UpdatePagamentoEncargoSASE(_encargo.FKEncargoSASE, Dia, TipoPagDirectoCaixa, 0, LogUtilizadorIP)
                        _serviceSASE.SaveRegistosFolhaCofreASE(_idFolhaH, New List(Of Integer)({_encargo.FK_FolhaCofre}), LogUtilizadorIP)
                    Next
                End If
            End If

            Return _NumeroDocumento

        End Function

        ''' <summary>
        ''' Queries the D_RegistoFolhaCofreMovimentoASE table for rows whose
        ''' FK_FolhaCofreMovimentoASE equals the given key. The result is true as soon as one row
        ''' exists.
        ''' </summary>
        Public Function ExistePkFolhaCofreSASE(PkFolhaCofreSASE As Integer) As Boolean
            Dim t = DALContab.DB.Select(D_RegistoFolhaCofreMovimentoASE.Columns.FK_FolhaCofreMovimentoASE) _
                          .From(D_RegistoFolhaCofreMovimentoASE.Schema) _
                          .Where(D_RegistoFolhaCofreMovimentoASE.Columns.FK_FolhaCofreMovimentoASE).IsEqualTo(PkFolhaCofreSASE) _
                          .ExecuteDataSet().Tables(0)
            Return t.Rows.Count > 0
        End Function

        ''' <summary>
        ''' Returns the ID of the last sheet line this method wrote, or 0 if none was written. It
        ''' may instead delegate the whole list to SaveFolhaCofrePagamentoGuias_Apartir2016.
        ''' </summary>
        Public Function SaveFolhaCofrePagamentoGuias(IDEscola As Integer, AnoEconomico As Integer, Dia As Date, IDTipoMovimento As Integer, NumeroCheque As String,
                                                     NumeroDocumento As Integer, CaixaDebito As Double, lDtoGuias As List(Of DALDTOs.DTOGuiaParaPagamento),
                                                     DescricaoTransfBancaria As String, UsaGalmelioSASE As Boolean, LogUtilizadorIP As String) As Integer

            Dim _ApartirV2016 As Boolean

            ' Delegation happens only when all three conditions hold: the year is 2016 or later,
            ' no guia is of type CaixaSNIProLar, and there is more than one guia. For example,
            ' 2017 with two direct guias is delegated, while 2017 with one guia, or any year
            ' before 2016, is handled below.
            If AnoEconomico >= 2016 Then
                If lDtoGuias.Where(Function(x) x._NReqFundos = enumTipoGuia.CaixaSNIProLar).Count = 0 Then
                    _ApartirV2016 = (lDtoGuias.Count > 1)
                End If
            End If

            If (_ApartirV2016) Then
                Return SaveFolhaCofrePagamentoGuias_Apartir2016(IDEscola, AnoEconomico, Dia, IDTipoMovimento, NumeroCheque, NumeroDocumento, CaixaDebito, lDtoGuias, DescricaoTransfBancaria, UsaGalmelioSASE, LogUtilizadorIP)
            End If

            Dim _encargosServ As New EncargosService
            Dim _NumeroDocumento = NumeroDocumento
            ' Maps each cash column to the amount to post for the current guia. It is cleared for
            ' every guia, and each key produces one sheet line, so a single guia can produce two
            ' lines.
            Dim _folhasUsadas As New Dictionary(Of String, Double)
            Dim IDFolhaCofre As Integer = 0

            Dim Coluna As String = ""
            Dim Descricao As String = ""
            Dim UltimoIDFolhaCofre As Integer = 0


            ' Inside the loops, every handled guia type overwrites Descricao. This movement
            ' description therefore reaches only the D8 header line.
            Select Case IDTipoMovimento
                Case enumFolhaCofreTipoMovimento.PagamentoSubsidioFerias,
                     enumFolhaCofreTipoMovimento.PagamentoGuias
                    Dim Cheque As String = "Cheque Nº " & NumeroCheque
                    Descricao = Cheque
                Case enumFolhaCofreTipoMovimento.TransferenciaBancariaSubFerias,
                     enumFolhaCofreTipoMovimento.TransferenciaBancariaGuias
                    Descricao = "Transferência Bancária"
                    If Trim(DescricaoTransfBancaria) <> "" Then
                        Descricao += " " & DescricaoTransfBancaria
                    End If
            End Select

            ' As in the encargos method, general payment types write no header; only the per-guia
            ' lines are written.
            If IDTipoMovimento = enumFolhaCofreTipoMovimento.PagamentoGeraisSubFerias Or IDTipoMovimento = enumFolhaCofreTipoMovimento.PagamentoGeraisGuia Then
                If _NumeroDocumento = 0 Then
                    _NumeroDocumento = GetUltimoNumeroFolhaCofre(Dia.Year, Dia, UsaGalmelioSASE)
                End If
                For Each _guia In lDtoGuias
                    Dim CaixaSASE As Boolean = False
                    Dim CaixaSNIPrincipal As Boolean = False
                    Dim CaixaSNIProLar As Boolean = False
                    _folhasUsadas.Clear()

                    ' A guia whose _NReqFundos matches none of these cases leaves the map empty,
                    ' so no line or link is written for it.
                    Select Case _guia._NReqFundos
                        Case enumTipoGuia.GuiaEncargosDirecta
                            Descricao = "Guia Nº " & _guia._NGuia
                            _folhasUsadas.Add("C5", _guia._ValorTotalGuia)
                            CaixaSASE = True
                        Case enumTipoGuia.GuiaEncargosRecolha
                            Descricao = "Guia Nº " & _guia._NGuia
                            ' A recolha guia posts to C3 when its FF equals one of the three
                            ' FF_111 codes for the payment year, or when it starts with "311". Any
                            ' other FF posts to C4.
                            If (_guia._FF = FFService.GetFF_111(Dia.Year, "") OrElse _guia._FF = FFService.GetFF_111(Dia.Year, "095") OrElse _guia._FF = FFService.GetFF_111(Dia.Year, "096")) OrElse _guia._FF.StartsWith("311") Then
                                _folhasUsadas.Add("C3", _guia._ValorTotalGuia)
                            Else
                                _folhasUsadas.Add("C4", _guia._ValorTotalGuia)
                            End If
                            CaixaSNIPrincipal = True
                        Case enumTipoGuia.CaixaSNIProLar
                            Descricao = "Guia Nº " & _guia._NGuia & " - " & _guia._Pagamento
                            ' The FF111 and FF242 portions go to separate columns, C3 and C4, so
                            ' the two Add calls can never collide.
                            If _guia._ValorFF111 <> 0 Then
                                _folhasUsadas.Add("C3", _guia._ValorFF111)
                            End If
                            If _guia._ValorFF242 <> 0 Then
                                _folhasUsadas.Add("C4", _guia._ValorFF242)
                            End If
                            ' The whole guia value goes to C3 only when both portions are zero.
                            ' This keeps every ProLar guia on at least one line.
                            If _guia._ValorFF111 = 0 And _guia._ValorFF242 = 0 Then
                                _folhasUsadas.Add("C3", _guia._ValorTotalGuia)
                            End If
                            CaixaSNIProLar = True
                    End Select

                    For Each Coluna In _folhasUsadas.Keys
                        _NumeroDocumento += 1

                        ' General lines are saved with a parent ID of 0, so they are not tied to
                        ' any header.
                        Dim IDFolhaH As Integer = SaveRegistoFolhaCofre(IDEscola, AnoEconomico, IDTipoMovimento, Dia, _NumeroDocumento, Descricao, Coluna, 0, _folhasUsadas(Coluna), 0, 0, 0, NumeroCheque, LogUtilizadorIP, Nothing)
                        IncreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, _NumeroDocumento, IDFolhaH)
                        ' Keeps the latest line's ID. After the loops this is the last line
                        ' written, and it is the value returned.
                        UltimoIDFolhaCofre = IDFolhaH
                        ' One guia link is saved per line. A guia split across C3 and C4 is
                        ' therefore linked to both lines, with the same three flags on each.
                        SaveRegistosFolhaCofreGuia(Dia, IDFolhaH, _guia._PKNGuia, CaixaSASE, CaixaSNIPrincipal, CaixaSNIProLar, LogUtilizadorIP)
                    Next
                Next
            Else
                If _NumeroDocumento = 0 Then
                    _NumeroDocumento = GetUltimoNumeroFolhaCofre(Dia.Year, Dia, UsaGalmelioSASE) + 1
                End If
                Coluna = "D8"
                Dim _idFolhaH = SaveRegistoFolhaCofre(IDEscola, AnoEconomico, IDTipoMovimento, Dia, _NumeroDocumento, Descricao, Coluna, 0, 0, CaixaDebito, 0, 0, NumeroCheque, LogUtilizadorIP, Nothing)
                IDFolhaCofre = _idFolhaH
                IncreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, _NumeroDocumento, _idFolhaH)
                ' The return value is set to the header here, and the item loop never changes it.
                ' So this branch always returns the D8 header's ID.
                UltimoIDFolhaCofre = _idFolhaH
                For Each _guia In lDtoGuias
                    Dim CaixaSASE As Boolean = False
                    Dim CaixaSNIPrincipal As Boolean = False
                    Dim CaixaSNIProLar As Boolean = False
                    _folhasUsadas.Clear()

                    Select Case _guia._NReqFundos
                        Case enumTipoGuia.GuiaEncargosDirecta
                            Descricao = "Guia Nº " & _guia._NGuia
                            _folhasUsadas.Add("C5", _guia._ValorTotalGuia)
                            CaixaSASE = True
                        Case enumTipoGuia.GuiaEncargosRecolha
                            Descricao = "Guia Nº " & _guia._NGuia
                            If (_guia._FF = FFService.GetFF_111(Dia.Year, "") OrElse _guia._FF = FFService.GetFF_111(Dia.Year, "095") OrElse _guia._FF = FFService.GetFF_111(Dia.Year, "096")) OrElse _guia._FF.StartsWith("311") Then
                                _folhasUsadas.Add("C3", _guia._ValorTotalGuia)
                            Else
                                _folhasUsadas.Add("C4", _guia._ValorTotalGuia)
                            End If
                            CaixaSNIPrincipal = True
                        Case enumTipoGuia.CaixaSNIProLar
                            Descricao = "Guia Nº " & _guia._NGuia & " - " & _guia._Pagamento
                            If _guia._ValorFF111 <> 0 Then
                                _folhasUsadas.Add("C3", _guia._ValorFF111)
                            End If
                            If _guia._ValorFF242 <> 0 Then
                                _folhasUsadas.Add("C4", _guia._ValorFF242)
                            End If
                            ' From 2021 on, the FF123 portion's column depends on the FF_123 code
                            ' for the guia's own date, which is loaded through GuiasVencimento and
                            ' not taken from Dia. It goes to C3 when that code starts with "311",
                            ' and to C4 otherwise.
                            If AnoEconomico >= 2021 AndAlso _guia._ValorFF123 <> 0 Then
                                Dim _col = "C4"
                                Dim _dto As New GuiasVencimento(_guia._PKNGuia)
                                If FFService.GetFF_123_ExtraPessoal(_dto.DataGuia.Year, _dto.DataGuia.Month, "").StartsWith("311") Then
                                    _col = "C3"
                                End If
                                ' Because the column may already hold the FF111 or FF242 amount,
                                ' the FF123 amount is added to it, rounded to 2 decimals, instead
                                ' of calling Add again. For example, C3 at 120.50 plus FF123 at
                                ' 30.25 gives a single C3 line of 150.75.
                                If Not _folhasUsadas.ContainsKey(_col) Then
                                    _folhasUsadas.Add(_col, _guia._ValorFF123)
                                Else
                                    _folhasUsadas(_col) = UtilService.Arredonda(_folhasUsadas(_col) + _guia._ValorFF123, 2)
                                End If
                            End If
                            ' The whole-value fallback to C3 applies only when all three portions
                            ' are zero.
                            If _guia._ValorFF111 = 0 And _guia._ValorFF242 = 0 AndAlso _guia._ValorFF123 = 0 Then
                                _folhasUsadas.Add("C3", _guia._ValorTotalGuia)
                            End If
                            CaixaSNIProLar = True
                    End Select

                    For Each Coluna In _folhasUsadas.Keys
                        _NumeroDocumento = _NumeroDocumento + 1
                        ' Item lines carry IDFolhaCofre, which ties them to the D8 header saved
                        ' above.
                        Dim IDFolhaH As Integer = SaveRegistoFolhaCofre(IDEscola, AnoEconomico, IDTipoMovimento, Dia, _NumeroDocumento, Descricao, Coluna, 0, _folhasUsadas(Coluna), 0, 0, IDFolhaCofre, NumeroCheque, LogUtilizadorIP, Nothing)
                        IncreaseNumeroDocumentoFolhaCofre(IDEscola, AnoEconomico, _NumeroDocumento, IDFolhaH)
                        SaveRegistosFolhaCofreGuia(Dia, IDFolhaH, _guia._PKNGuia, CaixaSASE, CaixaSNIPrincipal, CaixaSNIProLar, LogUtilizadorIP)
                    Next
                Next
            End If

            ' For the general types this is the last item line's ID. For the other types it is the
            ' header's ID.
            Return UltimoIDFolhaCofre

        End Function

    End Class


End Namespace
