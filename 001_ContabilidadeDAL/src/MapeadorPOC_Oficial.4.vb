' Maps account codes and budget classifications to their official counterparts for a given year,
' keeping two year-keyed shared caches. The account-to-IGEFE dictionary is rebuilt from the year's
' active plan accounts and then the analytic cross-reference. The classification list is reloaded
' from GetMapeadorClassifPOCE whenever its first entry's _ContaPOCE differs from the year as text.
' The GetClassificacaoPoceOficial overloads, the two dictionaries and
' GetClassificacoesAnosAnteriores all read through that list, so any of them may replace it for
' the whole class. Lookups that find nothing return a blank LClassifPOCE or a built fallback
' account rather than Nothing.
Imports System.Xml

Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs

Imports MilaLia.Core.Extensions.Collections

Imports MilaLia.Core.ContratosServices


Partial Public Class MapeadorPOC_Oficial

#Region "Propriedades - Estáticas"

    ''' <summary>
    ''' Year the account-to-IGEFE dictionary was built for; a call with any other year rebuilds the
    ''' dictionary, so alternating years rebuild it on every call.
    ''' </summary>
    Private Shared _AnoDictContasGalmelio_IGEFE As Integer

#End Region


#Region "Métodos Públicos"

    ''' <summary>
    ''' Resolves an account code to its IGEFE code: fixed prefixes first, then the year's cached
    ''' dictionary, then a reverse check on the dictionary's values.
    ''' </summary>
    Public Shared Function GetContaIGEFEOficial(ContaGalmelio As String, ano As Integer) As String

        Dim DCixm As PlanoDeContas
        ' The plan is fetched on every call, but its accounts are read only when the dictionary is
        ' rebuilt.
        DCixm = MapeadorPOC_Oficial.GetMapeadorContasOficial(ano)

        Dim ContaOficialIGEFE As String

        'Inicializa a Dicionário com todas as contas do Plano de Contas Oficial
        If _DictContasGalmelio_IGEFE Is Nothing OrElse _DictContasGalmelio_IGEFE.Count = 0 OrElse _AnoDictContasGalmelio_IGEFE <> ano Then
            ' The dictionary is built before the prefix tests below, so even a call answered by a
            ' prefix leaves a dictionary ready for the requested year.
            _DictContasGalmelio_IGEFE = New Dictionary(Of String, String)
            _AnoDictContasGalmelio_IGEFE = ano

            'Começa por incluir as contas do plano de contas Oficial
            For Each conta As DTOContas In DCixm.Ativas
                ' Plan accounts go in first, so on a duplicate code the plan's ContaOficialIGEFE
                ' wins over the cross-reference entry added in the next loop.
                If Not (_DictContasGalmelio_IGEFE.ContainsKey(conta._CodigoConta)) Then
                    _DictContasGalmelio_IGEFE.Add(conta._CodigoConta, conta.ContaOficialIGEFE)
                End If
            Next

            'Depois acrescenta as contas do Cruzamento que ainda não existam no dicionário
            For Each par As KeyValuePair(Of String, String) In MapeadorPOC_Oficial.GetDictContaPOCIGEFEOficial_Analitica()
                ' Only codes missing from the plan are added from the analytic cross-reference;
                ' existing keys are never overwritten.
                If Not (_DictContasGalmelio_IGEFE.ContainsKey(par.Key)) Then
                    _DictContasGalmelio_IGEFE.Add(par.Key, par.Value)
                End If
            Next

        End If


        '/////////////////////////////
        '/////////////////////////////
        'Classificações Sintéticas. (3 digitos ou menos)
        '/////////////////////////////
        '/////////////////////////////

        If ContaGalmelio.StartsWith("211") Then
            ' The ElseIf chain returns on the first matching prefix, so order matters: the longer
            ' 5-digit 12xxx prefixes must stay ahead of the shorter 121, 1221 and 1222 fallbacks,
            ' and 117/118 ahead of the 11 catch-all.
            Return "211"
        ElseIf ContaGalmelio.StartsWith("212") Then
            Return "212"
        ElseIf ContaGalmelio.StartsWith("213") Then
            Return "213"
        ElseIf ContaGalmelio.StartsWith("228") Then
            Return "228"
        ElseIf ContaGalmelio.StartsWith("2181") Then
            Return "2181"
        ElseIf ContaGalmelio.StartsWith("2182") Then
            Return "2182"
        ElseIf ContaGalmelio.StartsWith("2183") Then
            Return "2183"
        ElseIf ContaGalmelio.StartsWith("2211") Then
            Return "2211"
        ElseIf ContaGalmelio.StartsWith("2212") Then
            Return "2212"
        ElseIf ContaGalmelio.StartsWith("2711") Then
            Return "2711"

            '/////////////////////////////
            '/////////////////////////////
            'Classificações Analíticas. (4 digitos ou mais - para contas especiais que não existem no IGEFE)
            '/////////////////////////////
            '/////////////////////////////
        ElseIf ContaGalmelio.StartsWith("1111") Then
            Return "1111"
        ElseIf ContaGalmelio.StartsWith("1112") Then
            Return "1112"
        ElseIf ContaGalmelio.StartsWith("1113") Then
            Return "1113"
        ElseIf ContaGalmelio.StartsWith("1114") Then
            Return "1114"
        ElseIf ContaGalmelio.StartsWith("1115") Then
            Return "1115"
        ElseIf ContaGalmelio.StartsWith("1119") Then
            Return "1119"
        ElseIf ContaGalmelio.StartsWith("117") Then
            Return "117"
        ElseIf ContaGalmelio.StartsWith("118") Then
            Return "118"

        ElseIf ContaGalmelio.StartsWith("12111") Then
            Return "12111"
        ElseIf ContaGalmelio.StartsWith("12112") Then
            Return "12112"
        ElseIf ContaGalmelio.StartsWith("12113") Then
            Return "12113"
        ElseIf ContaGalmelio.StartsWith("12114") Then
            Return "12114"
        ElseIf ContaGalmelio.StartsWith("12115") Then
            Return "12115"
        ElseIf ContaGalmelio.StartsWith("12119") Then
            Return "12119"
        ElseIf ContaGalmelio.StartsWith("12211") Then
            Return "12211"
        ElseIf ContaGalmelio.StartsWith("12212") Then
            Return "12212"
        ElseIf ContaGalmelio.StartsWith("12213") Then
            Return "12213"
        ElseIf ContaGalmelio.StartsWith("12214") Then
            Return "12214"
        ElseIf ContaGalmelio.StartsWith("12215") Then
            Return "12215"
        ElseIf ContaGalmelio.StartsWith("12219") Then
            Return "12219"
        ElseIf ContaGalmelio.StartsWith("12221") Then
            Return "12221"
        ElseIf ContaGalmelio.StartsWith("12222") Then
            Return "12222"
        ElseIf ContaGalmelio.StartsWith("12223") Then
            Return "12223"
        ElseIf ContaGalmelio.StartsWith("12224") Then
            Return "12224"
        ElseIf ContaGalmelio.StartsWith("12225") Then
            Return "12225"
        ElseIf ContaGalmelio.StartsWith("12229") Then
            Return "12229"

        ElseIf ContaGalmelio.StartsWith("121") Then
            ' Any 121 account not caught by the 12111..12119 tests maps to 12119; e.g. "121345"
            ' fails every 5-digit test (its first five are "12134") and lands here.
            Return "12119"
        ElseIf ContaGalmelio.StartsWith("1221") Then
            Return "12219"
        ElseIf ContaGalmelio.StartsWith("1222") Then
            Return "12229"

        ElseIf ContaGalmelio.StartsWith("11") Then
            ' Every remaining code starting with 11 (for example "1160") collapses to 1119; codes
            ' starting with 12 but not 121, 1221 or 1222 fall through to the dictionary.
            Return "1119"

            'Vai buscar ao Dicionario sempre que passa os tests dos ifs (as de doze digitos) 
        Else
            ' A missing key and a key stored with an empty value both give "" here, and both go on
            ' to the reverse check.
            ContaOficialIGEFE = _DictContasGalmelio_IGEFE.Try(ContaGalmelio, "")
            If ContaOficialIGEFE = "" Then
                ' If the code is itself a value in the dictionary, it is already an official code
                ' and is returned unchanged; otherwise "" is returned.
                Dim match As String = _DictContasGalmelio_IGEFE.Values.FirstOrDefault(Function(s) s = ContaGalmelio)
                If match IsNot Nothing Then
                    Return ContaGalmelio
                End If
            End If
            Return ContaOficialIGEFE
        End If
    End Function

    ''' <summary>
    ''' Finds the classification entry whose rebuilt dotted text equals the Classificacao of the
    ''' record built from FKClassificacao, first with Classif3 cut to two characters, then with it
    ''' in full.
    ''' </summary>
    Public Shared Function GetClassificacaoPoceOficial(ByVal Ano As Integer, ByVal FKClassificacao As Integer) As LClassifPOCE

        Dim retValue As LClassifPOCE = Nothing

        ' Testar se a Lista de Classificações já contém dados relativos ao ano escolhido
        '
        If _ListaClassificacoesContasPOCE Is Nothing OrElse _ListaClassificacoesContasPOCE.Count = 0 OrElse _ListaClassificacoesContasPOCE.First()._ContaPOCE <> CStr(Ano) Then
            ' The cache is tied to a year only through its first entry's _ContaPOCE compared with
            ' the year as text; when they differ the whole list is replaced.
            _ListaClassificacoesContasPOCE = MapeadorPOC_Oficial.GetMapeadorClassifPOCE(Ano)
        End If

        ' Only the Classificacao text of this record is used, as the match target for both passes.
        Dim oTabelaCentral As New DALContab.D_ClassificacaoEconomica(FKClassificacao)

        ' Primeiro, tentar encontrar uma ClassificacaoPoce versão Synchro (a aceitar n/3 dígitos na Classif3)
        '
        retValue = _ListaClassificacoesContasPOCE.FirstOrDefault(Function(x) x._Classif1 + "." + x._Classif2 + "." + Left(x._Classif3, 2) + x._ClassifAlinea + x._ClassifSubAlinea = oTabelaCentral.Classificacao)

        ' Depois, tentar encontrar uma ClassificacaoPoce versão Standard (a não aceitar dígitos para além de 2 na Classif3)
        '
        If retValue Is Nothing Then
            ' Full-Classif3 pass: with Classif1 "01", Classif2 "02", Classif3 "031", Alinea "A",
            ' SubAlinea "0", the first pass builds "01.02.03A0" and this one "01.02.031A0".
            retValue = _ListaClassificacoesContasPOCE.FirstOrDefault(Function(x) x._Classif1 + "." + x._Classif2 + "." + x._Classif3 + x._ClassifAlinea + x._ClassifSubAlinea = oTabelaCentral.Classificacao)
        End If

        ' Callers never receive Nothing; a blank entry with empty fields and no previous-year data
        ' stands for "not found".
        If retValue Is Nothing Then retValue = New LClassifPOCE("", "", "", "", "", "", "", "", "", "", "", False, Nothing)

        Return retValue

    End Function

    ''' <summary>
    ''' Exact match on all five parts, compared as given with no trimming or case change; the first
    ''' match in list order wins.
    ''' </summary>
    Public Shared Function GetClassificacaoPoceOficial(ByVal Ano As Integer, ByVal Classif1 As String, _
                                                       ByVal Classif2 As String, ByVal Classif3 As String, _
                                                       ByVal ClassifAlinea As String, _
                                                       ByVal ClassifSubAlinea As String) As LClassifPOCE

        Dim retValue As LClassifPOCE = Nothing

        ' Testar se a Lista de Classificações já contém dados relativos ao ano escolhido
        '
        If _ListaClassificacoesContasPOCE Is Nothing OrElse _ListaClassificacoesContasPOCE.Count = 0 OrElse _ListaClassificacoesContasPOCE.First()._ContaPOCE <> CStr(Ano) Then
            _ListaClassificacoesContasPOCE = MapeadorPOC_Oficial.GetMapeadorClassifPOCE(Ano)
        End If

        retValue = _ListaClassificacoesContasPOCE.FirstOrDefault(Function(x) x._Classif1 = Classif1 _
                                          AndAlso x._Classif2 = Classif2 AndAlso x._Classif3 = Classif3 _
                                          AndAlso x._ClassifAlinea = ClassifAlinea _
                                          AndAlso x._ClassifSubAlinea = ClassifSubAlinea)

        If retValue Is Nothing Then retValue = New LClassifPOCE("", "", "", "", "", "", "", "", "", "", "", False, Nothing)

        Return retValue

    End Function

    ''' <summary>
    ''' Returns every entry matching the first three parts exactly, whatever their Alinea and
    ''' SubAlinea, so one call can yield several entries.
    ''' </summary>
    Public Shared Function GetClassificacaoPoceOficial(ByVal Ano As Integer, ByVal Classif1 As String, _
                                                       ByVal Classif2 As String, ByVal Classif3 As String _
                                                       ) As List(Of LClassifPOCE)

        Dim retValue As List(Of LClassifPOCE)

        ' ClassifPOCE
        '
        ' Testar se a Lista de Classificações já contém dados relativos ao ano escolhido
        '
        If _ListaClassificacoesContasPOCE Is Nothing OrElse _ListaClassificacoesContasPOCE.Count = 0 _
            OrElse _ListaClassificacoesContasPOCE.First()._ContaPOCE <> CStr(Ano) Then

            _ListaClassificacoesContasPOCE = MapeadorPOC_Oficial.GetMapeadorClassifPOCE(Ano)
        End If

        retValue = New List(Of LClassifPOCE)
        ' Buscar apenas as 3 primeiras partes da Classif ao Mapeamento POCE
        '
        retValue = _ListaClassificacoesContasPOCE.Where(Function(x) x._Classif1 = Classif1 _
                                          AndAlso x._Classif2 = Classif2 AndAlso x._Classif3 = Classif3).ToList

        ' An empty result becomes a one-element list holding the blank entry, so callers can
        ' always read the first element.
        If retValue.Count = 0 Then retValue.Add(New LClassifPOCE("", "", "", "", "", "", "", "", "", "", "", False, Nothing))

        Return retValue

    End Function

    ''' <summary>
    ''' Matches a "Classif1.Classif2.Classif3" text, first with Classif3 cut to two characters and
    ''' only if that finds nothing with the full Classif3.
    ''' </summary>
    Public Shared Function GetClassificacaoPoceOficial(ByVal Ano As Integer, ByVal ClassificacaoSimples As String _
                                                       ) As List(Of LClassifPOCE)

        Dim retValue As List(Of LClassifPOCE)

        ' ClassifPOCE
        '
        ' Testar se a Lista de Classificações já contém dados relativos ao ano escolhido
        '
        If _ListaClassificacoesContasPOCE Is Nothing OrElse _ListaClassificacoesContasPOCE.Count = 0 _
            OrElse _ListaClassificacoesContasPOCE.First()._ContaPOCE <> CStr(Ano) Then

            _ListaClassificacoesContasPOCE = MapeadorPOC_Oficial.GetMapeadorClassifPOCE(Ano)
        End If

        retValue = New List(Of LClassifPOCE)
        ' Buscar apenas as 3 primeiras partes da Classif ao Mapeamento POCE
        '
        retValue = _ListaClassificacoesContasPOCE.FindAll(Function(x) _
                       x._Classif1 & "." & x._Classif2 & "." & Left(x._Classif3, 2) = ClassificacaoSimples)

        If retValue.Count = 0 Then
            ' Runs only when the truncated pass found nothing, so any truncated match hides
            ' entries whose full Classif3 also matches.
            retValue = _ListaClassificacoesContasPOCE.FindAll(Function(x) _
                       x._Classif1 & "." & x._Classif2 & "." & x._Classif3 = ClassificacaoSimples)
        End If

        If retValue.Count = 0 Then retValue.Add(New LClassifPOCE("", "", "", "", "", "", "", "", "", "", "", False, Nothing))

        Return retValue

    End Function

    ''' <summary>
    ''' Returns the year's whole classification list.
    ''' </summary>
    Public Shared Function GetClassificacaoPoceOficial(ByVal Ano As Integer) As List(Of LClassifPOCE)

        Dim retValue As New List(Of LClassifPOCE)

        ' Testar se a Lista de Classificações já contém dados relativos ao ano escolhido
        '
        If _ListaClassificacoesContasPOCE Is Nothing OrElse _ListaClassificacoesContasPOCE.Count = 0 OrElse _ListaClassificacoesContasPOCE.First()._ContaPOCE <> CStr(Ano) Then
            _ListaClassificacoesContasPOCE = MapeadorPOC_Oficial.GetMapeadorClassifPOCE(Ano)
        End If

        ' This is the cached list itself, not a copy: changes a caller makes to it change the
        ' shared cache.
        retValue = _ListaClassificacoesContasPOCE

        ' When the cache is empty the blank entry is added to the cache itself; its empty
        ' _ContaPOCE then differs from the year, so the next call reloads the list.
        If retValue.Count = 0 Then retValue.Add(New LClassifPOCE("", "", "", "", "", "", "", "", "", "", "", False, Nothing))

        Return retValue

    End Function

    ''' <summary>
    ''' Picks the first active plan account for a classification and fund number, narrowing by the
    ''' first account prefix from 2018 on, and falls back to TryBuildContaPocOficial_Outros.
    ''' </summary>
    Public Shared Function GetContaPocOficial_SemPontosPelaLista(ByVal Ano As Integer, _
            ByVal Classificacao As String, _
            ByVal NumFF As String, _
            ByVal ContaInicial As List(Of String),
            ByVal ListaContasPlano As List(Of DTOContas)) As DTOContas


        Dim ContaParametrizada As DTOContas = Nothing
        Dim ListaContasElegiveis As New List(Of DTOContas)

        ' From here on NumFF is the value GetNumFFParaContaSNC returns for the year; the same
        ' value reaches the fallback builder.
        NumFF = GetNumFFParaContaSNC(NumFF, Ano)
        ' Limpar Classificação dos espaços e dos pontos
        '
        Dim ClassificacaoSemPontosOuEspacos As String = UCase(Replace(Replace(Classificacao, " ", ""), ".", ""))

        ' Only ContaInicial(0) is used; an empty list is not treated like Nothing, and indexing it
        ' throws ArgumentOutOfRangeException.
        If Ano >= 2018 AndAlso ContaInicial IsNot Nothing Then

            ListaContasElegiveis = ListaContasPlano.FindAll(Function(x) x._CodigoConta.StartsWith(ContaInicial(0)))
            If ListaContasElegiveis.Count > 0 Then
                ' Restringir a PoCE
                '
                ListaContasElegiveis = ListaContasElegiveis.FindAll(Function(x) x._ContaPOCE = ClassificacaoSemPontosOuEspacos)
            End If
            ' The NumFF filter applies whether or not the prefix step found accounts; with no
            ' prefix matches the list is already empty.
            ListaContasElegiveis = ListaContasElegiveis.FindAll(Function(x) x._NumFF = NumFF)

            If ListaContasElegiveis.Count = 0 Then

                Dim DCixm As PlanoDeContas = MapeadorPOC_Oficial.GetMapeadorContasOficial(Ano)
                ' Searches the full official plan for the year with the same prefix and the same
                ' classification and NumFF test as the list filters above.
                ContaParametrizada = EncontraContaNoPlano(DCixm, Ano, New List(Of String) From {ContaInicial(0)}, Function(x) x._ContaPOCE = ClassificacaoSemPontosOuEspacos AndAlso x._NumFF = NumFF)
                If ContaParametrizada IsNot Nothing Then
                    ListaContasElegiveis.Add(ContaParametrizada)

                    'Ordenar a Lista por CodigoConta para que disceando o último elemento seja de maior código.
                    '    e assim sempre mais garantidamente uma conta analítica inserida no PlanoContas
                    '    Foi necessário fazer tb para os dados contabilísticos, pois as correcções das Classificações 
                    '    era feita à revelia da Conta, mandando a Maquinéta "catar bananas com os olhos".

                    ListaContasElegiveis = (From i In ListaContasElegiveis Order By i._CodigoConta Select i).ToList

                End If

            End If

        Else

            ' Before 2018, or without ContaInicial, the prefix is ignored and only classification
            ' and NumFF must match.
            ListaContasElegiveis = ListaContasPlano.FindAll(Function(x) x._ContaPOCE = ClassificacaoSemPontosOuEspacos _
                                                            AndAlso x._NumFF = NumFF)

        End If

        If ListaContasElegiveis.Count > 0 Then
            ' Retornar apenas Conta(s) ativas 
            '                    ( _ContaAtiva = False é sempre de ignorar, em qualquer situação )
            '
            ContaParametrizada = ListaContasElegiveis.FirstOrDefault(Function(x) x._ContaAtiva = True)
        End If

        ' última tentativa para encontrar uma conta adequada, caso ainda não tenha adiantado
        '
        If ContaParametrizada Is Nothing Then
            ' The fallback receives the original Classificacao with its dots and spaces, not the
            ' cleaned text, and an empty activity.
            ContaParametrizada = MapeadorPOC_Oficial.TryBuildContaPocOficial_Outros(
                                                            Classificacao, NumFF, "")
        End If

        Return ContaParametrizada

    End Function

    ''' <summary>
    ''' Same search as the overload without activity, but every filter also requires _Atividade to
    ''' equal NumAtividade, and the prefix path starts from 2017 rather than 2018.
    ''' </summary>
    Public Shared Function GetContaPocOficial_SemPontosPelaLista(ByVal Ano As Integer, _
            ByVal Classificacao As String, _
            ByVal NumFF As String, _
            ByVal NumAtividade As String, _
            ByVal ContaInicial As List(Of String),
            ByVal ListaContasPlano As List(Of DTOContas)) As DTOContas


        Dim ContaParametrizada As DTOContas = Nothing
        Dim ListaContasElegiveis As New List(Of DTOContas)

        NumFF = GetNumFFParaContaSNC(NumFF, Ano)
        ' Limpar Classificação dos espaços e dos pontos
        '
        Dim ClassificacaoSemPontosOuEspacos As String = UCase(Replace(Replace(Classificacao, " ", ""), ".", ""))

        ' The cutoff here is 2017; in 2017 a call with NumAtividade takes the prefix path, while
        ' the overload without it does not.
        If Ano >= 2017 AndAlso ContaInicial IsNot Nothing Then

            ListaContasElegiveis = ListaContasPlano.FindAll(Function(x) x._CodigoConta.StartsWith(ContaInicial(0)))
            If ListaContasElegiveis.Count > 0 Then
                ' Restringir a PoCE
                '
                ListaContasElegiveis = ListaContasElegiveis.FindAll(Function(x) x._ContaPOCE = ClassificacaoSemPontosOuEspacos)
            End If
            ' NumAtividade is compared exactly, so an empty value matches only accounts whose
            ' _Atividade equals it.
            ListaContasElegiveis = ListaContasElegiveis.FindAll(Function(x) x._NumFF = NumFF AndAlso x._Atividade = NumAtividade)

            If ListaContasElegiveis.Count = 0 Then

                Dim DCixm As PlanoDeContas = MapeadorPOC_Oficial.GetMapeadorContasOficial(Ano)
                ContaParametrizada = EncontraContaNoPlano(DCixm, Ano, New List(Of String) From {ContaInicial(0)}, Function(x) x._ContaPOCE = ClassificacaoSemPontosOuEspacos AndAlso x._NumFF = NumFF AndAlso x._Atividade = NumAtividade)
                If ContaParametrizada IsNot Nothing Then
                    ListaContasElegiveis.Add(ContaParametrizada)

                    'Ordenar a Lista por CodigoConta para que disceando o último elemento seja de maior código.
                    '    e assim sempre mais garantidamente uma conta analítica inserida no PlanoContas
                    '    Foi necessário fazer tb para os dados contabilísticos, pois as correcções das Classificações 
                    '    era feita à revelia da Conta, mandando a Maquinéta "catar bananas com os olhos".

                    ListaContasElegiveis = (From i In ListaContasElegiveis Order By i._CodigoConta Select i).ToList

                End If

            End If

        Else

            ListaContasElegiveis = ListaContasPlano.FindAll(Function(x) x._ContaPOCE = ClassificacaoSemPontosOuEspacos _
                                                            AndAlso x._NumFF = NumFF AndAlso x._Atividade = NumAtividade)

        End If

        If ListaContasElegiveis.Count > 0 Then
            ' Retornar apenas Conta(s) ativas 
            '                    ( _ContaAtiva = False é sempre de ignorar, em qualquer situação )
            '
            ContaParametrizada = ListaContasElegiveis.FirstOrDefault(Function(x) x._ContaAtiva = True)
        End If

        ' Final da tentativa para encontrar uma conta adequada, caso ainda não tenha adiantado
        '
        If ContaParametrizada Is Nothing Then
            ' NumAtividade is passed through to the fallback builder, unlike the other overload,
            ' which passes "".
            ContaParametrizada = MapeadorPOC_Oficial.TryBuildContaPocOficial_Outros(
                                                            Classificacao, NumFF, NumAtividade)
        End If

        Return ContaParametrizada

    End Function


    ''' <summary>
    ''' Groups the year's plan accounts by _CodigoConta, in the order DcAnoPlanoContas lists them,
    ''' into lists of distinct classifications.
    ''' </summary>
    Public Shared Function GetDicContaDadosConta(AnoEconomico As Integer) As Dictionary(Of String, List(Of DTOContas))


        Dim DC As New Dictionary(Of String, List(Of DTOContas))

        Dim DCixm As PlanoDeContas
        DCixm = MapeadorPOC_Oficial.GetMapeadorContasOficial(AnoEconomico)

        For Each k As DTOContas In MapeadorPOC_Oficial.DcAnoPlanoContas(AnoEconomico).Lista

            If Not DC.ContainsKey(k._CodigoConta) Then
                ' Each code gets its list on first sight, so every code in the plan has a key,
                ' with at least its first account in the list.
                DC.Add(k._CodigoConta, New List(Of DTOContas))
            End If

            'Query para verificar se já existe uma conta com os mesmos dados
            Dim V_classificacao = k._Classificacao
            ' Within one account code, only the first entry per classification is kept.
            If DC. _
                            Item(k._CodigoConta). _
                            Exists(Function(x) x._Classificacao = V_classificacao) = False Then

                DC.Item(k._CodigoConta).Add(k)
            End If
        Next

        Return DC


    End Function

    ''' <summary>
    ''' Returns the classifications of the year that carry a previous-year counterpart.
    ''' </summary>
    Public Shared Function GetClassificacoesAnosAnteriores(anoEconomico As Integer) As List(Of LClassifPOCE)

        Dim retValue = MapeadorPOC_Oficial.GetClassificacaoPoceOficial(anoEconomico)


        ' FindAll builds a new list, so filtering here leaves the shared cache untouched.
        Return retValue.FindAll(Function(x) x.DadosClassifAA IsNot Nothing)

    End Function

    ''' <summary>
    ''' Maps each classification of the year, written as Classif1.Classif2.first-two-of-Classif3
    ''' plus Alinea and SubAlinea, to its previous-year text, or "" when it has none.
    ''' </summary>
    Public Shared Function GetDictClassifAno_AnoAA(anoEconomico As Integer) As Dictionary(Of String, String)
        Dim dic As New Dictionary(Of String, String)
        Dim lista = GetClassificacaoPoceOficial(anoEconomico) 'encontra todos os ids no self referencing do LClassifPOCE (no proprio ano)

        For Each classif As LClassifPOCE In lista
            Dim key = classif._Classif1 & "." & classif._Classif2 & "." & Left(classif._Classif3, 2) & classif._ClassifAlinea & classif._ClassifSubAlinea
            If classif.DadosClassifAA IsNot Nothing Then
                With classif.DadosClassifAA
                    Dim value = ._Classif1 & "." & ._Classif2 & "." & Left(._Classif3, 2) & ._ClassifAlinea & ._ClassifSubAlinea
                    ' Indexer assignment lets a later entry with the same text overwrite an
                    ' earlier one instead of throwing on a duplicate key.
                    dic(key) = value
                End With
            Else
                dic(key) = ""
            End If
        Next
        Return dic
    End Function
    ''' <summary>
    ''' Inverse of GetDictClassifAno_AnoAA: previous-year text to this year's text, skipping entries
    ''' with no previous-year data.
    ''' </summary>
    Public Shared Function GetDictClassifAnoAA_Ano(anoEconomico As Integer) As Dictionary(Of String, String)
        Dim dic As New Dictionary(Of String, String)
        Dim lista = GetClassificacaoPoceOficial(anoEconomico)

        For Each classif As LClassifPOCE In lista
            If classif.DadosClassifAA Is Nothing Then
                Continue For
            End If

            Dim key = classif._Classif1 & "." & classif._Classif2 & "." & Left(classif._Classif3, 2) & classif._ClassifAlinea & classif._ClassifSubAlinea

            With classif.DadosClassifAA
                Dim value = ._Classif1 & "." & ._Classif2 & "." & Left(._Classif3, 2) & ._ClassifAlinea & ._ClassifSubAlinea
                ' If several classifications of the year share one previous-year text, the last
                ' one in list order is the one kept.
                dic(value) = key
            End With

        Next
        Return dic
    End Function

    Public Shared Sub CreateFF_121_119(ByVal Ano As Integer)


    End Sub

    ''' <summary>
    ''' Writes value into the ByRef target and also returns it, so an assignment can be used inside
    ''' an expression or condition.
    ''' </summary>
    Private Shared Function Assign(Of T)(ByRef target As T, ByVal value As T) As T
        target = value
        Return value
    End Function

    ''' <summary>
    ''' Reads plan accounts through ReadZipPlanoContas, optionally limited to one account prefix,
    ''' and optionally keeps only active ones.
    ''' </summary>
    Public Shared Function LoadEmbeddedZipPlanoContas(resourceName As String, Encod As Text.Encoding, soContasAtivas As Boolean, inicioContaFiltrar As String, ano As Integer) As List(Of DTOContas)

        Dim l As List(Of DTOContas)

        Dim values As List(Of String) = Nothing

        ' An empty or Nothing prefix leaves values as Nothing, so ReadZipPlanoContas receives no
        ' prefix list at all rather than an empty one.
        If Not String.IsNullOrEmpty(inicioContaFiltrar) Then
            values = New List(Of String)
            values.Add(inicioContaFiltrar)
        End If

        l = ReadZipPlanoContas(resourceName, values, False, ano)

        If soContasAtivas = True Then
            ' RemoveAll filters the list returned by ReadZipPlanoContas in place rather than
            ' building a new one.
            l.RemoveAll(Function(x) x._ContaAtiva = False)
        End If

        Return l
    End Function

    ''' <summary>
    ''' Moves the reader one node forward and returns that node's text content, so the value comes
    ''' from the node after the reader's current position.
    ''' </summary>
    Public Shared Function LeValorXml(reader As XmlReader, name As String) As String
        reader.Read()
        Return reader.ReadString()
    End Function

#End Region


End Class
