' Picks MapeadorDescontosPessoal_SNC entries for a code FF and a year, either as whole lists or as
' the single ADSE, CGA or SS PATRONAL entry. Each method compares FF with codes that FFService
' returns at call time for the given Ano (and, for GetFF_123_ExtraPessoal, Mes), so the same FF
' string can select different entries in different years. The list methods build a new list on
' each call and fall back to an empty one. The single-entry methods split at 2021: later years go
' to a _2021 variant, which adds per-prefix cases and a Sigla/ContaPOC search of
' GetGenericList(FF). They return Nothing when nothing matches.
Imports ContabilidadeDAL.DAL

Partial Public Class MapeadorDescontosPessoal_SNC

    ''' <summary>
    ''' Returns the full set for FF, 54 entries in all: the 24 Docente (_D_) entries, then the 24
    ''' matching _ND_ entries in the same order, then the six PATRONAL entries as D/ND pairs for
    ''' ADSE, CGA and SS. Ano only decides which codes FFService reports; the entries picked do not
    ''' otherwise depend on it.
    ''' </summary>
    Public Shared Function MapeadorDescontosPessoal_SNCPelaFF(FF As String, Ano As Integer) As List(Of MapeadorDescontosPessoal_SNC)

        ' Starts as an empty list, so an FF matching none of the three codes yields an empty list
        ' rather than Nothing and callers can iterate the result without a null check.
        Dim Valor As New List(Of MapeadorDescontosPessoal_SNC)

        Select Case FF
            ' Each Case expression is a method call evaluated at run time, in order, until one
            ' equals FF, so FFService may be called up to three times per call. If two of these
            ' calls returned the same code for a year, the earlier Case (111, then 123, then 243)
            ' would take it and the later one would never be reached.
            Case FFService.GetFF_111(Ano, "")

                ' The array literal becomes a fresh List on every call, so a caller adding or
                ' removing items does not change what later calls return. The three cases list the
                ' same siglas in the same order and differ only in suffix, so an entry added to
                ' one case is absent from the others unless it is added there too.
                Valor = {ADSE_D_111,
                         ADSEF_D_111,
                         CGA_D_111,
                         IRS_D_111,
                         IRSS_D_111,
                         SS_D_111,
                         SINDICATO_D_111,
                         SEGURO_D_111,
                         CPME_D_111,
                         CPMF_D_111,
                         ASSP_D_111,
                         CES_D_111,
                         PENH_D_111,
                         PA_D_111,
                         DGI_D_111,
                         REPN_D_111,
                         IRSI_D_111,
                         DIV_D_111,
                         CREL_D_111,
                         SADPSP_D_111,
                         ADM_D_111,
                         SADGNR_D_111,
                         SADSMJ_D_111,
                         OUT_D_111,
                         ADSE_ND_111,
                         ADSEF_ND_111,
                         CGA_ND_111,
                         IRS_ND_111,
                         IRSS_ND_111,
                         SS_ND_111,
                         SINDICATO_ND_111,
                         SEGURO_ND_111,
                         CPME_ND_111,
                         CPMF_ND_111,
                         ASSP_ND_111,
                         CES_ND_111,
                         PENH_ND_111,
                         PA_ND_111,
                         DGI_ND_111,
                         REPN_ND_111,
                         IRSI_ND_111,
                         DIV_ND_111,
                         CREL_ND_111,
                         SADPSP_ND_111,
                         ADM_ND_111,
                         SADGNR_ND_111,
                         SADSMJ_ND_111,
                         OUT_ND_111,
                         ADSE_D_PATRONAL_111,
                         ADSE_ND_PATRONAL_111,
                         CGA_D_PATRONAL_111,
                         CGA_ND_PATRONAL_111,
                         SS_D_PATRONAL_111,
                         SS_ND_PATRONAL_111}.ToList()

            Case FFService.GetFF_123(Ano, "")
                ' This branch uses the members suffixed _2019 whatever Ano is passed, so in any
                ' year where FF equals the GetFF_123 code the same entries come back.
                Valor = {ADSE_D_123_2019,
                         ADSEF_D_123_2019,
                         CGA_D_123_2019,
                         IRS_D_123_2019,
                         IRSS_D_123_2019,
                         SS_D_123_2019,
                         SINDICATO_D_123_2019,
                         SEGURO_D_123_2019,
                         CPME_D_123_2019,
                         CPMF_D_123_2019,
                         ASSP_D_123_2019,
                         CES_D_123_2019,
                         PENH_D_123_2019,
                         PA_D_123_2019,
                         DGI_D_123_2019,
                         REPN_D_123_2019,
                         IRSI_D_123_2019,
                         DIV_D_123_2019,
                         CREL_D_123_2019,
                         SADPSP_D_123_2019,
                         ADM_D_123_2019,
                         SADGNR_D_123_2019,
                         SADSMJ_D_123_2019,
                         OUT_D_123_2019,
                         ADSE_ND_123_2019,
                         ADSEF_ND_123_2019,
                         CGA_ND_123_2019,
                         IRS_ND_123_2019,
                         IRSS_ND_123_2019,
                         SS_ND_123_2019,
                         SINDICATO_ND_123_2019,
                         SEGURO_ND_123_2019,
                         CPME_ND_123_2019,
                         CPMF_ND_123_2019,
                         ASSP_ND_123_2019,
                         CES_ND_123_2019,
                         PENH_ND_123_2019,
                         PA_ND_123_2019,
                         DGI_ND_123_2019,
                         REPN_ND_123_2019,
                         IRSI_ND_123_2019,
                         DIV_ND_123_2019,
                         CREL_ND_123_2019,
                         SADPSP_ND_123_2019,
                         ADM_ND_123_2019,
                         SADGNR_ND_123_2019,
                         SADSMJ_ND_123_2019,
                         OUT_ND_123_2019,
                         ADSE_D_PATRONAL_123_2019,
                         ADSE_ND_PATRONAL_123_2019,
                         CGA_D_PATRONAL_123_2019,
                         CGA_ND_PATRONAL_123_2019,
                         SS_D_PATRONAL_123_2019,
                         SS_ND_PATRONAL_123_2019}.ToList()
            Case FFService.GetFF_243(Ano, "")
                Valor = {ADSE_D_243,
                         ADSEF_D_243,
                         CGA_D_243,
                         IRS_D_243,
                         IRSS_D_243,
                         SS_D_243,
                         SINDICATO_D_243,
                         SEGURO_D_243,
                         CPME_D_243,
                         CPMF_D_243,
                         ASSP_D_243,
                         CES_D_243,
                         PENH_D_243,
                         PA_D_243,
                         DGI_D_243,
                         REPN_D_243,
                         IRSI_D_243,
                         DIV_D_243,
                         CREL_D_243,
                         SADPSP_D_243,
                         ADM_D_243,
                         SADGNR_D_243,
                         SADSMJ_D_243,
                         OUT_D_243,
                         ADSE_ND_243,
                         ADSEF_ND_243,
                         CGA_ND_243,
                         IRS_ND_243,
                         IRSS_ND_243,
                         SS_ND_243,
                         SINDICATO_ND_243,
                         SEGURO_ND_243,
                         CPME_ND_243,
                         CPMF_ND_243,
                         ASSP_ND_243,
                         CES_ND_243,
                         PENH_ND_243,
                         PA_ND_243,
                         DGI_ND_243,
                         REPN_ND_243,
                         IRSI_ND_243,
                         DIV_ND_243,
                         CREL_ND_243,
                         SADPSP_ND_243,
                         ADM_ND_243,
                         SADGNR_ND_243,
                         SADSMJ_ND_243,
                         OUT_ND_243,
                         ADSE_D_PATRONAL_243,
                         ADSE_ND_PATRONAL_243,
                         CGA_D_PATRONAL_243,
                         CGA_ND_PATRONAL_243,
                         SS_D_PATRONAL_243,
                         SS_ND_PATRONAL_243}.ToList()
        End Select

        ' Returns the list built in the matching Case, or the initial empty list when no Case
        ' matched.
        Return Valor

    End Function

    ''' <summary>
    ''' Overload that returns only one side, 27 entries: the 24 _D_ or _ND_ entries in the same
    ''' order as the three-argument version, followed by that side's ADSE, CGA and SS PATRONAL
    ''' entries. Example: FF equal to GetFF_243(Ano, "") with Docente False yields ADSE_ND_243
    ''' through OUT_ND_243, then ADSE_ND_PATRONAL_243, CGA_ND_PATRONAL_243 and SS_ND_PATRONAL_243.
    ''' </summary>
    Public Shared Function MapeadorDescontosPessoal_SNCPelaFF(FF As String, Docente As Boolean, Ano As Integer) As List(Of MapeadorDescontosPessoal_SNC)

        ' Empty default, returned unchanged when FF falls into the empty Case Else below.
        Dim Valor As New List(Of MapeadorDescontosPessoal_SNC)

        Select Case FF
            Case FFService.GetFF_111(Ano, "")
                ' Docente picks the _D_ block. The Else branch mirrors it entry for entry with
                ' _ND_ names.
                If Docente Then
                    Valor = {ADSE_D_111,
                             ADSEF_D_111,
                             CGA_D_111,
                             IRS_D_111,
                             IRSS_D_111,
                             SS_D_111,
                             SINDICATO_D_111,
                             SEGURO_D_111,
                             CPME_D_111,
                             CPMF_D_111,
                             ASSP_D_111,
                             CES_D_111,
                             PENH_D_111,
                             PA_D_111,
                             DGI_D_111,
                             REPN_D_111,
                             IRSI_D_111,
                             DIV_D_111,
                             CREL_D_111,
                             SADPSP_D_111,
                             ADM_D_111,
                             SADGNR_D_111,
                             SADSMJ_D_111,
                             OUT_D_111,
                             ADSE_D_PATRONAL_111,
                             CGA_D_PATRONAL_111,
                             SS_D_PATRONAL_111}.ToList()
                Else
                    Valor = {ADSE_ND_111,
                             ADSEF_ND_111,
                             CGA_ND_111,
                             IRS_ND_111,
                             IRSS_ND_111,
                             SS_ND_111,
                             SINDICATO_ND_111,
                             SEGURO_ND_111,
                             CPME_ND_111,
                             CPMF_ND_111,
                             ASSP_ND_111,
                             CES_ND_111,
                             PENH_ND_111,
                             PA_ND_111,
                             DGI_ND_111,
                             REPN_ND_111,
                             IRSI_ND_111,
                             DIV_ND_111,
                             CREL_ND_111,
                             SADPSP_ND_111,
                             ADM_ND_111,
                             SADGNR_ND_111,
                             SADSMJ_ND_111,
                             OUT_ND_111,
                             ADSE_ND_PATRONAL_111,
                             CGA_ND_PATRONAL_111,
                             SS_ND_PATRONAL_111}.ToList()

                End If


            ' As in the other overload, the 123 entries used here are the _2019 members regardless
            ' of Ano.
            Case FFService.GetFF_123(Ano, "")
                If Docente Then
                    Valor = {ADSE_D_123_2019,
                             ADSEF_D_123_2019,
                             CGA_D_123_2019,
                             IRS_D_123_2019,
                             IRSS_D_123_2019,
                             SS_D_123_2019,
                             SINDICATO_D_123_2019,
                             SEGURO_D_123_2019,
                             CPME_D_123_2019,
                             CPMF_D_123_2019,
                             ASSP_D_123_2019,
                             CES_D_123_2019,
                             PENH_D_123_2019,
                             PA_D_123_2019,
                             DGI_D_123_2019,
                             REPN_D_123_2019,
                             IRSI_D_123_2019,
                             DIV_D_123_2019,
                             CREL_D_123_2019,
                             SADPSP_D_123_2019,
                             ADM_D_123_2019,
                             SADGNR_D_123_2019,
                             SADSMJ_D_123_2019,
                             OUT_D_123_2019,
                             ADSE_D_PATRONAL_123_2019,
                             CGA_D_PATRONAL_123_2019,
                             SS_D_PATRONAL_123_2019}.ToList()
                Else
                    Valor = {ADSE_ND_123_2019,
                             ADSEF_ND_123_2019,
                             CGA_ND_123_2019,
                             IRS_ND_123_2019,
                             IRSS_ND_123_2019,
                             SS_ND_123_2019,
                             SINDICATO_ND_123_2019,
                             SEGURO_ND_123_2019,
                             CPME_ND_123_2019,
                             CPMF_ND_123_2019,
                             ASSP_ND_123_2019,
                             CES_ND_123_2019,
                             PENH_ND_123_2019,
                             PA_ND_123_2019,
                             DGI_ND_123_2019,
                             REPN_ND_123_2019,
                             IRSI_ND_123_2019,
                             DIV_ND_123_2019,
                             CREL_ND_123_2019,
                             SADPSP_ND_123_2019,
                             ADM_ND_123_2019,
                             SADGNR_ND_123_2019,
                             SADSMJ_ND_123_2019,
                             OUT_ND_123_2019,
                             ADSE_ND_PATRONAL_123_2019,
                             CGA_ND_PATRONAL_123_2019,
                             SS_ND_PATRONAL_123_2019}.ToList()
                End If

            Case FFService.GetFF_243(Ano, "")

                If Docente Then
                    Valor = {ADSE_D_243,
                             ADSEF_D_243,
                             CGA_D_243,
                             IRS_D_243,
                             IRSS_D_243,
                             SS_D_243,
                             SINDICATO_D_243,
                             SEGURO_D_243,
                             CPME_D_243,
                             CPMF_D_243,
                             ASSP_D_243,
                             CES_D_243,
                             PENH_D_243,
                             PA_D_243,
                             DGI_D_243,
                             REPN_D_243,
                             IRSI_D_243,
                             DIV_D_243,
                             CREL_D_243,
                             SADPSP_D_243,
                             ADM_D_243,
                             SADGNR_D_243,
                             SADSMJ_D_243,
                             OUT_D_243,
                             ADSE_D_PATRONAL_243,
                             CGA_D_PATRONAL_243,
                             SS_D_PATRONAL_243}.ToList()
                Else
                    Valor = {ADSE_ND_243,
                             ADSEF_ND_243,
                             CGA_ND_243,
                             IRS_ND_243,
                             IRSS_ND_243,
                             SS_ND_243,
                             SINDICATO_ND_243,
                             SEGURO_ND_243,
                             CPME_ND_243,
                             CPMF_ND_243,
                             ASSP_ND_243,
                             CES_ND_243,
                             PENH_ND_243,
                             PA_ND_243,
                             DGI_ND_243,
                             REPN_ND_243,
                             IRSI_ND_243,
                             DIV_ND_243,
                             CREL_ND_243,
                             SADPSP_ND_243,
                             ADM_ND_243,
                             SADGNR_ND_243,
                             SADSMJ_ND_243,
                             OUT_ND_243,
                             ADSE_ND_PATRONAL_243,
                             CGA_ND_PATRONAL_243,
                             SS_ND_PATRONAL_243}.ToList()
                End If
            ' An unmatched FF leaves Valor as the empty list created at the top; no exception is
            ' raised.
            Case Else
        End Select

        Return Valor

    End Function

    ''' <summary>
    ''' Returns the single ADSE PATRONAL entry for FF and Docente. Years before 2021 compare FF only
    ''' with the three original codes, so a code that only GetFF_123_ExtraPessoal would produce gets
    ''' Nothing there. From 2021 on, the work is handed to MapeadorDescontosEntidadeADSE_2021, which
    ''' also uses Mes.
    ''' </summary>
    Public Shared Function MapeadorDescontosEntidadeADSE(FF As String, Docente As Boolean, Ano As Integer, Mes As Integer) As MapeadorDescontosPessoal_SNC

        ' Boundary example: Ano 2020 stays in this branch and Ano 2021 goes to the _2021 method.
        ' Mes is ignored on this side.
        If Ano < 2021 Then
            Select Case FF
                Case FFService.GetFF_111(Ano, "")

                    If Docente Then
                        Return ADSE_D_PATRONAL_111
                    Else
                        Return ADSE_ND_PATRONAL_111
                    End If


                Case FFService.GetFF_123(Ano, "")
                    If Docente Then
                        Return ADSE_D_PATRONAL_123_2019
                    Else
                        Return ADSE_ND_PATRONAL_123_2019
                    End If
                Case FFService.GetFF_243(Ano, "")

                    If Docente Then
                        Return ADSE_D_PATRONAL_243
                    Else
                        Return ADSE_ND_PATRONAL_243

                    End If


            End Select
        Else
            ' No fallback here: whatever the _2021 method returns, including Nothing, is passed
            ' straight back.
            Return MapeadorDescontosEntidadeADSE_2021(FF, Docente, Ano, Mes)
        End If

        ' Reached only when Ano < 2021 and no Case matched, since every matching branch returns.
        Return Nothing
    End Function

    ''' <summary>
    ''' Lookup from 2021 on. The four FFService codes map to fixed members suffixed with a six-digit
    ''' code and _2021. Any other FF is resolved by Sigla from the list that GetGenericList(FF)
    ''' returns. Ano and Mes only feed the FFService calls.
    ''' </summary>
    Public Shared Function MapeadorDescontosEntidadeADSE_2021(FF As String, Docente As Boolean, Ano As Integer, Mes As Integer) As MapeadorDescontosPessoal_SNC
        '311017 - MegaConta - SubSetor Docente - 100.26.01
        '311017 - MegaConta - SubSetor Não Docente - 100.26.01
        '515017 - MegaConta - SubSetor Bolsas - PD.100.26
        '515017 - MegaConta - SubSetor Bolsas - PND.100.26
        '311096 - FF 1.5 - FF Tempo Parcial - 100.0001.146
        '311096 - FF 1.5 Bolsas - FF Tempo Parcial - 100.0001.146
        '311095- FF 1.5 - FF Tempo Completo - 100.0001.146
        '311095- FF 1.5 Bolsas - FF Tempo Completo - 100.0001.146
        '486096- FF 1.5 - FF Extra Tempo Completo - 100.0001.146
        '486096- FF 1.5 Bolsas - FF Extra Tempo Completo - 100.0001.146
        '443017 - Meio Financeiro- Docente - 100.0001.146
        '443017 - Meio Financeiro- Nào Docente - 100.0001.146
        Select Case FF
            ' Cases are tried in the order 111, 123, extra-pessoal, 243. If GetFF_123 and
            ' GetFF_123_ExtraPessoal ever returned the same string, the 123 branch would take it.
            Case FFService.GetFF_111(Ano, "")

                If Docente Then
                    Return ADSE_D_PATRONAL_311017_2021
                Else
                    Return ADSE_ND_PATRONAL_311017_2021
                End If


            Case FFService.GetFF_123(Ano, "")

                If Docente Then
                    Return ADSE_D_PATRONAL_515017_2021
                Else
                    Return ADSE_ND_PATRONAL_515017_2021
                End If

            ' Only this Case depends on Mes. FF already equals the code that
            ' GetFF_123_ExtraPessoal returned for Ano and Mes, so the prefix checks below choose
            ' among three member pairs by the start of that same string.
            Case FFService.GetFF_123_ExtraPessoal(Ano, Mes, "")

                ' 311096 and 311095 cannot both prefix one string, so the order of these two tests
                ' does not change the result. Example: FF starting 311095 returns the 311095_2021
                ' member for the given Docente.
                If FF.StartsWith("311096") Then
                    If Docente Then
                        Return ADSE_D_PATRONAL_311096_2021
                    Else
                        Return ADSE_ND_PATRONAL_311096_2021
                    End If
                ElseIf FF.StartsWith("311095") Then
                    If Docente Then
                        Return ADSE_D_PATRONAL_311095_2021
                    Else
                        Return ADSE_ND_PATRONAL_311095_2021
                    End If
                Else
                    ' Catch-all for the extra-pessoal code: any prefix other than 311096 or
                    ' 311095, not only 486096, returns the 486096 member. The SS method differs
                    ' here, testing for 486 explicitly.
                    If Docente Then
                        Return ADSE_D_PATRONAL_486096_2021
                    Else
                        Return ADSE_ND_PATRONAL_486096_2021
                    End If
                End If


            Case FFService.GetFF_243(Ano, "")
                If Docente Then
                    Return ADSE_D_PATRONAL_443017_2021
                Else
                    Return ADSE_ND_PATRONAL_443017_2021
                End If
            Case Else

                ' Any FF that is none of the four FFService codes is resolved from the list
                ' GetGenericList(FF) returns, instead of from a fixed member.
                Dim lstMapeadorDescontosPessoal_SNC As List(Of MapeadorDescontosPessoal_SNC) = MapeadorDescontosPessoal_SNC.GetGenericList(FF)
                If Docente Then
                    ' A match needs Sigla exactly "ADSE_D_PATRONAL" and ContaPOC containing "#",
                    ' FF and "_" in sequence. For FF "123" the search text is "#123_", so a
                    ' ContaPOC of "X#123_Y" matches but "#1234_" does not. FirstOrDefault gives
                    ' the first match in list order, or Nothing when there is none.
                    Return lstMapeadorDescontosPessoal_SNC.FirstOrDefault(Function(x) x.Sigla = "ADSE_D_PATRONAL" And x.ContaPOC.Contains("#" & FF & "_"))
                Else
                    ' Same search with the "ADSE_ND_PATRONAL" Sigla.
                    Return lstMapeadorDescontosPessoal_SNC.FirstOrDefault(Function(x) x.Sigla = "ADSE_ND_PATRONAL" And x.ContaPOC.Contains("#" & FF & "_"))
                End If

        End Select


        Return Nothing
    End Function

    ''' <summary>
    ''' CGA counterpart of MapeadorDescontosEntidadeADSE. It has the same 2021 split and the same
    ''' Nothing result for an unmatched pre-2021 FF.
    ''' </summary>
    Public Shared Function MapeadorDescontosEntidadeCGA(FF As String, Docente As Boolean, Ano As Integer, Mes As Integer) As MapeadorDescontosPessoal_SNC
        If Ano < 2021 Then
            Select Case FF
                Case FFService.GetFF_111(Ano, "")

                    If Docente Then
                        Return CGA_D_PATRONAL_111
                    Else
                        Return CGA_ND_PATRONAL_111
                    End If


                Case FFService.GetFF_123(Ano, "")

                    If Docente Then
                        Return CGA_D_PATRONAL_123_2019
                    Else
                        Return CGA_ND_PATRONAL_123_2019
                    End If
                Case FFService.GetFF_243(Ano, "")

                    If Docente Then
                        Return CGA_D_PATRONAL_243
                    Else
                        Return CGA_ND_PATRONAL_243
                    End If
            End Select
        Else
            Return MapeadorDescontosEntidadeCGA_2021(FF, Docente, Ano, Mes)

        End If
        ' Reached only for Ano < 2021 with no matching Case.
        Return Nothing
    End Function

    ''' <summary>
    ''' Mirrors MapeadorDescontosEntidadeADSE_2021 case for case with CGA members. That includes the
    ''' final Else, which sends every extra-pessoal prefix other than 311096 and 311095 to the
    ''' 486096 members.
    ''' </summary>
    Public Shared Function MapeadorDescontosEntidadeCGA_2021(FF As String, Docente As Boolean, Ano As Integer, Mes As Integer) As MapeadorDescontosPessoal_SNC
        '311017 - MegaConta - SubSetor Docente - 100.26.01
        '311017 - MegaConta - SubSetor Não Docente - 100.26.01
        '515017 - MegaConta - SubSetor Bolsas - PD.100.26
        '515017 - MegaConta - SubSetor Bolsas - PND.100.26
        '311096 - FF 1.5 - FF Tempo Parcial - 100.0001.146
        '311096 - FF 1.5 Bolsas - FF Tempo Parcial - 100.0001.146
        '311095- FF 1.5 - FF Tempo Completo - 100.0001.146
        '311095- FF 1.5 Bolsas - FF Tempo Completo - 100.0001.146
        '486096- FF 1.5 - FF Extra Tempo Completo - 100.0001.146
        '486096- FF 1.5 Bolsas - FF Extra Tempo Completo - 100.0001.146
        '443017 - Meio Financeiro- Docente - 100.0001.146
        '443017 - Meio Financeiro- Nào Docente - 100.0001.146
        Select Case FF
            Case FFService.GetFF_111(Ano, "")

                If Docente Then
                    Return CGA_D_PATRONAL_311017_2021
                Else
                    Return CGA_ND_PATRONAL_311017_2021
                End If


            Case FFService.GetFF_123(Ano, "")

                If Docente Then
                    Return CGA_D_PATRONAL_515017_2021
                Else
                    Return CGA_ND_PATRONAL_515017_2021
                End If

            Case FFService.GetFF_123_ExtraPessoal(Ano, Mes, "")

                If FF.StartsWith("311096") Then
                    If Docente Then
                        Return CGA_D_PATRONAL_311096_2021
                    Else
                        Return CGA_ND_PATRONAL_311096_2021
                    End If
                ElseIf FF.StartsWith("311095") Then
                    If Docente Then
                        Return CGA_D_PATRONAL_311095_2021
                    Else
                        Return CGA_ND_PATRONAL_311095_2021
                    End If
                Else
                    If Docente Then
                        Return CGA_D_PATRONAL_486096_2021
                    Else
                        Return CGA_ND_PATRONAL_486096_2021
                    End If
                End If



            Case FFService.GetFF_243(Ano, "")
                If Docente Then
                    Return CGA_D_PATRONAL_443017_2021
                Else
                    Return CGA_ND_PATRONAL_443017_2021
                End If
            Case Else
                ' Same generic lookup as the ADSE version: Sigla must equal "CGA_D_PATRONAL" or
                ' "CGA_ND_PATRONAL" and ContaPOC must contain "#" & FF & "_". No match gives
                ' Nothing.
                Dim lstMapeadorDescontosPessoal_SNC As List(Of MapeadorDescontosPessoal_SNC) = MapeadorDescontosPessoal_SNC.GetGenericList(FF)
                If Docente Then
                    Return lstMapeadorDescontosPessoal_SNC.FirstOrDefault(Function(x) x.Sigla = "CGA_D_PATRONAL" And x.ContaPOC.Contains("#" & FF & "_"))
                Else
                    Return lstMapeadorDescontosPessoal_SNC.FirstOrDefault(Function(x) x.Sigla = "CGA_ND_PATRONAL" And x.ContaPOC.Contains("#" & FF & "_"))
                End If
        End Select


        Return Nothing
    End Function


    ''' <summary>
    ''' SS counterpart of the ADSE and CGA selectors. Before 2021, FF codes map to the 111, 123_2019
    ''' and 243 PATRONAL members; later years go to MapeadorDescontosEntidadeSS_2021.
    ''' </summary>
    Public Shared Function MapeadorDescontosEntidadeSS(FF As String, Docente As Boolean, Ano As Integer, Mes As Integer) As MapeadorDescontosPessoal_SNC
        If Ano < 2021 Then
            Select Case FF
                Case FFService.GetFF_111(Ano, "")

                    If Docente Then
                        Return SS_D_PATRONAL_111
                    Else
                        Return SS_ND_PATRONAL_111
                    End If


                Case FFService.GetFF_123(Ano, "")

                    If Docente Then
                        Return SS_D_PATRONAL_123_2019
                    Else
                        Return SS_ND_PATRONAL_123_2019
                    End If
                Case FFService.GetFF_243(Ano, "")

                    If Docente Then
                        Return SS_D_PATRONAL_243
                    Else
                        Return SS_ND_PATRONAL_243
                    End If
            End Select
        Else
            Return MapeadorDescontosEntidadeSS_2021(FF, Docente, Ano, Mes)

        End If
        ' Reached only for Ano < 2021 when FF matched none of the three Cases.
        Return Nothing
    End Function

    ''' <summary>
    ''' Unlike the ADSE and CGA versions, the extra-pessoal case here has no final Else. A code
    ''' starting with none of 311096, 311095 or 486 returns nothing inside the Select and drops to
    ''' the year check after it. That check is the only code reached after End Select, because every
    ''' other branch returns.
    ''' </summary>
    Public Shared Function MapeadorDescontosEntidadeSS_2021(FF As String, Docente As Boolean, Ano As Integer, Mes As Integer) As MapeadorDescontosPessoal_SNC
        '311017 - MegaConta - SubSetor Docente - 100.26.01  
        '311017 - MegaConta - SubSetor Não Docente - 100.26.01  
        '515017 - MegaConta - SubSetor Bolsas - PD.100.26
        '515017 - MegaConta - SubSetor Bolsas - PND.100.26
        '311096 - FF 1.5 - FF Tempo Parcial - 100.0001.146
        '311096 - FF 1.5 Bolsas - FF Tempo Parcial - 100.0001.146
        '311095- FF 1.5 - FF Tempo Completo - 100.0001.146
        '311095- FF 1.5 Bolsas - FF Tempo Completo - 100.0001.146
        '486096- FF 1.5 - FF Extra Tempo Completo - 100.0001.146
        '486096- FF 1.5 Bolsas - FF Extra Tempo Completo - 100.0001.146
        '443017 - Meio Financeiro- Docente - 100.0001.146
        '443017 - Meio Financeiro- Nào Docente - 100.0001.146
        Select Case FF
            Case FFService.GetFF_111(Ano, "")

                If Docente Then
                    Return SS_D_PATRONAL_311017_2021
                Else
                    Return SS_ND_PATRONAL_311017_2021
                End If

            Case FFService.GetFF_123(Ano, "")

                If Docente Then
                    Return SS_D_PATRONAL_515017_2021
                Else
                    Return SS_ND_PATRONAL_515017_2021
                End If

            ' Example: if GetFF_123_ExtraPessoal(Ano, Mes, "") returns a code beginning 486, FF
            ' equals it and the 486096 members are returned. A code beginning 512 would also pass
            ' this Case but match no prefix.
            Case FFService.GetFF_123_ExtraPessoal(Ano, Mes, "")

                If FF.StartsWith("311096") Then
                    If Docente Then
                        Return SS_D_PATRONAL_311096_2021
                    Else
                        Return SS_ND_PATRONAL_311096_2021
                    End If
                ElseIf FF.StartsWith("311095") Then
                    If Docente Then
                        Return SS_D_PATRONAL_311095_2021
                    Else
                        Return SS_ND_PATRONAL_311095_2021
                    End If
                ElseIf FF.StartsWith("486") Then

                    ' The test above checks only the three characters "486", so any code with that
                    ' prefix selects the 486096 members.
                    If Docente Then
                        Return SS_D_PATRONAL_486096_2021
                    Else
                        Return SS_ND_PATRONAL_486096_2021
                    End If
                End If

            Case FFService.GetFF_243(Ano, "")


                If Docente Then
                    Return SS_D_PATRONAL_443017_2021
                Else
                    Return SS_ND_PATRONAL_443017_2021
                End If


            Case Else
                ' Same generic search as the other _2021 methods, with the "SS_D_PATRONAL" or
                ' "SS_ND_PATRONAL" Sigla and "#" & FF & "_" in ContaPOC.
                Dim lstMapeadorDescontosPessoal_SNC As List(Of MapeadorDescontosPessoal_SNC) = MapeadorDescontosPessoal_SNC.GetGenericList(FF)
                If Docente Then
                    Return lstMapeadorDescontosPessoal_SNC.FirstOrDefault(Function(x) x.Sigla = "SS_D_PATRONAL" And x.ContaPOC.Contains("#" & FF & "_"))
                Else
                    Return lstMapeadorDescontosPessoal_SNC.FirstOrDefault(Function(x) x.Sigla = "SS_ND_PATRONAL" And x.ContaPOC.Contains("#" & FF & "_"))
                End If
        End Select
        ' Reached only from the extra-pessoal Case when FF has none of the three prefixes. From
        ' 2023 that FF gets the generic list search; for 2021 and 2022 the result is Nothing.
        ' Example: Ano 2022 with an unmatched prefix returns Nothing, while Ano 2023 with the same
        ' code searches GetGenericList(FF).
        If Ano >= 2023 Then
            ' Builds the list again here because the one in Case Else is scoped to that branch.
            Dim lstMapeadorDescontosPessoal_SNC As List(Of MapeadorDescontosPessoal_SNC) = MapeadorDescontosPessoal_SNC.GetGenericList(FF)
            If Docente Then
                Return lstMapeadorDescontosPessoal_SNC.FirstOrDefault(Function(x) x.Sigla = "SS_D_PATRONAL" And x.ContaPOC.Contains("#" & FF & "_"))
            Else
                Return lstMapeadorDescontosPessoal_SNC.FirstOrDefault(Function(x) x.Sigla = "SS_ND_PATRONAL" And x.ContaPOC.Contains("#" & FF & "_"))
            End If
        Else
            ' For 2021 and 2022 no lookup is tried for such a code, so callers receive Nothing and
            ' must handle it.
            Return Nothing
        End If

    End Function



End Class
