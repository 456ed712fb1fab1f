' Turns the rubric lines of a material requisition into debit and credit entries for a folha
' cofre, and returns them as two batches. Dates from 2018 on are handed whole to
' SNCFolhaCofreService. For earlier dates the rubric lines are grouped, and the requisition's
' GuiaRepSaldos guides and revenue guides are posted first, through two helper methods that append
' to the shared first batch. Rubric entries are then added to that batch, using the 2017
' official-account lookup or fixed accounts for earlier years. A second batch holds the capital
' entry for the remaining rubrics, one credit per fonte, and the 025/024 pairs.
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.DALDTOs


Partial Public Class MapeadorLancamentosPoc

    ''' <summary>
    ''' Below 2018 the result always holds exactly two lists: guides plus rubric entries first,
    ''' capital entries second. With an empty rubricas and ValidarFF_NasGuias True, the fonte list
    ''' is empty, so every guide is filtered out and both batches come back empty.
    ''' </summary>
    Public Shared Function ParaEntradaRequisicaoMaterial_APartir2016(idFolhaCofre As Integer, idRequisicao As Integer, rubricas As List(Of DTORequisicaoFundosRubrica),
                                                                dataLancamento As Date,
                                                                     UsaContaTesouro As Boolean,
                                                                     ValidarFF_NasGuias As Boolean) As List(Of List(Of DTOLancamentoContaPOC))

        ' Nothing below runs from 2018 on, so the 2017 branch further down only ever sees 2017 and
        ' the other branch only earlier years.
        If dataLancamento.Year >= 2018 Then
            Return New DAL.SNCFolhaCofreService().ParaEntradaRequisicaoMaterial_2018(idFolhaCofre, idRequisicao, rubricas, dataLancamento, UsaContaTesouro, ValidarFF_NasGuias)
        End If


        ' These codes are compared by exact string equality with Nome_Rubrica in the pre-2017 and
        ' 025/024 sections, and with the looked-up DadosRubrica._Rubrica in the 2017 section.
        Dim C_Material As String = "06.02.03"
        Dim C_BEstar As String = "11.02.00"
        Dim C_Ferias As String = "04.03.01"

        ' Every entry in both batches carries this origin, and its NomeLongo starts the
        ' description of each rubric entry.
        Dim origemLancamento As OrigemLancamento = OrigemLancamento.FCREQMATE

        Dim lancamentosDestaFolhaCofre As List(Of DTOLancamentoContaPOC) = New List(Of DTOLancamentoContaPOC)
        ' The outer list receives the first batch after the rubric entries and the second at the
        ' end. The inner variable is then pointed at a new list, so the two batches never share
        ' entries.
        Dim lancamentosDestaFolhaCofre_Lst As List(Of List(Of DTOLancamentoContaPOC)) = New List(Of List(Of DTOLancamentoContaPOC))

        ' Vamos agrupar por rubrica e fonte aqui 
        Dim linhasProcessamento = From rstCF In rubricas
                                  Group By Key = New With {Key rstCF.Nome_Rubrica, Key rstCF.Nome_FF, Key rstCF.Nome_Atividade} Into Group
                                  Select New LinhaRequisicaoMaterial With {.Rubrica = Key.Nome_Rubrica, .FonteFinanciamento = Key.Nome_FF, .Atividade = Key.Nome_Atividade, .Valor = Group.Sum(Function(l) l.Valor_Rubrica)}

        ' Both groupings are deferred LINQ queries, so every For Each, Where or Sum over them
        ' regroups rubricas again. This one also keys on FK_Rubrica, alinea and sub-alinea, so
        ' records with the same name, fonte and activity but different rubric records stay apart.
        ' Only the 2017 branch uses it, because it needs PKRubrica for the account lookup.
        ' Example: 06.02.03, fonte X, activity A, values 30 and 70 on one record give one line of
        ' 100.
        Dim linhasProcessamento_Porrubrica = From rstCF In rubricas
                                  Where 1 = 1
                                  Group By Key = New With {Key rstCF.Nome_Rubrica, Key rstCF.Nome_FF, Key rstCF.Nome_Atividade, Key rstCF.FK_Rubrica, Key rstCF.Alinea_Rubrica, Key rstCF.Sub_Alinea} Into Group
                                  Select New LinhaRequisicaoMaterial With {.Rubrica = Key.Nome_Rubrica, .FonteFinanciamento = Key.Nome_FF, .Atividade = Key.Nome_Atividade, .PKRubrica = Key.FK_Rubrica, .Valor = Group.Sum(Function(l) l.Valor_Rubrica)}


        ' Stays empty when ValidarFF_NasGuias is False. The two RemoveAll filters that read it
        ' only run when the flag is True.
        Dim FFs_Rubricas As New List(Of String)

        If ValidarFF_NasGuias Then
            FFs_Rubricas = rubricas.Select(Function(x) x.Nome_FF).Distinct().ToList()
        End If

        ' GuiaSaldo 
        Dim guiasRepSaldo As List(Of DTORequisicaoFundosGuia) = New DAL.RequisicaoFundosService().GetRequisicaoFundosGuias(idRequisicao).Where(Function(x) x.FK_GuiaRepSaldos > 0).ToList()
        ' With validation on, a guide is kept only if its Nome_FF_RPS exactly matches a fonte
        ' present among the rubric lines.
        If ValidarFF_NasGuias AndAlso guiasRepSaldo IsNot Nothing AndAlso guiasRepSaldo.Count > 0 Then
            guiasRepSaldo.RemoveAll(Function(r) Not FFs_Rubricas.Contains(r.Nome_FF_RPS))
        End If

        ' The helper appends into lancamentosDestaFolhaCofre, so these entries lead the first
        ' batch, ahead of every rubric entry.
        If guiasRepSaldo IsNot Nothing AndAlso guiasRepSaldo.Count > 0 Then
            ParaEntradaRequisicaoMaterial_GuiasRepSaldos(idFolhaCofre, idRequisicao, guiasRepSaldo, dataLancamento, UsaContaTesouro, lancamentosDestaFolhaCofre)
        End If

        ' Guias de receita 
        Dim reqFunDado As DALContab.M_RequisicaoFundos = New DALContab.M_RequisicaoFundos(idRequisicao)
        ' Revenue guides are found by school, economic year and requisition number read from the
        ' requisition record, not by idRequisicao. Guides with zero _Valor are dropped before the
        ' fonte filter.
        Dim guiasReceita As List(Of DTOGuiaReceita) = New DAL.RequisicaoFundosService().GetGuiasReceitaDaRequisicao(reqFunDado.FK_Escola, reqFunDado.AnoEconomico, reqFunDado.NumeroRequisicao).Where(Function(x) x._Valor <> 0).ToList()

        ' Same fonte filter as for the GuiaRepSaldos guides, applied here to _FF.
        If ValidarFF_NasGuias AndAlso guiasReceita IsNot Nothing AndAlso guiasReceita.Count > 0 Then
            guiasReceita.RemoveAll(Function(r) Not FFs_Rubricas.Contains(r._FF))
        End If


        ' Also appends to the first batch, after the GuiaRepSaldos entries.
        If guiasReceita IsNot Nothing AndAlso guiasReceita.Count > 0 Then
            ParaEntradaRequisicaoMaterial_GuiasReceita(reqFunDado.FK_Escola, reqFunDado.AnoEconomico, idFolhaCofre, idRequisicao, guiasReceita, dataLancamento, UsaContaTesouro, lancamentosDestaFolhaCofre)
        End If

        ' A partir de 2017 vão apenas para a conta 24 
        If dataLancamento.Year >= 2017 Then
            ' Como só existem duas rubricas e isto é o cenário de 2017 
            For Each linha In linhasProcessamento_Porrubrica
                ' A zero group posts nothing. A non-zero group posts six entries when its rubric
                ' starts with 06 or 11; any other rubric is passed over with no entry.
                If linha.Valor = 0 Then Continue For
                ' One lookup per grouped line. DadosRubrica is edited below only to build the
                ' account code.
                Dim DadosRubrica As DALDTOs.DTORubricaContabilidade = New TabelasService().GetDadosRubricaContabilidade(linha.PKRubrica)

                ' For 11.02.00 and 06.02.03 the alinea pairs are remapped: 00/00 becomes C0/00,
                ' D0/D0 becomes D0/00, and any other pair is kept. Example: 06.02.03 with 00/00
                ' gives ContaPOC_SNC "06.02.03.C0.00".
                If DadosRubrica._Rubrica = C_BEstar Then
                    If DadosRubrica._Alinea = "00" And DadosRubrica._SubAlinea = "00" Then
                        DadosRubrica._Alinea = "C0"
                    Else
                        If DadosRubrica._Alinea = "D0" And DadosRubrica._SubAlinea = "D0" Then
                            DadosRubrica._SubAlinea = "00"
                        End If
                    End If
                End If
                ' Same remapping as the block above, for the material rubric.
                If DadosRubrica._Rubrica = C_Material Then
                    If DadosRubrica._Alinea = "00" And DadosRubrica._SubAlinea = "00" Then
                        DadosRubrica._Alinea = "C0"
                    Else
                        If DadosRubrica._Alinea = "D0" And DadosRubrica._SubAlinea = "D0" Then
                            DadosRubrica._SubAlinea = "00"
                        End If
                    End If
                End If

                ' The dotted rubric.alinea.sub-alinea code is both the key for the official
                ' account lookup and the suffix of the entry description.
                Dim ContaPOC_SNC As String = DadosRubrica._Rubrica & "." & DadosRubrica._Alinea & "." & DadosRubrica._SubAlinea
                Dim desc As String = origemLancamento.NomeLongo & " - " & ContaPOC_SNC
                ' The account is resolved from the year, the SNC code and the line's fonte. Only
                ' _CodigoConta of the result is used.
                Dim DadosC As DTOContas = MapeadorPOC_Oficial.GetContaPocOficial_2017(dataLancamento.Year, ContaPOC_SNC, linha.FonteFinanciamento, New String() {"251"}.ToList(), "111", False)
                Dim Contacontabilidade As String = DadosC._CodigoConta
                ' Branches on the grouped Nome_Rubrica prefix, not on DadosRubrica._Rubrica. Each
                ' branch posts three pairs of equal value. Example: 100 on 06.02.03 with
                ' UsaContaTesouro True gives D268311, C7411121, D official, C268311, D12111, C
                ' official, all 100. 268311 and the official account net to zero, leaving D12111 /
                ' C7411121.
                If linha.Rubrica.StartsWith("06") Then
                    lancamentosDestaFolhaCofre.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, "268311", linha.Valor, dataLancamento, desc))
                    ' The year is at least 2017 here, so 7411121 is taken, or 7421121 when
                    ' UsaContaTesouro is False.
                    Dim contaReceita = If(dataLancamento.Year >= 2017, "7411121", "74111")
                    If UsaContaTesouro = False Then contaReceita = If(dataLancamento.Year >= 2017, "7421121", "74211")

                    lancamentosDestaFolhaCofre.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, contaReceita, linha.Valor, dataLancamento, desc))
                    '     Consumo 	                     Banca (2017 - conta 24.1)
                    '     06.02.03 	                     2511109011
                    lancamentosDestaFolhaCofre.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, Contacontabilidade, linha.Valor, dataLancamento, desc))

                    ' Clears the 268311 debit made two entries above.
                    lancamentosDestaFolhaCofre.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, "268311", linha.Valor, dataLancamento, desc))

                    lancamentosDestaFolhaCofre.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, "12111", linha.Valor, dataLancamento, desc))
                    ' Consumo 	                     Banca (2017 - conta 24.1)
                    '  06.02.03 	                     2511109011
                    lancamentosDestaFolhaCofre.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, Contacontabilidade, linha.Valor, dataLancamento, desc))
                ElseIf linha.Rubrica.StartsWith("11") Then
                    ' Same three pairs as the 06 branch, using 268321 and revenue 7411122, or
                    ' 7421122 when UsaContaTesouro is False.
                    lancamentosDestaFolhaCofre.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, "268321", linha.Valor, dataLancamento, desc))
                    Dim contaReceita = If(dataLancamento.Year >= 2017, "7411122", "74112")
                    If UsaContaTesouro = False Then contaReceita = If(dataLancamento.Year >= 2017, "7421122", "74212")

                    lancamentosDestaFolhaCofre.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, contaReceita, linha.Valor, dataLancamento, desc))
                    ' Beneficios Assistenciais 	                 Banca (2017 - conta 24.1)
                    ' 11.02.00 	                                 2511109011
                    lancamentosDestaFolhaCofre.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, Contacontabilidade, linha.Valor, dataLancamento, desc))

                    lancamentosDestaFolhaCofre.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, "268321", linha.Valor, dataLancamento, desc))
                    lancamentosDestaFolhaCofre.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, "12111", linha.Valor, dataLancamento, desc))
                    ' Beneficios Assistenciais 	                Banca (2017 - conta 24.1)
                    ' 11.02.00 	                                2511109011
                    lancamentosDestaFolhaCofre.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, Contacontabilidade, linha.Valor, dataLancamento, desc))
                End If


            Next
        Else

            ' Na requisição de material examina as linhas que foram lançadas 
            ' Examina as rubricas que o colégio vai gastar 
            For Each linha In linhasProcessamento.Where(Function(x) x.Rubrica.StartsWith("11") OrElse x.Rubrica.StartsWith("06.02.03"))
                ' Before 2017, entries are posted only for lines that are exactly 06.02.03 or
                ' 11.02.00 and whose fonte equals GetFF_111 for the year. Other rubrics starting
                ' with 11, or any other fonte, post nothing.
                If linha.Valor = 0 Then Continue For
                Dim desc As String = origemLancamento.NomeLongo & " - " & linha.Rubrica

                ' Fixed accounts replace the 2017 lookup: the same three pairs through 268311,
                ' 74111 (74211 without Tesouro) and 25111063012. The net effect is D12111 against
                ' the revenue account.
                If linha.Rubrica = C_Material AndAlso linha.FonteFinanciamento = FFService.GetFF_111(dataLancamento.Year, "") Then
                    lancamentosDestaFolhaCofre.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, "268311", linha.Valor, dataLancamento, desc))
                    Dim contaReceita = "74111"
                    If UsaContaTesouro = False Then contaReceita = "74211"
                    lancamentosDestaFolhaCofre.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, contaReceita, linha.Valor, dataLancamento, desc))
                    lancamentosDestaFolhaCofre.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, "25111063012", linha.Valor, dataLancamento, desc))
                    lancamentosDestaFolhaCofre.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, "268311", linha.Valor, dataLancamento, desc))
                    lancamentosDestaFolhaCofre.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, "12111", linha.Valor, dataLancamento, desc))
                    lancamentosDestaFolhaCofre.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, "25111063012", linha.Valor, dataLancamento, desc))
                ElseIf linha.Rubrica = C_BEstar AndAlso linha.FonteFinanciamento = FFService.GetFF_111(dataLancamento.Year, "") Then
                    ' The 11.02.00 counterpart uses 268321, 74112 or 74212, and 25111103011, and
                    ' nets out the same way.
                    lancamentosDestaFolhaCofre.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, "268321", linha.Valor, dataLancamento, desc))

                    Dim contaReceita = "74112"
                    If UsaContaTesouro = False Then contaReceita = "74212"
                    lancamentosDestaFolhaCofre.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, contaReceita, linha.Valor, dataLancamento, desc))
                    lancamentosDestaFolhaCofre.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, "25111103011", linha.Valor, dataLancamento, desc))
                    lancamentosDestaFolhaCofre.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, "268321", linha.Valor, dataLancamento, desc))
                    lancamentosDestaFolhaCofre.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, "12111", linha.Valor, dataLancamento, desc))
                    lancamentosDestaFolhaCofre.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, "25111103011", linha.Valor, dataLancamento, desc))
                End If
            Next

        End If

        ' The first batch is added even when empty, so the capital batch is always the second
        ' element.
        lancamentosDestaFolhaCofre_Lst.Add(lancamentosDestaFolhaCofre)
        ' A new list is used instead of Clear because the outer list still references the first
        ' batch.
        lancamentosDestaFolhaCofre = New List(Of DTOLancamentoContaPOC)

        ' Examina as rubricas que não são cumuláveis 
        Dim entradaCapital As Double = linhasProcessamento.Where(Function(x) Not x.Rubrica.StartsWith("11") AndAlso Not x.Rubrica.StartsWith("06.02.03")).Sum(Function(x) x.Valor)

        ' entradaCapital covers every line starting with neither 11 nor 06.02.03. That includes
        ' 04.03.01 and, in 2017, other 06 rubrics that already posted above. When it is zero, the
        ' second batch stays empty and the 025/024 pairs below are skipped, even for material and
        ' 11.02.00 lines.
        If entradaCapital <> 0 Then
            ' The description of POCE account 121 for the year labels the single debit.
            Dim desc As String = New DAL.ContasService().GetDescricaoContaPOCE("121", dataLancamento.Year)

            ' Sempre que o numero de rubricas especiais é zero, a rubrica a ser usada
            ' é a rubrica 121 como default 
            If linhasProcessamento.Where(Function(x) x.Rubrica.StartsWith("11") OrElse x.Rubrica.StartsWith("06.02.03")).Count > 0 Then
                ' 12117 is debited when any line starts with 11 or 06.02.03, even a zero-valued
                ' one, because Count ignores Valor. Otherwise 12111 is debited. The amount is the
                ' total rounded to two decimals.
                lancamentosDestaFolhaCofre.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, "12117", UtilService.Arredonda(entradaCapital, 2), dataLancamento, desc))
            Else
                lancamentosDestaFolhaCofre.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, "12111", UtilService.Arredonda(entradaCapital, 2), dataLancamento, desc))
            End If


            ' Per-fonte totals, so each fonte gets one credit however many rubrics or activities
            ' it spans. Example: fonte A with 40 and 60 and fonte B with 25 give credits of 100
            ' and 25 against one debit of 125.
            Dim ffExtras As Dictionary(Of String, Double) = New Dictionary(Of String, Double)

            For Each linha In linhasProcessamento.Where(Function(x) Not x.Rubrica.StartsWith("11") AndAlso Not x.Rubrica.StartsWith("06.02.03"))
                If linha.Valor = 0 Then Continue For
                ' Each fonte starts at zero the first time it is seen and then accumulates.
                If ffExtras.ContainsKey(linha.FonteFinanciamento) = False Then ffExtras.Add(linha.FonteFinanciamento, 0)
                ffExtras(linha.FonteFinanciamento) += linha.Valor
            Next


            For Each fonte As String In ffExtras.Keys
                ' The year's table is indexed by the exact fonte string to pick the revenue
                ' account.
                Dim contaPocFontes As String = FontesFinanciamentoReceita__ContasPOC_2016(dataLancamento.Year)(fonte)
                Dim desc_CtFonte As String = New DAL.ContasService().GetDescricaoContaPOCE(contaPocFontes, dataLancamento.Year)
                ' Each credit rounds its own fonte total, while the debit above rounds the grand
                ' total once.
                lancamentosDestaFolhaCofre.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, contaPocFontes, UtilService.Arredonda(ffExtras(fonte), 2), dataLancamento, desc_CtFonte))
            Next

            ' Posts a 025 debit and a matching 024 credit for material, 11.02.00 and 04.03.01
            ' lines, with unrounded values. 04.03.01 lines were also counted in entradaCapital
            ' above.
            For Each linha In linhasProcessamento.Where(Function(x) x.Rubrica.StartsWith("11") OrElse x.Rubrica.StartsWith("06.02.03") OrElse x.Rubrica.StartsWith("04.03.01"))
                If linha.Valor = 0 Then Continue For
                Dim descRubrica As String = origemLancamento.NomeLongo & " - " & linha.Rubrica
                ' All six codes are built for every line, each with "_" appended, although at most
                ' one pair is used.
                Dim conta025Material As String = BuildConta_024_025("025", linha.FonteFinanciamento, linha.Atividade, C_Material, dataLancamento.Year) & "_"
                Dim conta024Material As String = BuildConta_024_025("024", linha.FonteFinanciamento, linha.Atividade, C_Material, dataLancamento.Year) & "_"
                Dim conta025BEstar As String = BuildConta_024_025("025", linha.FonteFinanciamento, linha.Atividade, C_BEstar, dataLancamento.Year) & "_"
                Dim conta024BEstar As String = BuildConta_024_025("024", linha.FonteFinanciamento, linha.Atividade, C_BEstar, dataLancamento.Year) & "_"
                Dim conta025Ferias As String = BuildConta_024_025("025", linha.FonteFinanciamento, linha.Atividade, C_Ferias, dataLancamento.Year) & "_"
                Dim conta024Ferias As String = BuildConta_024_025("024", linha.FonteFinanciamento, linha.Atividade, C_Ferias, dataLancamento.Year) & "_"

                ' Each branch tests the exact rubric against a fonte set from FFService for the
                ' year (base and "019" variants), plus a few literal codes. Every match posts the
                ' same pair for that rubric, so the sets only decide whether the line posts at
                ' all. `And` evaluates both sides, so the set is built even when the rubric
                ' differs.
                If linha.Rubrica = C_Material And New String() {FFService.GetFF_123(dataLancamento.Year, ""), FFService.GetFF_123(dataLancamento.Year, "019")}.Contains(linha.FonteFinanciamento) Then
                    lancamentosDestaFolhaCofre.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, conta025Material, linha.Valor, dataLancamento, descRubrica))
                    lancamentosDestaFolhaCofre.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, conta024Material, linha.Valor, dataLancamento, descRubrica))
                ElseIf linha.Rubrica = C_BEstar And New String() {FFService.GetFF_123(dataLancamento.Year, ""), FFService.GetFF_123(dataLancamento.Year, "019")}.Contains(linha.FonteFinanciamento) Then
                    lancamentosDestaFolhaCofre.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, conta025BEstar, linha.Valor, dataLancamento, descRubrica))
                    lancamentosDestaFolhaCofre.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, conta024BEstar, linha.Valor, dataLancamento, descRubrica))
                ElseIf linha.Rubrica = C_Material And New String() {FFService.GetFF_119(dataLancamento.Year, "")}.Contains(linha.FonteFinanciamento) Then
                    ' Same material pair, here for the GetFF_119 fonte.
                    lancamentosDestaFolhaCofre.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, conta025Material, linha.Valor, dataLancamento, descRubrica))
                    lancamentosDestaFolhaCofre.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, conta024Material, linha.Valor, dataLancamento, descRubrica))
                ElseIf linha.Rubrica = C_BEstar And New String() {FFService.GetFF_119(dataLancamento.Year, "")}.Contains(linha.FonteFinanciamento) Then
                    lancamentosDestaFolhaCofre.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, conta025BEstar, linha.Valor, dataLancamento, descRubrica))
                    lancamentosDestaFolhaCofre.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, conta024BEstar, linha.Valor, dataLancamento, descRubrica))
                ElseIf linha.Rubrica = C_Material And New String() {FFService.GetFF_121(dataLancamento.Year, ""), FFService.GetFF_121(dataLancamento.Year, "019")}.Contains(linha.FonteFinanciamento) Then
                    lancamentosDestaFolhaCofre.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, conta025Material, linha.Valor, dataLancamento, descRubrica))
                    lancamentosDestaFolhaCofre.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, conta024Material, linha.Valor, dataLancamento, descRubrica))
                ElseIf linha.Rubrica = C_BEstar And New String() {FFService.GetFF_121(dataLancamento.Year, ""), FFService.GetFF_121(dataLancamento.Year, "019")}.Contains(linha.FonteFinanciamento) Then
                    lancamentosDestaFolhaCofre.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, conta025BEstar, linha.Valor, dataLancamento, descRubrica))
                    lancamentosDestaFolhaCofre.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, conta024BEstar, linha.Valor, dataLancamento, descRubrica))
                ElseIf linha.Rubrica = C_Material And New String() {"242", "242019", FFService.GetFF_243(dataLancamento.Year, ""), FFService.GetFF_243(dataLancamento.Year, "019")}.Contains(linha.FonteFinanciamento) Then
                    lancamentosDestaFolhaCofre.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, conta025Material, linha.Valor, dataLancamento, descRubrica))
                    lancamentosDestaFolhaCofre.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, conta024Material, linha.Valor, dataLancamento, descRubrica))
                ElseIf linha.Rubrica = C_BEstar And New String() {"242", "242019", FFService.GetFF_243(dataLancamento.Year, ""), FFService.GetFF_243(dataLancamento.Year, "019")}.Contains(linha.FonteFinanciamento) Then
                    lancamentosDestaFolhaCofre.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, conta025BEstar, linha.Valor, dataLancamento, descRubrica))
                    lancamentosDestaFolhaCofre.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, conta024BEstar, linha.Valor, dataLancamento, descRubrica))
                ElseIf linha.Rubrica = C_Material And New String() {FFService.GetFF_129(dataLancamento.Year, ""), FFService.GetFF_129(dataLancamento.Year, "019")}.Contains(linha.FonteFinanciamento) Then
                    lancamentosDestaFolhaCofre.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, conta025Material, linha.Valor, dataLancamento, descRubrica))
                    lancamentosDestaFolhaCofre.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, conta024Material, linha.Valor, dataLancamento, descRubrica))
                ElseIf linha.Rubrica = C_BEstar And New String() {FFService.GetFF_129(dataLancamento.Year, ""), FFService.GetFF_129(dataLancamento.Year, "019")}.Contains(linha.FonteFinanciamento) Then
                    lancamentosDestaFolhaCofre.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, conta025BEstar, linha.Valor, dataLancamento, descRubrica))
                    lancamentosDestaFolhaCofre.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, conta024BEstar, linha.Valor, dataLancamento, descRubrica))
                ElseIf linha.Rubrica = C_Material And New String() {"280", FFService.GetFF_282(dataLancamento.Year, ""), FFService.GetFF_288(dataLancamento.Year, ""), FFService.GetFF_288(dataLancamento.Year, "019")}.Contains(linha.FonteFinanciamento) Then
                    lancamentosDestaFolhaCofre.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, conta025Material, linha.Valor, dataLancamento, descRubrica))
                    lancamentosDestaFolhaCofre.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, conta024Material, linha.Valor, dataLancamento, descRubrica))
                ElseIf linha.Rubrica = C_BEstar And New String() {"280", FFService.GetFF_282(dataLancamento.Year, ""), FFService.GetFF_288(dataLancamento.Year, ""), FFService.GetFF_288(dataLancamento.Year, "019")}.Contains(linha.FonteFinanciamento) Then
                    lancamentosDestaFolhaCofre.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, conta025BEstar, linha.Valor, dataLancamento, descRubrica))
                    lancamentosDestaFolhaCofre.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, conta024BEstar, linha.Valor, dataLancamento, descRubrica))
                ElseIf linha.Rubrica = C_Ferias Then
                    ' 04.03.01 lines post their pair for any fonte. Other 11 rubrics, or fontes
                    ' outside every set, post nothing.
                    lancamentosDestaFolhaCofre.Add(LancarDebito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, conta025Ferias, linha.Valor, dataLancamento, descRubrica))
                    lancamentosDestaFolhaCofre.Add(LancarCredito(0, idFolhaCofre, idRequisicao, 0, origemLancamento, conta024Ferias, linha.Valor, dataLancamento, descRubrica))
                End If
            Next
        End If

        ' The second batch, possibly empty, is always appended last.
        lancamentosDestaFolhaCofre_Lst.Add(lancamentosDestaFolhaCofre)
        Return lancamentosDestaFolhaCofre_Lst
    End Function

End Class
