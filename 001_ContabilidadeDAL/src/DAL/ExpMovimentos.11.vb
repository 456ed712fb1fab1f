' Get_PExp_RDF_V2 turns one accounting entry (NumLanc with its movements LMov) into a PExp that
' carries a single PVrb line. Fields are filled in a fixed order of precedence: the matching
' DTOLancamentoContaPOCExtra row, then the DTOEncargo found by FKEncargo or FKEncargoAse, then
' supplier data from DictFornc, then cancellation data, and last the CodigoPOC branch that sets
' Fase, Diario, tpDoc and the doc, doc2 and doc3 fields. Most later steps only fill fields that
' are still empty, so earlier sources win. The method returns Nothing when a cancellation yields
' no ConAga or when no doc2 is found; otherwise UtilsExpMovimentos.CheckValoresEmFalta runs before
' Get_PVRB builds the line.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.EXP_POCE
Imports InovarDal.DALSASE
Imports MilaLia.Core.Extensions

Namespace DAL

    Partial Public Class ExpMovimentos

#Region "PExp_RDF_V2"
        ''' <summary>
        ''' Fase, Diario and tpDoc arrive as defaults and are passed by value, so a CodigoPOC branch
        ''' may overwrite them locally. Any branch that sets none of them exports the caller's
        ''' values. LDictRelNEc_Encargo_FolhaCofre is read by index: 0 by encargo key, 1 by SASE
        ''' encargo key, 2 by FKFolhaCofre and 3 by FKFolhaCofreASE. It therefore needs four
        ''' dictionaries whenever the FCPRDF branches reach index 3.
        ''' </summary>
        Public Function Get_PExp_RDF_V2(Ano As Integer,
                                       AnoLetivo As String,
                                       NumLanc As Integer,
                                       LMov As List(Of DTOLancamentoContaPOC),
                                       FKRelNec As Integer,
                                       FKRelNecAse As Integer,
                                       FKEncargo As Integer,
                                       FKEncargoAse As Integer,
                                       CodigoPOC As String,
                                       DataPOC As DateTime,
                                       FKAnulacao As Integer,
                                       LPKsEncFolhaCofreCompl As List(Of Integer),
                                       FKFolhaCofre As Integer,
                                       FKFolhaCofreASE As Integer,
                                       tpExp As String,
                                       Fase As Integer?,
                                       Diario As String,
                                       tpDoc As String,
                                       LDTOEnc As List(Of DTOEncargo),
                                       LDTOAnulacoes As List(Of DTOLancamentoContaPOC),
                                       LDTOAnulacoesFuturas As List(Of DTOLancamentoContaPOC),
                                       DictFornc As Dictionary(Of String, Dictionary(Of Integer, String)),
                                       LDictRelNEc_Encargo_FolhaCofre As List(Of Dictionary(Of Integer, Integer)),
                                       LDTOFolhaCofreApag As List(Of DTOFolhaCofreApagada),
                                       LancamentoRDFMisto As Boolean,
                                       CompromissosEstornoFuturos As List(Of Tuple(Of Integer, String, String)),
                                       CompromissosSaseEstornoFuturos As List(Of Tuple(Of Integer, String, String)),
                                       DicMovimentosExpAnteriores As List(Of JS_Movimento),
                                       PKLancamentoDeAnulacao As Integer,
                                       EncApagadosLOG As DataTable,
                                       DTNumeroCabimentoRelNec As DataTable,
                                       LdtoExtra As List(Of DTOLancamentoContaPOCExtra)) As PExp

            ' FKRelNec2 stays Nothing unless a nonzero NIF is found near the end. OrigemDnSAntr is
            ' set only for CodigoPOC "RDF" with an invoice date. VerbaBase is passed on unchanged
            ' as Nothing.
            Dim FKRelNec2 As Integer? = Nothing, OrigemDnSAntr As Integer? = Nothing, VerbaBase As Integer? = Nothing
            Dim controleRelNec As New RelacaoNecessidadesService
            Dim controleContas As New ContasService
            ' The string fields start as "" because every later fallback tests for "" before it
            ' fills a value. mtdoclanc starts at 0 and is replaced only while it is still 0.
            Dim doc As String = "", doc2 As String = "", doc3 As String = "", docadd As String = "", cab As String = "", comp As String = "", proc As String = "", fat As String = "", dtfat As String = "", autsas As String = "", datautsas As String = "", dstlanc_regcofini As String = "", mtdoclanc As New Double
            ' ConAga, ConCL and CPCL carry cancellation and reversal references into Get_PVRB.
            ' DataPag, DocOrig_1am, MBLibertt, datalev and Valor_Doc are filled only in the FCPRDF
            ' and FCPRDFSASE branch.
            Dim ConAga As String = "", CPCL As String = "", ConCL As String = "", DocOrig_1am As String = "", DataPag As String = "", MBLibertt As String = "", datalev As String = "", Valor_Doc As New Double
            ' MntEncargoLivre takes _ValorRDF from the extra row when one applies, otherwise
            ' Valor_TotalComIva from the encargo. It is also the first fallback for mtdoclanc in
            ' the RDF codes.
            Dim MntEncargoLivre As New Double
            ' NIFFornecedor is nullable, so "no NIF" (Nothing) and NIF 0 are distinct states.
            ' Several later checks treat both as "missing".
            Dim NIFFornecedor As Integer? = Nothing
            Dim NacFornecedor As String = ""
            ' Only the first extra row with this NumLanc is used. Its values take precedence over
            ' everything derived below, but only when its _NExp is not empty.
            Dim FColArg As DTOLancamentoContaPOCExtra = LdtoExtra.FirstOrDefault(Function(x) x._NumLanc = NumLanc)

            If (FColArg IsNot Nothing) Then
                If FColArg._NExp <> "" Then
                    doc = FColArg._NExp
                    cab = FColArg._NCab
                    comp = FColArg._NComp
                    proc = FColArg._NProc
                    mtdoclanc = FColArg._MntDoc
                    fat = FColArg._NFat
                    dtfat = FColArg._DataFatura
                    ' The NIF is kept only when the trimmed text is non-blank and IsNumeric
                    ' accepts it. Left keeps the first 9 characters, so "12345678901" becomes
                    ' 123456789.
                    If Trim(FColArg._NIFFornecedor) <> "" AndAlso IsNumeric(FColArg._NIFFornecedor) Then
                        NIFFornecedor = CInt(Left(FColArg._NIFFornecedor, 9))
                    End If
                    NacFornecedor = FColArg._NacionalidadeFornecedor
                    MntEncargoLivre = FColArg._ValorRDF
                End If
            End If
            ' FKEncargo is checked before FKEncargoAse, and both are matched against the same
            ' PK_Encargo field of LDTOEnc. When both are nonzero, only FKEncargo is used. When no
            ' row matches, FEncargo stays Nothing and all encargo fallbacks are skipped.
            Dim FEncargo As DTOEncargo = Nothing
            If FKEncargo <> 0 Then
                FEncargo = LDTOEnc.FirstOrDefault(Function(x) x.PK_Encargo = FKEncargo)
            ElseIf FKEncargoAse <> 0 Then
                FEncargo = LDTOEnc.FirstOrDefault(Function(x) x.PK_Encargo = FKEncargoAse)
            End If

            ' The first cabimento fallback uses the relation keys only. A second fallback, using
            ' the encargo keys, runs further down for encargos with a Numero_RDF.
            If cab = "" Then
                If FKRelNec <> 0 OrElse FKRelNecAse <> 0 Then
                    cab = controleRelNec.GetNumeroCabimento_IGEFE(Ano, DTNumeroCabimentoRelNec, FKRelNec, FKRelNecAse, 0, 0)
                End If
            End If
            If FEncargo IsNot Nothing Then
                If comp = "" Then
                    comp = FEncargo.Numero_Compromisso
                End If
                ' proc counts as missing when it is either "" or "0". A zero Numero_RDF is not
                ' copied, so proc keeps "0" in that case.
                If {"", "0"}.Contains(proc) AndAlso FEncargo.Numero_RDF <> 0 Then
                    proc = FEncargo.Numero_RDF
                End If
                If fat = "" Then
                    fat = FEncargo.Numero_Fatura
                End If
                ' Data_Fatura is skipped when it is Nothing, "" or "--". Any other value is parsed
                ' with CDateMinha and reformatted with ToDDMMYYYY_ComTracos.
                If dtfat = "" AndAlso FEncargo.Data_Fatura IsNot Nothing AndAlso Not ({"", "--"}.Contains(FEncargo.Data_Fatura)) Then
                    dtfat = UtilService.ToDDMMYYYY_ComTracos(UtilService.CDateMinha(FEncargo.Data_Fatura))
                End If
                If MntEncargoLivre = 0 Then
                    MntEncargoLivre = FEncargo.Valor_TotalComIva
                End If

                ' The defaults below apply only to encargos that carry a nonzero Numero_RDF. The
                ' invoice number falls back to "F_" plus the encargo key, so PK_Encargo 57 gives
                ' "F_57". The invoice date falls back to Data_RDF.
                If FEncargo.Numero_RDF <> 0 Then
                    If Trim(fat) = "" Then
                        fat = "F_" & FEncargo.PK_Encargo
                    End If
                    If dtfat = "" Then
                        dtfat = UtilService.ToDDMMYYYY_ComTracos(UtilService.CDateMinha(FEncargo.Data_RDF))
                    End If
                    If cab = "" Then
                        ' This call passes 0, 0 for the relation keys and the encargo keys
                        ' instead, which reverses the argument pattern used in the earlier call.
                        cab = controleRelNec.GetNumeroCabimento_IGEFE(Ano, DTNumeroCabimentoRelNec, 0, 0, FKEncargo, FKEncargoAse)
                    End If
                    If FEncargo.FK_Fornecedor <> 0 Then

                        ' Select Case True takes the first true case in order: SASE encargo, then
                        ' Aluno, then Colaborador, then plain supplier. Each case reads its own
                        ' DictFornc entry ("F_ASE", "A", "P" or "F"). These outer keys must exist,
                        ' because the Dictionary indexer throws when a key is absent. Only the
                        ' inner key is checked first.
                        Select Case True
                            Case FEncargo.FKEncargoSASE > 0
                                ' The test is true when NIFFornecedor is Nothing or 0. This lets a
                                ' NIF taken from the extra row take priority over the supplier
                                ' dictionary.
                                If If(NIFFornecedor.HasValue, NIFFornecedor = 0, True) Then 'tornava as variáveis superiores "Not Recognized"
                                    If DictFornc("F_ASE").ContainsKey(FEncargo.FK_Fornecedor) Then
                                        Dim fnc = DictFornc("F_ASE")(FEncargo.FK_Fornecedor)
                                        If Not fnc = "" AndAlso (ExtractDigits(fnc).Length >= 9) Then
                                            ' The length test is on the ExtractDigits result, and the
                                            ' first 9 characters of the ExtractDigits result are
                                            ' kept. For example, "123456789" gives 123456789.
                                            NIFFornecedor = CInt(Left(ExtractDigits(fnc), 9))
                                        End If
                                    End If
                                End If
                            Case FEncargo.FK_AlunoFornecedor > 0 'Aluno
                                If If(NIFFornecedor.HasValue, NIFFornecedor = 0, True) Then 'tornava as variáveis superiores "Not Recognized"
                                    If DictFornc("A").ContainsKey(FEncargo.FK_AlunoFornecedor) Then
                                        Dim fnc = DictFornc("A")(FEncargo.FK_AlunoFornecedor)
                                        If Not fnc = "" AndAlso (ExtractDigits(fnc).Length >= 9) Then
                                            NIFFornecedor = CInt(Left(ExtractDigits(fnc), 9))
                                        End If
                                    End If
                                End If
                            Case FEncargo.FK_PessoalFornecedor > 0 'Colaborador
                                If If(NIFFornecedor.HasValue, NIFFornecedor = 0, True) Then 'tornava as variáveis superiores "Not Recognized"
                                    If DictFornc("P").ContainsKey(FEncargo.FK_PessoalFornecedor) Then
                                        Dim fnc = DictFornc("P")(FEncargo.FK_PessoalFornecedor)
                                        If Not fnc = "" AndAlso (ExtractDigits(fnc).Length >= 9) Then
                                            NIFFornecedor = CInt(Left(ExtractDigits(fnc), 9))
                                        End If
                                    End If
                                End If
                            Case Else
                                If If(NIFFornecedor.HasValue, NIFFornecedor = 0, True) Then 'tornava as variáveis superiores "Not Recognized"
                                    If DictFornc("F").ContainsKey(FEncargo.FK_Fornecedor) Then
                                        Dim fnc = DictFornc("F")(FEncargo.FK_Fornecedor)
                                        If Not fnc = "" AndAlso (ExtractDigits(fnc).Length >= 9) Then
                                            NIFFornecedor = CInt(Left(ExtractDigits(fnc), 9))
                                        End If
                                    End If
                                End If
                        End Select

                        ' With a NIF of Nothing, the nullable comparison yields Nothing and the If
                        ' treats that as false, so no nationality is set. NacFornecedor becomes
                        ' "PT" only when it is still empty and the NIF is positive and not
                        ' 999999999.
                        If NacFornecedor = "" AndAlso (NIFFornecedor > 0 AndAlso NIFFornecedor <> 999999999) Then
                            NacFornecedor = "PT"
                        End If
                    End If
                End If
            End If
            ' A nonzero FKAnulacao marks this entry as a cancellation. GetDadosAnulacao is
            ' searched by cancellation key in LDTOAnulacoes. If it returns an empty Item1, the
            ' entry is not exported at all.
            If (FKAnulacao <> 0) Then

                ConAga = GetDadosAnulacao(LDTOAnulacoes, FKAnulacao, 0).Item1
                If ConAga = "" Then
                    Return Nothing
                End If
            Else
                ' Without a cancellation key, the future cancellations list is searched by the PK
                ' of the first movement. This requires LMov to hold at least one item. Item1 and
                ' Item2 seed ConCL and CPCL, and a later reversal match can overwrite them.
                Dim Codpara As Tuple(Of String, String) = GetDadosAnulacao(LDTOAnulacoesFuturas, 0, LMov(0)._PKLancamentoConta)
                ConCL = Codpara.Item1
                CPCL = Codpara.Item2
            End If

            ' CodigoPOC picks the branch. Codes other than the four RDF codes, "RELNEC", "FCPRDF"
            ' and "FCPRDFSASE" set nothing here, so doc2 stays "" and the method returns Nothing
            ' further down.
            Select Case CodigoPOC
                Case "RDF", "RDFAUT",
                     "RDFRELNEC", "RDFLIBERTMONT"
                    ' The amount falls back first to MntEncargoLivre. Then, depending on the code,
                    ' it falls back to the first movement whose account starts with "252" (RDFAUT)
                    ' or "026" (the other RDF codes).
                    If mtdoclanc = 0 Then mtdoclanc = MntEncargoLivre
                    If CodigoPOC = "RDFAUT" Then
                        Fase = 9
                        Diario = "105"
                        tpDoc = "14"
                        If mtdoclanc = 0 Then
                            ' The debit is used if it is nonzero, otherwise the credit. A debit of
                            ' 0 with a credit of 120.50 gives 120.50.
                            Dim grp = LMov.FirstOrDefault(Function(x) x._ContaPOC.StartsWith("252"))
                            If grp IsNot Nothing Then
                                mtdoclanc = If(grp._ValorDebito <> 0, grp._ValorDebito, grp._ValorCredito)
                            End If
                        End If
                        If FEncargo IsNot Nothing Then
                            ' The authorisation date and number are copied together, and only when
                            ' Data_AutorizacaoPag is neither Nothing, "" nor "--".
                            If FEncargo.Data_AutorizacaoPag IsNot Nothing AndAlso Not ({"", "--"}.Contains(FEncargo.Data_AutorizacaoPag)) Then
                                datautsas = UtilService.ToDDMMYYYY_ComTracos(UtilService.CDateMinha(FEncargo.Data_AutorizacaoPag))
                                autsas = FEncargo.NumAutorizacao
                            End If
                        End If
                    Else
                        ' For RDF, RDFRELNEC and RDFLIBERTMONT, Fase, Diario and tpDoc change only
                        ' when an encargo key is present. Otherwise the caller's values remain.
                        If FKEncargo <> 0 OrElse FKEncargoAse <> 0 Then
                            Select Case CodigoPOC
                                Case "RDFRELNEC"  'RDF ---> Rubrica 3
                                    ' For a mixed RDFRELNEC entry with a blank invoice number,
                                    ' none of Fase, Diario or tpDoc is set, and the passed-in
                                    ' values are exported.
                                    If LancamentoRDFMisto Then
                                        If Trim(fat) <> "" Then
                                            Fase = 8
                                            Dim lancamentoMisto = True
                                            ' lancamentoMisto is always True here, so temVerba3
                                            ' equals the Exists result. The journal is chosen by
                                            ' account prefix: any movement starting with "3" gives
                                            ' "221", otherwise any starting with "4" gives "231",
                                            ' otherwise "242".
                                            Dim temVerba3 = (lancamentoMisto = LMov.Exists(Function(x) x._ContaPOC.StartsWith("3")))
                                            If temVerba3 Then
                                                'Diario "221"
                                                Diario = "221"
                                            Else
                                                Dim temVerba2 = (lancamentoMisto = LMov.Exists(Function(x) x._ContaPOC.StartsWith("4")))
                                                If temVerba2 Then
                                                    'Diario  "231"
                                                    Diario = "231"
                                                Else
                                                    'Diario "242"
                                                    Diario = "242"
                                                End If
                                            End If
                                            tpDoc = "9"
                                        End If
                                    Else
                                        Fase = 4
                                        Diario = "104"
                                        tpDoc = "7"
                                    End If
                                Case "RDF"  'RDF ---> Rubrica 3
                                    Fase = 6
                                    ' This uses the same prefix rule as the mixed RDFRELNEC case.
                                    ' For example, movements on accounts "4xx" and "6xx" have no
                                    ' "3" prefix but do have a "4" prefix, so Diario becomes
                                    ' "231".
                                    Dim temVerba3 = (True = LMov.Exists(Function(x) x._ContaPOC.StartsWith("3")))
                                    If temVerba3 Then
                                        'Diario "221"
                                        Diario = "221"
                                    Else
                                        Dim temVerba2 = (True = LMov.Exists(Function(x) x._ContaPOC.StartsWith("4")))
                                        If temVerba2 Then
                                            'Diario  "231"
                                            Diario = "231"
                                        Else
                                            'Diario "242"
                                            Diario = "242"
                                        End If
                                    End If
                                    tpDoc = "10"
                                Case "RDFLIBERTMONT" 'RDF ---> Rubrica 3   Libertmont
                                    Fase = 6
                                    Diario = "291"
                                    tpDoc = "44"
                                Case Else
                            End Select
                        End If
                        If mtdoclanc = 0 Then
                            Dim grp = LMov.FirstOrDefault(Function(x) x._ContaPOC.StartsWith("026"))
                            If grp IsNot Nothing Then
                                mtdoclanc = If(grp._ValorDebito <> 0, grp._ValorDebito, grp._ValorCredito)
                            End If
                        End If
                    End If
                    ' doc and doc2 follow a chain in which the first nonzero key wins: FKRelNec,
                    ' FKRelNecAse, FKEncargo, FKEncargoAse. doc is filled only if the extra row
                    ' left it empty. doc2 is always overwritten when a date is available.
                    If FKRelNec <> 0 Then

                        If doc = "" Then doc = "RELNEC_" & FKRelNec
                        ' The 0 in the second slot selects a lookup by FKRelNec; the SASE call
                        ' below swaps the slots. A returned date equal to 1 January 1900 leaves
                        ' doc2 empty. An empty doc2 makes the method return Nothing unless a later
                        ' step fills it.
                        Dim dadRelEncGestod As Date = controleRelNec.GetDataRelacaoNecessidades(FKRelNec, 0)
                        If dadRelEncGestod <> #1/1/1900#.Date Then
                            doc2 = UtilService.ToDDMMYYYY_ComTracos(dadRelEncGestod)
                        End If
                    ElseIf FKRelNecAse <> 0 Then
                        If doc = "" Then doc = "RELNEC_S_" & FKRelNecAse
                        Dim dadRelEncSase As Date = controleRelNec.GetDataRelacaoNecessidades(0, FKRelNecAse)
                        If dadRelEncSase <> #1/1/1900#.Date Then
                            doc2 = UtilService.ToDDMMYYYY_ComTracos(dadRelEncSase)
                        End If
                    ElseIf FKEncargo <> 0 Then
                        If doc = "" Then
                            ' Dictionary 0 maps an encargo key to a relation key. For example,
                            ' FKEncargo 57 mapped to 12 gives "RELNEC_12", and an unmapped 57
                            ' gives "RDF_57".
                            If LDictRelNEc_Encargo_FolhaCofre(0).ContainsKey(FKEncargo) Then
                                doc = "RELNEC_" & LDictRelNEc_Encargo_FolhaCofre(0)(FKEncargo)
                            Else
                                doc = "RDF_" & FKEncargo
                            End If
                        End If
                        ' Here any non-empty Data_Compromisso is parsed. The SASE branch below
                        ' instead requires at least 6 characters after trimming, so a value like
                        ' "--" is rejected there.
                        If FEncargo IsNot Nothing AndAlso FEncargo.Data_Compromisso <> "" Then
                            doc2 = UtilService.ToDDMMYYYY_ComTracos(UtilService.CDateMinha(FEncargo.Data_Compromisso))
                            ' A reversed encargo overrides tpDoc with "41" and marks the entry
                            ' "E". ConAga then comes from the entry of the encargo being reversed.
                            ' If FKAnulacao is nonzero, the final call still exports "A" instead
                            ' of "E".
                            If FEncargo._FKEncargoEstornado > 0 Then
                                tpDoc = "41"
                                dstlanc_regcofini = "E"
                                ConAga = GetNumLancamentoOrigemEstornoEncargo(Ano, FEncargo._FKEncargoEstornado, 0).Item1
                            Else
                                ' Only the first tuple whose Item1 equals the encargo key is used.
                                ' Its Item2 and Item3 replace the ConCL and CPCL values taken from
                                ' the future cancellations list.
                                If CompromissosEstornoFuturos IsNot Nothing AndAlso CompromissosEstornoFuturos.Count > 0 Then
                                    Dim compEstorno = CompromissosEstornoFuturos.FirstOrDefault(Function(x) x.Item1 = FKEncargo)
                                    If compEstorno IsNot Nothing Then
                                        ConCL = compEstorno.Item2
                                        CPCL = compEstorno.Item3
                                    End If
                                End If
                            End If
                        End If
                    ElseIf FKEncargoAse <> 0 Then
                        If doc = "" Then
                            If LDictRelNEc_Encargo_FolhaCofre(1).ContainsKey(FKEncargoAse) Then
                                doc = "RELNEC_S_" & LDictRelNEc_Encargo_FolhaCofre(1)(FKEncargoAse)
                            Else
                                doc = "RDF_S_" & FKEncargoAse
                            End If
                        End If
                        ' The SASE path sets doc2 and checks for reversal independently of each
                        ' other. A reversal is therefore detected even when the commitment date is
                        ' too short to use.
                        If FEncargo IsNot Nothing AndAlso Len(Trim(FEncargo.Data_Compromisso)) >= 6 Then
                            doc2 = UtilService.ToDDMMYYYY_ComTracos(UtilService.CDateMinha(FEncargo.Data_Compromisso))
                        End If
                        ' The reversal test reads _FKEncargoSaseEstornado and passes it in the
                        ' second key slot of GetNumLancamentoOrigemEstornoEncargo. The encargo
                        ' branch passes its key in the first slot.
                        If FEncargo IsNot Nothing AndAlso FEncargo._FKEncargoSaseEstornado > 0 Then
                            tpDoc = "41"
                            dstlanc_regcofini = "E"
                            ConAga = GetNumLancamentoOrigemEstornoEncargo(Ano, 0, FEncargo._FKEncargoSaseEstornado).Item1
                        Else
                            If CompromissosSaseEstornoFuturos IsNot Nothing AndAlso CompromissosSaseEstornoFuturos.Count > 0 Then
                                Dim compEstorno = CompromissosSaseEstornoFuturos.FirstOrDefault(Function(x) x.Item1 = FKEncargoAse)
                                If compEstorno IsNot Nothing Then
                                    ConCL = compEstorno.Item2
                                    CPCL = compEstorno.Item3
                                End If
                            End If
                        End If
                    End If
                    ' Only CodigoPOC "RDF" gets a due date: docadd is the invoice date plus 30
                    ' days, and OrigemDnSAntr records that 30. For example, an invoice dated the
                    ' 10th of a 31-day month gets the 9th of the next month.
                    If CodigoPOC = "RDF" Then
                        If dtfat <> "" Then
                            OrigemDnSAntr = 30
                            docadd = UtilService.ToDDMMYYYY_ComTracos(DateAdd(DateInterval.Day, 30, UtilService.CDateMinha(dtfat)))  'Data de Vencimento = Data do docmento origem +30
                        End If
                    End If
                ' RELNEC has no encargo fallback, so doc2 comes only from a relation date. Without
                ' FKRelNec or FKRelNecAse, the entry is dropped at the doc2 check.
                Case "RELNEC"
                    Fase = 3
                    Diario = "103"
                    tpDoc = "6"
                    If mtdoclanc = 0 Then
                        ' The amount is the sum of all movement credits rounded to two decimals.
                        ' Credits of 10.004 and 5.002 give 15.01.
                        mtdoclanc = Math.Round(LMov.Sum(Function(x) x._ValorCredito), 2)
                    End If
                    If FKRelNec <> 0 Then
                        If doc = "" Then doc = "RELNEC_" & FKRelNec
                        Dim dadRelEncGestod As Date = controleRelNec.GetDataRelacaoNecessidades(FKRelNec, 0)
                        If dadRelEncGestod <> #1/1/1900#.Date Then
                            doc2 = UtilService.ToDDMMYYYY_ComTracos(dadRelEncGestod)
                        End If
                    ElseIf FKRelNecAse <> 0 Then
                        If doc = "" Then doc = "RELNEC_S_" & FKRelNecAse
                        Dim dadRelEncSase As Date = controleRelNec.GetDataRelacaoNecessidades(0, FKRelNecAse)
                        If dadRelEncSase <> #1/1/1900#.Date Then
                            doc2 = UtilService.ToDDMMYYYY_ComTracos(dadRelEncSase)
                        End If
                    End If

                Case "FCPRDF", "FCPRDFSASE"
                    'Case "FCPRDF" REV 6 18/02/2022, foi acrescentada a rubrica 3
                    Fase = 13
                    Diario = "202"
                    ' The encargo found earlier by key is discarded. In this branch it is found
                    ' again only through the folha cofre keys, so its fields come from the
                    ' pay-sheet link.
                    FEncargo = Nothing
                    If FKFolhaCofre <> 0 Then
                        ' The list holds the given key plus, when a M_FolhaCofre row whose
                        ' FK_FolhaCofreInicial equals it is loaded (not IsNew), that row's PK. The
                        ' encargo is then searched by either value. For the non-ASE key, the
                        ' search runs only when that row exists.
                        Dim pksFolhasCofreEncargo As New List(Of Integer) From {FKFolhaCofre}
                        Dim LkUpFolhasCofre = New M_FolhaCofre(M_FolhaCofre.Columns.FK_FolhaCofreInicial, FKFolhaCofre)
                        If Not LkUpFolhasCofre.IsNew Then
                            pksFolhasCofreEncargo.Add(LkUpFolhasCofre.PK_FolhaCofre)
                            If LkUpFolhasCofre.DataLevantamentoHasValue Then
                                datalev = UtilService.ToDDMMYYYY_ComTracos(LkUpFolhasCofre.DataLevantamento)
                            End If
                            FEncargo = LDTOEnc.FirstOrDefault(Function(x) pksFolhasCofreEncargo.Contains(x.FK_FolhaCofre))

                            If FEncargo IsNot Nothing Then
                                If FEncargo.Data_AutorizacaoPag IsNot Nothing AndAlso Not ({"", "--"}.Contains(FEncargo.Data_AutorizacaoPag)) Then
                                    datautsas = UtilService.ToDDMMYYYY_ComTracos(UtilService.CDateMinha(FEncargo.Data_AutorizacaoPag))
                                    autsas = FEncargo.NumAutorizacao
                                End If
                            End If
                        End If
                    ElseIf FKFolhaCofreASE <> 0 Then
                        Dim pksFolhasCofreEncargoASE As New List(Of Integer) From {FKFolhaCofreASE}
                        ' The ASE lookup uses FolhaCofreMovimento by Fk_FolhaCofreMovimento.
                        ' Unlike the non-ASE path, the encargo search below runs even when no row
                        ' was loaded, and then matches only FKFolhaCofreASE itself.
                        Dim LkUpFolhasCofreASE = New FolhaCofreMovimento(FolhaCofreMovimento.Columns.Fk_FolhaCofreMovimento, FKFolhaCofreASE)
                        If Not LkUpFolhasCofreASE.IsNew Then
                            pksFolhasCofreEncargoASE.Add(LkUpFolhasCofreASE.Pk_FolhaCofreMovimento)
                            If LkUpFolhasCofreASE.DataMovimentoHasValue Then
                                datalev = UtilService.ToDDMMYYYY_ComTracos(LkUpFolhasCofreASE.DataMovimento)
                            End If
                        End If
                        FEncargo = LDTOEnc.FirstOrDefault(Function(x) pksFolhasCofreEncargoASE.Contains(x.FK_FolhaCofre))
                    End If

                    ' doc is chosen in this order: dictionary 2 by folha cofre key, dictionary 0
                    ' by the encargo's PK_Encargo, and finally "RDF_" plus that PK.
                    If FKFolhaCofre <> 0 Then
                        If FEncargo IsNot Nothing Then
                            If doc = "" Then
                                If LDictRelNEc_Encargo_FolhaCofre(2).ContainsKey(FKFolhaCofre) Then
                                    doc = "RELNEC_" & LDictRelNEc_Encargo_FolhaCofre(2)(FKFolhaCofre)
                                ElseIf LDictRelNEc_Encargo_FolhaCofre(0).ContainsKey(FEncargo.PK_Encargo) Then
                                    doc = "RELNEC_" & LDictRelNEc_Encargo_FolhaCofre(0)(FEncargo.PK_Encargo)
                                Else
                                    doc = "RDF_" & FEncargo.PK_Encargo
                                End If
                            End If
                            doc3 = FEncargo.Numero_FolhaCofre
                            ' FK_TipoPagamento 1 gives tpDoc "18". Types 2 and 3 give "19" and
                            ' take DocOrig_1am from the M_FolhaCofre of the encargo. Any other
                            ' type leaves tpDoc as passed in.
                            Select Case FEncargo.FK_TipoPagamento
                                Case 1 'Débito
                                    tpDoc = "18"
                                Case 2, 3 'OP , transferência (associar com a conta bancária por defeito da escola)
                                    tpDoc = "19"
                                    Dim FolhaCofre As New M_FolhaCofre(FEncargo.FK_FolhaCofre)
                                    If Not FolhaCofre.IsNew Then
                                        DocOrig_1am = FolhaCofre.NumMovimento
                                    End If
                            End Select
                            ' The payment date feeds both DataPag and doc2, so a folha cofre with
                            ' an encargo always passes the doc2 check.
                            DataPag = UtilService.ToDDMMYYYY_ComTracos(UtilService.CDateMinha(FEncargo.Data_Pagamento))
                            doc2 = DataPag
                            Valor_Doc = FEncargo.Valor_TotalComIva
                        Else
                            ' With no live encargo, the data comes from the deleted folha cofre
                            ' record whose _FKFolhaCofre matches. If that record or its _Encargo
                            ' is missing, doc2 stays empty and the method returns Nothing.
                            Dim Result As DTOFolhaCofreApagada = LDTOFolhaCofreApag.FirstOrDefault(Function(Fol) Fol._FKFolhaCofre = FKFolhaCofre)
                            If Result IsNot Nothing Then
                                If Result._Encargo IsNot Nothing Then
                                    If Result._DataLevantamento <> "" Then datalev = UtilService.ToDDMMYYYY_ComTracos(UtilService.CDateMinha(Result._DataLevantamento))
                                    If Result._Encargo._DataAutorizacaoPagamento <> "" Then datautsas = UtilService.ToDDMMYYYY_ComTracos(UtilService.CDateMinha(Result._Encargo._DataAutorizacaoPagamento))
                                    autsas = Result._Encargo._NumeroAutorizacaoPag
                                    If doc = "" Then
                                        If Result._Encargo._FKRelNecessidades <> 0 Then
                                            doc = "RELNEC_" & Result._Encargo._FKRelNecessidades
                                        Else
                                            doc = "RDF_" & Result._Encargo._FKEncargo
                                        End If
                                    End If
                                    ' cab and proc follow the same rule as earlier: they are
                                    ' filled only while still empty (proc also while "0") and only
                                    ' from nonzero values on the deleted record.
                                    If cab = "" AndAlso Result._Encargo._NumeroRelNecessidades <> 0 Then
                                        cab = Result._Encargo._NumeroRelNecessidades
                                    End If
                                    If {"", "0"}.Contains(proc) AndAlso Result._Encargo._NumeroRDF <> 0 Then
                                        proc = Result._Encargo._NumeroRDF
                                    End If
                                    doc3 = Result._NumeroDocumento
                                    Select Case Result._FKTipoMovimentoFolhaCofre
                                        Case 1 ' Débito
                                            tpDoc = "18"
                                        Case 2, 3
                                            tpDoc = "19" ' OP , transferência
                                            DocOrig_1am = Result._NumeroMovimentoBancario
                                    End Select
                                    DataPag = UtilService.ToDDMMYYYY_ComTracos(Result._DataFolhaCofre)
                                    doc2 = DataPag
                                    ' Valor_Doc is the school credit if nonzero, otherwise the
                                    ' cash debit. A credit of 0 with a debit of 80 gives 80.
                                    Valor_Doc = If(Result._EscolaCredito <> 0, Result._EscolaCredito, Result._CaixaDebito)
                                End If
                            End If
                        End If
                    ElseIf FKFolhaCofreASE <> 0 Then

                        ' In the ASE path, doc is chosen from dictionary 3 by FKFolhaCofreASE,
                        ' then dictionary 1 by the encargo's FKEncargoSASE, then "RDF_S_" plus
                        ' FKEncargoSASE.
                        If FEncargo IsNot Nothing Then
                            If doc = "" Then
                                If LDictRelNEc_Encargo_FolhaCofre(3).ContainsKey(FKFolhaCofreASE) Then
                                    doc = "RELNEC_S_" & LDictRelNEc_Encargo_FolhaCofre(3)(FKFolhaCofreASE)
                                ElseIf LDictRelNEc_Encargo_FolhaCofre(1).ContainsKey(FEncargo.FKEncargoSASE) Then
                                    doc = "RELNEC_S_" & LDictRelNEc_Encargo_FolhaCofre(1)(FEncargo.FKEncargoSASE)
                                Else
                                    doc = "RDF_S_" & FEncargo.FKEncargoSASE
                                End If
                            End If
                            doc3 = FEncargo.Numero_FolhaCofre
                            ' The SASE payment types 7, 8 and 9 map to tpDoc "18", "19" and "19".
                            ' Only type 9 also resolves DocOrig_1am. It does so in two lookups:
                            ' D_RegistoFolhaCofreMovimentoASE by the encargo's FK_FolhaCofre, then
                            ' that row's M_FolhaCofre.
                            Select Case FEncargo.FK_TipoPagamento
                                Case 7 'Débito SASE
                                    tpDoc = "18"
                                Case 8 'OP SASE
                                    tpDoc = "19"
                                Case 9 'TA SASE
                                    tpDoc = "19"
                                    Dim DFolhaCofre As New D_RegistoFolhaCofreMovimentoASE(D_RegistoFolhaCofreMovimentoASE.Columns.FK_FolhaCofreMovimentoASE, FEncargo.FK_FolhaCofre)
                                    Dim MFolhaCofre As New M_FolhaCofre(DFolhaCofre.FK_FolhaCofre)
                                    If Not MFolhaCofre.IsNew Then
                                        DocOrig_1am = MFolhaCofre.NumMovimento
                                    End If
                            End Select
                            ' Removing dashes turns a placeholder such as "--" into "". The
                            ' payment date is then taken from the deleted folha cofre record
                            ' linked through D_RegistoFolhaCofreMovimentoASE. If none is found,
                            ' DataPag and doc2 stay empty.
                            If Trim(Replace(FEncargo.Data_Pagamento, "-", "")) = "" Then
                                Dim Dfc = New D_RegistoFolhaCofreMovimentoASE(D_RegistoFolhaCofreMovimentoASE.Columns.FK_FolhaCofreMovimentoASE, FKFolhaCofreASE)
                                Dim FolhaCofreData = LDTOFolhaCofreApag.FirstOrDefault(Function(Fol) Fol._FKFolhaCofre = Dfc.FK_FolhaCofre)
                                If FolhaCofreData IsNot Nothing Then
                                    DataPag = UtilService.ToDDMMYYYY_ComTracos(FolhaCofreData._DataFolhaCofre)
                                End If
                            Else
                                DataPag = UtilService.ToDDMMYYYY_ComTracos(UtilService.CDateMinha(FEncargo.Data_Pagamento))
                            End If
                            doc2 = DataPag
                            Valor_Doc = FEncargo.Valor_TotalComIva
                        Else
                            ' This matches on _FKFolhaCofreASE instead of _FKFolhaCofre. Otherwise
                            ' it mirrors the non-ASE deleted-record fallback, but with "RELNEC_S_"
                            ' and "RDF_S_" prefixes.
                            Dim Result As DTOFolhaCofreApagada = LDTOFolhaCofreApag.FirstOrDefault(Function(Fol) Fol._FKFolhaCofreASE = FKFolhaCofreASE)
                            If Result IsNot Nothing Then
                                If Result._Encargo IsNot Nothing Then
                                    If Result._DataLevantamento <> "" Then datalev = UtilService.ToDDMMYYYY_ComTracos(UtilService.CDateMinha(Result._DataLevantamento))
                                    If Result._Encargo._DataAutorizacaoPagamento <> "" Then datautsas = UtilService.ToDDMMYYYY_ComTracos(UtilService.CDateMinha(Result._Encargo._DataAutorizacaoPagamento))
                                    autsas = Result._Encargo._NumeroAutorizacaoPag
                                    If doc = "" Then
                                        If Result._Encargo._FKRelNecessidades <> 0 Then
                                            doc = "RELNEC_S_" & Result._Encargo._FKRelNecessidades
                                        Else
                                            doc = "RDF_S_" & Result._Encargo._FKEncargo
                                        End If
                                    End If
                                    If cab = "" AndAlso Result._Encargo._NumeroRelNecessidades <> 0 Then
                                        cab = Result._Encargo._NumeroRelNecessidades
                                    End If
                                    If {"", "0"}.Contains(proc) AndAlso Result._Encargo._NumeroRDF <> 0 Then
                                        proc = Result._Encargo._NumeroRDF
                                    End If
                                    doc3 = Result._NumeroDocumento
                                    Select Case Result._FKTipoMovimentoFolhaCofre
                                        Case 1 ' Débito
                                            tpDoc = "18"
                                        Case 2, 3
                                            tpDoc = "19" 'OP , transferência
                                            DocOrig_1am = Result._NumeroMovimentoBancario
                                    End Select
                                    DataPag = UtilService.ToDDMMYYYY_ComTracos(Result._DataFolhaCofre)
                                    doc2 = DataPag
                                    Valor_Doc = If(Result._EscolaCredito <> 0, Result._EscolaCredito, Result._CaixaDebito)
                                End If
                            End If
                        End If

                    End If
                    ' MBLibertt is "S" only when the FKEncargo parameter appears in
                    ' LPKsEncFolhaCofreCompl. The encargo found through the folha cofre is not
                    ' what is tested here.
                    MBLibertt = "N"
                    If LPKsEncFolhaCofreCompl.Contains(FKEncargo) Then
                        MBLibertt = "S"
                    End If

            End Select
            Dim lPVrb As New List(Of PVrb)
            ' The comparison on a nullable NIF is false when it is Nothing, so FKRelNec2 becomes
            ' 9999 only for a NIF that has a nonzero value.
            If NIFFornecedor <> 0 Then FKRelNec2 = 9999
            ' This is the last exit before building the line. Every path that found no date for
            ' doc2 ends here with Nothing, including unknown CodigoPOC values.
            If doc2 = "" Then Return Nothing
            Dim ut As New UtilsExpMovimentos
            ' CheckValoresEmFalta receives every gathered field together with the previous
            ' exports, the cancellation data and the deleted-encargo log, before Get_PVRB consumes
            ' the same values.
            ut.CheckValoresEmFalta(doc, mtdoclanc, cab, comp, proc, fat, dtfat, MntEncargoLivre, NIFFornecedor, NacFornecedor, DicMovimentosExpAnteriores, NumLanc, PKLancamentoDeAnulacao, LDTOAnulacoes, EncApagadosLOG, FKEncargo, FKEncargoAse)
            ' NumLanc is passed twice, in the second and fourth slots. The status slot gets "A"
            ' for cancellations and otherwise dstlanc_regcofini, which is "E" for reversals or "".
            ' The list always holds this single PVrb.
            lPVrb.Add(Get_PVRB(LMov, NumLanc, Fase, NumLanc, Diario, tpDoc, doc2, mtdoclanc, cab, comp, proc, fat, dtfat, MntEncargoLivre, NIFFornecedor, NacFornecedor, FKRelNec2, OrigemDnSAntr, docadd, autsas, datautsas, doc3, DocOrig_1am, DataPag, MBLibertt, datalev, Valor_Doc, "", "", "", "", "", 0, VerbaBase, "", "", "", If(FKAnulacao <> 0, "A", dstlanc_regcofini), ConCL, CPCL, ConAga, "", ""))
            ' The PExp header repeats doc and doc2 from the line, together with AnoLetivo, Ano and
            ' tpExp.
            Dim exp As New ContabilidadeDAL.EXP_POCE.PExp(AnoLetivo, Ano, doc, doc2, tpExp, lPVrb)
            Return exp

        End Function

#End Region

    End Class
End Namespace
