' Builds PExp records for the POCE accounting export from three sources: uncollected revenues tied
' to a cash-safe sheet, material guides, and analytical postings for budget items or for
' _FKAmortizacoes. Each builder works out a document number, dates and amounts from the source
' record, or from the list of deleted sheets when the record is gone. It then reads the annulment
' lists. A posting that annuls another takes its origin document from LDTOAnulacoes and returns
' Nothing if none is found. Any other posting looks for a future annulment in LDTOAnulacoesFuturas
' using the first movement. Reversal data is applied afterwards and overrides the origin fields,
' and all values go by position into one Get_PVRB call whose result is the single line of the
' returned PExp.
Imports ContabilidadeDAL.EXP_POCE
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
    Partial Public Class ExpMovimentos

#Region "Exportação POCE - Receitas não cobradas: lançamento inicial, anulação e estorno"

#Region "Entrada em cofre"

        ''' <summary>
        ''' Obtém objeto PExp para exportar Receitas não cobradas de uma Folha de cofre de entrada
        ''' </summary>
        ''' <param name="LMov">Lista de DTOLancamentoContaPOC relativos ao movimento de Rubrica (conta POC original do lançamento)</param>
        ''' <param name="FKFolhaCofre">Identificação da folha de cofre</param>
        ''' <param name="FKAnulacao">Identificador do lançamento de anulação</param>
        Private Function Get_PExp_ReceitasNaoCobradas_EntradaFC(ByVal Ano As Integer, ByVal AnoLetivo As String,
                                                                ByVal NumLanc As Integer, ByVal LMov As List(Of DTOLancamentoContaPOC),
                                                                ByVal FKFolhaCofre As Integer, ByVal FKFolhaCofreASE As Integer,
                                                                ByVal CodigoPOC As String, ByVal DataPOC As Date,
                                                                ByVal FKAnulacao As Integer,
                                                                ByVal tpexp As String, ByVal Fase As Integer,
                                                                ByVal Diario As String, ByVal tpDoc As String,
                                                                ByVal LDTOAnulacoes As List(Of DTOLancamentoContaPOC),
                                                                ByVal LDTOAnulacoesFuturas As List(Of DTOLancamentoContaPOC),
                                                                ByVal LDTOFolhaCofreApag As List(Of DTOFolhaCofreApagada),
                                                                ByVal lRecNCEstornoFuturas As List(Of Tuple(Of Integer, String, String))) As PExp

            Dim cs As New ContasService

            ' Every field starts empty or zero and is passed unchanged to Get_PVRB when no branch
            ' fills it, so an unmatched source still exports, with blank document fields.
            Dim _Numdoc As String = ""
            Dim _NumDivida As String = ""
            Dim _NumDocFC As String = ""
            Dim _Particular As String = "" ' Entidade particular
            Dim _TipoFundo As String = "" 'Tipo de fundo: (PT) Fundo Previlegiado, na caso de ter NIF
            Dim _AreaFuncional As String = ""
            Dim _FonteFinanceira As String = ""
            Dim _NumDocFF As String = ""
            Dim _DtDocFF As String = ""
            Dim _NumDocFI As String = ""
            Dim _NumDocOrigem As String = "" 'Associação ao nº de documento dos registos iniciais ou da conta POC
            Dim _DocOrigemAnulacaoDoc As String = ""
            Dim _DocOrigemAnulacaoNum As String = ""
            Dim _EscolaDebito As Double = 0

            'Acerto na data de exportação
            Dim _DataExportar As String = UtilService.ToDDMMYYYY_ComTracos(DataPOC)

            'Anulação, exceto folha de cofre anulada e substituída por nova folha (neste caso, o documento de origem é esta nova folha)
            If FKAnulacao <> 0 Then
                ' An annulment must find its origin in LDTOAnulacoes by the annulled posting's
                ' key. An empty origin makes the whole method return Nothing, which callers must
                ' tell apart from the empty PExp returned further down.
                _NumDocOrigem = GetDadosAnulacao(LDTOAnulacoes, FKAnulacao, 0).Item1
                If _NumDocOrigem = "" Then
                    Return Nothing
                End If
                'Anulação futura
            Else
                ' Other postings look up a later annulment by the first movement's posting key, so
                ' LMov must hold at least one item here or the indexer throws
                ' ArgumentOutOfRangeException.
                Dim dtoAnulFutura As Tuple(Of String, String) = Me.GetDadosAnulacao(LDTOAnulacoesFuturas, 0, LMov(0)._PKLancamentoConta)
                _DocOrigemAnulacaoDoc = dtoAnulFutura.Item1
                _DocOrigemAnulacaoNum = dtoAnulFutura.Item2
            End If

            Dim NIF As Nullable(Of Integer)
            Dim _SubAF As Nullable(Of Integer)
            Dim _NumLinha As Nullable(Of Integer)
            Dim _Outras As Nullable(Of Integer)

            Dim RNC As M_ReceitasNaoCobradas

            ' The revenue is loaded by the regular sheet key first, and by the ASE sheet key only
            ' when that key is zero; with both keys zero, RNC stays Nothing.
            If FKFolhaCofre <> 0 Then
                RNC = New M_ReceitasNaoCobradas(M_ReceitasNaoCobradas.Columns.FK_FolhaCofre, FKFolhaCofre)
            Else
                If FKFolhaCofreASE <> 0 Then
                    RNC = New M_ReceitasNaoCobradas(M_ReceitasNaoCobradas.Columns.FK_FolhaCofreASE, FKFolhaCofreASE)
                End If
            End If

            Dim _DataReceita As String = ""
            Dim _TipoModificao As String = ""

            ' When no revenue is found (Nothing or key 0), the code falls back to the
            ' deleted-sheet list, which is searched only by the regular sheet key. An ASE-only
            ' sheet without a revenue therefore yields a PExp with an empty document number and no
            ' lines.
            If RNC Is Nothing OrElse RNC.PK_ReceitaNaoCobrada = 0 Then
                If FKFolhaCofre = 0 Then
                    Return New PExp(AnoLetivo, Ano, _Numdoc, _DataExportar, tpexp, New List(Of PVrb))
                End If

                ' FirstOrDefault takes the first deleted sheet that matches FKFolhaCofre. A sheet
                ' with no revenue data attached also ends in an empty PExp.
                Dim infoFolhaCofreApagada As DTOFolhaCofreApagada = (From it In LDTOFolhaCofreApag Where it._FC_FolhaCofre = FKFolhaCofre).FirstOrDefault()

                If infoFolhaCofreApagada Is Nothing OrElse infoFolhaCofreApagada._ReceitaNaoCobrada Is Nothing Then
                    Return New PExp(AnoLetivo, Ano, _Numdoc, _DataExportar, tpexp, New List(Of PVrb))
                Else
                    _Numdoc = "REC_NC_" & infoFolhaCofreApagada._ReceitaNaoCobrada._FKReceitaNaoCobrada
                    _EscolaDebito = infoFolhaCofreApagada._EscolaDebito

                    ' Movement types 12 and 13 switch the document type to "22". tpDoc is a ByVal
                    ' String, so the caller's value is not changed.
                    If {12, 13}.Contains(infoFolhaCofreApagada._ReceitaNaoCobrada._FKTipoMovimentoFolhaCofreASE) Then
                        tpDoc = "22"
                    End If

                    _DataReceita = UtilService.ToDDMMYYYY_ComTracos(UtilService.CDateMinha(infoFolhaCofreApagada._ReceitaNaoCobrada._DataReceitaNaoCobrada))

                    ' CInt throws on NIF text that is not numeric; a blank NIF leaves NIF as
                    ' Nothing.
                    If Trim(infoFolhaCofreApagada._ReceitaNaoCobrada._NIFReceitaNaoCobrada) <> "" Then
                        NIF = CInt(infoFolhaCofreApagada._ReceitaNaoCobrada._NIFReceitaNaoCobrada)
                    End If

                    ' When NIF is Nothing, the lifted comparison yields Nothing, which If treats
                    ' as False, so the fund type stays empty. Otherwise any positive NIF other
                    ' than 999999999 sets it to "PT".
                    If NIF > 0 AndAlso NIF <> 999999999 Then
                        _TipoFundo = "PT"
                    End If
                    _DtDocFF = UtilService.ToDDMMYYYY_ComTracos(infoFolhaCofreApagada._DataFolhaCofre)
                    _NumDocFC = infoFolhaCofreApagada._NumeroDocumento
                    ' The receipt number is exported as its absolute value (for example, -37
                    ' becomes 37) and then converted implicitly to String.
                    _NumDocFI = If(infoFolhaCofreApagada._ReceitaNaoCobrada._NumeroReceitaNaoCobrada < 0,
                                       -1 * infoFolhaCofreApagada._ReceitaNaoCobrada._NumeroReceitaNaoCobrada,
                                       infoFolhaCofreApagada._ReceitaNaoCobrada._NumeroReceitaNaoCobrada)
                    ' Source and classification are joined into a suffix for 251 accounts, and a
                    ' source of "0" is replaced by "123". For example, source "0" with
                    ' classification "X1" gives "#123_000_X1".
                    _FonteFinanceira = "#" &
                            If(infoFolhaCofreApagada._ReceitaNaoCobrada._FFReceitaNaoCobrada = "0",
                                "123",
                                infoFolhaCofreApagada._ReceitaNaoCobrada._FFReceitaNaoCobrada) &
                        "_000_" &
                            infoFolhaCofreApagada._ReceitaNaoCobrada._ClassificacaoReceitaNaoCobrada
                End If
            Else
                _Numdoc = "REC_NC_" & RNC.PK_ReceitaNaoCobrada
                ' The amount is made non-negative, so -25.5 is exported as 25.5. The same value
                ' fills two positions of the Get_PVRB call.
                _EscolaDebito = If(RNC.MontanteCobrado < 0, -1 * RNC.MontanteCobrado, RNC.MontanteCobrado)

                If RNC.FK_TipoMovimentoFolhaCofreASEHasValue AndAlso {12, 13}.Contains(RNC.FK_TipoMovimentoFolhaCofreASE) Then
                    tpDoc = "22"
                End If

                _DataReceita = UtilService.ToDDMMYYYY_ComTracos(RNC.DataReceita)
                If Trim(RNC.NIFCliente) <> "" Then
                    NIF = CInt(RNC.NIFCliente)
                End If

                If NIF > 0 AndAlso NIF <> 999999999 Then
                    _TipoFundo = "PT"
                End If

                ' Without a settlement date, _DtDocFF stays empty, and that empty string fills
                ' both date positions that use it below.
                If RNC.DataLiquidacaoHasValue Then
                    _DtDocFF = UtilService.ToDDMMYYYY_ComTracos(RNC.DataLiquidacao)
                End If

                _NumDocFI = If(RNC.NumeroRecebimento < 0, -1 * RNC.NumeroRecebimento, RNC.NumeroRecebimento)

                ' A reversed revenue is exported as type "41" with modification "E". Its origin
                ' document replaces any origin set by the annulment step above, and the lookup
                ' uses the signed receipt number, not the absolute one.
                If RNC.ReceitaEstornadaHasValue AndAlso RNC.ReceitaEstornada Then
                    tpDoc = "41"
                    _TipoModificao = "E"
                    Dim origemEstorno As Tuple(Of String, String) = Me.GetNumLancamentoOrigemEstornoReceitaNC(Ano, RNC.NumeroRecebimento, FKFolhaCofre)
                    _NumDocOrigem = origemEstorno.Item1
                Else
                    ' For a revenue that is not reversed, a later reversal listed under the
                    ' revenue key overwrites the future-annulment fields read earlier. With no
                    ' match, those fields keep their values.
                    If lRecNCEstornoFuturas IsNot Nothing AndAlso lRecNCEstornoFuturas.Count > 0 Then
                        Dim infoEstornoFuturo As Tuple(Of Integer, String, String) =
                        (From est In lRecNCEstornoFuturas
                         Where est.Item1 = RNC.PK_ReceitaNaoCobrada).FirstOrDefault()
                        If infoEstornoFuturo IsNot Nothing Then
                            _DocOrigemAnulacaoDoc = infoEstornoFuturo.Item2
                            _DocOrigemAnulacaoNum = infoEstornoFuturo.Item3
                        End If
                    End If
                End If

                ' The sheet number comes from the regular sheet when its key is set, and otherwise
                ' from the ASE movement sheet; each is read by constructing its object.
                If FKFolhaCofre <> 0 Then
                    Dim _FC As New M_FolhaCofre(FKFolhaCofre)
                    _NumDocFC = _FC.NumeroDocumento
                ElseIf FKFolhaCofreASE <> 0 Then
                    Dim FCM As New InovarDal.DALSASE.FolhaCofreMovimento(FKFolhaCofreASE)
                    _NumDocFC = FCM.NumDoc
                End If

                ' Unlike the deleted-sheet path, a source of "0" is kept as it is here.
                _FonteFinanceira = "#" & RNC.FonteFinanciamento & "_000_" & RNC.ClassificacaoReceita

            End If

            'Inclusão da fonte financiamento/código de classificação
            For Each _Mov As DTOLancamentoContaPOC In LMov.Where(Function(x) x._ContaPOC.StartsWith("251") AndAlso Not x._ContaPOC.Contains("#"))
                ' The "#" test skips accounts that already carry a suffix, so a repeated pass over
                ' the same list adds nothing. For example, account "2511" with source "FF" and
                ' classification "CL" becomes "2511#FF_000_CL"; accounts not starting with 251 are
                ' untouched.
                _Mov._ContaPOC &= _FonteFinanceira
            Next


            Dim LVar As New List(Of PVrb)

            ' Arguments are positional, so each value's place must match Get_PVRB's parameter
            ' order. An annulment always sends "A", which takes precedence over a reversal's "E".
            LVar.Add(Me.Get_PVRB(LMov, NumLanc, Fase, NumLanc, Diario,
                                         tpDoc, _DataReceita, _EscolaDebito, "", "", "", "",
                                         "", 0, NIF, _TipoFundo, _SubAF, _Outras, "", "", "", "",
                                         "", "", "", "", 0, "", _NumDocFI, _DtDocFF, _NumDocFC, _DtDocFF,
                                         _EscolaDebito, _NumLinha, "", "", "",
                                         If(FKAnulacao <> 0, "A", _TipoModificao),
                                         _DocOrigemAnulacaoDoc, _DocOrigemAnulacaoNum, _NumDocOrigem, "", ""))

            ' The export date comes from DataPOC, while the line itself carries the revenue date.
            Dim Exp As New PExp(AnoLetivo, Ano, _Numdoc, _DataExportar, tpexp, LVar)
            Return Exp
        End Function

#End Region

#End Region

#Region "Exportação POCE - Guias de Material (Compras) - lançamento inicial e anulação"

        ''' <summary>
        ''' Builds the export for a material guide, choosing the source by the first non-zero key in
        ''' this order: G_GuiaCompRec, G_GuiaRepSaldos, then cash-safe sheet. With all three keys
        ''' zero, the document number stays empty and the amounts stay zero.
        ''' </summary>
        Private Function Get_PExp_GuiasMaterial(ByVal Ano As Integer, ByVal AnoLetivo As String,
                                                ByVal NumLanc As Integer, ByVal LMov As List(Of DTOLancamentoContaPOC),
                                                ByVal FKGuiaCompReceita As Integer, ByVal FKGuiaRepSaldos As Integer,
                                                ByVal FKFolhaCofre As Integer,
                                                ByVal CodigoPOC As String, ByVal DataPOC As Date,
                                                ByVal FKAnulacao As Integer,
                                                ByVal tpexp As String, ByVal Fase As Integer?,
                                                ByVal Diario As String, ByVal tpDoc As String,
                                                ByVal LDTOAnulacoes As List(Of DTOLancamentoContaPOC),
                                                ByVal LDTOAnulacoesFuturas As List(Of DTOLancamentoContaPOC),
                                                ByVal LDTOFolhaCofreApag As List(Of DTOFolhaCofreApagada),
                                                ByVal GuiasCompRecEstornoFuturas As List(Of Tuple(Of Integer, String, String))) As PExp

            Dim NIF As Nullable(Of Integer)
            Dim _SubAF As Nullable(Of Integer)
            Dim _Outras As Nullable(Of Integer)
            Dim _NumLinha As Nullable(Of Integer)

            Dim cs As New ContasService

            Dim _Numdoc As String = ""
            Dim _ValorFolhaCofre As Double = 0
            Dim _Titulo As String = ""
            Dim _DtDocFF As String = ""
            Dim _NumDocFC As String = ""
            Dim _DataFolhaCofre As String = ""
            Dim _FF As String = ""
            Dim _Obrigado As Double = 0
            Dim _NumDocFI As String = ""
            Dim _NumDocR As String = ""
            Dim _DocOrigemAnulacaoNum As String = ""
            Dim _DocOrigemAnulacaoDoc As String = ""
            Dim _NumDocOrigem As String = ""

            ' The date derived from DataPOC serves as the export date and the line date, and for
            ' the GUIASMCRAUTPAG and GUIASMRPSAUTPAG codes also as the document date.
            Dim _DataExpedicao As String = UtilService.ToDDMMYYYY_ComTracos(DataPOC)

            Dim estorno As Boolean = False

            If FKGuiaCompReceita <> 0 Then
                _Numdoc = "GUIA_CR_" & FKGuiaCompReceita
                Dim _GMG As New G_GuiaCompRec(FKGuiaCompReceita)
                ' Only G_GuiaCompRec guides can be reversals. GuiaEstorno is read only when it has
                ' a value, so an unset flag counts as not reversed.
                If _GMG.GuiaEstornoHasValue Then
                    estorno = _GMG.GuiaEstorno
                End If
                _Obrigado = _GMG.Valor
                ' The guide number is prefixed with GRF as an absolute value, so -15 gives
                ' "GRF15".
                _NumDocFI = "GRF" & If(_GMG.NGuia < 0, -1 * _GMG.NGuia, _GMG.NGuia)
                ' This code replaces phase, journal and document type with 9, "105" and "14". Any
                ' other code keeps the caller's values, which are ByVal copies.
                Select Case CodigoPOC
                    Case "GUIASMCRAUTPAG"
                        Fase = 9
                        Diario = "105"
                        tpDoc = "14"
                        _DtDocFF = _DataExpedicao
                    Case Else

                End Select
            Else
                If FKGuiaRepSaldos <> 0 Then
                    _Numdoc = "GUIA_RS_" & FKGuiaRepSaldos
                    Dim _GMG As New G_GuiaRepSaldos(FKGuiaRepSaldos)
                    _Obrigado = _GMG.Valor
                    ' Here the guide number is concatenated with its sign as stored.
                    _NumDocFI = "GRF" & _GMG.NGuia
                    Select Case CodigoPOC
                        Case "GUIASMRPSAUTPAG"
                            Fase = 9
                            Diario = "105"
                            tpDoc = "14"
                            _DtDocFF = _DataExpedicao
                        Case Else

                    End Select
                Else
                    If FKFolhaCofre <> 0 Then
                        Dim vPKFC As Integer = 0
                        ' Every sheet-based guide is exported with phase 21, whatever CodigoPOC
                        ' is.
                        Fase = 21

                        ' The sheet is looked up through its initial-sheet column, and IsNew marks
                        ' a missing row. In that case the deleted-sheet list is tried; if that
                        ' also misses, the amounts stay zero and vPKFC stays 0.
                        Dim _FC As New M_FolhaCofre(M_FolhaCofre.Columns.FK_FolhaCofreInicial, FKFolhaCofre)
                        If Not _FC.IsNew Then
                            _DataFolhaCofre = UtilService.ToDDMMYYYY_ComTracos(_FC.Data)
                            _NumDocFC = _FC.NumeroDocumento
                            Dim _GMFC As New M_FolhaCofreGuia(M_FolhaCofreGuia.Columns.FK_FolhaCofre, _FC.PK_FolhaCofre)
                            vPKFC = _GMFC.FK_Guia
                            ' The sheet value fills both the sheet amount and the obligated amount
                            ' passed to Get_PVRB.
                            _ValorFolhaCofre = GetValorFolhaCofre(_FC)
                            _Obrigado = _ValorFolhaCofre
                        Else
                            'Pode ser anulação
                            Dim infoFolhaCofreApagada As DTOFolhaCofreApagada = (From it In LDTOFolhaCofreApag Where it._FC_FolhaCofre = FKFolhaCofre).FirstOrDefault()
                            If infoFolhaCofreApagada IsNot Nothing Then
                                _DataFolhaCofre = UtilService.ToDDMMYYYY_ComTracos(infoFolhaCofreApagada._DataFolhaCofre)
                                _NumDocFC = infoFolhaCofreApagada._NumeroDocumento
                                vPKFC = infoFolhaCofreApagada._FKGuia
                                _ValorFolhaCofre = GetValorFolhaCofre(infoFolhaCofreApagada)
                                _Obrigado = _ValorFolhaCofre
                            End If
                        End If

                        ' The document number uses the guide key linked to the sheet. If nothing
                        ' was found, vPKFC is 0 and gives "GUIA_CR_0" or "GUIA_RS_0"; any other
                        ' code leaves the number empty.
                        Select Case CodigoPOC
                            Case "FCGUIASCOMPREC"
                                _Numdoc = "GUIA_CR_" & vPKFC
                            Case "FCGUIASREPSALDO"
                                _Numdoc = "GUIA_RS_" & vPKFC
                            Case Else

                        End Select
                    End If
                End If
            End If

            ' Annulments follow the same rule as for revenues: a missing origin returns Nothing.
            ' Otherwise LMov(0) must exist for the future-annulment lookup.
            If FKAnulacao <> 0 Then
                _NumDocOrigem = GetDadosAnulacao(LDTOAnulacoes, FKAnulacao, 0).Item1
                If _NumDocOrigem = "" Then
                    Return Nothing
                End If
                ' Anulação futura
            Else
                Dim dtoAnulFutura As Tuple(Of String, String) = Me.GetDadosAnulacao(LDTOAnulacoesFuturas, 0, LMov(0)._PKLancamentoConta)
                _DocOrigemAnulacaoDoc = dtoAnulFutura.Item1
                _DocOrigemAnulacaoNum = dtoAnulFutura.Item2
            End If

            ' Reversal handling runs after the annulment step, so a reversed guide's origin
            ' overwrites the one just read, and a listed later reversal overwrites the
            ' future-annulment fields.
            Dim _TpOrigemAnul As String = ""
            If FKGuiaCompReceita <> 0 Then
                If estorno Then
                    tpDoc = "41"
                    _TpOrigemAnul = "E"
                    Dim origemEstorno As Tuple(Of String, String) = Me.GetNumLancamentoOrigemEstornoGuiasCR(FKGuiaCompReceita)
                    _NumDocOrigem = origemEstorno.Item1
                Else
                    If GuiasCompRecEstornoFuturas IsNot Nothing AndAlso GuiasCompRecEstornoFuturas.Count > 0 Then
                        Dim infoEstornoFuturo As Tuple(Of Integer, String, String) =
                        (From est In GuiasCompRecEstornoFuturas
                         Where est.Item1 = FKGuiaCompReceita).FirstOrDefault()
                        If infoEstornoFuturo IsNot Nothing Then
                            _DocOrigemAnulacaoDoc = infoEstornoFuturo.Item2
                            _DocOrigemAnulacaoNum = infoEstornoFuturo.Item3
                        End If
                    End If
                End If
            End If


            Dim LVar As New List(Of PVrb)

            ' Here the obligated amount is the main value and the sheet value has its own
            ' position. The annulment "A" takes precedence over the reversal "E".
            LVar.Add(Me.Get_PVRB(LMov, NumLanc, Fase, NumLanc, Diario,
                                         tpDoc, _DataExpedicao, _Obrigado, "", "", "", "",
                                         "", 0, NIF, "", _SubAF, _Outras, "", "", _DtDocFF, "",
                                         "", "", "", "", _ValorFolhaCofre, "", "", "", "",
                                         "", 0, _NumLinha, "", _NumDocFI, _NumDocR,
                                         If(FKAnulacao <> 0, "A", _TpOrigemAnul),
                                         _DocOrigemAnulacaoDoc, _DocOrigemAnulacaoNum, _NumDocOrigem, "", ""))

            Dim Exp As New PExp(AnoLetivo, Ano, _Numdoc, _DataExpedicao, tpexp, LVar)
            Return Exp
        End Function

#End Region

#Region "Exportação POCE - Analítica (111 e 112) - por Verba Orçamental - lançamento inicial e anulação"

        ''' <summary>
        ''' Builds the analytical export for a posting R with fixed phase 23, journal "301",
        ''' document type "43" and export type "A". The document number is "AN_" plus NumLanc, and
        ''' the date is R's posting date rather than a POC date.
        ''' </summary>
        Private Function Get_PExp_Analitica(ByVal Ano As Integer, ByVal AnoLetivo As String,
                                                ByVal NumLanc As Integer, ByVal LMov As List(Of DTOLancamentoContaPOC),
                                                ByVal R As DTOLancamentoContaPOC,
                                            ByVal LDTOAnulacoes As List(Of DTOLancamentoContaPOC),
                                            ByVal LDTOAnulacoesFuturas As List(Of DTOLancamentoContaPOC)) As PExp


            Dim cs As New ContasService

            Dim _Numdoc As String = "AN_" & NumLanc
            Dim _TpExp As String = "A"
            Dim LVar As New List(Of PVrb)
            Dim _Fase As Integer = 23
            Dim _Diario As String = "301"
            Dim _TpDoc As String = "43"
            Dim _DataExportar As String = UtilService.ToDDMMYYYY_ComTracos(R._DataLancamento)
            Dim _NumDivida As String = ""
            Dim _Particular As String = ""
            Dim _AreaFuncional As String = ""
            Dim _NumDocFF As String = ""
            Dim _NumCaucao As String = ""
            Dim _ValorBase As Double = 0
            Dim _LOrcamental As Integer = 0
            Dim _SubAF As Integer = 0
            Dim _Outras As Integer = 0
            Dim _DtDocFF As String = ""
            Dim _NumDocFI As String = ""
            Dim _NumDocRI As String = ""
            Dim _DtCaucao As String = ""
            Dim _Titulo As String = ""
            Dim _ValorIva As Double = 0
            Dim _NumLinha As Integer = 0
            Dim _DocOrigemAnulacaoDoc As String = ""
            Dim _DocOrigemAnulacaoNum As String = ""
            Dim _NumDocOrigem As String = ""

            ' Only movements whose key equals NumLanc count, and their debits are summed: debits
            ' of 100 and 50 give 150. With no match the value is 0.
            Dim LMovAnal As List(Of DTOLancamentoContaPOC) = LMov.FindAll(Function(m) m._PK = NumLanc)
            Dim bValor As Double = LMovAnal.Sum(Function(x) x._ValorDebito)

            ' Annulment status is read from R, not from a parameter. A missing origin returns
            ' Nothing; otherwise the future-annulment lookup reads LMov(0), which need not be one
            ' of the filtered movements.
            If R._AnulacaoDePK <> 0 Then
                _NumDocOrigem = GetDadosAnulacao(LDTOAnulacoes, R._AnulacaoDePK, 0).Item1
                If _NumDocOrigem = "" Then
                    Return Nothing
                End If

                'Anulação futura
            Else
                Dim dtoAnulFutura As Tuple(Of String, String) = Me.GetDadosAnulacao(LDTOAnulacoesFuturas, 0, LMov(0)._PKLancamentoConta)
                _DocOrigemAnulacaoDoc = dtoAnulFutura.Item1
                _DocOrigemAnulacaoNum = dtoAnulFutura.Item2

            End If

            ' All other fields go as their empty or zero defaults, and the modification is "A"
            ' only for an annulment.
            LVar.Add(Me.Get_PVRB(LMov, NumLanc, _Fase, NumLanc, _Diario,
                                         _TpDoc, _DataExportar, bValor, _NumDivida, _Particular, _AreaFuncional, _NumDocFF,
                                         _NumCaucao, _ValorBase, _LOrcamental, "", _SubAF, _Outras, "", _DtDocFF, _NumDocFI, _NumDocRI,
                                         "", _DtCaucao, _Titulo, "", _ValorIva, "", "", "", "", "", 0, _NumLinha, "", "", "",
                                         If(R._AnulacaoDePK <> 0, "A", ""),
                                         _DocOrigemAnulacaoDoc, _DocOrigemAnulacaoNum, _NumDocOrigem, "", ""))

            Dim Exp As New PExp(AnoLetivo, Ano, _Numdoc, _DataExportar, _TpExp, LVar)
            Return Exp
        End Function

        ''' <summary>
        ''' Same steps as Get_PExp_Analitica, except that the document number is "AN_A_" plus
        ''' R._FKAmortizacoes; for example, key 42 gives "AN_A_42". The value is still summed from
        ''' movements matching NumLanc.
        ''' </summary>
        Private Function Get_PExp_AnaliticaAmort(ByVal Ano As Integer, ByVal AnoLetivo As String,
                                                ByVal NumLanc As Integer, ByVal LMov As List(Of DTOLancamentoContaPOC),
                                                ByVal R As DTOLancamentoContaPOC,
                                            ByVal LDTOAnulacoes As List(Of DTOLancamentoContaPOC),
                                            ByVal LDTOAnulacoesFuturas As List(Of DTOLancamentoContaPOC)) As PExp


            Dim cs As New ContasService

            Dim _Numdoc As String = "AN_A_" & R._FKAmortizacoes
            Dim _TpExp As String = "A"
            Dim LVar As New List(Of PVrb)
            Dim _Fase As Integer = 23
            Dim _Diario As String = "301"
            Dim _TpDoc As String = "43"
            'Acerto na data de exportação
            Dim _DataExportar As String = UtilService.ToDDMMYYYY_ComTracos(R._DataLancamento)
            Dim _NumDivida As String = ""
            Dim _Particular As String = ""
            Dim _AreaFuncional As String = ""
            Dim _NumDocFF As String = ""
            Dim _NumCaucao As String = ""
            Dim _ValorBase As Double = 0
            Dim _LOrcamental As Integer = 0
            Dim _SubAF As Integer = 0
            Dim _Outras As Integer = 0
            Dim _DtDocFF As String = ""
            Dim _NumDocFI As String = ""
            Dim _NumDocRI As String = ""
            Dim _DtCaucao As String = ""
            Dim _Titulo As String = ""
            Dim _ValorIva As Double = 0
            Dim _NumLinha As Integer = 0
            Dim _DocOrigemAnulacaoDoc As String = ""
            Dim _DocOrigemAnulacaoNum As String = ""
            Dim _NumDocOrigem As String = ""

            ' Debits of movements whose key equals NumLanc are summed, giving 0 when none match.
            ' The non-annulment path below still requires LMov to hold at least one item.
            Dim LMovAnal As List(Of DTOLancamentoContaPOC) = LMov.FindAll(Function(m) m._PK = NumLanc)
            Dim bValor As Double = LMovAnal.Sum(Function(x) x._ValorDebito)

            If R._AnulacaoDePK <> 0 Then
                _NumDocOrigem = GetDadosAnulacao(LDTOAnulacoes, R._AnulacaoDePK, 0).Item1
                If _NumDocOrigem = "" Then
                    Return Nothing
                End If

                'Anulação futura
            Else
                Dim dtoAnulFutura As Tuple(Of String, String) = Me.GetDadosAnulacao(LDTOAnulacoesFuturas, 0, LMov(0)._PKLancamentoConta)
                _DocOrigemAnulacaoDoc = dtoAnulFutura.Item1
                _DocOrigemAnulacaoNum = dtoAnulFutura.Item2

            End If

            LVar.Add(Me.Get_PVRB(LMov, NumLanc, _Fase, NumLanc, _Diario,
                                         _TpDoc, _DataExportar, bValor, _NumDivida, _Particular, _AreaFuncional, _NumDocFF,
                                         _NumCaucao, _ValorBase, _LOrcamental, "", _SubAF, _Outras, "", _DtDocFF, _NumDocFI, _NumDocRI,
                                         "", _DtCaucao, _Titulo, "", _ValorIva, "", "", "", "", "", 0, _NumLinha, "", "", "",
                                         If(R._AnulacaoDePK <> 0, "A", ""),
                                         _DocOrigemAnulacaoDoc, _DocOrigemAnulacaoNum, _NumDocOrigem, "", ""))

            Dim Exp As New PExp(AnoLetivo, Ano, _Numdoc, _DataExportar, _TpExp, LVar)
            Return Exp
        End Function

#End Region

    End Class
End Namespace
