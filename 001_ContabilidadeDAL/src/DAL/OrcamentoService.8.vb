' Rebuilds the personnel-expense lines of a budget from a requisition's per-rubrica amounts
' (LRubricas), producing initial, reinforcement or annulment POC entries for each line.
' UpdateOrcamentoDespesPessoalPelaReqFundos walks the in-memory lines, uses
' GetPKAA_UpdateOrcamentoDespesPessoalPelaReqFundos to pair each rubrica with its retroactive
' counterpart, and then creates new lines for negative-keyed rubricas that matched no existing
' line. Every candidate line's POC accounts are validated first. Lines are saved and a log entry
' written only if no line failed validation, so a single invalid account blocks the whole update.
Imports ContabilidadeDAL.DALDTOs
Imports InovarDal.DALPESSOAL
Imports InovarServices.Pessoal
Imports ContabilidadeDAL.DAL.DOCS
Imports System.Data.SqlClient

Namespace DAL
Partial Public Class OrcamentoService

#Region "Orcamento"

    Public Function UpdateOrcamentoDespesPessoalPelaReqFundos(ByVal IDEscola As Integer, ByVal PKOrcamento As Integer, ByVal Ano As Integer, ByVal Mes As Integer, ByVal IDFF As Integer, ByVal NumFF As String, ByVal IDAtiv As Integer, ByVal NumAtiv As String, ByVal DataEfeito As DateTime, ByVal LRubricas As Dictionary(Of Integer, Double), ByVal Ldto As List(Of DTOOrcamentoLinha), ByVal UtilizadorLOG As String, ByVal TipoLog As String) As List(Of String)
        'Ldto corresponde as linhas do orcamento com apenas 1 linha para cada codigo de rubrica (carregamos para a memoria para agir sobre ela)
        'os registos sao despesas orcamentais(com contas dependentes das rubricas em Funcao Proprias) ou de rubricas ND, associadas a excedente (que podem estar associados quer a despesas proprias quer a projetos)
        Dim Lerro As New List(Of String)
        ' Lines that passed POC account validation; only these are saved, and only when Lerro ends
        ' up empty.
        Dim LLRigorC As New List(Of DTOOrcamentoLinha)
        Dim ServiceRigorC As New ContasOrcamentoService
        ' Holds every rubrica id (own and retroactive) already matched to an existing line, so the
        ' second loop does not create a duplicate line for it.
        Dim Lidsperiodicas As New List(Of Integer)
        ' When false, initial records are never created or replaced and only reinforcement or
        ' annulment differences are recalculated.
        Dim updaterubrica As Boolean = True
        ' For the fund source returned by FFService.GetFF_111 for the year, initial records stay
        ' untouched if a budget proposal import is already associated with that year.
        If NumFF = FFService.GetFF_111(Ano, "") Then
            updaterubrica = Not TemImportacaoPropostaOrcamentoAssociadaNoAno(Ano)
        End If
        For Each item As DTOOrcamentoLinha In Ldto
            'buscar rrubricas autoforma nas retroactivas de avencos , i.e. abonos de recibos
            Dim idRetroRubrica As Integer = GetPKAA_UpdateOrcamentoDespesPessoalPelaReqFundos(item.FK_ClassificacaoEconomica, Ano)
            ' A line is affected when the requisition carries either its own rubrica or the
            ' retroactive rubrica paired with it; other lines are left as they are.
            If LRubricas.ContainsKey(item.FK_ClassificacaoEconomica) OrElse LRubricas.ContainsKey(idRetroRubrica) Then
                Lidsperiodicas.Add(item.FK_ClassificacaoEconomica)
                Lidsperiodicas.Add(idRetroRubrica)
                'ver se temos a rubrica ou a rubrica retroativa de avencos ou ambas
                Dim valOrc As Double = 0
                ' The budgeted value is the sum of both keys, e.g. 500 for the rubrica plus 120
                ' for its retroactive pair gives valOrc = 620.
                If LRubricas.ContainsKey(item.FK_ClassificacaoEconomica) Then
                    valOrc = LRubricas(item.FK_ClassificacaoEconomica)
                End If
                If LRubricas.ContainsKey(idRetroRubrica) Then
                    valOrc += LRubricas(idRetroRubrica)
                End If
                ' Initial records are generated from scratch only when the line has none, updates
                ' are allowed and the effective date falls in January.
                If item._RegistosPOCInicial.Count = 0 AndAlso updaterubrica AndAlso DataEfeito.Month = 1 Then
                    'nao tinhamos no ano anterior informaçao associada nao tinhamos pk ja gravada no proprio ano nem de anos anteriores, criar regsitos para o novo ano
                    item._RegistosPOCInicial.Clear()
                    item._RegistosPOCInicial = ServiceRigorC.CreateLancamentosPOCOrcamentoDespesaInicial(IDEscola, Ano, DataEfeito, valOrc, IDFF, IDAtiv, item.FK_ClassificacaoEconomica, item.Classificacao_Economica, item._RegistosPOCInicial)
                Else
                    'recalculo dos saldos de reforcos e anulacoes a criar no ano selecionado.(se no novo ano tivesse algo aviso na aplicacao da req)
                    item._RegistoPOCReforco.RemoveAll(Function(x) x._PKLancamentoConta = 0)
                    item._RegistoPOCAnulacao.RemoveAll(Function(x) x._PKLancamentoConta = 0)
                    ' Positive means the line holds more than the requisition needs, e.g. 1000 -
                    ' 800 = 200 gives an annulment of 200; 1000 - 1200 = -200 gives a
                    ' reinforcement of 200.
                    Dim diferenca As Double = UtilService.Arredonda((item.Valor_Orcamentado - valOrc), 2)
                    ' On an effective date of exactly 1 January of Ano, the initial records
                    ' themselves are annulled and recreated rather than adjusted through
                    ' reinforcements or annulments.
                    If DataEfeito = New DateTime(Ano, 1, 1).Date AndAlso diferenca <> 0 AndAlso updaterubrica Then
                        ' hay que realizar nuevas anulaciones de registros de inicio en su totalidad
                        Dim lan_Anular As List(Of DTOLancamentoContaPOC) = New List(Of DTOLancamentoContaPOC)
                        Dim lista_id_Anular As List(Of Integer) = New List(Of Integer)

                        'buscar anulacoes existentes
                        If item._RegistosPOCInicial.Count > 0 Then
                            ' Collects the PKs that existing annulment records already point to,
                            ' so those originals are not annulled a second time.
                            lista_id_Anular = item._RegistosPOCInicial.Where(Function(x) x._AnulacaoDePK > 0).Select(Function(x) x._AnulacaoDePK).ToList()
                        End If

                        ' listar los lanzamientos que se tienen que anular en su totalidad que no son los generados en el momento del backup
                        For Each rg_ini As DTOLancamentoContaPOC In item._RegistosPOCInicial
                            ' Only saved original records (non-zero PK, not an annulment) that
                            ' have not been annulled yet are queued for annulment.
                            If (rg_ini._PKLancamentoConta <> 0 AndAlso rg_ini._AnulacaoDePK = 0) AndAlso Not lista_id_Anular.Contains(rg_ini._PKLancamentoConta) Then
                                lan_Anular.Add(rg_ini)
                            End If
                        Next
                        ' Stored on the line so that saving it writes these annulments alongside
                        ' the new initial records.
                        item._RegistosPOCInicialAnulacoes = lan_Anular

                        'crear los nuevos registros de inicio
                        item._RegistosPOCInicial = ServiceRigorC.CreateLancamentosPOCOrcamentoDespesaInicial(IDEscola, Ano, DataEfeito, valOrc, IDFF, IDAtiv, item.FK_ClassificacaoEconomica, item.Classificacao_Economica, item._RegistosPOCInicial)
                    Else
                        If diferenca <> 0 Then
                            If (diferenca > 0) Then
                                'foi necessario criar anulacao na Funcao Proprias e o valor orcamentado diminuiu no ano respeitante 
                                item._RegistoPOCAnulacao = ServiceRigorC.CreateLancamentosPOCOrcamentoDespesaAnulacao(IDEscola, Ano, DataEfeito, diferenca, IDFF, NumFF, IDAtiv, NumAtiv, item.FK_ClassificacaoEconomica, item.Classificacao_Economica, item._RegistoPOCAnulacao)
                            Else
                                'foi necessario criar reforco na Funcao Proprias e o valor orcamentado aumentou no ano respeitante
                                item._RegistoPOCReforco = ServiceRigorC.CreateLancamentosPOCOrcamentoDespesaReforco(IDEscola, Ano, DataEfeito, -1 * diferenca, IDFF, NumFF, IDAtiv, NumAtiv, item.FK_ClassificacaoEconomica, item.Classificacao_Economica, item._RegistoPOCReforco)
                            End If
                        End If
                    End If
                End If

                'validar contas POC
                Dim LContaOrc As New List(Of String)
                ' Gathers the POC accounts from the initial, reinforcement and annulment records
                ' so they can be checked together for the year.
                For Each rgPOCOrc As DTOLancamentoContaPOC In item._RegistosPOCInicial
                    LContaOrc.Add(rgPOCOrc._ContaPOC)
                Next
                For Each rgPOCOrc As DTOLancamentoContaPOC In item._RegistoPOCReforco
                    LContaOrc.Add(rgPOCOrc._ContaPOC)
                Next
                For Each rgPOCOrc As DTOLancamentoContaPOC In item._RegistoPOCAnulacao
                    LContaOrc.Add(rgPOCOrc._ContaPOC)
                Next

                ' A non-empty result lists invalid accounts; the line is excluded and an error
                ' naming its classification and FF/activity is reported.
                Dim l As List(Of String) = New ValidacaoService().CheckContasPocValidas(Ano, LContaOrc)
                If l.Count > 0 Then
                    Lerro.Add("Contas Inválidas (" & item.Classificacao_Economica & " - " & NumFF & "/" & NumAtiv & "): " & vbNewLine & String.Join(vbNewLine, l))
                Else
                    LLRigorC.Add(item)
                End If
            End If
        Next
        'rubricas que nao existem na linha de orcamento e que deixaram de ser abonadas este mes
        For Each item As Integer In LRubricas.Keys
            ' Non-negative keys with no matching line are ignored here.
            If item < 0 Then
                If Lidsperiodicas.Contains(item) Then
                    Continue For
                Else
                    'linha de alguma rubrica periodica
                    Dim idRubrica As Integer = item
                    Dim CERubrica As String = ""
                    Dim DesigRubrica As String = ""
                    ' The key holds the rubrica id negated, so it is negated back to load the
                    ' rubrica; when the result reports IsNew, the key is skipped.
                    Dim RubricaBase = New TabelaRubrica(-1 * item)
                    If RubricaBase.IsNew Then Continue For
                    ' For a retroactive rubrica, the line is built on the rubrica returned by
                    ' GetPK_UpdateOrcamentoDespesPessoalPelaReqFundos, taking that rubrica's
                    ' classification and designation.
                    If RubricaBase.Retroactivo Then
                        idRubrica = GetPK_UpdateOrcamentoDespesPessoalPelaReqFundos(item, Ano)
                        Dim Rubricabase1 = New TabelaRubrica(-1 * idRubrica)
                        If Rubricabase1.IsNew Then Continue For
                        CERubrica = Rubricabase1.ClassificacaoEconomica
                        DesigRubrica = Rubricabase1.Designacao
                    Else
                        CERubrica = RubricaBase.ClassificacaoEconomica
                        DesigRubrica = RubricaBase.Designacao
                    End If
                    ' The amount still comes from the original key, even when idRubrica was
                    ' replaced by the retroactive mapping.
                    Dim valOrc As Double = LRubricas(item)
                    Dim lpocico As List(Of DTOLancamentoContaPOC) = ServiceRigorC.CreateLancamentosPOCOrcamentoDespesaInicial(IDEscola, Ano, DataEfeito, valOrc, IDFF, IDAtiv, idRubrica, CERubrica, New List(Of DTOLancamentoContaPOC))
                    ' New line with PK 0, type "P" and valOrc as its budgeted value; only initial
                    ' POC records are filled and every other record list is empty.
                    Dim item1 As New DTOOrcamentoLinha(0, idRubrica, CERubrica, "", "", "P", DesigRubrica, valOrc, 0, 0, 0, lpocico, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), valOrc, 0, 0, 0, 0, 0, New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC), New List(Of DTOEncargo), New List(Of DTOLancamentoContaPOC), New List(Of DTOLancamentoContaPOC))
                    Dim LContaOrc As New List(Of String)
                    For Each rgPOCOrc As DTOLancamentoContaPOC In item1._RegistosPOCInicial
                        LContaOrc.Add(rgPOCOrc._ContaPOC)
                    Next
                    ' Same account validation as for existing lines, so an invalid account here
                    ' also blocks the save for all lines.
                    Dim l As List(Of String) = New ValidacaoService().CheckContasPocValidas(Ano, LContaOrc)
                    If l.Count > 0 Then
                        Lerro.Add("Contas Inválidas (" & item1.Classificacao_Economica & "): " & vbNewLine & String.Join(vbNewLine, l))
                    Else
                        LLRigorC.Add(item1)
                    End If
                End If
            End If
        Next

        ' All-or-nothing: lines are written only if no line in either pass produced a validation
        ' error.
        If Lerro.Count = 0 Then
            'gravar as linhas dos rigores
            For Each LLB As DTOOrcamentoLinha In LLRigorC
                ' The value to persist is recomputed from the line's records before saving,
                ' replacing the in-memory Valor_Orcamentado.
                LLB.Valor_Orcamentado = GetValorOrcamentoDespesaParaGravar(LLB, Ano)
                SaveLinhaOrcamentoDespesa(IDEscola, Ano, PKOrcamento, LLB, UtilizadorLOG)
            Next

            Dim uServiceUtil As New UtilService
            ' One log entry per successful update, identifying the month, fund source and
            ' activity.
            uServiceUtil.SaveRegistoLOG(Ano, TipoLog, "MES: " & Mes & " FF: " & NumFF & " ATIV: " & NumAtiv & "", Nothing, UtilizadorLOG)
        End If
        ' An empty list means every line was saved; otherwise nothing was saved and the list holds
        ' the account errors.
        Return Lerro
    End Function

    ''' <summary>
    ''' Finds the retroactive rubrica id paired with a rubrica, keeping the sign of FKRubrica so
    ''' callers can use negative keys.
    ''' </summary>
    Public Function GetPKAA_UpdateOrcamentoDespesPessoalPelaReqFundos(FKRubrica As Integer, Ano As Integer) As Integer
        'funcao equivalente a GetPK_UpdateOrcamentoDespesPessoalPelaReqFundos mas procura o id da rubrica retroactiva correspondente as autoforma e nao a indeminizaçao retroactiva
        Dim valor As Double = 0
        ' Works on the absolute id; the sign is reapplied on return.
        Dim RubricaBase As New TabelaRubrica(If(FKRubrica < 0, -1 * FKRubrica, FKRubrica))
        Dim codigorubrica As String = ""

        ' Default pairing adds 10 to the numeric part of the internal code, e.g. "D120" becomes
        ' "D130" and "ND40" would become "ND50" before the overrides below.
        If RubricaBase.Docente Then
            Dim Nrubrica As Integer = Replace(RubricaBase.CodigoInterno, "D", "")
            codigorubrica = "D" & Nrubrica + 10
        Else
            Dim Nrubrica As Integer = Replace(RubricaBase.CodigoInterno, "ND", "")
            codigorubrica = "ND" & Nrubrica + 10
        End If

        ' Fixed pairings that override the +10 rule, e.g. "ND40" maps to "ND590" instead of
        ' "ND50".
        Select Case RubricaBase.CodigoInterno
            Case "D730"
                codigorubrica = "D840"
            Case "ND800"
                codigorubrica = "ND1000"
            Case "D850"
                codigorubrica = "D860"
            Case "D870"
                codigorubrica = "D880"
            Case "D890"
                codigorubrica = "D910"
            Case "D900"
                codigorubrica = "D920"
            Case "ND1010"
                codigorubrica = "ND1030"
            Case "ND1020"
                codigorubrica = "ND1040"
            Case "ND30"
                codigorubrica = "ND580"
            Case "ND40"
                codigorubrica = "ND590"
            Case "ND70"
                codigorubrica = "ND600"
            Case "ND80"
                codigorubrica = "ND610"
        End Select

        ' From this year onward, further codes are remapped; this runs after the previous Select,
        ' so for any code listed in both places these assignments win.
        If Ano >= 2023 Then
            'alterar rubricas cessantes para compensações de caixa do exterior e continental por ir buscar o novo id solicitado
            Select Case RubricaBase.CodigoInterno
                Case "D930"
                    codigorubrica = "D630"
                Case "ND1050"
                    codigorubrica = "ND730"
                Case "D950"
                    codigorubrica = "D180"
                Case "ND1070"
                    codigorubrica = "ND220"
                Case "D940"
                    codigorubrica = "D920"
                Case "D960"
                    codigorubrica = "D910"
                Case "ND1060"
                    codigorubrica = "ND1040"
                Case "ND1080"
                    codigorubrica = "ND1030"
                Case "D1123"
                    codigorubrica = "D1124"
                Case "D1121"
                    codigorubrica = "D1122"
                Case "D1125"
                    codigorubrica = "D1126"
                Case "D1127"
                    codigorubrica = "D1128"
                Case "D1133"
                    codigorubrica = "D1134"
                Case "ND1221"
                    codigorubrica = "ND1222"
                Case "ND1223"
                    codigorubrica = "ND1224"
                Case "ND1225"
                    codigorubrica = "ND1226"
                Case "ND1227"
                    codigorubrica = "ND1228"
                Case "D1129"
                    codigorubrica = "D1130"
                Case "D1131"
                    codigorubrica = "D1132"
                Case "D1135"
                    codigorubrica = "D1136"
                Case "D1137"
                    codigorubrica = "D1138"
                Case "D1139"
                    codigorubrica = "D1140"
                Case "D1141"
                    codigorubrica = "D1142"
                Case "D1143"
                    codigorubrica = "D1144"
                Case "D1145"
                    codigorubrica = "D1146"
            End Select
        End If
        ' Looks up the retroactive rubrica id by abono type, target code and teacher flag (1 or
        ' 0).
        Dim retId As Integer = New UtilVencimentosService().DaIDRubricaRetroactivoAnosAnteriores(RubricaBase.TipoAbono, codigorubrica, If(RubricaBase.Docente, 1, 0))
        ' A result of 0 means no match; types 3 and 33 are then retried with each other, and any
        ' other type stays 0.
        If retId = 0 Then
            If RubricaBase.TipoAbono = 3 Then
                retId = New UtilVencimentosService().DaIDRubricaRetroactivoAnosAnteriores(33, codigorubrica, If(RubricaBase.Docente, 1, 0))
            ElseIf RubricaBase.TipoAbono = 33 Then
                retId = New UtilVencimentosService().DaIDRubricaRetroactivoAnosAnteriores(3, codigorubrica, If(RubricaBase.Docente, 1, 0))
            End If
        End If
        ' Restores the caller's sign convention, e.g. FKRubrica = -15 with retId 40 returns -40.
        Return If(FKRubrica < 0, -1 * retId, retId)
    End Function

#End Region

End Class
End Namespace
