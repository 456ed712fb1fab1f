' Builds the export lines for accounting postings and finds the posting that a reversal or
' annulment refers back to. Get_Linhas turns one posting row into an EXP_POCE.Linha. It sets the
' side, the rounded value, the funding source, the function code and the economic classification
' axes. It also adds analytic school and percentage data, taken from the class-level
' _DcCodEscolaPerc dictionary and the _LValoresImputacaoAnalitica list. GetQTImputacaoAnalitica
' flags each list entry it consumes. The lookup functions query the year-specific postings table
' through SubSonic to return the number and date of the posting on the normal guide or fund
' requisition behind a negative-numbered one. They return empty strings when nothing matches.
Imports Contabilidade
Imports ContabilidadeDAL.DALContab
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports SubSonic
Imports ContabilidadeDAL.DALDTOs
Namespace DAL
Partial Public Class ExpMovimentos

    ''' <summary>
    ''' Maps one posting row to an export line. The account string is decomposed once, and again if
    ''' charge data is appended to it. Each later field (funding source, function, axes, analytic
    ''' data, official account) is read from that decomposed account plus the row's origin code and
    ''' year. NumLanc is not read.
    ''' </summary>
    Private Function Get_Linhas(r As DALDTOs.DTOLancamentoContaPOC, ValorDebito As Double, ValorCredito As Double, NumLanc As Integer, NumLinha As Integer) As EXP_POCE.Linha

        ' Debit is the default side. Any non-zero credit switches the line to "C" and uses the
        ' credit amount, even when a debit amount is also present.
        Dim tipo As String = "D"
        Dim valor As Double = UtilService.Arredonda(ValorDebito, 2)
        If Not ValorCredito = 0 Then
            tipo = "C"
            valor = UtilService.Arredonda(ValorCredito, 2)
        End If

        Dim _lin_ContaPOC = r._ContaPOC
        ' Splits the stored account string into its parts for the posting year. Everything below
        ' reads _ContaPOCOficial, _FonteFinanc, _Actividade and _ClassifEconomica from this
        ' result.
        Dim LineContaPOC = MapeadorPOC_Oficial.DesBuildContaPoc(_lin_ContaPOC, r._DataLancamento.Year)
        ' Charge data is added only when the row carries a charge key, the account is not class 9,
        ' and at least one of funding source, activity or economic classification is empty.
        Dim addEnc As Boolean = If(r._FKEncargo > 0 OrElse r._FKEncargoSASE > 0, If(Not _lin_ContaPOC.StartsWith("9"), Not (LineContaPOC._FonteFinanc <> "" AndAlso LineContaPOC._Actividade <> "") OrElse LineContaPOC._ClassifEconomica = "", False), False)
        If addEnc Then
            Dim bClassifEconomicaEnc = GetFFAtivClassifEncargos(r._FKEncargo, r._FKEncargoSASE)
            ' An account that already has a "#" suffix is rebuilt from its official part, so the
            ' old suffix is replaced rather than doubled. Otherwise the charge triple is appended,
            ' e.g. "X" becomes "X#a_b_c". It is decomposed again so the steps below see the
            ' charge's values.
            If _lin_ContaPOC.Contains("#") Then
                _lin_ContaPOC = LineContaPOC._ContaPOCOficial & "#" & bClassifEconomicaEnc.Item1 & "_" & bClassifEconomicaEnc.Item2 & "_" & bClassifEconomicaEnc.Item3
            Else
                _lin_ContaPOC = _lin_ContaPOC & "#" & bClassifEconomicaEnc.Item1 & "_" & bClassifEconomicaEnc.Item2 & "_" & bClassifEconomicaEnc.Item3
            End If
            LineContaPOC = MapeadorPOC_Oficial.DesBuildContaPoc(_lin_ContaPOC, r._DataLancamento.Year)
        End If

        Dim addLin As Boolean = True
        ' For these two origins addLin only turns off the economic classification (addEco becomes
        ' False and t_eco "N"). The line itself is still returned.
        If r._CodigoTipoLancamento = ORIGEMLANCAMENTO.GUIASPAUTPAG.NomeReduzido OrElse r._CodigoTipoLancamento = ORIGEMLANCAMENTO.FCGUIASPES.NomeReduzido Then
            addLin = False ' se nao tem classif economica esconde a linha
        Else

        End If

        Dim _lin_FF As Integer?
        ' The funding source is set only when the whole value is numeric, and only its first three
        ' characters are kept: "119019" gives 119. Otherwise it stays Nothing.
        If IsNumeric(LineContaPOC._FonteFinanc) Then
            _lin_FF = CInt(Left(LineContaPOC._FonteFinanc, 3))
        End If

        Dim _lin_func As Integer?

        ' A function code is exported only for these activity codes, and never for
        ' RECEITANAOCOBRADA postings, where it stays Nothing.
        If {"190", "191", "192", "197", "198", "199"}.Contains(LineContaPOC._Actividade) Then
            Select Case r._CodigoTipoLancamento
                Case ORIGEMLANCAMENTO.RECEITANAOCOBRADA.NomeReduzido

                Case Else
                    _lin_func = CInt(LineContaPOC._Actividade)
            End Select
        End If


        ' Default axis codes. Funding sources in the FFService-derived list below switch all three
        ' to the alternative set.
        Dim EIXO_1 As String = "013"
        Dim EIXO_2 As String = "017"
        Dim EIXO_3 As String = "213"

        If {FFService.GetFF_119(r._DataLancamento.Year, ""), FFService.GetFF_123(r._DataLancamento.Year, "019"), FFService.GetFF_129(r._DataLancamento.Year, "019"), "2420" & "19", FFService.GetFF_243(r._DataLancamento.Year, "019"), FFService.GetFF_121(r._DataLancamento.Year, "019"), FFService.GetFF_288(r._DataLancamento.Year, "019"), FFService.GetFF_113(r._DataLancamento.Year, "")}.Contains(LineContaPOC._FonteFinanc) Then
            EIXO_1 = "011"
            EIXO_2 = "019"
            EIXO_3 = "2015"
        End If

        ' Applied after the funding-source test, so from 2021 the first axis is always "014". A
        ' matching 2022 line ends with "014", "019", "2015".
        If r._DataLancamento.Year >= 2021 Then
            EIXO_1 = "014"
        End If

        ' Classification codes start zero-filled and are overwritten below only when a
        ' classification is exported. The axis type starts as "R".
        Dim _lin_Eixo1 As New EXP_POCE.ClEco("000000", "00", "00")
        Dim _lin_Eixo As New EXP_POCE.Eco(EIXO_1, EIXO_2, EIXO_3, "R", _lin_Eixo1)

        ' For salary-sheet origins, the classification is dropped when its first six digits, with
        ' dots and spaces removed, contain no "0". "01.02.03" gives "010203", which is kept.
        If {"FOLHASV", "FOLHASVAUTPAG", "FCPAGFOLHASV", "FOLHASVCAB", "FOLHASVCOMP"}.Contains(r._CodigoTipoLancamento) Then

            Dim _lin_classEco As String = Replace(Replace(LineContaPOC._ClassifEconomica, ".", ""), " ", "")

            Dim _lin_Rub As String = Mid(_lin_classEco, 1, 6)

            If Not _lin_Rub.Contains("0") Then
                addLin = False
            End If
        End If

        ' A classification is exported only when one exists and neither origin rule above disabled
        ' it.
        Dim addEco As Boolean = LineContaPOC._ClassifEconomica <> "" AndAlso addLin

        If addEco Then

            Dim ClassEcoPoints As Boolean = Split(LineContaPOC._ClassifEconomica, ".").Length = 5

            ' These origins mark the axis type "D". Any other origin with a classification keeps
            ' "R".
            If {
                "RDF",
                "RDFAUT",
                "FCPRDF",
                "FOLHASV",
                "GUIASPES",
                "FOLHASVAUTPAG",
                "GUIASPAUTPAG",
                "FCPAGFOLHASV",
                "FCGUIASPES",
                "ORCDESPINIC",
                "ORCDESPREF",
                "ORCDESPANUL",
                "RELNEC",
                "RELNECENCERR",
                "RDFRELNEC",
                "RDFREPSALDO",
                "RDFLIBERTMONT",
                "REGMANUAL",
                "ORCDESPCRED",
                "ORCDESPDOTCAT",
                "ORCDESPDOTDESCAT",
                "FOLHASVCAB",
                "FOLHASVCOMP",
                "RDFTRANSFARM",
                "FCPRDFSASE",
                "BALANCCMV",
                "BALANCREG",
                "ANALIAMORT",
                "ANALIVENC",
                "DIVIDASTERC"
                }.Contains(r._CodigoTipoLancamento) Then
                _lin_Eixo.t_eco = "D"

            End If

            ' Dots and spaces are removed so fixed positions can be used: "01.02.03.04.05" gives
            ' rub "010203", ali "04", sali "05". Mid past the end returns "", so short codes leave
            ' the zero defaults.
            Dim _lin_classEco As String = Replace(Replace(LineContaPOC._ClassifEconomica, ".", ""), " ", "")

            _lin_Eixo1.rub = Mid(_lin_classEco, 1, 6)
            If Mid(_lin_classEco, 7, 2) <> "" Then
                _lin_Eixo1.ali = Mid(_lin_classEco, 7, 2)
                ' A single trailing digit is right-padded, so "010203041" gives sali "10".
                If Len(_lin_Eixo1.ali) < 2 Then _lin_Eixo1.ali &= "0"
            End If

            If Mid(_lin_classEco, 9, 2) <> "" Then
                _lin_Eixo1.sali = Mid(_lin_classEco, 9, 2)
                If Len(_lin_Eixo1.sali) < 2 Then _lin_Eixo1.sali &= "0"
            End If

        Else
            _lin_Eixo.t_eco = "N"
        End If

        Dim _LineContaPOC9 = ""
        Dim _LineCodEscola = ""
        Dim _lin_cod_perc As Integer?
        Dim _lin_perc As Integer?

        ' Class 9 accounts export themselves as the analytic account, code 0, or code 1 for
        ' ANALIVENC or vacancy-hour postings. The school code comes from the raw stored account.
        If LineContaPOC._ContaPOCOficial IsNot Nothing Then
            If LineContaPOC._ContaPOCOficial.StartsWith("9") Then
                _LineContaPOC9 = LineContaPOC._ContaPOCOficial
                _lin_cod_perc = 0

                If r._CodigoTipoLancamento = ORIGEMLANCAMENTO.ANALIVENC.NomeReduzido Then
                    _lin_cod_perc = 1
                End If
                If r._FKCargaHorVenc <> 0 Then
                    _lin_cod_perc = 1
                End If
                Dim anas As New ContabilidadeAnaliticaService
                _LineCodEscola = anas.DevCodEscolaPorContaPOC9(r._ContaPOC)
            ElseIf LineContaPOC._ContaPOCOficial.StartsWith("6") Then
                If _DcCodEscolaPerc IsNot Nothing Then
                    If _DcCodEscolaPerc.ContainsKey(r._PKLancamentoConta) Then
                        _LineCodEscola = _DcCodEscolaPerc(r._PKLancamentoConta)(0).Item1
                        _lin_perc = CInt(_DcCodEscolaPerc(r._PKLancamentoConta)(0).Item2)
                        _LineContaPOC9 = _DcCodEscolaPerc(r._PKLancamentoConta)(0).Item3
                    End If
                Else

                End If
                _lin_cod_perc = 2
            End If

        End If

        ' For analytic origins, the percentage and code are overwritten from the imputation list,
        ' whatever the account branch set. A missing list entry yields percentage 0.
        Select Case r._CodigoTipoLancamento
            Case ORIGEMLANCAMENTO.ANALITICA.NomeReduzido
                _lin_perc = GetQTImputacaoAnalitica(r._CodigoTipoLancamento, r._ContaPOC, r._NumeroLancamento)
                _lin_cod_perc = 2
            Case ORIGEMLANCAMENTO.ANALIVENC.NomeReduzido
                _lin_perc = GetQTImputacaoAnalitica(r._CodigoTipoLancamento, r._ContaPOC, r._NumeroLancamento)
                _lin_cod_perc = 1

            Case ORIGEMLANCAMENTO.ANALIAMORT.NomeReduzido
                _lin_perc = GetQTImputacaoAnalitica(r._CodigoTipoLancamento, r._ContaPOC, r._NumeroLancamento)
                _lin_cod_perc = 0
        End Select

        ' From 2018 the official account is the IGEFE mapping. Earlier years use the POC official
        ' account.
        Dim _contaPOC As String = LineContaPOC._ContaPOCOficial
        If r._DataLancamento.Year >= 2018 Then
            _contaPOC = LineContaPOC._ContaOficialIGEFE
        End If
        ' The raw stored account is exported alongside the official one. The line number is sent
        ' as text.
        Return New EXP_POCE.Linha(CStr(NumLinha), tipo, valor, _lin_FF, _lin_func, _lin_Eixo, _contaPOC, r._ContaPOC, _LineContaPOC9, _LineCodEscola, _lin_cod_perc, _lin_perc, "")

    End Function

    ''' <summary>
    ''' Takes the first imputation entry matching origin, class 9 account and posting number. It
    ''' marks that entry JaTratado in the shared list as a side effect. Its value is converted with
    ''' CInt, which rounds. It returns 0 when no entry matches.
    ''' </summary>
    Private Function GetQTImputacaoAnalitica(ByVal CodigoLancamento As String, ByVal ContaPOC As String, ByVal NumLancPoc As Integer) As Integer
        Dim dto = _LValoresImputacaoAnalitica.FirstOrDefault(Function(d) d.CodigoOrigemLancamento = CodigoLancamento AndAlso d.ContaPOC9 = ContaPOC AndAlso d.NumLancamento = NumLancPoc)

        If dto IsNot Nothing Then
            dto.JaTratado = True
            Return CInt(dto.ValorColuna)
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' With FKAnulacao it finds the posting that was annulled. Without it, it finds the posting
    ''' whose annulment key points at PKLancamento. Only the first match is used. It returns the
    ''' number and a zero-padded date, or two empty strings.
    ''' </summary>
    Public Function GetDadosAnulacao(LMov As List(Of DTOLancamentoContaPOC), PKLancamento As Integer, Optional FKAnulacao As Integer = 0) As Tuple(Of String, String)
        Dim r = Tuple.Create("", "")

        If FKAnulacao <> 0 Then
            Dim d = From c In LMov Where c._PKLancamentoPOC = FKAnulacao Select c

            If d IsNot Nothing AndAlso d.Count > 0 Then
                r = Tuple.Create(CStr(d(0)._NumeroLancamento), d(0)._DataLancamento.To_ddmmyyyy_ZeroPadded)
            End If
        Else
            Dim d = From c In LMov Where c._FKLancamentoAnulacao = PKLancamento Select c

            If d IsNot Nothing AndAlso d.Count > 0 Then
                r = Tuple.Create(CStr(d(0)._NumeroLancamento), d(0)._DataLancamento.To_ddmmyyyy_ZeroPadded)
            End If
        End If

        Return r
    End Function

    ''' <summary>
    ''' Returns the first non-zero amount in the fixed order school debit, school credit, cash
    ''' debit, cash credit. It returns 0 when all are zero.
    ''' </summary>
    Private Function GetValorFolhaCofre(F As M_FolhaCofre) As Double
        If F.EscolaDebito <> 0 Then Return F.EscolaDebito
        If F.EscolaCredito <> 0 Then Return F.EscolaCredito
        If F.CaixaDebito <> 0 Then Return F.CaixaDebito
        If F.CaixaCredito <> 0 Then Return F.CaixaCredito
        Return 0
    End Function

    ''' <summary>
    ''' Same precedence as the overload above, applied to the deleted folha cofre DTO.
    ''' </summary>
    Private Function GetValorFolhaCofre(dto As DTOFolhaCofreApagada) As Double
        If dto._EscolaDebito <> 0 Then Return dto._EscolaDebito
        If dto._EscolaCredito <> 0 Then Return dto._EscolaCredito
        If dto._CaixaDebito <> 0 Then Return dto._CaixaDebito
        If dto._CaixaCredito <> 0 Then Return dto._CaixaCredito
        Return 0
    End Function

    ''' <summary>
    ''' Returns empty unless the guide is a reversal or its flag is unset. The negative reversal
    ''' number is made positive (-57 becomes 57) to find the normal guide in the same school and
    ''' year.
    ''' </summary>
    Private Function GetNumLancamentoOrigemEstornoGuiasCR(FKGuiaCR As Integer) As Tuple(Of String, String)
        Dim GuiaE = New G_GuiaCompRec(FKGuiaCR)
        If GuiaE.GuiaEstornoHasValue AndAlso GuiaE.GuiaEstorno = False Then
            Return Tuple.Create("", "")
        End If

        Dim NGuia = GuiaE.NGuia
        If NGuia < 0 Then NGuia = -1 * NGuia

        Dim PKGuiaNormal = New GuiasService().GetPKGuiaCompRecPeloNumero(GuiaE.FK_Escola, GuiaE.AnoEconomico, NGuia)
        If PKGuiaNormal = 0 Then
            Return Tuple.Create("", "")
        End If

        ' The postings table name depends on the economic year. Only non-annulment GUIASCOMPREC
        ' postings on the normal guide count, and the first row returned is used. A null column
        ' falls back to number "0" or date 1900-01-01.
        Dim _tabelaP As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(GuiaE.AnoEconomico)
        Dim DS As DataSet = DB.Select(_tabelaP._NomeTabelaPCampos & "NumeroLancamento",
                                                  _tabelaP._NomeTabelaPCampos & "DataLancamento").
                                                  From(_tabelaP._NomeTabela).
                                                  Where(_tabelaP._NomeTabelaPCampos & "[FK_GuiaMaterial]").IsEqualTo(PKGuiaNormal) _
                                                  .And(_tabelaP._NomeTabelaPCampos & "[AnulacaoDePK_LancamentoPOC]").IsNull _
                                                  .And(_tabelaP._NomeTabelaPCampos & "[CodigoTipoLancamento]").IsEqualTo(ORIGEMLANCAMENTO.GUIASCOMPREC.NomeReduzido) _
                                                  .ExecuteDataSet


        If DS.Tables(0).Rows.Count > 0 Then
            Dim DataLanc = DataRows.Try(DS.Tables(0).Rows(0), "DataLancamento", New Date(1900, 1, 1)).Date.To_ddmmyyyy_ZeroPadded
            Return Tuple.Create(DataRows.Try(DS.Tables(0).Rows(0), "NumeroLancamento", "0"), DataLanc)
        Else
            Return Tuple.Create("", "")
        End If
    End Function

    ''' <summary>
    ''' Returns, for each normal guide given, the number and date of postings on its reversal guide.
    ''' Each tuple is keyed by the normal guide's PK.
    ''' </summary>
    Private Function GetGuiasCompRecEstornadasFuturo(LpksGuias As List(Of Integer), Ano As Integer, IDEscola As Integer) As List(Of Tuple(Of Integer, String, String))
        Dim r As New List(Of Tuple(Of Integer, String, String))

        ' -1 keeps the IN list below non-empty. It is added to the caller's own list.
        If LpksGuias.Count = 0 Then LpksGuias.Add(-1)

        Dim DicGuiasCodEstorno As New Dictionary(Of Integer, Integer)
        ' Loads every negative-numbered (reversal) guide of the school and year, to be matched in
        ' memory.
        Dim DS = DB.Select(DALContab.G_GuiaCompRec.PK_GuiaCompRecColumn.QualifiedName,
                           DALContab.G_GuiaCompRec.NGuiaColumn.QualifiedName).
                    From(DALContab.G_GuiaCompRec.Schema).
                    Where(DALContab.G_GuiaCompRec.Columns.NGuia).IsLessThan(0) _
                    .And(DALContab.G_GuiaCompRec.Columns.AnoEconomico).IsEqualTo(Ano) _
                    .And(DALContab.G_GuiaCompRec.Columns.FK_Escola).IsEqualTo(IDEscola).ExecuteDataSet

        Dim DSNormal = DB.Select(DALContab.G_GuiaCompRec.PK_GuiaCompRecColumn.QualifiedName,
                                         DALContab.G_GuiaCompRec.NGuiaColumn.QualifiedName).
                                         From(DALContab.G_GuiaCompRec.Schema).
                                         Where(DALContab.G_GuiaCompRec.Columns.PK_GuiaCompRec).In(LpksGuias) _
                                         .And(DALContab.G_GuiaCompRec.Columns.NGuia).IsGreaterThan(0).ExecuteDataSet

        For Each row As DataRow In DSNormal.Tables(0).Rows
            ' Negating the normal guide's number gives the reversal number to match: NGuia 57
            ' looks for -57.
            Dim PositivoNGuia As Integer = (-1 * DataRows.Try(row, "NGuia", 0))

            Dim Matches = DS.Tables(0).Select("NGuia = " & PositivoNGuia)
            If Matches IsNot Nothing AndAlso Matches.Count > 0 Then
                Dim PKGuiaNEstorno = DataRows.Try(Matches(0), "PK_GuiaCompRec", 0)
                ' Keyed by reversal guide PK to the normal guide PK. Only the first match is kept,
                ' and later duplicates are ignored.
                If Not DicGuiasCodEstorno.ContainsKey(PKGuiaNEstorno) Then
                    DicGuiasCodEstorno.Add(PKGuiaNEstorno, DataRows.Try(row, "PK_GuiaCompRec", 0))
                End If
            End If

        Next

        If DicGuiasCodEstorno.Count = 0 Then
            Return r
        Else

            Dim _tabelaP As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)

            Dim Lpks = DicGuiasCodEstorno.Keys.ToList
            ' Non-annulment GUIASCOMPREC postings linked to any reversal guide found. DISTINCT
            ' removes repeated number and date rows.
            Dim DspkGuiasEstornadas = DB.Select("DISTINCT " & _tabelaP._NomeTabelaPCampos & "FK_GuiaMaterial",
                                                             _tabelaP._NomeTabelaPCampos & "NumeroLancamento",
                                                             _tabelaP._NomeTabelaPCampos & "DataLancamento").
                                                             From(_tabelaP._NomeTabela).
                                                             Where(_tabelaP._NomeTabelaPCampos & "[FK_GuiaMaterial]").In(Lpks) _
                                                             .And(_tabelaP._NomeTabelaPCampos & "[AnulacaoDePK_LancamentoPOC]").IsNull _
                                                             .And(_tabelaP._NomeTabelaPCampos & "[CodigoTipoLancamento]").IsEqualTo(ORIGEMLANCAMENTO.GUIASCOMPREC.NomeReduzido) _
                                                             .ExecuteDataSet

            ' Every posting row of a reversal guide adds one tuple, so a guide can appear several
            ' times.
            For Each pkG In DicGuiasCodEstorno.Keys
                Dim Matches = DspkGuiasEstornadas.Tables(0).Select("FK_GuiaMaterial = " & pkG)
                For Each row As DataRow In Matches
                    Dim NumLancGuiaFutura = DataRows.Try(Of String)(row, "NumeroLancamento", "0")
                    Dim DataLancGuiaFutura = DataRows.Try(row, "DataLancamento", New Date(1900, 1, 1)).Date.To_ddmmyyyy_ZeroPadded
                    r.Add(Tuple.Create(DicGuiasCodEstorno(pkG), NumLancGuiaFutura, DataLancGuiaFutura))
                Next
            Next

            Return r
        End If

    End Function

    ''' <summary>
    ''' Same flow as the guide lookup, applied to fund requisitions. FolhaCofre chooses between
    ''' FCREQMATE and REQMATE postings on the normal requisition.
    ''' </summary>
    Private Function GetNumLancamentoOrigemEstornoReqFundos(FKRequisicaoEstorno As Integer, ValorLinha As Double, FolhaCofre As Boolean) As Tuple(Of String, String)

        Dim ReqE = New M_RequisicaoFundos(FKRequisicaoEstorno)

        If ReqE.EstornoHasValue AndAlso ReqE.Estorno = False Then
            Return Tuple.Create("", "")
        End If

        Dim NReq = ReqE.NumeroRequisicao
        If NReq < 0 Then NReq = -1 * NReq

        Dim PKReqNormal = New RequisicaoFundosService().GetPKRequisicaoFundosPeloNumero(ReqE.FK_Escola, ReqE.AnoEconomico, NReq)
        If PKReqNormal = 0 Then
            Return Tuple.Create("", "")
        End If

        Dim _tabelaP As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(ReqE.AnoEconomico)

        Dim DS As New DataSet
        If FolhaCofre Then
            DS = DB.Select(_tabelaP._NomeTabelaPCampos & "NumeroLancamento",
                                               _tabelaP._NomeTabelaPCampos & "DataLancamento").
                                               From(_tabelaP._NomeTabela).
                                               Where(_tabelaP._NomeTabelaPCampos & "[FK_ReqFundosMaterial]").IsEqualTo(PKReqNormal) _
                                               .And(_tabelaP._NomeTabelaPCampos & "[AnulacaoDePK_LancamentoPOC]").IsNull _
                                               .And(_tabelaP._NomeTabelaPCampos & "[CodigoTipoLancamento]").IsEqualTo(ORIGEMLANCAMENTO.FCREQMATE.NomeReduzido) _
                                               .ExecuteDataSet
        Else
            DS = DB.Select(_tabelaP._NomeTabelaPCampos & "NumeroLancamento",
                                             _tabelaP._NomeTabelaPCampos & "DataLancamento").
                                             From(_tabelaP._NomeTabela).
                                             Where(_tabelaP._NomeTabelaPCampos & "[FK_ReqFundosMaterial]").IsEqualTo(PKReqNormal) _
                                             .And(_tabelaP._NomeTabelaPCampos & "[AnulacaoDePK_LancamentoPOC]").IsNull _
                                             .And(_tabelaP._NomeTabelaPCampos & "[CodigoTipoLancamento]").IsEqualTo(ORIGEMLANCAMENTO.REQMATE.NomeReduzido) _
                                             .ExecuteDataSet
        End If

        If DS.Tables(0).Rows.Count > 0 Then
            Dim DataLanc = DataRows.Try(DS.Tables(0).Rows(0), "DataLancamento", New Date(1900, 1, 1)).Date.To_ddmmyyyy_ZeroPadded
            Return Tuple.Create(DataRows.Try(DS.Tables(0).Rows(0), "NumeroLancamento", "0"), DataLanc)
        Else
            ' Fallback, used only outside folha cofre and for a non-zero amount. Any non-annulment
            ' posting on the normal requisition counts, whatever its type, if its debit or credit
            ' exactly equals ValorLinha. The first such row wins.
            If FolhaCofre = False AndAlso ValorLinha <> 0 Then

                DS = DB.Select(_tabelaP._NomeTabelaPCampos & "NumeroLancamento",
                               _tabelaP._NomeTabelaPCampos & "ValorCredito",
                               _tabelaP._NomeTabelaPCampos & "ValorDebito",
                               _tabelaP._NomeTabelaPCampos & "DataLancamento").
                   From(_tabelaP._NomeTabela).
                   Where(_tabelaP._NomeTabelaPCampos & "[FK_ReqFundosMaterial]").IsEqualTo(PKReqNormal) _
                   .And(_tabelaP._NomeTabelaPCampos & "[AnulacaoDePK_LancamentoPOC]").IsNull _
                   .ExecuteDataSet

                For Each row As DataRow In DS.Tables(0).Rows
                    If DataRows.Try(row, "ValorDebito", 0.0) = ValorLinha OrElse DataRows.Try(row, "ValorCredito", 0.0) = ValorLinha Then
                        Dim DataLanc = DataRows.Try(row, "DataLancamento", New Date(1900, 1, 1)).Date.To_ddmmyyyy_ZeroPadded
                        Dim NumLanc = DataRows.Try(row, "NumeroLancamento", "0")
                        Return Tuple.Create(NumLanc, DataLanc)
                    End If
                Next
            End If

            Return Tuple.Create("", "")
        End If
    End Function

End Class
End Namespace
