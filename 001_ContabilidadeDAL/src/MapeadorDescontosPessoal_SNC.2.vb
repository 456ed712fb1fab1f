Partial Public Class MapeadorDescontosPessoal_SNC

    ''' <summary>
    ''' Each entry is built from four strings: a code held as text, a short name, a description, and
    ''' a combined value of the form account#key. Example: "2452111111#111_000_ADSE_D" holds account
    ''' 2452111111 and key 111_000_ADSE_D. In the key, 111 is the budget classification of this set,
    ''' and the D or ND suffix separates teaching from non-teaching staff. These shared fields are
    ''' created once for the type, in the order they are declared, and every list below hands out
    ''' these same instances.
    ''' </summary>
    Private Shared ADSE_D_111 As New MapeadorDescontosPessoal_SNC("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "2452111111#111_000_ADSE_D")
    ''' <summary>
    ''' The ND entry repeats the code, short name and description of the D entry above it. Only the
    ''' last digit of the account (2 instead of 1) and the key suffix differ. A lookup by code alone
    ''' therefore finds two entries in every set and has to use the key to choose between them.
    ''' </summary>
    Private Shared ADSE_ND_111 As New MapeadorDescontosPessoal_SNC("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "2452111112#111_000_ADSE_ND")
    ''' <summary>
    ''' ADSEF uses exactly the same accounts as ADSE (2452111111 and 2452111112). Only code 33 and
    ''' the key tell ADSEF postings apart from ADSE postings.
    ''' </summary>
    Private Shared ADSEF_D_111 As New MapeadorDescontosPessoal_SNC("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "2452111111#111_000_ADSEF_D")
    ''' <summary>
    ''' With ADSE_ND_111 above, this makes two entries in the set on account 2452111112, so a match
    ''' on the part before "#" returns both. Code 33 against 3, or the key 111_000_ADSEF_ND, is what
    ''' singles this entry out.
    ''' </summary>
    Private Shared ADSEF_ND_111 As New MapeadorDescontosPessoal_SNC("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "2452111112#111_000_ADSEF_ND")
    ''' <summary>
    ''' For the employee ADSE, ADSEF, CGA and SS entries, the account is a fixed prefix, then the
    ''' classification, then 1 for D or 2 for ND. Example for CGA: 245112 + 111 + 1 = 2451121111. In
    ''' the 243 set the same rule gives 245112 + 243 + 1 = 2451122431. Changing one of these
    ''' accounts by hand without following the rule breaks the parallel between sets.
    ''' </summary>
    Private Shared CGA_D_111 As New MapeadorDescontosPessoal_SNC("4", "CGA", "Caixa Geral de Aposentações", "2451121111#111_000_CGA_D")
    ''' <summary>
    ''' The prefix rule for the non-teaching slot gives 245112 + 111 + 2 = 2451121112. For CGA the
    ''' key is simply the classification, "_000_", the unchanged short name and the suffix:
    ''' 111_000_CGA_ND.
    ''' </summary>
    Private Shared CGA_ND_111 As New MapeadorDescontosPessoal_SNC("4", "CGA", "Caixa Geral de Aposentações", "2451121112#111_000_CGA_ND")
    ''' <summary>
    ''' IRS posts to the short accounts 24211 and 24212, which carry no classification digits. Every
    ''' set therefore uses the same IRS accounts, and the classification appears only in the key
    ''' after "#".
    ''' </summary>
    Private Shared IRS_D_111 As New MapeadorDescontosPessoal_SNC("5", "IRS", "Imposto sobre o Rendimento Singular", "24211#111_000_IRS_D")
    ''' <summary>
    ''' The non-teaching IRS account ends in 2 (24212) where the teaching one ends in 1 (24211).
    ''' This is the same last-digit rule the longer accounts follow, with no classification digits
    ''' in front of it.
    ''' </summary>
    Private Shared IRS_ND_111 As New MapeadorDescontosPessoal_SNC("5", "IRS", "Imposto sobre o Rendimento Singular", "24212#111_000_IRS_ND")
    ''' <summary>
    ''' IRSS shares the IRS accounts 24211 and 24212. Code 555 and the key are the only things that
    ''' separate it from IRS.
    ''' </summary>
    Private Shared IRSS_D_111 As New MapeadorDescontosPessoal_SNC("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "24211#111_000_IRSS_D")
    ''' <summary>
    ''' Code 555 is shared by this entry and IRSS_D_111. In this set, account 24212 is held by
    ''' exactly two entries, this one and IRS_ND_111, so IRS and IRSS non-teaching amounts meet on
    ''' one account.
    ''' </summary>
    Private Shared IRSS_ND_111 As New MapeadorDescontosPessoal_SNC("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "24212#111_000_IRSS_ND")
    ''' <summary>
    ''' SS follows the same account rule as CGA, with prefix 245111: 245111 + 111 + 1 = 2451111111.
    ''' </summary>
    Private Shared SS_D_111 As New MapeadorDescontosPessoal_SNC("12", "SS", "Segurança Social", "2451111111#111_000_SS_D")
    ''' <summary>
    ''' Non-teaching SS is 245111 + 111 + 2 = 2451111112. The employer SS entries further down use
    ''' prefix 245121, so 2451111112 and 2451211112 differ only in the fifth digit. A one-digit slip
    ''' when editing therefore moves an amount between employee and employer SS.
    ''' </summary>
    Private Shared SS_ND_111 As New MapeadorDescontosPessoal_SNC("12", "SS", "Segurança Social", "2451111112#111_000_SS_ND")
    ''' <summary>
    ''' The short name is SINDICATO but the key spells SINDICATOS. A key cannot be rebuilt from the
    ''' short name by adding _D or _ND. SEGURO/SEGUROS, PENH/PENHORAS and OUT/OUTROS follow the same
    ''' pattern.
    ''' </summary>
    Private Shared SINDICATO_D_111 As New MapeadorDescontosPessoal_SNC("2", "SINDICATO", "Sindicatos", "27851#111_000_SINDICATOS_D")
    ''' <summary>
    ''' The Sindicato accounts are five digits, 27851 and 27852, with the staff group in the last
    ''' digit and no classification. The same pair is reused unchanged by every set in this file,
    ''' including the _2019 and _2021 fields.
    ''' </summary>
    Private Shared SINDICATO_ND_111 As New MapeadorDescontosPessoal_SNC("2", "SINDICATO", "Sindicatos", "27852#111_000_SINDICATOS_ND")
    ''' <summary>
    ''' SEGURO has its own account pair, 27892931 for D and 27892932 for ND, in this set.
    ''' </summary>
    Private Shared SEGURO_D_111 As New MapeadorDescontosPessoal_SNC("1", "SEGURO", "Seguros", "27892931#111_000_SEGUROS_D")
    ''' <summary>
    ''' These eight-digit accounts follow the pattern 278929, then one digit per type, then 1 or 2
    ''' for the staff group: 278929 + 3 + 2 = 27892932 here. CPME uses type digit 5, CPFAE 4, PENH
    ''' 6, and ASSP and CREL both use 7.
    ''' </summary>
    Private Shared SEGURO_ND_111 As New MapeadorDescontosPessoal_SNC("1", "SEGURO", "Seguros", "27892932#111_000_SEGUROS_ND")
    ''' <summary>
    ''' Code 6 goes with type digit 5 in the account: 278929 + 5 + 1 = 27892951. The code and the
    ''' account digit differ (6 against 5), so neither can be worked out from the other.
    ''' </summary>
    Private Shared CPME_D_111 As New MapeadorDescontosPessoal_SNC("6", "CPME", "Caixa de Previdência do Ministério da Educação", "27892951#111_000_CPME_D")
    ''' <summary>
    ''' Non-teaching CPME follows the same pattern: 278929 + 5 + 2 = 27892952.
    ''' </summary>
    Private Shared CPME_ND_111 As New MapeadorDescontosPessoal_SNC("6", "CPME", "Caixa de Previdência do Ministério da Educação", "27892952#111_000_CPME_ND")
    ''' <summary>
    ''' The field name uses CPMF, but the short name and the key both use CPFAE. The field name only
    ''' selects the instance for the lists below and is not part of the data.
    ''' </summary>
    Private Shared CPMF_D_111 As New MapeadorDescontosPessoal_SNC("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "27892941#111_000_CPFAE_D")
    ''' <summary>
    ''' Account 27892942 is 278929 + 4 + 2. Type digit 4 belongs to CPFAE in every eight-digit set.
    ''' </summary>
    Private Shared CPMF_ND_111 As New MapeadorDescontosPessoal_SNC("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "27892942#111_000_CPFAE_ND")
    ''' <summary>
    ''' ASSP_D_111 and CREL_D_111 share account 27892971 in this set. Only code 8 against 60, and
    ''' the key, separate their teaching postings.
    ''' </summary>
    Private Shared ASSP_D_111 As New MapeadorDescontosPessoal_SNC("8", "ASSP", "Associação de Solidariedade Social dos Professores", "27892971#111_000_ASSP_D")
    ''' <summary>
    ''' Account 27892972 likewise carries both the ASSP and the CREL non-teaching entries of this
    ''' set.
    ''' </summary>
    Private Shared ASSP_ND_111 As New MapeadorDescontosPessoal_SNC("8", "ASSP", "Associação de Solidariedade Social dos Professores", "27892972#111_000_ASSP_ND")
    ''' <summary>
    ''' CES posts D and ND to the same account, 2789299, so the staff-group split exists only in the
    ''' key. PA, REPN, DIV and OUT also use 2789299 for both groups. That one account therefore
    ''' collects five types across both staff groups.
    ''' </summary>
    Private Shared CES_D_111 As New MapeadorDescontosPessoal_SNC("70", "CES", "Contribuição Extraordinária de Solidariedade", "2789299#111_000_CES_D")
    ''' <summary>
    ''' The account matches CES_D_111, and so do the code, short name and description. The trailing
    ''' _ND of the key is the only difference between the two entries.
    ''' </summary>
    Private Shared CES_ND_111 As New MapeadorDescontosPessoal_SNC("70", "CES", "Contribuição Extraordinária de Solidariedade", "2789299#111_000_CES_ND")
    ''' <summary>
    ''' PENH keeps a separate D/ND account pair, 27892961 and 27892962, rather than the shared
    ''' 2789299.
    ''' </summary>
    Private Shared PENH_D_111 As New MapeadorDescontosPessoal_SNC("9", "PENH", "Penhoras", "27892961#111_000_PENHORAS_D")
    ''' <summary>
    ''' The short name is PENH and the key segment is PENHORAS. The account for non-teaching is
    ''' 278929 + 6 + 2 = 27892962.
    ''' </summary>
    Private Shared PENH_ND_111 As New MapeadorDescontosPessoal_SNC("9", "PENH", "Penhoras", "27892962#111_000_PENHORAS_ND")
    ''' <summary>
    ''' Code 13 sits on the shared account 2789299. The key segment PA is identical to the short
    ''' name, unlike PENH or SEGURO.
    ''' </summary>
    Private Shared PA_D_111 As New MapeadorDescontosPessoal_SNC("13", "PA", "Pensão de Alimentos", "2789299#111_000_PA_D")
    ''' <summary>
    ''' Non-teaching PA repeats 2789299, so within this set the D/ND split for PA exists only in the
    ''' key suffix.
    ''' </summary>
    Private Shared PA_ND_111 As New MapeadorDescontosPessoal_SNC("13", "PA", "Pensão de Alimentos", "2789299#111_000_PA_ND")
    ''' <summary>
    ''' DGI uses one account, 278911, for both D and ND. As with CES, only the key separates the two
    ''' staff groups.
    ''' </summary>
    Private Shared DGI_D_111 As New MapeadorDescontosPessoal_SNC("10", "DGI", "Direcção Geral de Impostos", "278911#111_000_DGI_D")
    ''' <summary>
    ''' Account 278911 has six digits and carries neither classification nor staff-group digit. As a
    ''' result, DGI_D_111 and DGI_ND_111 hold the same account and the same code 10.
    ''' </summary>
    Private Shared DGI_ND_111 As New MapeadorDescontosPessoal_SNC("10", "DGI", "Direcção Geral de Impostos", "278911#111_000_DGI_ND")
    ''' <summary>
    ''' REPN (code 11) is another of the types on 2789299. Its teaching and non-teaching entries
    ''' differ only after "#".
    ''' </summary>
    Private Shared REPN_D_111 As New MapeadorDescontosPessoal_SNC("11", "REPN", "Reposições (não abatidas)", "2789299#111_000_REPN_D")
    ''' <summary>
    ''' Non-teaching REPN has key 111_000_REPN_ND and the same account as the entry above.
    ''' </summary>
    Private Shared REPN_ND_111 As New MapeadorDescontosPessoal_SNC("11", "REPN", "Reposições (não abatidas)", "2789299#111_000_REPN_ND")
    ''' <summary>
    ''' The IRSI accounts 242211 and 242212 differ from the IRS accounts 24211 and 24212 by one
    ''' digit. Keep the two pairs apart when editing.
    ''' </summary>
    Private Shared IRSI_D_111 As New MapeadorDescontosPessoal_SNC("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "242211#111_000_IRSI_D")
    ''' <summary>
    ''' Non-teaching IRSI ends in 2 (242212), following the same 1/2 last-digit rule as the teaching
    ''' entry 242211.
    ''' </summary>
    Private Shared IRSI_ND_111 As New MapeadorDescontosPessoal_SNC("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "242212#111_000_IRSI_ND")
    ''' <summary>
    ''' DIV (code 45) puts both staff groups on 2789299 and uses its short name unchanged in the
    ''' key.
    ''' </summary>
    Private Shared DIV_D_111 As New MapeadorDescontosPessoal_SNC("45", "DIV", "Diversos", "2789299#111_000_DIV_D")
    ''' <summary>
    ''' Non-teaching DIV also sits on 2789299. Together with CES, PA, REPN and OUT, this puts ten
    ''' entries of the 111 set on that one account.
    ''' </summary>
    Private Shared DIV_ND_111 As New MapeadorDescontosPessoal_SNC("45", "DIV", "Diversos", "2789299#111_000_DIV_ND")
    ''' <summary>
    ''' CREL (code 60) reuses the ASSP teaching account 27892971 instead of having a type digit of
    ''' its own. By account, the 278929 family therefore has five type digits for six types.
    ''' </summary>
    Private Shared CREL_D_111 As New MapeadorDescontosPessoal_SNC("60", "CREL", "Caixa Religiosa", "27892971#111_000_CREL_D")
    ''' <summary>
    ''' Non-teaching CREL shares 27892972 with ASSP_ND_111.
    ''' </summary>
    Private Shared CREL_ND_111 As New MapeadorDescontosPessoal_SNC("60", "CREL", "Caixa Religiosa", "27892972#111_000_CREL_ND")
    ''' <summary>
    ''' In this set, the seven-digit account 2452131 is held by three teaching entries: SADPSP (14),
    ''' SADGNR (16) and SADSMJ (17). Only the code or the key tells them apart.
    ''' </summary>
    Private Shared SADPSP_D_111 As New MapeadorDescontosPessoal_SNC("14", "SADPSP", "Serviço Assistência na Doença da PSP", "2452131#111_000_SADPSP_D")
    ''' <summary>
    ''' This is the non-teaching counterpart on 2452132, an account that SADGNR_ND_111 and
    ''' SADSMJ_ND_111 also use.
    ''' </summary>
    Private Shared SADPSP_ND_111 As New MapeadorDescontosPessoal_SNC("14", "SADPSP", "Serviço Assistência na Doença da PSP", "2452132#111_000_SASPSP_ND")
    ''' <summary>
    ''' ADM has its own account pair, 2452121 and 2452122, separate from the one the three SAD types
    ''' share.
    ''' </summary>
    Private Shared ADM_D_111 As New MapeadorDescontosPessoal_SNC("15", "ADM", "Assistência na Doença aos Militares", "2452121#111_000_ADM_D")
    ''' <summary>
    ''' Non-teaching ADM is 2452122, following the same 1/2 last-digit rule as the other seven-digit
    ''' health accounts.
    ''' </summary>
    Private Shared ADM_ND_111 As New MapeadorDescontosPessoal_SNC("15", "ADM", "Assistência na Doença aos Militares", "2452122#111_000_ADM_ND")
    ''' <summary>
    ''' Code 16 posts to 2452131, the teaching account already held by SADPSP_D_111.
    ''' </summary>
    Private Shared SADGNR_D_111 As New MapeadorDescontosPessoal_SNC("16", "SADGNR", "Serviço Assistência na Doença da GNR", "2452131#111_000_SADGNR_D")
    ''' <summary>
    ''' Code 16 posts to 2452132, shared with the other two SAD non-teaching entries.
    ''' </summary>
    Private Shared SADGNR_ND_111 As New MapeadorDescontosPessoal_SNC("16", "SADGNR", "Serviço Assistência na Doença da GNR", "2452132#111_000_SADGNR_ND")
    ''' <summary>
    ''' Code 17 is the third teaching entry on 2452131.
    ''' </summary>
    Private Shared SADSMJ_D_111 As New MapeadorDescontosPessoal_SNC("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "2452131#111_000_SADSMJ_D")
    ''' <summary>
    ''' Code 17 is also the third non-teaching entry on 2452132.
    ''' </summary>
    Private Shared SADSMJ_ND_111 As New MapeadorDescontosPessoal_SNC("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "2452132#111_000_SADSMJ_ND")
    ''' <summary>
    ''' OUT is the fifth type that posts both staff groups to 2789299.
    ''' </summary>
    Private Shared OUT_D_111 As New MapeadorDescontosPessoal_SNC("18", "OUT", "Outros Descontos", "2789299#111_000_OUTROS_D")
    ''' <summary>
    ''' This is the last employee entry of the 111 set, and it shares 2789299 with OUT_D_111. The
    ''' six employer entries follow.
    ''' </summary>
    Private Shared OUT_ND_111 As New MapeadorDescontosPessoal_SNC("18", "OUT", "Outros Descontos", "2789299#111_000_OUTROS_ND")
    ''' <summary>
    ''' Employer contributions use negative codes, one per staff group: ADSE -11/-12, CGA -21/-22,
    ''' SS -31/-32. The last digit is 1 for teaching and 2 for non-teaching staff. Unlike employee
    ''' deductions, each of these codes appears only once per set. The D or ND part sits in the
    ''' short name as well as in the key.
    ''' </summary>
    Private Shared ADSE_D_PATRONAL_111 As New MapeadorDescontosPessoal_SNC("-11", "ADSE_D_PATRONAL", "ADSE Entidade Patronal - Docentes", "2452221#111_000_ADSE_PATRONAL_D")
    ''' <summary>
    ''' The short name puts the staff group before PATRONAL (ADSE_ND_PATRONAL), while the key puts
    ''' it last (111_000_ADSE_PATRONAL_ND). Split on "_", this key has five parts where employee
    ''' keys have four, so the suffix is the last part, not the fourth. The seven-digit account
    ''' 2452222 carries no classification.
    ''' </summary>
    Private Shared ADSE_ND_PATRONAL_111 As New MapeadorDescontosPessoal_SNC("-12", "ADSE_ND_PATRONAL", "ADSE Entidade Patronal - N/ Docentes", "2452222#111_000_ADSE_PATRONAL_ND")
    ''' <summary>
    ''' Employer CGA follows the employee rule with prefix 245122: 245122 + 111 + 1 = 2451221111.
    ''' Employee CGA is 2451121111, which differs only in the fifth digit.
    ''' </summary>
    Private Shared CGA_D_PATRONAL_111 As New MapeadorDescontosPessoal_SNC("-21", "CGA_D_PATRONAL", "CGA Entidade Patronal - Docentes", "2451221111#111_000_CGA_PATRONAL_D")
    ''' <summary>
    ''' Non-teaching employer CGA (code -22) is 245122 + 111 + 2 = 2451221112.
    ''' </summary>
    Private Shared CGA_ND_PATRONAL_111 As New MapeadorDescontosPessoal_SNC("-22", "CGA_ND_PATRONAL", "CGA Entidade Patronal - N/ Docentes", "2451221112#111_000_CGA_PATRONAL_ND")
    ''' <summary>
    ''' Employer SS uses prefix 245121: 245121 + 111 + 1 = 2451211111, code -31.
    ''' </summary>
    Private Shared SS_D_PATRONAL_111 As New MapeadorDescontosPessoal_SNC("-31", "SS_D_PATRONAL", "SS Entidade Patronal - Docentes", "2451211111#111_000_SS_PATRONAL_D")
    Private Shared SS_ND_PATRONAL_111 As New MapeadorDescontosPessoal_SNC("-32", "SS_ND_PATRONAL", "SS Entidade Patronal - N/ Docentes", "2451211112#111_000_SS_PATRONAL_ND")

    '----------------  243  -------------------

    Private Shared ADSE_D_243 As New MapeadorDescontosPessoal_SNC("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "2452112431#243_000_ADSE_D")
    ''' <summary>
    ''' The 243 set matches the 111 set entry for entry, with the same codes, short names and
    ''' descriptions, and 243 in every key. Employee ADSE, ADSEF, CGA and SS accounts embed 243 (for
    ''' example 2452112431 and 2452112432). Accounts without classification digits, such as IRS,
    ''' SINDICATO and the shared 2789299, are the same as in the 111 set.
    ''' </summary>
    Private Shared ADSE_ND_243 As New MapeadorDescontosPessoal_SNC("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "2452112432#243_000_ADSE_ND")
    ''' <summary>
    ''' ADSEF teaching in the 243 set shares 2452112431 (245211 + 243 + 1) with ADSE_D_243, just as
    ''' the 111 pair shares 2452111111.
    ''' </summary>
    Private Shared ADSEF_D_243 As New MapeadorDescontosPessoal_SNC("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "2452112431#243_000_ADSEF_D")
    ''' <summary>
    ''' Non-teaching ADSEF is 245211 + 243 + 2 = 2452112432, shared with ADSE_ND_243.
    ''' </summary>
    Private Shared ADSEF_ND_243 As New MapeadorDescontosPessoal_SNC("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "2452112432#243_000_ADSEF_ND")
    ''' <summary>
    ''' CGA for 243: 245112 + 243 + 1 = 2451122431 for D and 245112 + 243 + 2 = 2451122432 for ND.
    ''' </summary>
    Private Shared CGA_D_243 As New MapeadorDescontosPessoal_SNC("4", "CGA", "Caixa Geral de Aposentações", "2451122431#243_000_CGA_D")
    ''' <summary>
    ''' Compared with CGA_ND_111, only the three classification digits change, both in the account
    ''' (2451121112 becomes 2451122432) and in the key (111 becomes 243).
    ''' </summary>
    Private Shared CGA_ND_243 As New MapeadorDescontosPessoal_SNC("4", "CGA", "Caixa Geral de Aposentações", "2451122432#243_000_CGA_ND")
    Private Shared IRS_D_243 As New MapeadorDescontosPessoal_SNC("5", "IRS", "Imposto sobre o Rendimento Singular", "24211#243_000_IRS_D")
    ''' <summary>
    ''' This uses the same 24212 account as IRS_ND_111 and IRSS_ND_243.
    ''' </summary>
    Private Shared IRS_ND_243 As New MapeadorDescontosPessoal_SNC("5", "IRS", "Imposto sobre o Rendimento Singular", "24212#243_000_IRS_ND")
    ''' <summary>
    ''' IRSS teaching keeps code 555 and account 24211, as in the 111 set.
    ''' </summary>
    Private Shared IRSS_D_243 As New MapeadorDescontosPessoal_SNC("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "24211#243_000_IRSS_D")
    ''' <summary>
    ''' IRSS non-teaching stays on 24212, the account also held by IRS_ND_243.
    ''' </summary>
    Private Shared IRSS_ND_243 As New MapeadorDescontosPessoal_SNC("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "24212#243_000_IRSS_ND")
    ''' <summary>
    ''' SS for 243: 245111 + 243 + 1 = 2451112431.
    ''' </summary>
    Private Shared SS_D_243 As New MapeadorDescontosPessoal_SNC("12", "SS", "Segurança Social", "2451112431#243_000_SS_D")
    ''' <summary>
    ''' Non-teaching SS is 245111 + 243 + 2 = 2451112432, which differs from SS_ND_111 only in the
    ''' classification digits.
    ''' </summary>
    Private Shared SS_ND_243 As New MapeadorDescontosPessoal_SNC("12", "SS", "Segurança Social", "2451112432#243_000_SS_ND")
    Private Shared SINDICATO_D_243 As New MapeadorDescontosPessoal_SNC("2", "SINDICATO", "Sindicatos", "27851#243_000_SINDICATOS_D")
    Private Shared SINDICATO_ND_243 As New MapeadorDescontosPessoal_SNC("2", "SINDICATO", "Sindicatos", "27852#243_000_SINDICATOS_ND")
    ''' <summary>
    ''' SEGURO keeps the eight-digit 27892931 here. The nine-digit accounts appear only in the _2019
    ''' and _2021 fields.
    ''' </summary>
    Private Shared SEGURO_D_243 As New MapeadorDescontosPessoal_SNC("1", "SEGURO", "Seguros", "27892931#243_000_SEGUROS_D")
    Private Shared SEGURO_ND_243 As New MapeadorDescontosPessoal_SNC("1", "SEGURO", "Seguros", "27892932#243_000_SEGUROS_ND")
    ''' <summary>
    ''' CPME teaching is 278929 + 5 + 1 = 27892951, unchanged from the 111 set.
    ''' </summary>
    Private Shared CPME_D_243 As New MapeadorDescontosPessoal_SNC("6", "CPME", "Caixa de Previdência do Ministério da Educação", "27892951#243_000_CPME_D")
    Private Shared CPME_ND_243 As New MapeadorDescontosPessoal_SNC("6", "CPME", "Caixa de Previdência do Ministério da Educação", "27892952#243_000_CPME_ND")
    ''' <summary>
    ''' CPFAE teaching is 278929 + 4 + 1 = 27892941, as in the 111 set.
    ''' </summary>
    Private Shared CPMF_D_243 As New MapeadorDescontosPessoal_SNC("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "27892941#243_000_CPFAE_D")
    Private Shared CPMF_ND_243 As New MapeadorDescontosPessoal_SNC("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "27892942#243_000_CPFAE_ND")
    ''' <summary>
    ''' ASSP teaching shares 27892971 with CREL_D_243, repeating the pairing of the 111 set.
    ''' </summary>
    Private Shared ASSP_D_243 As New MapeadorDescontosPessoal_SNC("8", "ASSP", "Associação de Solidariedade Social dos Professores", "27892971#243_000_ASSP_D")
    Private Shared ASSP_ND_243 As New MapeadorDescontosPessoal_SNC("8", "ASSP", "Associação de Solidariedade Social dos Professores", "27892972#243_000_ASSP_ND")
    Private Shared CES_D_243 As New MapeadorDescontosPessoal_SNC("70", "CES", "Contribuição Extraordinária de Solidariedade", "2789299#243_000_CES_D")
    Private Shared CES_ND_243 As New MapeadorDescontosPessoal_SNC("70", "CES", "Contribuição Extraordinária de Solidariedade", "2789299#243_000_CES_ND")
    ''' <summary>
    ''' PENH teaching is 278929 + 6 + 1 = 27892961.
    ''' </summary>
    Private Shared PENH_D_243 As New MapeadorDescontosPessoal_SNC("9", "PENH", "Penhoras", "27892961#243_000_PENHORAS_D")
    Private Shared PENH_ND_243 As New MapeadorDescontosPessoal_SNC("9", "PENH", "Penhoras", "27892962#243_000_PENHORAS_ND")
    Private Shared PA_D_243 As New MapeadorDescontosPessoal_SNC("13", "PA", "Pensão de Alimentos", "2789299#243_000_PA_D")
    Private Shared PA_ND_243 As New MapeadorDescontosPessoal_SNC("13", "PA", "Pensão de Alimentos", "2789299#243_000_PA_ND")
    ''' <summary>
    ''' DGI teaching is on 278911, the same account as in the 111 set and the same as DGI_ND_243.
    ''' </summary>
    Private Shared DGI_D_243 As New MapeadorDescontosPessoal_SNC("10", "DGI", "Direcção Geral de Impostos", "278911#243_000_DGI_D")
    Private Shared DGI_ND_243 As New MapeadorDescontosPessoal_SNC("10", "DGI", "Direcção Geral de Impostos", "278911#243_000_DGI_ND")
    Private Shared REPN_D_243 As New MapeadorDescontosPessoal_SNC("11", "REPN", "Reposições (não abatidas)", "2789299#243_000_REPN_D")
    Private Shared REPN_ND_243 As New MapeadorDescontosPessoal_SNC("11", "REPN", "Reposições (não abatidas)", "2789299#243_000_REPN_ND")
    ''' <summary>
    ''' IRSI teaching keeps 242211. It is one digit longer than IRS's 24211 but is a separate
    ''' account.
    ''' </summary>
    Private Shared IRSI_D_243 As New MapeadorDescontosPessoal_SNC("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "242211#243_000_IRSI_D")
    Private Shared IRSI_ND_243 As New MapeadorDescontosPessoal_SNC("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "242212#243_000_IRSI_ND")
    Private Shared DIV_D_243 As New MapeadorDescontosPessoal_SNC("45", "DIV", "Diversos", "2789299#243_000_DIV_D")
    Private Shared DIV_ND_243 As New MapeadorDescontosPessoal_SNC("45", "DIV", "Diversos", "2789299#243_000_DIV_ND")
    ''' <summary>
    ''' CREL teaching is on 27892971, shared with ASSP_D_243.
    ''' </summary>
    Private Shared CREL_D_243 As New MapeadorDescontosPessoal_SNC("60", "CREL", "Caixa Religiosa", "27892971#243_000_CREL_D")
    Private Shared CREL_ND_243 As New MapeadorDescontosPessoal_SNC("60", "CREL", "Caixa Religiosa", "27892972#243_000_CREL_ND")
    ''' <summary>
    ''' SADPSP teaching is on 2452131, shared by the three SAD teaching entries of this set as in
    ''' the 111 set.
    ''' </summary>
    Private Shared SADPSP_D_243 As New MapeadorDescontosPessoal_SNC("14", "SADPSP", "Serviço Assistência na Doença da PSP", "2452131#243_000_SADPSP_D")
    Private Shared SADPSP_ND_243 As New MapeadorDescontosPessoal_SNC("14", "SADPSP", "Serviço Assistência na Doença da PSP", "2452132#243_000_SASPSP_ND")
    ''' <summary>
    ''' ADM teaching stays on 2452121, separate from the SAD accounts.
    ''' </summary>
    Private Shared ADM_D_243 As New MapeadorDescontosPessoal_SNC("15", "ADM", "Assistência na Doença aos Militares", "2452121#243_000_ADM_D")
    Private Shared ADM_ND_243 As New MapeadorDescontosPessoal_SNC("15", "ADM", "Assistência na Doença aos Militares", "2452122#243_000_ADM_ND")
    Private Shared SADGNR_D_243 As New MapeadorDescontosPessoal_SNC("16", "SADGNR", "Serviço Assistência na Doença da GNR", "2452131#243_000_SADGNR_D")
    Private Shared SADGNR_ND_243 As New MapeadorDescontosPessoal_SNC("16", "SADGNR", "Serviço Assistência na Doença da GNR", "2452132#243_000_SADGNR_ND")
    Private Shared SADSMJ_D_243 As New MapeadorDescontosPessoal_SNC("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "2452131#243_000_SADSMJ_D")
    Private Shared SADSMJ_ND_243 As New MapeadorDescontosPessoal_SNC("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "2452132#243_000_SADSMJ_ND")
    ''' <summary>
    ''' OUT teaching is on 2789299, the fifth type on that account in this set.
    ''' </summary>
    Private Shared OUT_D_243 As New MapeadorDescontosPessoal_SNC("18", "OUT", "Outros Descontos", "2789299#243_000_OUTROS_D")
    Private Shared OUT_ND_243 As New MapeadorDescontosPessoal_SNC("18", "OUT", "Outros Descontos", "2789299#243_000_OUTROS_ND")
    ''' <summary>
    ''' Employer ADSE in the 243 set uses 2452211 and 2452212, while the 111 set uses 2452221 and
    ''' 2452222. The two sets differ here even though neither account embeds the classification.
    ''' </summary>
    Private Shared ADSE_D_PATRONAL_243 As New MapeadorDescontosPessoal_SNC("-11", "ADSE_D_PATRONAL", "ADSE Entidade Patronal - Docentes", "2452211#243_000_ADSE_PATRONAL_D")
    ''' <summary>
    ''' Non-teaching employer ADSE is 2452212 in this set, where the 111 set uses 2452222. The two
    ''' differ in the sixth digit, not in any classification digits.
    ''' </summary>
    Private Shared ADSE_ND_PATRONAL_243 As New MapeadorDescontosPessoal_SNC("-12", "ADSE_ND_PATRONAL", "ADSE Entidade Patronal - N/ Docentes", "2452212#243_000_ADSE_PATRONAL_ND")
    ''' <summary>
    ''' Employer CGA embeds 243: 245122 + 243 + 1 = 2451222431.
    ''' </summary>
    Private Shared CGA_D_PATRONAL_243 As New MapeadorDescontosPessoal_SNC("-21", "CGA_D_PATRONAL", "CGA Entidade Patronal - Docentes", "2451222431#243_000_CGA_PATRONAL_D")
    ''' <summary>
    ''' Non-teaching employer CGA is 245122 + 243 + 2 = 2451222432.
    ''' </summary>
    Private Shared CGA_ND_PATRONAL_243 As New MapeadorDescontosPessoal_SNC("-22", "CGA_ND_PATRONAL", "CGA Entidade Patronal - N/ Docentes", "2451222432#243_000_CGA_PATRONAL_ND")
    ''' <summary>
    ''' Employer SS is 245121 + 243 + 1 = 2451212431.
    ''' </summary>
    Private Shared SS_D_PATRONAL_243 As New MapeadorDescontosPessoal_SNC("-31", "SS_D_PATRONAL", "SS Entidade Patronal - Docentes", "2451212431#243_000_SS_PATRONAL_D")
    Private Shared SS_ND_PATRONAL_243 As New MapeadorDescontosPessoal_SNC("-32", "SS_ND_PATRONAL", "SS Entidade Patronal - N/ Docentes", "2451212432#243_000_SS_PATRONAL_ND")

    ''' <summary>
    ''' Shared field initializers run in textual order. This array must therefore stay below every
    ''' field it lists. If it were moved above them, those slots would hold Nothing. It holds 108
    ''' entries: the 111 set (24 D, 24 ND, 6 employer), then the 243 set in the same order. Codes
    ''' repeat within it, but each key after "#" appears once. ReadOnly only fixes which array the
    ''' field refers to; its slots can still be assigned, and every caller shares the same array.
    ''' </summary>
    Public Shared ReadOnly Todos As MapeadorDescontosPessoal_SNC() =
        {ADSE_D_111, ADSEF_D_111, CGA_D_111, IRS_D_111, IRSS_D_111, SS_D_111, SINDICATO_D_111, SEGURO_D_111, CPME_D_111, CPMF_D_111, ASSP_D_111, CES_D_111, PENH_D_111, PA_D_111, DGI_D_111, REPN_D_111, IRSI_D_111, DIV_D_111, CREL_D_111, SADPSP_D_111, ADM_D_111, SADGNR_D_111, SADSMJ_D_111, OUT_D_111, ADSE_ND_111, ADSEF_ND_111, CGA_ND_111, IRS_ND_111, IRSS_ND_111, SS_ND_111, SINDICATO_ND_111, SEGURO_ND_111, CPME_ND_111, CPMF_ND_111, ASSP_ND_111, CES_ND_111, PENH_ND_111, PA_ND_111, DGI_ND_111, REPN_ND_111, IRSI_ND_111, DIV_ND_111, CREL_ND_111, SADPSP_ND_111, ADM_ND_111, SADGNR_ND_111, SADSMJ_ND_111, OUT_ND_111, ADSE_D_PATRONAL_111, ADSE_ND_PATRONAL_111, CGA_D_PATRONAL_111, CGA_ND_PATRONAL_111, SS_D_PATRONAL_111, SS_ND_PATRONAL_111, ADSE_D_243, ADSEF_D_243, CGA_D_243, IRS_D_243, IRSS_D_243, SS_D_243, SINDICATO_D_243, SEGURO_D_243, CPME_D_243, CPMF_D_243, ASSP_D_243, CES_D_243, PENH_D_243, PA_D_243, DGI_D_243, REPN_D_243, IRSI_D_243, DIV_D_243, CREL_D_243, SADPSP_D_243, ADM_D_243, SADGNR_D_243, SADSMJ_D_243, OUT_D_243, ADSE_ND_243, ADSEF_ND_243, CGA_ND_243, IRS_ND_243, IRSS_ND_243, SS_ND_243, SINDICATO_ND_243, SEGURO_ND_243, CPME_ND_243, CPMF_ND_243, ASSP_ND_243, CES_ND_243, PENH_ND_243, PA_ND_243, DGI_ND_243, REPN_ND_243, IRSI_ND_243, DIV_ND_243, CREL_ND_243, SADPSP_ND_243, ADM_ND_243, SADGNR_ND_243, SADSMJ_ND_243, OUT_ND_243, ADSE_D_PATRONAL_243, ADSE_ND_PATRONAL_243, CGA_D_PATRONAL_243, CGA_ND_PATRONAL_243, SS_D_PATRONAL_243, SS_ND_PATRONAL_243}

    ''' <summary>
    ''' The 2019 lists reuse the codes, short names, descriptions and keys of the sets above, but
    ''' several accounts change. Example: SEGURO_D has account 27892931 in the 111 set above and
    ''' 278929131 here, with the same key 111_000_SEGUROS_D. The right account for a key therefore
    ''' depends on which year's list is used.
    ''' </summary>
    Private Shared ADSE_D_111_2019 As New MapeadorDescontosPessoal_SNC("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "2452111111#111_000_ADSE_D")
    Private Shared ADSE_ND_111_2019 As New MapeadorDescontosPessoal_SNC("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "2452111112#111_000_ADSE_ND")
    ''' <summary>
    ''' ADSEF teaching keeps 2452111111, shared with ADSE_D_111_2019, as in the earlier 111 set.
    ''' </summary>
    Private Shared ADSEF_D_111_2019 As New MapeadorDescontosPessoal_SNC("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "2452111111#111_000_ADSEF_D")
    ''' <summary>
    ''' ADSEF non-teaching keeps 2452111112, shared with ADSE_ND_111_2019.
    ''' </summary>
    Private Shared ADSEF_ND_111_2019 As New MapeadorDescontosPessoal_SNC("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "2452111112#111_000_ADSEF_ND")
    ''' <summary>
    ''' The classification-bearing employee accounts (ADSE, ADSEF, CGA, SS) are unchanged from the
    ''' earlier 111 set, for example 2451121111 for CGA_D.
    ''' </summary>
    Private Shared CGA_D_111_2019 As New MapeadorDescontosPessoal_SNC("4", "CGA", "Caixa Geral de Aposentações", "2451121111#111_000_CGA_D")
    ''' <summary>
    ''' Non-teaching CGA is 245112 + 111 + 2 = 2451121112, identical to CGA_ND_111.
    ''' </summary>
    Private Shared CGA_ND_111_2019 As New MapeadorDescontosPessoal_SNC("4", "CGA", "Caixa Geral de Aposentações", "2451121112#111_000_CGA_ND")
    ''' <summary>
    ''' IRS teaching stays on 24211, so the IRS accounts are the same in every list in this file.
    ''' </summary>
    Private Shared IRS_D_111_2019 As New MapeadorDescontosPessoal_SNC("5", "IRS", "Imposto sobre o Rendimento Singular", "24211#111_000_IRS_D")
    Private Shared IRS_ND_111_2019 As New MapeadorDescontosPessoal_SNC("5", "IRS", "Imposto sobre o Rendimento Singular", "24212#111_000_IRS_ND")
    ''' <summary>
    ''' IRSS teaching is on 24211 and again shares the account with IRS.
    ''' </summary>
    Private Shared IRSS_D_111_2019 As New MapeadorDescontosPessoal_SNC("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "24211#111_000_IRSS_D")
    Private Shared IRSS_ND_111_2019 As New MapeadorDescontosPessoal_SNC("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "24212#111_000_IRSS_ND")
    ''' <summary>
    ''' SS teaching keeps 245111 + 111 + 1 = 2451111111.
    ''' </summary>
    Private Shared SS_D_111_2019 As New MapeadorDescontosPessoal_SNC("12", "SS", "Segurança Social", "2451111111#111_000_SS_D")
    Private Shared SS_ND_111_2019 As New MapeadorDescontosPessoal_SNC("12", "SS", "Segurança Social", "2451111112#111_000_SS_ND")
    ''' <summary>
    ''' SINDICATO keeps 27851. Its five-digit pair is not touched by the nine-digit change below.
    ''' </summary>
    Private Shared SINDICATO_D_111_2019 As New MapeadorDescontosPessoal_SNC("2", "SINDICATO", "Sindicatos", "27851#111_000_SINDICATOS_D")
    Private Shared SINDICATO_ND_111_2019 As New MapeadorDescontosPessoal_SNC("2", "SINDICATO", "Sindicatos", "27852#111_000_SINDICATOS_ND")
    ''' <summary>
    ''' In this set, SEGURO, CPME, CPMF, ASSP, PENH and CREL accounts are nine digits long
    ''' (278929131, 278929151, ...). The earlier sets use eight digits for these types (27892931,
    ''' 27892951, ...).
    ''' </summary>
    Private Shared SEGURO_D_111_2019 As New MapeadorDescontosPessoal_SNC("1", "SEGURO", "Seguros", "278929131#111_000_SEGUROS_D")
    ''' <summary>
    ''' The new pattern is 2789291, then the type digit, then 1 or 2: 2789291 + 3 + 2 = 278929132.
    ''' The eight-digit 27892932 of SEGURO_ND_111 becomes nine digits by a 1 placed right after
    ''' 278929.
    ''' </summary>
    Private Shared SEGURO_ND_111_2019 As New MapeadorDescontosPessoal_SNC("1", "SEGURO", "Seguros", "278929132#111_000_SEGUROS_ND")
    ''' <summary>
    ''' CPME teaching is 2789291 + 5 + 1 = 278929151, where it was 27892951.
    ''' </summary>
    Private Shared CPME_D_111_2019 As New MapeadorDescontosPessoal_SNC("6", "CPME", "Caixa de Previdência do Ministério da Educação", "278929151#111_000_CPME_D")
    ''' <summary>
    ''' CPME non-teaching is 2789291 + 5 + 2 = 278929152.
    ''' </summary>
    Private Shared CPME_ND_111_2019 As New MapeadorDescontosPessoal_SNC("6", "CPME", "Caixa de Previdência do Ministério da Educação", "278929152#111_000_CPME_ND")
    ''' <summary>
    ''' CPFAE teaching is 2789291 + 4 + 1 = 278929141, where it was 27892941.
    ''' </summary>
    Private Shared CPMF_D_111_2019 As New MapeadorDescontosPessoal_SNC("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "278929141#111_000_CPFAE_D")
    ''' <summary>
    ''' CPFAE non-teaching is 2789291 + 4 + 2 = 278929142.
    ''' </summary>
    Private Shared CPMF_ND_111_2019 As New MapeadorDescontosPessoal_SNC("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "278929142#111_000_CPFAE_ND")
    ''' <summary>
    ''' ASSP teaching is 2789291 + 7 + 1 = 278929171 and is still shared with CREL_D_111_2019.
    ''' </summary>
    Private Shared ASSP_D_111_2019 As New MapeadorDescontosPessoal_SNC("8", "ASSP", "Associação de Solidariedade Social dos Professores", "278929171#111_000_ASSP_D")
    ''' <summary>
    ''' ASSP non-teaching is 2789291 + 7 + 2 = 278929172, shared with CREL_ND_111_2019.
    ''' </summary>
    Private Shared ASSP_ND_111_2019 As New MapeadorDescontosPessoal_SNC("8", "ASSP", "Associação de Solidariedade Social dos Professores", "278929172#111_000_ASSP_ND")
    ''' <summary>
    ''' CES, PA, REPN, DIV and OUT move from 2789299 to 27892919 here. They still share that one
    ''' account for both staff groups.
    ''' </summary>
    Private Shared CES_D_111_2019 As New MapeadorDescontosPessoal_SNC("70", "CES", "Contribuição Extraordinária de Solidariedade", "27892919#111_000_CES_D")
    ''' <summary>
    ''' 27892919 is 2789299 with a 1 placed after 278929, the same insertion seen in the nine-digit
    ''' accounts. CES_D and CES_ND still meet on it.
    ''' </summary>
    Private Shared CES_ND_111_2019 As New MapeadorDescontosPessoal_SNC("70", "CES", "Contribuição Extraordinária de Solidariedade", "27892919#111_000_CES_ND")
    ''' <summary>
    ''' PENH teaching is 2789291 + 6 + 1 = 278929161.
    ''' </summary>
    Private Shared PENH_D_111_2019 As New MapeadorDescontosPessoal_SNC("9", "PENH", "Penhoras", "278929161#111_000_PENHORAS_D")
    ''' <summary>
    ''' PENH non-teaching is 2789291 + 6 + 2 = 278929162.
    ''' </summary>
    Private Shared PENH_ND_111_2019 As New MapeadorDescontosPessoal_SNC("9", "PENH", "Penhoras", "278929162#111_000_PENHORAS_ND")
    ''' <summary>
    ''' PA teaching moves with CES to 27892919.
    ''' </summary>
    Private Shared PA_D_111_2019 As New MapeadorDescontosPessoal_SNC("13", "PA", "Pensão de Alimentos", "27892919#111_000_PA_D")
    Private Shared PA_ND_111_2019 As New MapeadorDescontosPessoal_SNC("13", "PA", "Pensão de Alimentos", "27892919#111_000_PA_ND")
    ''' <summary>
    ''' DGI moves from 278911 to 2789111 and still uses one account for D and ND.
    ''' </summary>
    Private Shared DGI_D_111_2019 As New MapeadorDescontosPessoal_SNC("10", "DGI", "Direcção Geral de Impostos", "2789111#111_000_DGI_D")
    ''' <summary>
    ''' DGI non-teaching is on 2789111, the same account as DGI_D_111_2019, so the staff group again
    ''' lives only in the key.
    ''' </summary>
    Private Shared DGI_ND_111_2019 As New MapeadorDescontosPessoal_SNC("10", "DGI", "Direcção Geral de Impostos", "2789111#111_000_DGI_ND")
    ''' <summary>
    ''' REPN teaching is on 27892919, like the other types that used 2789299 before.
    ''' </summary>
    Private Shared REPN_D_111_2019 As New MapeadorDescontosPessoal_SNC("11", "REPN", "Reposições (não abatidas)", "27892919#111_000_REPN_D")
    Private Shared REPN_ND_111_2019 As New MapeadorDescontosPessoal_SNC("11", "REPN", "Reposições (não abatidas)", "27892919#111_000_REPN_ND")
    ''' <summary>
    ''' IRSI, IRS and IRSS keep the same accounts as the earlier sets.
    ''' </summary>
    Private Shared IRSI_D_111_2019 As New MapeadorDescontosPessoal_SNC("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "242211#111_000_IRSI_D")
    ''' <summary>
    ''' IRSI non-teaching keeps 242212.
    ''' </summary>
    Private Shared IRSI_ND_111_2019 As New MapeadorDescontosPessoal_SNC("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "242212#111_000_IRSI_ND")
    Private Shared DIV_D_111_2019 As New MapeadorDescontosPessoal_SNC("45", "DIV", "Diversos", "27892919#111_000_DIV_D")
    ''' <summary>
    ''' DIV non-teaching is on 27892919. With CES, PA, REPN and OUT, this again puts ten entries of
    ''' the set on one account.
    ''' </summary>
    Private Shared DIV_ND_111_2019 As New MapeadorDescontosPessoal_SNC("45", "DIV", "Diversos", "27892919#111_000_DIV_ND")
    ''' <summary>
    ''' CREL again shares its accounts with ASSP, now 278929171 and 278929172.
    ''' </summary>
    Private Shared CREL_D_111_2019 As New MapeadorDescontosPessoal_SNC("60", "CREL", "Caixa Religiosa", "278929171#111_000_CREL_D")
    ''' <summary>
    ''' Non-teaching CREL is on 278929172, shared with ASSP_ND_111_2019.
    ''' </summary>
    Private Shared CREL_ND_111_2019 As New MapeadorDescontosPessoal_SNC("60", "CREL", "Caixa Religiosa", "278929172#111_000_CREL_ND")
    ''' <summary>
    ''' The three SAD types and ADM keep their earlier accounts, 2452131/2452132 and
    ''' 2452121/2452122.
    ''' </summary>
    Private Shared SADPSP_D_111_2019 As New MapeadorDescontosPessoal_SNC("14", "SADPSP", "Serviço Assistência na Doença da PSP", "2452131#111_000_SADPSP_D")
    ''' <summary>
    ''' SADPSP non-teaching is on 2452132, the same account as in the earlier 111 set.
    ''' </summary>
    Private Shared SADPSP_ND_111_2019 As New MapeadorDescontosPessoal_SNC("14", "SADPSP", "Serviço Assistência na Doença da PSP", "2452132#111_000_SASPSP_ND")
    Private Shared ADM_D_111_2019 As New MapeadorDescontosPessoal_SNC("15", "ADM", "Assistência na Doença aos Militares", "2452121#111_000_ADM_D")
    ''' <summary>
    ''' ADM non-teaching keeps 2452122.
    ''' </summary>
    Private Shared ADM_ND_111_2019 As New MapeadorDescontosPessoal_SNC("15", "ADM", "Assistência na Doença aos Militares", "2452122#111_000_ADM_ND")
    Private Shared SADGNR_D_111_2019 As New MapeadorDescontosPessoal_SNC("16", "SADGNR", "Serviço Assistência na Doença da GNR", "2452131#111_000_SADGNR_D")
    Private Shared SADGNR_ND_111_2019 As New MapeadorDescontosPessoal_SNC("16", "SADGNR", "Serviço Assistência na Doença da GNR", "2452132#111_000_SADGNR_ND")
    Private Shared SADSMJ_D_111_2019 As New MapeadorDescontosPessoal_SNC("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "2452131#111_000_SADSMJ_D")
    Private Shared SADSMJ_ND_111_2019 As New MapeadorDescontosPessoal_SNC("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "2452132#111_000_SADSMJ_ND")
    ''' <summary>
    ''' OUT teaching is on 27892919.
    ''' </summary>
    Private Shared OUT_D_111_2019 As New MapeadorDescontosPessoal_SNC("18", "OUT", "Outros Descontos", "27892919#111_000_OUTROS_D")
    ''' <summary>
    ''' OUT non-teaching is also on 27892919 and is the last employee entry of the 2019 111 set.
    ''' </summary>
    Private Shared OUT_ND_111_2019 As New MapeadorDescontosPessoal_SNC("18", "OUT", "Outros Descontos", "27892919#111_000_OUTROS_ND")
    ''' <summary>
    ''' The employer entries in the 2019 111 set keep the same accounts as the earlier 111 set:
    ''' 2452221/2452222, 2451221111/2451221112 and 2451211111/2451211112.
    ''' </summary>
    Private Shared ADSE_D_PATRONAL_111_2019 As New MapeadorDescontosPessoal_SNC("-11", "ADSE_D_PATRONAL", "ADSE Entidade Patronal - Docentes", "2452221#111_000_ADSE_PATRONAL_D")
    Private Shared ADSE_ND_PATRONAL_111_2019 As New MapeadorDescontosPessoal_SNC("-12", "ADSE_ND_PATRONAL", "ADSE Entidade Patronal - N/ Docentes", "2452222#111_000_ADSE_PATRONAL_ND")
    ''' <summary>
    ''' Employer CGA teaching is 245122 + 111 + 1 = 2451221111, unchanged from CGA_D_PATRONAL_111.
    ''' </summary>
    Private Shared CGA_D_PATRONAL_111_2019 As New MapeadorDescontosPessoal_SNC("-21", "CGA_D_PATRONAL", "CGA Entidade Patronal - Docentes", "2451221111#111_000_CGA_PATRONAL_D")
    Private Shared CGA_ND_PATRONAL_111_2019 As New MapeadorDescontosPessoal_SNC("-22", "CGA_ND_PATRONAL", "CGA Entidade Patronal - N/ Docentes", "2451221112#111_000_CGA_PATRONAL_ND")
    ''' <summary>
    ''' Employer SS teaching is 245121 + 111 + 1 = 2451211111.
    ''' </summary>
    Private Shared SS_D_PATRONAL_111_2019 As New MapeadorDescontosPessoal_SNC("-31", "SS_D_PATRONAL", "SS Entidade Patronal - Docentes", "2451211111#111_000_SS_PATRONAL_D")
    Private Shared SS_ND_PATRONAL_111_2019 As New MapeadorDescontosPessoal_SNC("-32", "SS_ND_PATRONAL", "SS Entidade Patronal - N/ Docentes", "2451211112#111_000_SS_PATRONAL_ND")

    '----------------  123  -------------------

    Private Shared ADSE_D_123_2019 As New MapeadorDescontosPessoal_SNC("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "2452111231#123_000_ADSE_D")
    ''' <summary>
    ''' The 123 set. Employee ADSE, ADSEF, CGA and SS accounts embed 123: 245211 + 123 + 2 =
    ''' 2452111232 for this ND entry, and 245211 + 123 + 1 = 2452111231 for the D entry above. The
    ''' other employee accounts follow the 2019 111 set, and 123 appears in every key.
    ''' </summary>
    Private Shared ADSE_ND_123_2019 As New MapeadorDescontosPessoal_SNC("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "2452111232#123_000_ADSE_ND")
    ''' <summary>
    ''' ADSEF teaching in the 123 set shares 2452111231 with ADSE_D_123_2019.
    ''' </summary>
    Private Shared ADSEF_D_123_2019 As New MapeadorDescontosPessoal_SNC("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "2452111231#123_000_ADSEF_D")
    ''' <summary>
    ''' ADSEF non-teaching is 245211 + 123 + 2 = 2452111232, shared with ADSE_ND_123_2019.
    ''' </summary>
    Private Shared ADSEF_ND_123_2019 As New MapeadorDescontosPessoal_SNC("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "2452111232#123_000_ADSEF_ND")
    ''' <summary>
    ''' CGA for 123: 245112 + 123 + 1 = 2451121231.
    ''' </summary>
    Private Shared CGA_D_123_2019 As New MapeadorDescontosPessoal_SNC("4", "CGA", "Caixa Geral de Aposentações", "2451121231#123_000_CGA_D")
    ''' <summary>
    ''' Non-teaching CGA is 245112 + 123 + 2 = 2451121232.
    ''' </summary>
    Private Shared CGA_ND_123_2019 As New MapeadorDescontosPessoal_SNC("4", "CGA", "Caixa Geral de Aposentações", "2451121232#123_000_CGA_ND")
    ''' <summary>
    ''' IRS keeps 24211, so only 123 in the key separates this entry from IRS_D_111_2019.
    ''' </summary>
    Private Shared IRS_D_123_2019 As New MapeadorDescontosPessoal_SNC("5", "IRS", "Imposto sobre o Rendimento Singular", "24211#123_000_IRS_D")
    Private Shared IRS_ND_123_2019 As New MapeadorDescontosPessoal_SNC("5", "IRS", "Imposto sobre o Rendimento Singular", "24212#123_000_IRS_ND")
    Private Shared IRSS_D_123_2019 As New MapeadorDescontosPessoal_SNC("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "24211#123_000_IRSS_D")
    Private Shared IRSS_ND_123_2019 As New MapeadorDescontosPessoal_SNC("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "24212#123_000_IRSS_ND")
    ''' <summary>
    ''' SS for 123: 245111 + 123 + 1 = 2451111231.
    ''' </summary>
    Private Shared SS_D_123_2019 As New MapeadorDescontosPessoal_SNC("12", "SS", "Segurança Social", "2451111231#123_000_SS_D")
    ''' <summary>
    ''' Non-teaching SS is 245111 + 123 + 2 = 2451111232.
    ''' </summary>
    Private Shared SS_ND_123_2019 As New MapeadorDescontosPessoal_SNC("12", "SS", "Segurança Social", "2451111232#123_000_SS_ND")
    ''' <summary>
    ''' SINDICATO keeps 27851 in this set too.
    ''' </summary>
    Private Shared SINDICATO_D_123_2019 As New MapeadorDescontosPessoal_SNC("2", "SINDICATO", "Sindicatos", "27851#123_000_SINDICATOS_D")
    Private Shared SINDICATO_ND_123_2019 As New MapeadorDescontosPessoal_SNC("2", "SINDICATO", "Sindicatos", "27852#123_000_SINDICATOS_ND")
    ''' <summary>
    ''' SEGURO and the other nine-digit accounts are the same as in the 2019 111 set. Only the key
    ''' carries 123.
    ''' </summary>
    Private Shared SEGURO_D_123_2019 As New MapeadorDescontosPessoal_SNC("1", "SEGURO", "Seguros", "278929131#123_000_SEGUROS_D")
    ''' <summary>
    ''' SEGURO non-teaching is 2789291 + 3 + 2 = 278929132, identical to the 2019 111 entry.
    ''' </summary>
    Private Shared SEGURO_ND_123_2019 As New MapeadorDescontosPessoal_SNC("1", "SEGURO", "Seguros", "278929132#123_000_SEGUROS_ND")
    Private Shared CPME_D_123_2019 As New MapeadorDescontosPessoal_SNC("6", "CPME", "Caixa de Previdência do Ministério da Educação", "278929151#123_000_CPME_D")
    Private Shared CPME_ND_123_2019 As New MapeadorDescontosPessoal_SNC("6", "CPME", "Caixa de Previdência do Ministério da Educação", "278929152#123_000_CPME_ND")
    Private Shared CPMF_D_123_2019 As New MapeadorDescontosPessoal_SNC("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "278929141#123_000_CPFAE_D")
    Private Shared CPMF_ND_123_2019 As New MapeadorDescontosPessoal_SNC("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "278929142#123_000_CPFAE_ND")
    Private Shared ASSP_D_123_2019 As New MapeadorDescontosPessoal_SNC("8", "ASSP", "Associação de Solidariedade Social dos Professores", "278929171#123_000_ASSP_D")
    Private Shared ASSP_ND_123_2019 As New MapeadorDescontosPessoal_SNC("8", "ASSP", "Associação de Solidariedade Social dos Professores", "278929172#123_000_ASSP_ND")
    ''' <summary>
    ''' CES teaching is on 27892919, shared by CES, PA, REPN, DIV and OUT in both staff groups.
    ''' </summary>
    Private Shared CES_D_123_2019 As New MapeadorDescontosPessoal_SNC("70", "CES", "Contribuição Extraordinária de Solidariedade", "27892919#123_000_CES_D")
    Private Shared CES_ND_123_2019 As New MapeadorDescontosPessoal_SNC("70", "CES", "Contribuição Extraordinária de Solidariedade", "27892919#123_000_CES_ND")
    ''' <summary>
    ''' PENH teaching is 2789291 + 6 + 1 = 278929161.
    ''' </summary>
    Private Shared PENH_D_123_2019 As New MapeadorDescontosPessoal_SNC("9", "PENH", "Penhoras", "278929161#123_000_PENHORAS_D")
    Private Shared PENH_ND_123_2019 As New MapeadorDescontosPessoal_SNC("9", "PENH", "Penhoras", "278929162#123_000_PENHORAS_ND")
    Private Shared PA_D_123_2019 As New MapeadorDescontosPessoal_SNC("13", "PA", "Pensão de Alimentos", "27892919#123_000_PA_D")
    Private Shared PA_ND_123_2019 As New MapeadorDescontosPessoal_SNC("13", "PA", "Pensão de Alimentos", "27892919#123_000_PA_ND")
    ''' <summary>
    ''' DGI teaching is on 2789111, shared with DGI_ND_123_2019.
    ''' </summary>
    Private Shared DGI_D_123_2019 As New MapeadorDescontosPessoal_SNC("10", "DGI", "Direcção Geral de Impostos", "2789111#123_000_DGI_D")
    Private Shared DGI_ND_123_2019 As New MapeadorDescontosPessoal_SNC("10", "DGI", "Direcção Geral de Impostos", "2789111#123_000_DGI_ND")
    Private Shared REPN_D_123_2019 As New MapeadorDescontosPessoal_SNC("11", "REPN", "Reposições (não abatidas)", "27892919#123_000_REPN_D")
    Private Shared REPN_ND_123_2019 As New MapeadorDescontosPessoal_SNC("11", "REPN", "Reposições (não abatidas)", "27892919#123_000_REPN_ND")
    ''' <summary>
    ''' IRSI teaching is on 242211, the same in every set.
    ''' </summary>
    Private Shared IRSI_D_123_2019 As New MapeadorDescontosPessoal_SNC("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "242211#123_000_IRSI_D")
    Private Shared IRSI_ND_123_2019 As New MapeadorDescontosPessoal_SNC("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "242212#123_000_IRSI_ND")
    Private Shared DIV_D_123_2019 As New MapeadorDescontosPessoal_SNC("45", "DIV", "Diversos", "27892919#123_000_DIV_D")
    Private Shared DIV_ND_123_2019 As New MapeadorDescontosPessoal_SNC("45", "DIV", "Diversos", "27892919#123_000_DIV_ND")
    ''' <summary>
    ''' CREL teaching is on 278929171, shared with ASSP_D_123_2019.
    ''' </summary>
    Private Shared CREL_D_123_2019 As New MapeadorDescontosPessoal_SNC("60", "CREL", "Caixa Religiosa", "278929171#123_000_CREL_D")
    Private Shared CREL_ND_123_2019 As New MapeadorDescontosPessoal_SNC("60", "CREL", "Caixa Religiosa", "278929172#123_000_CREL_ND")
    ''' <summary>
    ''' SADPSP teaching is on 2452131, shared with the SADGNR and SADSMJ teaching entries of this
    ''' set.
    ''' </summary>
    Private Shared SADPSP_D_123_2019 As New MapeadorDescontosPessoal_SNC("14", "SADPSP", "Serviço Assistência na Doença da PSP", "2452131#123_000_SADPSP_D")
    Private Shared SADPSP_ND_123_2019 As New MapeadorDescontosPessoal_SNC("14", "SADPSP", "Serviço Assistência na Doença da PSP", "2452132#123_000_SASPSP_ND")
    ''' <summary>
    ''' ADM teaching stays on 2452121.
    ''' </summary>
    Private Shared ADM_D_123_2019 As New MapeadorDescontosPessoal_SNC("15", "ADM", "Assistência na Doença aos Militares", "2452121#123_000_ADM_D")
    Private Shared ADM_ND_123_2019 As New MapeadorDescontosPessoal_SNC("15", "ADM", "Assistência na Doença aos Militares", "2452122#123_000_ADM_ND")
    Private Shared SADGNR_D_123_2019 As New MapeadorDescontosPessoal_SNC("16", "SADGNR", "Serviço Assistência na Doença da GNR", "2452131#123_000_SADGNR_D")
    Private Shared SADGNR_ND_123_2019 As New MapeadorDescontosPessoal_SNC("16", "SADGNR", "Serviço Assistência na Doença da GNR", "2452132#123_000_SADGNR_ND")
    Private Shared SADSMJ_D_123_2019 As New MapeadorDescontosPessoal_SNC("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "2452131#123_000_SADSMJ_D")
    Private Shared SADSMJ_ND_123_2019 As New MapeadorDescontosPessoal_SNC("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "2452132#123_000_SADSMJ_ND")
    ''' <summary>
    ''' OUT teaching is on 27892919.
    ''' </summary>
    Private Shared OUT_D_123_2019 As New MapeadorDescontosPessoal_SNC("18", "OUT", "Outros Descontos", "27892919#123_000_OUTROS_D")
    Private Shared OUT_ND_123_2019 As New MapeadorDescontosPessoal_SNC("18", "OUT", "Outros Descontos", "27892919#123_000_OUTROS_ND")
    ''' <summary>
    ''' The employer entries of the 123 set use the same accounts as the 111 set, for example
    ''' 2451221111 for CGA and 2451211111 for SS. Their keys begin with 123.
    ''' </summary>
    Private Shared ADSE_D_PATRONAL_123_2019 As New MapeadorDescontosPessoal_SNC("-11", "ADSE_D_PATRONAL", "ADSE Entidade Patronal - Docentes", "2452221#123_000_ADSE_PATRONAL_D")
    ''' <summary>
    ''' Non-teaching employer ADSE is on 2452222, the same account as in the 111 sets.
    ''' </summary>
    Private Shared ADSE_ND_PATRONAL_123_2019 As New MapeadorDescontosPessoal_SNC("-12", "ADSE_ND_PATRONAL", "ADSE Entidade Patronal - N/ Docentes", "2452222#123_000_ADSE_PATRONAL_ND")
    ''' <summary>
    ''' Employee CGA in this set embeds 123 (2451121231), but employer CGA embeds 111: 245122 + 111
    ''' + 1 = 2451221111.
    ''' </summary>
    Private Shared CGA_D_PATRONAL_123_2019 As New MapeadorDescontosPessoal_SNC("-21", "CGA_D_PATRONAL", "CGA Entidade Patronal - Docentes", "2451221111#123_000_CGA_PATRONAL_D")
    ''' <summary>
    ''' Non-teaching employer CGA is 245122 + 111 + 2 = 2451221112.
    ''' </summary>
    Private Shared CGA_ND_PATRONAL_123_2019 As New MapeadorDescontosPessoal_SNC("-22", "CGA_ND_PATRONAL", "CGA Entidade Patronal - N/ Docentes", "2451221112#123_000_CGA_PATRONAL_ND")
    ''' <summary>
    ''' Employer SS teaching is 245121 + 111 + 1 = 2451211111, although employee SS here is
    ''' 2451111231.
    ''' </summary>
    Private Shared SS_D_PATRONAL_123_2019 As New MapeadorDescontosPessoal_SNC("-31", "SS_D_PATRONAL", "SS Entidade Patronal - Docentes", "2451211111#123_000_SS_PATRONAL_D")
    ''' <summary>
    ''' Non-teaching employer SS is 245121 + 111 + 2 = 2451211112.
    ''' </summary>
    Private Shared SS_ND_PATRONAL_123_2019 As New MapeadorDescontosPessoal_SNC("-32", "SS_ND_PATRONAL", "SS Entidade Patronal - N/ Docentes", "2451211112#123_000_SS_PATRONAL_ND")

    '----------------  243  -------------------

    Private Shared ADSE_D_243_2019 As New MapeadorDescontosPessoal_SNC("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "2452112431#243_000_ADSE_D")
    ''' <summary>
    ''' The 2019 243 set. Employee ADSE, ADSEF, CGA and SS, and employer CGA and SS, embed 243
    ''' exactly as in the earlier 243 set. The other accounts take the 2019 changes, for example
    ''' SEGURO 278929131 and CES 27892919.
    ''' </summary>
    Private Shared ADSE_ND_243_2019 As New MapeadorDescontosPessoal_SNC("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "2452112432#243_000_ADSE_ND")
    ''' <summary>
    ''' ADSEF teaching is 245211 + 243 + 1 = 2452112431, shared with ADSE_D_243_2019.
    ''' </summary>
    Private Shared ADSEF_D_243_2019 As New MapeadorDescontosPessoal_SNC("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "2452112431#243_000_ADSEF_D")
    ''' <summary>
    ''' ADSEF non-teaching is 2452112432, shared with ADSE_ND_243_2019.
    ''' </summary>
    Private Shared ADSEF_ND_243_2019 As New MapeadorDescontosPessoal_SNC("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "2452112432#243_000_ADSEF_ND")
    ''' <summary>
    ''' CGA teaching is 245112 + 243 + 1 = 2451122431, unchanged from CGA_D_243.
    ''' </summary>
    Private Shared CGA_D_243_2019 As New MapeadorDescontosPessoal_SNC("4", "CGA", "Caixa Geral de Aposentações", "2451122431#243_000_CGA_D")
    ''' <summary>
    ''' CGA non-teaching is 245112 + 243 + 2 = 2451122432.
    ''' </summary>
    Private Shared CGA_ND_243_2019 As New MapeadorDescontosPessoal_SNC("4", "CGA", "Caixa Geral de Aposentações", "2451122432#243_000_CGA_ND")
    ''' <summary>
    ''' IRS stays on 24211.
    ''' </summary>
    Private Shared IRS_D_243_2019 As New MapeadorDescontosPessoal_SNC("5", "IRS", "Imposto sobre o Rendimento Singular", "24211#243_000_IRS_D")
    Private Shared IRS_ND_243_2019 As New MapeadorDescontosPessoal_SNC("5", "IRS", "Imposto sobre o Rendimento Singular", "24212#243_000_IRS_ND")
    Private Shared IRSS_D_243_2019 As New MapeadorDescontosPessoal_SNC("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "24211#243_000_IRSS_D")
    Private Shared IRSS_ND_243_2019 As New MapeadorDescontosPessoal_SNC("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "24212#243_000_IRSS_ND")
    ''' <summary>
    ''' SS teaching is 245111 + 243 + 1 = 2451112431.
    ''' </summary>
    Private Shared SS_D_243_2019 As New MapeadorDescontosPessoal_SNC("12", "SS", "Segurança Social", "2451112431#243_000_SS_D")
    ''' <summary>
    ''' SS non-teaching is 245111 + 243 + 2 = 2451112432.
    ''' </summary>
    Private Shared SS_ND_243_2019 As New MapeadorDescontosPessoal_SNC("12", "SS", "Segurança Social", "2451112432#243_000_SS_ND")
    ''' <summary>
    ''' SINDICATO keeps 27851.
    ''' </summary>
    Private Shared SINDICATO_D_243_2019 As New MapeadorDescontosPessoal_SNC("2", "SINDICATO", "Sindicatos", "27851#243_000_SINDICATOS_D")
    Private Shared SINDICATO_ND_243_2019 As New MapeadorDescontosPessoal_SNC("2", "SINDICATO", "Sindicatos", "27852#243_000_SINDICATOS_ND")
    ''' <summary>
    ''' SEGURO teaching is on 278929131, the same nine-digit account as in the 2019 111 and 123
    ''' sets.
    ''' </summary>
    Private Shared SEGURO_D_243_2019 As New MapeadorDescontosPessoal_SNC("1", "SEGURO", "Seguros", "278929131#243_000_SEGUROS_D")
    Private Shared SEGURO_ND_243_2019 As New MapeadorDescontosPessoal_SNC("1", "SEGURO", "Seguros", "278929132#243_000_SEGUROS_ND")
    ''' <summary>
    ''' CPME teaching is 2789291 + 5 + 1 = 278929151.
    ''' </summary>
    Private Shared CPME_D_243_2019 As New MapeadorDescontosPessoal_SNC("6", "CPME", "Caixa de Previdência do Ministério da Educação", "278929151#243_000_CPME_D")
    Private Shared CPME_ND_243_2019 As New MapeadorDescontosPessoal_SNC("6", "CPME", "Caixa de Previdência do Ministério da Educação", "278929152#243_000_CPME_ND")
    ''' <summary>
    ''' CPFAE teaching is 2789291 + 4 + 1 = 278929141.
    ''' </summary>
    Private Shared CPMF_D_243_2019 As New MapeadorDescontosPessoal_SNC("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "278929141#243_000_CPFAE_D")
    Private Shared CPMF_ND_243_2019 As New MapeadorDescontosPessoal_SNC("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "278929142#243_000_CPFAE_ND")
    ''' <summary>
    ''' ASSP teaching is on 278929171, shared with CREL_D_243_2019.
    ''' </summary>
    Private Shared ASSP_D_243_2019 As New MapeadorDescontosPessoal_SNC("8", "ASSP", "Associação de Solidariedade Social dos Professores", "278929171#243_000_ASSP_D")
    Private Shared ASSP_ND_243_2019 As New MapeadorDescontosPessoal_SNC("8", "ASSP", "Associação de Solidariedade Social dos Professores", "278929172#243_000_ASSP_ND")
    ''' <summary>
    ''' CES teaching is on 27892919, where CES_D_243 uses 2789299.
    ''' </summary>
    Private Shared CES_D_243_2019 As New MapeadorDescontosPessoal_SNC("70", "CES", "Contribuição Extraordinária de Solidariedade", "27892919#243_000_CES_D")
    Private Shared CES_ND_243_2019 As New MapeadorDescontosPessoal_SNC("70", "CES", "Contribuição Extraordinária de Solidariedade", "27892919#243_000_CES_ND")
    ''' <summary>
    ''' PENH teaching is 2789291 + 6 + 1 = 278929161.
    ''' </summary>
    Private Shared PENH_D_243_2019 As New MapeadorDescontosPessoal_SNC("9", "PENH", "Penhoras", "278929161#243_000_PENHORAS_D")
    Private Shared PENH_ND_243_2019 As New MapeadorDescontosPessoal_SNC("9", "PENH", "Penhoras", "278929162#243_000_PENHORAS_ND")
    Private Shared PA_D_243_2019 As New MapeadorDescontosPessoal_SNC("13", "PA", "Pensão de Alimentos", "27892919#243_000_PA_D")
    Private Shared PA_ND_243_2019 As New MapeadorDescontosPessoal_SNC("13", "PA", "Pensão de Alimentos", "27892919#243_000_PA_ND")
    ''' <summary>
    ''' DGI teaching is on 2789111, shared with DGI_ND_243_2019.
    ''' </summary>
    Private Shared DGI_D_243_2019 As New MapeadorDescontosPessoal_SNC("10", "DGI", "Direcção Geral de Impostos", "2789111#243_000_DGI_D")
    Private Shared DGI_ND_243_2019 As New MapeadorDescontosPessoal_SNC("10", "DGI", "Direcção Geral de Impostos", "2789111#243_000_DGI_ND")
    Private Shared REPN_D_243_2019 As New MapeadorDescontosPessoal_SNC("11", "REPN", "Reposições (não abatidas)", "27892919#243_000_REPN_D")
    Private Shared REPN_ND_243_2019 As New MapeadorDescontosPessoal_SNC("11", "REPN", "Reposições (não abatidas)", "27892919#243_000_REPN_ND")
    ''' <summary>
    ''' IRSI teaching is on 242211.
    ''' </summary>
    Private Shared IRSI_D_243_2019 As New MapeadorDescontosPessoal_SNC("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "242211#243_000_IRSI_D")
    Private Shared IRSI_ND_243_2019 As New MapeadorDescontosPessoal_SNC("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "242212#243_000_IRSI_ND")
    Private Shared DIV_D_243_2019 As New MapeadorDescontosPessoal_SNC("45", "DIV", "Diversos", "27892919#243_000_DIV_D")
    Private Shared DIV_ND_243_2019 As New MapeadorDescontosPessoal_SNC("45", "DIV", "Diversos", "27892919#243_000_DIV_ND")
    ''' <summary>
    ''' CREL teaching is on 278929171, shared with ASSP_D_243_2019.
    ''' </summary>
    Private Shared CREL_D_243_2019 As New MapeadorDescontosPessoal_SNC("60", "CREL", "Caixa Religiosa", "278929171#243_000_CREL_D")
    Private Shared CREL_ND_243_2019 As New MapeadorDescontosPessoal_SNC("60", "CREL", "Caixa Religiosa", "278929172#243_000_CREL_ND")
    ''' <summary>
    ''' SADPSP teaching is on 2452131.
    ''' </summary>
    Private Shared SADPSP_D_243_2019 As New MapeadorDescontosPessoal_SNC("14", "SADPSP", "Serviço Assistência na Doença da PSP", "2452131#243_000_SADPSP_D")
    Private Shared SADPSP_ND_243_2019 As New MapeadorDescontosPessoal_SNC("14", "SADPSP", "Serviço Assistência na Doença da PSP", "2452132#243_000_SASPSP_ND")
    ''' <summary>
    ''' ADM teaching is on 2452121.
    ''' </summary>
    Private Shared ADM_D_243_2019 As New MapeadorDescontosPessoal_SNC("15", "ADM", "Assistência na Doença aos Militares", "2452121#243_000_ADM_D")
    Private Shared ADM_ND_243_2019 As New MapeadorDescontosPessoal_SNC("15", "ADM", "Assistência na Doença aos Militares", "2452122#243_000_ADM_ND")
    Private Shared SADGNR_D_243_2019 As New MapeadorDescontosPessoal_SNC("16", "SADGNR", "Serviço Assistência na Doença da GNR", "2452131#243_000_SADGNR_D")
    Private Shared SADGNR_ND_243_2019 As New MapeadorDescontosPessoal_SNC("16", "SADGNR", "Serviço Assistência na Doença da GNR", "2452132#243_000_SADGNR_ND")
    Private Shared SADSMJ_D_243_2019 As New MapeadorDescontosPessoal_SNC("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "2452131#243_000_SADSMJ_D")
    Private Shared SADSMJ_ND_243_2019 As New MapeadorDescontosPessoal_SNC("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "2452132#243_000_SADSMJ_ND")
    ''' <summary>
    ''' OUT teaching is on 27892919.
    ''' </summary>
    Private Shared OUT_D_243_2019 As New MapeadorDescontosPessoal_SNC("18", "OUT", "Outros Descontos", "27892919#243_000_OUTROS_D")
    ''' <summary>
    ''' OUT non-teaching is on 27892919 and is the last employee entry of the 2019 243 set.
    ''' </summary>
    Private Shared OUT_ND_243_2019 As New MapeadorDescontosPessoal_SNC("18", "OUT", "Outros Descontos", "27892919#243_000_OUTROS_ND")
    ''' <summary>
    ''' Employer ADSE in the 2019 243 set keeps 2452211 and 2452212, as in the earlier 243 set.
    ''' </summary>
    Private Shared ADSE_D_PATRONAL_243_2019 As New MapeadorDescontosPessoal_SNC("-11", "ADSE_D_PATRONAL", "ADSE Entidade Patronal - Docentes", "2452211#243_000_ADSE_PATRONAL_D")
    ''' <summary>
    ''' Non-teaching employer ADSE is on 2452212, matching ADSE_ND_PATRONAL_243.
    ''' </summary>
    Private Shared ADSE_ND_PATRONAL_243_2019 As New MapeadorDescontosPessoal_SNC("-12", "ADSE_ND_PATRONAL", "ADSE Entidade Patronal - N/ Docentes", "2452212#243_000_ADSE_PATRONAL_ND")
    ''' <summary>
    ''' Employer CGA and SS embed 243: 2451222431 and 2451212431 for D, and 2451222432 and
    ''' 2451212432 for ND.
    ''' </summary>
    Private Shared CGA_D_PATRONAL_243_2019 As New MapeadorDescontosPessoal_SNC("-21", "CGA_D_PATRONAL", "CGA Entidade Patronal - Docentes", "2451222431#243_000_CGA_PATRONAL_D")
    ''' <summary>
    ''' Non-teaching employer CGA is 245122 + 243 + 2 = 2451222432.
    ''' </summary>
    Private Shared CGA_ND_PATRONAL_243_2019 As New MapeadorDescontosPessoal_SNC("-22", "CGA_ND_PATRONAL", "CGA Entidade Patronal - N/ Docentes", "2451222432#243_000_CGA_PATRONAL_ND")
    ''' <summary>
    ''' Employer SS teaching is 245121 + 243 + 1 = 2451212431.
    ''' </summary>
    Private Shared SS_D_PATRONAL_243_2019 As New MapeadorDescontosPessoal_SNC("-31", "SS_D_PATRONAL", "SS Entidade Patronal - Docentes", "2451212431#243_000_SS_PATRONAL_D")
    ''' <summary>
    ''' Employer SS non-teaching is 245121 + 243 + 2 = 2451212432.
    ''' </summary>
    Private Shared SS_ND_PATRONAL_243_2019 As New MapeadorDescontosPessoal_SNC("-32", "SS_ND_PATRONAL", "SS Entidade Patronal - N/ Docentes", "2451212432#243_000_SS_PATRONAL_ND")

    Public Shared ReadOnly Todos_2019 As MapeadorDescontosPessoal_SNC() =
        {ADSE_D_111_2019, ADSEF_D_111_2019, CGA_D_111_2019, IRS_D_111_2019, IRSS_D_111_2019, SS_D_111_2019, SINDICATO_D_111_2019, SEGURO_D_111_2019, CPME_D_111_2019, CPMF_D_111_2019, ASSP_D_111_2019, CES_D_111_2019, PENH_D_111_2019, PA_D_111_2019, DGI_D_111_2019, REPN_D_111_2019, IRSI_D_111_2019, DIV_D_111_2019, CREL_D_111_2019, SADPSP_D_111_2019, ADM_D_111_2019, SADGNR_D_111_2019, SADSMJ_D_111_2019, OUT_D_111_2019, ADSE_ND_111_2019, ADSEF_ND_111_2019, CGA_ND_111_2019, IRS_ND_111_2019, IRSS_ND_111_2019, SS_ND_111_2019, SINDICATO_ND_111_2019, SEGURO_ND_111_2019, CPME_ND_111_2019, CPMF_ND_111_2019, ASSP_ND_111_2019, CES_ND_111_2019, PENH_ND_111_2019, PA_ND_111_2019, DGI_ND_111_2019, REPN_ND_111_2019, IRSI_ND_111_2019, DIV_ND_111_2019, CREL_ND_111_2019, SADPSP_ND_111_2019, ADM_ND_111_2019, SADGNR_ND_111_2019, SADSMJ_ND_111_2019, OUT_ND_111_2019, ADSE_D_PATRONAL_111_2019, ADSE_ND_PATRONAL_111_2019, CGA_D_PATRONAL_111_2019, CGA_ND_PATRONAL_111_2019, SS_D_PATRONAL_111_2019, SS_ND_PATRONAL_111_2019, ADSE_D_123_2019, ADSEF_D_123_2019, CGA_D_123_2019, IRS_D_123_2019, IRSS_D_123_2019, SS_D_123_2019, SINDICATO_D_123_2019, SEGURO_D_123_2019, CPME_D_123_2019, CPMF_D_123_2019, ASSP_D_123_2019, CES_D_123_2019, PENH_D_123_2019, PA_D_123_2019, DGI_D_123_2019, REPN_D_123_2019, IRSI_D_123_2019, DIV_D_123_2019, CREL_D_123_2019, SADPSP_D_123_2019, ADM_D_123_2019, SADGNR_D_123_2019, SADSMJ_D_123_2019, OUT_D_123_2019, ADSE_ND_123_2019, ADSEF_ND_123_2019, CGA_ND_123_2019, IRS_ND_123_2019, IRSS_ND_123_2019, SS_ND_123_2019, SINDICATO_ND_123_2019, SEGURO_ND_123_2019, CPME_ND_123_2019, CPMF_ND_123_2019, ASSP_ND_123_2019, CES_ND_123_2019, PENH_ND_123_2019, PA_ND_123_2019, DGI_ND_123_2019, REPN_ND_123_2019, IRSI_ND_123_2019, DIV_ND_123_2019, CREL_ND_123_2019, SADPSP_ND_123_2019, ADM_ND_123_2019, SADGNR_ND_123_2019, SADSMJ_ND_123_2019, OUT_ND_123_2019, ADSE_D_PATRONAL_123_2019, ADSE_ND_PATRONAL_123_2019, CGA_D_PATRONAL_123_2019, CGA_ND_PATRONAL_123_2019, SS_D_PATRONAL_123_2019, SS_ND_PATRONAL_123_2019, ADSE_D_243_2019, ADSEF_D_243_2019, CGA_D_243_2019, IRS_D_243_2019, IRSS_D_243_2019, SS_D_243_2019, SINDICATO_D_243_2019, SEGURO_D_243_2019, CPME_D_243_2019, CPMF_D_243_2019, ASSP_D_243_2019, CES_D_243_2019, PENH_D_243_2019, PA_D_243_2019, DGI_D_243_2019, REPN_D_243_2019, IRSI_D_243_2019, DIV_D_243_2019, CREL_D_243_2019, SADPSP_D_243_2019, ADM_D_243_2019, SADGNR_D_243_2019, SADSMJ_D_243_2019, OUT_D_243_2019, ADSE_ND_243_2019, ADSEF_ND_243_2019, CGA_ND_243_2019, IRS_ND_243_2019, IRSS_ND_243_2019, SS_ND_243_2019, SINDICATO_ND_243_2019, SEGURO_ND_243_2019, CPME_ND_243_2019, CPMF_ND_243_2019, ASSP_ND_243_2019, CES_ND_243_2019, PENH_ND_243_2019, PA_ND_243_2019, DGI_ND_243_2019, REPN_ND_243_2019, IRSI_ND_243_2019, DIV_ND_243_2019, CREL_ND_243_2019, SADPSP_ND_243_2019, ADM_ND_243_2019, SADGNR_ND_243_2019, SADSMJ_ND_243_2019, OUT_ND_243_2019, ADSE_D_PATRONAL_243_2019, ADSE_ND_PATRONAL_243_2019, CGA_D_PATRONAL_243_2019, CGA_ND_PATRONAL_243_2019, SS_D_PATRONAL_243_2019, SS_ND_PATRONAL_243}

#Region "Mapeador Descontos 2021"
    '----------------  311017  -------------------
    Private Shared ADSE_D_311017_2021 As New MapeadorDescontosPessoal_SNC("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "2452111111#311017_000_ADSE_D")
    ''' <summary>
    ''' The 2021 sets put a six-digit classification in the key, for example 311017_000_ADSE_D. The
    ''' 311017 set uses exactly the accounts of the 2019 111 set; only the key differs.
    ''' </summary>
    Private Shared ADSE_ND_311017_2021 As New MapeadorDescontosPessoal_SNC("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "2452111112#311017_000_ADSE_ND")
    ''' <summary>
    ''' ADSEF teaching is on 2452111111, the account ADSEF_D_111_2019 uses. The classification
    ''' 311017 appears only after "#".
    ''' </summary>
    Private Shared ADSEF_D_311017_2021 As New MapeadorDescontosPessoal_SNC("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "2452111111#311017_000_ADSEF_D")
    ''' <summary>
    ''' ADSEF non-teaching is on 2452111112, shared with ADSE_ND_311017_2021.
    ''' </summary>
    Private Shared ADSEF_ND_311017_2021 As New MapeadorDescontosPessoal_SNC("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "2452111112#311017_000_ADSEF_ND")
    ''' <summary>
    ''' CGA here is 2451121111, the 111-style account, although the key carries 311017.
    ''' </summary>
    Private Shared CGA_D_311017_2021 As New MapeadorDescontosPessoal_SNC("4", "CGA", "Caixa Geral de Aposentações", "2451121111#311017_000_CGA_D")
    ''' <summary>
    ''' CGA non-teaching is 2451121112, the account of the 111 sets. None of the digits of 311017
    ''' enter any account.
    ''' </summary>
    Private Shared CGA_ND_311017_2021 As New MapeadorDescontosPessoal_SNC("4", "CGA", "Caixa Geral de Aposentações", "2451121112#311017_000_CGA_ND")
    ''' <summary>
    ''' IRS is on 24211 in the 2021 sets too.
    ''' </summary>
    Private Shared IRS_D_311017_2021 As New MapeadorDescontosPessoal_SNC("5", "IRS", "Imposto sobre o Rendimento Singular", "24211#311017_000_IRS_D")
    Private Shared IRS_ND_311017_2021 As New MapeadorDescontosPessoal_SNC("5", "IRS", "Imposto sobre o Rendimento Singular", "24212#311017_000_IRS_ND")
    Private Shared IRSS_D_311017_2021 As New MapeadorDescontosPessoal_SNC("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "24211#311017_000_IRSS_D")
    Private Shared IRSS_ND_311017_2021 As New MapeadorDescontosPessoal_SNC("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "24212#311017_000_IRSS_ND")
    ''' <summary>
    ''' SS teaching is 2451111111, the 111-style account.
    ''' </summary>
    Private Shared SS_D_311017_2021 As New MapeadorDescontosPessoal_SNC("12", "SS", "Segurança Social", "2451111111#311017_000_SS_D")
    Private Shared SS_ND_311017_2021 As New MapeadorDescontosPessoal_SNC("12", "SS", "Segurança Social", "2451111112#311017_000_SS_ND")
    ''' <summary>
    ''' SINDICATO keeps 27851.
    ''' </summary>
    Private Shared SINDICATO_D_311017_2021 As New MapeadorDescontosPessoal_SNC("2", "SINDICATO", "Sindicatos", "27851#311017_000_SINDICATOS_D")
    Private Shared SINDICATO_ND_311017_2021 As New MapeadorDescontosPessoal_SNC("2", "SINDICATO", "Sindicatos", "27852#311017_000_SINDICATOS_ND")
    ''' <summary>
    ''' SEGURO teaching is on 278929131, carried over from the _2019 fields.
    ''' </summary>
    Private Shared SEGURO_D_311017_2021 As New MapeadorDescontosPessoal_SNC("1", "SEGURO", "Seguros", "278929131#311017_000_SEGUROS_D")
    Private Shared SEGURO_ND_311017_2021 As New MapeadorDescontosPessoal_SNC("1", "SEGURO", "Seguros", "278929132#311017_000_SEGUROS_ND")
    ''' <summary>
    ''' CPME teaching is 2789291 + 5 + 1 = 278929151.
    ''' </summary>
    Private Shared CPME_D_311017_2021 As New MapeadorDescontosPessoal_SNC("6", "CPME", "Caixa de Previdência do Ministério da Educação", "278929151#311017_000_CPME_D")
    Private Shared CPME_ND_311017_2021 As New MapeadorDescontosPessoal_SNC("6", "CPME", "Caixa de Previdência do Ministério da Educação", "278929152#311017_000_CPME_ND")
    ''' <summary>
    ''' CPFAE teaching is 2789291 + 4 + 1 = 278929141.
    ''' </summary>
    Private Shared CPMF_D_311017_2021 As New MapeadorDescontosPessoal_SNC("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "278929141#311017_000_CPFAE_D")
    Private Shared CPMF_ND_311017_2021 As New MapeadorDescontosPessoal_SNC("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "278929142#311017_000_CPFAE_ND")
    ''' <summary>
    ''' ASSP teaching is on 278929171, shared with CREL_D_311017_2021.
    ''' </summary>
    Private Shared ASSP_D_311017_2021 As New MapeadorDescontosPessoal_SNC("8", "ASSP", "Associação de Solidariedade Social dos Professores", "278929171#311017_000_ASSP_D")
    Private Shared ASSP_ND_311017_2021 As New MapeadorDescontosPessoal_SNC("8", "ASSP", "Associação de Solidariedade Social dos Professores", "278929172#311017_000_ASSP_ND")
    ''' <summary>
    ''' CES, PA, REPN, DIV and OUT again share 27892919 for both staff groups.
    ''' </summary>
    Private Shared CES_D_311017_2021 As New MapeadorDescontosPessoal_SNC("70", "CES", "Contribuição Extraordinária de Solidariedade", "27892919#311017_000_CES_D")
    Private Shared CES_ND_311017_2021 As New MapeadorDescontosPessoal_SNC("70", "CES", "Contribuição Extraordinária de Solidariedade", "27892919#311017_000_CES_ND")
    ''' <summary>
    ''' PENH teaching is 2789291 + 6 + 1 = 278929161.
    ''' </summary>
    Private Shared PENH_D_311017_2021 As New MapeadorDescontosPessoal_SNC("9", "PENH", "Penhoras", "278929161#311017_000_PENHORAS_D")
    Private Shared PENH_ND_311017_2021 As New MapeadorDescontosPessoal_SNC("9", "PENH", "Penhoras", "278929162#311017_000_PENHORAS_ND")
    Private Shared PA_D_311017_2021 As New MapeadorDescontosPessoal_SNC("13", "PA", "Pensão de Alimentos", "27892919#311017_000_PA_D")
    Private Shared PA_ND_311017_2021 As New MapeadorDescontosPessoal_SNC("13", "PA", "Pensão de Alimentos", "27892919#311017_000_PA_ND")
    ''' <summary>
    ''' DGI teaching is on 2789111, the same account as DGI_ND_311017_2021.
    ''' </summary>
    Private Shared DGI_D_311017_2021 As New MapeadorDescontosPessoal_SNC("10", "DGI", "Direcção Geral de Impostos", "2789111#311017_000_DGI_D")
    Private Shared DGI_ND_311017_2021 As New MapeadorDescontosPessoal_SNC("10", "DGI", "Direcção Geral de Impostos", "2789111#311017_000_DGI_ND")
    Private Shared REPN_D_311017_2021 As New MapeadorDescontosPessoal_SNC("11", "REPN", "Reposições (não abatidas)", "27892919#311017_000_REPN_D")
    Private Shared REPN_ND_311017_2021 As New MapeadorDescontosPessoal_SNC("11", "REPN", "Reposições (não abatidas)", "27892919#311017_000_REPN_ND")
    ''' <summary>
    ''' IRSI teaching is on 242211.
    ''' </summary>
    Private Shared IRSI_D_311017_2021 As New MapeadorDescontosPessoal_SNC("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "242211#311017_000_IRSI_D")
    Private Shared IRSI_ND_311017_2021 As New MapeadorDescontosPessoal_SNC("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "242212#311017_000_IRSI_ND")
    Private Shared DIV_D_311017_2021 As New MapeadorDescontosPessoal_SNC("45", "DIV", "Diversos", "27892919#311017_000_DIV_D")
    Private Shared DIV_ND_311017_2021 As New MapeadorDescontosPessoal_SNC("45", "DIV", "Diversos", "27892919#311017_000_DIV_ND")
    ''' <summary>
    ''' CREL teaching is on 278929171, shared with ASSP_D_311017_2021.
    ''' </summary>
    Private Shared CREL_D_311017_2021 As New MapeadorDescontosPessoal_SNC("60", "CREL", "Caixa Religiosa", "278929171#311017_000_CREL_D")
    Private Shared CREL_ND_311017_2021 As New MapeadorDescontosPessoal_SNC("60", "CREL", "Caixa Religiosa", "278929172#311017_000_CREL_ND")
    ''' <summary>
    ''' SADPSP teaching is on 2452131, shared with SADGNR_D_311017_2021 and SADSMJ_D_311017_2021.
    ''' </summary>
    Private Shared SADPSP_D_311017_2021 As New MapeadorDescontosPessoal_SNC("14", "SADPSP", "Serviço Assistência na Doença da PSP", "2452131#311017_000_SADPSP_D")
    Private Shared SADPSP_ND_311017_2021 As New MapeadorDescontosPessoal_SNC("14", "SADPSP", "Serviço Assistência na Doença da PSP", "2452132#311017_000_SASPSP_ND")
    ''' <summary>
    ''' ADM teaching is on 2452121.
    ''' </summary>
    Private Shared ADM_D_311017_2021 As New MapeadorDescontosPessoal_SNC("15", "ADM", "Assistência na Doença aos Militares", "2452121#311017_000_ADM_D")
    Private Shared ADM_ND_311017_2021 As New MapeadorDescontosPessoal_SNC("15", "ADM", "Assistência na Doença aos Militares", "2452122#311017_000_ADM_ND")
    Private Shared SADGNR_D_311017_2021 As New MapeadorDescontosPessoal_SNC("16", "SADGNR", "Serviço Assistência na Doença da GNR", "2452131#311017_000_SADGNR_D")
    Private Shared SADGNR_ND_311017_2021 As New MapeadorDescontosPessoal_SNC("16", "SADGNR", "Serviço Assistência na Doença da GNR", "2452132#311017_000_SADGNR_ND")
    Private Shared SADSMJ_D_311017_2021 As New MapeadorDescontosPessoal_SNC("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "2452131#311017_000_SADSMJ_D")
    Private Shared SADSMJ_ND_311017_2021 As New MapeadorDescontosPessoal_SNC("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "2452132#311017_000_SADSMJ_ND")
    ''' <summary>
    ''' OUT teaching is on 27892919.
    ''' </summary>
    Private Shared OUT_D_311017_2021 As New MapeadorDescontosPessoal_SNC("18", "OUT", "Outros Descontos", "27892919#311017_000_OUTROS_D")
    ''' <summary>
    ''' OUT non-teaching is also on 27892919. Every account in this set so far equals the matching
    ''' _111_2019 entry.
    ''' </summary>
    Private Shared OUT_ND_311017_2021 As New MapeadorDescontosPessoal_SNC("18", "OUT", "Outros Descontos", "27892919#311017_000_OUTROS_ND")
    ''' <summary>
    ''' The employer entries keep the 111-style accounts 2452221/2452222, 2451221111/2451221112 and
    ''' 2451211111/2451211112.
    ''' </summary>
    Private Shared ADSE_D_PATRONAL_311017_2021 As New MapeadorDescontosPessoal_SNC("-11", "ADSE_D_PATRONAL", "ADSE Entidade Patronal - Docentes", "2452221#311017_000_ADSE_PATRONAL_D")
    Private Shared ADSE_ND_PATRONAL_311017_2021 As New MapeadorDescontosPessoal_SNC("-12", "ADSE_ND_PATRONAL", "ADSE Entidade Patronal - N/ Docentes", "2452222#311017_000_ADSE_PATRONAL_ND")
    ''' <summary>
    ''' Employer CGA teaching is 245122 + 111 + 1 = 2451221111.
    ''' </summary>
    Private Shared CGA_D_PATRONAL_311017_2021 As New MapeadorDescontosPessoal_SNC("-21", "CGA_D_PATRONAL", "CGA Entidade Patronal - Docentes", "2451221111#311017_000_CGA_PATRONAL_D")
    Private Shared CGA_ND_PATRONAL_311017_2021 As New MapeadorDescontosPessoal_SNC("-22", "CGA_ND_PATRONAL", "CGA Entidade Patronal - N/ Docentes", "2451221112#311017_000_CGA_PATRONAL_ND")
    ''' <summary>
    ''' Employer SS teaching is 245121 + 111 + 1 = 2451211111.
    ''' </summary>
    Private Shared SS_D_PATRONAL_311017_2021 As New MapeadorDescontosPessoal_SNC("-31", "SS_D_PATRONAL", "SS Entidade Patronal - Docentes", "2451211111#311017_000_SS_PATRONAL_D")
    ''' <summary>
    ''' Employer SS non-teaching is 245121 + 111 + 2 = 2451211112. With it, the 311017 set reaches
    ''' 54 entries, matching the 2019 111 set account for account.
    ''' </summary>
    Private Shared SS_ND_PATRONAL_311017_2021 As New MapeadorDescontosPessoal_SNC("-32", "SS_ND_PATRONAL", "SS Entidade Patronal - N/ Docentes", "2451211112#311017_000_SS_PATRONAL_ND")

    '----------------  311096  -------------------
    Private Shared ADSE_D_311096_2021 As New MapeadorDescontosPessoal_SNC("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "2452111111#311096_000_ADSE_D")
    ''' <summary>
    ''' The 311096 set matches the 311017 set account for account. Only 311096 in the key changes.
    ''' </summary>
    Private Shared ADSE_ND_311096_2021 As New MapeadorDescontosPessoal_SNC("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "2452111112#311096_000_ADSE_ND")
    ''' <summary>
    ''' ADSEF teaching is on 2452111111, as in 311017.
    ''' </summary>
    Private Shared ADSEF_D_311096_2021 As New MapeadorDescontosPessoal_SNC("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "2452111111#311096_000_ADSEF_D")
    Private Shared ADSEF_ND_311096_2021 As New MapeadorDescontosPessoal_SNC("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "2452111112#311096_000_ADSEF_ND")
    ''' <summary>
    ''' CGA teaching is on 2451121111. Across 311017, 311096 and 311095 the same 54 accounts recur,
    ''' so a key read with its classification removed maps to one account in all three.
    ''' </summary>
    Private Shared CGA_D_311096_2021 As New MapeadorDescontosPessoal_SNC("4", "CGA", "Caixa Geral de Aposentações", "2451121111#311096_000_CGA_D")
    Private Shared CGA_ND_311096_2021 As New MapeadorDescontosPessoal_SNC("4", "CGA", "Caixa Geral de Aposentações", "2451121112#311096_000_CGA_ND")
    ''' <summary>
    ''' IRS stays on 24211.
    ''' </summary>
    Private Shared IRS_D_311096_2021 As New MapeadorDescontosPessoal_SNC("5", "IRS", "Imposto sobre o Rendimento Singular", "24211#311096_000_IRS_D")
    Private Shared IRS_ND_311096_2021 As New MapeadorDescontosPessoal_SNC("5", "IRS", "Imposto sobre o Rendimento Singular", "24212#311096_000_IRS_ND")
    Private Shared IRSS_D_311096_2021 As New MapeadorDescontosPessoal_SNC("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "24211#311096_000_IRSS_D")
    Private Shared IRSS_ND_311096_2021 As New MapeadorDescontosPessoal_SNC("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "24212#311096_000_IRSS_ND")
    ''' <summary>
    ''' SS teaching is on 2451111111.
    ''' </summary>
    Private Shared SS_D_311096_2021 As New MapeadorDescontosPessoal_SNC("12", "SS", "Segurança Social", "2451111111#311096_000_SS_D")
    Private Shared SS_ND_311096_2021 As New MapeadorDescontosPessoal_SNC("12", "SS", "Segurança Social", "2451111112#311096_000_SS_ND")
    Private Shared SINDICATO_D_311096_2021 As New MapeadorDescontosPessoal_SNC("2", "SINDICATO", "Sindicatos", "27851#311096_000_SINDICATOS_D")
    Private Shared SINDICATO_ND_311096_2021 As New MapeadorDescontosPessoal_SNC("2", "SINDICATO", "Sindicatos", "27852#311096_000_SINDICATOS_ND")
    ''' <summary>
    ''' SEGURO teaching is on 278929131.
    ''' </summary>
    Private Shared SEGURO_D_311096_2021 As New MapeadorDescontosPessoal_SNC("1", "SEGURO", "Seguros", "278929131#311096_000_SEGUROS_D")
    Private Shared SEGURO_ND_311096_2021 As New MapeadorDescontosPessoal_SNC("1", "SEGURO", "Seguros", "278929132#311096_000_SEGUROS_ND")
    Private Shared CPME_D_311096_2021 As New MapeadorDescontosPessoal_SNC("6", "CPME", "Caixa de Previdência do Ministério da Educação", "278929151#311096_000_CPME_D")
    Private Shared CPME_ND_311096_2021 As New MapeadorDescontosPessoal_SNC("6", "CPME", "Caixa de Previdência do Ministério da Educação", "278929152#311096_000_CPME_ND")
    Private Shared CPMF_D_311096_2021 As New MapeadorDescontosPessoal_SNC("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "278929141#311096_000_CPFAE_D")
    Private Shared CPMF_ND_311096_2021 As New MapeadorDescontosPessoal_SNC("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "278929142#311096_000_CPFAE_ND")
    ''' <summary>
    ''' ASSP teaching is on 278929171, shared with CREL_D_311096_2021.
    ''' </summary>
    Private Shared ASSP_D_311096_2021 As New MapeadorDescontosPessoal_SNC("8", "ASSP", "Associação de Solidariedade Social dos Professores", "278929171#311096_000_ASSP_D")
    Private Shared ASSP_ND_311096_2021 As New MapeadorDescontosPessoal_SNC("8", "ASSP", "Associação de Solidariedade Social dos Professores", "278929172#311096_000_ASSP_ND")
    ''' <summary>
    ''' CES teaching is on 27892919.
    ''' </summary>
    Private Shared CES_D_311096_2021 As New MapeadorDescontosPessoal_SNC("70", "CES", "Contribuição Extraordinária de Solidariedade", "27892919#311096_000_CES_D")
    Private Shared CES_ND_311096_2021 As New MapeadorDescontosPessoal_SNC("70", "CES", "Contribuição Extraordinária de Solidariedade", "27892919#311096_000_CES_ND")
    Private Shared PENH_D_311096_2021 As New MapeadorDescontosPessoal_SNC("9", "PENH", "Penhoras", "278929161#311096_000_PENHORAS_D")
    Private Shared PENH_ND_311096_2021 As New MapeadorDescontosPessoal_SNC("9", "PENH", "Penhoras", "278929162#311096_000_PENHORAS_ND")
    Private Shared PA_D_311096_2021 As New MapeadorDescontosPessoal_SNC("13", "PA", "Pensão de Alimentos", "27892919#311096_000_PA_D")
    Private Shared PA_ND_311096_2021 As New MapeadorDescontosPessoal_SNC("13", "PA", "Pensão de Alimentos", "27892919#311096_000_PA_ND")
    ''' <summary>
    ''' DGI teaching is on 2789111, shared with DGI_ND_311096_2021.
    ''' </summary>
    Private Shared DGI_D_311096_2021 As New MapeadorDescontosPessoal_SNC("10", "DGI", "Direcção Geral de Impostos", "2789111#311096_000_DGI_D")
    Private Shared DGI_ND_311096_2021 As New MapeadorDescontosPessoal_SNC("10", "DGI", "Direcção Geral de Impostos", "2789111#311096_000_DGI_ND")
    Private Shared REPN_D_311096_2021 As New MapeadorDescontosPessoal_SNC("11", "REPN", "Reposições (não abatidas)", "27892919#311096_000_REPN_D")
    Private Shared REPN_ND_311096_2021 As New MapeadorDescontosPessoal_SNC("11", "REPN", "Reposições (não abatidas)", "27892919#311096_000_REPN_ND")
    ''' <summary>
    ''' IRSI teaching is on 242211.
    ''' </summary>
    Private Shared IRSI_D_311096_2021 As New MapeadorDescontosPessoal_SNC("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "242211#311096_000_IRSI_D")
    Private Shared IRSI_ND_311096_2021 As New MapeadorDescontosPessoal_SNC("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "242212#311096_000_IRSI_ND")
    Private Shared DIV_D_311096_2021 As New MapeadorDescontosPessoal_SNC("45", "DIV", "Diversos", "27892919#311096_000_DIV_D")
    Private Shared DIV_ND_311096_2021 As New MapeadorDescontosPessoal_SNC("45", "DIV", "Diversos", "27892919#311096_000_DIV_ND")
    Private Shared CREL_D_311096_2021 As New MapeadorDescontosPessoal_SNC("60", "CREL", "Caixa Religiosa", "278929171#311096_000_CREL_D")
    Private Shared CREL_ND_311096_2021 As New MapeadorDescontosPessoal_SNC("60", "CREL", "Caixa Religiosa", "278929172#311096_000_CREL_ND")
    ''' <summary>
    ''' SADPSP teaching is on 2452131.
    ''' </summary>
    Private Shared SADPSP_D_311096_2021 As New MapeadorDescontosPessoal_SNC("14", "SADPSP", "Serviço Assistência na Doença da PSP", "2452131#311096_000_SADPSP_D")
    Private Shared SADPSP_ND_311096_2021 As New MapeadorDescontosPessoal_SNC("14", "SADPSP", "Serviço Assistência na Doença da PSP", "2452132#311096_000_SASPSP_ND")
    Private Shared ADM_D_311096_2021 As New MapeadorDescontosPessoal_SNC("15", "ADM", "Assistência na Doença aos Militares", "2452121#311096_000_ADM_D")
    Private Shared ADM_ND_311096_2021 As New MapeadorDescontosPessoal_SNC("15", "ADM", "Assistência na Doença aos Militares", "2452122#311096_000_ADM_ND")
    Private Shared SADGNR_D_311096_2021 As New MapeadorDescontosPessoal_SNC("16", "SADGNR", "Serviço Assistência na Doença da GNR", "2452131#311096_000_SADGNR_D")
    Private Shared SADGNR_ND_311096_2021 As New MapeadorDescontosPessoal_SNC("16", "SADGNR", "Serviço Assistência na Doença da GNR", "2452132#311096_000_SADGNR_ND")
    Private Shared SADSMJ_D_311096_2021 As New MapeadorDescontosPessoal_SNC("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "2452131#311096_000_SADSMJ_D")
    Private Shared SADSMJ_ND_311096_2021 As New MapeadorDescontosPessoal_SNC("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "2452132#311096_000_SADSMJ_ND")
    ''' <summary>
    ''' OUT teaching is on 27892919.
    ''' </summary>
    Private Shared OUT_D_311096_2021 As New MapeadorDescontosPessoal_SNC("18", "OUT", "Outros Descontos", "27892919#311096_000_OUTROS_D")
    Private Shared OUT_ND_311096_2021 As New MapeadorDescontosPessoal_SNC("18", "OUT", "Outros Descontos", "27892919#311096_000_OUTROS_ND")
    ''' <summary>
    ''' Employer ADSE teaching is on 2452221, as in 311017.
    ''' </summary>
    Private Shared ADSE_D_PATRONAL_311096_2021 As New MapeadorDescontosPessoal_SNC("-11", "ADSE_D_PATRONAL", "ADSE Entidade Patronal - Docentes", "2452221#311096_000_ADSE_PATRONAL_D")
    ''' <summary>
    ''' Employer ADSE non-teaching is on 2452222.
    ''' </summary>
    Private Shared ADSE_ND_PATRONAL_311096_2021 As New MapeadorDescontosPessoal_SNC("-12", "ADSE_ND_PATRONAL", "ADSE Entidade Patronal - N/ Docentes", "2452222#311096_000_ADSE_PATRONAL_ND")
    ''' <summary>
    ''' Employer CGA and SS in 311096 use the same 111-style accounts as 311017.
    ''' </summary>
    Private Shared CGA_D_PATRONAL_311096_2021 As New MapeadorDescontosPessoal_SNC("-21", "CGA_D_PATRONAL", "CGA Entidade Patronal - Docentes", "2451221111#311096_000_CGA_PATRONAL_D")
    Private Shared CGA_ND_PATRONAL_311096_2021 As New MapeadorDescontosPessoal_SNC("-22", "CGA_ND_PATRONAL", "CGA Entidade Patronal - N/ Docentes", "2451221112#311096_000_CGA_PATRONAL_ND")
    Private Shared SS_D_PATRONAL_311096_2021 As New MapeadorDescontosPessoal_SNC("-31", "SS_D_PATRONAL", "SS Entidade Patronal - Docentes", "2451211111#311096_000_SS_PATRONAL_D")
    Private Shared SS_ND_PATRONAL_311096_2021 As New MapeadorDescontosPessoal_SNC("-32", "SS_ND_PATRONAL", "SS Entidade Patronal - N/ Docentes", "2451211112#311096_000_SS_PATRONAL_ND")

    '----------------  311095  -------------------
    Private Shared ADSE_D_311095_2021 As New MapeadorDescontosPessoal_SNC("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "2452111111#311095_000_ADSE_D")
    ''' <summary>
    ''' The 311095 set matches the 311017 set account for account. Only 311095 in the key changes.
    ''' </summary>
    Private Shared ADSE_ND_311095_2021 As New MapeadorDescontosPessoal_SNC("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "2452111112#311095_000_ADSE_ND")
    ''' <summary>
    ''' ADSEF teaching is on 2452111111, shared with ADSE_D_311095_2021.
    ''' </summary>
    Private Shared ADSEF_D_311095_2021 As New MapeadorDescontosPessoal_SNC("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "2452111111#311095_000_ADSEF_D")
    Private Shared ADSEF_ND_311095_2021 As New MapeadorDescontosPessoal_SNC("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "2452111112#311095_000_ADSEF_ND")
    ''' <summary>
    ''' CGA teaching is on 2451121111.
    ''' </summary>
    Private Shared CGA_D_311095_2021 As New MapeadorDescontosPessoal_SNC("4", "CGA", "Caixa Geral de Aposentações", "2451121111#311095_000_CGA_D")
    Private Shared CGA_ND_311095_2021 As New MapeadorDescontosPessoal_SNC("4", "CGA", "Caixa Geral de Aposentações", "2451121112#311095_000_CGA_ND")
    ''' <summary>
    ''' IRS stays on 24211.
    ''' </summary>
    Private Shared IRS_D_311095_2021 As New MapeadorDescontosPessoal_SNC("5", "IRS", "Imposto sobre o Rendimento Singular", "24211#311095_000_IRS_D")
    Private Shared IRS_ND_311095_2021 As New MapeadorDescontosPessoal_SNC("5", "IRS", "Imposto sobre o Rendimento Singular", "24212#311095_000_IRS_ND")
    Private Shared IRSS_D_311095_2021 As New MapeadorDescontosPessoal_SNC("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "24211#311095_000_IRSS_D")
    Private Shared IRSS_ND_311095_2021 As New MapeadorDescontosPessoal_SNC("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "24212#311095_000_IRSS_ND")
    ''' <summary>
    ''' SS teaching is on 2451111111.
    ''' </summary>
    Private Shared SS_D_311095_2021 As New MapeadorDescontosPessoal_SNC("12", "SS", "Segurança Social", "2451111111#311095_000_SS_D")
    Private Shared SS_ND_311095_2021 As New MapeadorDescontosPessoal_SNC("12", "SS", "Segurança Social", "2451111112#311095_000_SS_ND")
    Private Shared SINDICATO_D_311095_2021 As New MapeadorDescontosPessoal_SNC("2", "SINDICATO", "Sindicatos", "27851#311095_000_SINDICATOS_D")
    Private Shared SINDICATO_ND_311095_2021 As New MapeadorDescontosPessoal_SNC("2", "SINDICATO", "Sindicatos", "27852#311095_000_SINDICATOS_ND")
    ''' <summary>
    ''' SEGURO teaching is on 278929131.
    ''' </summary>
    Private Shared SEGURO_D_311095_2021 As New MapeadorDescontosPessoal_SNC("1", "SEGURO", "Seguros", "278929131#311095_000_SEGUROS_D")
    Private Shared SEGURO_ND_311095_2021 As New MapeadorDescontosPessoal_SNC("1", "SEGURO", "Seguros", "278929132#311095_000_SEGUROS_ND")
    Private Shared CPME_D_311095_2021 As New MapeadorDescontosPessoal_SNC("6", "CPME", "Caixa de Previdência do Ministério da Educação", "278929151#311095_000_CPME_D")
    Private Shared CPME_ND_311095_2021 As New MapeadorDescontosPessoal_SNC("6", "CPME", "Caixa de Previdência do Ministério da Educação", "278929152#311095_000_CPME_ND")
    Private Shared CPMF_D_311095_2021 As New MapeadorDescontosPessoal_SNC("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "278929141#311095_000_CPFAE_D")
    Private Shared CPMF_ND_311095_2021 As New MapeadorDescontosPessoal_SNC("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "278929142#311095_000_CPFAE_ND")
    ''' <summary>
    ''' ASSP teaching is on 278929171, shared with CREL_D_311095_2021.
    ''' </summary>
    Private Shared ASSP_D_311095_2021 As New MapeadorDescontosPessoal_SNC("8", "ASSP", "Associação de Solidariedade Social dos Professores", "278929171#311095_000_ASSP_D")
    Private Shared ASSP_ND_311095_2021 As New MapeadorDescontosPessoal_SNC("8", "ASSP", "Associação de Solidariedade Social dos Professores", "278929172#311095_000_ASSP_ND")
    ''' <summary>
    ''' CES teaching is on 27892919.
    ''' </summary>
    Private Shared CES_D_311095_2021 As New MapeadorDescontosPessoal_SNC("70", "CES", "Contribuição Extraordinária de Solidariedade", "27892919#311095_000_CES_D")
    Private Shared CES_ND_311095_2021 As New MapeadorDescontosPessoal_SNC("70", "CES", "Contribuição Extraordinária de Solidariedade", "27892919#311095_000_CES_ND")
    Private Shared PENH_D_311095_2021 As New MapeadorDescontosPessoal_SNC("9", "PENH", "Penhoras", "278929161#311095_000_PENHORAS_D")
    Private Shared PENH_ND_311095_2021 As New MapeadorDescontosPessoal_SNC("9", "PENH", "Penhoras", "278929162#311095_000_PENHORAS_ND")
    Private Shared PA_D_311095_2021 As New MapeadorDescontosPessoal_SNC("13", "PA", "Pensão de Alimentos", "27892919#311095_000_PA_D")
    Private Shared PA_ND_311095_2021 As New MapeadorDescontosPessoal_SNC("13", "PA", "Pensão de Alimentos", "27892919#311095_000_PA_ND")
    ''' <summary>
    ''' DGI teaching is on 2789111.
    ''' </summary>
    Private Shared DGI_D_311095_2021 As New MapeadorDescontosPessoal_SNC("10", "DGI", "Direcção Geral de Impostos", "2789111#311095_000_DGI_D")
    Private Shared DGI_ND_311095_2021 As New MapeadorDescontosPessoal_SNC("10", "DGI", "Direcção Geral de Impostos", "2789111#311095_000_DGI_ND")
    Private Shared REPN_D_311095_2021 As New MapeadorDescontosPessoal_SNC("11", "REPN", "Reposições (não abatidas)", "27892919#311095_000_REPN_D")
    Private Shared REPN_ND_311095_2021 As New MapeadorDescontosPessoal_SNC("11", "REPN", "Reposições (não abatidas)", "27892919#311095_000_REPN_ND")
    Private Shared IRSI_D_311095_2021 As New MapeadorDescontosPessoal_SNC("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "242211#311095_000_IRSI_D")
    Private Shared IRSI_ND_311095_2021 As New MapeadorDescontosPessoal_SNC("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "242212#311095_000_IRSI_ND")
    Private Shared DIV_D_311095_2021 As New MapeadorDescontosPessoal_SNC("45", "DIV", "Diversos", "27892919#311095_000_DIV_D")
    Private Shared DIV_ND_311095_2021 As New MapeadorDescontosPessoal_SNC("45", "DIV", "Diversos", "27892919#311095_000_DIV_ND")
    ''' <summary>
    ''' CREL teaching is on 278929171.
    ''' </summary>
    Private Shared CREL_D_311095_2021 As New MapeadorDescontosPessoal_SNC("60", "CREL", "Caixa Religiosa", "278929171#311095_000_CREL_D")
    Private Shared CREL_ND_311095_2021 As New MapeadorDescontosPessoal_SNC("60", "CREL", "Caixa Religiosa", "278929172#311095_000_CREL_ND")
    Private Shared SADPSP_D_311095_2021 As New MapeadorDescontosPessoal_SNC("14", "SADPSP", "Serviço Assistência na Doença da PSP", "2452131#311095_000_SADPSP_D")
    Private Shared SADPSP_ND_311095_2021 As New MapeadorDescontosPessoal_SNC("14", "SADPSP", "Serviço Assistência na Doença da PSP", "2452132#311095_000_SASPSP_ND")
    Private Shared ADM_D_311095_2021 As New MapeadorDescontosPessoal_SNC("15", "ADM", "Assistência na Doença aos Militares", "2452121#311095_000_ADM_D")
    Private Shared ADM_ND_311095_2021 As New MapeadorDescontosPessoal_SNC("15", "ADM", "Assistência na Doença aos Militares", "2452122#311095_000_ADM_ND")
    Private Shared SADGNR_D_311095_2021 As New MapeadorDescontosPessoal_SNC("16", "SADGNR", "Serviço Assistência na Doença da GNR", "2452131#311095_000_SADGNR_D")
    Private Shared SADGNR_ND_311095_2021 As New MapeadorDescontosPessoal_SNC("16", "SADGNR", "Serviço Assistência na Doença da GNR", "2452132#311095_000_SADGNR_ND")
    Private Shared SADSMJ_D_311095_2021 As New MapeadorDescontosPessoal_SNC("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "2452131#311095_000_SADSMJ_D")
    Private Shared SADSMJ_ND_311095_2021 As New MapeadorDescontosPessoal_SNC("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "2452132#311095_000_SADSMJ_ND")
    ''' <summary>
    ''' OUT teaching is on 27892919.
    ''' </summary>
    Private Shared OUT_D_311095_2021 As New MapeadorDescontosPessoal_SNC("18", "OUT", "Outros Descontos", "27892919#311095_000_OUTROS_D")
    Private Shared OUT_ND_311095_2021 As New MapeadorDescontosPessoal_SNC("18", "OUT", "Outros Descontos", "27892919#311095_000_OUTROS_ND")
    ''' <summary>
    ''' Employer ADSE teaching is on 2452221.
    ''' </summary>
    Private Shared ADSE_D_PATRONAL_311095_2021 As New MapeadorDescontosPessoal_SNC("-11", "ADSE_D_PATRONAL", "ADSE Entidade Patronal - Docentes", "2452221#311095_000_ADSE_PATRONAL_D")
    Private Shared ADSE_ND_PATRONAL_311095_2021 As New MapeadorDescontosPessoal_SNC("-12", "ADSE_ND_PATRONAL", "ADSE Entidade Patronal - N/ Docentes", "2452222#311095_000_ADSE_PATRONAL_ND")
    ''' <summary>
    ''' Employer CGA teaching is 245122 + 111 + 1 = 2451221111.
    ''' </summary>
    Private Shared CGA_D_PATRONAL_311095_2021 As New MapeadorDescontosPessoal_SNC("-21", "CGA_D_PATRONAL", "CGA Entidade Patronal - Docentes", "2451221111#311095_000_CGA_PATRONAL_D")
    Private Shared CGA_ND_PATRONAL_311095_2021 As New MapeadorDescontosPessoal_SNC("-22", "CGA_ND_PATRONAL", "CGA Entidade Patronal - N/ Docentes", "2451221112#311095_000_CGA_PATRONAL_ND")
    ''' <summary>
    ''' Employer SS teaching is 245121 + 111 + 1 = 2451211111.
    ''' </summary>
    Private Shared SS_D_PATRONAL_311095_2021 As New MapeadorDescontosPessoal_SNC("-31", "SS_D_PATRONAL", "SS Entidade Patronal - Docentes", "2451211111#311095_000_SS_PATRONAL_D")
    ''' <summary>
    ''' Employer SS non-teaching is 2451211112. It closes the 311095 set, the third 2021 set with
    ''' the accounts of the 2019 111 set.
    ''' </summary>
    Private Shared SS_ND_PATRONAL_311095_2021 As New MapeadorDescontosPessoal_SNC("-32", "SS_ND_PATRONAL", "SS Entidade Patronal - N/ Docentes", "2451211112#311095_000_SS_PATRONAL_ND")

    '----------------  515017  -------------------
    Private Shared ADSE_D_515017_2021 As New MapeadorDescontosPessoal_SNC("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "2452111231#515017_000_ADSE_D")
    ''' <summary>
    ''' The 515017 set: employee ADSE, ADSEF, CGA and SS use the 123-style accounts (2452111231,
    ''' 2452111232, 2451121231, 2451111231). All other accounts, including the employer ones, match
    ''' the 311017 set.
    ''' </summary>
    Private Shared ADSE_ND_515017_2021 As New MapeadorDescontosPessoal_SNC("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "2452111232#515017_000_ADSE_ND")
    ''' <summary>
    ''' ADSEF teaching is on 2452111231 (245211 + 123 + 1), shared with ADSE_D_515017_2021.
    ''' </summary>
    Private Shared ADSEF_D_515017_2021 As New MapeadorDescontosPessoal_SNC("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "2452111231#515017_000_ADSEF_D")
    ''' <summary>
    ''' ADSEF non-teaching is on 2452111232, shared with ADSE_ND_515017_2021.
    ''' </summary>
    Private Shared ADSEF_ND_515017_2021 As New MapeadorDescontosPessoal_SNC("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "2452111232#515017_000_ADSEF_ND")
    ''' <summary>
    ''' CGA for this set: 245112 + 123 + 1 = 2451121231, the same account as CGA_D in the 2019 123
    ''' set.
    ''' </summary>
    Private Shared CGA_D_515017_2021 As New MapeadorDescontosPessoal_SNC("4", "CGA", "Caixa Geral de Aposentações", "2451121231#515017_000_CGA_D")
    ''' <summary>
    ''' CGA non-teaching is 245112 + 123 + 2 = 2451121232.
    ''' </summary>
    Private Shared CGA_ND_515017_2021 As New MapeadorDescontosPessoal_SNC("4", "CGA", "Caixa Geral de Aposentações", "2451121232#515017_000_CGA_ND")
    ''' <summary>
    ''' IRS stays on 24211.
    ''' </summary>
    Private Shared IRS_D_515017_2021 As New MapeadorDescontosPessoal_SNC("5", "IRS", "Imposto sobre o Rendimento Singular", "24211#515017_000_IRS_D")
    Private Shared IRS_ND_515017_2021 As New MapeadorDescontosPessoal_SNC("5", "IRS", "Imposto sobre o Rendimento Singular", "24212#515017_000_IRS_ND")
    Private Shared IRSS_D_515017_2021 As New MapeadorDescontosPessoal_SNC("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "24211#515017_000_IRSS_D")
    Private Shared IRSS_ND_515017_2021 As New MapeadorDescontosPessoal_SNC("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "24212#515017_000_IRSS_ND")
    ''' <summary>
    ''' SS teaching is 245111 + 123 + 1 = 2451111231.
    ''' </summary>
    Private Shared SS_D_515017_2021 As New MapeadorDescontosPessoal_SNC("12", "SS", "Segurança Social", "2451111231#515017_000_SS_D")
    ''' <summary>
    ''' SS non-teaching is 245111 + 123 + 2 = 2451111232.
    ''' </summary>
    Private Shared SS_ND_515017_2021 As New MapeadorDescontosPessoal_SNC("12", "SS", "Segurança Social", "2451111232#515017_000_SS_ND")
    ''' <summary>
    ''' SINDICATO keeps 27851.
    ''' </summary>
    Private Shared SINDICATO_D_515017_2021 As New MapeadorDescontosPessoal_SNC("2", "SINDICATO", "Sindicatos", "27851#515017_000_SINDICATOS_D")
    Private Shared SINDICATO_ND_515017_2021 As New MapeadorDescontosPessoal_SNC("2", "SINDICATO", "Sindicatos", "27852#515017_000_SINDICATOS_ND")
    ''' <summary>
    ''' SEGURO teaching is on 278929131.
    ''' </summary>
    Private Shared SEGURO_D_515017_2021 As New MapeadorDescontosPessoal_SNC("1", "SEGURO", "Seguros", "278929131#515017_000_SEGUROS_D")
    Private Shared SEGURO_ND_515017_2021 As New MapeadorDescontosPessoal_SNC("1", "SEGURO", "Seguros", "278929132#515017_000_SEGUROS_ND")
    Private Shared CPME_D_515017_2021 As New MapeadorDescontosPessoal_SNC("6", "CPME", "Caixa de Previdência do Ministério da Educação", "278929151#515017_000_CPME_D")
    Private Shared CPME_ND_515017_2021 As New MapeadorDescontosPessoal_SNC("6", "CPME", "Caixa de Previdência do Ministério da Educação", "278929152#515017_000_CPME_ND")
    Private Shared CPMF_D_515017_2021 As New MapeadorDescontosPessoal_SNC("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "278929141#515017_000_CPFAE_D")
    Private Shared CPMF_ND_515017_2021 As New MapeadorDescontosPessoal_SNC("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "278929142#515017_000_CPFAE_ND")
    ''' <summary>
    ''' ASSP teaching is on 278929171, shared with CREL_D_515017_2021.
    ''' </summary>
    Private Shared ASSP_D_515017_2021 As New MapeadorDescontosPessoal_SNC("8", "ASSP", "Associação de Solidariedade Social dos Professores", "278929171#515017_000_ASSP_D")
    Private Shared ASSP_ND_515017_2021 As New MapeadorDescontosPessoal_SNC("8", "ASSP", "Associação de Solidariedade Social dos Professores", "278929172#515017_000_ASSP_ND")
    ''' <summary>
    ''' CES teaching is on 27892919.
    ''' </summary>
    Private Shared CES_D_515017_2021 As New MapeadorDescontosPessoal_SNC("70", "CES", "Contribuição Extraordinária de Solidariedade", "27892919#515017_000_CES_D")
    Private Shared CES_ND_515017_2021 As New MapeadorDescontosPessoal_SNC("70", "CES", "Contribuição Extraordinária de Solidariedade", "27892919#515017_000_CES_ND")
    Private Shared PENH_D_515017_2021 As New MapeadorDescontosPessoal_SNC("9", "PENH", "Penhoras", "278929161#515017_000_PENHORAS_D")
    Private Shared PENH_ND_515017_2021 As New MapeadorDescontosPessoal_SNC("9", "PENH", "Penhoras", "278929162#515017_000_PENHORAS_ND")
    Private Shared PA_D_515017_2021 As New MapeadorDescontosPessoal_SNC("13", "PA", "Pensão de Alimentos", "27892919#515017_000_PA_D")
    Private Shared PA_ND_515017_2021 As New MapeadorDescontosPessoal_SNC("13", "PA", "Pensão de Alimentos", "27892919#515017_000_PA_ND")
    ''' <summary>
    ''' DGI teaching is on 2789111.
    ''' </summary>
    Private Shared DGI_D_515017_2021 As New MapeadorDescontosPessoal_SNC("10", "DGI", "Direcção Geral de Impostos", "2789111#515017_000_DGI_D")
    Private Shared DGI_ND_515017_2021 As New MapeadorDescontosPessoal_SNC("10", "DGI", "Direcção Geral de Impostos", "2789111#515017_000_DGI_ND")
    Private Shared REPN_D_515017_2021 As New MapeadorDescontosPessoal_SNC("11", "REPN", "Reposições (não abatidas)", "27892919#515017_000_REPN_D")
    Private Shared REPN_ND_515017_2021 As New MapeadorDescontosPessoal_SNC("11", "REPN", "Reposições (não abatidas)", "27892919#515017_000_REPN_ND")
    Private Shared IRSI_D_515017_2021 As New MapeadorDescontosPessoal_SNC("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "242211#515017_000_IRSI_D")
    Private Shared IRSI_ND_515017_2021 As New MapeadorDescontosPessoal_SNC("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "242212#515017_000_IRSI_ND")
    Private Shared DIV_D_515017_2021 As New MapeadorDescontosPessoal_SNC("45", "DIV", "Diversos", "27892919#515017_000_DIV_D")
    Private Shared DIV_ND_515017_2021 As New MapeadorDescontosPessoal_SNC("45", "DIV", "Diversos", "27892919#515017_000_DIV_ND")
    Private Shared CREL_D_515017_2021 As New MapeadorDescontosPessoal_SNC("60", "CREL", "Caixa Religiosa", "278929171#515017_000_CREL_D")
    Private Shared CREL_ND_515017_2021 As New MapeadorDescontosPessoal_SNC("60", "CREL", "Caixa Religiosa", "278929172#515017_000_CREL_ND")
    ''' <summary>
    ''' SADPSP teaching is on 2452131.
    ''' </summary>
    Private Shared SADPSP_D_515017_2021 As New MapeadorDescontosPessoal_SNC("14", "SADPSP", "Serviço Assistência na Doença da PSP", "2452131#515017_000_SADPSP_D")
    Private Shared SADPSP_ND_515017_2021 As New MapeadorDescontosPessoal_SNC("14", "SADPSP", "Serviço Assistência na Doença da PSP", "2452132#515017_000_SASPSP_ND")
    Private Shared ADM_D_515017_2021 As New MapeadorDescontosPessoal_SNC("15", "ADM", "Assistência na Doença aos Militares", "2452121#515017_000_ADM_D")
    Private Shared ADM_ND_515017_2021 As New MapeadorDescontosPessoal_SNC("15", "ADM", "Assistência na Doença aos Militares", "2452122#515017_000_ADM_ND")
    Private Shared SADGNR_D_515017_2021 As New MapeadorDescontosPessoal_SNC("16", "SADGNR", "Serviço Assistência na Doença da GNR", "2452131#515017_000_SADGNR_D")
    Private Shared SADGNR_ND_515017_2021 As New MapeadorDescontosPessoal_SNC("16", "SADGNR", "Serviço Assistência na Doença da GNR", "2452132#515017_000_SADGNR_ND")
    Private Shared SADSMJ_D_515017_2021 As New MapeadorDescontosPessoal_SNC("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "2452131#515017_000_SADSMJ_D")
    Private Shared SADSMJ_ND_515017_2021 As New MapeadorDescontosPessoal_SNC("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "2452132#515017_000_SADSMJ_ND")
    ''' <summary>
    ''' OUT teaching is on 27892919.
    ''' </summary>
    Private Shared OUT_D_515017_2021 As New MapeadorDescontosPessoal_SNC("18", "OUT", "Outros Descontos", "27892919#515017_000_OUTROS_D")
    Private Shared OUT_ND_515017_2021 As New MapeadorDescontosPessoal_SNC("18", "OUT", "Outros Descontos", "27892919#515017_000_OUTROS_ND")
    ''' <summary>
    ''' The employer entries in 515017 use the 111-style accounts, the same as in the 2019 123 set.
    ''' </summary>
    Private Shared ADSE_D_PATRONAL_515017_2021 As New MapeadorDescontosPessoal_SNC("-11", "ADSE_D_PATRONAL", "ADSE Entidade Patronal - Docentes", "2452221#515017_000_ADSE_PATRONAL_D")
    Private Shared ADSE_ND_PATRONAL_515017_2021 As New MapeadorDescontosPessoal_SNC("-12", "ADSE_ND_PATRONAL", "ADSE Entidade Patronal - N/ Docentes", "2452222#515017_000_ADSE_PATRONAL_ND")
    ''' <summary>
    ''' Employer CGA teaching is 245122 + 111 + 1 = 2451221111. Employee CGA in this set embeds 123
    ''' instead, as in the 2019 123 set.
    ''' </summary>
    Private Shared CGA_D_PATRONAL_515017_2021 As New MapeadorDescontosPessoal_SNC("-21", "CGA_D_PATRONAL", "CGA Entidade Patronal - Docentes", "2451221111#515017_000_CGA_PATRONAL_D")
    Private Shared CGA_ND_PATRONAL_515017_2021 As New MapeadorDescontosPessoal_SNC("-22", "CGA_ND_PATRONAL", "CGA Entidade Patronal - N/ Docentes", "2451221112#515017_000_CGA_PATRONAL_ND")
    ''' <summary>
    ''' Employer SS teaching is 245121 + 111 + 1 = 2451211111.
    ''' </summary>
    Private Shared SS_D_PATRONAL_515017_2021 As New MapeadorDescontosPessoal_SNC("-31", "SS_D_PATRONAL", "SS Entidade Patronal - Docentes", "2451211111#515017_000_SS_PATRONAL_D")
    ''' <summary>
    ''' Employer SS non-teaching is 2451211112. With it, the 515017 set matches the 2019 123 set
    ''' account for account.
    ''' </summary>
    Private Shared SS_ND_PATRONAL_515017_2021 As New MapeadorDescontosPessoal_SNC("-32", "SS_ND_PATRONAL", "SS Entidade Patronal - N/ Docentes", "2451211112#515017_000_SS_PATRONAL_ND")

    '----------------  486096  -------------------
    Private Shared ADSE_D_486096_2021 As New MapeadorDescontosPessoal_SNC("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "2452112431#486096_000_ADSE_D")
    ''' <summary>
    ''' The 486096 set: employee ADSE, ADSEF, CGA and SS, plus employer CGA and SS, use the
    ''' 243-style accounts (for example 2452112432 here and 2451222431 for employer CGA). The
    ''' remaining accounts follow the 2019 changes.
    ''' </summary>
    Private Shared ADSE_ND_486096_2021 As New MapeadorDescontosPessoal_SNC("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "2452112432#486096_000_ADSE_ND")
    ''' <summary>
    ''' ADSEF teaching is 245211 + 243 + 1 = 2452112431, shared with ADSE_D_486096_2021.
    ''' </summary>
    Private Shared ADSEF_D_486096_2021 As New MapeadorDescontosPessoal_SNC("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "2452112431#486096_000_ADSEF_D")
    Private Shared ADSEF_ND_486096_2021 As New MapeadorDescontosPessoal_SNC("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "2452112432#486096_000_ADSEF_ND")
    ''' <summary>
    ''' CGA teaching is 245112 + 243 + 1 = 2451122431.
    ''' </summary>
    Private Shared CGA_D_486096_2021 As New MapeadorDescontosPessoal_SNC("4", "CGA", "Caixa Geral de Aposentações", "2451122431#486096_000_CGA_D")
    ''' <summary>
    ''' CGA non-teaching is 245112 + 243 + 2 = 2451122432.
    ''' </summary>
    Private Shared CGA_ND_486096_2021 As New MapeadorDescontosPessoal_SNC("4", "CGA", "Caixa Geral de Aposentações", "2451122432#486096_000_CGA_ND")
    Private Shared IRS_D_486096_2021 As New MapeadorDescontosPessoal_SNC("5", "IRS", "Imposto sobre o Rendimento Singular", "24211#486096_000_IRS_D")
    Private Shared IRS_ND_486096_2021 As New MapeadorDescontosPessoal_SNC("5", "IRS", "Imposto sobre o Rendimento Singular", "24212#486096_000_IRS_ND")
    Private Shared IRSS_D_486096_2021 As New MapeadorDescontosPessoal_SNC("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "24211#486096_000_IRSS_D")
    Private Shared IRSS_ND_486096_2021 As New MapeadorDescontosPessoal_SNC("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "24212#486096_000_IRSS_ND")
    ''' <summary>
    ''' SS teaching is 245111 + 243 + 1 = 2451112431.
    ''' </summary>
    Private Shared SS_D_486096_2021 As New MapeadorDescontosPessoal_SNC("12", "SS", "Segurança Social", "2451112431#486096_000_SS_D")
    Private Shared SS_ND_486096_2021 As New MapeadorDescontosPessoal_SNC("12", "SS", "Segurança Social", "2451112432#486096_000_SS_ND")
    ''' <summary>
    ''' SINDICATO keeps 27851.
    ''' </summary>
    Private Shared SINDICATO_D_486096_2021 As New MapeadorDescontosPessoal_SNC("2", "SINDICATO", "Sindicatos", "27851#486096_000_SINDICATOS_D")
    Private Shared SINDICATO_ND_486096_2021 As New MapeadorDescontosPessoal_SNC("2", "SINDICATO", "Sindicatos", "27852#486096_000_SINDICATOS_ND")
    ''' <summary>
    ''' SEGURO teaching is on 278929131.
    ''' </summary>
    Private Shared SEGURO_D_486096_2021 As New MapeadorDescontosPessoal_SNC("1", "SEGURO", "Seguros", "278929131#486096_000_SEGUROS_D")
    Private Shared SEGURO_ND_486096_2021 As New MapeadorDescontosPessoal_SNC("1", "SEGURO", "Seguros", "278929132#486096_000_SEGUROS_ND")
    Private Shared CPME_D_486096_2021 As New MapeadorDescontosPessoal_SNC("6", "CPME", "Caixa de Previdência do Ministério da Educação", "278929151#486096_000_CPME_D")
    Private Shared CPME_ND_486096_2021 As New MapeadorDescontosPessoal_SNC("6", "CPME", "Caixa de Previdência do Ministério da Educação", "278929152#486096_000_CPME_ND")
    Private Shared CPMF_D_486096_2021 As New MapeadorDescontosPessoal_SNC("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "278929141#486096_000_CPFAE_D")
    Private Shared CPMF_ND_486096_2021 As New MapeadorDescontosPessoal_SNC("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "278929142#486096_000_CPFAE_ND")
    ''' <summary>
    ''' ASSP teaching is on 278929171, shared with CREL_D_486096_2021.
    ''' </summary>
    Private Shared ASSP_D_486096_2021 As New MapeadorDescontosPessoal_SNC("8", "ASSP", "Associação de Solidariedade Social dos Professores", "278929171#486096_000_ASSP_D")
    Private Shared ASSP_ND_486096_2021 As New MapeadorDescontosPessoal_SNC("8", "ASSP", "Associação de Solidariedade Social dos Professores", "278929172#486096_000_ASSP_ND")
    ''' <summary>
    ''' CES teaching is on 27892919.
    ''' </summary>
    Private Shared CES_D_486096_2021 As New MapeadorDescontosPessoal_SNC("70", "CES", "Contribuição Extraordinária de Solidariedade", "27892919#486096_000_CES_D")
    Private Shared CES_ND_486096_2021 As New MapeadorDescontosPessoal_SNC("70", "CES", "Contribuição Extraordinária de Solidariedade", "27892919#486096_000_CES_ND")
    Private Shared PENH_D_486096_2021 As New MapeadorDescontosPessoal_SNC("9", "PENH", "Penhoras", "278929161#486096_000_PENHORAS_D")
    Private Shared PENH_ND_486096_2021 As New MapeadorDescontosPessoal_SNC("9", "PENH", "Penhoras", "278929162#486096_000_PENHORAS_ND")
    Private Shared PA_D_486096_2021 As New MapeadorDescontosPessoal_SNC("13", "PA", "Pensão de Alimentos", "27892919#486096_000_PA_D")
    Private Shared PA_ND_486096_2021 As New MapeadorDescontosPessoal_SNC("13", "PA", "Pensão de Alimentos", "27892919#486096_000_PA_ND")
    ''' <summary>
    ''' DGI teaching is on 2789111.
    ''' </summary>
    Private Shared DGI_D_486096_2021 As New MapeadorDescontosPessoal_SNC("10", "DGI", "Direcção Geral de Impostos", "2789111#486096_000_DGI_D")
    Private Shared DGI_ND_486096_2021 As New MapeadorDescontosPessoal_SNC("10", "DGI", "Direcção Geral de Impostos", "2789111#486096_000_DGI_ND")
    Private Shared REPN_D_486096_2021 As New MapeadorDescontosPessoal_SNC("11", "REPN", "Reposições (não abatidas)", "27892919#486096_000_REPN_D")
    Private Shared REPN_ND_486096_2021 As New MapeadorDescontosPessoal_SNC("11", "REPN", "Reposições (não abatidas)", "27892919#486096_000_REPN_ND")
    Private Shared IRSI_D_486096_2021 As New MapeadorDescontosPessoal_SNC("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "242211#486096_000_IRSI_D")
    Private Shared IRSI_ND_486096_2021 As New MapeadorDescontosPessoal_SNC("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "242212#486096_000_IRSI_ND")
    Private Shared DIV_D_486096_2021 As New MapeadorDescontosPessoal_SNC("45", "DIV", "Diversos", "27892919#486096_000_DIV_D")
    Private Shared DIV_ND_486096_2021 As New MapeadorDescontosPessoal_SNC("45", "DIV", "Diversos", "27892919#486096_000_DIV_ND")
    Private Shared CREL_D_486096_2021 As New MapeadorDescontosPessoal_SNC("60", "CREL", "Caixa Religiosa", "278929171#486096_000_CREL_D")
    Private Shared CREL_ND_486096_2021 As New MapeadorDescontosPessoal_SNC("60", "CREL", "Caixa Religiosa", "278929172#486096_000_CREL_ND")
    ''' <summary>
    ''' SADPSP teaching is on 2452131.
    ''' </summary>
    Private Shared SADPSP_D_486096_2021 As New MapeadorDescontosPessoal_SNC("14", "SADPSP", "Serviço Assistência na Doença da PSP", "2452131#486096_000_SADPSP_D")
    Private Shared SADPSP_ND_486096_2021 As New MapeadorDescontosPessoal_SNC("14", "SADPSP", "Serviço Assistência na Doença da PSP", "2452132#486096_000_SASPSP_ND")
    Private Shared ADM_D_486096_2021 As New MapeadorDescontosPessoal_SNC("15", "ADM", "Assistência na Doença aos Militares", "2452121#486096_000_ADM_D")
    Private Shared ADM_ND_486096_2021 As New MapeadorDescontosPessoal_SNC("15", "ADM", "Assistência na Doença aos Militares", "2452122#486096_000_ADM_ND")
    Private Shared SADGNR_D_486096_2021 As New MapeadorDescontosPessoal_SNC("16", "SADGNR", "Serviço Assistência na Doença da GNR", "2452131#486096_000_SADGNR_D")
    Private Shared SADGNR_ND_486096_2021 As New MapeadorDescontosPessoal_SNC("16", "SADGNR", "Serviço Assistência na Doença da GNR", "2452132#486096_000_SADGNR_ND")
    Private Shared SADSMJ_D_486096_2021 As New MapeadorDescontosPessoal_SNC("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "2452131#486096_000_SADSMJ_D")
    Private Shared SADSMJ_ND_486096_2021 As New MapeadorDescontosPessoal_SNC("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "2452132#486096_000_SADSMJ_ND")
    ''' <summary>
    ''' OUT teaching is on 27892919.
    ''' </summary>
    Private Shared OUT_D_486096_2021 As New MapeadorDescontosPessoal_SNC("18", "OUT", "Outros Descontos", "27892919#486096_000_OUTROS_D")
    Private Shared OUT_ND_486096_2021 As New MapeadorDescontosPessoal_SNC("18", "OUT", "Outros Descontos", "27892919#486096_000_OUTROS_ND")
    ''' <summary>
    ''' Employer ADSE in 486096 uses 2452221 and 2452222, while the 443017 set uses 2452211 and
    ''' 2452212.
    ''' </summary>
    Private Shared ADSE_D_PATRONAL_486096_2021 As New MapeadorDescontosPessoal_SNC("-11", "ADSE_D_PATRONAL", "ADSE Entidade Patronal - Docentes", "2452221#486096_000_ADSE_PATRONAL_D")
    ''' <summary>
    ''' Employer ADSE non-teaching is on 2452222. This makes 486096 a mix: the employee and employer
    ''' CGA/SS accounts follow the 2019 243 set, while employer ADSE follows the 2019 111 set.
    ''' </summary>
    Private Shared ADSE_ND_PATRONAL_486096_2021 As New MapeadorDescontosPessoal_SNC("-12", "ADSE_ND_PATRONAL", "ADSE Entidade Patronal - N/ Docentes", "2452222#486096_000_ADSE_PATRONAL_ND")
    ''' <summary>
    ''' Employer CGA and SS embed 243: 245122 + 243 + 1 = 2451222431, and 245121 + 243 + 1 =
    ''' 2451212431.
    ''' </summary>
    Private Shared CGA_D_PATRONAL_486096_2021 As New MapeadorDescontosPessoal_SNC("-21", "CGA_D_PATRONAL", "CGA Entidade Patronal - Docentes", "2451222431#486096_000_CGA_PATRONAL_D")
    ''' <summary>
    ''' Employer CGA non-teaching is 245122 + 243 + 2 = 2451222432.
    ''' </summary>
    Private Shared CGA_ND_PATRONAL_486096_2021 As New MapeadorDescontosPessoal_SNC("-22", "CGA_ND_PATRONAL", "CGA Entidade Patronal - N/ Docentes", "2451222432#486096_000_CGA_PATRONAL_ND")
    ''' <summary>
    ''' Employer SS teaching (code -31) is on 2451212431.
    ''' </summary>
    Private Shared SS_D_PATRONAL_486096_2021 As New MapeadorDescontosPessoal_SNC("-31", "SS_D_PATRONAL", "SS Entidade Patronal - Docentes", "2451212431#486096_000_SS_PATRONAL_D")
    ''' <summary>
    ''' Employer SS non-teaching is 245121 + 243 + 2 = 2451212432.
    ''' </summary>
    Private Shared SS_ND_PATRONAL_486096_2021 As New MapeadorDescontosPessoal_SNC("-32", "SS_ND_PATRONAL", "SS Entidade Patronal - N/ Docentes", "2451212432#486096_000_SS_PATRONAL_ND")

    '----------------  443017  -------------------
    Private Shared ADSE_D_443017_2021 As New MapeadorDescontosPessoal_SNC("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "2452112431#443017_000_ADSE_D")
    ''' <summary>
    ''' The 443017 set uses the same accounts as the 486096 set except employer ADSE, which takes
    ''' 2452211/2452212 as in the 243 sets. Only 443017 in the key changes.
    ''' </summary>
    Private Shared ADSE_ND_443017_2021 As New MapeadorDescontosPessoal_SNC("3", "ADSE", "Assistência na Doença aos Servidores Civis do Estado", "2452112432#443017_000_ADSE_ND")
    ''' <summary>
    ''' ADSEF teaching is on 2452112431, shared with ADSE_D_443017_2021.
    ''' </summary>
    Private Shared ADSEF_D_443017_2021 As New MapeadorDescontosPessoal_SNC("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "2452112431#443017_000_ADSEF_D")
    Private Shared ADSEF_ND_443017_2021 As New MapeadorDescontosPessoal_SNC("33", "ADSEF", "Assistência na Doença aos Servidores Civis do Estado (Facultativo)", "2452112432#443017_000_ADSEF_ND")
    ''' <summary>
    ''' CGA teaching is 245112 + 243 + 1 = 2451122431.
    ''' </summary>
    Private Shared CGA_D_443017_2021 As New MapeadorDescontosPessoal_SNC("4", "CGA", "Caixa Geral de Aposentações", "2451122431#443017_000_CGA_D")
    Private Shared CGA_ND_443017_2021 As New MapeadorDescontosPessoal_SNC("4", "CGA", "Caixa Geral de Aposentações", "2451122432#443017_000_CGA_ND")
    ''' <summary>
    ''' IRS stays on 24211.
    ''' </summary>
    Private Shared IRS_D_443017_2021 As New MapeadorDescontosPessoal_SNC("5", "IRS", "Imposto sobre o Rendimento Singular", "24211#443017_000_IRS_D")
    Private Shared IRS_ND_443017_2021 As New MapeadorDescontosPessoal_SNC("5", "IRS", "Imposto sobre o Rendimento Singular", "24212#443017_000_IRS_ND")
    Private Shared IRSS_D_443017_2021 As New MapeadorDescontosPessoal_SNC("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "24211#443017_000_IRSS_D")
    Private Shared IRSS_ND_443017_2021 As New MapeadorDescontosPessoal_SNC("555", "IRSS", "Imposto sobre o Rendimento Singular (Suplementar)", "24212#443017_000_IRSS_ND")
    ''' <summary>
    ''' SS teaching is 245111 + 243 + 1 = 2451112431.
    ''' </summary>
    Private Shared SS_D_443017_2021 As New MapeadorDescontosPessoal_SNC("12", "SS", "Segurança Social", "2451112431#443017_000_SS_D")
    Private Shared SS_ND_443017_2021 As New MapeadorDescontosPessoal_SNC("12", "SS", "Segurança Social", "2451112432#443017_000_SS_ND")
    Private Shared SINDICATO_D_443017_2021 As New MapeadorDescontosPessoal_SNC("2", "SINDICATO", "Sindicatos", "27851#443017_000_SINDICATOS_D")
    Private Shared SINDICATO_ND_443017_2021 As New MapeadorDescontosPessoal_SNC("2", "SINDICATO", "Sindicatos", "27852#443017_000_SINDICATOS_ND")
    ''' <summary>
    ''' SEGURO teaching is on 278929131.
    ''' </summary>
    Private Shared SEGURO_D_443017_2021 As New MapeadorDescontosPessoal_SNC("1", "SEGURO", "Seguros", "278929131#443017_000_SEGUROS_D")
    Private Shared SEGURO_ND_443017_2021 As New MapeadorDescontosPessoal_SNC("1", "SEGURO", "Seguros", "278929132#443017_000_SEGUROS_ND")
    Private Shared CPME_D_443017_2021 As New MapeadorDescontosPessoal_SNC("6", "CPME", "Caixa de Previdência do Ministério da Educação", "278929151#443017_000_CPME_D")
    Private Shared CPME_ND_443017_2021 As New MapeadorDescontosPessoal_SNC("6", "CPME", "Caixa de Previdência do Ministério da Educação", "278929152#443017_000_CPME_ND")
    Private Shared CPMF_D_443017_2021 As New MapeadorDescontosPessoal_SNC("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "278929141#443017_000_CPFAE_D")
    Private Shared CPMF_ND_443017_2021 As New MapeadorDescontosPessoal_SNC("7", "CPFAE", "Cofre de Previdência dos Funcionários e Agentes do Estado", "278929142#443017_000_CPFAE_ND")
    ''' <summary>
    ''' ASSP teaching is on 278929171, shared with CREL_D_443017_2021.
    ''' </summary>
    Private Shared ASSP_D_443017_2021 As New MapeadorDescontosPessoal_SNC("8", "ASSP", "Associação de Solidariedade Social dos Professores", "278929171#443017_000_ASSP_D")
    Private Shared ASSP_ND_443017_2021 As New MapeadorDescontosPessoal_SNC("8", "ASSP", "Associação de Solidariedade Social dos Professores", "278929172#443017_000_ASSP_ND")
    ''' <summary>
    ''' CES teaching is on 27892919.
    ''' </summary>
    Private Shared CES_D_443017_2021 As New MapeadorDescontosPessoal_SNC("70", "CES", "Contribuição Extraordinária de Solidariedade", "27892919#443017_000_CES_D")
    Private Shared CES_ND_443017_2021 As New MapeadorDescontosPessoal_SNC("70", "CES", "Contribuição Extraordinária de Solidariedade", "27892919#443017_000_CES_ND")
    Private Shared PENH_D_443017_2021 As New MapeadorDescontosPessoal_SNC("9", "PENH", "Penhoras", "278929161#443017_000_PENHORAS_D")
    Private Shared PENH_ND_443017_2021 As New MapeadorDescontosPessoal_SNC("9", "PENH", "Penhoras", "278929162#443017_000_PENHORAS_ND")
    Private Shared PA_D_443017_2021 As New MapeadorDescontosPessoal_SNC("13", "PA", "Pensão de Alimentos", "27892919#443017_000_PA_D")
    Private Shared PA_ND_443017_2021 As New MapeadorDescontosPessoal_SNC("13", "PA", "Pensão de Alimentos", "27892919#443017_000_PA_ND")
    ''' <summary>
    ''' DGI teaching is on 2789111.
    ''' </summary>
    Private Shared DGI_D_443017_2021 As New MapeadorDescontosPessoal_SNC("10", "DGI", "Direcção Geral de Impostos", "2789111#443017_000_DGI_D")
    Private Shared DGI_ND_443017_2021 As New MapeadorDescontosPessoal_SNC("10", "DGI", "Direcção Geral de Impostos", "2789111#443017_000_DGI_ND")
    Private Shared REPN_D_443017_2021 As New MapeadorDescontosPessoal_SNC("11", "REPN", "Reposições (não abatidas)", "27892919#443017_000_REPN_D")
    Private Shared REPN_ND_443017_2021 As New MapeadorDescontosPessoal_SNC("11", "REPN", "Reposições (não abatidas)", "27892919#443017_000_REPN_ND")
    Private Shared IRSI_D_443017_2021 As New MapeadorDescontosPessoal_SNC("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "242211#443017_000_IRSI_D")
    Private Shared IRSI_ND_443017_2021 As New MapeadorDescontosPessoal_SNC("55", "IRSI", "Imposto sobre o Rendimento Singular (independente)", "242212#443017_000_IRSI_ND")
    Private Shared DIV_D_443017_2021 As New MapeadorDescontosPessoal_SNC("45", "DIV", "Diversos", "27892919#443017_000_DIV_D")
    Private Shared DIV_ND_443017_2021 As New MapeadorDescontosPessoal_SNC("45", "DIV", "Diversos", "27892919#443017_000_DIV_ND")
    Private Shared CREL_D_443017_2021 As New MapeadorDescontosPessoal_SNC("60", "CREL", "Caixa Religiosa", "278929171#443017_000_CREL_D")
    Private Shared CREL_ND_443017_2021 As New MapeadorDescontosPessoal_SNC("60", "CREL", "Caixa Religiosa", "278929172#443017_000_CREL_ND")
    ''' <summary>
    ''' SADPSP teaching is on 2452131.
    ''' </summary>
    Private Shared SADPSP_D_443017_2021 As New MapeadorDescontosPessoal_SNC("14", "SADPSP", "Serviço Assistência na Doença da PSP", "2452131#443017_000_SADPSP_D")
    Private Shared SADPSP_ND_443017_2021 As New MapeadorDescontosPessoal_SNC("14", "SADPSP", "Serviço Assistência na Doença da PSP", "2452132#443017_000_SASPSP_ND")
    Private Shared ADM_D_443017_2021 As New MapeadorDescontosPessoal_SNC("15", "ADM", "Assistência na Doença aos Militares", "2452121#443017_000_ADM_D")
    Private Shared ADM_ND_443017_2021 As New MapeadorDescontosPessoal_SNC("15", "ADM", "Assistência na Doença aos Militares", "2452122#443017_000_ADM_ND")
    Private Shared SADGNR_D_443017_2021 As New MapeadorDescontosPessoal_SNC("16", "SADGNR", "Serviço Assistência na Doença da GNR", "2452131#443017_000_SADGNR_D")
    Private Shared SADGNR_ND_443017_2021 As New MapeadorDescontosPessoal_SNC("16", "SADGNR", "Serviço Assistência na Doença da GNR", "2452132#443017_000_SADGNR_ND")
    Private Shared SADSMJ_D_443017_2021 As New MapeadorDescontosPessoal_SNC("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "2452131#443017_000_SADSMJ_D")
    Private Shared SADSMJ_ND_443017_2021 As New MapeadorDescontosPessoal_SNC("17", "SADSMJ", "Serviço Assistência na Doença dos SSMJ", "2452132#443017_000_SADSMJ_ND")
    ''' <summary>
    ''' OUT teaching is on 27892919.
    ''' </summary>
    Private Shared OUT_D_443017_2021 As New MapeadorDescontosPessoal_SNC("18", "OUT", "Outros Descontos", "27892919#443017_000_OUTROS_D")
    Private Shared OUT_ND_443017_2021 As New MapeadorDescontosPessoal_SNC("18", "OUT", "Outros Descontos", "27892919#443017_000_OUTROS_ND")
    ''' <summary>
    ''' Employer ADSE here uses 2452211/2452212, while 486096 uses 2452221/2452222 for the same
    ''' codes -11 and -12.
    ''' </summary>
    Private Shared ADSE_D_PATRONAL_443017_2021 As New MapeadorDescontosPessoal_SNC("-11", "ADSE_D_PATRONAL", "ADSE Entidade Patronal - Docentes", "2452211#443017_000_ADSE_PATRONAL_D")
    Private Shared ADSE_ND_PATRONAL_443017_2021 As New MapeadorDescontosPessoal_SNC("-12", "ADSE_ND_PATRONAL", "ADSE Entidade Patronal - N/ Docentes", "2452212#443017_000_ADSE_PATRONAL_ND")
    ''' <summary>
    ''' Employer CGA teaching is 245122 + 243 + 1 = 2451222431. With employer ADSE on
    ''' 2452211/2452212, the 443017 set matches the 2019 243 set account for account.
    ''' </summary>
    Private Shared CGA_D_PATRONAL_443017_2021 As New MapeadorDescontosPessoal_SNC("-21", "CGA_D_PATRONAL", "CGA Entidade Patronal - Docentes", "2451222431#443017_000_CGA_PATRONAL_D")
    Private Shared CGA_ND_PATRONAL_443017_2021 As New MapeadorDescontosPessoal_SNC("-22", "CGA_ND_PATRONAL", "CGA Entidade Patronal - N/ Docentes", "2451222432#443017_000_CGA_PATRONAL_ND")
    ''' <summary>
    ''' Employer SS teaching is 245121 + 243 + 1 = 2451212431.
    ''' </summary>
    Private Shared SS_D_PATRONAL_443017_2021 As New MapeadorDescontosPessoal_SNC("-31", "SS_D_PATRONAL", "SS Entidade Patronal - Docentes", "2451212431#443017_000_SS_PATRONAL_D")
    ''' <summary>
    ''' Employer SS non-teaching is 2451212432, the last of the 324 fields in the six 2021 sets.
    ''' </summary>
    Private Shared SS_ND_PATRONAL_443017_2021 As New MapeadorDescontosPessoal_SNC("-32", "SS_ND_PATRONAL", "SS Entidade Patronal - N/ Docentes", "2451212432#443017_000_SS_PATRONAL_ND")

    Public Shared ReadOnly Todos_2021 As List(Of MapeadorDescontosPessoal_SNC) = GetTodos_2021()
#End Region

End Class
