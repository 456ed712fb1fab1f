' Builds the fixed tree of analytical cost accounts in the 90 to 99 range that is returned for
' account mapping, and prepares the five level lists used when loading the levels to show. The
' account list is a flat, ordered list of code and description pairs. The parent of each entry is
' implied by a shorter code that is a prefix of it. Only the block under 95 varies. Before school
' year 2018 it is written out here, and from 2018 on it is read from the analytical plan stored
' for that year. The level-loading routine first makes sure none of its five ByRef lists is
' Nothing, then passes the same five list objects to six helper methods in a fixed sequence,
' together with the teaching levels in use for the year.
Imports InovarDAL
Imports SubSonic
Imports System.Data.SqlClient
Imports ContabilidadeDAL.InfoExcel
Imports Inovar.PortalBaseModels.Contabilidade.Planeamento
Imports System.Data.Common
Imports System.Runtime.CompilerServices
Imports ContabilidadeDAL.DAL.ContabilidadeAnaliticaService.InfoFiltroSetor
Imports InovarServices.ContabilidadeBaseDados
Imports i9.Services.Ifrs9
Imports i9.Services.Ifrs9.Classes

Namespace DAL
Partial Public Class ContabilidadeAnaliticaService

#Region "Custos das atividades auxiliares e de apoio aos utentes"

    ''' <summary>
    ''' Devolução da informação para mapeamento das contas
    ''' </summary>
	''' <param name="AnoLetivo"></param>
    ''' <returns></returns>
	Public Function DevContasRefletidasNaoAtivas(AnoLetivo As Integer) As List(Of InfoNivel)
		' Entries are kept in insertion order. Most headers come right before their children, but
		' 90141 and 90142 come after 9019 instead of right after their parent 9014. A caller that
		' needs a strict tree must rebuild it from the code prefixes rather than from list
		' position.
		Dim Contas As New List(Of InfoNivel)
		' Group 90 uses four-digit children (9011, 9014, 9015, 9016, 9019) under the three-digit
		' 901. Groups 94 and 96 go from three digits straight to five.
		Contas.Add(New InfoNivel("90", "Contas Refletidas"))
		Contas.Add(New InfoNivel("901", "Custos reais refletidos"))
		Contas.Add(New InfoNivel("9011", "Atividade principal - Ensino"))

		' 9014, 9015, 9016 and 9019 are siblings of 9011 under 901. No 9012 or 9013 is added
		' anywhere in this list.
		Contas.Add(New InfoNivel("9014", "A. Aux e de apoio aos utentes"))
		Contas.Add(New InfoNivel("9015", "Aux. económicos"))
		Contas.Add(New InfoNivel("9016", "Projetos e outras atividades"))
		Contas.Add(New InfoNivel("9019", "custos não imputados"))
		'Documentação SREC
		Contas.Add(New InfoNivel("90141", "A. Auxiliares"))
		Contas.Add(New InfoNivel("90142", "Apoio aos utentes"))


		' Group 91 breaks teaching costs down by level, one digit per level: 1 is pre-school, 2 to
		' 4 are the 1st to 3rd cycle, and 5 is secondary. The same digit order is the last digit
		' of every six-digit code in groups 94 and 96.
		Contas.Add(New InfoNivel("91", "Custos Atividade Principal - Ensino"))
		Contas.Add(New InfoNivel("911", "Atividade Principal - Ensino- Pré-escolar"))
		Contas.Add(New InfoNivel("912", "Atividade Principal - Ensino - 1º Ciclo"))
		Contas.Add(New InfoNivel("913", "Atividade Principal - Ensino - 2º Ciclo"))
		Contas.Add(New InfoNivel("914", "Atividade Principal - Ensino - 3º Ciclo"))
		Contas.Add(New InfoNivel("915", "Atividade Principal - Ensino - Secundário"))

		' Group 94 has two three-digit branches, 941 and 942. Each has its own numbered services,
		' and each service has per-level accounts.
		Contas.Add(New InfoNivel("94", "Custos das atividades auxiliares e de apoio aos utentes"))

		' Under 941 each service has a five-digit code 941NN and five six-digit children formed by
		' appending the level digit. For example, 94103 Serviços de limpeza plus 2 (1º ciclo)
		' gives 941032.
		Contas.Add(New InfoNivel("941", "Custo das atividades auxiliares"))

		' Each 941 service adds six entries: the service code first, then its five level accounts
		' in level order 1 to 5.
		Contas.Add(New InfoNivel("94101", "Orgãos de direção e coordenação pedagógica"))
		Contas.Add(New InfoNivel("941011", "Orgãos de direção e coordenação pedagógica - Pré-escolar"))
		Contas.Add(New InfoNivel("941012", "Orgãos de direção e coordenação pedagógica - 1º ciclo"))
		Contas.Add(New InfoNivel("941013", "Orgãos de direção e coordenação pedagógica - 2º ciclo"))
		Contas.Add(New InfoNivel("941014", "Orgãos de direção e coordenação pedagógica - 3º ciclo"))
		Contas.Add(New InfoNivel("941015", "Orgãos de direção e coordenação pedagógica - Secundário"))

		Contas.Add(New InfoNivel("94102", "Serviços de administração escolar"))
		Contas.Add(New InfoNivel("941021", "Serviços de administração escolar - Pré-escolar"))
		Contas.Add(New InfoNivel("941022", "Serviços de administração escolar - 1º ciclo"))
		Contas.Add(New InfoNivel("941023", "Serviços de administração escolar - 2º ciclo"))
		Contas.Add(New InfoNivel("941024", "Serviços de administração escolar - 3º ciclo"))
		Contas.Add(New InfoNivel("941025", "Serviços de administração escolar - Secundário"))

		Contas.Add(New InfoNivel("94103", "Serviços de limpeza"))
		Contas.Add(New InfoNivel("941031", "Serviços de limpeza - Pré-escolar"))
		Contas.Add(New InfoNivel("941032", "Serviços de limpeza - 1º ciclo"))
		Contas.Add(New InfoNivel("941033", "Serviços de limpeza - 2º ciclo"))
		Contas.Add(New InfoNivel("941034", "Serviços de limpeza - 3º ciclo"))
		Contas.Add(New InfoNivel("941035", "Serviços de limpeza - Secundário"))

		Contas.Add(New InfoNivel("94104", "Serviços de manutenção"))
		Contas.Add(New InfoNivel("941041", "Serviços de manutenção - Pré-escolar"))
		Contas.Add(New InfoNivel("941042", "Serviços de manutenção - 1º ciclo"))
		Contas.Add(New InfoNivel("941043", "Serviços de manutenção - 2º ciclo"))
		Contas.Add(New InfoNivel("941044", "Serviços de manutenção - 3º ciclo"))
		Contas.Add(New InfoNivel("941045", "Serviços de manutenção - Secundário"))

		Contas.Add(New InfoNivel("94105", "Serviços de apoio e vigilância"))
		Contas.Add(New InfoNivel("941051", "Serviços de apoio e vigilância - Pré-escolar"))
		Contas.Add(New InfoNivel("941052", "Serviços de apoio e vigilância - 1º ciclo"))
		Contas.Add(New InfoNivel("941053", "Serviços de apoio e vigilância - 2º ciclo"))
		Contas.Add(New InfoNivel("941054", "Serviços de apoio e vigilância - 3º ciclo"))
		Contas.Add(New InfoNivel("941055", "Serviços de apoio e vigilância - Secundário"))

		Contas.Add(New InfoNivel("94106", "Pavilhão e outras instalações desportivas"))
		Contas.Add(New InfoNivel("941061", "Pavilhão e outras instalações desportivas - Pré-escolar"))
		Contas.Add(New InfoNivel("941062", "Pavilhão e outras instalações desportivas - 1º ciclo"))
		Contas.Add(New InfoNivel("941063", "Pavilhão e outras instalações desportivas - 2º ciclo"))
		Contas.Add(New InfoNivel("941064", "Pavilhão e outras instalações desportivas - 3º ciclo"))
		Contas.Add(New InfoNivel("941065", "Pavilhão e outras instalações desportivas - Secundário"))

		' Service number 99 is the catch-all slot in 941 (94199), 942 (94299) and 961 (96199). In
		' each subgroup it is added last, after the numbered services.
		Contas.Add(New InfoNivel("94199", "Outros custos das atividades auxiliares"))
		Contas.Add(New InfoNivel("941991", "Outros custos das atividades auxiliares - Pré-escolar"))
		Contas.Add(New InfoNivel("941992", "Outros custos das atividades auxiliares - 1º ciclo"))
		Contas.Add(New InfoNivel("941993", "Outros custos das atividades auxiliares - 2º ciclo"))
		Contas.Add(New InfoNivel("941994", "Outros custos das atividades auxiliares - 3º ciclo"))
		Contas.Add(New InfoNivel("941995", "Outros custos das atividades auxiliares - Secundário"))

		' 942 follows the same 942NN plus level-digit pattern. Its service numbers run from 01 to
		' 11 and then 99.
		Contas.Add(New InfoNivel("942", "Custo das atividades de apoio aos utentes"))

		Contas.Add(New InfoNivel("94201", "Bufete"))
		Contas.Add(New InfoNivel("942011", "Bufete - Pré-escolar"))
		Contas.Add(New InfoNivel("942012", "Bufete - 1º ciclo"))
		Contas.Add(New InfoNivel("942013", "Bufete - 2º ciclo"))
		Contas.Add(New InfoNivel("942014", "Bufete - 3º ciclo"))
		Contas.Add(New InfoNivel("942015", "Bufete - Secundário"))

		Contas.Add(New InfoNivel("94202", "Refeitório"))
		Contas.Add(New InfoNivel("942021", "Refeitório - Pré-escolar"))
		Contas.Add(New InfoNivel("942022", "Refeitório - 1º ciclo"))
		Contas.Add(New InfoNivel("942023", "Refeitório - 2º ciclo"))
		Contas.Add(New InfoNivel("942024", "Refeitório - 3º ciclo"))
		Contas.Add(New InfoNivel("942025", "Refeitório - Secundário"))

		Contas.Add(New InfoNivel("94203", "Papelaria"))
		Contas.Add(New InfoNivel("942031", "Papelaria - Pré-escolar"))
		Contas.Add(New InfoNivel("942032", "Papelaria - 1º ciclo"))
		Contas.Add(New InfoNivel("942033", "Papelaria - 2º ciclo"))
		Contas.Add(New InfoNivel("942034", "Papelaria - 3º ciclo"))
		Contas.Add(New InfoNivel("942035", "Papelaria - Secundário"))

		Contas.Add(New InfoNivel("94204", "Biblioteca"))
		Contas.Add(New InfoNivel("942041", "Biblioteca - Pré-escolar"))
		Contas.Add(New InfoNivel("942042", "Biblioteca - 1º ciclo"))
		Contas.Add(New InfoNivel("942043", "Biblioteca - 2º ciclo"))
		Contas.Add(New InfoNivel("942044", "Biblioteca - 3º ciclo"))
		Contas.Add(New InfoNivel("942045", "Biblioteca - Secundário"))

		Contas.Add(New InfoNivel("94205", "Reprografia"))
		Contas.Add(New InfoNivel("942051", "Reprografia - Pré-escolar"))
		Contas.Add(New InfoNivel("942052", "Reprografia - 1º ciclo"))
		Contas.Add(New InfoNivel("942053", "Reprografia - 2º ciclo"))
		Contas.Add(New InfoNivel("942054", "Reprografia - 3º ciclo"))
		Contas.Add(New InfoNivel("942055", "Reprografia - Secundário"))

		Contas.Add(New InfoNivel("94206", "Serviços de psicologia e orientação"))
		Contas.Add(New InfoNivel("942061", "Serviços de psicologia e orientação - Pré-escolar"))
		Contas.Add(New InfoNivel("942062", "Serviços de psicologia e orientação - 1º ciclo"))
		Contas.Add(New InfoNivel("942063", "Serviços de psicologia e orientação - 2º ciclo"))
		Contas.Add(New InfoNivel("942064", "Serviços de psicologia e orientação - 3º ciclo"))
		Contas.Add(New InfoNivel("942065", "Serviços de psicologia e orientação - Secundário"))

		Contas.Add(New InfoNivel("94207", "Serviços de apoio educativo"))
		Contas.Add(New InfoNivel("942071", "Serviços de apoio educativo - Pré-escolar"))
		Contas.Add(New InfoNivel("942072", "Serviços de apoio educativo - 1º ciclo"))
		Contas.Add(New InfoNivel("942073", "Serviços de apoio educativo - 2º ciclo"))
		Contas.Add(New InfoNivel("942074", "Serviços de apoio educativo - 3º ciclo"))
		Contas.Add(New InfoNivel("942075", "Serviços de apoio educativo - Secundário"))

		Contas.Add(New InfoNivel("94208", "Gabinete médico e  de enfermagem"))
		Contas.Add(New InfoNivel("942081", "Gabinete médico e de enfermagem - Pré-escolar"))
		Contas.Add(New InfoNivel("942082", "Gabinete médico e de enfermagem - 1º ciclo"))
		Contas.Add(New InfoNivel("942083", "Gabinete médico e de enfermagem - 2º ciclo"))
		Contas.Add(New InfoNivel("942084", "Gabinete médico e de enfermagem - 3º ciclo"))
		Contas.Add(New InfoNivel("942085", "Gabinete médico e de enfermagem - Secundário"))

		Contas.Add(New InfoNivel("94209", "Associação de pais e encarregados de educação"))
		Contas.Add(New InfoNivel("942091", "Associação de pais - Pré-escolar"))
		Contas.Add(New InfoNivel("942092", "Associação de pais - 1º ciclo"))
		Contas.Add(New InfoNivel("942093", "Associação de pais - 2º ciclo"))
		Contas.Add(New InfoNivel("942094", "Associação de pais - 3º ciclo"))
		Contas.Add(New InfoNivel("942095", "Associação de pais - Secundário"))

		' From service 10 on, the two-digit service number fills the fourth and fifth digits, so
		' 94210 with level 1 becomes 942101. Every service field in 941, 942 and 961 is two digits
		' wide, so all level accounts stay six digits long.
		Contas.Add(New InfoNivel("94210", "Associação de estudantes"))
		Contas.Add(New InfoNivel("942101", "Associação de estudantes - Pré-escolar"))
		Contas.Add(New InfoNivel("942102", "Associação de estudantes - 1º ciclo"))
		Contas.Add(New InfoNivel("942103", "Associação de estudantes - 2º ciclo"))
		Contas.Add(New InfoNivel("942104", "Associação de estudantes - 3º ciclo"))
		Contas.Add(New InfoNivel("942105", "Associação de estudantes - Secundário"))

		Contas.Add(New InfoNivel("94211", "Gabinete de apoio ao aluno"))
		Contas.Add(New InfoNivel("942111", "Gabinete de apoio ao aluno - Pré-escolar"))
		Contas.Add(New InfoNivel("942112", "Gabinete de apoio ao aluno - 1º ciclo"))
		Contas.Add(New InfoNivel("942113", "Gabinete de apoio ao aluno - 2º ciclo"))
		Contas.Add(New InfoNivel("942114", "Gabinete de apoio ao aluno - 3º ciclo"))
		Contas.Add(New InfoNivel("942115", "Gabinete de apoio ao aluno - Secundário"))

		Contas.Add(New InfoNivel("94299", "Outras atividades de apoio aos utentes"))
		Contas.Add(New InfoNivel("942991", "Outras atividades de apoio aos utentes - Pré-escolar"))
		Contas.Add(New InfoNivel("942992", "Outras atividades de apoio aos utentes - 1º ciclo"))
		Contas.Add(New InfoNivel("942993", "Outras atividades de apoio aos utentes - 2º ciclo"))
		Contas.Add(New InfoNivel("942994", "Outras atividades de apoio aos utentes - 3º ciclo"))
		Contas.Add(New InfoNivel("942995", "Outras atividades de apoio aos utentes - Secundário"))

		' The school year decides where the 95 (ASE) block comes from. For 2017, for example, the
		' nine hardcoded entries below are added (95, 951 and 95101 to 95107). For 2018 or later
		' nothing is hardcoded, only rows from the stored plan that pass the filter below appear,
		' and the block may be empty.
		If AnoLetivo < 2018 Then
			' The headers 95 and 951 are added directly here. In the later branch they appear only
			' if the stored plan holds them as inactive and not marked as indirect cost.
			Contas.Add(New InfoNivel("95", "Ação Social Escolar"))

			' The ASE accounts 95101 to 95107 sit directly under 951. Unlike the services of 941,
			' 942 and 961, they get no per-level six-digit children.
			Contas.Add(New InfoNivel("951", "ASE - Setores e programas"))
			Contas.Add(New InfoNivel("95101", "ASE - Auxilios económicos"))
			Contas.Add(New InfoNivel("95102", "ASE - Refeitório"))
			Contas.Add(New InfoNivel("95103", "ASE - Bufete"))
			Contas.Add(New InfoNivel("95104", "ASE - Papelaria"))
			Contas.Add(New InfoNivel("95105", "ASE - Transportes escolares"))
			Contas.Add(New InfoNivel("95106", "ASE - Seguro escolar"))
			Contas.Add(New InfoNivel("95107", "ASE - Leite escolar"))
		Else
			' A new PlanoAnaliticoService is created on every call for 2018 or later. It is used
			' only to read the account data for AnoLetivo.
			Dim ContasBD = New PlanoAnaliticoService()
			' Contas 95 não ativas indicadas como niveis, exceto se flag "custo indireto" estiver ativo
			Dim dcDadosCC = ContasBD.GetDcContaDados(AnoLetivo)
			' If GetDcContaDados returns an empty dictionary, the loop adds nothing and the list
			' goes straight from 942995 to 96.
			For Each Prefixo In dcDadosCC.Keys
				Dim Conta = dcDadosCC(Prefixo)
				' All three tests must pass. An account 95103 with Ativa False and CustoIndireto
				' False is added. The same account with Ativa True, or with CustoIndireto True, is
				' skipped, and so is an inactive 96103. The prefix test is on the code text, so 95
				' and 951 themselves can pass too.
				If Not Conta.Ativa AndAlso Conta.Conta.StartsWith("95") AndAlso Not Conta.CustoIndireto Then
					' Records are added in the order the dictionary enumerates its keys. Nothing
					' here checks for repeated codes, so two records carrying the same Conta both
					' end up in the list.
					Contas.Add(New InfoNivel(Conta.Conta, Conta.Descricao))
				End If
			Next
		End If

		' Group 96 is added after the 95 block in both branches, so its place in the list does not
		' depend on the school year.
		Contas.Add(New InfoNivel("96", "Custos de projetos e outras atividades"))
		Contas.Add(New InfoNivel("961", "Projetos e outras atividades"))
		' 961 repeats the 941 pattern: service 96101 is followed by 961011 to 961015, one per
		' level.
		Contas.Add(New InfoNivel("96101", "Desporto escolar"))
		Contas.Add(New InfoNivel("961011", "Desporto escolar - Pré-escolar"))
		Contas.Add(New InfoNivel("961012", "Desporto escolar - 1º ciclo"))
		Contas.Add(New InfoNivel("961013", "Desporto escolar - 2º ciclo"))
		Contas.Add(New InfoNivel("961014", "Desporto escolar - 3º ciclo"))
		Contas.Add(New InfoNivel("961015", "Desporto escolar - Secundário"))

		Contas.Add(New InfoNivel("96102", "Projetos e atividades na área da saúde"))
		Contas.Add(New InfoNivel("961021", "Projetos e atividades na área da saúde - Pré-escolar"))
		Contas.Add(New InfoNivel("961022", "Projetos e atividades na área da saúde - 1º ciclo"))
		Contas.Add(New InfoNivel("961023", "Projetos e atividades na área da saúde - 2º ciclo"))
		Contas.Add(New InfoNivel("961024", "Projetos e atividades na área da saúde - 3º ciclo"))
		Contas.Add(New InfoNivel("961025", "Projetos e atividades na área da saúde - Secundário"))

		Contas.Add(New InfoNivel("96103", "Projetos e atividades culturais"))
		Contas.Add(New InfoNivel("961031", "Projetos e atividades culturais - Pré-escolar"))
		Contas.Add(New InfoNivel("961032", "Projetos e atividades culturais - 1º ciclo"))
		Contas.Add(New InfoNivel("961033", "Projetos e atividades culturais - 2º ciclo"))
		Contas.Add(New InfoNivel("961034", "Projetos e atividades culturais - 3º ciclo"))
		Contas.Add(New InfoNivel("961035", "Projetos e atividades culturais - Secundário"))

		Contas.Add(New InfoNivel("96104", "Projetos e outras atividades desportivas"))
		Contas.Add(New InfoNivel("961041", "Projetos e outras atividades desportivas - Pré-escolar"))
		Contas.Add(New InfoNivel("961042", "Projetos e outras atividades desportivas - 1º ciclo"))
		Contas.Add(New InfoNivel("961043", "Projetos e outras atividades desportivas - 2º ciclo"))
		Contas.Add(New InfoNivel("961044", "Projetos e outras atividades desportivas - 3º ciclo"))
		Contas.Add(New InfoNivel("961045", "Projetos e outras atividades desportivas - Secundário"))

		Contas.Add(New InfoNivel("96105", "Projetos e atividades na área do ambiente"))
		Contas.Add(New InfoNivel("961051", "Projetos e atividades na área do ambiente - Pré-escolar"))
		Contas.Add(New InfoNivel("961052", "Projetos e atividades na área do ambiente - 1º ciclo"))
		Contas.Add(New InfoNivel("961053", "Projetos e atividades na área do ambiente - 2º ciclo"))
		Contas.Add(New InfoNivel("961054", "Projetos e atividades na área do ambiente - 3º ciclo"))
		Contas.Add(New InfoNivel("961055", "Projetos e atividades na área do ambiente - Secundário"))

		Contas.Add(New InfoNivel("96106", "Projetos e atividades na área das TIC"))
		Contas.Add(New InfoNivel("961061", "Projetos e atividades na área das TIC - Pré-escolar"))
		Contas.Add(New InfoNivel("961062", "Projetos e atividades na área das TIC - 1º ciclo"))
		Contas.Add(New InfoNivel("961063", "Projetos e atividades na área das TIC - 2º ciclo"))
		Contas.Add(New InfoNivel("961064", "Projetos e atividades na área das TIC - 3º ciclo"))
		Contas.Add(New InfoNivel("961065", "Projetos e atividades na área das TIC - Secundário"))

		Contas.Add(New InfoNivel("96107", "Projetos e atividades de intercâmbio - Portugal"))
		Contas.Add(New InfoNivel("961071", "Projetos e atividades de intercâmbio - Portugal - Pré-escolar"))
		Contas.Add(New InfoNivel("961072", "Projetos e atividades de intercâmbio - Portugal - 1º ciclo"))
		Contas.Add(New InfoNivel("961073", "Projetos e atividades de intercâmbio - Portugal - 2º ciclo"))
		Contas.Add(New InfoNivel("961074", "Projetos e atividades de intercâmbio - Portugal - 3º ciclo"))
		Contas.Add(New InfoNivel("961075", "Projetos e atividades de intercâmbio - Portugal - Secundário"))

		Contas.Add(New InfoNivel("96108", "Projetos e atividades de intercâmbio - Estrangeiro"))
		Contas.Add(New InfoNivel("961081", "Projetos e atividades de intercâmbio - Estrangeiro - Pré-escolar"))
		Contas.Add(New InfoNivel("961082", "Projetos e atividades de intercâmbio - Estrangeiro - 1º ciclo"))
		Contas.Add(New InfoNivel("961083", "Projetos e atividades de intercâmbio - Estrangeiro - 2º ciclo"))
		Contas.Add(New InfoNivel("961084", "Projetos e atividades de intercâmbio - Estrangeiro - 3º ciclo"))
		Contas.Add(New InfoNivel("961085", "Projetos e atividades de intercâmbio - Estrangeiro - Secundário"))

		Contas.Add(New InfoNivel("96109", "Orçamento participativo"))
		Contas.Add(New InfoNivel("961091", "Orçamento participativo - Pré-escolar"))
		Contas.Add(New InfoNivel("961092", "Orçamento participativo - 1º ciclo"))
		Contas.Add(New InfoNivel("961093", "Orçamento participativo - 2º ciclo"))
		Contas.Add(New InfoNivel("961094", "Orçamento participativo - 3º ciclo"))
		Contas.Add(New InfoNivel("961095", "Orçamento participativo - Secundário"))

		' 96199 is the last 961 service. Its level accounts 961991 to 961995 close group 96 before
		' 99 starts.
		Contas.Add(New InfoNivel("96199", "Outros custos com projetos e atividades não identificados"))
		Contas.Add(New InfoNivel("961991", "Outros custos com projetos e atividades não identificados - Pré-escolar"))
		Contas.Add(New InfoNivel("961992", "Outros custos com projetos e atividades não identificados - 1º ciclo"))
		Contas.Add(New InfoNivel("961993", "Outros custos com projetos e atividades não identificados - 2º ciclo"))
		Contas.Add(New InfoNivel("961994", "Outros custos com projetos e atividades não identificados - 3º ciclo"))
		Contas.Add(New InfoNivel("961995", "Outros custos com projetos e atividades não identificados - Secundário"))

		' Group 99 differs from 94 and 96. The level digit is appended to the four-digit 9912,
		' giving five-digit codes 99121 to 99125, while 9911 gets no level children.
		Contas.Add(New InfoNivel("99", "Custos não imputados"))
		Contas.Add(New InfoNivel("991", "Custos não imputados"))
		Contas.Add(New InfoNivel("9911", "Ensino de Português no estrangeiro"))
		Contas.Add(New InfoNivel("9912", "Outros custos não imputados"))
		Contas.Add(New InfoNivel("99121", "Custos não imputados - Pré-escolar"))
		Contas.Add(New InfoNivel("99122", "Custos não imputados - 1º ciclo"))
		Contas.Add(New InfoNivel("99123", "Custos não imputados - 2º ciclo"))
		Contas.Add(New InfoNivel("99124", "Custos não imputados - 3º ciclo"))
		Contas.Add(New InfoNivel("99125", "Custos não imputados - Secundário"))

		' A new list is built on every call. AnoLetivo affects only the 95 block. All other
		' entries are identical for every year.
		Return Contas
	End Function


	''' <summary>
	''' Carrega dados de niveis a mostrar em acordo com parametros selecionados
	''' </summary>
	''' <param name="AnoLetivo"></param>
	''' <param name="DadosNivel1"></param>
	''' <param name="DadosNivel2"></param>
	''' <param name="DadosNivel3"></param>
	''' <param name="DadosNivel4"></param>
	''' <param name="DadosNivel5"></param>
	''' <param name="TemInovarAlunos"></param>
	''' <param name="TemInovarProfissional"></param>
	''' <param name="TemEFA"></param>
	''' <param name="TemRecorrente"></param>
	Public Sub CarregaDadosNiveis(ByVal AnoLetivo As Integer, ByRef DadosNivel1 As List(Of InfoNivel), ByRef DadosNivel2 As List(Of InfoNivel), ByRef DadosNivel3 As List(Of InfoNivel), ByRef DadosNivel4 As List(Of InfoNivel), ByRef DadosNivel5 As List(Of InfoNivel), TemInovarAlunos As Boolean, TemInovarProfissional As Boolean, TemEFA As Boolean, TemRecorrente As Boolean)
		' Niveis is computed once per call from the school year and the four product flags. The
		' first three helpers below share it.
		Dim Niveis = New EscolaService().DaNiveisEnsinoEmUsoNoAno(AnoLetivo, True, TemInovarAlunos, TemInovarProfissional, TemRecorrente, TemEFA)

		' Se faltarem valores iniciais
		If DadosNivel1 Is Nothing Then DadosNivel1 = DevDadosNivel1()
		If DadosNivel2 Is Nothing Then DadosNivel2 = New List(Of InfoNivel)
		If DadosNivel3 Is Nothing Then DadosNivel3 = New List(Of InfoNivel)
		If DadosNivel4 Is Nothing Then DadosNivel4 = New List(Of InfoNivel)
		If DadosNivel5 Is Nothing Then DadosNivel5 = New List(Of InfoNivel)

		' The six helpers run in this fixed sequence on the same five list objects, so whatever
		' one of them leaves in a list is there when the next one runs. Changing the sequence may
		' change what each helper finds in the lists.
		DevDadosNiveisAtividadePrincipalEnsino(AnoLetivo, DadosNivel1, DadosNivel2, DadosNivel3, DadosNivel4, DadosNivel5, Niveis, TemInovarAlunos, TemInovarProfissional, TemEFA, TemRecorrente)
		DevDadosNiveisApoioUtAux(AnoLetivo, DadosNivel1, DadosNivel2, DadosNivel3, DadosNivel4, DadosNivel5, Niveis, TemInovarAlunos, TemInovarProfissional, TemEFA, TemRecorrente)
		DevDadosNiveisApoioUt(AnoLetivo, DadosNivel1, DadosNivel2, DadosNivel3, DadosNivel4, DadosNivel5, Niveis, TemInovarAlunos, TemInovarProfissional, TemEFA, TemRecorrente)
		' The ASE helper is the only one given neither Niveis nor the product flags. It works from
		' the school year and the five lists alone.
		DevDadosNiveisASE(AnoLetivo, DadosNivel1, DadosNivel2, DadosNivel3, DadosNivel4, DadosNivel5)
		' The last two helpers receive the product flags but not Niveis, so the level set computed
		' above does not reach them.
		DevDadosNiveisPojectosOutrasAtividades(AnoLetivo, DadosNivel1, DadosNivel2, DadosNivel3, DadosNivel4, DadosNivel5, TemInovarAlunos, TemInovarProfissional, TemEFA, TemRecorrente)
		DevDadosNiveisCustosNaoImputados(AnoLetivo, DadosNivel1, DadosNivel2, DadosNivel3, DadosNivel4, DadosNivel5, TemInovarAlunos, TemInovarProfissional, TemEFA, TemRecorrente)
	End Sub

#End Region

End Class
End Namespace
