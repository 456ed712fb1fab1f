' Builds a DataTable for a budget-execution report from the MISI balance data that
' MISIService.GetBalanceteExpMISI2023 returns for a school, year and month. The public method
' checks whether the budget DTO carries a folio (a foreign key or a classification). If it has
' neither, it hands off to the private variant, which merges the rubrics of all matching
' folio-less budgets into one list. Both methods derive a school balance and a final balance per
' rubric and drop the CORR and CAP marker lines. They then add a TOTAL row built from the
' block-subtotal lines: one TOTAL per balance group in the public path, a single TOTAL in the
' private one.
Imports Inovar.InovarDAL
Imports Inovar.InovarDAL.DALEntities
Imports Inovar.MilaLia.Core
Imports TribunalContas.Modelos
Imports Inovar.Modelos
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALDTOs
Imports Inovar.InovarServices
Imports Inovar.InovarServices.DALDTOs
Imports Igefe.IC
Imports Infowise.Progress
Imports System.Dynamic

Namespace DAL

    Partial Public Class ImpressoesServiceNew
        ''' <summary>
        ''' Returns detail rows with Ordem 1 and TOTAL rows with Ordem 2. FonteFinanciamento and
        ''' Atividade are taken from each balance group, so several funding source and activity
        ''' pairs can appear in one table.
        ''' </summary>
        Public Function ImprimirMapaC048_2023(IDEscola As Integer, Dto As DTOOrcamento, AnoCivil As Integer, Mes As Integer, UsaInovarASE As Boolean) As DataTable
            ' A DTO with neither folio key set goes to the merged variant, so everything below
            ' assumes at least one folio key is present.
            If Dto._FKFolio = 0 AndAlso Dto._ClassifFolio = "" Then
                Return ImprimirMapaC048b_2023(IDEscola, Dto, AnoCivil, Mes, UsaInovarASE)
            End If
            Dim _Util As New UtilService
            Dim tabela As New DataTable
            Dim MisiSrvc = New MISIService
            ' The order of these columns must match the positional arguments of every Rows.Add
            ' call below.
            tabela.Columns.Add("Ordem", GetType(Integer))
            tabela.Columns.Add("Bloco", GetType(String))
            tabela.Columns.Add("ClassificacaoEconomica", GetType(String))
            tabela.Columns.Add("OrcamentoCorrigido", GetType(Double))
            tabela.Columns.Add("RequisitadoAcumulado", GetType(Double))
            tabela.Columns.Add("DispendidoAcumulado", GetType(Double))
            tabela.Columns.Add("SaldoEscola", GetType(Double))
            tabela.Columns.Add("CompromissosLiquidar", GetType(Double))
            tabela.Columns.Add("Saldo", GetType(Double))
            tabela.Columns.Add("FonteFinanciamento", GetType(String))
            tabela.Columns.Add("Atividade", GetType(Integer))
            tabela.AcceptChanges()
            Dim todosOrcamentosDespesa As New List(Of DTOOrcamento)
            todosOrcamentosDespesa = (New OrcamentoService).GetOrcamentosDespesa(IDEscola, AnoCivil, False)
            ' Keeps budgets that share the DTO's folio classification or its folio key, testing
            ' only the keys the DTO actually sets. Example: with _ClassifFolio "" and _FKFolio 7,
            ' only budgets whose _FKFolio is 7 are kept.
            Dim todosOrcamentosDespesaFiltrados = todosOrcamentosDespesa.Where(Function(o) ((Dto._ClassifFolio <> "" AndAlso o._ClassifFolio = Dto._ClassifFolio) OrElse (Dto._FKFolio <> 0 AndAlso o._FKFolio = Dto._FKFolio))).ToList
            ' The budget's own key is passed only when a folio key exists; otherwise 0 is sent.
            Dim listMisicDtos = MisiSrvc.GetBalanceteExpMISI2023(IDEscola, AnoCivil, Mes, UsaInovarASE, If(Dto._FKFolio = 0, 0, Dto.PK_Orcamento), Dto._ClassifFolio, todosOrcamentosDespesaFiltrados)
            ' Groups with no months are skipped entirely and produce neither detail rows nor a
            ' TOTAL. If every group is skipped, the table is returned with columns but no rows.
            For Each ContaMes In listMisicDtos.Where(Function(cm) cm._numMeses > 0).ToList
                ' Subtotals restart for each group, so each TOTAL row covers only its own group.
                Dim SubTotalOrcamento As Double = 0
                Dim SubTotalRequisitado As Double = 0
                Dim SubTotalDispendido As Double = 0
                Dim SubTotalSaldoEscola As Double = 0
                Dim SubTotalCompromisso As Double = 0
                Dim SubTotalSaldo As Double = 0
                For Each Rubrica In ContaMes.Rubricas_Balancete
                    Dim ClassifEconomica As String = Rubrica.Classif_Economica
                    Dim BlocoRubrica As String = Rubrica.Nome_Bloco

                    ' A blank economic classification marks a block-subtotal line and is
                    ' relabelled under block "100". CORR and CAP become marker blocks "1000" and
                    ' "10000". Any other value is formatted from its economic, alinea and
                    ' subalinea parts.
                    Select Case Trim(ClassifEconomica)
                        Case ""
                            ClassifEconomica = "SubTot-Bloco " & Rubrica.Nome_Bloco
                            BlocoRubrica = "100"
                        Case "CORR"
                            ClassifEconomica = ""
                            BlocoRubrica = "1000"
                        Case "CAP"
                            ClassifEconomica = ""
                            BlocoRubrica = "10000"
                        Case Else
                            ClassifEconomica = UiExtensions.CLEconomicaToDotFormat_C1C2C3ALSA(Rubrica.Classif_Economica, Rubrica.Classif_Alinea, Rubrica.Classif_SubAlinea)
                    End Select
                    If BlocoRubrica = "1000" OrElse BlocoRubrica = "10000" Then Continue For 'sair do for para as linhas do orçamento corrigido e do capital

                    ' Example: Requisitado 500 and Dispendido 320 give SaldoEscola 180. With
                    ' Orcamento 1000 and Encargos 150, SaldoFinal is 1000 - (320 + 150) = 530.
                    Dim SaldoEscola As Double = _Util.Arredonda(Rubrica.Requisitado_Acumulado - Rubrica.Dispendido_Acumulado, 2)
                    Dim SaldoFinal As Double = _Util.Arredonda(Rubrica.Orcamento_Corrigido - (Rubrica.Dispendido_Acumulado + Rubrica.Encargos_Assumidos), 2)

                    'N.m  linha de total
                    If BlocoRubrica = "100" Then
                        ' Only block-subtotal lines are accumulated, so TOTAL is the sum of the
                        ' subtotals and not of the individual rubrics.
                        SubTotalOrcamento += Rubrica.Orcamento_Corrigido
                        SubTotalRequisitado += Rubrica.Requisitado_Acumulado
                        SubTotalDispendido += Rubrica.Dispendido_Acumulado
                        SubTotalSaldoEscola += SaldoEscola
                        SubTotalCompromisso += Rubrica.Encargos_Assumidos
                        SubTotalSaldo += SaldoFinal
                    End If

                    ' A subtotal line's Bloco is "100". Any other line keeps the rubric's block
                    ' name, with "S/B" replaced by "H".
                    tabela.Rows.Add(1,
                                    Replace(BlocoRubrica, "S/B", "H"),
                                    ClassifEconomica,
                                    Rubrica.Orcamento_Corrigido,
                                    Rubrica.Requisitado_Acumulado,
                                    Rubrica.Dispendido_Acumulado,
                                    SaldoEscola,
                                    Rubrica.Encargos_Assumidos,
                                    SaldoFinal,
                                    ContaMes.FonteFinanc_Balancete,
                                    ContaMes.Atividade_Balancete)
                Next
                tabela.AcceptChanges()
                ' The TOTAL row reuses Bloco "10000" and rounds with Math.Round, which by default
                ' rounds midpoints to the nearest even digit. The detail rows use _Util.Arredonda
                ' instead.
                tabela.Rows.Add(2, "10000", "TOTAL",
                                Math.Round(SubTotalOrcamento, 2),
                                Math.Round(SubTotalRequisitado, 2),
                                Math.Round(SubTotalDispendido, 2),
                                Math.Round(SubTotalSaldoEscola, 2),
                                Math.Round(SubTotalCompromisso, 2),
                                Math.Round(SubTotalSaldo, 2),
                                ContaMes.FonteFinanc_Balancete,
                                ContaMes.Atividade_Balancete)
                tabela.AcceptChanges()
            Next

            Return tabela
        End Function

        ''' <summary>
        ''' Used for budgets without a folio. It combines every folio-less budget with the same
        ''' activity and funding source into a single set of rubric rows and one TOTAL.
        ''' </summary>
        Private Function ImprimirMapaC048b_2023(IDEscola As Integer, Dto As DTOOrcamento, AnoCivil As Integer, Mes As Integer, UsaInovarASE As Boolean) As DataTable
            Dim _Util As New UtilService
            Dim tabela As New DataTable
            Dim MisiSrvc = New MISIService
            tabela.Columns.Add("Ordem", GetType(Integer))
            tabela.Columns.Add("Bloco", GetType(String))
            tabela.Columns.Add("ClassificacaoEconomica", GetType(String))
            tabela.Columns.Add("OrcamentoCorrigido", GetType(Double))
            tabela.Columns.Add("RequisitadoAcumulado", GetType(Double))
            tabela.Columns.Add("DispendidoAcumulado", GetType(Double))
            tabela.Columns.Add("SaldoEscola", GetType(Double))
            tabela.Columns.Add("CompromissosLiquidar", GetType(Double))
            tabela.Columns.Add("Saldo", GetType(Double))
            tabela.Columns.Add("FonteFinanciamento", GetType(String))
            tabela.Columns.Add("Atividade", GetType(Integer))
            tabela.AcceptChanges()
            Dim todosOrcamentosDespesa As New List(Of DTOOrcamento)
            todosOrcamentosDespesa = (New OrcamentoService).GetOrcamentosDespesa(IDEscola, AnoCivil, False)
            ' Selects budgets that have no folio key and no folio classification and that match
            ' the DTO's activity and funding source.
            Dim todosOrcamentosDespesaFiltrados = todosOrcamentosDespesa.Where(Function(o) (o._FKFolio = 0 AndAlso o._ClassifFolio = "" AndAlso (o.Num_Atividade = Dto.Num_Atividade) AndAlso (o.Num_FonteFinanciamento = Dto.Num_FonteFinanciamento))).ToList
            ' No budget key or folio classification is passed; the selection rests on the filtered
            ' budget list alone.
            Dim listMisicDtos = MisiSrvc.GetBalanceteExpMISI2023(IDEscola, AnoCivil, Mes, UsaInovarASE, 0, "", todosOrcamentosDespesaFiltrados)
            Dim _ListaRubricasBalancete As New List(Of DTOExpMISIBalanceteRubricas)
            Dim _StringListaRubricasBalancete As New List(Of String)
            For Each ContaMes In listMisicDtos.Where(Function(cm) cm._numMeses > 0).ToList
                For Each Rubrica In ContaMes.Rubricas_Balancete
                    With Rubrica
                        Dim BlocoRub As String = .Nome_Bloco
                        Dim EconomicaRub As String = .Classif_Economica
                        Dim AlineaRub = .Classif_Alinea
                        Dim SubAlineaRub = .Classif_SubAlinea
                        Dim chave = Dto.Num_Atividade & "##" & Dto.Num_FonteFinanciamento & "##T" & "##" & Rubrica.Classif_Economica
                        ' Rubrics are treated as the same when block, economic classification,
                        ' alinea and subalinea all match. The first one seen becomes the
                        ' accumulator for the rest.
                        Dim RubricaT0 = _ListaRubricasBalancete.FirstOrDefault(Function(x) x.Nome_Bloco = BlocoRub AndAlso x.Classif_Economica = EconomicaRub AndAlso x.Classif_Alinea = AlineaRub AndAlso x.Classif_SubAlinea = SubAlineaRub)
                        If RubricaT0 Is Nothing Then
                            ' The rubric object itself is stored, so the additions below change
                            ' that first object in place.
                            _ListaRubricasBalancete.Add(Rubrica)
                        Else
                            Dim somar = True
                            If somar Then
                                With RubricaT0
                                    ' All six amounts are summed. Example: the same rubric with
                                    ' Requisitado 200 in one group and 300 in another ends with
                                    ' 500. The balances shown later are recomputed from the summed
                                    ' amounts rather than taken from Saldo_Escola and Saldo_Final.
                                    .Requisitado_Acumulado += Rubrica.Requisitado_Acumulado
                                    .Dispendido_Acumulado += Rubrica.Dispendido_Acumulado
                                    .Encargos_Assumidos += Rubrica.Encargos_Assumidos
                                    .Orcamento_Corrigido += Rubrica.Orcamento_Corrigido
                                    .Saldo_Escola += Rubrica.Saldo_Escola
                                    .Saldo_Final += Rubrica.Saldo_Final
                                End With
                            End If
                        End If
                        _StringListaRubricasBalancete.Add(chave)
                    End With
                Next
            Next


            ' There is one set of subtotals across the whole merged list, not one per group.
            Dim SubTotalOrcamento As Double = 0
            Dim SubTotalRequisitado As Double = 0
            Dim SubTotalDispendido As Double = 0
            Dim SubTotalSaldoEscola As Double = 0
            Dim SubTotalCompromisso As Double = 0
            Dim SubTotalSaldo As Double = 0
            ' Rows come out in the order in which each distinct rubric first appeared across the
            ' groups.
            For Each RubricaT0 In _ListaRubricasBalancete
                Dim ClassifEconomica As String = RubricaT0.Classif_Economica
                Dim BlocoRubrica As String = RubricaT0.Nome_Bloco

                Select Case Trim(ClassifEconomica)
                    Case ""
                        ClassifEconomica = "SubTot-Bloco " & RubricaT0.Nome_Bloco
                        BlocoRubrica = "100"
                    Case "CORR"
                        ClassifEconomica = ""
                        BlocoRubrica = "1000"
                    Case "CAP"
                        ClassifEconomica = ""
                        BlocoRubrica = "10000"
                    Case Else
                        ClassifEconomica = UiExtensions.CLEconomicaToDotFormat_C1C2C3ALSA(RubricaT0.Classif_Economica, RubricaT0.Classif_Alinea, RubricaT0.Classif_SubAlinea)
                End Select
                If BlocoRubrica = "1000" OrElse BlocoRubrica = "10000" Then Continue For 'sair do for para as linhas do orçamento corrigido e do capital

                Dim SaldoEscola As Double = _Util.Arredonda(RubricaT0.Requisitado_Acumulado - RubricaT0.Dispendido_Acumulado, 2)
                Dim SaldoFinal As Double = _Util.Arredonda(RubricaT0.Orcamento_Corrigido - (RubricaT0.Dispendido_Acumulado + RubricaT0.Encargos_Assumidos), 2)

                'N.m  linha de total
                If BlocoRubrica = "100" Then
                    SubTotalOrcamento += RubricaT0.Orcamento_Corrigido
                    SubTotalRequisitado += RubricaT0.Requisitado_Acumulado
                    SubTotalDispendido += RubricaT0.Dispendido_Acumulado
                    SubTotalSaldoEscola += SaldoEscola
                    SubTotalCompromisso += RubricaT0.Encargos_Assumidos
                    SubTotalSaldo += SaldoFinal
                End If

                ' Funding source and activity come from the DTO, since the merged rubrics no
                ' longer belong to a single group.
                tabela.Rows.Add(1, Replace(BlocoRubrica, "S/B", "H"), ClassifEconomica, RubricaT0.Orcamento_Corrigido, RubricaT0.Requisitado_Acumulado, RubricaT0.Dispendido_Acumulado, SaldoEscola, RubricaT0.Encargos_Assumidos, SaldoFinal, Dto.Num_FonteFinanciamento, Dto.Num_Atividade)
            Next
            tabela.AcceptChanges()
            ' This single TOTAL row is added even when no rubrics were found, in which case all
            ' its amounts are zero.
            tabela.Rows.Add(2, "10000", "TOTAL", Math.Round(SubTotalOrcamento, 2), Math.Round(SubTotalRequisitado, 2), Math.Round(SubTotalDispendido, 2), Math.Round(SubTotalSaldoEscola, 2), Math.Round(SubTotalCompromisso, 2), Math.Round(SubTotalSaldo, 2), Dto.Num_FonteFinanciamento, Dto.Num_Atividade)
            tabela.AcceptChanges()
            Return tabela
        End Function
    End Class
End Namespace
