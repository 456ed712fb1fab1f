Public Class MapeadorDescontosPessoal
    ''' <summary>
    ''' Deduction code kept as text, e.g. "3" for the ADSE rows or "-11" for ADSE_D_PATRONAL. A
    ''' deduction code repeats in eight shared rows (four FFs, D and ND) and a patronal code in
    ''' four, so a lookup by code alone needs the FF, the staff type or a fixed scan order to settle
    ''' on one row. GetContaPOC_Autorizacao_PagamentoGuia takes the code as an Integer and compares
    ''' its CStr with this text.
    ''' </summary>
    Property TipoDesconto As String
    ''' <summary>
    ''' Short label. No method in this class filters on Sigla. Patronal rows carry longer labels
    ''' such as "CGA_ND_PATRONAL", and the fields named CPMF_* carry "CPFAE".
    ''' </summary>
    Property Sigla As String
    ''' <summary>
    ''' Long description text. The same wording repeats in all four FF blocks and in both staff
    ''' types, so it cannot tell rows apart.
    ''' </summary>
    Property NomeLongo As String
    ''' <summary>
    ''' ContaPOC carries the account and both matching keys. GetContaDesconto finds the FF by
    ''' the text "#&lt;FF&gt;_" and the staff type by the final "_D" or "_ND", so a new row must
    ''' keep both. For example, "245.121.111#111_000_ADSE_D" is found for FF "111" and a
    ''' docente.
    ''' </summary>
    Property ContaPOC As String

    ''' <summary>
    ''' Looks up a row by code alone, ignoring FF and staff type.
    ''' </summary>
    Public Shared Function DetailsMapeador(TipoDesconto As String) As MapeadorDescontosPessoal
        Return (From x In Todos Where x.TipoDesconto = TipoDesconto).First()
    End Function
    ''' <summary>
    ''' Devolve o objeto ja preenchido, a ContaPOC esta ajustada a FF
    ''' </summary>
    ''' <param name="TipoDesconto"></param>
    ''' <returns></returns>
    Public Shared Function GetContaDesconto(TipoDesconto As String, FF As String, Docente As Boolean) As MapeadorDescontosPessoal

        For Each Desconto In Todos.Where(Function(x) x.TipoDesconto = TipoDesconto And x.ContaPOC.Contains("#" & FF & "_"))

            ' Example: code "4" with FF "242". With Docente True the first candidate is CGA_D_242,
            ' whose ContaPOC ends in "_D", so it returns at once. With Docente False this test is
            ' skipped, CGA_D_242 then fails the _ND test, and the loop moves on to CGA_ND_242. A
            ' ContaPOC ending in "_ND" never passes this "_D" test, because its last two
            ' characters are "ND".
            If Docente AndAlso Desconto.ContaPOC.EndsWith("_D") Then Return Desconto
            ' Reached for non-docentes, and for docentes whose current row is not _D: any _ND
            ' row is returned. Patronal rows use a separate code per staff type, so for them
            ' the code picks the row, not Docente. "-12" returns the ND row even when Docente
            ' is True; "-11" with Docente False finds no _ND row and ends with Nothing.
            If Desconto.ContaPOC.EndsWith("_ND") Then Return Desconto

        Next

        ' Nothing comes back for an unknown code, for an FF with no rows (anything but "111",
        ' "123", "242", "243"), or for the patronal mismatch above. Callers must test for it
        ' before reading ContaPOC.
        Return Nothing

    End Function


    ''' <summary>
    ''' Private, so rows can only be created inside this class. The Descricao argument is stored
    ''' as NomeLongo.
    ''' </summary>
    Private Sub New(TipoDesconto As String, Sigla As String, Descricao As String, Conta As String)
        Me.TipoDesconto = TipoDesconto
        Me.Sigla = Sigla
        Me.NomeLongo = Descricao
        ' Conta is stored unchecked. A row whose Conta lacks "#<FF>_", or ends in neither "_D" nor
        ' "_ND", is kept as is, but GetContaDesconto will never return it; the Select Case lookups
        ' still would.
        Me.ContaPOC = Conta
    End Sub

    ''' <summary>
    ''' String overload. Returns every row of one FF: the 25 docente deductions, the 25
    ''' non-docente ones and the six patronal rows, 56 in all. The list is new on each call, but
    ''' its elements are the shared rows, so changing an element changes it everywhere.
    ''' </summary>
    Public Shared Function MapeadorDescontosPessoalPelaFF(FF As String) As List(Of MapeadorDescontosPessoal)

        ' The function name is the return variable. This empty list is what an FF with no
        ' matching Case returns, including Nothing, which Select Case compares as an empty
        ' string. Callers get an empty list, never Nothing.
        MapeadorDescontosPessoalPelaFF = New List(Of MapeadorDescontosPessoal)

        ' The FF text must equal one of the four cases exactly, so "0111", " 111" or "111 " keep
        ' the empty default. Each case replaces that default with a new list built from the shared
        ' fields.
        Select Case FF
            Case "111"
                MapeadorDescontosPessoalPelaFF = New List(Of MapeadorDescontosPessoal) From {
                    ADSE_D_111, ADSEF_D_111, CGA_D_111, IRS_D_111, IRSS_D_111, SS_D_111, SINDICATO_D_111, SEGURO_D_111, CPME_D_111, CPMF_D_111, ASSP_D_111, CES_D_111, PENH_D_111, PA_D_111, DGI_D_111, REPN_D_111, IRSI_D_111, CARR_D_111, DIV_D_111, CREL_D_111, SADPSP_D_111, ADM_D_111, SADGNR_D_111, SADSMJ_D_111, OUT_D_111,
                    ADSE_ND_111, ADSEF_ND_111, CGA_ND_111, IRS_ND_111, IRSS_ND_111, SS_ND_111, SINDICATO_ND_111, SEGURO_ND_111, CPME_ND_111, CPMF_ND_111, ASSP_ND_111, CES_ND_111, PENH_ND_111, PA_ND_111, DGI_ND_111, REPN_ND_111, IRSI_ND_111, CARR_ND_111, DIV_ND_111, CREL_ND_111, SADPSP_ND_111, ADM_ND_111, SADGNR_ND_111, SADSMJ_ND_111, OUT_ND_111,
                    ADSE_D_PATRONAL_111, ADSE_ND_PATRONAL_111, CGA_D_PATRONAL_111, CGA_ND_PATRONAL_111, SS_D_PATRONAL_111, SS_ND_PATRONAL_111}
            ' Same layout as the 111 list, built from the FF 123 fields. Codes, labels and
            ' descriptions match the 111 rows; only ContaPOC differs.
            Case "123"
                MapeadorDescontosPessoalPelaFF = New List(Of MapeadorDescontosPessoal) From {
                    ADSE_D_123, ADSEF_D_123, CGA_D_123, IRS_D_123, IRSS_D_123, SS_D_123, SINDICATO_D_123, SEGURO_D_123, CPME_D_123, CPMF_D_123, ASSP_D_123, CES_D_123, PENH_D_123, PA_D_123, DGI_D_123, REPN_D_123, IRSI_D_123, CARR_D_123, DIV_D_123, CREL_D_123, SADPSP_D_123, ADM_D_123, SADGNR_D_123, SADSMJ_D_123, OUT_D_123,
                    ADSE_ND_123, ADSEF_ND_123, CGA_ND_123, IRS_ND_123, IRSS_ND_123, SS_ND_123, SINDICATO_ND_123, SEGURO_ND_123, CPME_ND_123, CPMF_ND_123, ASSP_ND_123, CES_ND_123, PENH_ND_123, PA_ND_123, DGI_ND_123, REPN_ND_123, IRSI_ND_123, CARR_ND_123, DIV_ND_123, CREL_ND_123, SADPSP_ND_123, ADM_ND_123, SADGNR_ND_123, SADSMJ_ND_123, OUT_ND_123,
                    ADSE_D_PATRONAL_123, ADSE_ND_PATRONAL_123, CGA_D_PATRONAL_123, CGA_ND_PATRONAL_123, SS_D_PATRONAL_123, SS_ND_PATRONAL_123}
            ' Same layout with the FF 242 fields. Their account text before "#" equals that of the
            ' FF 243 rows, so the 242 and 243 lists differ only in the text after "#".
            Case "242"
                MapeadorDescontosPessoalPelaFF = New List(Of MapeadorDescontosPessoal) From {
                    ADSE_D_242, ADSEF_D_242, CGA_D_242, IRS_D_242, IRSS_D_242, SS_D_242, SINDICATO_D_242, SEGURO_D_242, CPME_D_242, CPMF_D_242, ASSP_D_242, CES_D_242, PENH_D_242, PA_D_242, DGI_D_242, REPN_D_242, IRSI_D_242, CARR_D_242, DIV_D_242, CREL_D_242, SADPSP_D_242, ADM_D_242, SADGNR_D_242, SADSMJ_D_242, OUT_D_242,
                    ADSE_ND_242, ADSEF_ND_242, CGA_ND_242, IRS_ND_242, IRSS_ND_242, SS_ND_242, SINDICATO_ND_242, SEGURO_ND_242, CPME_ND_242, CPMF_ND_242, ASSP_ND_242, CES_ND_242, PENH_ND_242, PA_ND_242, DGI_ND_242, REPN_ND_242, IRSI_ND_242, CARR_ND_242, DIV_ND_242, CREL_ND_242, SADPSP_ND_242, ADM_ND_242, SADGNR_ND_242, SADSMJ_ND_242, OUT_ND_242,
                    ADSE_D_PATRONAL_242, ADSE_ND_PATRONAL_242, CGA_D_PATRONAL_242, CGA_ND_PATRONAL_242, SS_D_PATRONAL_242, SS_ND_PATRONAL_242}
            ' Same layout with the FF 243 fields. Each case builds its own list, so a caller may
            ' add or remove items without touching other callers' lists; only changes to the row
            ' objects themselves are shared.
            Case "243"
                MapeadorDescontosPessoalPelaFF = New List(Of MapeadorDescontosPessoal) From {
                    ADSE_D_243, ADSEF_D_243, CGA_D_243, IRS_D_243, IRSS_D_243, SS_D_243, SINDICATO_D_243, SEGURO_D_243, CPME_D_243, CPMF_D_243, ASSP_D_243, CES_D_243, PENH_D_243, PA_D_243, DGI_D_243, REPN_D_243, IRSI_D_243, CARR_D_243, DIV_D_243, CREL_D_243, SADPSP_D_243, ADM_D_243, SADGNR_D_243, SADSMJ_D_243, OUT_D_243,
                    ADSE_ND_243, ADSEF_ND_243, CGA_ND_243, IRS_ND_243, IRSS_ND_243, SS_ND_243, SINDICATO_ND_243, SEGURO_ND_243, CPME_ND_243, CPMF_ND_243, ASSP_ND_243, CES_ND_243, PENH_ND_243, PA_ND_243, DGI_ND_243, REPN_ND_243, IRSI_ND_243, CARR_ND_243, DIV_ND_243, CREL_ND_243, SADPSP_ND_243, ADM_ND_243, SADGNR_ND_243, SADSMJ_ND_243, OUT_ND_243,
                    ADSE_D_PATRONAL_243, ADSE_ND_PATRONAL_243, CGA_D_PATRONAL_243, CGA_ND_PATRONAL_243, SS_D_PATRONAL_243, SS_ND_PATRONAL_243}


        End Select


    End Function
    ''' <summary>
    ''' Integer overload that also filters by staff type. It returns the 25 deductions of that
    ''' staff type plus its three patronal rows (ADSE, CGA, SS), 28 in all. For example, 111
    ''' with Docente True gives ADSE_D_111 … OUT_D_111, then ADSE_D_PATRONAL_111,
    ''' CGA_D_PATRONAL_111 and SS_D_PATRONAL_111.
    ''' </summary>
    Public Shared Function MapeadorDescontosPessoalPelaFF(FF As Integer, Docente As Boolean) As List(Of MapeadorDescontosPessoal)

        ' Default for an FF without a Case. An unknown FF gives an empty list, not Nothing.
        MapeadorDescontosPessoalPelaFF = New List(Of MapeadorDescontosPessoal)

        ' Integer comparison, so 0, negative values or any FF outside the four cases keep the
        ' empty default. A caller that parses "0111" gets 111 and does match, unlike with the
        ' String overload.
        Select Case FF
            Case 111

                ' The patronal rows in each branch carry staff-specific codes ("-11", "-21",
                ' "-31" for docentes; "-12", "-22", "-32" otherwise). The deduction rows share
                ' one code across both branches.
                If Docente Then
                    ' Positions 0 to 24 hold the deductions and 25 to 27 the patronal rows. The
                    ' non-docente branch keeps the same positions, so index i names the same
                    ' deduction code in both branches; only positions 25 to 27 differ in code.
                    MapeadorDescontosPessoalPelaFF = New List(Of MapeadorDescontosPessoal) From {
                        ADSE_D_111, ADSEF_D_111, CGA_D_111, IRS_D_111, IRSS_D_111, SS_D_111, SINDICATO_D_111, SEGURO_D_111, CPME_D_111, CPMF_D_111, ASSP_D_111, CES_D_111, PENH_D_111, PA_D_111, DGI_D_111, REPN_D_111, IRSI_D_111, CARR_D_111, DIV_D_111, CREL_D_111, SADPSP_D_111, ADM_D_111, SADGNR_D_111, SADSMJ_D_111, OUT_D_111,
                        ADSE_D_PATRONAL_111, CGA_D_PATRONAL_111, SS_D_PATRONAL_111}
                Else
                    ' Non-docente branch for 111. Its last three rows are the objects that
                    ' MapeadorDescontosEntidadeADSE, MapeadorDescontosEntidadeCGA and
                    ' MapeadorDescontosEntidadeSS return for (111, False), in that order.
                    MapeadorDescontosPessoalPelaFF = New List(Of MapeadorDescontosPessoal) From {
                        ADSE_ND_111, ADSEF_ND_111, CGA_ND_111, IRS_ND_111, IRSS_ND_111, SS_ND_111, SINDICATO_ND_111, SEGURO_ND_111, CPME_ND_111, CPMF_ND_111, ASSP_ND_111, CES_ND_111, PENH_ND_111, PA_ND_111, DGI_ND_111, REPN_ND_111, IRSI_ND_111, CARR_ND_111, DIV_ND_111, CREL_ND_111, SADPSP_ND_111, ADM_ND_111, SADGNR_ND_111, SADSMJ_ND_111, OUT_ND_111,
                      ADSE_ND_PATRONAL_111, CGA_ND_PATRONAL_111, SS_ND_PATRONAL_111}
                End If

            ' FF 123 takes the same two-branch shape as 111, built from the FF 123 fields.
            Case 123
                If Docente Then
                    ' Docente list for 123. Every ContaPOC in it contains "#123_" and ends in
                    ' "_D", the two things GetContaDesconto checks for FF "123" with Docente True.
                    MapeadorDescontosPessoalPelaFF = New List(Of MapeadorDescontosPessoal) From {
                       ADSE_D_123, ADSEF_D_123, CGA_D_123, IRS_D_123, IRSS_D_123, SS_D_123, SINDICATO_D_123, SEGURO_D_123, CPME_D_123, CPMF_D_123, ASSP_D_123, CES_D_123, PENH_D_123, PA_D_123, DGI_D_123, REPN_D_123, IRSI_D_123, CARR_D_123, DIV_D_123, CREL_D_123, SADPSP_D_123, ADM_D_123, SADGNR_D_123, SADSMJ_D_123, OUT_D_123,
                                       ADSE_D_PATRONAL_123, CGA_D_PATRONAL_123, SS_D_PATRONAL_123}
                Else
                    ' Non-docente list for 123. Every ContaPOC here ends in "_ND", including the
                    ' patronal rows.
                    MapeadorDescontosPessoalPelaFF = New List(Of MapeadorDescontosPessoal) From {
                       ADSE_ND_123, ADSEF_ND_123, CGA_ND_123, IRS_ND_123, IRSS_ND_123, SS_ND_123, SINDICATO_ND_123, SEGURO_ND_123, CPME_ND_123, CPMF_ND_123, ASSP_ND_123, CES_ND_123, PENH_ND_123, PA_ND_123, DGI_ND_123, REPN_ND_123, IRSI_ND_123, CARR_ND_123, DIV_ND_123, CREL_ND_123, SADPSP_ND_123, ADM_ND_123, SADGNR_ND_123, SADSMJ_ND_123, OUT_ND_123,
                                       ADSE_ND_PATRONAL_123, CGA_ND_PATRONAL_123, SS_ND_PATRONAL_123}
                End If


            ' FF 242 follows the same two-branch shape.
            Case 242
                If Docente Then
                    ' Docente list for 242, 28 rows: 25 deductions and 3 patronal rows.
                    MapeadorDescontosPessoalPelaFF = New List(Of MapeadorDescontosPessoal) From {
                    ADSE_D_242, ADSEF_D_242, CGA_D_242, IRS_D_242, IRSS_D_242, SS_D_242, SINDICATO_D_242, SEGURO_D_242, CPME_D_242, CPMF_D_242, ASSP_D_242, CES_D_242, PENH_D_242, PA_D_242, DGI_D_242, REPN_D_242, IRSI_D_242, CARR_D_242, DIV_D_242, CREL_D_242, SADPSP_D_242, ADM_D_242, SADGNR_D_242, SADSMJ_D_242, OUT_D_242,
                    ADSE_D_PATRONAL_242, CGA_D_PATRONAL_242, SS_D_PATRONAL_242}
                Else
                    MapeadorDescontosPessoalPelaFF = New List(Of MapeadorDescontosPessoal) From {
                    ADSE_ND_242, ADSEF_ND_242, CGA_ND_242, IRS_ND_242, IRSS_ND_242, SS_ND_242, SINDICATO_ND_242, SEGURO_ND_242, CPME_ND_242, CPMF_ND_242, ASSP_ND_242, CES_ND_242, PENH_ND_242, PA_ND_242, DGI_ND_242, REPN_ND_242, IRSI_ND_242, CARR_ND_242, DIV_ND_242, CREL_ND_242, SADPSP_ND_242, ADM_ND_242, SADGNR_ND_242, SADSMJ_ND_242, OUT_ND_242,
                    ADSE_ND_PATRONAL_242, CGA_ND_PATRONAL_242, SS_ND_PATRONAL_242}
                End If


            Case 243
                If Docente Then
                    ' Docente list for 243. Position 25, ADSE_D_PATRONAL_243, is the same object
                    ' MapeadorDescontosEntidadeADSE(243, True) returns.
                    MapeadorDescontosPessoalPelaFF = New List(Of MapeadorDescontosPessoal) From {
                    ADSE_D_243, ADSEF_D_243, CGA_D_243, IRS_D_243, IRSS_D_243, SS_D_243, SINDICATO_D_243, SEGURO_D_243, CPME_D_243, CPMF_D_243, ASSP_D_243, CES_D_243, PENH_D_243, PA_D_243, DGI_D_243, REPN_D_243, IRSI_D_243, CARR_D_243, DIV_D_243, CREL_D_243, SADPSP_D_243, ADM_D_243, SADGNR_D_243, SADSMJ_D_243, OUT_D_243,
                    ADSE_D_PATRONAL_243, CGA_D_PATRONAL_243, SS_D_PATRONAL_243}
                Else
                    ' Non-docente list for 243. Together the two branches for one FF hold the same
                    ' 56 objects that the String overload returns for that FF, only in another
                    ' order.
                    MapeadorDescontosPessoalPelaFF = New List(Of MapeadorDescontosPessoal) From {
                   ADSE_ND_243, ADSEF_ND_243, CGA_ND_243, IRS_ND_243, IRSS_ND_243, SS_ND_243, SINDICATO_ND_243, SEGURO_ND_243, CPME_ND_243, CPMF_ND_243, ASSP_ND_243, CES_ND_243, PENH_ND_243, PA_ND_243, DGI_ND_243, REPN_ND_243, IRSI_ND_243, CARR_ND_243, DIV_ND_243, CREL_ND_243, SADPSP_ND_243, ADM_ND_243, SADGNR_ND_243, SADSMJ_ND_243, OUT_ND_243,
                   ADSE_ND_PATRONAL_243, CGA_ND_PATRONAL_243, SS_ND_PATRONAL_243}

                End If
        End Select


    End Function


    ''' <summary>
    ''' Employer ADSE row for one FF and staff type. Unlike the list builders, an FF outside
    ''' 111, 123, 242 and 243 yields Nothing rather than an empty result, and there is no
    ''' fallback row.
    ''' </summary>
    Public Shared Function MapeadorDescontosEntidadeADSE(FF As Integer, Docente As Boolean) As MapeadorDescontosPessoal

        ' Each case picks one of the two patronal ADSE fields by Docente. The field's own object
        ' is returned, so a property changed on it changes for every other lookup that returns it.
        Select Case FF
            Case 111
                If Docente Then
                    ' Example: (111, True) returns code "-11" with ContaPOC
                    ' "245.111#111_000_ADSE_PATRONAL_D".
                    Return ADSE_D_PATRONAL_111
                Else
                    ' (111, False) returns code "-12" with ContaPOC
                    ' "245.112#111_000_ADSE_PATRONAL_ND".
                    Return ADSE_ND_PATRONAL_111
                End If

            Case 123
                If Docente Then
                    ' Before "#", the 123 patronal account is the same as the 111 one; only the
                    ' text after "#" names the FF.
                    Return ADSE_D_PATRONAL_123
                Else
                    Return ADSE_ND_PATRONAL_123
                End If

            Case 242
                If Docente Then
                    ' (242, True) returns ADSE_D_PATRONAL_242, the row at position 25 of the
                    ' Integer overload's docente list for 242.
                    Return ADSE_D_PATRONAL_242
                Else
                    Return ADSE_ND_PATRONAL_242
                End If


            Case 243

                If Docente Then
                    Return ADSE_D_PATRONAL_243
                Else
                    ' (243, False) returns ADSE_ND_PATRONAL_243, ContaPOC
                    ' "245.112#243_000_ADSE_PATRONAL_ND".
                    Return ADSE_ND_PATRONAL_243
                End If

        End Select

        ' Reached only when no Case matched FF.
        Return Nothing
    End Function
    ''' <summary>
    '''     Vai buscar o Mapeador para a Docente e Não docente de acordo com a Funcao-Funcional
    ''' </summary>
    ''' <param name="FF"></param>
    ''' <param name="Docente"></param>
    ''' <returns></returns>
    Public Shared Function MapeadorDescontosEntidadeCGA(FF As Integer, Docente As Boolean) As MapeadorDescontosPessoal


        ' Same shape as the ADSE lookup. An FF outside the four cases falls past the Select
        ' and returns Nothing, which callers must handle before reading ContaPOC.
        Select Case FF
            Case 111
                ' Docente chooses between code "-21" (account 245.211) and code "-22" (account
                ' 245.212).
                If Docente Then
                    ' Example: (111, True) returns CGA_D_PATRONAL_111, ContaPOC
                    ' "245.211#111_000_CGA_PATRONAL_D".
                    Return CGA_D_PATRONAL_111
                Else
                    Return CGA_ND_PATRONAL_111
                End If


            Case 123
                If Docente Then
                    Return CGA_D_PATRONAL_123
                Else
                    ' (123, False) returns CGA_ND_PATRONAL_123, code "-22".
                    ' GetContaDesconto("-22", "123", either flag) returns this same object,
                    ' because it is the only "-22" row for 123 and it ends in "_ND".
                    Return CGA_ND_PATRONAL_123
                End If


            Case 242
                If Docente Then
                    Return CGA_D_PATRONAL_242
                Else
                    Return CGA_ND_PATRONAL_242
                End If

            Case 243
                If Docente Then
                    ' (243, True) returns CGA_D_PATRONAL_243, ContaPOC
                    ' "245.211#243_000_CGA_PATRONAL_D".
                    Return CGA_D_PATRONAL_243
                Else
                    Return CGA_ND_PATRONAL_243
                End If

        End Select

        Return Nothing
    End Function

    ''' <summary>
    '''     Vai buscar o Mapeador para a Docente e Não docente de acordo com a Funcao-Funcional
    ''' </summary>
    ''' <param name="FF"></param>
    ''' <param name="Docente"></param>
    ''' <returns></returns>
    Public Shared Function MapeadorDescontosEntidadeSS(FF As Integer, Docente As Boolean) As MapeadorDescontosPessoal

        ' Same shape as the ADSE and CGA lookups. Any other FF returns Nothing.
        Select Case FF
            Case 111
                If Docente Then
                    ' (111, True) returns code "-31" with ContaPOC
                    ' "245.311#111_000_SS_PATRONAL_D".
                    Return SS_D_PATRONAL_111
                Else
                    Return SS_ND_PATRONAL_111
                End If


            Case 123
                If Docente Then
                    Return SS_D_PATRONAL_123
                Else

                    ' (123, False) returns code "-32" with ContaPOC
                    ' "245.312#123_000_SS_PATRONAL_ND".
                    Return SS_ND_PATRONAL_123
                End If


            Case 242
                If Docente Then
                    Return SS_D_PATRONAL_242
                Else
                    ' (242, False) returns SS_ND_PATRONAL_242, the last row of the Integer
                    ' overload's non-docente list for 242.
                    Return SS_ND_PATRONAL_242
                End If


            Case 243
                If Docente Then
                    Return SS_D_PATRONAL_243
                Else
                    Return SS_ND_PATRONAL_243
                End If


        End Select

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns an account row for one deduction code and FF, without any docente split, using 252.*
    ''' accounts instead of the shared rows' accounts. Each call creates new objects, so the result
    ''' is never one of the shared fields: a reference comparison with them fails, and changes to
    ''' the result stay local. The code arrives as an Integer and the FF as text. The result is
    ''' never Nothing, because an unmatched code falls back to an Outros row.
    ''' </summary>
    Public Shared Function GetContaPOC_Autorizacao_PagamentoGuia(TipoDesconto As Integer, FF As String) As MapeadorDescontosPessoal
        ' Filled below for FF "111", "123", "242" or "243". For any other FF it stays empty, and
        ' every code then falls through to an Outros row.
        Dim ListaContasTratadas As New List(Of MapeadorDescontosPessoal)
        'C:\WORK\Dropbox\VB_Net\Programacao\DocsTecnica\Sistema Informático\Contabilidade\Plano_de_Contas\POC_Docentes
        If FF = "111" Then 'C:\WORK\Dropbox\VB_Net\Programacao\DocsTecnica\Sistema Informático\Folhas de Vencimento\Mapeadores
            ' The codes are the same strings used by the shared rows ("5" IRS, "3" ADSE, "555"
            ' IRSS, …), which lets the CStr of the Integer argument match them. Codes not
            ' listed in a block get the Outros row, e.g. 70 (CES), 13 (PA) or the negative
            ' patronal codes.
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("5", "IRS", "Imposto sobre o Rendimento Singular", "252.711.01#111_000_IRS"))
            ' IRSS shares account 252.711.01 with IRS; only the text after "#" tells the two
            ' apart.
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "252.711.01#111_000_IRSS"))
            ' Code "3" has a single row here, so docentes and non-docentes resolve to the same
            ' account, unlike the shared ADSE_D and ADSE_ND rows.
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "252.721.01#111_000_ADSE"))
            ' ADSEF shares account 252.721.01 with ADSE.
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "252.721.01#111_000_ADSEF"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("4", "CGA", "Caixa Geral de Aposentações", "252.721.02#111_000_CGA"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("12", "SS", "Segurança Social", "252.721.03#111_000_SS"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("15", "ADM", "Assistência na Doença aos Militares", "252.721.04#111_000_ADM"))
            ' Codes "14", "16" and "17" share account 252.721.05 and differ only after "#".
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("14", "SADPSP", "Serviço Assistência na Doença da PSP", "252.721.05#111_000_SADPSP"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("16", "SADGNR", "Serviço Assistência na Doença da GNR", "252.721.05#111_000_SADGNR"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "252.721.05#111_000_SADSMJ"))
            ' CStr(2) is "2", so an Integer code of 2 matches this row.
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("2", "SINDICATO", "Sindicatos", "252.721.06#111_000_SINDICATOS"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("8", "ASSP", "Associação de Solidariedade Social dos Professores", "252.721.07#111_000_ASSP"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("9", "PENH", "Penhoras", "252.721.08#111_000_PENHORAS"))
            ' Code "7" with Sigla "CPFAE". The shared fields for this code are named CPMF_*, so
            ' relate the two tables by code, not by field name.
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "252.721.09#111_000_CPFAE"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("6", "CPME", "Caixa de Previdência do Ministério da Educação", "252.721.10#111_000_CPME"))
            ' Code "1" is the lowest code listed. 0 has no row and goes to the Outros fallback.
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("1", "SEGURO", "Seguros", "252.721.11#111_000_SEGUROS"))
            ' Last of the 17 rows in each block. Codes that the shared rows know but this list
            ' lacks (10, 13, 18, 40, 45, 55, 60 and 70) get the Outros row for the FF.
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("11", "REPN", "Reposições (não abatidas)", "252.72199#111_000_REPN"))

        ElseIf FF = "123" Then
            ' The 123 block repeats the 111 rows with "#123_" in each ContaPOC; the text before
            ' "#" matches the 111 block.
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("5", "IRS", "Imposto sobre o Rendimento Singular", "252.711.01#123_000_IRS"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "252.711.01#123_000_IRSS"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "252.721.01#123_000_ADSE"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "252.721.01#123_000_ADSEF"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("4", "CGA", "Caixa Geral de Aposentações", "252.721.02#123_000_CGA"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("12", "SS", "Segurança Social", "252.721.03#123_000_SS"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("15", "ADM", "Assistência na Doença aos Militares", "252.721.04#123_000_ADM"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("14", "SADPSP", "Serviço Assistência na Doença da PSP", "252.721.05#123_000_SADPSP"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("16", "SADGNR", "Serviço Assistência na Doença da GNR", "252.721.05#123_000_SADGNR"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "252.721.05#123_000_SADSMJ"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("2", "SINDICATO", "Sindicatos", "252.721.06#123_000_SINDICATOS"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("8", "ASSP", "Associação de Solidariedade Social dos Professores", "252.721.07#123_000_ASSP"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("9", "PENH", "Penhoras", "252.721.08#123_000_PENHORAS"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "252.721.09#123_000_CPFAE"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("6", "CPME", "Caixa de Previdência do Ministério da Educação", "252.721.10#123_000_CPME"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("1", "SEGURO", "Seguros", "252.721.11#123_000_SEGUROS"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("11", "REPN", "Reposições (não abatidas)", "252.72199#123_000_REPN"))

        ElseIf FF = "242" Then

            ' Each FF block lists the same codes. A code added to one block only would resolve
            ' to the Outros row under the other FFs.
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("5", "IRS", "Imposto sobre o Rendimento Singular", "252.711.01#242_000_IRS"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "252.711.01#242_000_IRSS"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "252.721.01#242_000_ADSE"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "252.721.01#242_000_ADSEF"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("4", "CGA", "Caixa Geral de Aposentações", "252.721.02#242_000_CGA"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("12", "SS", "Segurança Social", "252.721.03#242_000_SS"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("15", "ADM", "Assistência na Doença aos Militares", "252.721.04#242_000_ADM"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("14", "SADPSP", "Serviço Assistência na Doença da PSP", "252.721.05#242_000_SADPSP"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("16", "SADGNR", "Serviço Assistência na Doença da GNR", "252.721.05#242_000_SADGNR"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "252.721.05#242_000_SADSMJ"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("2", "SINDICATO", "Sindicatos", "252.721.06#242_000_SINDICATOS"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("8", "ASSP", "Associação de Solidariedade Social dos Professores", "252.721.07#242_000_ASSP"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("9", "PENH", "Penhoras", "252.721.08#242_000_PENHORAS"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "252.721.09#242_000_CPFAE"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("6", "CPME", "Caixa de Previdência do Ministério da Educação", "252.721.10#242_000_CPME"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("1", "SEGURO", "Seguros", "252.721.11#242_000_SEGUROS"))
            ' With code 11 and FF "242", the result is this row, ContaPOC
            ' "252.72199#242_000_REPN".
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("11", "REPN", "Reposições (não abatidas)", "252.72199#242_000_REPN"))


        ElseIf FF = "243" Then
            ' FF "243" block. With FF "243", code 4 returns a new row with ContaPOC
            ' "252.721.02#243_000_CGA".
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("5", "IRS", "Imposto sobre o Rendimento Singular", "252.711.01#243_000_IRS"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "252.711.01#243_000_IRSS"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "252.721.01#243_000_ADSE"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "252.721.01#243_000_ADSEF"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("4", "CGA", "Caixa Geral de Aposentações", "252.721.02#243_000_CGA"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("12", "SS", "Segurança Social", "252.721.03#243_000_SS"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("15", "ADM", "Assistência na Doença aos Militares", "252.721.04#243_000_ADM"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("14", "SADPSP", "Serviço Assistência na Doença da PSP", "252.721.05#243_000_SADPSP"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("16", "SADGNR", "Serviço Assistência na Doença da GNR", "252.721.05#243_000_SADGNR"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "252.721.05#243_000_SADSMJ"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("2", "SINDICATO", "Sindicatos", "252.721.06#243_000_SINDICATOS"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("8", "ASSP", "Associação de Solidariedade Social dos Professores", "252.721.07#243_000_ASSP"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("9", "PENH", "Penhoras", "252.721.08#243_000_PENHORAS"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "252.721.09#243_000_CPFAE"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("6", "CPME", "Caixa de Previdência do Ministério da Educação", "252.721.10#243_000_CPME"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("1", "SEGURO", "Seguros", "252.721.11#243_000_SEGUROS"))
            ListaContasTratadas.Add(New MapeadorDescontosPessoal("11", "REPN", "Reposições (não abatidas)", "252.72199#243_000_REPN"))

        End If


        ' Fallback rows for codes with no listed account. Their TipoDesconto is empty, so they
        ' are chosen by FF alone. All four are built on every call, but only one is returned.
        Dim ObjectOutros As New MapeadorDescontosPessoal("", "OUT", "Outros Descontos", "252.721.12#111_000_OUTROS")
        Dim ObjectOutros242 As New MapeadorDescontosPessoal("", "OUT", "Outros Descontos", "252.721.12#242_000_OUTROS")
        Dim ObjectOutros243 As New MapeadorDescontosPessoal("", "OUT", "Outros Descontos", "252.721.12#243_000_OUTROS")
        Dim ObjectOutros123 As New MapeadorDescontosPessoal("", "OUT", "Outros Descontos", "252.721.12#123_000_OUTROS")
        ' The Integer code is compared as text: 5 becomes "5" and matches the IRS row. A code
        ' with no row, e.g. 99, leaves ContaPOC Nothing. Each code appears once per block, so
        ' FirstOrDefault has at most one candidate.
        Dim ContaPOC As MapeadorDescontosPessoal = ListaContasTratadas.FirstOrDefault(Function(cont) cont.TipoDesconto = CStr(TipoDesconto))
        ' On Nothing the code plays no further part; the FF alone chooses which Outros row comes
        ' back.
        If ContaPOC Is Nothing Then
            ' Under VB string rules, a Nothing FF compares as an empty string. So Nothing
            ' and any FF other than "111", "242" and "123" take the last branch. For example,
            ' code 99 with FF "111" gives "252.721.12#111_000_OUTROS", and with FF "123" gives
            ' "252.721.12#123_000_OUTROS".
            If FF = "111" Then
                Return ObjectOutros
            ElseIf FF = "242" Then
                ' Code 10 with FF "242": 10 is not in the 242 block, so this row,
                ' "252.721.12#242_000_OUTROS", comes back.
                Return ObjectOutros242
            ElseIf FF = "123" Then
                Return ObjectOutros123
            Else
                ' This is also the branch for FF "243" itself. With FF "999" the list stays empty,
                ' so even code 5, which has an IRS row under the four FFs, comes back as
                ' "252.721.12#243_000_OUTROS".
                Return ObjectOutros243
            End If
        Else
            ' A row built in this call for the matched code. For example, code 555 with FF "123"
            ' gives "252.711.01#123_000_IRSS".
            Return ContaPOC
        End If
    End Function
#Region "DIRETOS"
    Public Shared ADSE_D_111 As New MapeadorDescontosPessoal("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "245.121.111#111_000_ADSE_D")
    ''' <summary>
    ''' For ADSE, the D and ND accounts differ before "#" as well as in the suffix.
    ''' </summary>
    Public Shared ADSE_ND_111 As New MapeadorDescontosPessoal("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "245.121.112#111_000_ADSE_ND")
    Public Shared ADSEF_D_111 As New MapeadorDescontosPessoal("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "245.121.111#111_000_ADSEF_D")
    Public Shared ADSEF_ND_111 As New MapeadorDescontosPessoal("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "245.121.112#111_000_ADSEF_ND")
    ''' <summary>
    ''' CGA pair for 111: 245.221.111 for docentes and 245.221.112 for non-docentes.
    ''' </summary>
    Public Shared CGA_D_111 As New MapeadorDescontosPessoal("4", "CGA", "Caixa Geral de Aposentações", "245.221.111#111_000_CGA_D")
    Public Shared CGA_ND_111 As New MapeadorDescontosPessoal("4", "CGA", "Caixa Geral de Aposentações", "245.221.112#111_000_CGA_ND")
    ''' <summary>
    ''' IRS and IRSS use the same account per staff type and differ only after "#".
    ''' </summary>
    Public Shared IRS_D_111 As New MapeadorDescontosPessoal("5", "IRS", "Imposto sobre o Rendimento Singular", "242.111#111_000_IRS_D")
    Public Shared IRS_ND_111 As New MapeadorDescontosPessoal("5", "IRS", "Imposto sobre o Rendimento Singular", "242.112#111_000_IRS_ND")
    Public Shared IRSS_D_111 As New MapeadorDescontosPessoal("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "242.111#111_000_IRSS_D")
    Public Shared IRSS_ND_111 As New MapeadorDescontosPessoal("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "242.112#111_000_IRSS_ND")
    Public Shared SS_D_111 As New MapeadorDescontosPessoal("12", "SS", "Segurança Social", "245.321.111#111_000_SS_D")
    Public Shared SS_ND_111 As New MapeadorDescontosPessoal("12", "SS", "Segurança Social", "245.321.112#111_000_SS_ND")
    ''' <summary>
    ''' Code "2". GetContaDesconto("2", "111", True) returns this row.
    ''' </summary>
    Public Shared SINDICATO_D_111 As New MapeadorDescontosPessoal("2", "SINDICATO", "Sindicatos", "263.11#111_000_SINDICATOS_D")
    Public Shared SINDICATO_ND_111 As New MapeadorDescontosPessoal("2", "SINDICATO", "Sindicatos", "263.12#111_000_SINDICATOS_ND")
    Public Shared SEGURO_D_111 As New MapeadorDescontosPessoal("1", "SEGURO", "Seguros", "263.951#111_000_SEGUROS_D")
    Public Shared SEGURO_ND_111 As New MapeadorDescontosPessoal("1", "SEGURO", "Seguros", "263.952#111_000_SEGUROS_ND")
    Public Shared CPME_D_111 As New MapeadorDescontosPessoal("6", "CPME", "Caixa de Previdência do Ministério da Educação", "263.941#111_000_CPME_D")
    Public Shared CPME_ND_111 As New MapeadorDescontosPessoal("6", "CPME", "Caixa de Previdência do Ministério da Educação", "263.942#111_000_CPME_ND")
    ''' <summary>
    ''' Field named CPMF, code "7", Sigla "CPFAE". Every lookup goes by the code.
    ''' </summary>
    Public Shared CPMF_D_111 As New MapeadorDescontosPessoal("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "263.931#111_000_CPFAE_D")
    Public Shared CPMF_ND_111 As New MapeadorDescontosPessoal("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "263.932#111_000_CPFAE_ND")
    ''' <summary>
    ''' Codes "8", "70", "13", "11", "55", "45", "60" and "18" all put docente rows on 263.991 and
    ''' non-docente rows on 263.992; the text after "#" is what separates them.
    ''' </summary>
    Public Shared ASSP_D_111 As New MapeadorDescontosPessoal("8", "ASSP", "Associação de Solidariedade Social dos Professores", "263.991#111_000_ASSP_D")
    Public Shared ASSP_ND_111 As New MapeadorDescontosPessoal("8", "ASSP", "Associação de Solidariedade Social dos Professores", "263.992#111_000_ASSP_ND")
    Public Shared CES_D_111 As New MapeadorDescontosPessoal("70", "CES", "Contribuição Extraordinária de Solidariedade", "263.991#111_000_CES_D")
    Public Shared CES_ND_111 As New MapeadorDescontosPessoal("70", "CES", "Contribuição Extraordinária de Solidariedade", "263.992#111_000_CES_ND")
    ''' <summary>
    ''' Penhoras use their own pair, 263.921 and 263.922.
    ''' </summary>
    Public Shared PENH_D_111 As New MapeadorDescontosPessoal("9", "PENH", "Penhoras", "263.921#111_000_PENHORAS_D")
    Public Shared PENH_ND_111 As New MapeadorDescontosPessoal("9", "PENH", "Penhoras", "263.922#111_000_PENHORAS_ND")
    Public Shared PA_D_111 As New MapeadorDescontosPessoal("13", "PA", "Pensão de Alimentos", "263.991#111_000_PA_D")
    Public Shared PA_ND_111 As New MapeadorDescontosPessoal("13", "PA", "Pensão de Alimentos", "263.992#111_000_PA_ND")
    ''' <summary>
    ''' DGI uses the same 246.2 account for both staff types; the _D/_ND suffix still tells
    ''' GetContaDesconto which row to return.
    ''' </summary>
    Public Shared DGI_D_111 As New MapeadorDescontosPessoal("10", "DGI", "Direcção Geral de Impostos", "246.2#111_000_DGI_D")
    Public Shared DGI_ND_111 As New MapeadorDescontosPessoal("10", "DGI", "Direcção Geral de Impostos", "246.2#111_000_DGI_ND")
    Public Shared REPN_D_111 As New MapeadorDescontosPessoal("11", "REPN", "Reposições (não abatidas)", "263.991#111_000_REPN_D")
    Public Shared REPN_ND_111 As New MapeadorDescontosPessoal("11", "REPN", "Reposições (não abatidas)", "263.992#111_000_REPN_ND")
    Public Shared IRSI_D_111 As New MapeadorDescontosPessoal("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "263.991#111_000_IRSI_D")
    Public Shared IRSI_ND_111 As New MapeadorDescontosPessoal("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "263.992#111_000_IRSI_ND")
    Public Shared CARR_D_111 As New MapeadorDescontosPessoal("40", "CARR", "Carregamentos de Cartão", "263.991#111_000_CARR_D")
    Public Shared CARR_ND_111 As New MapeadorDescontosPessoal("40", "CARR", "Carregamentos de Cartão", "263.991#111_000_CARR_ND")
    Public Shared DIV_D_111 As New MapeadorDescontosPessoal("45", "DIV", "Diversos", "263.991#111_000_DIV_D")
    Public Shared DIV_ND_111 As New MapeadorDescontosPessoal("45", "DIV", "Diversos", "263.992#111_000_DIV_ND")
    Public Shared CREL_D_111 As New MapeadorDescontosPessoal("60", "CREL", "Caixa Religiosa", "263.991#111_000_CREL_D")
    Public Shared CREL_ND_111 As New MapeadorDescontosPessoal("60", "CREL", "Caixa Religiosa", "263.992#111_000_CREL_ND")
    ''' <summary>
    ''' SADPSP, SADGNR and SADSMJ use 245.422 for both staff types, and ADM uses 245.421.
    ''' </summary>
    Public Shared SADPSP_D_111 As New MapeadorDescontosPessoal("14", "SADPSP", "Serviço Assistência na Doença da PSP", "245.422#111_000_SADPSP_D")
    Public Shared SADPSP_ND_111 As New MapeadorDescontosPessoal("14", "SADPSP", "Serviço Assistência na Doença da PSP", "245.422#111_000_SASPSP_ND")
    Public Shared ADM_D_111 As New MapeadorDescontosPessoal("15", "ADM", "Assistência na Doença aos Militares", "245.421#111_000_ADM_D")
    Public Shared ADM_ND_111 As New MapeadorDescontosPessoal("15", "ADM", "Assistência na Doença aos Militares", "245.421#111_000_ND")
    Public Shared SADGNR_D_111 As New MapeadorDescontosPessoal("16", "SADGNR", "Serviço Assistência na Doença da GNR", "245.422#111_000_SADGNR_D")
    Public Shared SADGNR_ND_111 As New MapeadorDescontosPessoal("16", "SADGNR", "Serviço Assistência na Doença da GNR", "245.422#111_000_SADGNR_ND")
    Public Shared SADSMJ_D_111 As New MapeadorDescontosPessoal("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "245.422#111_000_SADSMJ_D")
    Public Shared SADSMJ_ND_111 As New MapeadorDescontosPessoal("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "245.422#111_000_SADSMJ_ND")

    ''' <summary>
    ''' The OUT rows use code "18". The Outros rows built in
    ''' GetContaPOC_Autorizacao_PagamentoGuia have an empty code and a different account, so the
    ''' two never match each other by code.
    ''' </summary>
    Public Shared OUT_D_111 As New MapeadorDescontosPessoal("18", "OUT", "Outros Descontos", "263.991#111_000_OUTROS_D")
    ''' <summary>
    ''' Non-docente OUT row. GetContaDesconto("18", "111", False) returns it.
    ''' </summary>
    Public Shared OUT_ND_111 As New MapeadorDescontosPessoal("18", "OUT", "Outros Descontos", "263.992#111_000_OUTROS_ND")
    '   Rubricas patronais
    Public Shared ADSE_D_PATRONAL_111 As New MapeadorDescontosPessoal("-11", "ADSE_D_PATRONAL", "ADSE Entidade Patronal - Docentes", "245.111#111_000_ADSE_PATRONAL_D")
    Public Shared ADSE_ND_PATRONAL_111 As New MapeadorDescontosPessoal("-12", "ADSE_ND_PATRONAL", "ADSE Entidade Patronal - N/ Docentes", "245.112#111_000_ADSE_PATRONAL_ND")
    ''' <summary>
    ''' Each patronal code appears once per FF block, so for "-21" with FF "111" GetContaDesconto
    ''' has a single candidate; the Docente flag only decides whether that candidate is returned.
    ''' </summary>
    Public Shared CGA_D_PATRONAL_111 As New MapeadorDescontosPessoal("-21", "CGA_D_PATRONAL", "CGA Entidade Patronal - Docentes", "245.211#111_000_CGA_PATRONAL_D")
    Public Shared CGA_ND_PATRONAL_111 As New MapeadorDescontosPessoal("-22", "CGA_ND_PATRONAL", "CGA Entidade Patronal - N/ Docentes", "245.212#111_000_CGA_PATRONAL_ND")
    ''' <summary>
    ''' The ContaPOC ends in "_PATRONAL_D", which the "_D" test in GetContaDesconto accepts.
    ''' </summary>
    Public Shared SS_D_PATRONAL_111 As New MapeadorDescontosPessoal("-31", "SS_D_PATRONAL", "SS Entidade Patronal - Docentes", "245.311#111_000_SS_PATRONAL_D")
    Public Shared SS_ND_PATRONAL_111 As New MapeadorDescontosPessoal("-32", "SS_ND_PATRONAL", "SS Entidade Patronal - N/ Docentes", "245.312#111_000_SS_PATRONAL_ND")


    ''' <summary>
    ''' FF 123 block: same codes, labels and names as FF 111; only ContaPOC differs.
    ''' </summary>
    Public Shared ADSE_D_123 As New MapeadorDescontosPessoal("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "245.121.231#123_000_ADSE_D")
    ''' <summary>
    ''' ADSE for 123 uses 245.121.231 and 245.121.232 before "#".
    ''' </summary>
    Public Shared ADSE_ND_123 As New MapeadorDescontosPessoal("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "245.121.232#123_000_ADSE_ND")
    Public Shared ADSEF_D_123 As New MapeadorDescontosPessoal("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "245.121.231#123_000_ADSEF_D")
    Public Shared ADSEF_ND_123 As New MapeadorDescontosPessoal("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "245.121.232#123_000_ADSEF_ND")
    ''' <summary>
    ''' CGA for 123 uses 245.221.231 and 245.221.232.
    ''' </summary>
    Public Shared CGA_D_123 As New MapeadorDescontosPessoal("4", "CGA", "Caixa Geral de Aposentações", "245.221.231#123_000_CGA_D")
    Public Shared CGA_ND_123 As New MapeadorDescontosPessoal("4", "CGA", "Caixa Geral de Aposentações", "245.221.232#123_000_CGA_ND")
    ''' <summary>
    ''' The IRS accounts before "#" are 242.111 and 242.112 in every FF block, so only "#123_"
    ''' separates these rows from the 111 ones.
    ''' </summary>
    Public Shared IRS_D_123 As New MapeadorDescontosPessoal("5", "IRS", "Imposto sobre o Rendimento Singular", "242.111#123_000_IRS_D")
    Public Shared IRS_ND_123 As New MapeadorDescontosPessoal("5", "IRS", "Imposto sobre o Rendimento Singular", "242.112#123_000_IRS_ND")
    Public Shared IRSS_D_123 As New MapeadorDescontosPessoal("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "242.111#123_000_IRSS_D")
    Public Shared IRSS_ND_123 As New MapeadorDescontosPessoal("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "242.112#123_000_IRSS_ND")
    ''' <summary>
    ''' SS for 123 uses 245.321.231 and 245.321.232.
    ''' </summary>
    Public Shared SS_D_123 As New MapeadorDescontosPessoal("12", "SS", "Segurança Social", "245.321.231#123_000_SS_D")
    Public Shared SS_ND_123 As New MapeadorDescontosPessoal("12", "SS", "Segurança Social", "245.321.232#123_000_SS_ND")
    Public Shared SINDICATO_D_123 As New MapeadorDescontosPessoal("2", "SINDICATO", "Sindicatos", "263.11#123_000_SINDICATOS_D")
    Public Shared SINDICATO_ND_123 As New MapeadorDescontosPessoal("2", "SINDICATO", "Sindicatos", "263.12#123_000_SINDICATOS_ND")
    Public Shared SEGURO_D_123 As New MapeadorDescontosPessoal("1", "SEGURO", "Seguros", "263.951#123_000_SEGUROS_D")
    Public Shared SEGURO_ND_123 As New MapeadorDescontosPessoal("1", "SEGURO", "Seguros", "263.952#123_000_SEGUROS_ND")
    Public Shared CPME_D_123 As New MapeadorDescontosPessoal("6", "CPME", "Caixa de Previdência do Ministério da Educação", "263.941#123_000_CPME_D")
    Public Shared CPME_ND_123 As New MapeadorDescontosPessoal("6", "CPME", "Caixa de Previdência do Ministério da Educação", "263.942#123_000_CPME_ND")
    Public Shared CPMF_D_123 As New MapeadorDescontosPessoal("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "263.931#123_000_CPFAE_D")
    Public Shared CPMF_ND_123 As New MapeadorDescontosPessoal("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "263.932#123_000_CPFAE_ND")
    Public Shared ASSP_D_123 As New MapeadorDescontosPessoal("8", "ASSP", "Associação de Solidariedade Social dos Professores", "263.991#123_000_ASSP_D")
    Public Shared ASSP_ND_123 As New MapeadorDescontosPessoal("8", "ASSP", "Associação de Solidariedade Social dos Professores", "263.992#123_000_ASSP_ND")
    Public Shared CES_D_123 As New MapeadorDescontosPessoal("70", "CES", "Contribuição Extraordinária de Solidariedade", "263.991#123_000_CES_D")
    Public Shared CES_ND_123 As New MapeadorDescontosPessoal("70", "CES", "Contribuição Extraordinária de Solidariedade", "263.992#123_000_CES_ND")
    Public Shared PENH_D_123 As New MapeadorDescontosPessoal("9", "PENH", "Penhoras", "263.921#123_000_PENHORAS_D")
    Public Shared PENH_ND_123 As New MapeadorDescontosPessoal("9", "PENH", "Penhoras", "263.922#123_000_PENHORAS_ND")
    Public Shared PA_D_123 As New MapeadorDescontosPessoal("13", "PA", "Pensão de Alimentos", "263.991#123_000_PA_D")
    Public Shared PA_ND_123 As New MapeadorDescontosPessoal("13", "PA", "Pensão de Alimentos", "263.992#123_000_PA_ND")
    ''' <summary>
    ''' DGI for 123 uses the same 246.2 account for both staff types, as in 111.
    ''' </summary>
    Public Shared DGI_D_123 As New MapeadorDescontosPessoal("10", "DGI", "Direcção Geral de Impostos", "246.2#123_000_DGI_D")
    Public Shared DGI_ND_123 As New MapeadorDescontosPessoal("10", "DGI", "Direcção Geral de Impostos", "246.2#123_000_DGI_ND")
    Public Shared REPN_D_123 As New MapeadorDescontosPessoal("11", "REPN", "Reposições (não abatidas)", "263.991#123_000_REPN_D")
    Public Shared REPN_ND_123 As New MapeadorDescontosPessoal("11", "REPN", "Reposições (não abatidas)", "263.992#123_000_REPN_ND")
    Public Shared IRSI_D_123 As New MapeadorDescontosPessoal("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "263.991#123_000_IRSI_D")
    Public Shared IRSI_ND_123 As New MapeadorDescontosPessoal("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "263.992#123_000_IRSI_ND")
    Public Shared CARR_D_123 As New MapeadorDescontosPessoal("40", "CARR", "Carregamentos de Cartão", "263.991#123_000_CARR_D")
    Public Shared CARR_ND_123 As New MapeadorDescontosPessoal("40", "CARR", "Carregamentos de Cartão", "263.991#123_000_CARR_ND")
    Public Shared DIV_D_123 As New MapeadorDescontosPessoal("45", "DIV", "Diversos", "263.991#123_000_DIV_D")
    Public Shared DIV_ND_123 As New MapeadorDescontosPessoal("45", "DIV", "Diversos", "263.992#123_000_DIV_ND")
    Public Shared CREL_D_123 As New MapeadorDescontosPessoal("60", "CREL", "Caixa Religiosa", "263.991#123_000_CREL_D")
    Public Shared CREL_ND_123 As New MapeadorDescontosPessoal("60", "CREL", "Caixa Religiosa", "263.992#123_000_CREL_ND")
    Public Shared SADPSP_D_123 As New MapeadorDescontosPessoal("14", "SADPSP", "Serviço Assistência na Doença da PSP", "245.422#123_000_SADPSP_D")
    Public Shared SADPSP_ND_123 As New MapeadorDescontosPessoal("14", "SADPSP", "Serviço Assistência na Doença da PSP", "245.422#123_000_SASPSP_ND")
    Public Shared ADM_D_123 As New MapeadorDescontosPessoal("15", "ADM", "Assistência na Doença aos Militares", "245.421#123_000_ADM_D")
    Public Shared ADM_ND_123 As New MapeadorDescontosPessoal("15", "ADM", "Assistência na Doença aos Militares", "245.421#123_000_ND")
    Public Shared SADGNR_D_123 As New MapeadorDescontosPessoal("16", "SADGNR", "Serviço Assistência na Doença da GNR", "245.422#123_000_SADGNR_D")
    Public Shared SADGNR_ND_123 As New MapeadorDescontosPessoal("16", "SADGNR", "Serviço Assistência na Doença da GNR", "245.422#123_000_SADGNR_ND")
    Public Shared SADSMJ_D_123 As New MapeadorDescontosPessoal("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "245.422#123_000_SADSMJ_D")
    Public Shared SADSMJ_ND_123 As New MapeadorDescontosPessoal("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "245.422#123_000_SADSMJ_ND")
    ''' <summary>
    ''' GetContaDesconto("18", "123", True) returns this row.
    ''' </summary>
    Public Shared OUT_D_123 As New MapeadorDescontosPessoal("18", "OUT", "Outros Descontos", "263.991#123_000_OUTROS_D")
    Public Shared OUT_ND_123 As New MapeadorDescontosPessoal("18", "OUT", "Outros Descontos", "263.992#123_000_OUTROS_ND")


    '   Rubricas patronais
    Public Shared ADSE_D_PATRONAL_123 As New MapeadorDescontosPessoal("-11", "ADSE_D_PATRONAL", "ADSE Entidade Patronal - Docentes", "245.111#123_000_ADSE_PATRONAL_D")
    ''' <summary>
    ''' The 123 patronal rows reuse the 111 codes and accounts before "#". DetailsMapeador("-12")
    ''' returns ADSE_ND_PATRONAL_111, never this row.
    ''' </summary>
    Public Shared ADSE_ND_PATRONAL_123 As New MapeadorDescontosPessoal("-12", "ADSE_ND_PATRONAL", "ADSE Entidade Patronal - N/ Docentes", "245.112#123_000_ADSE_PATRONAL_ND")
    Public Shared CGA_D_PATRONAL_123 As New MapeadorDescontosPessoal("-21", "CGA_D_PATRONAL", "CGA Entidade Patronal - Docentes", "245.211#123_000_CGA_PATRONAL_D")
    Public Shared CGA_ND_PATRONAL_123 As New MapeadorDescontosPessoal("-22", "CGA_ND_PATRONAL", "CGA Entidade Patronal - N/ Docentes", "245.212#123_000_CGA_PATRONAL_ND")
    Public Shared SS_D_PATRONAL_123 As New MapeadorDescontosPessoal("-31", "SS_D_PATRONAL", "SS Entidade Patronal - Docentes", "245.311#123_000_SS_PATRONAL_D")
    Public Shared SS_ND_PATRONAL_123 As New MapeadorDescontosPessoal("-32", "SS_ND_PATRONAL", "SS Entidade Patronal - N/ Docentes", "245.312#123_000_SS_PATRONAL_ND")

    ''' <summary>
    ''' FF 242 block, with the same codes and labels as the 111 block. Its ContaPOC values carry
    ''' "#242_", which is what GetContaDesconto matches.
    ''' </summary>
    Public Shared ADSE_D_242 As New MapeadorDescontosPessoal("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "245.122.421#242_000_ADSE_D")
    ''' <summary>
    ''' ADSE for 242 uses 245.122.421 and 245.122.422; the 243 block uses the same prefixes.
    ''' </summary>
    Public Shared ADSE_ND_242 As New MapeadorDescontosPessoal("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "245.122.422#242_000_ADSE_ND")
    Public Shared ADSEF_D_242 As New MapeadorDescontosPessoal("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "245.122.421#242_000_ADSEF_D")
    Public Shared ADSEF_ND_242 As New MapeadorDescontosPessoal("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "245.122.422#242_000_ADSEF_ND")
    ''' <summary>
    ''' CGA for 242 uses 245.222.421 and 245.222.422, also shared with 243.
    ''' </summary>
    Public Shared CGA_D_242 As New MapeadorDescontosPessoal("4", "CGA", "Caixa Geral de Aposentações", "245.222.421#242_000_CGA_D")
    Public Shared CGA_ND_242 As New MapeadorDescontosPessoal("4", "CGA", "Caixa Geral de Aposentações", "245.222.422#242_000_CGA_ND")
    Public Shared IRS_D_242 As New MapeadorDescontosPessoal("5", "IRS", "Imposto sobre o Rendimento Singular", "242.111#242_000_IRS_D")
    Public Shared IRS_ND_242 As New MapeadorDescontosPessoal("5", "IRS", "Imposto sobre o Rendimento Singular", "242.112#242_000_IRS_ND")
    Public Shared IRSS_D_242 As New MapeadorDescontosPessoal("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "242.111#242_000_IRSS_D")
    Public Shared IRSS_ND_242 As New MapeadorDescontosPessoal("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "242.112#242_000_IRSS_ND")
    ''' <summary>
    ''' SS for 242 uses 245.322.421 and 245.322.422.
    ''' </summary>
    Public Shared SS_D_242 As New MapeadorDescontosPessoal("12", "SS", "Segurança Social", "245.322.421#242_000_SS_D")
    Public Shared SS_ND_242 As New MapeadorDescontosPessoal("12", "SS", "Segurança Social", "245.322.422#242_000_SS_ND")
    Public Shared SINDICATO_D_242 As New MapeadorDescontosPessoal("2", "SINDICATO", "Sindicatos", "263.11#242_000_SINDICATOS_D")
    Public Shared SINDICATO_ND_242 As New MapeadorDescontosPessoal("2", "SINDICATO", "Sindicatos", "263.12#242_000_SINDICATOS_ND")
    Public Shared SEGURO_D_242 As New MapeadorDescontosPessoal("1", "SEGURO", "Seguros", "263.951#242_000_SEGUROS_D")
    Public Shared SEGURO_ND_242 As New MapeadorDescontosPessoal("1", "SEGURO", "Seguros", "263.952#242_000_SEGUROS_ND")
    Public Shared CPME_D_242 As New MapeadorDescontosPessoal("6", "CPME", "Caixa de Previdência do Ministério da Educação", "263.941#242_000_CPME_D")
    Public Shared CPME_ND_242 As New MapeadorDescontosPessoal("6", "CPME", "Caixa de Previdência do Ministério da Educação", "263.942#242_000_CPME_ND")
    Public Shared CPMF_D_242 As New MapeadorDescontosPessoal("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "263.931#242_000_CPFAE_D")
    Public Shared CPMF_ND_242 As New MapeadorDescontosPessoal("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "263.932#242_000_CPFAE_ND")
    Public Shared ASSP_D_242 As New MapeadorDescontosPessoal("8", "ASSP", "Associação de Solidariedade Social dos Professores", "263.991#242_000_ASSP_D")
    Public Shared ASSP_ND_242 As New MapeadorDescontosPessoal("8", "ASSP", "Associação de Solidariedade Social dos Professores", "263.992#242_000_ASSP_ND")
    Public Shared CES_D_242 As New MapeadorDescontosPessoal("70", "CES", "Contribuição Extraordinária de Solidariedade", "263.991#242_000_CES_D")
    Public Shared CES_ND_242 As New MapeadorDescontosPessoal("70", "CES", "Contribuição Extraordinária de Solidariedade", "263.992#242_000_CES_ND")
    Public Shared PENH_D_242 As New MapeadorDescontosPessoal("9", "PENH", "Penhoras", "263.921#242_000_PENHORAS_D")
    Public Shared PENH_ND_242 As New MapeadorDescontosPessoal("9", "PENH", "Penhoras", "263.922#242_000_PENHORAS_ND")
    Public Shared PA_D_242 As New MapeadorDescontosPessoal("13", "PA", "Pensão de Alimentos", "263.991#242_000_PA_D")
    Public Shared PA_ND_242 As New MapeadorDescontosPessoal("13", "PA", "Pensão de Alimentos", "263.992#242_000_PA_ND")
    Public Shared DGI_D_242 As New MapeadorDescontosPessoal("10", "DGI", "Direcção Geral de Impostos", "246.2#242_000_DGI_D")
    Public Shared DGI_ND_242 As New MapeadorDescontosPessoal("10", "DGI", "Direcção Geral de Impostos", "246.2#242_000_DGI_ND")
    Public Shared REPN_D_242 As New MapeadorDescontosPessoal("11", "REPN", "Reposições (não abatidas)", "263.991#242_000_REPN_D")
    Public Shared REPN_ND_242 As New MapeadorDescontosPessoal("11", "REPN", "Reposições (não abatidas)", "263.992#242_000_REPN_ND")
    Public Shared IRSI_D_242 As New MapeadorDescontosPessoal("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "263.991#242_000_IRSI_D")
    Public Shared IRSI_ND_242 As New MapeadorDescontosPessoal("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "263.992#242_000_IRSI_ND")
    Public Shared CARR_D_242 As New MapeadorDescontosPessoal("40", "CARR", "Carregamentos de Cartão", "263.991#242_000_CARR_D")
    Public Shared CARR_ND_242 As New MapeadorDescontosPessoal("40", "CARR", "Carregamentos de Cartão", "263.991#242_000_CARR_ND")
    Public Shared DIV_D_242 As New MapeadorDescontosPessoal("45", "DIV", "Diversos", "263.991#242_000_DIV_D")
    Public Shared DIV_ND_242 As New MapeadorDescontosPessoal("45", "DIV", "Diversos", "263.992#242_000_DIV_ND")
    Public Shared CREL_D_242 As New MapeadorDescontosPessoal("60", "CREL", "Caixa Religiosa", "263.991#242_000_CREL_D")
    Public Shared CREL_ND_242 As New MapeadorDescontosPessoal("60", "CREL", "Caixa Religiosa", "263.992#242_000_CREL_ND")
    Public Shared SADPSP_D_242 As New MapeadorDescontosPessoal("14", "SADPSP", "Serviço Assistência na Doença da PSP", "245.422#242_000_SADPSP_D")
    Public Shared SADPSP_ND_242 As New MapeadorDescontosPessoal("14", "SADPSP", "Serviço Assistência na Doença da PSP", "245.422#242_000_SASPSP_ND")
    Public Shared ADM_D_242 As New MapeadorDescontosPessoal("15", "ADM", "Assistência na Doença aos Militares", "245.421#242_000_ADM_D")
    Public Shared ADM_ND_242 As New MapeadorDescontosPessoal("15", "ADM", "Assistência na Doença aos Militares", "245.421#242_000_ND")
    Public Shared SADGNR_D_242 As New MapeadorDescontosPessoal("16", "SADGNR", "Serviço Assistência na Doença da GNR", "245.422#242_000_SADGNR_D")
    Public Shared SADGNR_ND_242 As New MapeadorDescontosPessoal("16", "SADGNR", "Serviço Assistência na Doença da GNR", "245.422#242_000_SADGNR_ND")
    Public Shared SADSMJ_D_242 As New MapeadorDescontosPessoal("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "245.422#242_000_SADSMJ_D")
    Public Shared SADSMJ_ND_242 As New MapeadorDescontosPessoal("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "245.422#242_000_SADSMJ_ND")
    ''' <summary>
    ''' OUT for 242, code "18". GetContaDesconto returns this row or OUT_ND_242 depending on
    ''' Docente.
    ''' </summary>
    Public Shared OUT_D_242 As New MapeadorDescontosPessoal("18", "OUT", "Outros Descontos", "263.991#242_000_OUTROS_D")
    Public Shared OUT_ND_242 As New MapeadorDescontosPessoal("18", "OUT", "Outros Descontos", "263.992#242_000_OUTROS_ND")

    '   Rubricas patronais
    Public Shared ADSE_D_PATRONAL_242 As New MapeadorDescontosPessoal("-11", "ADSE_D_PATRONAL", "ADSE Entidade Patronal - Docentes", "245.111#242_000_ADSE_PATRONAL_D")
    ''' <summary>
    ''' Code "-12" for 242. MapeadorDescontosEntidadeADSE(242, False) and GetContaDesconto("-12",
    ''' "242", either flag) both return this object.
    ''' </summary>
    Public Shared ADSE_ND_PATRONAL_242 As New MapeadorDescontosPessoal("-12", "ADSE_ND_PATRONAL", "ADSE Entidade Patronal - N/ Docentes", "245.112#242_000_ADSE_PATRONAL_ND")
    Public Shared CGA_D_PATRONAL_242 As New MapeadorDescontosPessoal("-21", "CGA_D_PATRONAL", "CGA Entidade Patronal - Docentes", "245.211#242_000_CGA_PATRONAL_D")
    Public Shared CGA_ND_PATRONAL_242 As New MapeadorDescontosPessoal("-22", "CGA_ND_PATRONAL", "CGA Entidade Patronal - N/ Docentes", "245.212#242_000_CGA_PATRONAL_ND")
    Public Shared SS_D_PATRONAL_242 As New MapeadorDescontosPessoal("-31", "SS_D_PATRONAL", "SS Entidade Patronal - Docentes", "245.311#242_000_SS_PATRONAL_D")
    Public Shared SS_ND_PATRONAL_242 As New MapeadorDescontosPessoal("-32", "SS_ND_PATRONAL", "SS Entidade Patronal - N/ Docentes", "245.312#242_000_SS_PATRONAL_ND")

    ''' <summary>
    ''' FF 243 block, with the same codes and labels as the other blocks. Its ContaPOC values
    ''' carry "#243_", which is what GetContaDesconto matches.
    ''' </summary>
    Public Shared ADSE_D_243 As New MapeadorDescontosPessoal("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "245.122.421#243_000_ADSE_D")
    ''' <summary>
    ''' GetContaDesconto("3", "243", False) returns this row after skipping ADSE_D_243.
    ''' </summary>
    Public Shared ADSE_ND_243 As New MapeadorDescontosPessoal("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "245.122.422#243_000_ADSE_ND")
    Public Shared ADSEF_D_243 As New MapeadorDescontosPessoal("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "245.122.421#243_000_ADSEF_D")
    Public Shared ADSEF_ND_243 As New MapeadorDescontosPessoal("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "245.122.422#243_000_ADSEF_ND")
    ''' <summary>
    ''' CGA for 243 shares 245.222.421 and 245.222.422 with 242.
    ''' </summary>
    Public Shared CGA_D_243 As New MapeadorDescontosPessoal("4", "CGA", "Caixa Geral de Aposentações", "245.222.421#243_000_CGA_D")
    Public Shared CGA_ND_243 As New MapeadorDescontosPessoal("4", "CGA", "Caixa Geral de Aposentações", "245.222.422#243_000_CGA_ND")
    Public Shared IRS_D_243 As New MapeadorDescontosPessoal("5", "IRS", "Imposto sobre o Rendimento Singular", "242.111#243_000_IRS_D")
    Public Shared IRS_ND_243 As New MapeadorDescontosPessoal("5", "IRS", "Imposto sobre o Rendimento Singular", "242.112#243_000_IRS_ND")
    Public Shared IRSS_D_243 As New MapeadorDescontosPessoal("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "242.111#243_000_IRSS_D")
    Public Shared IRSS_ND_243 As New MapeadorDescontosPessoal("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "242.112#243_000_IRSS_ND")
    ''' <summary>
    ''' SS for 243 shares 245.322.421 and 245.322.422 with 242.
    ''' </summary>
    Public Shared SS_D_243 As New MapeadorDescontosPessoal("12", "SS", "Segurança Social", "245.322.421#243_000_SS_D")
    Public Shared SS_ND_243 As New MapeadorDescontosPessoal("12", "SS", "Segurança Social", "245.322.422#243_000_SS_ND")
    Public Shared SINDICATO_D_243 As New MapeadorDescontosPessoal("2", "SINDICATO", "Sindicatos", "263.11#243_000_SINDICATOS_D")
    Public Shared SINDICATO_ND_243 As New MapeadorDescontosPessoal("2", "SINDICATO", "Sindicatos", "263.12#243_000_SINDICATOS_ND")
    Public Shared SEGURO_D_243 As New MapeadorDescontosPessoal("1", "SEGURO", "Seguros", "263.951#243_000_SEGUROS_D")
    Public Shared SEGURO_ND_243 As New MapeadorDescontosPessoal("1", "SEGURO", "Seguros", "263.952#243_000_SEGUROS_ND")
    Public Shared CPME_D_243 As New MapeadorDescontosPessoal("6", "CPME", "Caixa de Previdência do Ministério da Educação", "263.941#243_000_CPME_D")
    Public Shared CPME_ND_243 As New MapeadorDescontosPessoal("6", "CPME", "Caixa de Previdência do Ministério da Educação", "263.942#243_000_CPME_ND")
    Public Shared CPMF_D_243 As New MapeadorDescontosPessoal("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "263.931#243_000_CPFAE_D")
    Public Shared CPMF_ND_243 As New MapeadorDescontosPessoal("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "263.932#243_000_CPFAE_ND")
    Public Shared ASSP_D_243 As New MapeadorDescontosPessoal("8", "ASSP", "Associação de Solidariedade Social dos Professores", "263.991#243_000_ASSP_D")
    Public Shared ASSP_ND_243 As New MapeadorDescontosPessoal("8", "ASSP", "Associação de Solidariedade Social dos Professores", "263.992#243_000_ASSP_ND")
    Public Shared CES_D_243 As New MapeadorDescontosPessoal("70", "CES", "Contribuição Extraordinária de Solidariedade", "263.991#243_000_CES_D")
    Public Shared CES_ND_243 As New MapeadorDescontosPessoal("70", "CES", "Contribuição Extraordinária de Solidariedade", "263.992#243_000_CES_ND")
    Public Shared PENH_D_243 As New MapeadorDescontosPessoal("9", "PENH", "Penhoras", "263.921#243_000_PENHORAS_D")
    Public Shared PENH_ND_243 As New MapeadorDescontosPessoal("9", "PENH", "Penhoras", "263.922#243_000_PENHORAS_ND")
    Public Shared PA_D_243 As New MapeadorDescontosPessoal("13", "PA", "Pensão de Alimentos", "263.991#243_000_PA_D")
    Public Shared PA_ND_243 As New MapeadorDescontosPessoal("13", "PA", "Pensão de Alimentos", "263.992#243_000_PA_ND")
    Public Shared DGI_D_243 As New MapeadorDescontosPessoal("10", "DGI", "Direcção Geral de Impostos", "246.2#243_000_DGI_D")
    Public Shared DGI_ND_243 As New MapeadorDescontosPessoal("10", "DGI", "Direcção Geral de Impostos", "246.2#243_000_DGI_ND")
    Public Shared REPN_D_243 As New MapeadorDescontosPessoal("11", "REPN", "Reposições (não abatidas)", "263.991#243_000_REPN_D")
    Public Shared REPN_ND_243 As New MapeadorDescontosPessoal("11", "REPN", "Reposições (não abatidas)", "263.992#243_000_REPN_ND")
    Public Shared IRSI_D_243 As New MapeadorDescontosPessoal("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "263.991#243_000_IRSI_D")
    Public Shared IRSI_ND_243 As New MapeadorDescontosPessoal("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "263.992#243_000_IRSI_ND")
    Public Shared CARR_D_243 As New MapeadorDescontosPessoal("40", "CARR", "Carregamentos de Cartão", "263.991#243_000_CARR_D")
    Public Shared CARR_ND_243 As New MapeadorDescontosPessoal("40", "CARR", "Carregamentos de Cartão", "263.991#243_000_CARR_ND")
    Public Shared DIV_D_243 As New MapeadorDescontosPessoal("45", "DIV", "Diversos", "263.991#243_000_DIV_D")
    Public Shared DIV_ND_243 As New MapeadorDescontosPessoal("45", "DIV", "Diversos", "263.992#243_000_DIV_ND")
    Public Shared CREL_D_243 As New MapeadorDescontosPessoal("60", "CREL", "Caixa Religiosa", "263.991#243_000_CREL_D")
    Public Shared CREL_ND_243 As New MapeadorDescontosPessoal("60", "CREL", "Caixa Religiosa", "263.992#243_000_CREL_ND")
    Public Shared SADPSP_D_243 As New MapeadorDescontosPessoal("14", "SADPSP", "Serviço Assistência na Doença da PSP", "245.422#243_000_SADPSP_D")
    Public Shared SADPSP_ND_243 As New MapeadorDescontosPessoal("14", "SADPSP", "Serviço Assistência na Doença da PSP", "245.422#243_000_SASPSP_ND")
    Public Shared ADM_D_243 As New MapeadorDescontosPessoal("15", "ADM", "Assistência na Doença aos Militares", "245.421#243_000_ADM_D")
    Public Shared ADM_ND_243 As New MapeadorDescontosPessoal("15", "ADM", "Assistência na Doença aos Militares", "245.421#243_000_ND")
    Public Shared SADGNR_D_243 As New MapeadorDescontosPessoal("16", "SADGNR", "Serviço Assistência na Doença da GNR", "245.422#243_000_SADGNR_D")
    Public Shared SADGNR_ND_243 As New MapeadorDescontosPessoal("16", "SADGNR", "Serviço Assistência na Doença da GNR", "245.422#243_000_SADGNR_ND")
    Public Shared SADSMJ_D_243 As New MapeadorDescontosPessoal("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "245.422#243_000_SADSMJ_D")
    Public Shared SADSMJ_ND_243 As New MapeadorDescontosPessoal("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "245.422#243_000_SADSMJ_ND")
    Public Shared OUT_D_243 As New MapeadorDescontosPessoal("18", "OUT", "Outros Descontos", "263.991#243_000_OUTROS_D")
    Public Shared OUT_ND_243 As New MapeadorDescontosPessoal("18", "OUT", "Outros Descontos", "263.992#243_000_OUTROS_ND")

    '   Rubricas patronais
    Public Shared ADSE_D_PATRONAL_243 As New MapeadorDescontosPessoal("-11", "ADSE_D_PATRONAL", "ADSE Entidade Patronal - Docentes", "245.111#243_000_ADSE_PATRONAL_D")
    Public Shared ADSE_ND_PATRONAL_243 As New MapeadorDescontosPessoal("-12", "ADSE_ND_PATRONAL", "ADSE Entidade Patronal - N/ Docentes", "245.112#243_000_ADSE_PATRONAL_ND")
    Public Shared CGA_D_PATRONAL_243 As New MapeadorDescontosPessoal("-21", "CGA_D_PATRONAL", "CGA Entidade Patronal - Docentes", "245.211#243_000_CGA_PATRONAL_D")
    Public Shared CGA_ND_PATRONAL_243 As New MapeadorDescontosPessoal("-22", "CGA_ND_PATRONAL", "CGA Entidade Patronal - N/ Docentes", "245.212#243_000_CGA_PATRONAL_ND")
    Public Shared SS_D_PATRONAL_243 As New MapeadorDescontosPessoal("-31", "SS_D_PATRONAL", "SS Entidade Patronal - Docentes", "245.311#243_000_SS_PATRONAL_D")
    Public Shared SS_ND_PATRONAL_243 As New MapeadorDescontosPessoal("-32", "SS_ND_PATRONAL", "SS Entidade Patronal - N/ Docentes", "245.312#243_000_SS_PATRONAL_ND")

#End Region

    ''' <summary>
    ''' Must stay after every row. Shared fields initialise in textual order, so moving this
    ''' above the rows would fill it with Nothing. Its order also drives DetailsMapeador (first
    ''' match wins) and GetContaDesconto (within each FF, _D rows before _ND rows). It holds 224
    ''' rows, 56 per FF. ReadOnly only stops the field being reassigned; elements of the array
    ''' can still be replaced.
    ''' </summary>
    Public Shared ReadOnly Todos As MapeadorDescontosPessoal() = {
        ADSE_D_111, ADSEF_D_111, CGA_D_111, IRS_D_111, IRSS_D_111, SS_D_111, SINDICATO_D_111, SEGURO_D_111,
        CPME_D_111, CPMF_D_111, ASSP_D_111, CES_D_111, PENH_D_111, PA_D_111, DGI_D_111, REPN_D_111, IRSI_D_111,
        CARR_D_111, DIV_D_111, CREL_D_111, SADPSP_D_111, ADM_D_111, SADGNR_D_111, SADSMJ_D_111, OUT_D_111,
        ADSE_ND_111, ADSEF_ND_111, CGA_ND_111, IRS_ND_111, IRSS_ND_111, SS_ND_111, SINDICATO_ND_111,
        SEGURO_ND_111, CPME_ND_111,
        CPMF_ND_111, ASSP_ND_111, CES_ND_111, PENH_ND_111, PA_ND_111, DGI_ND_111, REPN_ND_111, IRSI_ND_111,
        CARR_ND_111, DIV_ND_111, CREL_ND_111, SADPSP_ND_111, ADM_ND_111, SADGNR_ND_111, SADSMJ_ND_111, OUT_ND_111,
        ADSE_D_PATRONAL_111, ADSE_ND_PATRONAL_111, CGA_D_PATRONAL_111, CGA_ND_PATRONAL_111, SS_D_PATRONAL_111,
        SS_ND_PATRONAL_111, ADSE_D_123, ADSEF_D_123, CGA_D_123,
        IRS_D_123, IRSS_D_123, SS_D_123, SINDICATO_D_123, SEGURO_D_123, CPME_D_123, CPMF_D_123, ASSP_D_123,
        CES_D_123, PENH_D_123, PA_D_123, DGI_D_123, REPN_D_123, IRSI_D_123, CARR_D_123, DIV_D_123, CREL_D_123,
        SADPSP_D_123, ADM_D_123, SADGNR_D_123, SADSMJ_D_123, OUT_D_123, ADSE_ND_123, ADSEF_ND_123, CGA_ND_123,
        IRS_ND_123, IRSS_ND_123, SS_ND_123, SINDICATO_ND_123, SEGURO_ND_123, CPME_ND_123, CPMF_ND_123, ASSP_ND_123,
        CES_ND_123, PENH_ND_123, PA_ND_123, DGI_ND_123, REPN_ND_123, IRSI_ND_123, CARR_ND_123, DIV_ND_123,
        CREL_ND_123, SADPSP_ND_123, ADM_ND_123, SADGNR_ND_123, SADSMJ_ND_123, OUT_ND_123,
        ADSE_D_PATRONAL_123, ADSE_ND_PATRONAL_123,
        CGA_D_PATRONAL_123, CGA_ND_PATRONAL_123, SS_D_PATRONAL_123, SS_ND_PATRONAL_123, ADSE_D_242, ADSEF_D_242,
        CGA_D_242, IRS_D_242, IRSS_D_242, SS_D_242, SINDICATO_D_242, SEGURO_D_242, CPME_D_242, CPMF_D_242, ASSP_D_242,
        CES_D_242, PENH_D_242, PA_D_242, DGI_D_242, REPN_D_242, IRSI_D_242, CARR_D_242, DIV_D_242, CREL_D_242, SADPSP_D_242,
        ADM_D_242, SADGNR_D_242, SADSMJ_D_242, OUT_D_242, ADSE_ND_242, ADSEF_ND_242, CGA_ND_242, IRS_ND_242, IRSS_ND_242, SS_ND_242,
        SINDICATO_ND_242, SEGURO_ND_242, CPME_ND_242, CPMF_ND_242, ASSP_ND_242, CES_ND_242, PENH_ND_242, PA_ND_242, DGI_ND_242,
        REPN_ND_242, IRSI_ND_242, CARR_ND_242, DIV_ND_242, CREL_ND_242, SADPSP_ND_242, ADM_ND_242, SADGNR_ND_242, SADSMJ_ND_242,
        OUT_ND_242, ADSE_D_PATRONAL_242, ADSE_ND_PATRONAL_242, CGA_D_PATRONAL_242, CGA_ND_PATRONAL_242, SS_D_PATRONAL_242,
        SS_ND_PATRONAL_242, ADSE_D_243, ADSEF_D_243, CGA_D_243, IRS_D_243, IRSS_D_243, SS_D_243, SINDICATO_D_243, SEGURO_D_243,
        CPME_D_243, CPMF_D_243, ASSP_D_243, CES_D_243, PENH_D_243, PA_D_243, DGI_D_243, REPN_D_243, IRSI_D_243, CARR_D_243,
        DIV_D_243, CREL_D_243, SADPSP_D_243, ADM_D_243, SADGNR_D_243, SADSMJ_D_243, OUT_D_243, ADSE_ND_243, ADSEF_ND_243,
        CGA_ND_243, IRS_ND_243, IRSS_ND_243, SS_ND_243, SINDICATO_ND_243, SEGURO_ND_243, CPME_ND_243, CPMF_ND_243, ASSP_ND_243,
        CES_ND_243, PENH_ND_243, PA_ND_243, DGI_ND_243, REPN_ND_243, IRSI_ND_243, CARR_ND_243, DIV_ND_243, CREL_ND_243, SADPSP_ND_243,
        ADM_ND_243, SADGNR_ND_243, SADSMJ_ND_243, OUT_ND_243, ADSE_D_PATRONAL_243, ADSE_ND_PATRONAL_243, CGA_D_PATRONAL_243,
        CGA_ND_PATRONAL_243, SS_D_PATRONAL_243, SS_ND_PATRONAL_243}
End Class
