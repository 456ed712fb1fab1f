' Builds the analytic (cost-centre) breakdown of accounting entries for a period and school, and
' maps level-1 analytic codes to reflected accounts. GetDadosAnaliticaPeriodo loads the entries
' first, then amortisation, asset write-off and workload-salary data for the same months, and
' attaches matching child lines to each entry. Per-call dictionaries make sure each source key
' asks for its entry number only once. DevDadosNivel1 lists the six level-1 codes that the first
' DevContaRefletida overload recognises.
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
Partial Public Class ContabilidadeAnaliticaService


    ''' <summary>
    ''' Returns one DTOAnalitica per entry from GetLancamentosPOC, in that order. Each entry can
    ''' hold lines from three sources. Lines are matched to an entry by source key plus account, or
    ''' by year, month and level-1 code.
    ''' </summary>
    Public Function GetDadosAnaliticaPeriodo(DataInicio As Date, DataFim As Date, IdEscola As Integer) As List(Of DTOAnalitica)
        Dim Lista As New List(Of DTOAnalitica)

        ' Only the year and month of the two dates reach the amortisation, write-off and workload
        ' loaders. The entry loader receives the full dates.
        Dim ListaLancamentosPoc = GetLancamentosPOC(DataInicio, DataFim, IdEscola, False)
        'Carregar Amortizações
        Dim bl As New OperNaoOrcamentaisService
        ' Both maps are keyed by the text "foreign key#account", which is rebuilt further down to
        ' look up the child lists.
        Dim DicAmortCentroCusto As Dictionary(Of String, List(Of DTOAmortCentroCustos)) = bl.CarregaAmortizacaoValoresPeriodo(DataInicio.Year, DataInicio.Month, DataFim.Year, DataFim.Month)
        Dim DicAbateBens As Dictionary(Of String, List(Of DTOAbateBens)) = bl.CarregaAbateBensValoresPeriodo(DataInicio.Year, DataInicio.Month, DataFim.Year, DataFim.Month)

        ' These caches live only for this call. Entries that share a source key reuse one entry
        ' number instead of calling the Dev... numbering methods again.
        Dim DicLancamentosAmort As New Dictionary(Of Integer, Integer)
        Dim DicLancamntosVenc As New Dictionary(Of Integer, Integer)
        Dim DicLancamentosAbateBens As New Dictionary(Of Integer, Integer)

        'Carrega cargas Horárciaas com valor tipologia
        Dim ListaCHV = CarregaCargaHorariaVencimentosPeriodo(DataInicio.Year, DataInicio.Month, DataFim.Year, DataFim.Month, True)


        For Each item In ListaLancamentosPoc

            'Lançamento Contabilidade
            Dim novolancamento As New DTOAnalitica(0, item.Conta, item.Data, item.Descricao, item.Valor, New List(Of DTOAnalitica.Linha), item.Ano, item.IdLancamentoPOC, item.FkEncargo, item.FkEncargoSASE, item.FkBalancoSASE, item.FkExistencias)
            ' The entry is added before any lines are attached. Entries with no matching source
            ' data still appear, with an empty line list.
            Lista.Add(novolancamento)
            '----- Adiciona Linhas  Amortizações -------
            Dim NumLancamentoAmorzt = 0
            ' A foreign key of zero or less means the entry has no amortisation, so this block is
            ' skipped.
            If item.FkAmortizacao > 0 Then
                If Not DicLancamentosAmort.ContainsKey(item.FkAmortizacao) Then
                    NumLancamentoAmorzt = bl.DevNumLancamentoAmortizacao(item.FkAmortizacao, item.Ano, "9", 1)
                    DicLancamentosAmort.Add(item.FkAmortizacao, NumLancamentoAmorzt)
                Else
                    NumLancamentoAmorzt = DicLancamentosAmort(item.FkAmortizacao)
                End If
                ' For example, FkAmortizacao 12 and Conta "9111" give the key "12#9111".
                Dim chave As String = item.FkAmortizacao & "#" & novolancamento.Conta
                If DicAmortCentroCusto.ContainsKey(chave) Then
                    Dim Listafilha = DicAmortCentroCusto(chave)
                    For Each item2 In Listafilha
                        ' Here the eleventh argument repeats CN5 and the student count starts at
                        ' 0. The count is set later from item2.NumAlunos.
                        Dim l As New DTOAnalitica.Linha(item2.N1, item2.CN1, item2.N2, item2.CN2, item2.N3, item2.CN3, item2.N4, item2.CN4, item2.N5, item2.CN5, item2.CN5, 0)
                        l.IdEscola = item2.IdEscola
                        l.IdNivel = item2.NivelE
                        l.Custo = item2.Valor
                        l.ContaAnalitica = item2.CN5
                        l.TipoEnsino = GetTipoEnsinoDescricao(item2.TEnsino)
                        ' The reflected account comes from the line's level-1 code with cost type
                        ' "4". For example, "941" gives "901414". An unrecognised code gives "".
                        l.ContaRefletida = DevContaRefletida(l.CodNivel1, "4")
                        l.NumeroLancamento = NumLancamentoAmorzt
                        l.NumAlunos = item2.NumAlunos
                        ' The entry's FkAmortizacao is set only when at least one amortisation
                        ' line matched.
                        novolancamento.FkAmortizacao = item.FkAmortizacao
                        novolancamento.AdicionaLinhaAnalitica(l)
                    Next
                End If
                End If
            '----- Adiciona Linhas  Abate Bens
            If item.FkAbateBens > 0 Then
                If Not DicLancamentosAbateBens.ContainsKey(item.FkAbateBens) Then
                    ' The amortisation variable is reused for the write-off number. The
                    ' amortisation lines above already hold their own copy.
                    NumLancamentoAmorzt = bl.DevNumLancamentoAbateBens(item.FkAbateBens, item.Ano, "9", 1)
                    DicLancamentosAbateBens.Add(item.FkAbateBens, NumLancamentoAmorzt)
                Else
                    NumLancamentoAmorzt = DicLancamentosAbateBens(item.FkAbateBens)
                End If
                Dim chave As String = item.FkAbateBens & "#" & novolancamento.Conta
                If DicAbateBens.ContainsKey(chave) Then
                    Dim Listafilha = DicAbateBens(chave)
                    For Each item2 In Listafilha
                        Dim l As New DTOAnalitica.Linha(item2.Nivel1, item2.CodNivel1, item2.Nivel2, item2.CodNivel2, item2.Nivel3, item2.CodNivel3, item2.Nivel4, item2.CodNivel4, item2.Nivel5, item2.CodNivel5, item2.CentroCustos, item2.NumAlunos)
                        ' Write-off lines use the net value as cost. Their reflected account is
                        ' copied from the source rather than derived.
                        l.Custo = item2.ValorLiquido
                        l.ContaAnalitica = item2.CentroCustos
                        l.NumeroLancamento = NumLancamentoAmorzt
                        l.ContaRefletida = item2.ContaRefletida
                        novolancamento.FkAbateBens = item.FkAbateBens
                        novolancamento.AdicionaLinhaAnalitica(l)
                    Next
                End If
            End If

            '  -----  Adiciona Linhas Cargas Horárias de Vencimentos  -----
            Dim ListaItens = ListaCHV.FindAll(Function(l) l.AnoFP = novolancamento.Ano And l.Mes = novolancamento.Mes And l.CodNivel1 = novolancamento.Conta)
            ' Workload lines match when their AnoFP and Mes equal the entry's year and month, and
            ' their level-1 code equals the entry's whole account code.
            For Each itemlinha In ListaItens
                Dim NumLancamentoCHV = 0
                ' This cache is keyed by the workload record. It is numbered with the workload
                ' line's own Ano, not the entry's year.
                If Not DicLancamntosVenc.ContainsKey(itemlinha.Fk_CargaHorariaPessoal) Then
                    NumLancamentoCHV = DevNumLancamentoCargaHorVenc(itemlinha.Fk_CargaHorariaPessoal, itemlinha.Ano, "9", 1)
                    DicLancamntosVenc.Add(itemlinha.Fk_CargaHorariaPessoal, NumLancamentoCHV)
                Else
                    NumLancamentoCHV = DicLancamntosVenc(itemlinha.Fk_CargaHorariaPessoal)
                End If
                Dim NovaLinha As New DTOAnalitica.Linha(itemlinha.Nivel1, itemlinha.CodNivel1,
                                                            itemlinha.Nivel2, itemlinha.CodNivel2,
                                                            itemlinha.Nivel3, itemlinha.CodNivel3,
                                                            itemlinha.Nivel4, itemlinha.CodNivel4,
                                                            itemlinha.Nivel5, itemlinha.CodNivel5,
                                                            itemlinha.CodNivel5, itemlinha.NumAlunos)
                NovaLinha.IdEscola = itemlinha.IdEscola
                NovaLinha.IdNivel = itemlinha.IdNivel
                NovaLinha.Custo = itemlinha.CustoTipologia
                NovaLinha.ContaAnalitica = itemlinha.CodNivel5
                NovaLinha.TipoEnsino = itemlinha.TipoEnsino
                NovaLinha.ContaRefletida = itemlinha.ContaRefletida
                NovaLinha.NumAlunos = itemlinha.NumAlunos
                NovaLinha.NumeroLancamento = NumLancamentoCHV
                NovaLinha.ListaDisciplinasSel = itemlinha.ListaDisciplinasSel
                NovaLinha.ListaTurmasSel = itemlinha.ListaTurmasSel
                ' Turmas and Disciplinas hold the descriptive text built from the selected class
                ' and subject lists.
                NovaLinha.Turmas = itemlinha.DaDescricaoNumTurmas()
                NovaLinha.Disciplinas = itemlinha.DaDescricaoNumDisciplinas()
                ' The entry's FKFolhaVencimento is copied only when at least one workload line
                ' matched.
                novolancamento.FKFolhaVencimento = item.FKFolhaVencimento
                novolancamento.AdicionaLinhaAnalitica(NovaLinha)
            Next

        Next
        ' Post-processing runs once, after every line is attached, and receives only the start
        ' year. A period spanning two years is passed the first one.
        CarregaAnalitica(DataInicio.Year, Lista)
        Return Lista
    End Function
    ''' <summary>
    ''' Fixed list of the six recognised level-1 codes with their descriptions. It is rebuilt on
    ''' each call.
    ''' </summary>
    Public Function DevDadosNivel1() As List(Of InfoNivel)

        Dim Lista As New List(Of InfoNivel)
        Lista.Add(New InfoNivel("91", "Atividade Principal Ensino"))
        Lista.Add(New InfoNivel("941", "Apoio aos Utentes - Custos das atividades Auxiliares"))
        Lista.Add(New InfoNivel("942", "Apoio aos Utentes - Custos das atividades de apoio aos utentes"))
        Lista.Add(New InfoNivel("95", "Accao Social Escolar"))
        Lista.Add(New InfoNivel("96", "Custos de projectos e outras atividades"))
        Lista.Add(New InfoNivel("99", "Custos não imputados"))
        Return Lista

    End Function
    ''' <summary>
    ''' Builds the reflected account from a level-1 code plus a cost-type suffix. For example,
    ''' ("91", "4") gives "90114". Any other code returns "".
    ''' </summary>
    Public Shared Function DevContaRefletida(ByVal CodNivel1 As String, ByVal TipoCusto As String) As String
        Dim Codigo = ""
        Select Case CodNivel1
            Case "91"
                Codigo = "9011" & TipoCusto
            Case "941"
                Codigo = "90141" & TipoCusto
            Case "942"
                Codigo = "90142" & TipoCusto
            Case "95"
                Codigo = "9015" & TipoCusto
            Case "96"
                Codigo = "9016" & TipoCusto
            Case "99"
                Codigo = "9019" & TipoCusto
        End Select
        Return Codigo
    End Function
    ''' <summary>
    ''' Derives the reflected account from a full analytic account. The prefix and the exact length
    ''' must both match, and the account's last digit becomes the suffix. A Nothing argument throws
    ''' on StartsWith.
    ''' </summary>
    Public Shared Function DevContaRefletida(ByVal ContaPOC9 As String) As String

        If ContaPOC9.StartsWith("91") And ContaPOC9.Length = 11 Then  ' Ensino
            ' For example, an 11-character account starting "91" and ending in 3 gives "90113".
            Return "9011" & Right(ContaPOC9, 1)
        ElseIf ContaPOC9.StartsWith("941") And ContaPOC9.Length = 13 Then ' Auxiliares
            Return "90141" & Right(ContaPOC9, 1)

        ElseIf ContaPOC9.StartsWith("942") And ContaPOC9.Length = 13 Then
            Return "90142" & Right(ContaPOC9, 1)
        ElseIf ContaPOC9.StartsWith("95") And ContaPOC9.Length = 6 Then
            Return "9015" & Right(ContaPOC9, 1)
        ElseIf ContaPOC9.StartsWith("96") And ContaPOC9.Length = 7 Then
            Return "9016" & Right(ContaPOC9, 1)
        ElseIf ContaPOC9.StartsWith("9911") And ContaPOC9.Length = 5 Then
            ' All three "99" forms (9911 and 9919 at length 5, 9912 at length 6) map to the same
            ' 9019 prefix.
            Return "9019" & Right(ContaPOC9, 1)
        ElseIf ContaPOC9.StartsWith("9912") And ContaPOC9.Length = 6 Then
            Return "9019" & Right(ContaPOC9, 1)
        ElseIf ContaPOC9.StartsWith("9919") And ContaPOC9.Length = 5 Then
            Return "9019" & Right(ContaPOC9, 1)
        Else
            ' A known prefix with an unexpected length also ends up here and returns "".
            Return ""
        End If

    End Function

End Class
End Namespace
