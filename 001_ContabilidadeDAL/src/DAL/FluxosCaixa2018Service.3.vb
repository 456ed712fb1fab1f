' Builds detail rows, single sub-lines and totals for a report held as a list of Dados, where each
' entry is found by its Linha.Tipo. The PreencheSubLinhasFFClassif overloads pick current and
' previous-year ValoresConta by classification prefix and collect the distinct FF codes of both
' years. For each FF, a GetSubLinhasFFClassif overload turns the values into DadosLinha rows, with
' current-year amounts in ValorN and previous-year amounts in ValorN1. The rows are merged by
' AgrupaDadosPorCE, sorted by ClEconomica and appended under an FF title row. CalculaTotais_Linha
' reads Linha values that are already filled, so it must run after the lines it sums.
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Collections

Namespace DAL
Partial Public Class FluxosCaixa2018Service

    ''' <summary>
    ''' Works on the value lists passed in, not on the class fields, and fills the SubLinhas of the
    ''' first Dados whose Linha.Tipo equals Tipo.
    ''' </summary>
    Private Sub PreencheSubLinhasFFClassif(ByRef LstDados As List(Of Dados), ByVal Tipo As TipoItem,
                                           ByVal LstIniciaisClassificacao As List(Of String),
                                           ByVal LstValoresLancamentos As List(Of ValoresConta), ByVal LstValoresLancamentosAnterior As List(Of ValoresConta))

        Dim D As Dados = LstDados.Find(Function(x) x.Linha.Tipo = Tipo)
        ' With no target entry there is nothing to fill, so the lists are never filtered.
        If D Is Nothing Then Return

        ' Each value's classification goes through UtilService.ClassificacaoTratada before it is
        ' matched with StartsWith1 against the prefix list.
        Dim LstValoresAtivosFixosTangiveis = LstValoresLancamentos.FindAll(Function(x) UtilService.ClassificacaoTratada(x.DadosConta._Classificacao).StartsWith1(LstIniciaisClassificacao))
        Dim LstValoresAtivosFixosTangiveisAnterior = LstValoresLancamentosAnterior.FindAll(Function(x) UtilService.ClassificacaoTratada(x.DadosConta._Classificacao).StartsWith1(LstIniciaisClassificacao))

        Dim LstFF As List(Of String) = (From x In LstValoresAtivosFixosTangiveis.Select(Function(x) x.DadosConta._FonteFinanc).Distinct
                                        Select x).ToList
        Dim LstFFAnterior As List(Of String) = (From x In LstValoresAtivosFixosTangiveisAnterior.Select(Function(x) x.DadosConta._FonteFinanc).Distinct
                                                Select x).ToList
        ' The FFs of both years are joined and deduplicated, so an FF that has values only in the
        ' previous year still gets its own block.
        LstFF.AddRange(LstFFAnterior)
        LstFF = (From x In LstFF Distinct Select x).ToList

        For Each FF In LstFF
            'PREENCHER linhas de valores
            Dim ValLinhas As List(Of Dados.DadosLinha) = GetSubLinhasFFClassif(LstValoresAtivosFixosTangiveis, FF, False)
            ' Previous-year rows are added to the same list so that AgrupaDadosPorCE can merge
            ' them with current-year rows into one row per grouping key.
            ValLinhas.AddRange(GetSubLinhasFFClassif(LstValoresAtivosFixosTangiveisAnterior, FF, True))
            If ValLinhas.Count > 0 Then
                Dim ValLinhasAgrupado = AgrupaDadosPorCE(ValLinhas)
                ValLinhas = (From x In ValLinhasAgrupado Order By x.ClEconomica Select x).ToList
                ' The title sums ValorN only. A block that has only previous-year values therefore
                ' shows (0.00) in its title.
                Dim SomaEssasRubricasN As Double = ValLinhas.Sum(Function(x) x.ValorN)
                SomaEssasRubricasN = UtilService.Arredonda(SomaEssasRubricasN, 2)

                'ADICIONAR LINHA TITULO
                ValLinhas.Insert(0, New Dados.DadosLinha("FF - " + FF + "    " + _DcFFDescricao.Try(FF, "") + " (" + SomaEssasRubricasN.ToString("0.00") + ")", TipoItem.SemTipo, Formatacao.GetDefault, "", FF, "", 0, 0, "", ""))

                'PREENCHER linhas de valores
                D.SubLinhas.AddRange(ValLinhas)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Same output as the other overload, but reads the class fields and keeps a value only when
    ''' GetSubLinhasFFClassif finds payment rows linked to it.
    ''' </summary>
    Private Sub PreencheSubLinhasFFClassif(ByRef LstDados As List(Of Dados), ByVal Tipo As TipoItem, ByVal LstIniciaisClassificacao As List(Of String), ByVal LstInicialConta As List(Of String), ByVal LstInicialConta2 As List(Of String), Optional ByVal LstIniciaisClassificacaoIgnorar As List(Of String) = Nothing, Optional ByVal LstIniciais2Ignorar As List(Of String) = Nothing)

        Dim D As Dados = LstDados.Find(Function(x) x.Linha.Tipo = Tipo)
        If D Is Nothing Then Return


        Dim LstValoresAtivosFixosTangiveis = _LstValoresLanc.FindAll(Function(x) UtilService.ClassificacaoTratada(x.DadosConta._Classificacao).StartsWith1(LstIniciaisClassificacao))
        Dim LstValoresAtivosFixosTangiveisAnoAnterior = _LstValoresLancAnoAnterior.FindAll(Function(x) UtilService.ClassificacaoTratada(x.DadosConta._Classificacao).StartsWith1(LstIniciaisClassificacao))

        ' An empty or missing ignore list leaves both selections unchanged.
        If LstIniciaisClassificacaoIgnorar IsNot Nothing AndAlso LstIniciaisClassificacaoIgnorar.Count > 0 Then
            LstValoresAtivosFixosTangiveis = LstValoresAtivosFixosTangiveis.FindAll(Function(x) Not UtilService.ClassificacaoTratada(x.DadosConta._Classificacao).StartsWith1(LstIniciaisClassificacaoIgnorar))
            LstValoresAtivosFixosTangiveisAnoAnterior = LstValoresAtivosFixosTangiveisAnoAnterior.FindAll(Function(x) Not UtilService.ClassificacaoTratada(x.DadosConta._Classificacao).StartsWith1(LstIniciaisClassificacaoIgnorar))
        End If

        Dim LstFF As List(Of String) = (From x In LstValoresAtivosFixosTangiveis.Select(Function(x) x.DadosConta._FonteFinanc).Distinct
                                        Select x).ToList

        ' These are the payment candidates, chosen by account-code prefix rather than by
        ' classification. GetSubLinhasFFClassif takes the commitment list for payment Tipos and
        ' the posting list for all other Tipos.
        Dim LstPagmtoAtivosFixosTangClassCoene = _LstValoresLanc.FindAll(Function(x) x.DadosConta._CodigoConta.StartsWith1(LstInicialConta))

        Dim LstPagmtoAtivosFixosTangCompromissosClassCoene = _LstValoresCompromissos.FindAll(Function(x) x.DadosConta._CodigoConta.StartsWith1(LstInicialConta))

        Dim LstFFAnterior As List(Of String) = (From x In LstValoresAtivosFixosTangiveisAnoAnterior.Select(Function(x) x.DadosConta._FonteFinanc).Distinct
                                                Select x).ToList

        Dim LstValoresAtivosFixosTangiveisAnoAnteriorClassCoene = _LstValoresLancAnoAnterior.FindAll(Function(x) x.DadosConta._CodigoConta.StartsWith1(LstInicialConta))

        Dim LstValoresAtivosFixosTangCompromissosAnoAnteriorClassCoene = _LstValoresCompromissosAnoAnterior.FindAll(Function(x) x.DadosConta._CodigoConta.StartsWith1(LstInicialConta))

        LstFF.AddRange(LstFFAnterior)
        LstFF = (From x In LstFF Distinct Select x).ToList

        For Each FF In LstFF
            'PREENCHER linhas de valores

            Dim ValLinhas As List(Of Dados.DadosLinha) = GetSubLinhasFFClassif(LstValoresAtivosFixosTangiveis, LstPagmtoAtivosFixosTangCompromissosClassCoene, LstPagmtoAtivosFixosTangClassCoene, Tipo, LstInicialConta2, LstIniciais2Ignorar, FF, False)
            ' The previous-year call receives the previous-year candidate lists, so each value is
            ' linked only to payment rows from its own year.
            ValLinhas.AddRange(GetSubLinhasFFClassif(LstValoresAtivosFixosTangiveisAnoAnterior, LstValoresAtivosFixosTangCompromissosAnoAnteriorClassCoene, LstValoresAtivosFixosTangiveisAnoAnteriorClassCoene, Tipo, LstInicialConta2, LstIniciais2Ignorar, FF, True))

            If ValLinhas.Count > 0 Then
                Dim ValLinhasAgrupado = AgrupaDadosPorCE(ValLinhas)
                ValLinhas = (From x In ValLinhasAgrupado Order By x.ClEconomica Select x).ToList
                Dim SomaEssasRubricas As Double = ValLinhas.Sum(Function(x) x.ValorN)
                SomaEssasRubricas = UtilService.Arredonda(SomaEssasRubricas, 2)

                'ADICIONAR LINHA TITULO
                ValLinhas.Insert(0, New Dados.DadosLinha("FF - " + FF + "    " + _DcFFDescricao.Try(FF, "") + " (" + SomaEssasRubricas.ToString("0.00") + ")", TipoItem.SemTipo, Formatacao.GetDefault, "", FF, "", 0, 0, "", ""))

                'PREENCHER linhas de valores
                D.SubLinhas.AddRange(ValLinhas)
            End If
        Next

    End Sub


    ''' <summary>
    ''' Makes one row per value of the given FF with the rounded debit minus credit. For example,
    ''' debit 150.25 and credit 50.10 gives 100.15.
    ''' </summary>
    Private Function GetSubLinhasFFClassif(ByVal L As List(Of ValoresConta), ByVal FF As String, ByVal AnoAnterior As Boolean) As List(Of Dados.DadosLinha)
        Dim LstValores = L.FindAll(Function(x) x.DadosConta._FonteFinanc = FF)
        Dim LstLinhas As New List(Of Dados.DadosLinha)
        For Each v In LstValores
            Dim vN As Double = UtilService.Arredonda(v.ValorDebito - v.ValorCredito, 2)
            Dim vN1 As Double = 0

            Dim Desc As String = _DcRubricaDescricoes.Try(v.DadosConta._Classificacao, "")
            ' A previous-year value moves into vN1 and vN becomes zero, so after grouping each
            ' year stays in its own column. The description also comes from the previous-year
            ' dictionary.
            If AnoAnterior Then
                vN1 = vN
                vN = 0

                Desc = _DcRubricaDescricoesAnoAnterior.Try(v.DadosConta._Classificacao, "")
            End If

            Dim OrigemRef As String = ""
            Dim DescLinha As String = v.DadosConta._Classificacao + "    " + Desc
            LstLinhas.Add(New Dados.DadosLinha(DescLinha, TipoItem.SemTipo, New Formatacao(False, False, 2, False), OrigemRef, v.DadosConta._FonteFinanc, v.DadosConta._Classificacao, vN, vN1, vN.ToString("0.00"), vN1.ToString("0.00")))
        Next
        Return LstLinhas
    End Function

    ''' <summary>
    ''' Same row layout as the simpler overload, but a value is kept only if payment rows are linked
    ''' to it through FkFolhaCofre, FkFolhaCofreASE and, when it is set, FkEncargo.
    ''' </summary>
    Private Function GetSubLinhasFFClassif(ByVal L As List(Of ValoresConta), ByVal LstCompromissoFolhaCofre As List(Of ValoresConta), ByVal LstValores2 As List(Of ValoresConta), ByVal Tipo As TipoItem, ByVal LstInicialConta2 As List(Of String), ByVal LstIniciaisIgnorar As List(Of String), ByVal FF As String, ByVal AnoAnterior As Boolean) As List(Of Dados.DadosLinha)
        Dim LstValores = L.FindAll(Function(x) x.DadosConta._FonteFinanc = FF)
        Dim LstLinhas As New List(Of Dados.DadosLinha)
        For Each v In LstValores
            Dim FkFolhaCofre As Integer = v.FkFolhaCofre
            Dim FkFolhaCofreASE As Integer = v.FkFolhaCofreASE
            Dim FkEncargo As Integer = v.FkEncargo

            Dim LstRubPagamento = New List(Of ValoresConta)

            ' For the three payment Tipos the link is searched in the commitment list. For other
            ' Tipos it is searched in LstValores2.
            If Tipo.IsIn({TipoItem.PagmtoAtivosFixosTangiveis, TipoItem.PagmtoAtivosIntangiveis, TipoItem.OutrosPagamentos}) Then
                LstRubPagamento = LstCompromissoFolhaCofre.FindAll(Function(x) x.FkFolhaCofre = FkFolhaCofre _
                                                                           AndAlso x.FkFolhaCofreASE = FkFolhaCofreASE)

                ' An FkEncargo of zero or less does not narrow the match, so any encargo on the
                ' linked rows is accepted.
                If FkEncargo > 0 Then
                    LstRubPagamento = LstRubPagamento.FindAll(Function(x) x.FkEncargo = FkEncargo)
                End If

            Else
                LstRubPagamento = LstValores2.FindAll(Function(x) x.FkFolhaCofre = FkFolhaCofre _
                                                                 AndAlso x.FkFolhaCofreASE = FkFolhaCofreASE)

                If FkEncargo > 0 Then
                    LstRubPagamento = LstRubPagamento.FindAll(Function(x) x.FkEncargo = FkEncargo)
                End If
            End If

            ' Drops linked payment rows whose classification matches an ignored prefix before the
            ' distinct accounts are counted.
            If LstIniciaisIgnorar IsNot Nothing AndAlso LstIniciaisIgnorar.Count > 0 Then
                LstRubPagamento = LstRubPagamento.FindAll(Function(x) Not UtilService.ClassificacaoTratada(x.DadosConta._Classificacao).StartsWith1(LstIniciaisIgnorar))
            End If

            'VERIFICA CONTAS DISTINTAS
            Dim LstPlanoContaPagtos = (From x In LstRubPagamento Select x.DadosConta._CodigoConta Distinct).ToList

            If Tipo.IsIn({TipoItem.PagmtoAtivosFixosTangiveis, TipoItem.PagmtoAtivosIntangiveis, TipoItem.OutrosPagamentos}) Then
                ' For payment Tipos, only the count of LstInicialConta2 is compared with the
                ' number of distinct linked account codes. For example, with two prefixes and
                ' links to a single account, the list is cleared and the value gets no row.
                If Not LstInicialConta2.Count = LstPlanoContaPagtos.Count Then
                    LstPlanoContaPagtos.Clear()
                End If
            End If

            ' For other Tipos, a single linked payment row of any account is enough to keep the
            ' value.
            If LstPlanoContaPagtos.Count > 0 Then
                Dim vN As Double = UtilService.Arredonda(v.ValorDebito - v.ValorCredito, 2)
                Dim vN1 As Double = 0

                Dim Desc As String = _DcRubricaDescricoes.Try(v.DadosConta._Classificacao, "")
                If AnoAnterior Then
                    vN1 = vN
                    vN = 0

                    Desc = _DcRubricaDescricoesAnoAnterior.Try(v.DadosConta._Classificacao, "")
                End If

                Dim OrigemRef As String = ""
                Dim DescLinha As String = v.DadosConta._Classificacao + "    " + Desc
                LstLinhas.Add(New Dados.DadosLinha(DescLinha, TipoItem.SemTipo, New Formatacao(False, False, 2, False), OrigemRef, v.DadosConta._FonteFinanc, v.DadosConta._Classificacao, vN, vN1, vN.ToString("0.00"), vN1.ToString("0.00")))
            End If


        Next
        Return LstLinhas
    End Function

    ''' <summary>
    ''' Adds one summed sub-line built from account-code prefixes. It returns the new line, or
    ''' Nothing when no Dados has the given Tipo.
    ''' </summary>
    Private Function AddSubLinha(ByRef LstDados As List(Of Dados), ByVal Descricao As String, ByVal Tipo As TipoItem, ByVal LstInicialConta As List(Of String), Optional ByVal LstIniciaisIgnorar As List(Of String) = Nothing) As Dados.DadosLinha
        Dim D As Dados = LstDados.Find(Function(x) x.Linha.Tipo = Tipo)
        If D Is Nothing Then Return Nothing

        Dim Valores = _LstValoresLanc.FindAll(Function(x) x.DadosConta._CodigoConta.StartsWith1(LstInicialConta))
        Dim ValoresAnoAnterior = _LstValoresLancAnoAnterior.FindAll(Function(x) x.DadosConta._CodigoConta.StartsWith1(LstInicialConta))

        ' The ignore list is matched against the treated classification, not against the account
        ' code that chose the values.
        If LstIniciaisIgnorar IsNot Nothing AndAlso LstIniciaisIgnorar.Count > 0 Then
            Valores = Valores.FindAll(Function(x) Not UtilService.ClassificacaoTratada(x.DadosConta._Classificacao).StartsWith1(LstIniciaisIgnorar))
            ValoresAnoAnterior = ValoresAnoAnterior.FindAll(Function(x) Not UtilService.ClassificacaoTratada(x.DadosConta._Classificacao).StartsWith1(LstIniciaisIgnorar))
        End If

        ' Each year is summed first and rounded afterwards, so rounding is applied once per total
        ' and not once per value.
        Dim vn As Double = UtilService.Arredonda(Valores.Sum(Function(x) x.ValorDebito - x.ValorCredito), 2)
        Dim vn1 As Double = UtilService.Arredonda(ValoresAnoAnterior.Sum(Function(x) x.ValorDebito - x.ValorCredito), 2)

        Dim Lin As New Dados.DadosLinha(Descricao, TipoItem.SemTipo, Formatacao.GetDefault, "", "", "", vn, vn1, vn.ToString("0.00"), vn1.ToString("0.00"))
        D.SubLinhas.Add(Lin)
        Return Lin
    End Function

    ''' <summary>
    ''' Overwrites the Linha of the Tipo entry with the sums of ValorN and ValorN1 over every entry
    ''' whose Tipo is in LTiposSomar. For example, 10.10 and 5.25 give 15.35.
    ''' </summary>
    Private Sub CalculaTotais_Linha(ByRef LstDados As List(Of Dados), ByVal LTiposSomar As List(Of TipoItem), ByVal Tipo As TipoItem)
        Dim D As Dados = LstDados.Find(Function(x) x.Linha.Tipo = Tipo)
        If D Is Nothing Then Return

        ' If Tipo is itself in LTiposSomar, the target's own earlier value is part of the sum.
        Dim ListaDadosSomar As List(Of Dados) = LstDados.FindAll(Function(x) LTiposSomar.Contains(x.Linha.Tipo))

        Dim LinN As Double = 0
        Dim LinN1 As Double = 0
        For Each item In ListaDadosSomar
            LinN += item.Linha.ValorN
            LinN1 += item.Linha.ValorN1
        Next
        D.Linha.ValorN = UtilService.Arredonda(LinN, 2)
        D.Linha.ValorN1 = UtilService.Arredonda(LinN1, 2)
        ' The string columns are refreshed from the rounded numbers, so the displayed text matches
        ' the stored values.
        D.Linha.ValorNstr = D.Linha.ValorN.ToString("0.00")
        D.Linha.ValorN1str = D.Linha.ValorN1.ToString("0.00")
    End Sub

End Class
End Namespace
