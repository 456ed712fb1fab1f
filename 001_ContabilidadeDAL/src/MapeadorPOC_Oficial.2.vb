' Finds, for a given year, the official chart-of-accounts entry or entries that match an economic
' classification, a financing-source number and optional account-code prefixes. Each lookup starts
' from the plan returned by GetMapeadorContasOficial and narrows it by classification, then by the
' ContaInicial prefixes and by an _OfNome with no surrounding spaces. It then keeps the accounts
' whose NumFF or NumFF2 equals the normalized source number, or whose NumFF is "ALL_FF". When the
' in-memory plan yields nothing, the EncontraConta helpers read the year's zipped plan.
' Single-result functions fall back to TryBuildContaPocOficial_Outros, while list functions return
' an empty list.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DAL

Partial Public Class MapeadorPOC_Oficial

    Public Shared Function GetContaPocOficial(Ano As Integer, FKClassif As Integer, Classificacao As String, NumFF As String, NumAtividade As String, ContaInicial As List(Of String)) As DTOContas
        ' From 2017 on, a nonzero FKClassif takes precedence and the Classificacao text is
        ' ignored.
        If Ano >= 2017 AndAlso FKClassif <> 0 Then
            Return GetContaPocOficial_2017(Ano, FKClassif, NumFF, NumAtividade, ContaInicial)
        End If

        Dim ret As DTOContas = Nothing

        Dim mapeador = GetMapeadorContasOficial(Ano)
        ' NumFF is replaced by its year-normalized form, which is used both for matching and for
        ' the fallback builder.
        NumFF = GetNumFFParaContaSNC(NumFF, Ano)

        Dim candidatos As New List(Of DTOContas)

        ' Spaces are removed and letters upper-cased, so "02 01 a" becomes "0201A"; the exact key
        ' is tried in DcClassif first, then DcClassifAA.
        Dim fClassif As String = UCase(Replace(Classificacao, " ", ""))
        If mapeador.DcClassif.ContainsKey(fClassif) Then
            candidatos = mapeador.DcClassif(fClassif)
        ElseIf mapeador.DcClassifAA.ContainsKey(fClassif) Then
            candidatos = mapeador.DcClassifAA(fClassif)
        End If

        ' With no classification hit, every active account is a candidate, so only the prefixes
        ' and the source number narrow the search.
        If candidatos.Count = 0 Then
            candidatos = mapeador.Ativas
        End If

        If Not ContaInicial Is Nothing AndAlso ContaInicial.Count > 0 Then
            ' FindAll returns new lists, so the later Add changes only this local list and not the
            ' plan's lists. A candidate stays only if its code starts with some prefix (code 6221
            ' with prefixes {62, 71} passes) and its _OfNome has no leading or trailing spaces.
            candidatos = candidatos.FindAll(Function(x) ContaInicial.Exists(Function(i) x._CodigoConta.StartsWith(i)))
            candidatos = candidatos.FindAll(Function(s) s._OfNome = s._OfNome.Trim)

            ' With fewer candidates than prefixes (two prefixes, one hit), the zipped plan is
            ' searched for the first account starting with the last prefix, without checking
            ' classification. The hit is added and the list is sorted by code, so the first match
            ' below is the lowest matching code.
            If candidatos.Count = 0 OrElse candidatos.Count < ContaInicial.Count Then
                ret = EncontraContaNoPlano(mapeador, Ano, ContaInicial, Function(x) x._CodigoConta.StartsWith(ContaInicial.Last))
                If Not ret Is Nothing Then
                    candidatos.Add(ret)
                    candidatos = candidatos.OrderBy(Function(x) x._CodigoConta).ToList
                End If
            End If
        End If

        If candidatos.Count > 0 Then
            ' Candidates are taken in list order, and an "ALL_FF" account matches any source
            ' number.
            ret = candidatos.FirstOrDefault(Function(x) NumFF = x.NumFF OrElse NumFF = x.NumFF2 OrElse x.NumFF = "ALL_FF")
        End If

        If ret Is Nothing Then
            ' Reached when no candidate matches the source and also when the prefix filter left
            ' none.
            ret = TryBuildContaPocOficial_Outros(Classificacao, NumFF, NumAtividade)
        End If

        Return ret
    End Function

    Public Shared Function GetContaPocOficial_2017(Ano As Integer, FKClassificacao As Integer, NumFF As String, NumAtividade As String, ContaInicial As List(Of String)) As DTOContas
        Dim ret As DTOContas = Nothing

        Dim mapeador = GetMapeadorContasOficial(Ano)
        ' The classification text is resolved from FKClassificacao through GetMapClassifEcon.
        Dim Classificacao = GetMapClassifEcon(FKClassificacao)
        NumFF = GetNumFFParaContaSNC(NumFF, Ano)

        Dim candidatos As New List(Of DTOContas)
        Dim fClassif As String = UCase(Replace(Classificacao, " ", ""))

        If mapeador.DcClassif.ContainsKey(fClassif) Then
            candidatos = mapeador.DcClassif(fClassif)
        ElseIf mapeador.DcClassifAA.ContainsKey(fClassif) Then
            candidatos = mapeador.DcClassifAA(fClassif)
        End If

        If candidatos.Count = 0 Then
            candidatos = mapeador.Ativas
        End If

        Dim numFFDalFind = NumFF

        ' Before 2021, the number used for matching is cut to its first three characters unless it
        ' equals GetFF_119 for the year and "017", so "31122" matches as "311". From 2021 the full
        ' number is compared, and the fallback builder always gets the untruncated NumFF.
        If Ano < 2021 Then
            numFFDalFind = If(NumFF <> FFService.GetFF_119(Ano, "017"), Left(NumFF, 3), NumFF)
        End If


        If Not ContaInicial Is Nothing AndAlso ContaInicial.Count > 0 Then
            candidatos = candidatos.FindAll(Function(x) ContaInicial.Exists(Function(i) x._CodigoConta.StartsWith(i)))
            candidatos = candidatos.FindAll(Function(s) s._OfNome = s._OfNome.Trim)

            If candidatos.Count = 0 OrElse candidatos.Count < ContaInicial.Count Then
                ret = EncontraContaNoPlano(mapeador, Ano, ContaInicial, Function(x) x._CodigoConta.StartsWith(ContaInicial.Last))

                If Not ret Is Nothing Then
                    candidatos.Add(ret)
                    candidatos = candidatos.OrderBy(Function(x) x._CodigoConta).ToList
                End If
            End If
        End If

        If candidatos.Count > 0 Then
            ret = candidatos.FirstOrDefault(Function(x) numFFDalFind = x.NumFF OrElse numFFDalFind = x.NumFF2 OrElse x.NumFF = "ALL_FF")
        End If


        If ret Is Nothing Then
            ret = TryBuildContaPocOficial_Outros(Classificacao, NumFF, NumAtividade)
        End If

        Return ret
    End Function


    ''' <summary>
    ''' Years before 2016 read "2016.zip" (ano 2014 reads "2016.zip", 2019 reads "2019.zip"), but
    ''' the real year is still passed to ReadZipPlanoContas. Only the first account satisfying
    ''' predicate is returned, and it is inserted into plano.
    ''' </summary>
    Public Shared Function EncontraContaNoPlano(plano As PlanoDeContas, ano As Integer, contaInicial As List(Of String), predicate As Func(Of DTOContas, Boolean)) As DTOContas
        Dim anoZip As Integer = ano
        If ano < 2016 Then anoZip = 2016
        Dim contasZip As List(Of DTOContas) = ReadZipPlanoContas($"{anoZip}.zip", contaInicial, False, ano)
        Dim conta As DTOContas = contasZip.FirstOrDefault(predicate)
        If Not conta Is Nothing Then plano.InsereConta(conta)
        Return conta
    End Function

    ''' <summary>
    ''' Uses the same year-to-file rule as EncontraContaNoPlano, but returns every match and inserts
    ''' none into plano.
    ''' </summary>
    Public Shared Function EncontraContasNoPlano(plano As PlanoDeContas, ano As Integer, contaInicial As List(Of String), match As Predicate(Of DTOContas)) As List(Of DTOContas)
        Dim anoZip As Integer = ano
        If ano < 2016 Then anoZip = 2016
        Dim contasZip As List(Of DTOContas) = ReadZipPlanoContas($"{anoZip}.zip", contaInicial, False, ano)
        Dim contas As List(Of DTOContas) = contasZip.FindAll(match)
        Return contas
    End Function

    ''' <summary>
    ''' Tries the exact code in DcContas first. On a miss, the zipped plan is read with the code as
    ''' the only prefix and True as the third argument, and only an exact code match is accepted and
    ''' inserted.
    ''' </summary>
    Public Shared Function EncontraPrimeiraContaNoPlano(ano As Integer, conta As String) As DTOContas
        Dim plano = GetMapeadorContasOficial(ano)
        If plano.DcContas.ContainsKey(conta) Then Return plano.DcContas(conta)
        Dim anoZip As Integer = ano
        If ano < 2016 Then anoZip = 2016
        Dim contasZip As List(Of DTOContas) = ReadZipPlanoContas($"{anoZip}.zip", {conta}.ToList(), True, ano)
        Dim retConta As DTOContas = contasZip.FirstOrDefault(Function(s) s._CodigoConta = conta)
        If Not retConta Is Nothing Then plano.InsereConta(retConta)
        Return retConta
    End Function

    ''' <summary>
    ''' Candidates from every classification in LFKClassificacao are concatenated, so an account
    ''' listed under two classifications appears once for each.
    ''' </summary>
    Public Shared Function GetContaPocOficial_2017(Ano As Integer, LFKClassificacao As List(Of Integer), NumFF As String, NumAtividade As String, ContaInicial As List(Of String)) As List(Of DTOContas)
        Dim ret As List(Of DTOContas)
        Dim retNovo As New List(Of DTOContas)

        Dim mapeador = GetMapeadorContasOficial(Ano)
        Dim LClassificacao = GetMapClassifEcon(LFKClassificacao, False)

        NumFF = GetNumFFParaContaSNC(NumFF, Ano)

        Dim candidatosNovo As New List(Of DTOContas)
        Dim lSetFClassif As New HashSet(Of String)

        For Each Classificacao In LClassificacao
            Dim fClassif As String = UCase(Replace(Classificacao, " ", ""))
            lSetFClassif.Add(fClassif)
            If mapeador.DcClassif.ContainsKey(fClassif) Then
                candidatosNovo.AddRange(mapeador.DcClassif(fClassif))
            ElseIf mapeador.DcClassifAA.ContainsKey(fClassif) Then
                candidatosNovo.AddRange(mapeador.DcClassifAA(fClassif))
            End If
        Next

        If candidatosNovo.Count = 0 Then
            candidatosNovo = mapeador.Ativas
        End If

        Dim numFFDalFind = NumFF
        If Ano < 2021 Then
            numFFDalFind = If(NumFF <> FFService.GetFF_119(Ano, "017"), Left(NumFF, 3), NumFF)
        End If


        If Not ContaInicial Is Nothing AndAlso ContaInicial.Count > 0 Then
            candidatosNovo = candidatosNovo.FindAll(Function(x) ContaInicial.Exists(Function(i) x._CodigoConta.StartsWith(i)))
            Dim pred As Predicate(Of DTOContas) = Function(s) s._OfNome = s._OfNome.Trim
            candidatosNovo = candidatosNovo.FindAll(pred)

            ' Here the zipped plan is searched only when no candidate is left, and its predicate
            ' checks only the trimmed name, with ContaInicial passed on to ReadZipPlanoContas.
            If candidatosNovo.Count = 0 Then
                retNovo = EncontraContasNoPlano(mapeador, Ano, ContaInicial, pred)
                If retNovo.Count > 0 Then
                    candidatosNovo.AddRange(retNovo)
                    candidatosNovo = candidatosNovo.OrderBy(Function(x) x._CodigoConta).ToList
                End If
            End If
        End If

        If candidatosNovo.Count > 0 Then
            ' Every source-matching candidate is returned, not just the first, and there is no
            ' builder fallback.
            retNovo = candidatosNovo.FindAll(Function(x) numFFDalFind = x.NumFF OrElse numFFDalFind = x.NumFF2 OrElse x.NumFF = "ALL_FF")
        End If

        If retNovo Is Nothing Then
            retNovo = New List(Of DTOContas)
        End If

        ret = retNovo
        Return ret
    End Function

    Public Shared Function GetContaPocOficial_SemPontos(Ano As Integer, FKClassif As Integer, Classificacao As String, IDFF As Integer, IDAtiv As Integer, ContaInicial As List(Of String)) As DTOContas
        ' The IDs are turned into source and activity numbers by loading D_FonteFinanciamento and
        ' D_Atividade, then the same year and FKClassif rule chooses the variant.
        Dim objFF As New D_FonteFinanciamento(IDFF)
        Dim objAtividade As New D_Atividade(IDAtiv)

        If Ano >= 2017 AndAlso FKClassif <> 0 Then
            Return GetContaPocOficial_SemPontos_2017(Ano, FKClassif, objFF.NumFonteFinanciamento, objAtividade.NumAtividade, ContaInicial)
        Else
            Return GetContaPocOficial_SemPontos(Ano, FKClassif, Classificacao, objFF.NumFonteFinanciamento, objAtividade.NumAtividade, ContaInicial)
        End If
    End Function

    Public Shared Function GetContaPocOficial_SemPontos(Ano As Integer, FKClassif As Integer, Classificacao As String, NumFF As String, NumAtividade As String, ContaInicial As List(Of String)) As DTOContas
        If Ano >= 2017 AndAlso FKClassif <> 0 Then
            Return GetContaPocOficial_SemPontos_2017(Ano, FKClassif, NumFF, NumAtividade, ContaInicial)
        End If

        Dim ret As DTOContas = Nothing

        Dim mapeador = GetMapeadorContasOficial(Ano)
        Dim candidatos As New List(Of DTOContas)

        NumFF = GetNumFFParaContaSNC(NumFF, Ano)

        ' Dots are removed as well as spaces, so "02.01.03" becomes "020103".
        Dim fClassif As String = UCase(Replace(Replace(Classificacao, " ", ""), ".", ""))
        ' From 2017 with a non-null prefix list, classification is a prefix match, so "0201" also
        ' takes "020103", and the prefixes do not filter these candidates. Otherwise
        ' _Classificacao must equal the key exactly.
        If Ano >= 2017 AndAlso Not ContaInicial Is Nothing Then
            candidatos = mapeador.Ativas.FindAll(Function(x) x._Classificacao.StartsWith(fClassif))
            candidatos = candidatos.FindAll(Function(s) s._OfNome = s._OfNome.Trim)
            If candidatos.Count = 0 AndAlso ContaInicial.Count > 0 Then
                ' Only the first prefix is passed to the zip read, and the found account must
                ' still start with the classification.
                ret = EncontraContaNoPlano(mapeador, Ano, {ContaInicial(0)}.ToList, Function(x) x._Classificacao.StartsWith(fClassif))
                If Not ret Is Nothing Then
                    candidatos.Add(ret)
                    candidatos = candidatos.OrderBy(Function(x) x._CodigoConta).ToList
                End If
            End If
        Else
            candidatos = mapeador.Ativas.FindAll(Function(x) x._Classificacao = fClassif)
        End If

        If candidatos.Count > 0 Then
            ret = candidatos.FirstOrDefault(Function(x) NumFF = x.NumFF OrElse NumFF = x.NumFF2 OrElse x.NumFF = "ALL_FF")
        End If

        If ret Is Nothing Then
            ret = TryBuildContaPocOficial_Outros(Classificacao, NumFF, NumAtividade)
        End If

        Return ret
    End Function

    Public Shared Function GetContaPocOficial_SemPontos(Ano As Integer, LClassificacao As List(Of String), NumFF As String, NumAtividade As String, ContaInicial As List(Of String)) As List(Of DTOContas)
        Dim retNovo As New List(Of DTOContas)
        Dim mapeador = GetMapeadorContasOficial(Ano)
        Dim candidatos As New List(Of DTOContas)

        NumFF = GetNumFFParaContaSNC(NumFF, Ano)

        ' LClassificacao entries are compared as given, without the space and dot removal applied
        ' in the single version. The result is ordered by _Classificacao.
        If Ano >= 2017 AndAlso Not ContaInicial Is Nothing Then
            candidatos = mapeador.Ativas.FindAll(Function(x) LClassificacao.Exists(Function(c) x._Classificacao.StartsWith(c)))
            Dim pred As Predicate(Of DTOContas) = Function(s) s._OfNome = s._OfNome.Trim
            candidatos = candidatos.FindAll(pred)
            If candidatos.Count = 0 AndAlso ContaInicial.Count > 0 Then
                ' The zipped-plan result replaces the candidates outright, filtered by trimmed
                ' name and classification prefix, and an empty result gives an empty list.
                candidatos = EncontraContasNoPlano(mapeador, Ano, {ContaInicial(0)}.ToList, Function(s) pred(s) AndAlso LClassificacao.Exists(Function(c) s._Classificacao.StartsWith(c)))
                candidatos = candidatos.OrderBy(Function(x) x._CodigoConta).ToList
            End If
        Else
            candidatos = mapeador.Ativas.FindAll(Function(x) LClassificacao.Exists(Function(fc) x._Classificacao = fc))
        End If

        If candidatos.Count > 0 Then
            retNovo = candidatos.FindAll(Function(x) NumFF = x.NumFF OrElse NumFF = x.NumFF2 OrElse x.NumFF = "ALL_FF")
        End If

        If retNovo Is Nothing Then
            retNovo = New List(Of DTOContas)
        End If


        Return retNovo.OrderBy(Function(x) x._Classificacao).ToList
    End Function

    Public Shared Function GetContaPocOficial_SemPontos_2017(Ano As Integer, FkClassif As Integer, NumFF As String, NumAtividade As String, ContaInicial As List(Of String)) As DTOContas
        Dim ret As DTOContas = Nothing

        Dim mapeador = GetMapeadorContasOficial(Ano)
        Dim Classificacao = GetMapClassifEcon(FkClassif)

        Dim candidatos As New List(Of DTOContas)
        NumFF = GetNumFFParaContaSNC(NumFF, Ano)
        Dim fClassif As String = UCase(Replace(Replace(Classificacao, " ", ""), ".", ""))
        Dim numFFDalFind = NumFF
        If Ano < 2021 Then
            numFFDalFind = If(NumFF <> FFService.GetFF_119(Ano, "017"), Left(NumFF, 3), NumFF)
        End If


        ' When ContaInicial is Nothing, every active account of the classification is a candidate.
        ' An empty list leaves no candidates, so the "other" account is built.
        If Not ContaInicial Is Nothing Then
            If ContaInicial.Count > 0 Then
                ' A candidate needs both the classification prefix and a code starting with one of
                ' the prefixes.
                candidatos = mapeador.Ativas.FindAll(Function(x) x._Classificacao.StartsWith(fClassif) AndAlso ContaInicial.Exists(Function(i) x._CodigoConta.StartsWith(i)))


                candidatos = candidatos.FindAll(Function(s) s._OfNome = s._OfNome.Trim)

                If candidatos.Count = 0 OrElse candidatos.Count < ContaInicial.Count Then
                    ' The zip search combines the last prefix with the classification prefix, and
                    ' a hit is appended and the list re-sorted by code.
                    ret = EncontraContaNoPlano(mapeador, Ano, ContaInicial, Function(x) x._CodigoConta.StartsWith(ContaInicial.Last) AndAlso x._Classificacao.StartsWith(fClassif))

                    If Not ret Is Nothing Then
                        candidatos.Add(ret)
                        candidatos = candidatos.OrderBy(Function(x) x._CodigoConta).ToList
                    End If
                End If
            End If
        Else
            candidatos = mapeador.Ativas.FindAll(Function(x) x._Classificacao.StartsWith(fClassif))
        End If

        If candidatos.Count > 0 Then
            ' The truncated pre-2021 number is used here, while the fallback below gets the full
            ' normalized NumFF.
            ret = candidatos.FirstOrDefault(Function(x) numFFDalFind = x.NumFF OrElse numFFDalFind = x.NumFF2 OrElse x.NumFF = "ALL_FF")
        End If

        If ret Is Nothing Then
            ret = TryBuildContaPocOficial_Outros(Classificacao, NumFF, NumAtividade)
        End If

        Return ret
    End Function

End Class
