' Builds the export record (PExp) for one accounting entry, using the entry's code (CodigoPOC) to
' decide which commitment, invoice, taxpayer, cancellation and cash-sheet fields are filled. From
' 2018 onward all work is handed to Get_PExp_RDF_V2. For earlier years the charge (Encargo) is
' resolved from the preloaded DTO lists, and its fields are turned into date strings and document
' numbers. The values are then passed to UtilsExpMovimentos.CheckValoresEmFalta, and a single PVrb
' built by Get_PVRB is wrapped in the returned PExp. Nothing is returned when a cancellation has
' no observation text, or when no reference date (DataRDF) could be found.
Imports SubSonic
Imports System.Data.SqlClient
Imports InovarDal
Imports InovarDal.DALSASE
Imports MilaLia.Core.Extensions
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.EXP_POCE
Imports ContabilidadeDAL.DALDTOs
Imports TribunalContasModels

Namespace DAL

    Partial Public Class ExpMovimentos

        ''' <summary>
        ''' Fase, Diario and tpDoc are passed ByVal, so assigning them below changes only what goes
        ''' to Get_PVRB, not the caller's variables. LDictRelNEc_Encargo_FolhaCofre is read at four
        ''' positions: 0 keyed by FKEncargo or charge PK, 1 by ASE charge keys, 2 by FKFolhaCofre
        ''' and 3 by FKFolhaCofreASE. DictFornc is read with the keys "F", "F_ASE", "A" and "P", and
        ''' each inner dictionary maps an id to a taxpayer-number text.
        ''' </summary>
        Private Function Get_PExp_RDF(Ano As Integer, AnoLetivo As String, NumLanc As Integer, LMov As List(Of DTOLancamentoContaPOC), FKRelNec As Integer, FKRelNecAse As Integer, FKEncargo As Integer, FKEncargoAse As Integer, CodigoPOC As String,
                                      DataPOC As Date, FKAnulacao As Integer, LPKsEncFolhaCofreCompl As List(Of Integer), FKFolhaCofre As Integer, FKFolhaCofreASE As Integer, tpExp As String, Fase As Integer?, Diario As String, tpDoc As String,
                                      LDTOEnc As List(Of DTOEncargo), LDTOAnulacoes As List(Of DTOLancamentoContaPOC), LDTOAnulacoesFuturas As List(Of DTOLancamentoContaPOC), DictFornc As Dictionary(Of String, Dictionary(Of Integer, String)),
                                      LDictRelNEc_Encargo_FolhaCofre As List(Of Dictionary(Of Integer, Integer)), LDTOFolhaCofreApag As List(Of DTOFolhaCofreApagada), LancamentoRDFMisto As Boolean,
                                      CompromissosEstornoFuturos As List(Of Tuple(Of Integer, String, String)), CompromissosSaseEstornoFuturos As List(Of Tuple(Of Integer, String, String)),
                                      DicMovimentosExpAnteriores As List(Of JS_Movimento), PKLancamentoDeAnulacao As Integer, EncApagadosLOG As DataTable,
                                      LDTOExtra As List(Of DTOLancamentoContaPOCExtra)) As PExp

            Dim NumeroRelNec, CCabimento As String
            Dim NumeroCompromisso, NumeroRDF, NumFatura, NumeroAutorizacao As String
            ' Every date is kept as text returned by ToDDMMYYYY_ComTracos, and an empty string
            ' marks a date that was not found; the later checks rely on that.
            Dim DataRDF, DataFatura, DataAutorizacao, DataAnuRDF, DataFolhaCofre, DToc, DataLevantamento, PrazoPagamento As String

            ' nContribuinte stays Nothing unless nine digits are found, and
            ' TestePreCOntroloInterno depends on it staying Nothing in that case (see the test
            ' before the PVrb list).
            Dim nContribuinte, TestePreCOntroloInterno, NumberPrazoPagamento As Nullable(Of Integer)
            Dim ValorRDF, ValorFatura As Double
            Dim Obs As String
            Dim NumMovimento1 As String
            Dim NumAnuRDF, NumeroFolhaCofre, tpMov, PorvisaoEncargo As String
            Dim ValorMovimento As Double

            Dim ObjRelNec As New RelacaoNecessidadesService
            Dim ObjConta As New ContasService

            ' The string fields start as "" because later steps test them against "" to decide
            ' fallbacks, and to decide whether anything is exported at all.
            NumeroRelNec = ""
            CCabimento = ""
            DataRDF = ""
            NumeroCompromisso = ""
            NumeroRDF = ""
            NumFatura = ""
            DataFatura = ""
            NumeroAutorizacao = ""
            DataAutorizacao = ""
            ValorRDF = 0
            ValorFatura = 0
            NumberPrazoPagamento = Nothing
            Obs = ""
            NumMovimento1 = ""
            NumAnuRDF = ""
            DataAnuRDF = ""
            NumeroFolhaCofre = ""
            tpMov = ""
            DataFolhaCofre = ""
            DToc = ""
            DataLevantamento = ""
            PrazoPagamento = ""
            ValorMovimento = 0
            PorvisaoEncargo = ""


            ' Everything after this branch applies only to years before 2018; the V2 call also
            ' receives the class field _DTNumeroCabimentoRelNec.
            If Ano >= 2018 Then

                Return Get_PExp_RDF_V2(Ano, AnoLetivo, NumLanc, LMov, FKRelNec, FKRelNecAse, FKEncargo, FKEncargoAse, CodigoPOC,
                                  DataPOC, FKAnulacao, LPKsEncFolhaCofreCompl, FKFolhaCofre, FKFolhaCofreASE, tpExp, Fase, Diario, tpDoc,
                                  LDTOEnc, LDTOAnulacoes, LDTOAnulacoesFuturas, DictFornc, LDictRelNEc_Encargo_FolhaCofre, LDTOFolhaCofreApag, LancamentoRDFMisto, CompromissosEstornoFuturos,
                                  CompromissosSaseEstornoFuturos, DicMovimentosExpAnteriores, PKLancamentoDeAnulacao, EncApagadosLOG, _DTNumeroCabimentoRelNec,
                                  LDTOExtra)
            Else

                ' FKEncargo takes priority, and FKEncargoAse is used only when FKEncargo is zero;
                ' both are matched against PK_Encargo in the same list. For example, FKEncargo 0
                ' and FKEncargoAse 57 pick the first DTO with PK_Encargo 57, and two zero keys
                ' leave Encargo as Nothing.
                Dim Encargo = If(FKEncargo <> 0, LDTOEnc.FirstOrDefault(Function(x) x.PK_Encargo = FKEncargo), If(FKEncargoAse <> 0, LDTOEnc.FirstOrDefault(Function(x) x.PK_Encargo = FKEncargoAse), Nothing))

                If FKRelNec <> 0 OrElse FKRelNecAse <> 0 Then
                    ' This first lookup uses only the relation-of-needs keys. The charge keys are
                    ' tried at the RDF-number step below, and deleted cash sheets can still supply
                    ' a value later if this remains "".
                    CCabimento = ObjRelNec.GetNumeroCabimento_IGEFE(Ano, _DTNumeroCabimentoRelNec, FKRelNec, FKRelNecAse, 0, 0)
                End If

                If Encargo IsNot Nothing Then
                    NumeroCompromisso = Encargo.Numero_Compromisso
                    ' NumeroRDF stays "" for a zero RDF number, which lets the deleted cash-sheet
                    ' fallback fill it later.
                    If Encargo.Numero_RDF <> 0 Then
                        NumeroRDF = Encargo.Numero_RDF
                    End If
                    NumFatura = Encargo.Numero_Fatura

                    ' Both "" and "--" count as no invoice date.
                    If Not Encargo.Data_Fatura Is Nothing AndAlso Not New String() {"", "--"}.Contains(Encargo.Data_Fatura) Then
                        DataFatura = ToDDMMYYYY_ComTracos(CDateMinha(Encargo.Data_Fatura))
                    End If

                    ValorFatura = Encargo.Valor_TotalComIva

                    ' The invoice fallbacks, the second cabimento lookup and the taxpayer lookup
                    ' run only for charges with a nonzero RDF number. For example, PK_Encargo 812
                    ' with a blank Numero_Fatura gets "F_812", and a blank invoice date is
                    ' replaced by Data_RDF.
                    If Encargo.Numero_RDF <> 0 Then
                        If Trim(NumFatura) = "" Then
                            NumFatura = "F_" & Encargo.PK_Encargo
                        End If
                        If DataFatura = "" Then
                            DataFatura = ToDDMMYYYY_ComTracos(CDateMinha(Encargo.Data_RDF))
                        End If
                        If CCabimento = "" Then
                            CCabimento = ObjRelNec.GetNumeroCabimento_IGEFE(Ano, _DTNumeroCabimentoRelNec, 0, 0, FKEncargo, FKEncargoAse)
                        End If
                        If Encargo.FK_Fornecedor <> 0 Then

                            ' The cases are tested in order and the first true one wins. A charge
                            ' with FKEncargoSASE > 0 uses the "F_ASE" dictionary, keyed by
                            ' FK_Fornecedor, even if it also has a student or staff supplier. The
                            ' student and staff branches are reached only when FK_Fornecedor is
                            ' nonzero as well.
                            Select Case True
                                Case Encargo.FKEncargoSASE > 0
                                    If DictFornc("F_ASE").ContainsKey(Encargo.FK_Fornecedor) Then
                                        Dim NumContribuinteTemp As String = DictFornc("F_ASE")(Encargo.FK_Fornecedor)
                                        ' The length check is on the extracted digits, which are
                                        ' then cut to nine, so "PT 501 234 567" gives 501234567.
                                        If NumContribuinteTemp <> "" AndAlso StringExt.ExtractDigits(NumContribuinteTemp).Length >= 9 Then
                                            ' Left returns text that is converted to the Integer?
                                            ' on assignment; nine digits always fit, since
                                            ' 999,999,999 is below Integer.MaxValue.
                                            nContribuinte = Left(StringExt.ExtractDigits(NumContribuinteTemp), 9)
                                        End If
                                    End If
                                Case Encargo.FK_AlunoFornecedor > 0
                                    If DictFornc("A").ContainsKey(Encargo.FK_AlunoFornecedor) Then
                                        Dim NumContribuinteTemp As String = DictFornc("A")(Encargo.FK_AlunoFornecedor)
                                        If NumContribuinteTemp <> "" AndAlso StringExt.ExtractDigits(NumContribuinteTemp).Length >= 9 Then
                                            nContribuinte = Left(StringExt.ExtractDigits(NumContribuinteTemp), 9)
                                        End If
                                    End If
                                Case Encargo.FK_PessoalFornecedor > 0
                                    If DictFornc("P").ContainsKey(Encargo.FK_PessoalFornecedor) Then
                                        Dim NumContribuinteTemp As String = DictFornc("P")(Encargo.FK_PessoalFornecedor)
                                        If NumContribuinteTemp <> "" AndAlso StringExt.ExtractDigits(NumContribuinteTemp).Length >= 9 Then
                                            nContribuinte = Left(StringExt.ExtractDigits(NumContribuinteTemp), 9)
                                        End If
                                    End If
                                Case Else
                                    If DictFornc("F").ContainsKey(Encargo.FK_Fornecedor) Then
                                        Dim NumContribuinteTemp As String = DictFornc("F")(Encargo.FK_Fornecedor)
                                        If NumContribuinteTemp <> "" AndAlso StringExt.ExtractDigits(NumContribuinteTemp).Length >= 9 Then
                                            nContribuinte = Left(StringExt.ExtractDigits(NumContribuinteTemp), 9)
                                        End If
                                    End If
                            End Select

                            ' DToc stays "" when the number is missing, zero or 999999999.
                            If nContribuinte > 0 AndAlso nContribuinte <> 999999999 Then
                                DToc = "PT"
                            End If

                        End If
                    End If
                End If

                ' Holds a (text, text) result, reused first for the future-cancellation lookup and
                ' later for the origin of a reversed charge.
                Dim ContaPOC_Autorizacao As Tuple(Of String, String) = Nothing

                ' A nonzero FKAnulacao marks a cancellation entry: its text comes from Item1 of
                ' GetDadosAnulacao over LDTOAnulacoes, and an empty result means the entry is not
                ' exported.
                If FKAnulacao <> 0 Then
                    Obs = GetDadosAnulacao(LDTOAnulacoes, FKAnulacao, 0).Item1
                    If Obs = "" Then
                        Return Nothing
                    End If
                Else
                    ' Future cancellations are matched on the key of the first movement, so LMov
                    ' must hold at least one movement here. Item1 becomes the cancellation date
                    ' and Item2 its number, though a pending reversal of the same charge can
                    ' overwrite both below.
                    ContaPOC_Autorizacao = GetDadosAnulacao(LDTOAnulacoesFuturas, 0, LMov.Item(0)._PKLancamentoConta)
                    DataAnuRDF = ContaPOC_Autorizacao.Item1
                    NumAnuRDF = ContaPOC_Autorizacao.Item2
                End If

                ' Only the codes handled here ever set DataRDF. Any other code keeps the passed
                ' Fase, Diario and tpDoc, leaves DataRDF as "", and so makes the function return
                ' Nothing.
                Select Case CodigoPOC
                    Case "RDF", "RDFAUT", "RDFRELNEC", "RDFLIBERTMONT"

                        ' The value defaults to the charge's total with VAT and is replaced by a
                        ' movement's amount when an account on prefix "252" (RDFAUT) or "026" (the
                        ' other RDF codes) exists.
                        ValorRDF = ValorFatura

                        If CodigoPOC = "RDFAUT" Then

                            Fase = 9
                            Diario = "105"
                            tpDoc = "14"

                            ' The first movement on a "252" account supplies the value, taking its
                            ' debit unless that is zero. For example, debit 0 and credit 150.25
                            ' gives 150.25.
                            Dim movContaValor = LMov.FirstOrDefault(Function(x) x._ContaPOC.StartsWith("252"))
                            If movContaValor IsNot Nothing Then
                                ValorRDF = If(movContaValor._ValorDebito <> 0, movContaValor._ValorDebito, movContaValor._ValorCredito)
                            End If

                            If Encargo IsNot Nothing AndAlso Encargo.Data_AutorizacaoPag IsNot Nothing AndAlso Not New String() {"", "--"}.Contains(Encargo.Data_AutorizacaoPag) Then
                                DataAutorizacao = ToDDMMYYYY_ComTracos(CDateMinha(Encargo.Data_AutorizacaoPag))
                                NumeroAutorizacao = Encargo.NumAutorizacao
                            End If
                        Else

                            ' Without a charge key, the Fase, Diario and tpDoc passed in are kept
                            ' for these codes.
                            If FKEncargo <> 0 OrElse FKEncargoAse <> 0 Then
                                Select Case CodigoPOC
                                    Case "RDFRELNEC"
                                        ' A mixed entry changes Fase, Diario and tpDoc only when
                                        ' the invoice number is not blank; otherwise the passed
                                        ' values stay.
                                        If LancamentoRDFMisto Then
                                            If Trim(NumFatura) <> "" Then
                                                Fase = 8
                                                ' Any account starting with "3" gives "221"; failing
                                                ' that, any starting with "4" gives "231"; otherwise
                                                ' "242". For example, movements on 026 and 42x
                                                ' accounts give "231".
                                                Diario = If(LMov.Exists(Function(x) x._ContaPOC.StartsWith("3")), "221", If(LMov.Exists(Function(x) x._ContaPOC.StartsWith("4")), "231", "242"))
                                                tpDoc = "9"
                                            End If
                                        Else
                                            Fase = 4
                                            Diario = "104"
                                            tpDoc = "7"
                                        End If
                                    Case "RDF"
                                        Fase = 6
                                        Diario = If(LMov.Exists(Function(x) x._ContaPOC.StartsWith("3")), "221", If(LMov.Exists(Function(x) x._ContaPOC.StartsWith("4")), "231", "242"))
                                        tpDoc = "10"
                                    Case "RDFLIBERTMONT"
                                        Fase = 6
                                        Diario = "291"
                                        tpDoc = "44"
                                End Select
                            End If

                            ' The first movement on a "026" account supplies the value, debit
                            ' first, as in the RDFAUT branch.
                            Dim movContaValor = LMov.FirstOrDefault(Function(x) x._ContaPOC.StartsWith("026"))
                            If movContaValor IsNot Nothing Then
                                ValorRDF = If(movContaValor._ValorDebito <> 0, movContaValor._ValorDebito, movContaValor._ValorCredito)
                            End If
                        End If

                        ' The number comes from the first nonzero key in the order FKRelNec,
                        ' FKRelNecAse, FKEncargo, FKEncargoAse. Keys from the ASE side get the
                        ' "_S_" infix, so relation 12 gives "RELNEC_12" and ASE relation 12 gives
                        ' "RELNEC_S_12".
                        If FKRelNec <> 0 Then
                            NumeroRelNec = "RELNEC_" & FKRelNec
                            Dim DataRelNec As Date = ObjRelNec.GetDataRelacaoNecessidades(FKRelNec, 0)
                            ' A result of 1 January 1900 is treated as no date, so DataRDF stays
                            ' "" and the entry is not exported.
                            If DataRelNec <> New Date(1900, 1, 1).Date Then
                                DataRDF = ToDDMMYYYY_ComTracos(DataRelNec)
                            End If
                        ElseIf FKRelNecAse <> 0 Then
                            NumeroRelNec = "RELNEC_S_" & FKRelNecAse
                            Dim DataRelNec As Date = ObjRelNec.GetDataRelacaoNecessidades(0, FKRelNecAse)
                            If DataRelNec <> New Date(1900, 1, 1).Date Then
                                DataRDF = ToDDMMYYYY_ComTracos(DataRelNec)
                            End If
                        ElseIf FKEncargo <> 0 Then
                            ' A charge linked to a relation of needs through position 0 takes that
                            ' relation's number. For example, FKEncargo 40 mapped to 7 gives
                            ' "RELNEC_7", while an unmapped 40 gives "RDF_40".
                            If LDictRelNEc_Encargo_FolhaCofre(0).ContainsKey(FKEncargo) Then
                                NumeroRelNec = "RELNEC_" & LDictRelNEc_Encargo_FolhaCofre(0)(FKEncargo)
                            Else
                                NumeroRelNec = "RDF_" & FKEncargo
                            End If
                            ' DataRDF is set here only when the charge was found and has a
                            ' commitment date; otherwise this branch yields no export.
                            If Encargo IsNot Nothing AndAlso Encargo.Data_Compromisso <> "" Then
                                DataRDF = ToDDMMYYYY_ComTracos(CDateMinha(Encargo.Data_Compromisso))
                                ' A charge that reverses another one gets tpDoc "41" and the
                                ' marker "E", which reaches Get_PVRB unless FKAnulacao turns it
                                ' into "A". The observation comes from Item1 of the origin lookup.
                                If Encargo._FKEncargoEstornado > 0 Then
                                    tpDoc = "41"
                                    PorvisaoEncargo = "E"
                                    ContaPOC_Autorizacao = GetNumLancamentoOrigemEstornoEncargo(Ano, Encargo._FKEncargoEstornado, 0)
                                    Obs = ContaPOC_Autorizacao.Item1
                                Else
                                    ' A pending future reversal of this charge, the first tuple
                                    ' whose Item1 equals FKEncargo, overrides the cancellation
                                    ' date (Item2) and number (Item3) set from the movement
                                    ' lookup.
                                    If CompromissosEstornoFuturos IsNot Nothing AndAlso CompromissosEstornoFuturos.Count > 0 Then
                                        Dim CreditoEstornoFuturo = CompromissosEstornoFuturos.FirstOrDefault(Function(x) x.Item1 = FKEncargo)
                                        If CreditoEstornoFuturo IsNot Nothing Then
                                            DataAnuRDF = CreditoEstornoFuturo.Item2
                                            NumAnuRDF = CreditoEstornoFuturo.Item3
                                        End If
                                    End If
                                End If
                            End If
                        ElseIf FKEncargoAse <> 0 Then
                            If LDictRelNEc_Encargo_FolhaCofre(1).ContainsKey(FKEncargoAse) Then
                                NumeroRelNec = "RELNEC_S_" & LDictRelNEc_Encargo_FolhaCofre(1)(FKEncargoAse)
                            Else
                                NumeroRelNec = "RDF_S_" & FKEncargoAse
                            End If
                            ' The ASE branch requires a trimmed commitment date of at least six
                            ' characters, and unlike the FKEncargo branch it checks for reversal
                            ' even when that date is missing.
                            If Encargo IsNot Nothing AndAlso Len(Trim(Encargo.Data_Compromisso)) >= 6 Then
                                DataRDF = ToDDMMYYYY_ComTracos(CDateMinha(Encargo.Data_Compromisso))
                            End If
                            If Encargo IsNot Nothing AndAlso Encargo._FKEncargoSaseEstornado > 0 Then
                                tpDoc = "41"
                                PorvisaoEncargo = "E"
                                ContaPOC_Autorizacao = GetNumLancamentoOrigemEstornoEncargo(Ano, 0, Encargo._FKEncargoSaseEstornado)
                                Obs = ContaPOC_Autorizacao.Item1
                            Else
                                If CompromissosSaseEstornoFuturos IsNot Nothing AndAlso CompromissosSaseEstornoFuturos.Count > 0 Then
                                    Dim CreditoEstornoFuturo = CompromissosSaseEstornoFuturos.FirstOrDefault(Function(x) x.Item1 = FKEncargoAse)
                                    If CreditoEstornoFuturo IsNot Nothing Then
                                        DataAnuRDF = CreditoEstornoFuturo.Item2
                                        NumAnuRDF = CreditoEstornoFuturo.Item3
                                    End If
                                End If
                            End If
                        End If

                        ' Only plain "RDF" entries with an invoice date get a 30-day payment term.
                        ' For example, an invoice dated 15-01 gives a due date of 14-02.
                        If CodigoPOC = "RDF" AndAlso Not DataFatura = "" Then
                            NumberPrazoPagamento = 30
                            PrazoPagamento = ToDDMMYYYY_ComTracos(DateAdd(DateInterval.Day, 30, CDateMinha(DataFatura)))
                        End If

                    Case "RELNEC"

                        Fase = 3
                        Diario = "103"
                        tpDoc = "6"

                        ' Only credits are summed, rounded to two places: credits of 120.40 and
                        ' 30.10 give 150.50.
                        ValorRDF = Math.Round(LMov.Sum(Function(x) x._ValorCredito), 2)

                        ' With neither relation key set, DataRDF stays "" and a RELNEC entry is
                        ' not exported.
                        If FKRelNec <> 0 Then
                            NumeroRelNec = "RELNEC_" & FKRelNec
                            Dim pkd As Date = ObjRelNec.GetDataRelacaoNecessidades(FKRelNec, 0)
                            If pkd <> New Date(1900, 1, 1).Date Then
                                DataRDF = ToDDMMYYYY_ComTracos(pkd)
                            End If
                        ElseIf FKRelNecAse <> 0 Then
                            NumeroRelNec = "RELNEC_S_" & FKRelNecAse
                            Dim pkp As Date = ObjRelNec.GetDataRelacaoNecessidades(0, FKRelNecAse)
                            If pkp <> New Date(1900, 1, 1).Date Then
                                DataRDF = ToDDMMYYYY_ComTracos(pkp)
                            End If
                        End If

                    Case "FCPRDF", "FCPRDFSASE"

                        Fase = 13
                        Diario = "202"
                        ' The charge resolved at the start is dropped, but the invoice and
                        ' taxpayer fields already derived from it are kept. The charge is searched
                        ' for again through its cash-sheet key.
                        Encargo = Nothing

                        If FKFolhaCofre <> 0 Then

                            Dim LPKsValidos As New List(Of Integer)
                            LPKsValidos.Add(FKFolhaCofre)

                            ' The sheet row is looked up by FK_FolhaCofreInicial; IsNew means no
                            ' row was found. In that case this branch never searches for a charge
                            ' and Encargo stays Nothing, so the deleted-sheet fallback below is
                            ' used.
                            Dim FCPrincipal As New M_FolhaCofre(M_FolhaCofre.Columns.FK_FolhaCofreInicial, FKFolhaCofre)
                            If Not FCPrincipal.IsNew Then
                                LPKsValidos.Add(FCPrincipal.PK_FolhaCofre)
                                ' The withdrawal date is taken from the follow-up sheet, the one
                                ' whose FK_FolhaCofreInicial equals FKFolhaCofre.
                                If FCPrincipal.DataLevantamentoHasValue Then DataLevantamento = ToDDMMYYYY_ComTracos(FCPrincipal.DataLevantamento)

                                ' The charge is matched on either the given sheet key or the
                                ' follow-up sheet's key.
                                Encargo = LDTOEnc.FirstOrDefault(Function(x) LPKsValidos.Contains(x.FK_FolhaCofre))
                                If Encargo IsNot Nothing AndAlso Encargo.Data_AutorizacaoPag IsNot Nothing AndAlso Not New String() {"", "--"}.Contains(Encargo.Data_AutorizacaoPag) Then
                                    DataAutorizacao = ToDDMMYYYY_ComTracos(CDateMinha(Encargo.Data_AutorizacaoPag))
                                    NumeroAutorizacao = Encargo.NumAutorizacao
                                End If
                            End If

                        ElseIf FKFolhaCofreASE <> 0 Then


                            Dim LPKsValidos As New List(Of Integer)
                            LPKsValidos.Add(FKFolhaCofreASE)

                            ' In the ASE branch the charge search runs even when no follow-up
                            ' movement exists, using only FKFolhaCofreASE.
                            Dim FCPrincipal As New FolhaCofreMovimento(FolhaCofreMovimento.Columns.Fk_FolhaCofreMovimento, FKFolhaCofreASE)
                            If Not FCPrincipal.IsNew Then
                                LPKsValidos.Add(FCPrincipal.Pk_FolhaCofreMovimento)
                                If FCPrincipal.DataMovimentoHasValue Then DataLevantamento = ToDDMMYYYY_ComTracos(FCPrincipal.DataMovimento)
                            End If

                            Encargo = LDTOEnc.FirstOrDefault(Function(x) LPKsValidos.Contains(x.FK_FolhaCofre))
                        End If

                        ' Data comes from the charge when one was found, and otherwise from the
                        ' deleted-sheet snapshot; with neither, DataRDF stays "" and nothing is
                        ' exported.
                        If FKFolhaCofre <> 0 Then
                            If Encargo IsNot Nothing Then
                                ' The relation number is looked up first at position 2 by sheet
                                ' key, then at position 0 by charge PK, and is otherwise built as
                                ' "RDF_" plus the PK.
                                If LDictRelNEc_Encargo_FolhaCofre(2).ContainsKey(FKFolhaCofre) Then
                                    NumeroRelNec = "RELNEC_" & LDictRelNEc_Encargo_FolhaCofre(2)(FKFolhaCofre)
                                ElseIf LDictRelNEc_Encargo_FolhaCofre(0).ContainsKey(Encargo.PK_Encargo) Then
                                    NumeroRelNec = "RELNEC_" & LDictRelNEc_Encargo_FolhaCofre(0)(Encargo.PK_Encargo)
                                Else
                                    NumeroRelNec = "RDF_" & Encargo.PK_Encargo
                                End If

                                NumeroFolhaCofre = Encargo.Numero_FolhaCofre
                                ' Payment type 1 gives tpDoc "18" and types 2 and 3 give "19" plus
                                ' the movement number of the charge's sheet; other types keep the
                                ' passed tpDoc.
                                Select Case Encargo.FK_TipoPagamento
                                    Case 1
                                        tpDoc = "18"
                                    Case 2, 3
                                        tpDoc = "19"
                                        Dim FolhaCofre = New M_FolhaCofre(Encargo.FK_FolhaCofre)
                                        If Not FolhaCofre.IsNew Then
                                            NumMovimento1 = FolhaCofre.NumMovimento
                                        End If
                                End Select
                                ' The reference date of a cash-sheet entry is its payment date,
                                ' and the movement value is the charge's total with VAT.
                                DataFolhaCofre = ToDDMMYYYY_ComTracos(CDateMinha(Encargo.Data_Pagamento))
                                DataRDF = DataFolhaCofre
                                ValorMovimento = Encargo.Valor_TotalComIva
                            Else
                                ' The snapshot of a deleted sheet is used only when it still
                                ' carries its charge. Its value is the school credit, or the cash
                                ' debit when the credit is zero.
                                Dim FCApag = LDTOFolhaCofreApag.FirstOrDefault(Function(x) x._FKFolhaCofre = FKFolhaCofre)
                                If FCApag IsNot Nothing Then
                                    If FCApag._Encargo IsNot Nothing Then
                                        If FCApag._DataLevantamento <> "" Then DataLevantamento = ToDDMMYYYY_ComTracos(CDateMinha(FCApag._DataLevantamento))
                                        If FCApag._Encargo._DataAutorizacaoPagamento <> "" Then DataAutorizacao = ToDDMMYYYY_ComTracos(CDateMinha(FCApag._Encargo._DataAutorizacaoPagamento))
                                        NumeroAutorizacao = FCApag._Encargo._NumeroAutorizacaoPag
                                        If FCApag._Encargo._FKRelNecessidades <> 0 Then
                                            NumeroRelNec = "RELNEC_" & FCApag._Encargo._FKRelNecessidades
                                        Else
                                            NumeroRelNec = "RDF_" & FCApag._Encargo._FKEncargo
                                        End If
                                        ' The cabimento and RDF number are filled from the
                                        ' snapshot only if the earlier steps left them empty, so
                                        ' values found earlier win.
                                        If CCabimento = "" AndAlso FCApag._Encargo._NumeroRelNecessidades <> 0 Then CCabimento = FCApag._Encargo._NumeroRelNecessidades
                                        If NumeroRDF = "" AndAlso FCApag._Encargo._NumeroRDF <> 0 Then NumeroRDF = FCApag._Encargo._NumeroRDF
                                        NumeroFolhaCofre = FCApag._NumeroDocumento
                                        Select Case FCApag._FKTipoMovimentoFolhaCofre
                                            Case 1
                                                tpDoc = "18"
                                            Case 2, 3
                                                tpDoc = "19"
                                                NumMovimento1 = FCApag._NumeroMovimentoBancario
                                        End Select
                                        DataFolhaCofre = ToDDMMYYYY_ComTracos(FCApag._DataFolhaCofre)
                                        DataRDF = DataFolhaCofre
                                        ValorMovimento = If(FCApag._EscolaCredito <> 0, FCApag._EscolaCredito, FCApag._CaixaDebito)
                                    End If
                                End If
                            End If
                        ElseIf FKFolhaCofreASE <> 0 Then
                            If Encargo IsNot Nothing Then
                                ' ASE numbering checks position 3 by ASE sheet key, then position
                                ' 1 by FKEncargoSASE, and otherwise builds "RDF_S_" plus
                                ' FKEncargoSASE.
                                If LDictRelNEc_Encargo_FolhaCofre(3).ContainsKey(FKFolhaCofreASE) Then
                                    NumeroRelNec = "RELNEC_S_" & LDictRelNEc_Encargo_FolhaCofre(3)(FKFolhaCofreASE)
                                ElseIf LDictRelNEc_Encargo_FolhaCofre(1).ContainsKey(Encargo.FKEncargoSASE) Then
                                    NumeroRelNec = "RELNEC_S_" & LDictRelNEc_Encargo_FolhaCofre(1)(Encargo.FKEncargoSASE)
                                Else
                                    NumeroRelNec = "RDF_S_" & Encargo.FKEncargoSASE
                                End If

                                NumeroFolhaCofre = Encargo.Numero_FolhaCofre
                                ' ASE payment types 7 gives "18" and 8 gives "19" without a
                                ' movement number. Type 9 gives "19" and reads the movement number
                                ' through the ASE register row and its main sheet.
                                Select Case Encargo.FK_TipoPagamento
                                    Case 7
                                        tpDoc = "18"
                                    Case 8
                                        tpDoc = "19"
                                    Case 9
                                        tpDoc = "19"
                                        Dim FCMov As New D_RegistoFolhaCofreMovimentoASE(D_RegistoFolhaCofreMovimentoASE.Columns.FK_FolhaCofreMovimentoASE, Encargo.FK_FolhaCofre)
                                        Dim FolhaCofre = New M_FolhaCofre(FCMov.FK_FolhaCofre)
                                        If Not FolhaCofre.IsNew Then
                                            NumMovimento1 = FolhaCofre.NumMovimento
                                        End If
                                End Select
                                ' Removing dashes makes "" and "--" both count as blank. A blank
                                ' payment date is replaced by the date of the deleted sheet linked
                                ' through the ASE register, and if there is none DataRDF ends up
                                ' "" and nothing is exported.
                                If Trim(Replace(Encargo.Data_Pagamento, "-", "")) = "" Then


                                    Dim FCMov As New D_RegistoFolhaCofreMovimentoASE(D_RegistoFolhaCofreMovimentoASE.Columns.FK_FolhaCofreMovimentoASE, FKFolhaCofreASE)
                                    Dim FCAPag As DTOFolhaCofreApagada = LDTOFolhaCofreApag.FirstOrDefault(Function(x) x._FKFolhaCofre = FCMov.FK_FolhaCofre)
                                    If FCAPag IsNot Nothing Then
                                        DataFolhaCofre = ToDDMMYYYY_ComTracos(FCAPag._DataFolhaCofre)
                                    End If
                                Else
                                    DataFolhaCofre = ToDDMMYYYY_ComTracos(CDateMinha(Encargo.Data_Pagamento))
                                End If
                                DataRDF = DataFolhaCofre
                                ValorMovimento = Encargo.Valor_TotalComIva
                            Else
                                Dim FCApag = LDTOFolhaCofreApag.FirstOrDefault(Function(x) x._FKFolhaCofreASE = FKFolhaCofreASE)
                                If FCApag IsNot Nothing Then
                                    If FCApag._Encargo IsNot Nothing Then
                                        If FCApag._DataLevantamento <> "" Then DataLevantamento = ToDDMMYYYY_ComTracos(CDateMinha(FCApag._DataLevantamento))
                                        If FCApag._Encargo._DataAutorizacaoPagamento <> "" Then DataAutorizacao = ToDDMMYYYY_ComTracos(CDateMinha(FCApag._Encargo._DataAutorizacaoPagamento))
                                        NumeroAutorizacao = FCApag._Encargo._NumeroAutorizacaoPag
                                        If FCApag._Encargo._FKRelNecessidades <> 0 Then
                                            NumeroRelNec = "RELNEC_S_" & FCApag._Encargo._FKRelNecessidades
                                        Else
                                            NumeroRelNec = "RDF_S_" & FCApag._Encargo._FKEncargo
                                        End If
                                        If CCabimento = "" AndAlso FCApag._Encargo._NumeroRelNecessidades <> 0 Then CCabimento = FCApag._Encargo._NumeroRelNecessidades
                                        If NumeroRDF = "" AndAlso FCApag._Encargo._NumeroRDF <> 0 Then NumeroRDF = FCApag._Encargo._NumeroRDF
                                        NumeroFolhaCofre = FCApag._NumeroDocumento
                                        Select Case FCApag._FKTipoMovimentoFolhaCofre
                                            Case 1
                                                tpDoc = "18"
                                            Case 2, 3
                                                tpDoc = "19"
                                                NumMovimento1 = FCApag._NumeroMovimentoBancario
                                        End Select
                                        DataFolhaCofre = ToDDMMYYYY_ComTracos(FCApag._DataFolhaCofre)
                                        DataRDF = DataFolhaCofre
                                        ValorMovimento = If(FCApag._EscolaCredito <> 0, FCApag._EscolaCredito, FCApag._CaixaDebito)
                                    End If
                                End If
                            End If
                        End If
                        ' The complement check uses FKEncargo even in the ASE branch.
                        tpMov = "N"
                        If LPKsEncFolhaCofreCompl.Contains(FKEncargo) Then
                            tpMov = "S"
                        End If

                End Select

                Dim LVrbs As New List(Of PVrb)
                ' A Nothing taxpayer number makes this comparison Nothing, which If treats as
                ' False, so the test value is set only when a number was found.
                If nContribuinte <> 0 Then
                    TestePreCOntroloInterno = 9999
                End If

                ' Every path needs a reference date; an entry without one produces no export.
                If DataRDF = "" Then Return Nothing

                Dim UtilsExpMovimentos As New UtilsExpMovimentos

                ' Runs after all fields are settled and before the PVrb is built, receiving the
                ' derived values together with the earlier exports, the cancellation data and the
                ' deleted-charge log.
                UtilsExpMovimentos.CheckValoresEmFalta(NumeroRelNec, ValorRDF, CCabimento, NumeroCompromisso, NumeroRDF, NumFatura, DataFatura, ValorFatura, nContribuinte, DToc, DicMovimentosExpAnteriores, NumLanc, PKLancamentoDeAnulacao, LDTOAnulacoes, EncApagadosLOG, FKEncargo, FKEncargoAse)

                ' NumLanc is passed twice, and the literal blanks and the zero fill positions this
                ' path does not use. The marker is "A" for any cancellation, otherwise "E" for a
                ' reversal or "".
                LVrbs.Add(
                        Get_PVRB(LMov, NumLanc, Fase, NumLanc, Diario, tpDoc, DataRDF, ValorRDF, CCabimento, NumeroCompromisso,
                        NumeroRDF, NumFatura, DataFatura, ValorFatura, nContribuinte, DToc, TestePreCOntroloInterno,
                        NumberPrazoPagamento, PrazoPagamento, NumeroAutorizacao, DataAutorizacao, NumeroFolhaCofre, NumMovimento1,
                        DataFolhaCofre, tpMov, DataLevantamento, ValorMovimento, "", "", "", "", "", 0, Nothing, "", "", "",
                        If(FKAnulacao <> 0, "A", PorvisaoEncargo), DataAnuRDF, NumAnuRDF, Obs, "", "")
                        )

                ' A single PVrb is wrapped together with the school year, year, relation number,
                ' reference date and export type.
                Return New PExp(AnoLetivo, Ano, NumeroRelNec, DataRDF, tpExp, LVrbs)

            End If
        End Function
    End Class

End Namespace
