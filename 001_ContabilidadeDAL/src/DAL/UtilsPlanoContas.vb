' Builds accounting plan accounts by joining a base account code with a classification, an
' activity and a funding-source (FF) code, and can zip the school's account plan into CSV files.
' The BuildContaBase overloads widen step by step: one string join, then one account with its
' description, then cross products over every classification, activity and FF of a year. The
' filtered overload first splits the requested prefixes into classification, activity and FF parts
' through GetFiltrosContaFiltrar. Per-year lookups come from static caches filled on first use
' from the mapper, the personnel and accounting databases and an embedded CSV. CheckContaZero uses
' the same caches to check a code that starts with zero.
Imports ContabilidadeDAL.DALDTOs
Imports GalmelioDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports GalmelioServices.GLOBAL_

Namespace DAL
    ''' <summary>
    ''' Shared helpers only; all state lives in the static per-year caches further down, which every
    ''' BuildContaBase overload and CheckContaZero reads.
    ''' </summary>
    Public Class UtilsPlanoContas

        ''' <summary>
        ''' Holds the prefixes taken from one requested account prefix after its base account part:
        ''' up to 10 characters of classification, then 5 of activity, then 3 of FF. A part is empty
        ''' when the prefix ends before it.
        ''' </summary>
        Public Class FiltrosConta

            Public Property IniciaisClassif As String
            Public Property IniciaisAtiv As String
            Public Property IniciaisFF As String

            Public Sub New(iniciaisClassif As String, iniciaisAtiv As String, iniciaisFF As String)
                Me.IniciaisClassif = iniciaisClassif
                Me.IniciaisAtiv = iniciaisAtiv
                Me.IniciaisFF = iniciaisFF
            End Sub

        End Class

        ''' <summary>
        ''' One classification entry. Descricao becomes the account description, ClassifAA is the
        ''' previous-year classification, and FF is set only for revenue entries.
        ''' </summary>
        Public Class ClassifSimples

            Public Property Descricao As String
            Public Property ClassifAA As String
            Public Property FF As String
            ''' <summary>
            ''' True only for entries loaded from the personnel rubric table. The filtered
            ''' BuildContaBase uses it to limit which activities and FFs a classification may
            ''' combine with.
            ''' </summary>
            Public RubPessoal As Boolean

            Public Sub New(descricao As String, classifAA As String, ff As String, rubPessoal As Boolean)
                Me.Descricao = descricao
                Me.ClassifAA = classifAA
                Me.FF = ff
                Me.RubPessoal = rubPessoal
            End Sub

        End Class

        ''' <summary>
        ''' Builds the flat code contabase + classification + 5-digit activity + 3-char FF. For
        ''' example "02", "01.02.010100", "123", "311017" gives "02" + "0102010100" + "00123" +
        ''' "311" = "02010201010000123311".
        ''' </summary>
        Public Shared Function BuildContaBase(contabase As String, classificacao As String, atividade As String, ff As String) As String

            ' Only the first three characters of the FF go into the code, so FFs that share those
            ' characters produce the same code.
            If ff.Length > 3 Then
                ff = Strings.Left(ff, 3)
            End If

            ' Activity is left-padded to exactly 5 digits. A longer activity is kept whole, which
            ' shifts the FF position in the code.
            If atividade.Length < 5 Then
                atividade = atividade.PadLeft(5, "0"c)
            End If

            ' Dots are removed only when the length is over 10, so a dotted 12-character key such
            ' as "01.02.010100" becomes its 10-digit form, while a classification that is already
            ' 10 characters is kept as is.
            If classificacao.Length > 10 Then
                classificacao = classificacao.Replace(".", "")
            End If

            Return String.Join("", contabase, classificacao, atividade, ff)

        End Function

        ''' <summary>
        ''' Builds one account from a base account. The code comes from the string overload; the
        ''' description comes from the classification tables, falling back to the base account
        ''' description when the classification is in neither table.
        ''' </summary>
        Public Shared Function BuildContaBase(ano As Integer, contabase As DTOContas, classificacao As String, atividade As String, ff As String) As DTOContas


            Dim classifCorrect As String = BuildContaBase(contabase._CodigoConta, classificacao, atividade, ff)
            Dim dictClassif As Dictionary(Of String, ClassifSimples) = GetDictClassifAno_AnoAA(ano)
            Dim dictClassifReceita As Dictionary(Of String, List(Of ClassifSimples)) = GetDictClassifReceitaFF(ano)

            Dim classifAA As String = ""
            Dim designAtividade As String = ""
            Dim designConta As String = contabase._DescricaoConta
            Dim designAtiv As String = atividade

            ' An activity of all zeros means "no activity": the description gets no " At." part
            ' and the stored activity is blank. Any other value is shown as given, without
            ' padding.
            If atividade = "000" OrElse atividade = "00000" Then
                designAtividade = ""
                designAtiv = ""
            Else
                designAtividade = String.Join("", " At.", atividade)
            End If


            ' The expense or personnel table is checked first, so a classification present in both
            ' tables takes its description and ClassifAA from there.
            If dictClassif.ContainsKey(classificacao) Then
                Dim classif As ClassifSimples = dictClassif.Item(classificacao)
                classifAA = classif.ClassifAA
                designConta = classif.Descricao
            ElseIf dictClassifReceita.ContainsKey(classificacao) Then
                Dim lClass As List(Of ClassifSimples) = dictClassifReceita.Item(classificacao)
                ' Revenue lists can hold several FF entries. Only the first one supplies the
                ' description and ClassifAA, whatever FF was passed in.
                If lClass.Count > 0 Then
                    Dim classif As ClassifSimples = lClass.First
                    classifAA = classif.ClassifAA
                    designConta = classif.Descricao
                End If

            End If

            ' Example: description "Vencimentos", activity "00123", FF "311017" gives "Vencimentos
            ' At.00123 - FF311".
            Dim designLengthFF As String = String.Join("", designConta, designAtividade, " - FF", Strings.Left(ff, 3))

            ' The built code is passed both as the account code and again as a later argument. The
            ' other fields (useful life, revenue/expense type, BCL rubrics, negative flag) are
            ' copied from the base account.
            Dim contaRet As New DTOContas(0, classifCorrect, designLengthFF, True, False, classificacao, classifAA, ff, designAtiv, contabase._VidaUtil, contabase._TipoContaReceitaDespesa, contabase._RubricaBCL1, contabase._RubricaBCL2, contabase._RubricaNegativa, classifCorrect, False)

            Return contaRet

        End Function

        ''' <summary>
        ''' Builds one account per base account for a single classification, activity and FF,
        ''' keeping the order of the input list.
        ''' </summary>
        Public Shared Function BuildContaBase(ano As Integer, lstContabase As List(Of DTOContas), classificacao As String, atividade As String, ff As String) As List(Of DTOContas)

            Dim lResult As New List(Of DTOContas)

            For Each contabaseTmp In lstContabase
                lResult.Add(BuildContaBase(ano, contabaseTmp, classificacao, atividade, ff))
            Next

            Return lResult

        End Function

        ''' <summary>
        ''' Cross product of base accounts with every FF of the year: base count times FF count
        ''' results.
        ''' </summary>
        Public Shared Function BuildContaBase(ano As Integer, lstContabase As List(Of DTOContas), classificacao As String, atividade As String) As List(Of DTOContas)

            Dim lResult As New List(Of DTOContas)

            Dim dictFF As HashSet(Of String) = GetDictAno_FonteFinanciamento(ano)
            For Each contabase In lstContabase

                For Each ff In dictFF
                    lResult.Add(BuildContaBase(ano, contabase, classificacao, atividade, ff))
                Next

            Next

            Return lResult

        End Function

        ''' <summary>
        ''' Cross product of base accounts with every activity and every FF of the year. For example
        ''' 2 bases, 40 activities and 6 FFs give 480 accounts.
        ''' </summary>
        Public Shared Function BuildContaBase(ano As Integer, lstContabase As List(Of DTOContas), classificacao As String) As List(Of DTOContas)

            Dim lResult As New List(Of DTOContas)

            Dim dictFF As HashSet(Of String) = GetDictAno_FonteFinanciamento(ano)
            Dim dictAtiv As HashSet(Of String) = GetDictAno_Atividades(ano)
            For Each contabase In lstContabase

                For Each atividade In dictAtiv
                    For Each ff In dictFF
                        lResult.Add(BuildContaBase(ano, contabase, classificacao, atividade, ff))
                    Next
                Next


            Next

            Return lResult

        End Function

        ''' <summary>
        ''' Builds the full plan. Each base account is combined with every classification × activity
        ''' × FF, followed by its revenue accounts, which use activity "00000" and each revenue
        ''' entry's own FF.
        ''' </summary>
        Public Shared Function BuildContaBase(ano As Integer, lstContabase As List(Of DTOContas)) As List(Of DTOContas)

            Dim lResult As New List(Of DTOContas)

            Dim dictFF As HashSet(Of String) = GetDictAno_FonteFinanciamento(ano)
            Dim dictAtiv As HashSet(Of String) = GetDictAno_Atividades(ano)

            Dim dictClassif As Dictionary(Of String, ClassifSimples) = GetDictClassifAno_AnoAA(ano)
            Dim dictClassifReceita As Dictionary(Of String, List(Of ClassifSimples)) = GetDictClassifReceitaFF(ano)

            For Each contabase In lstContabase

                ' The "01" check sits inside this loop, so those base accounts get no expense
                ' accounts at all but still fall through to the revenue loop below.
                For Each classifCorrect In dictClassif

                    If contabase._CodigoConta.StartsWith("01") Then ' As contas que começam por 01 são as espeficicas da Junta, não é preciso atividade...
                        Continue For
                    End If

                    For Each atividade In dictAtiv
                        For Each ff In dictFF
                            lResult.Add(BuildContaBase(ano, contabase, classifCorrect.Key, atividade, ff))
                        Next
                    Next

                Next

                'REceitas... não tem atividade
                For Each dtClassifReceita In dictClassifReceita

                    ' One account per revenue entry, so a classification with three FFs yields
                    ' three accounts for each base account.
                    Dim lstClassif As List(Of ClassifSimples) = dtClassifReceita.Value
                    For Each dt In lstClassif
                        lResult.Add(BuildContaBase(ano, contabase, dtClassifReceita.Key, "00000", dt.FF))
                    Next

                Next

            Next

            Return lResult

        End Function

        ''' <summary>
        ''' Same generation as the full-plan overload, but pruned by the requested prefixes in
        ''' hContas. With pesquisaContaExata a built code must be one of the requested codes;
        ''' otherwise it must start with one of them.
        ''' </summary>
        Public Shared Function BuildContaBase(ano As Integer, lstContabase As List(Of DTOContas), hContas As HashSet(Of String), pesquisaContaExata As Boolean) As List(Of DTOContas)

            Dim lResult As New List(Of DTOContas)

            ' An empty set returns an empty list before any cache is loaded.
            Dim lstInicialContas As List(Of String) = hContas.ToList

            If lstInicialContas Is Nothing OrElse lstInicialContas.Count = 0 Then
                Return lResult
            End If

            Dim dictFF As HashSet(Of String) = GetDictAno_FonteFinanciamento(ano)
            Dim dictAtiv As HashSet(Of String) = GetDictAno_Atividades(ano)

            Dim dictClassif As Dictionary(Of String, ClassifSimples) = GetDictClassifAno_AnoAA(ano)
            Dim dictClassifReceita As Dictionary(Of String, List(Of ClassifSimples)) = GetDictClassifReceitaFF(ano)

            ' Three parallel maps keyed by base account code. A base account gets one entry in
            ' each map per requested prefix that is compatible with it, so the three lists always
            ' have the same length and contain at least one element when present.
            Dim filtrosPorContaBase As New Dictionary(Of String, List(Of String))
            Dim filtrosPorContaBaseAtv As New Dictionary(Of String, List(Of String))
            Dim filtrosPorContaBaseFF As New Dictionary(Of String, List(Of String))

            For Each iniContas In lstInicialContas

                For Each contabase In lstContabase

                    ' Nothing is returned when the prefix and the base account diverge. Those base
                    ' accounts end up in none of the maps and are skipped in the second pass.
                    Dim ffiltros As FiltrosConta = GetFiltrosContaFiltrar(contabase._CodigoConta, iniContas)
                    If ffiltros IsNot Nothing Then

                        If Not filtrosPorContaBase.ContainsKey(contabase._CodigoConta) Then
                            filtrosPorContaBase.Add(contabase._CodigoConta, New List(Of String))
                        End If
                        filtrosPorContaBase(contabase._CodigoConta).Add(ffiltros.IniciaisClassif)

                        If Not filtrosPorContaBaseAtv.ContainsKey(contabase._CodigoConta) Then
                            filtrosPorContaBaseAtv.Add(contabase._CodigoConta, New List(Of String))
                        End If
                        filtrosPorContaBaseAtv(contabase._CodigoConta).Add(ffiltros.IniciaisAtiv)

                        If Not filtrosPorContaBaseFF.ContainsKey(contabase._CodigoConta) Then
                            filtrosPorContaBaseFF.Add(contabase._CodigoConta, New List(Of String))
                        End If
                        filtrosPorContaBaseFF(contabase._CodigoConta).Add(ffiltros.IniciaisFF)

                    End If

                Next

            Next

            ' FF codes that personnel classifications may combine with. They are compared against
            ' the full FF value, not its first three characters.
            Dim rubricasNaoPessoal As New HashSet(Of String)({"311017", "443017"})
            Dim rubricasPessoal As New HashSet(Of String)({TabelasService.GetAtividadeCorreta(ano, "190"), TabelasService.GetAtividadeCorreta(ano, "191"), TabelasService.GetAtividadeCorreta(ano, "192"), TabelasService.GetAtividadeCorreta(ano, "197"), TabelasService.GetAtividadeCorreta(ano, "198"), TabelasService.GetAtividadeCorreta(ano, "199"), "957"})

            ' Second pass: only base accounts with at least one compatible prefix are expanded.
            ' Any one of that account's prefix parts is enough to let a value through.
            For Each contabase In lstContabase

                If Not filtrosPorContaBase.ContainsKey(contabase._CodigoConta) Then
                    Continue For
                End If
                If Not filtrosPorContaBaseAtv.ContainsKey(contabase._CodigoConta) Then
                    Continue For
                End If
                If Not filtrosPorContaBaseFF.ContainsKey(contabase._CodigoConta) Then
                    Continue For
                End If

                Dim lstFiltros As List(Of String) = filtrosPorContaBase(contabase._CodigoConta)
                Dim lstFiltrosAtv As List(Of String) = filtrosPorContaBaseAtv(contabase._CodigoConta)
                Dim lstFiltrosFF As List(Of String) = filtrosPorContaBaseFF(contabase._CodigoConta)

                ' Dots are removed from the classification key before it is compared, because the
                ' prefix parts come from undotted account codes.
                For Each classifCorrect In dictClassif

                    If lstFiltros.Count > 0 Then
                        Dim filtroTxt As String = classifCorrect.Key.Replace(".", "")
                        If Not filtroTxt.StartsWithAny(lstFiltros) Then
                            Continue For
                        End If
                    End If

                    If contabase._CodigoConta.StartsWith("01") Then ' As contas que começam por 01 são as espeficicas da Junta, não é preciso atividade...
                        Continue For
                    End If

                    For Each atividade In dictAtiv

                        ' A personnel classification is combined only with the activities in
                        ' rubricasPessoal, as returned for this year by TabelasService, plus
                        ' "957".
                        If classifCorrect.Value.RubPessoal AndAlso (Not rubricasPessoal.Contains(atividade)) Then
                            Continue For
                        End If

                        ' The activity is padded to 5 digits here to match the 5-character
                        ' activity slice taken from the prefix.
                        If lstFiltrosAtv.Count > 0 Then
                            Dim filtroTxt As String = atividade.PadLeft(5, "0"c)
                            If Not filtroTxt.StartsWithAny(lstFiltrosAtv) Then
                                Continue For
                            End If
                        End If

                        For Each ff In dictFF
                            ' The two personnel checks together limit a personnel classification
                            ' to the listed activities and the listed FF codes.
                            If classifCorrect.Value.RubPessoal AndAlso (Not rubricasNaoPessoal.Contains(ff)) Then
                                Continue For
                            End If

                            If lstFiltrosFF.Count > 0 Then
                                Dim filtroTxt As String = Left(ff, 3)
                                If Not filtroTxt.StartsWithAny(lstFiltrosFF) Then
                                    Continue For
                                End If
                            End If

                            Dim contaTmp As DTOContas = BuildContaBase(ano, contabase, classifCorrect.Key, atividade, ff)
                            ' The part filters only prune the loops. This final check against the
                            ' full built code decides what is returned.
                            If pesquisaContaExata Then
                                If hContas.Contains(contaTmp._CodigoConta) Then
                                    lResult.Add(contaTmp)
                                End If
                            Else
                                If contaTmp._CodigoConta.StartsWithAny(lstInicialContas) Then
                                    lResult.Add(contaTmp)
                                End If
                            End If

                        Next
                    Next

                Next

                'REceitas... não tem atividade
                For Each dtClassifReceita In dictClassifReceita

                    ' Revenue keys are checked against the classification prefix in the same way,
                    ' but activity filters are not applied, since revenue is always built with
                    ' "00000".
                    If lstFiltros.Count > 0 Then
                        Dim filtroTxt As String = dtClassifReceita.Key.Replace(".", "")
                        If Not filtroTxt.StartsWithAny(lstFiltros) Then
                            Continue For
                        End If
                    End If

                    Dim lstClassif As List(Of ClassifSimples) = dtClassifReceita.Value
                    For Each dt In lstClassif

                        ' For revenue, the FF filter is matched against each entry's own FF, not
                        ' against the year's FF set.
                        If lstFiltrosFF.Count > 0 Then
                            Dim filtroTxt As String = Left(dt.FF, 3)
                            If Not filtroTxt.StartsWithAny(lstFiltrosFF) Then
                                Continue For
                            End If
                        End If

                        ' Unlike the expense loop above, base accounts starting with "01" are also
                        ' expanded here.
                        Dim contaTmp As DTOContas = BuildContaBase(ano, contabase, dtClassifReceita.Key, "00000", dt.FF)
                        If pesquisaContaExata Then
                            If hContas.Contains(contaTmp._CodigoConta) Then
                                lResult.Add(contaTmp)
                            End If
                        Else
                            If contaTmp._CodigoConta.StartsWithAny(lstInicialContas) Then
                                lResult.Add(contaTmp)
                            End If
                        End If

                    Next

                Next

            Next

            Return lResult

        End Function

        ''' <summary>
        ''' Splits a requested prefix into parts. Example: base "02", prefix "0201020101000012"
        ''' leaves "01020101000012", which gives classification "0102010100", activity "0012" and an
        ''' empty FF.
        ''' </summary>
        Public Shared Function GetFiltrosContaFiltrar(contaBase As String, inicialContaFiltrar As String) As FiltrosConta

            Dim iniClassif As String = ""
            Dim inicialAtivic As String = ""
            Dim inicialFF As String = ""

            ' When the prefix is shorter than the base code, this checks that the prefix is a
            ' prefix of the base code. When it is longer, it checks that the prefix begins with
            ' the whole base code.
            If Not inicialContaFiltrar.StartsWith(Strings.Left(contaBase, inicialContaFiltrar.Length)) Then
                Return Nothing
            End If

            ' A prefix no longer than the base code matches the whole base account, so all three
            ' parts stay empty.
            If inicialContaFiltrar.Length > contaBase.Length Then
                Dim restoConta As String = inicialContaFiltrar.Remove(0, contaBase.Length)
                iniClassif = Strings.Left(restoConta, 10)
                ' Each part is taken only when characters remain past the previous one, so a
                ' partial activity such as "0012" is kept as a shorter prefix.
                If restoConta.Length > 10 Then

                    restoConta = restoConta.Remove(0, 10)
                    inicialAtivic = Strings.Left(restoConta, 5)
                    If restoConta.Length > 5 Then
                        restoConta = restoConta.Remove(0, 5)
                        inicialFF = Strings.Left(restoConta, 3)
                    End If
                End If
            End If

            Return New FiltrosConta(iniClassif, inicialAtivic, inicialFF)

        End Function

        'Verifica se a conta é correta uma vez que os maps tendem a criar erros, por exemplo irão somar muitos digitos a direito, ou seja: não terá mais de 2 digitos a esquerda: conta principal + conta; um zero, quanto tem não tem o cabimento correto)
        Public Shared Function CheckContaZero(ano As Integer, contaPrincipal As String, conta As String) As String

            ' Codes that do not start with "0" are returned unchanged. A code that starts with "0"
            ' is returned unchanged only if every part is valid for the year; otherwise the result
            ' is an empty string.
            If Not conta.StartsWith("0") Then
                Return conta ' apenas se verifica as contas que podem ter erro das começadas por 0 (zero), as outras ignora e dá return!
            End If

            ' The last 18 characters are 10 of classification, 5 of activity and 3 of FF, so a
            ' 19-character code leaves one character for the main account.
            If conta.Length < 19 Then
                Return "" ' terá que ter no minimo 19 digitos para poder ter um zero a direito da conta principal...
            End If

            ' Example: a 20-character code gives a 2-character contaStart, then the classification
            ' at 2–11, the activity at 12–16 and the FF at 17–19.
            Dim contaStart As String = conta.Substring(0, conta.Length - 18)

            ' Any leading digits beyond the main account make contaStart differ from
            ' contaPrincipal, and the code is rejected.
            If contaStart <> contaPrincipal Then
                Return ""
            End If

            ' The classification slice is looked up as is and with dots after positions 2 and 4,
            ' matching the dotted keys of both classification tables.
            Dim classif As String = conta.Substring(contaStart.Length, 10)
            Dim classifPontos As String = classif.Insert(2, ".").Insert(5, ".")

            Dim dictClassif As Dictionary(Of String, ClassifSimples) = GetDictClassifAno_AnoAA(ano)

            ' The revenue table is loaded only when the classification is missing from the expense
            ' and personnel table.
            If Not dictClassif.ContainsKey(classif) AndAlso Not dictClassif.ContainsKey(classifPontos) Then
                Dim dictClassifReceita As Dictionary(Of String, List(Of ClassifSimples)) = GetDictClassifReceitaFF(ano)
                If Not dictClassifReceita.ContainsKey(classif) AndAlso Not dictClassifReceita.ContainsKey(classifPontos) Then
                    Return ""
                End If
            End If

            ' "00000" is accepted as "no activity". Any other value must equal some activity of
            ' the year once that activity is padded to 5 digits.
            Dim atividade As String = conta.Substring(contaStart.Length + 10, 5)
            Dim dictAtividade As HashSet(Of String) = GetDictAno_Atividades(ano)
            If atividade <> "00000" AndAlso Not dictAtividade.Any(Function(a) a.PadLeft(5, "0"c) = atividade) Then
                Return ""
            End If

            ' The FF slice must match an FF of the year exactly, so years whose FF codes are
            ' longer than three characters never match here.
            Dim ff As String = conta.Substring(contaStart.Length + 15, 3)
            Dim dictFF As HashSet(Of String) = GetDictAno_FonteFinanciamento(ano)
            If Not dictFF.Contains(ff) Then
                Return ""
            End If

            ' Returns the input unchanged when all checks pass, so callers can treat an empty
            ' string as rejection.
            Return conta

        End Function

        ''' <summary>
        ''' Cache of classification tables by year. It is shared by every caller and is not
        ''' synchronised.
        ''' </summary>
        Public Shared dictAnoClassifAno_AnoAA As Dictionary(Of Integer, Dictionary(Of String, ClassifSimples)) = Nothing

        ''' <summary>
        ''' Loads the expense classifications from the POCE mapper, then the personnel rubrics,
        ''' which overwrite mapper entries with the same key and are marked RubPessoal.
        ''' </summary>
        Public Shared Function GetDictClassifAno_AnoAA(anoEconomico As Integer) As Dictionary(Of String, ClassifSimples)

            If dictAnoClassifAno_AnoAA IsNot Nothing AndAlso dictAnoClassifAno_AnoAA.ContainsKey(anoEconomico) Then
                Return dictAnoClassifAno_AnoAA(anoEconomico)
            End If

            ' On a cache miss the whole cache is replaced, so it holds only the year loaded last,
            ' and asking for another year reloads it.
            dictAnoClassifAno_AnoAA = New Dictionary(Of Integer, Dictionary(Of String, ClassifSimples))

            Dim dictClassifAno_AnoAA_result As New Dictionary(Of String, ClassifSimples)

            Dim lClassifTmp As List(Of MapeadorPOC_Oficial.LClassifPOCE) = MapeadorPOC_Oficial.GetMapeadorClassifPOCE(anoEconomico)

            For Each mapper In lClassifTmp

                ' Mapper rows without a first classification level are skipped, because they
                ' cannot form a key.
                If mapper._Classif1 = "" Then
                    Continue For
                End If

                ' Builds the dotted key: level1 "." level2 "." the first two characters of level3,
                ' followed by the alinea and subalinea. The previous-year classification is built
                ' the same way from DadosClassifAA.
                Dim classif As String = String.Join("", mapper._Classif1, ".", mapper._Classif2, ".", Strings.Left(mapper._Classif3, 2), mapper._ClassifAlinea, mapper._ClassifSubAlinea)
                If mapper.DadosClassifAA IsNot Nothing Then
                    Dim mapperAA As MapeadorPOC_Oficial.LClassifPOCE = mapper.DadosClassifAA
                    Dim classifAA As String = String.Join("", mapperAA._Classif1, ".", mapperAA._Classif2, ".", Strings.Left(mapperAA._Classif3, 2), mapperAA._ClassifAlinea, mapperAA._ClassifSubAlinea)
                    dictClassifAno_AnoAA_result(classif) = New ClassifSimples(mapper._DescricaoClassificacao, classifAA, "", False)
                Else
                    dictClassifAno_AnoAA_result(classif) = New ClassifSimples(mapper._DescricaoClassificacao, "", "", False)
                End If


            Next

            ' Reads the embedded CSV again on every cache miss. It maps each personnel rubric to
            ' its previous-year classification.
            Dim dictAno_AA_Rubricas_Pessoal = GetDictAno_AA_RubricasPessoal()

            ' Only personnel rubrics whose Retroactivo is 0 and whose TipoAbono is not 42 are
            ' read.
            Dim dt As DataTable = InovarDal.DALPESSOAL.DB.Select(InovarDal.DALPESSOAL.TabelaRubrica.Columns.ClassificacaoEconomica, InovarDal.DALPESSOAL.TabelaRubrica.Columns.Designacao) _
                .From(InovarDal.DALPESSOAL.TabelaRubrica.Schema) _
                .Where(InovarDal.DALPESSOAL.TabelaRubrica.Columns.Retroactivo).IsEqualTo(0) _
                .And(InovarDal.DALPESSOAL.TabelaRubrica.Columns.TipoAbono).IsNotEqualTo(42) _
                .ExecuteDataSet().Tables(0)

            For Each dr As DataRow In dt.Rows
                Dim classification As String = dr.Try(Of String)(InovarDal.DALPESSOAL.TabelaRubrica.Columns.ClassificacaoEconomica, "")
                If classification = "" Then
                    Continue For
                End If
                ' Spaces are removed, and 10-digit values are dotted after positions 2 and 4, so
                ' they match the mapper keys. Values of other lengths are stored as is.
                classification = classification.Replace(" ", "")
                If classification.Length = 10 Then
                    classification = classification.Insert(2, ".")
                    classification = classification.Insert(5, ".")
                End If

                Dim designacao As String = dr.Try(Of String)(InovarDal.DALPESSOAL.TabelaRubrica.Columns.Designacao, "")
                Dim classifAA As String = ""

                If dictAno_AA_Rubricas_Pessoal.ContainsKey(classification) Then
                    classifAA = dictAno_AA_Rubricas_Pessoal(classification)
                End If

                ' Assigning by index lets a later rubric with the same classification replace an
                ' earlier one, and it also replaces any mapper entry with that key.
                dictClassifAno_AnoAA_result(classification) = New ClassifSimples(designacao, classifAA, "", True)

            Next

            ' Stored before returning, so later calls for this year skip both the mapper and the
            ' database.
            dictAnoClassifAno_AnoAA(anoEconomico) = dictClassifAno_AnoAA_result

            Return dictAnoClassifAno_AnoAA(anoEconomico)

        End Function

        'vai buscar ao EmbededResource RubricasPessoal.csv, que definie as rubricas de pessoal e as suas contas de ANO ANTERIOR
        Public Shared Function GetDictAno_AA_RubricasPessoal() As Dictionary(Of String, String)

            ' Returns rubric → previous-year classification, both dotted when they are 10 digits
            ' long.
            Dim result As New Dictionary(Of String, String)

            ' Lines are split only on CRLF, so a file with bare LF line endings is read as a
            ' single line.
            Dim lines() As String = Split(EmbededResourceLoader.LoadEmbeddedText("RubricasPessoal.csv", System.Text.Encoding.Default), vbCrLf)

            ' The loop stops before the last element of the split array.
            For cli = 0 To UBound(lines) - 1

                If Trim(lines(cli)) = "" Then
                    Continue For
                End If

                Dim vlinestmp() As String = Split(lines(cli), ";")
                Dim rubrica As String = vlinestmp(0)
                ' Rows whose first field starts with "Conta" are treated as headers and skipped.
                If rubrica.StartsWith("Conta") Then
                    Continue For
                End If

                ' Only the first and third columns are used, so each row needs at least three
                ' semicolon-separated fields.
                Dim classif As String = vlinestmp(2) ' classificacao do ANO_ANTERIOR
                If rubrica.Length = 10 Then
                    rubrica = rubrica.Insert(2, ".")
                    rubrica = rubrica.Insert(5, ".")
                End If
                If classif.Length = 10 Then
                    classif = classif.Insert(2, ".")
                    classif = classif.Insert(5, ".")
                End If

                ' A repeated rubric keeps the value from its last row.
                result(rubrica) = classif

            Next

            Return result

        End Function

        ''' <summary>
        ''' Cache of revenue classifications by year, each classification holding a list of FF
        ''' entries.
        ''' </summary>
        Public Shared dictAnoClassifReceitaFF As Dictionary(Of Integer, Dictionary(Of String, List(Of ClassifSimples))) = Nothing

        ''' <summary>
        ''' Groups the year's revenue rubrics by their menu rubric. The abbreviation becomes the
        ''' description and the FF is kept for each entry.
        ''' </summary>
        Public Shared Function GetDictClassifReceitaFF(anoEconomico As Integer) As Dictionary(Of String, List(Of ClassifSimples))

            If dictAnoClassifReceitaFF IsNot Nothing AndAlso dictAnoClassifReceitaFF.ContainsKey(anoEconomico) Then
                Return dictAnoClassifReceitaFF(anoEconomico)
            End If

            ' As with the other caches, a miss replaces the whole cache, so only the year loaded
            ' last stays cached.
            dictAnoClassifReceitaFF = New Dictionary(Of Integer, Dictionary(Of String, List(Of ClassifSimples)))

            Dim dictClassifReceitaFF_result As New Dictionary(Of String, List(Of ClassifSimples))

            Dim awc As New AnoEconomicoConfService2
            Dim lRubReceita As List(Of DTORubricasReceita2019) = awc.GetListaRubricasReceita2019(anoEconomico)
            For Each rubReceita In lRubReceita

                ' Rubrics without a menu rubric have no key and are left out.
                If rubReceita._RubricaParaMenus = "" Then
                    Continue For
                End If

                Dim classification As String = rubReceita._RubricaParaMenus
                ' The list keeps the order of the service results, which decides which entry
                ' BuildContaBase uses for the description.
                If Not dictClassifReceitaFF_result.ContainsKey(classification) Then
                    dictClassifReceitaFF_result.Add(classification, New List(Of ClassifSimples))
                End If

                dictClassifReceitaFF_result(classification).Add(New ClassifSimples(rubReceita._Abreviatura, "", rubReceita._FF, False))


            Next

            dictAnoClassifReceitaFF(anoEconomico) = dictClassifReceitaFF_result

            Return dictAnoClassifReceitaFF(anoEconomico)

        End Function


        ''' <summary>
        ''' Cache of activity numbers by year, shared by every caller and holding one year at a
        ''' time.
        ''' </summary>
        Public Shared dictAno_Atividades As Dictionary(Of Integer, HashSet(Of String)) = Nothing

        ''' <summary>
        ''' Returns the set of activity numbers as stored in the table. Callers pad them to 5 digits
        ''' where they compare them with codes.
        ''' </summary>
        Public Shared Function GetDictAno_Atividades(anoEconomico As Integer) As HashSet(Of String)

            If dictAno_Atividades IsNot Nothing AndAlso dictAno_Atividades.ContainsKey(anoEconomico) Then ' já foi calculado este dado de pedido, já ta em cache
                Return dictAno_Atividades(anoEconomico)
            End If

            dictAno_Atividades = New Dictionary(Of Integer, HashSet(Of String))

            Dim resultat As New HashSet(Of String)

            Dim dt As DataTable = DALContab.DB.Select(DALContab.D_Atividade.Columns.NumAtividade) _
                .From(DALContab.D_Atividade.Schema) _
                .Where(DALContab.D_Atividade.Columns.AnoEconomico).IsEqualTo(anoEconomico) _
                .ExecuteDataSet().Tables(0)

            ' The HashSet drops duplicate activity numbers for the year.
            dictAno_Atividades(anoEconomico) = New HashSet(Of String)(dt.ColumnAsList(Of String)(DALContab.D_Atividade.Columns.NumAtividade))

            Return dictAno_Atividades(anoEconomico)

        End Function

        ''' <summary>
        ''' Cache of FF numbers by year, replaced whole on each miss like the other caches.
        ''' </summary>
        Public Shared dictAno_FonteFinanciamento As Dictionary(Of Integer, HashSet(Of String)) = Nothing

        ''' <summary>
        ''' Returns the set of FF numbers for the year. These values drive the FF loops of
        ''' BuildContaBase and the exact FF check in CheckContaZero.
        ''' </summary>
        Public Shared Function GetDictAno_FonteFinanciamento(anoEconomico As Integer) As HashSet(Of String)

            If dictAno_FonteFinanciamento IsNot Nothing AndAlso dictAno_FonteFinanciamento.ContainsKey(anoEconomico) Then ' já foi calculado este dado de pedido, já ta em cache
                Return dictAno_FonteFinanciamento(anoEconomico)
            End If

            dictAno_FonteFinanciamento = New Dictionary(Of Integer, HashSet(Of String))

            Dim resultat As New HashSet(Of String)

            Dim dt As DataTable = DALContab.DB.Select(DALContab.D_FonteFinanciamento.Columns.NumFonteFinanciamento) _
                .From(DALContab.D_FonteFinanciamento.Schema) _
                .Where(DALContab.D_FonteFinanciamento.Columns.AnoEconomico).IsEqualTo(anoEconomico) _
                .ExecuteDataSet().Tables(0)

            dictAno_FonteFinanciamento(anoEconomico) = New HashSet(Of String)(dt.ColumnAsList(Of String)(DALContab.D_FonteFinanciamento.Columns.NumFonteFinanciamento))

            Return dictAno_FonteFinanciamento(anoEconomico)

        End Function

        ''' <summary>
        ''' Loads the school's account plan for the year and writes it into a zip in memory, one CSV
        ''' per block of up to 10000 accounts.
        ''' </summary>
        Public Shared Function GeraZipPlanoContasCSV(idEscola As Integer, ano As Integer, pbar As MilaLia.Core.Shared.ProgressReporter) As Byte()

            Dim totpbar As Integer = 100

            If pbar IsNot Nothing Then
                pbar.SetMinMaxProgressBar(1, totpbar)
                pbar.ReportProgress(0)
            End If

            Dim serviceC As New ContasService

            ' The account plan is loaded for codes starting with "0" through "8".
            Dim lconttmp As List(Of DTOContas) = serviceC.CarregaContasNoPlano(idEscola, ano, {"0", "1", "2", "3", "4", "5", "6", "7", "8"}.ToList, True, False, True)

            Dim utilService As New DAL.UtilService
            ' For example 25000 accounts give three files, numbered 1 to 3 in order.
            Dim lconttmpSplit As List(Of List(Of DTOContas)) = utilService.GetSplittedList(lconttmp, 10000)

            ' The progress range is reset to one step per file plus a final step, which is
            ' reported after the zip is complete.
            totpbar = lconttmpSplit.Count + 1

            If pbar IsNot Nothing Then
                pbar.SetMinMaxProgressBar(1, totpbar)
                pbar.ReportProgress(0)
            End If

            Dim cfile As Integer = 1

            Dim cBar As Integer = 0

            Using compressedFileStream = New System.IO.MemoryStream()
                Using zipOutputStream = New ICSharpCode.SharpZipLib.Zip.ZipOutputStream(compressedFileStream)
                    ' The zip stream must not close the MemoryStream it writes to, because the
                    ' bytes are read from it after the zip stream is disposed.
                    zipOutputStream.IsStreamOwner = False
                    ' Level 9 is the highest SharpZipLib compression level.
                    zipOutputStream.SetLevel(9)

                    For Each lconttmpFile In lconttmpSplit

                        Dim lcontTmplines As New List(Of String)

                        For Each conta In lconttmpFile

                            Dim contaAtiva As String = CType(IIf(conta._ContaAtiva, "1", "0"), String)
                            Dim rubricaNegativa As String = CType(IIf(conta._RubricaNegativa, "1", "0"), String)
                            ' Eighteen semicolon-separated fields per line, some written as fixed
                            ' empty values and one as "0". Booleans are written as "1" or "0".
                            ' Descriptions are not escaped, so a semicolon inside a description
                            ' adds a field.
                            Dim lineTmp As String = String.Join(";", conta._CodigoConta, conta._DescricaoConta, conta._Classificacao, conta._ClassificacaoAA, conta._FonteFinanc, conta._Actividade, contaAtiva, "", "", "", "0", conta.ContaOficialIGEFE, CStr(conta._VidaUtil), conta._TipoContaReceitaDespesa, conta._RubricaBCL1, conta._RubricaBCL2, rubricaNegativa, "")
                            lcontTmplines.Add(lineTmp)

                        Next

                        Dim content As String = String.Join(vbCrLf, lcontTmplines)
                        ' File names carry the year and a 1-based block number, for example
                        ' ConversorSNC_2020_1.csv.
                        Dim fileName As String = "ConversorSNC_{0}_{1}.csv".FormatWith(ano, cfile)

                        Zip.AddFileToZip(zipOutputStream, content, fileName)
                        cfile += 1
                        lcontTmplines.Clear()

                        cBar += 1
                        If pbar IsNot Nothing Then
                            pbar.ReportProgress(cBar)
                        End If

                    Next

                    ' Finish writes the zip central directory. Without it the bytes read below
                    ' would not form a complete archive.
                    zipOutputStream.Finish()
                End Using

                ' MemoryStream.ToArray still returns the contents after Close, so closing first
                ' does not lose the data.
                Call compressedFileStream.Close()

                ' The whole archive is held in memory twice for a moment, once in the stream and
                ' once in this array.
                Dim result As Byte() = compressedFileStream.ToArray()
                lconttmp.Clear()
                lconttmp = Nothing

                If pbar IsNot Nothing Then
                    pbar.ReportProgress(totpbar)
                End If

                Return result

            End Using

        End Function

    End Class

End Namespace
