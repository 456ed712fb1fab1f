Partial Public Class MapeadorDescontosPessoal_SNC
#Region "Métodos de Classe"
    ''' <summary>
    ''' Assembles one list from the named per-source entries followed by freshly built generic
    ''' entries for seven more funding source codes. Nothing is deduplicated, so a code that
    ''' appeared both among the named entries and in a GetGenericList call would yield two
    ''' candidates, and list order would decide between them.
    ''' </summary>
    Private Shared Function GetTodos_2021() As List(Of MapeadorDescontosPessoal_SNC)
        ' Declared without New because the array literal's ToList below supplies the list instance
        ' that the AddRange calls then extend.
        Dim Resultado As List(Of MapeadorDescontosPessoal_SNC)

        ' Named entries come first and the generic lists are appended after them. Lookups return
        ' the first entry that fits, so this order decides which account is used.
        Resultado = {ADSE_D_311017_2021, ADSEF_D_311017_2021, CGA_D_311017_2021, IRS_D_311017_2021, IRSS_D_311017_2021, SS_D_311017_2021, SINDICATO_D_311017_2021, SEGURO_D_311017_2021, CPME_D_311017_2021, CPMF_D_311017_2021, ASSP_D_311017_2021, CES_D_311017_2021, PENH_D_311017_2021, PA_D_311017_2021, DGI_D_311017_2021, REPN_D_311017_2021, IRSI_D_311017_2021, DIV_D_311017_2021, CREL_D_311017_2021, SADPSP_D_311017_2021, ADM_D_311017_2021, SADGNR_D_311017_2021, SADSMJ_D_311017_2021, OUT_D_311017_2021, ADSE_ND_311017_2021, ADSEF_ND_311017_2021, CGA_ND_311017_2021, IRS_ND_311017_2021, IRSS_ND_311017_2021, SS_ND_311017_2021, SINDICATO_ND_311017_2021, SEGURO_ND_311017_2021, CPME_ND_311017_2021, CPMF_ND_311017_2021, ASSP_ND_311017_2021, CES_ND_311017_2021, PENH_ND_311017_2021, PA_ND_311017_2021, DGI_ND_311017_2021, REPN_ND_311017_2021, IRSI_ND_311017_2021, DIV_ND_311017_2021, CREL_ND_311017_2021, SADPSP_ND_311017_2021, ADM_ND_311017_2021, SADGNR_ND_311017_2021, SADSMJ_ND_311017_2021, OUT_ND_311017_2021, ADSE_D_Patronal_311017_2021, ADSE_ND_Patronal_311017_2021, CGA_D_Patronal_311017_2021, CGA_ND_Patronal_311017_2021, SS_D_Patronal_311017_2021, SS_ND_Patronal_311017_2021, ADSE_D_311096_2021, ADSEF_D_311096_2021, CGA_D_311096_2021, IRS_D_311096_2021, IRSS_D_311096_2021, SS_D_311096_2021, SINDICATO_D_311096_2021, SEGURO_D_311096_2021, CPME_D_311096_2021, CPMF_D_311096_2021, ASSP_D_311096_2021, CES_D_311096_2021, PENH_D_311096_2021, PA_D_311096_2021, DGI_D_311096_2021, REPN_D_311096_2021, IRSI_D_311096_2021, DIV_D_311096_2021, CREL_D_311096_2021, SADPSP_D_311096_2021, ADM_D_311096_2021, SADGNR_D_311096_2021, SADSMJ_D_311096_2021, OUT_D_311096_2021, ADSE_ND_311096_2021, ADSEF_ND_311096_2021, CGA_ND_311096_2021, IRS_ND_311096_2021, IRSS_ND_311096_2021, SS_ND_311096_2021, SINDICATO_ND_311096_2021, SEGURO_ND_311096_2021, CPME_ND_311096_2021, CPMF_ND_311096_2021, ASSP_ND_311096_2021, CES_ND_311096_2021, PENH_ND_311096_2021, PA_ND_311096_2021, DGI_ND_311096_2021, REPN_ND_311096_2021, IRSI_ND_311096_2021, DIV_ND_311096_2021, CREL_ND_311096_2021, SADPSP_ND_311096_2021, ADM_ND_311096_2021, SADGNR_ND_311096_2021, SADSMJ_ND_311096_2021, OUT_ND_311096_2021, ADSE_D_Patronal_311096_2021, ADSE_ND_Patronal_311096_2021, CGA_D_Patronal_311096_2021, CGA_ND_Patronal_311096_2021, SS_D_Patronal_311096_2021, SS_ND_Patronal_311096_2021, ADSE_D_311095_2021, ADSEF_D_311095_2021, CGA_D_311095_2021, IRS_D_311095_2021, IRSS_D_311095_2021, SS_D_311095_2021, SINDICATO_D_311095_2021, SEGURO_D_311095_2021, CPME_D_311095_2021, CPMF_D_311095_2021, ASSP_D_311095_2021, CES_D_311095_2021, PENH_D_311095_2021, PA_D_311095_2021, DGI_D_311095_2021, REPN_D_311095_2021, IRSI_D_311095_2021, DIV_D_311095_2021, CREL_D_311095_2021, SADPSP_D_311095_2021, ADM_D_311095_2021, SADGNR_D_311095_2021, SADSMJ_D_311095_2021, OUT_D_311095_2021, ADSE_ND_311095_2021, ADSEF_ND_311095_2021, CGA_ND_311095_2021, IRS_ND_311095_2021, IRSS_ND_311095_2021, SS_ND_311095_2021, SINDICATO_ND_311095_2021, SEGURO_ND_311095_2021, CPME_ND_311095_2021, CPMF_ND_311095_2021, ASSP_ND_311095_2021, CES_ND_311095_2021, PENH_ND_311095_2021, PA_ND_311095_2021, DGI_ND_311095_2021, REPN_ND_311095_2021, IRSI_ND_311095_2021, DIV_ND_311095_2021, CREL_ND_311095_2021, SADPSP_ND_311095_2021, ADM_ND_311095_2021, SADGNR_ND_311095_2021, SADSMJ_ND_311095_2021, OUT_ND_311095_2021, ADSE_D_Patronal_311095_2021, ADSE_ND_Patronal_311095_2021, CGA_D_Patronal_311095_2021, CGA_ND_Patronal_311095_2021, SS_D_Patronal_311095_2021, SS_ND_Patronal_311095_2021, ADSE_D_486096_2021, ADSEF_D_486096_2021, CGA_D_486096_2021, IRS_D_486096_2021, IRSS_D_486096_2021, SS_D_486096_2021, SINDICATO_D_486096_2021, SEGURO_D_486096_2021, CPME_D_486096_2021, CPMF_D_486096_2021, ASSP_D_486096_2021, CES_D_486096_2021, PENH_D_486096_2021, PA_D_486096_2021, DGI_D_486096_2021, REPN_D_486096_2021, IRSI_D_486096_2021, DIV_D_486096_2021, CREL_D_486096_2021, SADPSP_D_486096_2021, ADM_D_486096_2021, SADGNR_D_486096_2021, SADSMJ_D_486096_2021, OUT_D_486096_2021, ADSE_ND_486096_2021, ADSEF_ND_486096_2021, CGA_ND_486096_2021, IRS_ND_486096_2021, IRSS_ND_486096_2021, SS_ND_486096_2021, SINDICATO_ND_486096_2021, SEGURO_ND_486096_2021, CPME_ND_486096_2021, CPMF_ND_486096_2021, ASSP_ND_486096_2021, CES_ND_486096_2021, PENH_ND_486096_2021, PA_ND_486096_2021, DGI_ND_486096_2021, REPN_ND_486096_2021, IRSI_ND_486096_2021, DIV_ND_486096_2021, CREL_ND_486096_2021, SADPSP_ND_486096_2021, ADM_ND_486096_2021, SADGNR_ND_486096_2021, SADSMJ_ND_486096_2021, OUT_ND_486096_2021, ADSE_D_Patronal_486096_2021, ADSE_ND_Patronal_486096_2021, CGA_D_Patronal_486096_2021, CGA_ND_Patronal_486096_2021, SS_D_Patronal_486096_2021, SS_ND_Patronal_486096_2021, ADSE_D_515017_2021, ADSEF_D_515017_2021, CGA_D_515017_2021, IRS_D_515017_2021, IRSS_D_515017_2021, SS_D_515017_2021, SINDICATO_D_515017_2021, SEGURO_D_515017_2021, CPME_D_515017_2021, CPMF_D_515017_2021, ASSP_D_515017_2021, CES_D_515017_2021, PENH_D_515017_2021, PA_D_515017_2021, DGI_D_515017_2021, REPN_D_515017_2021, IRSI_D_515017_2021, DIV_D_515017_2021, CREL_D_515017_2021, SADPSP_D_515017_2021, ADM_D_515017_2021, SADGNR_D_515017_2021, SADSMJ_D_515017_2021, OUT_D_515017_2021, ADSE_ND_515017_2021, ADSEF_ND_515017_2021, CGA_ND_515017_2021, IRS_ND_515017_2021, IRSS_ND_515017_2021, SS_ND_515017_2021, SINDICATO_ND_515017_2021, SEGURO_ND_515017_2021, CPME_ND_515017_2021, CPMF_ND_515017_2021, ASSP_ND_515017_2021, CES_ND_515017_2021, PENH_ND_515017_2021, PA_ND_515017_2021, DGI_ND_515017_2021, REPN_ND_515017_2021, IRSI_ND_515017_2021, DIV_ND_515017_2021, CREL_ND_515017_2021, SADPSP_ND_515017_2021, ADM_ND_515017_2021, SADGNR_ND_515017_2021, SADSMJ_ND_515017_2021, OUT_ND_515017_2021, ADSE_D_Patronal_515017_2021, ADSE_ND_Patronal_515017_2021, CGA_D_Patronal_515017_2021, CGA_ND_Patronal_515017_2021, SS_D_Patronal_515017_2021, SS_ND_Patronal_515017_2021, ADSE_D_443017_2021, ADSEF_D_443017_2021, CGA_D_443017_2021, IRS_D_443017_2021, IRSS_D_443017_2021, SS_D_443017_2021, SINDICATO_D_443017_2021, SEGURO_D_443017_2021, CPME_D_443017_2021, CPMF_D_443017_2021, ASSP_D_443017_2021, CES_D_443017_2021, PENH_D_443017_2021, PA_D_443017_2021, DGI_D_443017_2021, REPN_D_443017_2021, IRSI_D_443017_2021, DIV_D_443017_2021, CREL_D_443017_2021, SADPSP_D_443017_2021, ADM_D_443017_2021, SADGNR_D_443017_2021, SADSMJ_D_443017_2021, OUT_D_443017_2021, ADSE_ND_443017_2021, ADSEF_ND_443017_2021, CGA_ND_443017_2021, IRS_ND_443017_2021, IRSS_ND_443017_2021, SS_ND_443017_2021, SINDICATO_ND_443017_2021, SEGURO_ND_443017_2021, CPME_ND_443017_2021, CPMF_ND_443017_2021, ASSP_ND_443017_2021, CES_ND_443017_2021, PENH_ND_443017_2021, PA_ND_443017_2021, DGI_ND_443017_2021, REPN_ND_443017_2021, IRSI_ND_443017_2021, DIV_ND_443017_2021, CREL_ND_443017_2021, SADPSP_ND_443017_2021, ADM_ND_443017_2021, SADGNR_ND_443017_2021, SADSMJ_ND_443017_2021, OUT_ND_443017_2021, ADSE_D_Patronal_443017_2021, ADSE_ND_Patronal_443017_2021, CGA_D_Patronal_443017_2021, CGA_ND_Patronal_443017_2021, SS_D_Patronal_443017_2021, SS_ND_Patronal_443017_2021}.ToList
        ' Each call builds a fresh set of objects, so each funding source gets its own copies with
        ' its own ContaPOC.
        Resultado.AddRange(GetGenericList("541017"))
        ' Each GetGenericList call appends 54 entries: 24 deduction pairs and 6 employer
        ' contributions. The seven calls here therefore add 378 entries after the named ones.
        Resultado.AddRange(GetGenericList("513017"))
        Resultado.AddRange(GetGenericList("443096"))
        Resultado.AddRange(GetGenericList("522017"))
        Resultado.AddRange(GetGenericList("488017"))
        Resultado.AddRange(GetGenericList("482017"))
        Resultado.AddRange(GetGenericList("483102"))

        ' The result mixes entries for many funding sources under the same TipoDesconto codes. A
        ' caller must narrow by the "#" & FF & "_" segment of ContaPOC, as GetContaDesconto does,
        ' to pick one source.
        Return Resultado
    End Function
    ''' <summary>
    ''' Builds the full set of deductions and employer contributions for one funding source. Each
    ''' call creates new instances, so rewriting ContaPOC below changes only this list.
    ''' </summary>
    Private Shared Function GetGenericList(FF As String) As List(Of MapeadorDescontosPessoal_SNC)
        ' Starts empty on every call; entries are appended in the exact order the lookups will
        ' scan them.
        Dim Resultado As New List(Of MapeadorDescontosPessoal_SNC)

        ' For each employee deduction, the "_D" entry must come before its "_ND" twin.
        ' GetContaDesconto returns the first entry whose suffix fits, so with Docente = True a
        ' swapped pair would return the "_ND" account.
        Resultado.Add(New MapeadorDescontosPessoal_SNC("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "2452112431#XXXXXX_000_ADSE_D"))
        ' Same TipoDesconto "3" as the line above. The pair differs only in the account prefix
        ' (…31 against …32) and the final suffix, which is what the Docente choice reads.
        Resultado.Add(New MapeadorDescontosPessoal_SNC("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "2452112432#XXXXXX_000_ADSE_ND"))
        ' "33" is a separate code from "3", because TipoDesconto is compared as a whole string.
        ' ADSEF still posts to the same two ADSE accounts and differs only in the trailing sigla.
        Resultado.Add(New MapeadorDescontosPessoal_SNC("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "2452112431#XXXXXX_000_ADSEF_D"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "2452112432#XXXXXX_000_ADSEF_ND"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("4", "CGA", "Caixa Geral de Aposentações", "2451122431#XXXXXX_000_CGA_D"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("4", "CGA", "Caixa Geral de Aposentações", "2451122432#XXXXXX_000_CGA_ND"))
        ' "5", "55" and "555" are distinct whole-string codes, so IRS, IRSI and IRSS never catch
        ' each other's lookups even though the digits overlap.
        Resultado.Add(New MapeadorDescontosPessoal_SNC("5", "IRS", "Imposto sobre o Rendimento Singular", "24211#XXXXXX_000_IRS_D"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("5", "IRS", "Imposto sobre o Rendimento Singular", "24212#XXXXXX_000_IRS_ND"))
        ' IRSS shares the 24211/24212 prefixes with IRS; only the code and the sigla in the suffix
        ' tell them apart.
        Resultado.Add(New MapeadorDescontosPessoal_SNC("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "24211#XXXXXX_000_IRSS_D"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "24212#XXXXXX_000_IRSS_ND"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("12", "SS", "Segurança Social", "2451112431#XXXXXX_000_SS_D"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("12", "SS", "Segurança Social", "2451112432#XXXXXX_000_SS_ND"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("2", "SINDICATO", "Sindicatos", "27851#XXXXXX_000_SINDICATOS_D"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("2", "SINDICATO", "Sindicatos", "27852#XXXXXX_000_SINDICATOS_ND"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("1", "SEGURO", "Seguros", "278929131#XXXXXX_000_SEGUROS_D"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("1", "SEGURO", "Seguros", "278929132#XXXXXX_000_SEGUROS_ND"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("6", "CPME", "Caixa de Previdência do Ministério da Educação", "278929151#XXXXXX_000_CPME_D"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("6", "CPME", "Caixa de Previdência do Ministério da Educação", "278929152#XXXXXX_000_CPME_ND"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "278929141#XXXXXX_000_CPFAE_D"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "278929142#XXXXXX_000_CPFAE_ND"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("8", "ASSP", "Associação de Solidariedade Social dos Professores", "278929171#XXXXXX_000_ASSP_D"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("8", "ASSP", "Associação de Solidariedade Social dos Professores", "278929172#XXXXXX_000_ASSP_ND"))
        ' Both CES entries use the same prefix 27892919, so for this code Docente changes only
        ' which suffix is returned, not the account number before "#".
        Resultado.Add(New MapeadorDescontosPessoal_SNC("70", "CES", "Contribuição Extraordinária de Solidariedade", "27892919#XXXXXX_000_CES_D"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("70", "CES", "Contribuição Extraordinária de Solidariedade", "27892919#XXXXXX_000_CES_ND"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("9", "PENH", "Penhoras", "278929161#XXXXXX_000_PENHORAS_D"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("9", "PENH", "Penhoras", "278929162#XXXXXX_000_PENHORAS_ND"))
        ' PA shares the 27892919 prefix with CES, REPN, DIV and OUT. These deductions post to the
        ' same account number and stay separable only by TipoDesconto and the sigla after "000_".
        Resultado.Add(New MapeadorDescontosPessoal_SNC("13", "PA", "Pensão de Alimentos", "27892919#XXXXXX_000_PA_D"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("13", "PA", "Pensão de Alimentos", "27892919#XXXXXX_000_PA_ND"))
        ' DGI uses 2789111 for both the teaching and the non-teaching entry, as CES does.
        Resultado.Add(New MapeadorDescontosPessoal_SNC("10", "DGI", "Direcção Geral de Impostos", "2789111#XXXXXX_000_DGI_D"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("10", "DGI", "Direcção Geral de Impostos", "2789111#XXXXXX_000_DGI_ND"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("11", "REPN", "Reposições (não abatidas)", "27892919#XXXXXX_000_REPN_D"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("11", "REPN", "Reposições (não abatidas)", "27892919#XXXXXX_000_REPN_ND"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "242211#XXXXXX_000_IRSI_D"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "242212#XXXXXX_000_IRSI_ND"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("45", "DIV", "Diversos", "27892919#XXXXXX_000_DIV_D"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("45", "DIV", "Diversos", "27892919#XXXXXX_000_DIV_ND"))
        ' CREL reuses the ASSP prefixes 278929171/278929172, so both codes resolve to the same
        ' account numbers with different suffixes.
        Resultado.Add(New MapeadorDescontosPessoal_SNC("60", "CREL", "Caixa Religiosa", "278929171#XXXXXX_000_CREL_D"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("60", "CREL", "Caixa Religiosa", "278929172#XXXXXX_000_CREL_ND"))
        ' SADPSP, SADGNR and SADSMJ all share the 2452131/2452132 prefixes. Each still needs its
        ' own "_D" entry ahead of its "_ND" entry for the Docente = True lookup to land on
        ' 2452131.
        Resultado.Add(New MapeadorDescontosPessoal_SNC("14", "SADPSP", "Serviço Assistência na Doença da PSP", "2452131#XXXXXX_000_SADPSP_D"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("14", "SADPSP", "Serviço Assistência na Doença da PSP", "2452132#XXXXXX_000_SASPSP_ND"))
        ' ADM has its own prefixes 2452121/2452122, unlike the other three health subsystems
        ' around it.
        Resultado.Add(New MapeadorDescontosPessoal_SNC("15", "ADM", "Assistência na Doença aos Militares", "2452121#XXXXXX_000_ADM_D"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("15", "ADM", "Assistência na Doença aos Militares", "2452122#XXXXXX_000_ADM_ND"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("16", "SADGNR", "Serviço Assistência na Doença da GNR", "2452131#XXXXXX_000_SADGNR_D"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("16", "SADGNR", "Serviço Assistência na Doença da GNR", "2452132#XXXXXX_000_SADGNR_ND"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "2452131#XXXXXX_000_SADSMJ_D"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "2452132#XXXXXX_000_SADSMJ_ND"))
        ' OUT closes the deduction pairs. Any entry added after it must keep the "_D" before "_ND"
        ' order described above.
        Resultado.Add(New MapeadorDescontosPessoal_SNC("18", "OUT", "Outros Descontos", "27892919#XXXXXX_000_OUTROS_D"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("18", "OUT", "Outros Descontos", "27892919#XXXXXX_000_OUTROS_ND"))

        ' Employer contributions use negative TipoDesconto codes, with one entry per code. The
        ' teaching or non-teaching split is part of the code itself, so -11 yields an account only
        ' when Docente is True, and -12 only through the "_ND" check.
        Resultado.Add(New MapeadorDescontosPessoal_SNC("-11", "ADSE_D_PATRONAL", "ADSE Entidade Patronal - Docentes", "2452221#XXXXXX_000_ADSE_PATRONAL_D"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("-12", "ADSE_ND_PATRONAL", "ADSE Entidade Patronal - N/ Docentes", "2452222#XXXXXX_000_ADSE_PATRONAL_ND"))
        ' CGA follows the same single-entry pattern. For example, -22 with Docente = True fails
        ' the "_D" test on "…_CGA_PATRONAL_ND", then passes the "_ND" test and is returned.
        Resultado.Add(New MapeadorDescontosPessoal_SNC("-21", "CGA_D_PATRONAL", "CGA Entidade Patronal - Docentes", "2451222431#XXXXXX_000_CGA_PATRONAL_D"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("-22", "CGA_ND_PATRONAL", "CGA Entidade Patronal - N/ Docentes", "2451222432#XXXXXX_000_CGA_PATRONAL_ND"))
        ' SS mirrors ADSE and CGA with codes -31/-32. Any new employer code must keep its "_D" or
        ' "_ND" ending, or no Docente value can select it.
        Resultado.Add(New MapeadorDescontosPessoal_SNC("-31", "SS_D_PATRONAL", "SS Entidade Patronal - Docentes", "2451212431#XXXXXX_000_SS_PATRONAL_D"))
        Resultado.Add(New MapeadorDescontosPessoal_SNC("-32", "SS_ND_PATRONAL", "SS Entidade Patronal - N/ Docentes", "2451212432#XXXXXX_000_SS_PATRONAL_ND"))

        ' Holds the rewritten account for one entry before it is stored back.
        Dim TempString As String
        ' Fills the funding-source placeholder in every account. For example, with FF "541017",
        ' "24211#XXXXXX_000_IRS_D" becomes "24211#541017_000_IRS_D". Strings without "#XXXXXX_"
        ' stay unchanged.
        For Each TempDesconto In Resultado
            ' Strings.Replace substitutes every occurrence of the exact, case-sensitive text
            ' "#XXXXXX_". Each template here contains it once, so exactly one "#FF_" segment
            ' results.
            TempString = Replace(TempDesconto.ContaPOC, "#XXXXXX_", "#" & FF & "_")
            ' Writing ContaPOC changes the entry object itself. The new "#FF_" segment is what the
            ' 2021 branch of GetContaDesconto filters on.
            TempDesconto.ContaPOC = TempString
        Next

        ' Each entry now carries the caller's FF in ContaPOC, so the list is specific to that one
        ' funding source.
        Return Resultado
    End Function

    ''' <summary>
    ''' Looks up by TipoDesconto alone, ignoring funding source and Docente, and returns the first
    ''' match in list order. Unlike GetContaDesconto it does not return Nothing: First throws
    ''' InvalidOperationException when no entry has the code.
    ''' </summary>
    Public Shared Function DetailsMapeador(TipoDesconto As String, Ano As Integer) As MapeadorDescontosPessoal_SNC
        If Ano >= 2019 Then
            Return (From Todos_2019 In Todos_2019
                    Where Todos_2019.TipoDesconto = TipoDesconto).First
        Else
            Return (From Todos In Todos
                    Where Todos.TipoDesconto = TipoDesconto).First
        End If
    End Function
    ''' <summary>
    ''' Returns the entry for a deduction code, choosing between teaching ("_D") and non-teaching
    ''' ("_ND") accounts. The matching reads TipoDesconto and the ContaPOC suffix, and from 2021 also
    ''' the funding source in ContaPOC; entries are scanned in list order.
    ''' </summary>
    Public Shared Function GetContaDesconto(TipoDesconto As String, FF As String, Docente As Boolean, Ano As Integer) As MapeadorDescontosPessoal_SNC
        Select Case Ano
            Case Is < 2019
                ' The query is re-run on every call and scanned lazily, so the loop stops at the
                ' first qualifying entry without filtering the whole list.
                For Each Item In (From Todos In Todos
                                  Where Todos.TipoDesconto = TipoDesconto)
                    ' With Docente = True, an "_D" entry is taken if it comes first, but an "_ND"
                    ' entry met earlier is still returned by the next check. With False, only
                    ' "_ND" entries qualify, since "_ND" does not end with "_D".
                    If Docente = True Then
                        ' EndsWith is checked against the full ContaPOC, so the suffix must be the
                        ' very last characters of the account.
                        If Item.ContaPOC.EndsWith("_D") Then
                            Return Item
                        End If
                    End If
                    ' Runs whether Docente is True or False, so with Docente = True an "_ND"-only
                    ' code, such as an employer contribution, still returns its entry.
                    If Item.ContaPOC.EndsWith("_ND") Then
                        Return Item
                    End If
                Next
            ' Only these two years match; 2021 and later fall through to Case Else.
            Case 2019, 2020
                For Each Item In (From Todos_2019 In Todos_2019
                                  Where Todos_2019.TipoDesconto = TipoDesconto)
                    If Docente = True Then
                        If Item.ContaPOC.EndsWith("_D") Then
                            Return Item
                        End If
                    End If
                    If Item.ContaPOC.EndsWith("_ND") Then
                        Return Item
                    End If
                Next
            ' Covers every year from 2021 on, with no upper bound.
            Case Else
                ' Wrapping FF in "#" and "_" makes it match a whole code. For example, FF "54101"
                ' is not found in "24211#541017_000_IRS_D", because "_" must follow right after
                ' the digits.
                For Each Item In (From Todos_2021 In Todos_2021
                                  Where Todos_2021.TipoDesconto = TipoDesconto AndAlso Todos_2021.ContaPOC.Contains("#" & FF & "_"))
                    ' Example: TipoDesconto "5", FF "541017", Docente = True gives the candidates
                    ' "24211#541017_000_IRS_D" and then "24212#541017_000_IRS_ND". The first
                    ' passes this test and is returned.
                    If Docente = True Then
                        If Item.ContaPOC.EndsWith("_D") Then
                            Return Item
                        End If
                    End If
                    ' With the same inputs and Docente = False, the "_D" test is skipped. The
                    ' first candidate fails here, and "24212#541017_000_IRS_ND" is returned on the
                    ' next pass.
                    If Item.ContaPOC.EndsWith("_ND") Then
                        Return Item
                    End If
                Next
        End Select

        ' Reached when no entry has this TipoDesconto, or when none has a fitting suffix, such as
        ' a "_D"-only employer code with Docente = False. Callers must handle Nothing.
        Return Nothing
    End Function
#End Region
#Region "Construtores"
    ''' <summary>
    ''' Private, so every mapping is built inside this class. Conta must end in "_D" or "_ND" for
    ''' GetContaDesconto to select it.
    ''' </summary>
    Private Sub New(ByVal TipoDesconto As String, ByVal Sigla As String, ByVal Descricao As String, ByVal Conta As String)
        ' TipoDesconto is the key both lookup methods compare with whole-string equality. Codes
        ' must be unique per deduction, apart from their "_D"/"_ND" twins.
        Me.TipoDesconto = TipoDesconto
        Me.Sigla = Sigla
        ' The description parameter is stored as NomeLongo. No lookup here reads it.
        NomeLongo = Descricao
        ' Stored verbatim, including any "#XXXXXX_" placeholder. Only GetGenericList rewrites that
        ' placeholder afterwards, so entries built elsewhere keep exactly the account text they
        ' are given.
        ContaPOC = Conta
    End Sub
#End Region
End Class
