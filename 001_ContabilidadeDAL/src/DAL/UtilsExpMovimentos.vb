' Fills in missing export fields for an accounting movement from two sources: earlier exported
' movements and logs of deleted or annulled commitments. BuilDataTableEncApagados reads the year's
' accounting log, and the SASE log when enabled, and parses each free-text entry into one row of a
' DataTable. CheckValoresEmFalta receives that table and first looks up earlier movements by entry
' number. It then passes any fields still empty to FindDadosEncargoApagado, which reads them from
' the matching table row. The table must therefore be built before CheckValoresEmFalta is called,
' and parsing depends on the exact labels and comma positions in the logged text.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.EXP_POCE
Imports ContabilidadeDAL.SubSonicHelper
Imports InovarDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports System.Globalization

Namespace DAL
''' <summary>
''' Holds no state; every value moves through parameters and return values, so one instance can
''' serve any number of calls.
''' </summary>
Public Class UtilsExpMovimentos

    ''' <summary>
    ''' The ByRef fields are updated in place. A field is filled only while it is empty, zero or
    ''' Nothing, so values already present are kept, except nExp. Nothing runs unless the cabimento,
    ''' compromisso or RDF number is empty; when all three are set, missing invoice data is left as
    ''' is.
    ''' </summary>
    Public Sub CheckValoresEmFalta(
                                  ByRef nExp As String, ByRef valor As Double, ByRef nCab As String, ByRef nComp As String,
                                  ByRef nRDF As String, ByRef nFatura As String, ByRef DataFatura As String,
                                  ByRef ValorRDF As Double, ByRef NIF As Integer?, ByRef NacFornc As String,
                                  DicMovimentosExpAnteriores As List(Of EXP_POCE.JS_Movimento), NumLancamento As String, PKLancamentoDeAnulacao As Integer,
                                  LDTOAnulacoes As List(Of DTOLancamentoContaPOC), EncApagadosLOG As DataTable, FKEncargo As Integer, FKEncargoSase As Integer)

        If (nCab = "" OrElse nComp = "") OrElse nRDF = "" Then
            Dim NumLancamentoCk As String = NumLancamento
            ' For an annulment entry, the lookup uses the number of the entry it annulled, found
            ' by its PK in LDTOAnulacoes. If that entry is not found or its number is 0, the
            ' entry's own number is used.
            If PKLancamentoDeAnulacao > 0 Then
                Dim DTOLancAnulado As DTOLancamentoContaPOC = LDTOAnulacoes.FirstOrDefault(
                                                            Function(x) x._PKLancamentoConta = PKLancamentoDeAnulacao)
                If DTOLancAnulado IsNot Nothing AndAlso DTOLancAnulado._NumeroLancamento <> 0 Then
                    NumLancamentoCk = CStr(DTOLancAnulado._NumeroLancamento)
                End If
            End If



            ' Nothing here means no earlier movement matched, and only the deleted-commitment
            ' table can still supply values.
            Dim ValorFind As MovimentosSeacher = MovimentosSearcherHelper.GetValoresMovimentos(DicMovimentosExpAnteriores, NumLancamentoCk)

            If ValorFind IsNot Nothing Then

                ' Each field is copied only when the target is empty and the earlier value is
                ' neither Nothing nor empty.
                If nCab = "" AndAlso ValorFind._n_cab IsNot Nothing AndAlso ValorFind._n_cab <> "" Then
                    nCab = ValorFind._n_cab
                End If

                If nComp = "" AndAlso ValorFind._n_comp IsNot Nothing AndAlso ValorFind._n_comp <> "" Then
                    nComp = ValorFind._n_comp
                End If

                If nRDF = "" AndAlso ValorFind._n_proc IsNot Nothing AndAlso ValorFind._n_proc <> "" Then
                    nRDF = ValorFind._n_proc
                End If

                ' A zero amount counts as missing, so a genuine zero is replaced by the earlier
                ' document amount.
                If valor = 0 AndAlso ValorFind._mnt_doc <> 0 Then
                    valor = ValorFind._mnt_doc
                End If

                If nFatura = "" AndAlso ValorFind._n_Fat IsNot Nothing AndAlso ValorFind._n_Fat <> "" Then nFatura = ValorFind._n_Fat
                If DataFatura = "" AndAlso ValorFind._Data_Fatura IsNot Nothing AndAlso ValorFind._Data_Fatura <> "" Then DataFatura = ValorFind._Data_Fatura
                ' An earlier NIF of 0 is not copied, so NIF stays Nothing rather than becoming 0.
                If NIF Is Nothing AndAlso ValorFind._Nif IsNot Nothing AndAlso ValorFind._Nif <> 0 Then NIF = ValorFind._Nif
                If NacFornc = "" AndAlso ValorFind._Nac_Fornc IsNot Nothing AndAlso ValorFind._Nac_Fornc <> "" Then NacFornc = ValorFind._Nac_Fornc
                If ValorRDF = 0 AndAlso ValorFind._Valor_RDF <> 0 Then ValorRDF = ValorFind._Valor_RDF
            End If

            ' This second source runs even after the first has filled values, but it only fills
            ' what is still empty. When both encargo keys are 0, no row could match, so it is
            ' skipped.
            If (nCab = "" OrElse nComp = "" OrElse nRDF = "" OrElse ValorRDF = 0) AndAlso (FKEncargo <> 0 OrElse FKEncargoSase <> 0) Then
                FindDadosEncargoApagado(valor, nCab, nComp, nRDF, nFatura, DataFatura, ValorRDF, NIF, EncApagadosLOG, FKEncargo, FKEncargoSase)
            End If

            ' nExp is replaced only when it is non-empty, lacks "RELNEC_", and the earlier value
            ' contains it. An empty nExp stays empty.
            If ValorFind IsNot Nothing AndAlso ValorFind._N_Exp IsNot Nothing AndAlso ValorFind._N_Exp <> "" Then
                If nExp IsNot Nothing AndAlso nExp <> "" Then
                    If ValorFind._N_Exp.Contains("RELNEC_") AndAlso Not nExp.Contains("RELNEC_") Then
                        nExp = ValorFind._N_Exp
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns one row per logged deletion. Accounting-log rows carry the parsed PK in FKEncargo
    ''' and 0 in FKEncargoSase; SASE rows do the reverse. Dates and numbers stay as strings, and
    ''' only Valor is numeric.
    ''' </summary>
    Public Function BuilDataTableEncApagados(Ano As Integer, UsaSase As Boolean, LogUtilizadorIP As String) As DataTable
        Dim DTReturn As New DataTable
        DTReturn.Columns.Add("FKEncargo", GetType(Integer))
        DTReturn.Columns.Add("FKEncargoSase", GetType(Integer))
        DTReturn.Columns.Add("NumComp", GetType(String))
        DTReturn.Columns.Add("DataComp", GetType(String))
        DTReturn.Columns.Add("NumRDF", GetType(String))
        DTReturn.Columns.Add("DataRDF", GetType(String))
        DTReturn.Columns.Add("NumRequisicao", GetType(String))
        DTReturn.Columns.Add("DataRequisicao", GetType(String))
        DTReturn.Columns.Add("NumCab", GetType(String))
        DTReturn.Columns.Add("NumFat", GetType(String))
        DTReturn.Columns.Add("DataFatura", GetType(String))
        DTReturn.Columns.Add("NIFFornecedor", GetType(String))
        DTReturn.Columns.Add("Valor", GetType(Double))
        DTReturn.AcceptChanges()
        ' Any exception is logged and the rows gathered so far are returned, so callers get a
        ' partial table instead of an error.
        Try
            Dim StrSql As String = "SELECT " & DALContab.D_LOG.RegistoLOGColumn.QualifiedName & " "
            StrSql &= "FROM " & DALContab.Tables.D_LOG & " "
            ' Only entries of type 'ANULOU COMPROMISSO' for the given economic year are read. The
            ' year is passed as a parameter.
            StrSql &= "WHERE (" & DALContab.D_LOG.TipoLOGColumn.QualifiedName & " = 'ANULOU COMPROMISSO') AND (" & DALContab.D_LOG.AnoEconomicoColumn.QualifiedName & " = @Ano) "
            Dim DT_Log As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, StrSql, SQL.Parameter(Of Integer)("Ano", Ano))
            For Each DR_Log As DataRow In DT_Log.Rows
                Dim RegistoLOG As String = DataRows.Try(DR_Log, "RegistoLOG", "")
                Dim PKLancamentoDeAnulacao As Integer = 0
                Dim NumLancamento As String = ""
                Dim NumRDF As String = ""
                Dim NumCabimento As String = ""
                Dim NumFaturaCk As String = ""
                Dim DataFatura As String = ""
                Dim NIFFornecedor As String = ""
                Dim ValorEncap As Double = 0
                Dim DataRDF As String = ""
                Dim DataComp As String = ""
                Dim NumRequisicao As String = ""
                Dim DataRequisicao As String = ""
                ' The text is expected as "Anulou o Compromisso PK:<pk> Nº Compromisso:<n>, Nº
                ' RDF:..., ...", with comma-separated fields in a fixed order. The invoice date
                ' and amount come after ", DataFatura:". Split on an empty string yields one empty
                ' element, so even an empty log text adds a row of defaults.
                Dim splt() As String = Split(RegistoLOG, ", DataFatura:")
                If UBound(splt) >= 0 Then
                    Dim splt1() As String = Split(splt(0), ",")
                    If UBound(splt1) > 0 Then
                        ' "Anulou o Compromisso PK:15 Nº Compromisso:7" becomes "15;7", giving PK
                        ' 15 and number "7". A non-numeric PK leaves 0, and that row can then
                        ' never match an encargo key.
                        Dim splt2 As String = Replace(Replace(splt1(0), "Anulou o Compromisso PK:", ""), " Nº Compromisso:", ";")
                        Dim splt2Arr() As String = Split(splt2, ";")
                        If UBound(splt2Arr) >= 1 Then
                            If IsNumeric(splt2Arr(0)) Then
                                PKLancamentoDeAnulacao = CInt(splt2Arr(0))
                            End If
                            NumLancamento = splt2Arr(1)
                        End If
                    End If
                    ' Later fields are read by position 1 to 8 after removing their label. A
                    ' missing trailing field stays "". If a label's text differs, the value keeps
                    ' the label text.
                    If UBound(splt1) >= 1 Then
                        NumRDF = Replace(splt1(1), " Nº RDF:", "")
                    End If
                    If UBound(splt1) >= 2 Then
                        NumRequisicao = Replace(splt1(2), " Nº Requisicao:", "")
                    End If
                    If UBound(splt1) >= 3 Then
                        DataRequisicao = Replace(splt1(3), " Data Requisicao:", "")
                    End If
                    If UBound(splt1) >= 4 Then
                        DataComp = Replace(splt1(4), " Data Compromisso:", "")
                    End If
                    If UBound(splt1) >= 5 Then
                        DataRDF = Replace(splt1(5), " Data RDF:", "")
                    End If
                    If UBound(splt1) >= 6 Then
                        NumCabimento = Replace(splt1(6), " Nº Cabimento:", "")
                    End If
                    If UBound(splt1) >= 7 Then
                        NIFFornecedor = Replace(splt1(7), " NIFFornecedor:", "")
                    End If
                    If UBound(splt1) >= 8 Then
                        NumFaturaCk = Replace(splt1(8), " Fatura:", "")
                    End If
                    If UBound(splt) >= 1 Then
                        ' The amount's own decimal comma splits it. " 2024-01-05, Valor:12,34"
                        ' gives date "2024-01-05", 12, then "0.34" added, so 12.34.
                        Dim splt3() As String = Split(splt(1), ",")
                        ' At least two pieces are required before the date is taken, so a date
                        ' with no amount after it is ignored.
                        If UBound(splt3) >= 1 Then
                            DataFatura = Trim(splt3(0))
                        End If
                        If UBound(splt3) >= 1 Then
                            Dim ValorEncapS As String = Replace(splt3(1), " Valor:", "") 'pode ter o problema das casas decimais consoante o computador. Evitar
                            If IsNumeric(ValorEncapS) Then
                                ' CType parses with the current culture, unlike the cents below.
                                ValorEncap = CType(ValorEncapS, Double)
                            End If
                        End If
                        If UBound(splt3) >= 2 Then
                            ' The cents are parsed as a fraction regardless of the current
                            ' culture's decimal separator.
                            Dim ValorEncapCentS As String = "0." & Trim(splt3(2))
                            Dim ValorEncapCent As Double
                            If Double.TryParse(ValorEncapCentS, NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, ValorEncapCent) Then
                                ValorEncap += ValorEncapCent
                            End If
                        End If
                    End If
                    ' NumLancamento is stored under NumComp. FindDadosEncargoApagado later reads
                    ' it from there as the commitment number.
                    DTReturn.Rows.Add(PKLancamentoDeAnulacao, 0, NumLancamento, DataComp, NumRDF, DataRDF, NumRequisicao, DataRequisicao, NumCabimento, NumFaturaCk, DataFatura, NIFFornecedor, ValorEncap)
                End If
            Next

            ' The SASE log is queried only when UsaSase is set; otherwise the table holds
            ' accounting rows only.
            If UsaSase Then
                StrSql = "SELECT " & DALSASE.Log.Fk_TabelaRegistoColumn.QualifiedName & ", " & DALSASE.Log.ValorInicialColumn.QualifiedName & " "
                StrSql &= "FROM " & DALSASE.Tables.Log & " "
                StrSql &= "WHERE (" & DALSASE.Log.DescricaoLogColumn.QualifiedName & " = 'CONTABILIDADE APAGAR/ANULAR COMPROMISSOS') AND (" & DALSASE.Log.AnoEconomcioColumn.QualifiedName & " = @Ano) "
                DT_Log = SQL.Q(ConnString.SubsonicProviderHelpers.GalmelioAse, StrSql, SQL.Parameter(Of Integer)("Ano", Ano))
                For Each DR_Log As DataRow In DT_Log.Rows
                    Dim FK_TabelaRegisto As Integer = DataRows.Try(DR_Log, "Fk_TabelaRegisto", 0)
                    Dim ValorInicial As String = DataRows.Try(DR_Log, "ValorInicial", "")
                    '"ValorInicial", "Anulou Compromisso PK:1226 NºCompromisso:1 de DBRelease:1 , Nº Req. ,  data de 2019-03-21 16:57:43.820, Data Fatura , Nº RDF , data de  , Nº Fatura  , NºCabimento , NIFFornecedor "
                    Dim NumComp As String = ""
                    Dim NumRDF As String = ""
                    Dim NumCabimento As String = ""
                    Dim NumFatura_Ck As String = ""
                    Dim DataFatura As String = ""
                    Dim NIFE As String = ""
                    Dim ValorEnc As Double = 0
                    Dim DataRDF As String = ""
                    Dim DataComp As String = ""
                    Dim NumReq As String = ""
                    Dim DataRequisicao As String = ""



                    ' Only entries containing ", Nº Req. " produce a row, because the row is added
                    ' inside this check. Other entries are skipped entirely.
                    Dim arr1() = Split(ValorInicial, ", Nº Req. ")
                    If UBound(arr1) >= 1 Then
                        ' The commitment number is expected as the second comma piece after " Nº
                        ' ", and its date as the third after " data de ".
                        Dim arrNumComp() = Split(arr1(0), ",")

                        If UBound(arrNumComp) >= 1 Then
                            NumComp = Replace(arrNumComp(1), " Nº ", "")
                        End If
                        If UBound(arrNumComp) >= 2 Then
                            DataComp = Replace(arrNumComp(2), " data de ", "") '" data de 2019-03-21 16:57:43.820"
                        End If

                        '" data de 2019-03-21 16:57:43.820, Data Fatura , Nº RDF , data de  , Nº Fatura  ,
                        Dim arrDataFatur() = Split(arr1(1), ", Data Fatura ")
                        If UBound(arrDataFatur) >= 1 Then
                            Dim arrDFNumRDF() = Split(arrDataFatur(0), ",")

                            If UBound(arrDFNumRDF) >= 1 Then
                                NumReq = Trim(arrDFNumRDF(0))
                            End If
                            If UBound(arrDFNumRDF) >= 1 Then
                                DataRequisicao = Replace(arrDFNumRDF(1), " Data de Requisição ", "")
                            End If
                            If UBound(arrDFNumRDF) >= 2 Then
                                NumRDF = Replace(arrDFNumRDF(2), " Nº RDF ", "")
                            End If
                            If UBound(arrDFNumRDF) >= 3 Then
                                DataRDF = Replace(arrDFNumRDF(3), " Data de RDF ", "")
                            End If
                            If UBound(arrDFNumRDF) >= 4 Then
                                NumFatura_Ck = Replace(arrDFNumRDF(4), " Nº Fatura ", "")
                            End If

                            Dim arrDataFatur1() = Split(arrDataFatur(1), ",")
                            If UBound(arrDataFatur1) >= 0 Then
                                ' " 2019-03-21 e valor total de 12,34€." splits at the comma into
                                ' " 2019-03-21 e valor total de 12" and "34€.". That gives the
                                ' date " 2019-03-21" with its leading space kept, an amount of 12,
                                ' and then 0.34 added below, for 12.34.
                                Dim Sp3 As String = Replace(arrDataFatur1(0), " e valor total de ", ";")
                                Dim arrSp3() = Split(Sp3, ";")
                                If UBound(arrSp3) >= 1 Then
                                    DataFatura = arrSp3(0)
                                    Dim Sp4 As String = Replace(arrSp3(1), "€.", "")
                                    If IsNumeric(Sp4) Then
                                        ValorEnc = CType(Sp4, Double)
                                    End If
                                End If
                            End If
                            If UBound(arrDataFatur1) >= 1 Then
                                ' A "€" in the second piece means it holds the cents. Cabimento
                                ' and NIF then shift one position right. Without it the amount had
                                ' no decimal part and cabimento sits at position 1.
                                If arrDataFatur1(1).Contains("€") Then
                                    Dim Cents As String = "0." & Trim(Replace(arrDataFatur1(1), "€.", ""))
                                    Dim CentsValor As Double
                                    If Double.TryParse(Cents, NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, CentsValor) Then
                                        ValorEnc += CentsValor
                                    End If
                                    If UBound(arrDataFatur1) >= 2 Then
                                        NumCabimento = Replace(arrDataFatur1(2), " NumeroCabimento ", "")
                                    End If
                                    If UBound(arrDataFatur1) >= 3 Then
                                        NIFE = Replace(arrDataFatur1(3), " NIFFornecedor ", "")
                                    End If
                                Else
                                    NumCabimento = Replace(arrDataFatur1(1), " NumeroCabimento ", "")
                                    If UBound(arrDataFatur1) >= 2 Then
                                        NIFE = Replace(arrDataFatur1(2), " NIFFornecedor ", "")
                                    End If
                                End If
                            End If

                        End If
                        ' SASE rows leave FKEncargo at 0, so they can only be matched through
                        ' FKEncargoSase.
                        DTReturn.Rows.Add(0, FK_TabelaRegisto, NumComp, DataComp, NumRDF, DataRDF, NumReq, DataRequisicao, NumCabimento, NumFatura_Ck, DataFatura, NIFE, ValorEnc)
                    End If

                Next
            End If
        Catch ex As Exception
            Dim UT As New UtilService
            ' Only the first 500 characters of the exception text are saved to the log.
            UT.SaveRegistoLOG(Ano, "ERRO EXP IGEFE BUILDDATATABLEENCAPAGADOS", Mid(ex.ToString, 1, 500), Nothing, LogUtilizadorIP)
            Return DTReturn
        End Try
        Return DTReturn
    End Function

    ''' <summary>
    ''' Uses only the first row matching the key. FKEncargo takes precedence over FKEncargoAse, and
    ''' with both at 0 nothing is changed. The select filter is built by concatenating the integer
    ''' key.
    ''' </summary>
    Private Sub FindDadosEncargoApagado(ByRef valor As Double, ByRef nCab As String, ByRef nComp As String, ByRef nRDF As String, ByRef nFatura As String, ByRef DataFatura As String, ByRef ValorRDF As Double, ByRef NIF As Integer?, DTEncApagado As DataTable, FKEncargo As Integer, FKEncargoAse As Integer)
        Dim DRReturn() As DataRow = Nothing
        If FKEncargo <> 0 Then
            DRReturn = DTEncApagado.Select("FKEncargo = " & FKEncargo & "")
        ElseIf FKEncargoAse <> 0 Then
            DRReturn = DTEncApagado.Select("FKEncargoSase = " & FKEncargoAse & "")
        End If
        If DRReturn IsNot Nothing AndAlso DRReturn.Count > 0 Then
            If nCab = "" Then
                ' The default "0" makes a missing value fail the non-zero test, so nCab stays
                ' empty. A value like "12" passes and is copied as text.
                Dim NumCab As String = DataRows.Try(DRReturn(0), "NumCab", "0")
                If IsNumeric(NumCab) AndAlso CType(NumCab, Integer) <> 0 Then
                    nCab = NumCab
                End If
            End If
            If nComp = "" Then
                Dim NumComp As String = DataRows.Try(DRReturn(0), "NumComp", "0")
                If IsNumeric(NumComp) AndAlso CType(NumComp, Integer) <> 0 Then
                    nComp = NumComp
                End If
            End If
            If nRDF = "" Then
                Dim NumRDFEnc As String = DataRows.Try(DRReturn(0), "NumRDF", "0")
                If IsNumeric(NumRDFEnc) AndAlso CType(NumRDFEnc, Integer) <> 0 Then
                    nRDF = NumRDFEnc
                End If
            End If
            If nFatura = "" Then
                ' The invoice number is copied without checks and may remain "".
                nFatura = DataRows.Try(DRReturn(0), "NumFat", "")
            End If
            If DataFatura = "" Then
                Dim DataFaturaS As String = DataRows.Try(DRReturn(0), "DataFatura", "")
                ' A date is accepted only if it has at least 8 characters and a hyphen, such as
                ' "2019-03-21". The leading space left by the SASE parsing still passes.
                If Len(DataFaturaS) >= 8 Then
                    If DataFaturaS.Contains("-") Then
                        DataFatura = DataFaturaS
                    End If
                End If
            End If
            ' The logged amount fills ValorRDF, and also fills valor if valor is still 0. The
            ' amount is only considered while ValorRDF is 0, so an existing ValorRDF blocks both.
            If ValorRDF = 0 Then
                Dim valorRDFS As String = DataRows.Try(DRReturn(0), "Valor", "0")
                If IsNumeric(valorRDFS) AndAlso CType(valorRDFS, Double) <> 0 Then
                    ValorRDF = DataRows.Try(DRReturn(0), "Valor", 0.0)
                End If
                If valor = 0 AndAlso ValorRDF <> 0 Then
                    valor = ValorRDF
                End If
            End If
            ' Unlike the first source, a NIF of 0 is also refilled here. At most the first nine
            ' characters are converted, so "123456789" gives 123456789, while a non-numeric value
            ' leaves NIF unchanged.
            If NIF Is Nothing OrElse NIF = 0 Then
                Dim NIF_Si As String = DataRows.Try(DRReturn(0), "NIFFornecedor", "0")
                If IsNumeric(NIF_Si) Then
                    If CType(Left(NIF_Si, 9), Integer) <> 0 Then
                        NIF = CType(Left(NIF_Si, 9), Integer)
                    End If
                End If
            End If
        End If
    End Sub

End Class
End Namespace
