' Produces the budgetary entries, on accounts starting with 0, that close commitments and
' uncollected-revenue settlements at year end and reopen them in the next year, plus the entries
' for a column-5 revenue entry. Each builder finds source entries by account prefix and
' deep-clones them. It clears each clone's key, reversal link and number, dates it, and then swaps
' or keeps the debit and credit sides. The transition methods first create new-year entries
' through SNCCompromissoService, pass them to the commitment-closing method, and only then filter
' and merge both sets. GetLancamentosLiquidacoes reads back entries by the _TipoEncerrAbertura
' codes set here.
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Collections

Namespace DAL
Public Class ContasEncerramentoOrcamentalService2020

	''' <summary>
	''' Returns two entries from one source. The second is a reversal of LancCopiar on its own
	''' account. The first clones that reversal with the sides swapped back, so it carries
	''' LancCopiar's original amounts, moved to an account whose first IniciaisLancamento.Length
	''' characters become IniciaisContaAdicionar. No type codes are set here;
	''' ProcessaLancamentosEncerramentoCompromissos sets them afterwards.
	''' </summary>
	Private Function CriaLancamentosCompromisso(ByVal LancCopiar As DALDTOs.DTOLancamentoContaPOC, ByVal DataLancamento As Date, ByVal IniciaisLancamento As String, ByVal IniciaisContaAdicionar As String) As List(Of DALDTOs.DTOLancamentoContaPOC)
		Dim Lancamentos = New List(Of DALDTOs.DTOLancamentoContaPOC)

		Dim LancCriado = LancCopiar.DeepClone

		LancCriado._AnulacaoDePK = 0
		LancCriado._PKLancamentoConta = 0
		LancCriado._NumeroLancamento = -1
		LancCriado._DataLancamento = DataLancamento
		LancCriado._ValorDebito = LancCopiar._ValorCredito
		LancCriado._ValorCredito = LancCopiar._ValorDebito
		LancCriado._DataCriacaoRegisto = Date.Now

		Dim LancAdicionar = LancCriado.DeepClone

		LancAdicionar._ValorDebito = LancCriado._ValorCredito
		LancAdicionar._ValorCredito = LancCriado._ValorDebito
		' Only the length of IniciaisLancamento is used, not its content. Example: "02611234" with
		' "0261" and "0263" takes Mid from position 5, "1234", giving "02631234". The over-long
		' length argument just returns the rest of the string.
		LancAdicionar._ContaPOC = IniciaisContaAdicionar & Mid(LancCriado._ContaPOC, IniciaisLancamento.Length + 1, LancCriado._ContaPOC.Length)

		Lancamentos.Add(LancAdicionar)
		Lancamentos.Add(LancCriado)

		Return Lancamentos
	End Function
	''' <summary>
	''' Returns a single reversal with the same account and fields as LancCopiar, debit and
	''' credit exchanged and the closing type set.
	''' </summary>
	Private Function CriaLancamentoCompromisso(ByVal LancCopiar As DALDTOs.DTOLancamentoContaPOC, ByVal DataLancamento As Date) As DALDTOs.DTOLancamentoContaPOC

		Dim LancCriado = LancCopiar.DeepClone

		LancCriado._AnulacaoDePK = 0
		LancCriado._PKLancamentoConta = 0
		LancCriado._NumeroLancamento = -1
		LancCriado._DataLancamento = DataLancamento
		LancCriado._ValorDebito = LancCopiar._ValorCredito
		LancCriado._ValorCredito = LancCopiar._ValorDebito
		LancCriado._DataCriacaoRegisto = Date.Now
		' _CodigoTipoLancamento stays as copied from the source, which decides whether the
		' transition methods keep this reversal.
		LancCriado._TipoEncerrAbertura = TipoEncerramentoAbertura.COMPROMENCERRAMENTO.Codigo

		Return LancCriado
	End Function


	''' <summary>
	''' Builds the commitment-closing entries for charge IdEnc. Entries are loaded from
	''' ContasService, using the SASE query when RegistoASE is set, only if LancExistentes is
	''' Nothing; otherwise AnoEncerramento is unused. Only the first entry per prefix is used. The
	''' chain stops at the first missing prefix and returns what it has: none without 0252 or 0261.
	''' Without ComObrigacao it returns four. With ComObrigacao it returns two if 0262 is missing,
	''' three if 0271 is missing, or eight.
	''' </summary>
	Public Function ProcessaLancamentosEncerramentoCompromissos(ByVal AnoEncerramento As Integer, ByVal DataLancamento As Date, ByVal IdEnc As Integer, ByVal RegistoASE As Boolean, ByVal ComObrigacao As Boolean, ByVal LancExistentes As List(Of ContabilidadeDAL.DALDTOs.DTOLancamentoContaPOC)) As List(Of DALDTOs.DTOLancamentoContaPOC)

		Dim LancAdicionar As New List(Of ContabilidadeDAL.DALDTOs.DTOLancamentoContaPOC)
		Dim serv As New ContasService


		If LancExistentes Is Nothing Then
			LancExistentes = New List(Of DALDTOs.DTOLancamentoContaPOC)
			If RegistoASE = True Then
				LancExistentes = serv.GetLancamentoContaPOC_Encargos_SASE(IdEnc, AnoEncerramento)
			Else
				LancExistentes = serv.GetLancamentoContaPOC_Encargos(IdEnc, AnoEncerramento)
			End If
		End If

		' The searches run on this result, reassigned to the ByVal parameter, so the caller's own
		' list reference is untouched.
		LancExistentes = ContabilidadeDAL.DAL.ContasService.GetLancamentosSemAnulacoes(LancExistentes)


		Dim LancamentoCompromisso As DALDTOs.DTOLancamentoContaPOC = LancExistentes.Find(Function(x) Left(x._ContaPOC, 4) = "0252")
		If LancamentoCompromisso Is Nothing Then Return LancAdicionar

		Dim Lanc0261 As DALDTOs.DTOLancamentoContaPOC = LancExistentes.Find(Function(x) Left(x._ContaPOC, 4) = "0261")

		If Lanc0261 Is Nothing Then Return LancAdicionar
		Dim LancCriadoComp As DALDTOs.DTOLancamentoContaPOC = CriaLancamentoCompromisso(LancamentoCompromisso, DataLancamento)

		LancAdicionar.Add(LancCriadoComp)

		Dim LancCriado0261 As DALDTOs.DTOLancamentoContaPOC = CriaLancamentoCompromisso(Lanc0261, DataLancamento)

		LancAdicionar.Add(LancCriado0261)

		If ComObrigacao = True Then

			Dim Lanc0262 As DALDTOs.DTOLancamentoContaPOC = LancExistentes.Find(Function(x) Left(x._ContaPOC, 4) = "0262")
			If Lanc0262 Is Nothing Then Return LancAdicionar

			LancAdicionar.Add(CriaLancamentoCompromisso(Lanc0262, DataLancamento))

			Dim Lanc0271 As DALDTOs.DTOLancamentoContaPOC = LancExistentes.Find(Function(x) Left(x._ContaPOC, 4) = "0271")
			If Lanc0271 Is Nothing Then Return LancAdicionar

			LancAdicionar.Add(CriaLancamentoCompromisso(Lanc0271, DataLancamento))

			' Pairs come from the 0261 and 0271 source entries themselves, not from their
			' reversals.
			Dim Lanc0263 As List(Of DALDTOs.DTOLancamentoContaPOC) = CriaLancamentosCompromisso(Lanc0261, DataLancamento, "0261", "0263")

			Dim Lanc0273 As List(Of DALDTOs.DTOLancamentoContaPOC) = CriaLancamentosCompromisso(Lanc0271, DataLancamento, "0271", "0273")

			' These codes drive the merge in the transition methods: the 0263 pair is picked by
			' COMPROMENCERRAMENTOREQ and put first, and the 0273 pair is picked by
			' COMPROMENCERRAMENTO and put last.
			Lanc0263.ForEach(Sub(x) x._CodigoTipoLancamento = OrigemLancamento.COMPROMENCERRAMENTOREQ.NomeReduzido)
			Lanc0273.ForEach(Sub(x) x._CodigoTipoLancamento = TipoEncerramentoAbertura.COMPROMENCERRAMENTO.Codigo)

			LancAdicionar.AddRange(Lanc0263)
			LancAdicionar.AddRange(Lanc0273)
		Else

			Dim Lanc0263 As List(Of DALDTOs.DTOLancamentoContaPOC) = CriaLancamentosCompromisso(Lanc0261, DataLancamento, "0261", "0263")
			Lanc0263.ForEach(Sub(x) x._CodigoTipoLancamento = OrigemLancamento.COMPROMENCERRAMENTOREQ.NomeReduzido)
			LancAdicionar.AddRange(Lanc0263)

		End If

		' Reached only without an early return; the reversals already hold this code, so the loop
		' matters for both entries of each pair.
		For Each lanc As DALDTOs.DTOLancamentoContaPOC In LancAdicionar
			lanc._TipoEncerrAbertura = TipoEncerramentoAbertura.COMPROMENCERRAMENTO.Codigo
		Next

		Return LancAdicionar


	End Function
	''' <summary>
	''' Creates the new-year entries for a charge, regular or SASE, and builds the closing from that
	''' same list rather than from the database. The result holds the closing entries coded
	''' COMPROMENCERRAMENTOREQ, then the filtered new-year entries, then the closing entries coded
	''' COMPROMENCERRAMENTO. Without ComObrigacao only the COMPROMENCERRAMENTOREQ entries remain,
	''' which also drops the new-year entries.
	''' </summary>
	Public Function ProcessaLancamentosTransicaoCompromissos(ByVal IdEscola As Integer, ByVal IdEncargo As Integer, ByVal FkFolio As Integer, ByVal FF As String, ByVal Atividade As String, ByVal FkClassificacao As Integer, ByVal ClassifEconomica As String, ByVal AnoEconomico As Integer, ByVal DataLancamento As Date, ByVal Valor As Double, ByVal FkSetor As Integer, ByVal FkFornecedor As Integer, ByVal FKPessoalFornecedor As Integer, ByVal FKAlunoFornecedor As Integer, ByVal RegistoASE As Boolean, ByVal ComObrigacao As Boolean, ByVal DescricaoLanc As String, ByVal Conta3_4_6 As String) As List(Of DALDTOs.DTOLancamentoContaPOC)


		Dim NovosLancamentosAno As List(Of DALDTOs.DTOLancamentoContaPOC) = New List(Of DALDTOs.DTOLancamentoContaPOC)
		Dim ServLancCompromisso As New SNCCompromissoService

		' The SASE path needs the supplier NIF from FornecedoresService. Both paths take the year
		' from DataLancamento, not AnoEconomico.
		If RegistoASE = False Then
			NovosLancamentosAno = ServLancCompromisso.CreateLancamentoPOC_Encargos(DataLancamento.Year, IdEscola, IdEncargo, FkFolio, FkClassificacao, ClassifEconomica, DataLancamento, FkFornecedor, FKPessoalFornecedor, FKAlunoFornecedor, Nothing, Valor, DescricaoLanc, Valor, Conta3_4_6)
		Else
			Dim ForServ As New InovarServices.SASE.FornecedoresService
			Dim FornASE = ForServ.GetDadosFornecedor(FkFornecedor)

			NovosLancamentosAno = ServLancCompromisso.CreateLancamentoPOC_Encargos_SASE(DataLancamento.Year, IdEscola, IdEncargo, ClassifEconomica, DataLancamento, FF, Atividade, DescricaoLanc, Valor, FkSetor, FornASE.NIF_Fornecedor, FkClassificacao, Conta3_4_6)
		End If
		' Must precede the RemoveAll calls, because the second one drops the 0-prefixed accounts
		' the closing searches. The closing entries sit in their own list, so filtering does not
		' remove them.
		Dim LancamentosAnoEncerrados = ProcessaLancamentosEncerramentoCompromissos(AnoEconomico, DataLancamento, IdEncargo, RegistoASE, ComObrigacao, NovosLancamentosAno)

		' Drops RDF and RDFTRANSFARM entries, then keeps accounts whose first character is 2, 3, 4
		' or 6; e.g. "0261..." goes and "62..." stays.
		NovosLancamentosAno.RemoveAll(Function(x) IsIn(x._CodigoTipoLancamento, OrigemLancamento.RDF.NomeReduzido, OrigemLancamento.RDFTRANSFARM.NomeReduzido))
		NovosLancamentosAno.RemoveAll(Function(x) Not IsIn(Left(x._ContaPOC, 1), "2", "3", "4", "6"))

		' FindAll returns a new list, so the AddRange calls leave LancamentosAnoEncerrados
		' unchanged. Reversals appear only if their copied code equals one of the two codes.
		Dim NovosLancamentosOuAberturas = LancamentosAnoEncerrados.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.COMPROMENCERRAMENTOREQ.NomeReduzido)
		NovosLancamentosOuAberturas.AddRange(NovosLancamentosAno)
		NovosLancamentosOuAberturas.AddRange(LancamentosAnoEncerrados.FindAll(Function(y) y._CodigoTipoLancamento = TipoEncerramentoAbertura.COMPROMENCERRAMENTO.Codigo))

		If ComObrigacao = False Then
			NovosLancamentosOuAberturas.RemoveAll(Function(x) x._CodigoTipoLancamento <> OrigemLancamento.COMPROMENCERRAMENTOREQ.NomeReduzido)
		End If

		Return NovosLancamentosOuAberturas


	End Function

	''' <summary>
	''' Same flow as ProcessaLancamentosTransicaoCompromissos for a charge with withholding.
	''' Creation also takes the taxable value, retention value and RetencaoDividas, and uses
	''' AnoEconomico as the year. The filters, merge order and ComObrigacao rule are identical.
	''' </summary>
	Public Function ProcessaLancamentosTransicaoCompromissosIRS(ByVal IdEscola As Integer, ByVal IdEncargo As Integer, ByVal FkFolio As Integer, ByVal FF As String, ByVal Atividade As String, ByVal FkClassificacao As Integer, ByVal ClassifEconomica As String, ByVal AnoEconomico As Integer, ByVal DataLancamento As Date, ByVal Valor As Double, ByVal FkSetor As Integer, ByVal FkFornecedor As Integer, ByVal FKPessoalFornecedor As Integer, ByVal FKAlunoFornecedor As Integer, ByVal RetencaoDividas As Boolean, ByVal ValorRetencao As Double, ByVal ValorTributavel As Double, ByVal RegistoASE As Boolean, ByVal ComObrigacao As Boolean, ByVal DescricaoLanc As String, ByVal Conta3_4_6 As String) As List(Of DALDTOs.DTOLancamentoContaPOC)


		Dim NovosLancamentosAno As List(Of DALDTOs.DTOLancamentoContaPOC) = New List(Of DALDTOs.DTOLancamentoContaPOC)
		Dim ServLancCompromisso As New SNCCompromissoService

		If RegistoASE = False Then
			NovosLancamentosAno = ServLancCompromisso.CreateLancamentoPOC_Encargos_IRS(AnoEconomico, IdEscola, IdEncargo, FkFolio, ClassifEconomica, Valor, DataLancamento, FkFornecedor, FKPessoalFornecedor, FKAlunoFornecedor, Nothing, ValorTributavel, ValorRetencao, DescricaoLanc, FkClassificacao, RetencaoDividas, Conta3_4_6, "")
		Else
			Dim ForServ As New InovarServices.SASE.FornecedoresService
			Dim FornASE = ForServ.GetDadosFornecedor(FkFornecedor)
			NovosLancamentosAno = ServLancCompromisso.CreateLancamentoPOC_Encargos_IRS_ASE(AnoEconomico, IdEscola, IdEncargo, FF, ClassifEconomica, Valor, DataLancamento, FornASE.NIF_Fornecedor, FkSetor, Atividade, DescricaoLanc, FkClassificacao, RetencaoDividas, Conta3_4_6, ValorRetencao, "")
		End If

		Dim LancamentosAnoEncerrados = ProcessaLancamentosEncerramentoCompromissos(AnoEconomico, DataLancamento, IdEncargo, RegistoASE, ComObrigacao, NovosLancamentosAno)
		NovosLancamentosAno.RemoveAll(Function(x) IsIn(x._CodigoTipoLancamento, OrigemLancamento.RDF.NomeReduzido, OrigemLancamento.RDFTRANSFARM.NomeReduzido))
		NovosLancamentosAno.RemoveAll(Function(x) Not IsIn(Left(x._ContaPOC, 1), "2", "3", "4", "6"))

		Dim NovosLancamentosOuAberturas = LancamentosAnoEncerrados.FindAll(Function(x) x._CodigoTipoLancamento = OrigemLancamento.COMPROMENCERRAMENTOREQ.NomeReduzido)
		NovosLancamentosOuAberturas.AddRange(NovosLancamentosAno)
		NovosLancamentosOuAberturas.AddRange(LancamentosAnoEncerrados.FindAll(Function(y) y._CodigoTipoLancamento = TipoEncerramentoAbertura.COMPROMENCERRAMENTO.Codigo))

		If ComObrigacao = False Then
			NovosLancamentosOuAberturas.RemoveAll(Function(x) x._CodigoTipoLancamento <> OrigemLancamento.COMPROMENCERRAMENTOREQ.NomeReduzido)
		End If

		Return NovosLancamentosOuAberturas


	End Function


	''' <summary>
	''' Builds the opening entries of a commitment carried into the new year under charge
	''' IdEncNovoRegisto. Only the DTO selected by RegistoASE is read and must not be Nothing:
	''' EncASE, with the supplier NIF looked up, or Enc. Amounts come from Valor_TotalComIva.
	''' </summary>
	Public Function ProcessaLancamentosAberturaCompromisso(ByVal IdEscola As Integer, ByVal Enc As DALDTOs.DTOEncargo, ByVal EncASE As InovarServices.DALDTOsSASE.DTOEncargo, ByVal IdEncNovoRegisto As Integer, ByVal DataLancamento As Date, ByVal RegistoASE As Boolean, ByVal ComObrigacao As Boolean, ByVal DescricaoLanc As String, ByVal Conta As String) As List(Of DALDTOs.DTOLancamentoContaPOC)

		Dim NovosLancamentos As List(Of DALDTOs.DTOLancamentoContaPOC) = New List(Of DALDTOs.DTOLancamentoContaPOC)
		Dim ServLancCompromisso As New SNCCompromissoService

		If RegistoASE = True Then
			Dim ForServ As New InovarServices.SASE.FornecedoresService
			Dim FornASE = ForServ.GetDadosFornecedor(EncASE.FK_Fornecedor)

			NovosLancamentos = ServLancCompromisso.CreateLancamentoPOC_Encargos_SASE(DataLancamento.Year, IdEscola, IdEncNovoRegisto, EncASE.ClEconomica, DataLancamento, EncASE.FF, EncASE.Atividade, DescricaoLanc, EncASE.Valor_TotalComIva, EncASE.FK_Setor, FornASE.NIF_Fornecedor, EncASE.FKClEconomica, Conta)
		Else
			NovosLancamentos = ServLancCompromisso.CreateLancamentoPOC_Encargos(DataLancamento.Year, IdEscola, IdEncNovoRegisto, Enc.FK_Folio, Enc.FK_ClassificacaoEconomica, Enc.Classificacao_Economica, DataLancamento, Enc.FK_Fornecedor, Enc.FK_PessoalFornecedor, Enc.FK_AlunoFornecedor, Nothing, Enc.Valor_TotalComIva, DescricaoLanc, Enc.Valor_TotalComIva, Conta)
		End If

		' Keeps the same four prefixes the closing reverses; e.g. "02631..." is dropped.
		NovosLancamentos.RemoveAll(Function(x) Not IsIn(Left(x._ContaPOC, 4), "0252", "0261", "0262", "0271"))

		If ComObrigacao = False Then
			NovosLancamentos.RemoveAll(Function(x) x._CodigoTipoLancamento <> OrigemLancamento.RDFRELNEC.NomeReduzido)
		End If
		For Each Lanc In NovosLancamentos
			Lanc._TipoEncerrAbertura = TipoEncerramentoAbertura.COMPROMABERTURA.Codigo
		Next
		Return NovosLancamentos

	End Function

	''' <summary>
	''' Closes a settlement using the first entry starting with 015 (the forecast) and the first
	''' starting with 014; if either is missing, the list is empty. All four entries share the
	''' forecast clone's fields and carry LIQUIDACAOENCERRAMENTO in both codes. Example, forecast
	''' "01521" at credit 100: a reversal on "01521" at debit 100, a copy on "01541" at credit 100,
	''' a reversal on "01511" at debit 100, and the 014 entry reversed.
	''' </summary>
	Public Function ProcessaLancamentosEncerramentoLiquidacao(ByVal LancamentosAnoEncerramento As List(Of DALDTOs.DTOLancamentoContaPOC), ByVal DataLancamento As Date) As List(Of DALDTOs.DTOLancamentoContaPOC)

		Dim LancAdicionar As New List(Of ContabilidadeDAL.DALDTOs.DTOLancamentoContaPOC)

		Dim servLiq As New ReceitaNaoCobradaService

		Dim LancamentoPrevisao As DALDTOs.DTOLancamentoContaPOC = LancamentosAnoEncerramento.Find(Function(x) Left(x._ContaPOC, 3) = "015")
		If LancamentoPrevisao Is Nothing Then Return LancAdicionar

		Dim Lanc0151 As DALDTOs.DTOLancamentoContaPOC = LancamentosAnoEncerramento.Find(Function(x) Left(x._ContaPOC, 3) = "014")
		If Lanc0151 Is Nothing Then Return LancAdicionar

		Dim LancCriado0151 As DALDTOs.DTOLancamentoContaPOC = LancamentoPrevisao.DeepClone

		LancCriado0151._AnulacaoDePK = 0
		LancCriado0151._PKLancamentoConta = 0
		LancCriado0151._NumeroLancamento = -1
		LancCriado0151._DataLancamento = DataLancamento
		LancCriado0151._ValorDebito = LancamentoPrevisao._ValorCredito
		LancCriado0151._ValorCredito = LancamentoPrevisao._ValorDebito
		LancCriado0151._DataCriacaoRegisto = Date.Now
		LancCriado0151._CodigoTipoLancamento = TipoEncerramentoAbertura.LIQUIDACAOENCERRAMENTO.Codigo
		LancCriado0151._TipoEncerrAbertura = TipoEncerramentoAbertura.LIQUIDACAOENCERRAMENTO.Codigo

		Dim LancAdicionar0151 As DALDTOs.DTOLancamentoContaPOC = LancCriado0151.DeepClone

		LancAdicionar0151._ValorDebito = Lanc0151._ValorCredito
		LancAdicionar0151._ValorCredito = Lanc0151._ValorDebito
		' "014" plus the characters from position 4 rebuilds the 014 entry's own account; only its
		' amounts come from it, and its other fields come from the forecast clone.
		LancAdicionar0151._ContaPOC = "014" & Mid(Lanc0151._ContaPOC, 4, Lanc0151._ContaPOC.Length)
		LancAdicionar0151._CodigoTipoLancamento = TipoEncerramentoAbertura.LIQUIDACAOENCERRAMENTO.Codigo
		LancAdicionar0151._TipoEncerrAbertura = TipoEncerramentoAbertura.LIQUIDACAOENCERRAMENTO.Codigo

		' Unreversed forecast sides moved to 0154; Mid from 5 keeps the account suffix.
		Dim LancAdicionar0152 As DALDTOs.DTOLancamentoContaPOC = LancCriado0151.DeepClone
		LancAdicionar0152._ValorDebito = LancamentoPrevisao._ValorDebito
		LancAdicionar0152._ValorCredito = LancamentoPrevisao._ValorCredito
		LancAdicionar0152._ContaPOC = "0154" & Mid(LancamentoPrevisao._ContaPOC, 5, LancamentoPrevisao._ContaPOC.Length)
		LancAdicionar0152._CodigoTipoLancamento = TipoEncerramentoAbertura.LIQUIDACAOENCERRAMENTO.Codigo
		LancAdicionar0152._TipoEncerrAbertura = TipoEncerramentoAbertura.LIQUIDACAOENCERRAMENTO.Codigo

		' Reversed forecast sides on 0151, the counterpart of the 0154 copy.
		Dim LancAdicionar0153 As DALDTOs.DTOLancamentoContaPOC = LancCriado0151.DeepClone
		LancAdicionar0153._ValorDebito = LancamentoPrevisao._ValorCredito
		LancAdicionar0153._ValorCredito = LancamentoPrevisao._ValorDebito
		LancAdicionar0153._ContaPOC = "0151" & Mid(LancamentoPrevisao._ContaPOC, 5, LancamentoPrevisao._ContaPOC.Length)
		LancAdicionar0153._CodigoTipoLancamento = TipoEncerramentoAbertura.LIQUIDACAOENCERRAMENTO.Codigo
		LancAdicionar0153._TipoEncerrAbertura = TipoEncerramentoAbertura.LIQUIDACAOENCERRAMENTO.Codigo

		LancAdicionar.AddRange({LancCriado0151, LancAdicionar0151, LancAdicionar0152, LancAdicionar0153})

		Return LancAdicionar

	End Function
	''' <summary>
	''' Reopens a settlement linked to IdLiquidacaoNovoRegisto from the same 015 and 014 entries; if
	''' either is missing, the list is empty. It returns two entries with unreversed sides: the
	''' forecast amount on 0151 plus the suffix, and the 014 amount on the 014 entry's own account.
	''' Both carry the rewritten description and LIQUIDACAOABERTURA.
	''' </summary>
	Public Function ProcessaLancamentosAberturaLiquidacao(ByVal LancamentosAnoEncerramento As List(Of DALDTOs.DTOLancamentoContaPOC), ByVal IdLiquidacaoNovoRegisto As Integer, ByVal DataLancamento As Date, ByVal NumLiquidacaoNovo As Integer) As List(Of DALDTOs.DTOLancamentoContaPOC)

		Dim LancAdicionar As New List(Of ContabilidadeDAL.DALDTOs.DTOLancamentoContaPOC)

		Dim LancamentoPrevisao As DALDTOs.DTOLancamentoContaPOC = LancamentosAnoEncerramento.Find(Function(x) Left(x._ContaPOC, 3) = "015")
		If LancamentoPrevisao Is Nothing Then Return LancAdicionar

		Dim Lanc0151 As DALDTOs.DTOLancamentoContaPOC = LancamentosAnoEncerramento.Find(Function(x) Left(x._ContaPOC, 3) = "014")
		If Lanc0151 Is Nothing Then Return LancAdicionar

		' Replaces only the first digit run at a word boundary; e.g. "Liq 12 ref 7" with 57 gives
		' "Liq 57 ref 7". A description with no digits stays as it is. A Nothing description makes
		' Regex.Replace throw.
		Dim pattern As String = "\b(\d+)"
		Dim regex As New System.Text.RegularExpressions.Regex(pattern)
		Dim NewDescription As String = regex.Replace(LancamentoPrevisao._DescricaoLancamento, CStr(NumLiquidacaoNovo), 1)


		Dim Lanc0152 As DALDTOs.DTOLancamentoContaPOC = LancamentoPrevisao.DeepClone
		Lanc0152._AnulacaoDePK = 0
		Lanc0152._PKLancamentoConta = 0
		Lanc0152._NumeroLancamento = -1
		Lanc0152._DataLancamento = DataLancamento
		Lanc0152._ValorDebito = LancamentoPrevisao._ValorDebito
		Lanc0152._ValorCredito = LancamentoPrevisao._ValorCredito
		Lanc0152._FKReceitaNaoCobrada = IdLiquidacaoNovoRegisto
		Lanc0152._DataCriacaoRegisto = Date.Now
		Lanc0152._DescricaoLancamento = NewDescription
		Lanc0152._CodigoTipoLancamento = TipoEncerramentoAbertura.LIQUIDACAOABERTURA.Codigo
		Lanc0152._TipoEncerrAbertura = TipoEncerramentoAbertura.LIQUIDACAOABERTURA.Codigo
		Lanc0152._ContaPOC = "0151" & Mid(LancamentoPrevisao._ContaPOC, 5, LancamentoPrevisao._ContaPOC.Length)

		LancAdicionar.Add(Lanc0152)

		' The clone inherits the new date, link, description and codes; only amounts and account
		' come from the 014 entry.
		Dim Lanc0151_Lanc As DALDTOs.DTOLancamentoContaPOC = Lanc0152.DeepClone
		Lanc0151_Lanc._ValorDebito = Lanc0151._ValorDebito
		Lanc0151_Lanc._ValorCredito = Lanc0151._ValorCredito
		Lanc0151_Lanc._ContaPOC = "014" & Mid(Lanc0151._ContaPOC, 4, Lanc0151._ContaPOC.Length)

		LancAdicionar.Add(Lanc0151_Lanc)

		Return LancAdicionar


	End Function
	''' <summary>
	''' Uses the first entry starting with 015; without one, the list is empty. The first result
	''' keeps that entry's sides on 0172, linked to Receita and coded FCRECCOL5 and
	''' LIQUIDACAOABERTURA. The second mirrors it on 0153 with the sides swapped.
	''' </summary>
	Public Function ProcessaLancamentosEntradaFCofreColuna5(ByVal IdEscola As Integer, ByVal Receita As DALDTOs.DTOReceitaNaoCobrada, ByVal DataLancamento As Date, ByVal LancamentosAnoEncerramento As List(Of ContabilidadeDAL.DALDTOs.DTOLancamentoContaPOC)) As List(Of DALDTOs.DTOLancamentoContaPOC)


		Dim CC67Service As New CC67Service
		Dim ListColuna As List(Of ContabilidadeDAL.DALDTOs.DTOCC67) = CC67Service.GetColuna5(DataLancamento.Year, IdEscola)

		Dim RubricaCC As ContabilidadeDAL.DALDTOs.DTOCC67 = ListColuna.FirstOrDefault(Function(x) x.PK_Coluna = Receita._FKRubricaOrcamental)
		Dim DescRubrica As String = ""
		If RubricaCC Is Nothing = False Then DescRubrica = RubricaCC.Descricao


		' E.g. source "311", rubric "Vendas" and classification "07.01" give "FF-311 » Vendas
		' (07.01)". With no CC67 column-5 match for the rubric, the description is "FF-311 »
		' (07.01)".
		Dim DescricaoLancamento As String = "FF-" & Receita._FonteFinanciamento & " » " & DescRubrica & " (" & Receita._ClassificacaoReceita & ")"

		Dim LancsAdicionar As New List(Of DALDTOs.DTOLancamentoContaPOC)
		Dim LancSNC_0151 As DALDTOs.DTOLancamentoContaPOC = LancamentosAnoEncerramento.Find(Function(x) Left(x._ContaPOC, 3) = "015")

		If LancSNC_0151 Is Nothing = True Then Return LancsAdicionar

		Dim LancSNC_0172 As DALDTOs.DTOLancamentoContaPOC = LancSNC_0151.DeepClone


		LancSNC_0172._AnulacaoDePK = 0
		LancSNC_0172._PKLancamentoConta = 0
		LancSNC_0172._NumeroLancamento = -1
		LancSNC_0172._DataLancamento = DataLancamento
		LancSNC_0172._ValorDebito = LancSNC_0151._ValorDebito
		LancSNC_0172._ValorCredito = LancSNC_0151._ValorCredito
		LancSNC_0172._FKReceitaNaoCobrada = Receita._PKReceitaNaoCobrada
		LancSNC_0172._DataCriacaoRegisto = Date.Now
		LancSNC_0172._DescricaoLancamento = DescricaoLancamento
		LancSNC_0172._CodigoTipoLancamento = OrigemLancamento.FCRECCOL5.NomeReduzido
		LancSNC_0172._TipoEncerrAbertura = TipoEncerramentoAbertura.LIQUIDACAOABERTURA.Codigo
		' The length argument is the clone's account length, still equal to the source's here; Mid
		' returns the suffix from position 5.
		LancSNC_0172._ContaPOC = "0172" & Mid(LancSNC_0151._ContaPOC, 5, LancSNC_0172._ContaPOC.Length)
		LancsAdicionar.Add(LancSNC_0172)

		'Ogrigatório , forcar uma previsao de receita com a conta definida...
		Dim LancSNC_0153 As DALDTOs.DTOLancamentoContaPOC = LancSNC_0172.DeepClone
		LancSNC_0153._ValorDebito = LancSNC_0172._ValorCredito
		LancSNC_0153._ValorCredito = LancSNC_0172._ValorDebito
		LancSNC_0153._ContaPOC = "0153" & Mid(LancSNC_0172._ContaPOC, 5, LancSNC_0172._ContaPOC.Length)
		LancsAdicionar.Add(LancSNC_0153)


		Return LancsAdicionar

	End Function


	''' <summary>
	''' Reads settlement entries posted for a school with DataLancamento between DataInicio and
	''' DataFim, both inclusive. Abertura reads LIQUIDACAOABERTURA in the year after
	''' AnoEconomicoEncerramento; otherwise it reads LIQUIDACAOENCERRAMENTO in that year. For
	''' example, closing year N with Abertura reads year N+1.
	''' </summary>
	Public Function GetLancamentosLiquidacoes(ByVal IdEscola As Integer, ByVal AnoEconomicoEncerramento As Integer, ByVal Abertura As Boolean, ByVal DataInicio As Date, ByVal DataFim As Date) As List(Of DALDTOs.DTOLancamentoContaPOC)

		Dim TipoEncerramentoEncerrAbert = If(Abertura = True, TipoEncerramentoAbertura.LIQUIDACAOABERTURA.Codigo, TipoEncerramentoAbertura.LIQUIDACAOENCERRAMENTO.Codigo)

		Dim ListaCompromissos = New List(Of ContabilidadeDAL.DALDTOs.DTOLancamentoContaPOC)

		Dim AnoEconomicoLanc As Integer = AnoEconomicoEncerramento
		If Abertura Then AnoEconomicoLanc = AnoEconomicoEncerramento + 1

		Dim serv As New ContasService

		Dim listaContasPOC = serv.GetContas(IdEscola, True, AnoEconomicoLanc)

		Dim dic = listaContasPOC.ToDictionary(Of String, String)(Function(x) x.Key, Function(y) y.Value._DescricaoConta)


		' Entries live in a table per economic year, so the table and its field prefix depend on
		' AnoEconomicoLanc.
		Dim Tabella As TabMLancPoc = ContabilidadeDAL.DAL.UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomicoLanc)

		Dim qryStr As String = ContabilidadeDAL.DALContab.DB.Select(Tabella._NomeTabela & ".*").From(Tabella._NomeTabela).BuildSqlStatement

		qryStr &= "WHERE " & Tabella._NomeTabelaPCampos & "AnoEconomico =@Ano AND " & Tabella._NomeTabelaPCampos & "FK_Escola = @IDEscola "

		qryStr &= "AND " & Tabella._NomeTabelaPCampos & "FK_ReceitaNaoCobrada > 0 "
		qryStr &= "AND " & Tabella._NomeTabelaPCampos & "TipoEncerrAbertura =@Codigo "

		' The dates are inserted as text via ToSqlDate, while year, school and code are bound
		' parameters.
		qryStr &= "AND " & Tabella._NomeTabelaPCampos & "DataLancamento BETWEEN " & "'" & DataInicio.ToSqlDate & "' AND " & "'" & DataFim.ToSqlDate & "' "

		Dim dt As DataTable = MilaLia.Core.SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade,
													qryStr,
													MilaLia.Core.SQL.Parameter(Of Integer)("Ano", AnoEconomicoLanc),
													MilaLia.Core.SQL.Parameter(Of Integer)("IDEscola", IdEscola),
													MilaLia.Core.SQL.Parameter(Of String)("Codigo", TipoEncerramentoEncerrAbert))

		For Each row As DataRow In dt.Rows

			ListaCompromissos.Add(serv.BuildDTOLancamentoPOC(dic, row))

		Next

		' Rows come back in ascending key order whatever order the query returns.
		ListaCompromissos = ListaCompromissos.OrderBy(Function(x) x._PKLancamentoConta).ToList
		Return ListaCompromissos
	End Function

End Class
End Namespace
