' Loads the official chart of accounts from XML files packed in a zip that is embedded as a
' resource, turning each DTO element into a DTOContas. The three ReadZip functions open the zip
' from the calling assembly's resources, choose which entries to read from the requested codes or
' prefixes, and pass each entry's stream to one of the two readXmlPlanoContas overloads, which
' filter by prefix or by exact code. From 2025 on, requested codes starting with "0" are served
' from the P0 entries read by ReadZipPlanoContasZeroBase, plus accounts produced by
' DAL.UtilsPlanoContas.BuildContaBase. LimpaCachePlanoContas drops one year from the shared
' DcAnoPlanoContas cache, and LConta holds the fields of one account.
Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports ICSharpCode.SharpZipLib.Zip
Imports ContabilidadeDAL.DALDTOs

Partial Public Class MapeadorPOC_Oficial

	Partial Public Class LConta
		Public Property _ContaPOCOficial As String
		Public Property _Descricao As String
		Public Property _ClassifEconomica As String
		Public Property _ClassifEconomicaAA As String
		Public Property _FonteFinanc As String
		Public Property _Actividade As String
		Public Property _ContaAtiva As Integer
		Public Property _FkSetor As Integer
		Public Property _PCC As String
		Public Property _PCL As String
		Public Property _ContaOficialIGEFE As String
		Public Property _VidaUtilInventario As Double
		Public Property _TipoContaReceitaDespesa As String
		Public Property _RubricaBCL1 As String
		Public Property _RubricaBCL2 As String
		Public Property _RubricaNegativa As Integer

		''' <summary>
		''' Copies each argument into the property of the same name; _FkSetor is not a parameter, so
		''' it keeps 0 unless it is assigned afterwards.
		''' </summary>
		Public Sub New(ContaPOCOficial As String, Descricao As String, ClassifEconomica As String, ClassifEconomicaAA As String, FonteFinanc As String, Actividade As String, ContaAtiva As Integer, PCC As String, PCL As String, ContaOficialIGEFE As String, VidaUtilInventario As Double, TipoContaReceitaDespesa As String, RubricaBCL1 As String, RubricaBCL2 As String, RubricaNegativa As Integer)
			Me._ContaPOCOficial = ContaPOCOficial
			Me._Descricao = Descricao
			Me._ClassifEconomica = ClassifEconomica
			Me._ClassifEconomicaAA = ClassifEconomicaAA
			Me._FonteFinanc = FonteFinanc
			Me._Actividade = Actividade
			Me._ContaAtiva = ContaAtiva
			Me._PCC = PCC
			Me._PCL = PCL
			Me._ContaOficialIGEFE = ContaOficialIGEFE
			Me._VidaUtilInventario = VidaUtilInventario
			Me._TipoContaReceitaDespesa = TipoContaReceitaDespesa
			Me._RubricaBCL1 = RubricaBCL1
			Me._RubricaBCL2 = RubricaBCL2
			Me._RubricaNegativa = RubricaNegativa
		End Sub

	End Class


#Region "Exportação plano contas"

	''' <summary>
	''' Reads every DTO element and keeps those whose Conta starts with any of iniciaisConta, or all
	''' of them when iniciaisConta is Nothing. With pararNaPrimeiraOcorrencia, reading stops after
	''' the record whose Conta equals the first prefix, and that record is still kept if it passes
	''' the filter. The XmlReader is disposed here, but the stream s stays with the caller.
	''' </summary>
	Public Shared Function readXmlPlanoContas(s As Stream, readerSettings As XmlReaderSettings, iniciaisConta As List(Of String), pararNaPrimeiraOcorrencia As Boolean, ano As Integer) As List(Of DTOContas)
		Dim lstContas As New List(Of DTOContas)

		Dim continuar = True
		Using reader As XmlReader = XmlReader.Create(s, readerSettings)

			' AndAlso evaluates ReadToFollowing before continuar, so once continuar is False the
			' reader advances one more time and the loop ends without processing that element.
			Do While reader.ReadToFollowing("DTO") AndAlso continuar
				Dim IDCONTA As String = LeValorXml(reader, "Conta")

				' Only the first prefix is compared, and only by exact equality; with {"62","71"}
				' the loop ends after the DTO whose Conta is exactly "62".
				If pararNaPrimeiraOcorrencia AndAlso (iniciaisConta IsNot Nothing AndAlso iniciaisConta.Count > 0) Then
					Dim ss As String = iniciaisConta.First()
					If IDCONTA = ss Then
						continuar = False
					End If
				End If

				Dim DESCRICAO As String = LeValorXml(reader, "Descr")

				Dim _ativa As String = LeValorXml(reader, "Ativa")

				' Only the text "1" counts as active; "0", an empty value or any other text gives
				' False. RubNeg and CB below follow the same rule.
				Dim ATIVA As Boolean = If(_ativa <> "1", False, True)

				Dim CECONOMICA As String = LeValorXml(reader, "Ce")

				Dim CECONOMICAAA As String = LeValorXml(reader, "CeAA")

				Dim FFINANC As String = LeValorXml(reader, "FF")

				Dim ATIVIDADE As String = LeValorXml(reader, "Ativ")

				Dim vida As String = LeValorXml(reader, "Vida")

				Dim vidaUtil As Double = 0
				' A non-numeric or empty Vida leaves the useful life at 0; a value of "5" becomes
				' 5.0.
				If IsNumeric(vida) Then
					vidaUtil = CDbl(vida)
				End If

				Dim TipoRD As String = LeValorXml(reader, "TipoRD")

				Dim RubricaBCL1 As String = LeValorXml(reader, "BCL1")

				Dim RubricaBCL2 As String = LeValorXml(reader, "BCL2")

				Dim _RubNeg As String = LeValorXml(reader, "RubNeg")
				Dim RubNeg As Boolean = If(_RubNeg <> "1", False, True)

				Dim COIGEFE As String = LeValorXml(reader, "CoIGEFE")

				'Antes de Ano 2025 está tag não estava presente
				Dim CB As Boolean = False
				' The CB tag is looked for only from 2025 on; for earlier years CB stays False.
				If ano >= 2025 Then
					Dim _CB As String = LeValorXml(reader, "CB")
					CB = If(_CB <> "1", False, True)
				End If

				'aqui fazer com iniciaisConta
				If iniciaisConta IsNot Nothing Then
					If IDCONTA.StartsWithAny(iniciaisConta) Then
						' Every account built by these readers gets 0 as its first argument and
						' False as its fifth.
						Dim o As New DTOContas(0, IDCONTA, DESCRICAO, ATIVA, False, CECONOMICA, CECONOMICAAA, FFINANC, ATIVIDADE, vidaUtil, TipoRD, RubricaBCL1, RubricaBCL2, RubNeg, COIGEFE, CB)
						lstContas.Add(o)
					End If
				Else
					Dim o As New DTOContas(0, IDCONTA, DESCRICAO, ATIVA, False, CECONOMICA, CECONOMICAAA, FFINANC, ATIVIDADE, vidaUtil, TipoRD, RubricaBCL1, RubricaBCL2, RubNeg, COIGEFE, CB)
					lstContas.Add(o)
				End If
			Loop

		End Using

		Return lstContas

	End Function

	''' <summary>
	''' Parses records the same way as the prefix overload, but keeps only accounts whose Conta is
	''' exactly in hContas and never stops early. A null or empty set returns an empty list without
	''' creating a reader.
	''' </summary>
	Public Shared Function readXmlPlanoContas(s As Stream, readerSettings As XmlReaderSettings, hContas As HashSet(Of String), ano As Integer) As List(Of DTOContas)
		Dim lstContas As New List(Of DTOContas)
		If hContas Is Nothing OrElse hContas.Count = 0 Then Return lstContas

		Dim continuar = True
		Using reader As XmlReader = XmlReader.Create(s, readerSettings)

			Do While reader.ReadToFollowing("DTO") AndAlso continuar
				Dim IDCONTA As String = LeValorXml(reader, "Conta")

				Dim DESCRICAO As String = LeValorXml(reader, "Descr")

				Dim _ativa As String = LeValorXml(reader, "Ativa")

				Dim ATIVA As Boolean = If(_ativa <> "1", False, True)

				Dim CECONOMICA As String = LeValorXml(reader, "Ce")

				Dim CECONOMICAAA As String = LeValorXml(reader, "CeAA")

				Dim FFINANC As String = LeValorXml(reader, "FF")

				Dim ATIVIDADE As String = LeValorXml(reader, "Ativ")

				Dim vida As String = LeValorXml(reader, "Vida")

				Dim vidaUtil As Double = 0
				If IsNumeric(vida) Then
					vidaUtil = CDbl(vida)
				End If

				Dim TipoRD As String = LeValorXml(reader, "TipoRD")

				Dim RubricaBCL1 As String = LeValorXml(reader, "BCL1")

				Dim RubricaBCL2 As String = LeValorXml(reader, "BCL2")

				Dim _RubNeg As String = LeValorXml(reader, "RubNeg")
				Dim RubNeg As Boolean = If(_RubNeg <> "1", False, True)

				Dim COIGEFE As String = LeValorXml(reader, "CoIGEFE")
				'Antes de Ano 2025 está tag não estava presente
				Dim CB As Boolean = False
				If ano >= 2025 Then
					Dim _CB As String = LeValorXml(reader, "CB")
					CB = If(_CB <> "1", False, True)
				End If

				If hContas.Contains(IDCONTA) Then
					Dim o As New DTOContas(0, IDCONTA, DESCRICAO, ATIVA, False, CECONOMICA, CECONOMICAAA, FFINANC, ATIVIDADE, vidaUtil, TipoRD, RubricaBCL1, RubricaBCL2, RubNeg, COIGEFE, CB)
					lstContas.Add(o)
				End If
			Loop

		End Using

		Return lstContas

	End Function
	''' <summary>
	''' Lê plano contas gravado em Zip de recursos
	''' </summary>
	''' <param name="fileNameZip"></param>
	''' <param name="ano"></param>
	''' <returns></returns>
	Public Shared Function ReadZipPlanoContas(fileNameZip As String, lstInicaisConta As List(Of String), pararNaPrimeiraOcorrencia As Boolean, ano As Integer) As List(Of DTOContas)
		' hFicheiros stays Nothing when no prefixes are given, and that later means every zip
		' entry is read with no filter.
		Dim hFicheiros As HashSet(Of String) = Nothing

		Dim readerSettings = New XmlReaderSettings() With {
					.IgnoreWhitespace = True
				}


		Dim lstInicias = New List(Of DTOContas)
		Dim definition = "ContabilidadeDAL."
		' GetCallingAssembly returns the assembly of this method's caller, so the resource
		' "ContabilidadeDAL." & fileNameZip is looked up in that assembly.
		Dim _Assembly As Assembly = Assembly.GetCallingAssembly
		' comp is the length kept from a prefix that starts with "0" when it is turned into a file
		' name. It starts at 3 and grows to the longest digit part of an entry name.
		Dim comp As Integer = 3

		Dim zeroBaseReplace As Boolean = False
		Dim lstContasZeroBase As New List(Of DTOContas)

		' From 2025, if any prefix starts with "0", the zero-base plan is read once and filtered
		' by prefix here. zeroBaseReplace then makes the file selection below skip those "0"
		' prefixes, so the P0 entries are not read a second time.
		If ano >= 2025 Then
			If lstInicaisConta IsNot Nothing AndAlso lstInicaisConta.Exists(Function(x) x.StartsWith("0")) Then
				Dim original = ReadZipPlanoContasZeroBase(fileNameZip, ano)
				For Each c In original
					If lstInicaisConta IsNot Nothing AndAlso lstInicaisConta.Count > 0 Then
						If c._CodigoConta.StartsWithAny(lstInicaisConta) Then
							lstInicias.Add(c)
						End If
					Else
						lstInicias.Add(c)
					End If
				Next

				' Accounts flagged ContaBaseGerar are kept aside, so that base accounts can be
				' generated from them after the zip has been read.
				lstContasZeroBase = original.FindAll(Function(x) x.ContaBaseGerar = True)
				zeroBaseReplace = True
			End If
		End If

		Using s As Stream = _Assembly.GetManifestResourceStream(definition & fileNameZip)
			' If the resource is missing, only the zero-base accounts gathered above are returned.
			If s Is Nothing Then Return lstInicias
			Using z As New ZipFile(s)
				If lstInicaisConta IsNot Nothing Then
					Dim xLstNomeFicheiros = New List(Of String)
					For i As Integer = 0 To z.Count - 1
						Dim zipEntry As ZipEntry = z(i)
						xLstNomeFicheiros.Add(zipEntry.Name)
						' An entry name is "P" plus digits plus ".xml", so Length - 5 is the digit
						' count. For example, "P0123.xml" gives 4, which raises comp from 3 to 4.
						Dim ln As Integer = zipEntry.Name.Length - 5
						If ln > comp Then
							comp = ln
						End If
					Next

					hFicheiros = New HashSet(Of String)
					For Each inicConta As String In lstInicaisConta
						If inicConta = "" Then Continue For
						' A prefix not starting with "0" is cut to its first character, which
						' selects every entry for that class: "62" gives "P6" and matches "P6.xml"
						' or any other name starting with "P6". A "0" prefix keeps comp
						' characters, so "0123456" with comp 4 gives "P0123".
						Dim [dim] As Integer = 1
						If inicConta.StartsWith("0") Then
							[dim] = comp
							If zeroBaseReplace Then
								Continue For
							End If
						End If
						inicConta = Left(inicConta, [dim])

						Dim nomeFicheiroXml As String = String.Concat("P", inicConta)

						hFicheiros.UnionWith(xLstNomeFicheiros.Where(Function(v) v.StartsWith(nomeFicheiroXml)))

					Next
				End If

				For i As Long = 0 To z.Count - 1
					' Without prefixes every entry is read unfiltered. With
					' pararNaPrimeiraOcorrencia, the loop ends at the first entry that yields any
					' account.
					If hFicheiros Is Nothing Then
						Dim lstcontas = lstInicaisConta
						If zeroBaseReplace Then
							lstcontas.RemoveAll(Function(x) x.StartsWith("0"))
						End If

						Using reader As Stream = z.GetInputStream(i)
							Dim lst = readXmlPlanoContas(reader, readerSettings, lstcontas, pararNaPrimeiraOcorrencia, ano)
							lstInicias.AddRange(lst)

							' se já encontrou a conta para todas as iniciais e não são necessários mais ficheiros de contas, então acaba
							If lst.Count > 0 AndAlso pararNaPrimeiraOcorrencia Then
								Exit For
							End If
						End Using
					Else
						Dim zipEntry As ZipEntry = z(i)
						' Only the entries selected above are read. The full prefix list,
						' including "0" prefixes, is still applied as the filter inside each
						' entry.
						If hFicheiros.Contains(zipEntry.Name) Then
							Using reader As Stream = z.GetInputStream(i)
								Dim lst = readXmlPlanoContas(reader, readerSettings, lstInicaisConta, pararNaPrimeiraOcorrencia, ano)
								lstInicias.AddRange(lst)

								' se já encontrou a conta para todas as iniciais e não são necessários mais ficheiros de contas, então acaba
								If lst.Count > 0 AndAlso pararNaPrimeiraOcorrencia Then
									Exit For
								End If
							End Using
						End If

					End If
				Next
			End Using
		End Using

		' Base accounts are generated from the ContaBaseGerar accounts for the requested "0"
		' prefixes and appended after the zip results.
		If lstContasZeroBase.Count > 0 Then
			Dim hContasZeroBase As New HashSet(Of String)(lstInicaisConta.FindAll(Function(x) x.StartsWith("0")))
			Dim lst = DAL.UtilsPlanoContas.BuildContaBase(ano, lstContasZeroBase, hContasZeroBase, False)
			lstInicias.AddRange(lst)
		End If

		Return lstInicias
	End Function


	''' <summary>
	''' Este método retorna o plano de contas 0 Base do Ano, carregado logo em POST_INIT(estado frameWork)
	''' porque simplesmente apenas copia e estas contas são suficientes para actualizar todos os lançamentos 0 Antes de Ano 2025
	'''	 Não necessita das contas das outras RDLC, nem necessita 
	''' </summary>
	''' <param name="fileNameZip"></param>
	''' <param name="ano"></param>
	''' <returns></returns>
	Public Shared Function ReadZipPlanoContasZeroBase(fileNameZip As String, ano As Integer) As List(Of DTOContas)
		Dim hFicheiros As HashSet(Of String) = Nothing

		Dim readerSettings = New XmlReaderSettings() With {
					.IgnoreWhitespace = True
				}

		Dim lstContas = New List(Of DTOContas)
		Dim definition = "ContabilidadeDAL."
		Dim _Assembly As Assembly = Assembly.GetCallingAssembly

		Using s As Stream = _Assembly.GetManifestResourceStream(definition & fileNameZip)
			If s Is Nothing Then Return lstContas
			Using z As New ZipFile(s)
				' Collects every entry whose name starts with "P0"; if there is none, the result
				' is empty.
				Dim hRDLC0Base As New HashSet(Of String)

				For i As Long = 0 To z.Count - 1
					Dim zipEntry As ZipEntry = z(i)
					If Left(zipEntry.Name, 2) = "P0" Then
						hRDLC0Base.Add(zipEntry.Name)
					End If
				Next

				If hRDLC0Base.Count = 0 Then Return lstContas ' que nao tinha 0 Base, pois apenas me interessa as que tem 0 base !

				For i As Long = 0 To z.Count - 1
					Dim zipEntry As ZipEntry = z(i)
					If hRDLC0Base.Contains(zipEntry.Name) Then
						Using reader As Stream = z.GetInputStream(i)
							' Each P0 entry is read in full, keeping the accounts that start with
							' "0". There is no early stop, so every P0 entry contributes.
							Dim lst = readXmlPlanoContas(reader, readerSettings, {"0"}.ToList, False, ano)
							lstContas.AddRange(lst)
						End Using
					End If
				Next
			End Using
		End Using

		Return lstContas
	End Function

	''' <summary>
	''' Returns the accounts whose codes are exactly in lstContas, reading only the entries whose
	''' whole name is "P" plus the truncated code plus ".xml". A null or empty set returns an empty
	''' list before the resource is opened.
	''' </summary>
	Public Shared Function ReadZipPlanoContasContasExatas(fileNameZip As String, lstContas As HashSet(Of String), ano As Integer) As List(Of DTOContas)
		Dim hFicheiros As HashSet(Of String) = Nothing

		Dim readerSettings = New XmlReaderSettings() With {
					.IgnoreWhitespace = True
				}
		Dim lstPlanoContas = New List(Of DTOContas)
		If lstContas Is Nothing OrElse lstContas.Count = 0 Then Return lstPlanoContas

		Dim definition = "ContabilidadeDAL."
		Dim _Assembly As Assembly = Assembly.GetCallingAssembly
		Dim comp As Integer = 3

		Dim zeroBaseReplace As Boolean = False
		Dim lstContasZeroBase As New List(Of DTOContas)

		If ano >= 2025 Then
			' From 2025, any requested code starting with "0" triggers the zero-base read. Only
			' accounts whose code is in lstContas are kept, and the "0" codes are then skipped
			' during file selection.
			Dim cjc = lstContas.FirstOrDefault(Function(x) x.StartsWith("0"))
			If cjc IsNot Nothing Then
				Dim original = ReadZipPlanoContasZeroBase(fileNameZip, ano)
				For Each c In original
					If lstContas.Contains(c._CodigoConta) Then
						lstPlanoContas.Add(c)
					End If
				Next

				lstContasZeroBase = original.FindAll(Function(x) x.ContaBaseGerar = True)
				zeroBaseReplace = True
			End If
		End If

		Using s As Stream = _Assembly.GetManifestResourceStream(definition & fileNameZip)
			If s Is Nothing Then Return lstPlanoContas
			Using z As New ZipFile(s)
				Dim xLstNomeFicheiros = New HashSet(Of String)
				For i As Long = 0 To z.Count - 1
					Dim zipEntry As ZipEntry = z(i)
					' Names are gathered into a set once, so each code's lookup below does not
					' walk the zip again.
					xLstNomeFicheiros.Add(zipEntry.Name) 'gravo lista de ficheiros no Zip, para não ser lido 1 a 1 do zip
					Dim ln As Integer = zipEntry.Name.Length - 5
					If ln > comp Then
						comp = ln
					End If
				Next

				hFicheiros = New HashSet(Of String)
				For Each conta As String In lstContas
					If conta = "" Then Continue For
					Dim [dim] As Integer = 1
					If conta.StartsWith("0") Then
						[dim] = comp
						If zeroBaseReplace Then
							Continue For
						End If
					End If
					' Truncation works as in ReadZipPlanoContas: "6211" becomes "P6.xml", and with
					' comp 4, "0123456" becomes "P0123.xml".
					conta = Left(conta, [dim])

					Dim nomeFicheiroXml As String = String.Concat("P", conta)

					Dim ficheiroXml = nomeFicheiroXml & ".xml"
					' A code whose built file name is not in the zip selects nothing.
					If Not xLstNomeFicheiros.Contains(ficheiroXml) Then Continue For

					If xLstNomeFicheiros.Contains(ficheiroXml) Then
						hFicheiros.Add(ficheiroXml)
					Else
						hFicheiros.UnionWith(xLstNomeFicheiros.Where(Function(v) v.StartsWith(nomeFicheiroXml)))
					End If

				Next
				If hFicheiros Is Nothing Then Return lstPlanoContas
				For i As Long = 0 To z.Count - 1
					Dim zipEntry As ZipEntry = z(i)
					If hFicheiros.Contains(zipEntry.Name) Then
						Using reader As Stream = z.GetInputStream(i)
							' The exact-match overload filters each selected entry by lstContas.
							Dim lst = readXmlPlanoContas(reader, readerSettings, lstContas, ano)
							lstPlanoContas.AddRange(lst)
						End Using
					End If
				Next
			End Using
		End Using

		If lstContasZeroBase.Count > 0 Then
			Dim hContasZeroBase As New HashSet(Of String)(lstContas.Where(Function(x) x.StartsWith("0")))
			' Generated base accounts are kept only if their code was requested exactly.
			Dim lst = DAL.UtilsPlanoContas.BuildContaBase(ano, lstContasZeroBase, hContasZeroBase, True)

			For Each c In lst
				If lstContas.Contains(c._CodigoConta) Then
					lstPlanoContas.Add(c)
				End If
			Next

		End If

		Return lstPlanoContas
	End Function

	''' <summary>
	''' Retira Actualização RDLC0  porque estava justamente com aquele incremento anual
	''' e não servirá mais para MOP actuais
	''' </summary>
	''' <param name="ano"></param>
	Public Shared Sub LimpaCachePlanoContas(ano As Integer)
		' Does nothing when the cache is Nothing or has no entry for ano. Otherwise it removes
		' only that year's plan, and other years stay cached.
		If DcAnoPlanoContas Is Nothing Then Return
		'posso apagar sempre qualquer ano porque no cenário de actualização RDLC, mesmo as Mop antigas já foram actualizadas 
		'nem há Mop0	 itens cuja conta foi apanhada sem Cache

		If DcAnoPlanoContas.ContainsKey(ano) Then
			DcAnoPlanoContas.Remove(ano)
		End If
	End Sub
#End Region


End Class
