' Adds up, per non-retroactive rubrica, the retroactive rubricas paid for a set of treasury
' sheets, and provides helpers that resolve rubricas by internal code and check funding sources.
' GetRubricasPagasAnosAnteriores_POCE004a reads the Contabilidade database to turn treasury-sheet
' keys into pay-sheet description keys. It then sums retroactive rubrica values for those
' descriptions in the Pessoal database. Each internal code is mapped to a counterpart by
' subtracting 10 from its numeric part. GetPKRubricaNaoRetroativoPelaRubricaAA does a similar
' mapping from a single rubrica key, with fixed per-code exceptions.
Imports ContabilidadeDAL.DALContab
Imports InovarDal
Imports MilaLia.Core.Extensions.Data

Namespace DAL

Partial Public Class VencimentosService

    ''' <summary>
    ''' Returns a dictionary keyed by the negated primary key of the matched non-retroactive
    ''' rubrica, with key 0 when no match is found. Each value is the sum of values rounded to two
    ''' decimals per code and classification group. An empty input list, no linked descriptions, or
    ''' no retroactive rows all give an empty dictionary.
    ''' </summary>
    Public Function GetRubricasPagasAnosAnteriores_POCE004a(LPksFolhaCofre As List(Of Integer), FF As String, Ativ As String, AnoEconomico As Integer) As Dictionary(Of Integer, Double)
        Dim ret As New Dictionary(Of Integer, Double)

        If LPksFolhaCofre.Count = 0 Then Return ret

        Dim Sql As String

        ' The first query, on the Contabilidade connection, collects description keys through link
        ' rows whose treasury sheet has an FK_FolhaCofreInicial in the given list.
        Sql = "SELECT DISTINCT " + M_FolhaCofreFolhasVenc.FK_FolhaVencDescricaoColumn.QualifiedName + " "
        Sql += "FROM " & Tables.M_FolhaCofreFolhasVenc & " INNER JOIN "
        Sql += Tables.M_FolhaCofre + " ON " + M_FolhaCofreFolhasVenc.FK_FolhaCofreColumn.QualifiedName + " = " + M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName + " "
        Sql += "WHERE (" + M_FolhaCofre.FK_FolhaCofreInicialColumn.QualifiedName + "IN " + BuildIN(LPksFolhaCofre, "") + ") "

        Dim Dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MilaLia.Core.SQL.EmptyParam)
        ' Duplicates are removed again in memory. If no description is linked, the Pessoal queries
        ' are skipped.
        Dim LPKsFolhaVencDescr = Dt.Distinct("FK_FolhaVencDescricao").ToList
        If LPKsFolhaVencDescr.Count = 0 Then Return ret

        Dim ColLiquido As String = ""

        ' Cases are tested in order and the first whose value equals Ativ wins. The year-dependent
        ' codes from TabelasService are computed for each call, so a computed code equal to a
        ' later literal case shadows that case.
        Select Case Ativ
            Case TabelasService.GetAtividadeCorreta(AnoEconomico, "190")
                ColLiquido = DALPESSOAL.FolhasVencimentosDescricaoRubrica.Activ190ValorColumn.QualifiedName
            Case "191"
                ColLiquido = DALPESSOAL.FolhasVencimentosDescricaoRubrica.Activ191ValorColumn.QualifiedName
            Case "192"
                ColLiquido = DALPESSOAL.FolhasVencimentosDescricaoRubrica.Activ192ValorColumn.QualifiedName
            Case TabelasService.GetAtividadeCorreta_191_192(AnoEconomico)
                ColLiquido = DALPESSOAL.FolhasVencimentosDescricaoRubrica.Activ192ValorColumn.QualifiedName
            Case TabelasService.GetAtividadeCorreta(AnoEconomico, "197")
                ColLiquido = DALPESSOAL.FolhasVencimentosDescricaoRubrica.Activ197ValorColumn.QualifiedName
            Case TabelasService.GetAtividadeCorreta(AnoEconomico, "198")
                ColLiquido = DALPESSOAL.FolhasVencimentosDescricaoRubrica.Activ198ValorColumn.QualifiedName
            Case TabelasService.GetAtividadeCorreta(AnoEconomico, "199")
                ColLiquido = DALPESSOAL.FolhasVencimentosDescricaoRubrica.Activ199ValorColumn.QualifiedName
            Case "957"
                ColLiquido = DALPESSOAL.FolhasVencimentosDescricaoRubrica.Activ957ValorColumn.QualifiedName
            Case Else
                ' Any Ativ not matched above, including an empty one, sums all seven activity
                ' value columns. The result is then a total across activities.
                ColLiquido = DALPESSOAL.FolhasVencimentosDescricaoRubrica.Activ190ValorColumn.QualifiedName + " + " +
                        DALPESSOAL.FolhasVencimentosDescricaoRubrica.Activ191ValorColumn.QualifiedName + " + " +
                        DALPESSOAL.FolhasVencimentosDescricaoRubrica.Activ192ValorColumn.QualifiedName + " + " +
                        DALPESSOAL.FolhasVencimentosDescricaoRubrica.Activ197ValorColumn.QualifiedName + " + " +
                        DALPESSOAL.FolhasVencimentosDescricaoRubrica.Activ198ValorColumn.QualifiedName + " + " +
                        DALPESSOAL.FolhasVencimentosDescricaoRubrica.Activ199ValorColumn.QualifiedName + " + " +
                        DALPESSOAL.FolhasVencimentosDescricaoRubrica.Activ957ValorColumn.QualifiedName

        End Select

        ' The second query, on Pessoal, sums the chosen value expression per internal code and
        ' economic classification. It keeps only retroactive rubricas (Retroactivo <> 0) on sheets
        ' whose funding source equals the @FF parameter.
        Sql = "Select " + DALPESSOAL.TabelaRubrica.CodigoInternoColumn.QualifiedName + ", " +
                          DALPESSOAL.TabelaRubrica.ClassificacaoEconomicaColumn.QualifiedName + ", "
        Sql += "SUM(" & ColLiquido & ") As Valor "
        Sql += "FROM " + DALPESSOAL.Tables.FolhasVencimento + " "
        Sql += "inner join " + DALPESSOAL.Tables.FolhasVencimentosDescricao + " On " + DALPESSOAL.FolhasVencimentosDescricao.Fk_FolhaVencimentosColumn.QualifiedName + " = " + DALPESSOAL.FolhasVencimento.Pk_FolhasVencimentosColumn.QualifiedName + " "
        Sql += "inner join " + DALPESSOAL.Tables.FolhasVencimentosDescricaoRubrica + " On " + DALPESSOAL.FolhasVencimentosDescricaoRubrica.Fk_FolhaVencimentosDescricaoColumn.QualifiedName + " = " + DALPESSOAL.FolhasVencimentosDescricao.Pk_FolhasVencimentosDescricaoColumn.QualifiedName + " "
        Sql += "inner join " + DALPESSOAL.Tables.TabelaRubrica + " On " + DALPESSOAL.TabelaRubrica.Pk_TabelaRubricaColumn.QualifiedName + " = " + DALPESSOAL.FolhasVencimentosDescricaoRubrica.Fk_RubricaColumn.QualifiedName + " "
        Sql += "where (" + DALPESSOAL.FolhasVencimentosDescricaoRubrica.Fk_FolhaVencimentosDescricaoColumn.QualifiedName + " In  " + BuildIN(LPKsFolhaVencDescr, "") + ") And (" & DALPESSOAL.TabelaRubrica.RetroactivoColumn.QualifiedName & " <> 0) "
        Sql += "And (" & DALPESSOAL.FolhasVencimento.FonteFinanciamentoColumn.QualifiedName & " = @FF) "

        Sql += "GROUP BY " + DALPESSOAL.TabelaRubrica.CodigoInternoColumn.QualifiedName + ", " +
                             DALPESSOAL.TabelaRubrica.ClassificacaoEconomicaColumn.QualifiedName + " "

        Dim DtRubricas As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, Sql,
                                                   MilaLia.Core.SQL.Parameter("FF", FF)
                                                   )

        If DtRubricas.Rows.Count = 0 Then Return ret

        ' Loads every non-retroactive rubrica once, so that each mapped code is looked up in
        ' memory rather than with a query per row.
        Sql = "Select " + DALPESSOAL.TabelaRubrica.CodigoInternoColumn.QualifiedName + "," +
                          DALPESSOAL.TabelaRubrica.ClassificacaoEconomicaColumn.QualifiedName + ", " +
                             DALPESSOAL.TabelaRubrica.Pk_TabelaRubricaColumn.QualifiedName + " "
        Sql += "FROM " + DALPESSOAL.Tables.TabelaRubrica + " "
        Sql += "where (" & DALPESSOAL.TabelaRubrica.RetroactivoColumn.QualifiedName & " = 0) "
        Dim DtRubricasAA As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, Sql, MilaLia.Core.SQL.EmptyParam)

        For Each DrRubrica As DataRow In DtRubricas.Rows
            Dim CodInt As String = DrRubrica.Try("CodigoInterno", "")
            ' Rounding happens per group before the zero check. Groups that round to 0.00 add
            ' nothing and create no dictionary key.
            Dim Valor As Double = Arredonda(DrRubrica.Try("Valor", 0.0), 2)
            If Valor = 0.0 Then Continue For

            Dim PKRubricaAA As Integer = 0

            Dim CodIntRubricaAA As String = ""

            ' The counterpart keeps the prefix and lowers the number by 10, e.g. "ND250" becomes
            ' "ND240" and "D130" becomes "D120". CInt throws if the remainder is not numeric.
            If CodInt.StartsWith("ND") Then
                CodIntRubricaAA = "ND" & (CInt(Replace(CodInt, "ND", "")) - 10)
            Else
                CodIntRubricaAA = "D" & (CInt(Replace(CodInt, "D", "")) - 10)
            End If

            ' Only the first matching row is used if several rubricas share the code.
            Dim DrRA As DataRow() = DtRubricasAA.Select("CodigoInterno = '" & CodIntRubricaAA & "'")
            If DrRA IsNot Nothing AndAlso DrRA.Count > 0 Then
                ' A match stores the key negated, e.g. primary key 57 becomes -57. Unmatched codes
                ' keep key 0, so their values are pooled: 10.5 and 4.25 give ret(0) = 14.75.
                PKRubricaAA = -1 * DrRA(0).Try("Pk_TabelaRubrica", 0)
            End If

            ' The same counterpart can come from several groups, for instance different
            ' classifications of one code. Their values accumulate under one key.
            If Not ret.ContainsKey(PKRubricaAA) Then
                ret.Add(PKRubricaAA, 0.0)
            End If

            ret(PKRubricaAA) += Valor
        Next

        Return ret
    End Function

    ''' <summary>
    ''' The year is first normalized through GetAnoCivilCorreto. From 2017 onward the code comes
    ''' from FFService.GetFF_243 with an empty second argument; earlier years get the fixed "242".
    ''' </summary>
    Public Shared Function GetFF242(Ano As Integer) As String
        Ano = GetAnoCivilCorreto(Ano)
        If Ano >= 2017 Then
            Return FFService.GetFF_243(Ano, "")
        Else
            Return "242"
        End If
    End Function

    ''' <summary>
    ''' Loads the rubrica by CodigoInterno. IsNew signals that no row was found, and 0 is returned
    ''' as the "not found" value, which GetPKRubricaNaoRetroativoPelaRubricaAA passes on.
    ''' </summary>
    Shared Function GetPKRubricaPessoal(Codigo As String) As Integer
        Dim Rub As New DALPESSOAL.TabelaRubrica(DALPESSOAL.TabelaRubrica.Columns.CodigoInterno, Codigo)
        If Not Rub.IsNew Then
            Return Rub.Pk_TabelaRubrica
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' True when the given description keys belong to pay sheets with at most one distinct funding
    ''' source; an empty list counts as true. GROUP BY yields one row per distinct
    ''' FonteFinanciamento, so more than one row means mixed sources.
    ''' </summary>
    Public Function CheckPagamentoFolhasDaMesmaFF(LPKsFolhaVencDescr As List(Of Integer)) As Boolean
        If LPKsFolhaVencDescr.Count = 0 Then Return True

        Dim Sql As String

        Sql = "SELECT " + DALPESSOAL.FolhasVencimento.FonteFinanciamentoColumn.QualifiedName + " "
        Sql += "FROM " + DALPESSOAL.Tables.FolhasVencimento + " "
        Sql += "inner join " + DALPESSOAL.Tables.FolhasVencimentosDescricao + " on " +
               DALPESSOAL.FolhasVencimentosDescricao.Fk_FolhaVencimentosColumn.QualifiedName + " = " +
               DALPESSOAL.FolhasVencimento.Pk_FolhasVencimentosColumn.QualifiedName + " "
        Sql += "where (" + DALPESSOAL.FolhasVencimentosDescricao.Pk_FolhasVencimentosDescricaoColumn.QualifiedName +
               " IN  " + BuildIN(LPKsFolhaVencDescr, "") + ") "
        Sql += "GROUP BY " + DALPESSOAL.FolhasVencimento.FonteFinanciamentoColumn.QualifiedName + " "

        Dim DT As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, Sql, MilaLia.Core.SQL.EmptyParam)

        Return DT.Rows.Count <= 1
    End Function

    ''' <summary>
    ''' Returns the primary key of the non-retroactive rubrica for a retroactive one, or 0 when
    ''' either rubrica is missing. The Docente flag alone picks the "D" or "ND" prefix, whatever the
    ''' prefix of the source code.
    ''' </summary>
    Function GetPKRubricaNaoRetroativoPelaRubricaAA(Docente As Boolean, PKRubricaAA As Integer, Ano As Integer) As Integer
        Dim RubAA As New DALPESSOAL.TabelaRubrica(PKRubricaAA)
        If RubAA.IsNew Then Return 0

        ' Both prefixes are stripped, leaving only the number. With Docente False, "ND250" becomes
        ' "ND240". CInt throws if anything non-numeric remains.
        Dim CodIntRubAA As String = Replace(Replace(RubAA.CodigoInterno, "ND", ""), "D", "")

        Dim CodIntRubrica As String = ""

        If Docente Then
            CodIntRubrica = "D" & (CInt(CodIntRubAA) - 10)
        Else
            CodIntRubrica = "ND" & (CInt(CodIntRubAA) - 10)
        End If

        ' These fixed pairs replace the minus-10 result and ignore Docente. For example, "D840"
        ' gives "D730" instead of "D830", and "ND580" gives "ND30".
        Select Case RubAA.CodigoInterno
            Case "D840"
                CodIntRubrica = "D730"
            Case "ND1000"
                CodIntRubrica = "ND800"
            Case "D860"
                CodIntRubrica = "D850"
            Case "D880"
                CodIntRubrica = "D870"
            Case "D910"
                CodIntRubrica = "D890"
            Case "D920"
                CodIntRubrica = "D900"
            Case "ND1030"
                CodIntRubrica = "ND1010"
            Case "ND1040"
                CodIntRubrica = "ND1020"
            Case "ND580"
                CodIntRubrica = "ND30"
            Case "ND590"
                CodIntRubrica = "ND40"
            Case "ND600"
                CodIntRubrica = "ND70"
            Case "ND610"
                CodIntRubrica = "ND80"
        End Select

        ' Ano is compared as given, without the GetAnoCivilCorreto normalization used by GetFF242.
        ' This block runs after the first one, so for D910, D920, ND1030 and ND1040 it overrides
        ' that table: "D920" becomes "D940" instead of "D900".
        If Ano >= 2023 Then
            Select Case RubAA.CodigoInterno
                Case "D630"
                    CodIntRubrica = "D930"
                Case "ND730"
                    CodIntRubrica = "ND1050"
                Case "D180"
                    CodIntRubrica = "D950"
                Case "ND220"
                    CodIntRubrica = "ND1070"
                Case "D920"
                    CodIntRubrica = "D940"
                Case "D910"
                    CodIntRubrica = "D960"
                Case "ND1040"
                    CodIntRubrica = "ND1060"
                Case "ND1030"
                    CodIntRubrica = "ND1080"
                Case "D1124"
                    CodIntRubrica = "D1123"
                Case "D1122"
                    CodIntRubrica = "D1121"
                Case "D1126"
                    CodIntRubrica = "D1125"
                Case "D1128"
                    CodIntRubrica = "D1127"
                Case "D1134"
                    CodIntRubrica = "D1133"
                Case "ND1222"
                    CodIntRubrica = "ND1221"
                Case "ND1224"
                    CodIntRubrica = "ND1223"
                Case "ND1226"
                    CodIntRubrica = "ND1225"
                Case "ND1228"
                    CodIntRubrica = "ND1227"
                Case "D1130"
                    CodIntRubrica = "D1129"
                Case "D1132"
                    CodIntRubrica = "D1131"
                Case "D1136"
                    CodIntRubrica = "D1135"
                Case "D1138"
                    CodIntRubrica = "D1137"
                Case "D1140"
                    CodIntRubrica = "D1139"
                Case "D1142"
                    CodIntRubrica = "D1141"
                Case "D1144"
                    CodIntRubrica = "D1143"
                Case "D1146"
                    CodIntRubrica = "D1145"
            End Select
        End If

        ' Gives 0 when the mapped code has no rubrica row.
        Return GetPKRubricaPessoal(CodIntRubrica)
    End Function

End Class

End Namespace
