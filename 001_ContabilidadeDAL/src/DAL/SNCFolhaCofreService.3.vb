' Builds the double-entry accounting postings for an entry of goods coming from a material
' requisition on a cash sheet, adding them to the caller's Pacote list instead of returning a
' result. Launch years from 2024 onward are passed to a separate 2024 routine. For earlier years,
' each requisition rubric in the accepted funding sources gets its accounts from the passed lookup
' lists, the folha-cofre configuration and the official POC mapper. Those accounts feed
' allocation, capitalisation and, for some funding sources, class-07 pairs. A final pass over the
' guides posts entries for prior-year guides and then filters the whole package by account prefix.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab

Namespace DAL

Partial Public Class SNCFolhaCofreService

#Region "Mapeamento de Requisição de Material para entrada de bens"

    ''' <summary>
    ''' Adds entries to Pacote, which the caller owns, so anything already in that list is affected
    ''' by the removals at the end. LContas205 tuples are matched on Item2 against the
    ''' funding-source name, and their Item1 is used as an account. LContas751 is matched the same
    ''' way, falling back to Item3 for RAP guides. The GuiasRAP flag and the launch year together
    ''' choose the asset accounts.
    ''' </summary>
    Private Sub ParaEntradaRequisicaoMaterial_GuiasRepSaldos_2020(idFolhaCofre As Integer, idRequisicao As Integer, LGuias As List(Of DTORequisicaoFundosGuia), dataLancamento As Date, UsaContaTesouro As Boolean, Pacote As List(Of DTOLancamentoContaPOC),
                                                           LContas205 As List(Of Tuple(Of String, String, String)),
                                                           LContas751 As List(Of Tuple(Of String, String, String, String)), GuiasRAP As Boolean)

        ' From 2024 on, none of the code below runs, so changes for those years belong in the 2024
        ' routine, which receives exactly the same arguments.
        If dataLancamento.Year >= 2024 Then
            ParaEntradaRequisicaoMaterial_GuiasRepSaldos_2024(idFolhaCofre, idRequisicao, LGuias, dataLancamento, UsaContaTesouro, Pacote, LContas205, LContas751, GuiasRAP)
            Return
        End If

        Dim service As New GuiasService()
        Dim serviceUtils As New UtilsSNCService()
        ' Every entry posted here carries this origin, and its NomeLongo also begins the
        ' description text of each entry.
        Dim OrigemLancamento As OrigemLancamento = OrigemLancamento.FCREQMATE

        Dim oRequisicaoEmpenho As New ContabilidadeDAL.DALContab.M_RequisicaoFundos(idRequisicao)
        ' This is the launch year, not a year read from the requisition, so AnoRequisicao and
        ' dataLancamento.Year always hold the same value in this method.
        Dim AnoRequisicao As Integer = dataLancamento.Year
        Dim Total_FF121 As Double = 0 'Rubricas da Fonte Fincanaceria Mãe
        Dim Total_FF244 As Double = 0 'Rubricas da Fonte Financiamento Filha
        ' The rubrics are read with the fixed arguments 1, the launch year, 0 and Nothing. Each
        ' rubric kept by the filter below produces one block of entries for its Valor_Rubrica.
        Dim LRubricas_D As List(Of DTORequisicaoFundosRubrica) = New RequisicaoFundosService().GetRequisicaoFundosRubricas(idRequisicao, 1, dataLancamento.Year, 0, Nothing)
        Dim Descricao_Rubrica As String = ""


        '***************************************************************************************************
        '*   Calcular total das Rubricas por Fonte financiamento
        '***************************************************************************************************


        'entao dividimos a proporcao 121,274,122 para dar a provisao dos valores
        If dataLancamento.Year >= 2023 Then
            Dim FFs As List(Of String) = {FFService.GetFF_121(dataLancamento.Year, "017"),
                                           FFService.GetFF_121(dataLancamento.Year, "095"),
                                           FFService.GetFF_121(dataLancamento.Year, "096"),
                                           FFService.GetFF_121(dataLancamento.Year, "019")}.ToList()

            For Each FF In FFs
                Dim Rub = LRubricas_D.FirstOrDefault(Function(x) x.Nome_FF = FF)
                If Rub IsNot Nothing Then
                    Dim LG As List(Of DTORequisicaoFundosGuia) = LGuias.FindAll(Function(x) x.FK_FonteFinanciamento = 1)
                    If LG.Count > 0 Then
                        LG.ForEach(Sub(x) Total_FF121 += x.Valor_Guia)
                    End If

                End If
            Next
        End If

        Dim Fontes As List(Of Integer)
        Fontes = LGuias.Select(Function(x) x.FK_FonteFinanciamento).Distinct.ToList

        ' Only rubrics whose Nome_FF ends in "000", "017", "019", "095" or "096" get entries. Every
        ' other rubric in LRubricas_D is ignored by the loop below.
        Dim Rubs_FF As List(Of DTORequisicaoFundosRubrica) = LRubricas_D.FindAll(Function(x) x.Nome_FF.EndsWith("000") OrElse x.Nome_FF.EndsWith("017") OrElse x.Nome_FF.EndsWith("019") OrElse x.Nome_FF.EndsWith("095") OrElse x.Nome_FF.EndsWith("096"))

        'Iremos processar cada uma das fontes de financiamento agora
        '*********************************************************************************
        '*   FF_114 - SUBSTITUIÇAO FF_013
        '***************************************************************************************************
        For Each RubCabFF In Rubs_FF
            Dim Nome_Rubrica As String = RubCabFF.Nome_Rubrica

            Dim CodigoPOCRubrica As String = ""

            CodigoPOCRubrica = "15.01.01.02.10"
            If AnoRequisicao >= 2021 Then
                CodigoPOCRubrica = "15.01.01.02.13"
            End If

            ' Rubric names beginning with "11" take the CT variants of the asset accounts, and all
            ' others take the CS variants. For example, "1101" gives CT and "2101" gives CS.
            Dim RubricaMoeda1 As Boolean = Nome_Rubrica.StartsWith("11")

            'Ler Nome_FF
            Dim Nome_FF As String = RubCabFF.Nome_FF
            ' This is reassigned on every iteration, so after the loop it holds the last rubric's
            ' text, which the prior-year guide entries reuse. If no rubric passes the filter, it
            ' stays "".
            Descricao_Rubrica = OrigemLancamento.NomeLongo & " - " & Nome_Rubrica
            Dim Post_DC_Descricao As String = Descricao_Rubrica


            '0 Ordenadores de despesa  Libera dotação
            '1 Exercio Passado  Z conta 05.01.01.01.00-7.48.92 ; 03.02.01.02.00-6.28.02
            '2 Exercio Actual C conta 05.01.01.01.00- 7.48.92
            Dim ContaDotacao_POC As String = ""
            ' These stay "" when no tuple matches. In that case the entries below use only the
            ' year/FF suffix as their account.
            Dim ContaLibDot As String = ""
            Dim ContaDescent As String = ""

            'Procura ContaLibDot nos lancamentos efectuados quando se requisitou
            Dim tup As Tuple(Of String, String, String) = LContas205.FirstOrDefault(Function(x) x.Item2 = Nome_FF)
            If tup IsNot Nothing Then
                ' The first tuple whose Item2 equals the rubric's funding source wins, and its
                ' Item1 becomes the account that receives the -2 pair.
                ContaLibDot = tup.Item1
            End If

            '*********************************************************************************

            'Buscar Conta DIP POC*
            ' Irá buscar a configuração da conta 6.1.2.11 123 para ano=2019 etc..
            ContaDotacao_POC = New FolhaCofreServiceNew().GetContaConfigFolhaCofre(1, dataLancamento.Year, 10, "12211", Nome_FF)

            ' The dotation account is resolved in priority order, and the last check that applies
            ' wins. The default configuration (10, "12211") is replaced by (20, "12214") when the
            ' source is one of the two 243 codes. Both are replaced by (30, "12213") when
            ' CheckFFAseParaSNC returns True.
            Dim FF_243 As String() = {FFService.GetFF_243(AnoRequisicao, ""), FFService.GetFF_243(AnoRequisicao, "019")}
            If FF_243.Contains(Nome_FF) Then
                ContaDotacao_POC = New FolhaCofreServiceNew().GetContaConfigFolhaCofre(1, dataLancamento.Year, 20, "12214", Nome_FF)
            End If

            If serviceUtils.CheckFFAseParaSNC(Nome_FF, AnoRequisicao) = True Then
                ContaDotacao_POC = New FolhaCofreServiceNew().GetContaConfigFolhaCofre(1, dataLancamento.Year, 30, "12213", Nome_FF)
            End If

            '*********************************************************************************

            'Cativação do saldo disponível no fim de cada ano

            'Buscar Conta Descent 282 12801004 123 691 724 - PARA OV = EXO ATUAL = RAP
            Dim tup2 As Tuple(Of String, String, String, String) = LContas751.FirstOrDefault(Function(x) x.Item2 = Nome_FF)
            ' This gives the credit account of the dotation pair. RAP guides get a second lookup
            ' by Item3 when Item2 finds nothing.
            If tup2 IsNot Nothing Then
                ContaDescent = tup2.Item1
            End If

            'Alteração do SNC de 2020, para o exercício atual será 16.01.03.01.13 e não mais 203
            Dim ContaAtivo_POC = "16.01.03.01.10"


            'Em 2020, a CT que lhe corresponde no ativo passa a ser:
            'Imobilizado em curso - 12811015 032 - RAP
            'Imobilizado em curso para OV2016, 2017, 2018 - 12811014 - Ano atual
            'Imobilizado em curso para OV2019 - 12811015 - Ano atual

            If AnoRequisicao >= 2020 AndAlso GuiasRAP = True Then
                ' For RAP guides from 2020, the asset account falls under 15.01.01 with the CT or
                ' CS branch. Otherwise it falls under 16.01.03, where "11" rubrics get
                ' 16.01.03.00.00, or 16.01.03.CT.00 before 2021. All other rubrics get
                ' 16.01.03.CS.00.
                If RubricaMoeda1 = True Then
                    ContaAtivo_POC = "15.01.01.CT.00"
                Else
                    ContaAtivo_POC = "15.01.01.CS.00"
                End If
                If tup2 Is Nothing Then
                    tup2 = LContas751.FirstOrDefault(Function(x) x.Item3 = Nome_FF)
                    If tup2 IsNot Nothing Then
                        ContaDescent = tup2.Item1
                    End If
                End If
            Else
                If RubricaMoeda1 = True Then
                    ContaAtivo_POC = "16.01.03.00.00"
                    ' A 2020 non-RAP launch with rubric "1101" gets 16.01.03.CT.00, while the same
                    ' case in 2021 gets 16.01.03.00.00.
                    If AnoRequisicao < 2021 Then
                        ContaAtivo_POC = "16.01.03.CT.00"
                    End If

                Else
                    ContaAtivo_POC = "16.01.03.CS.00"
                End If

            End If

            '16.01.05 mudou para:
            '‘16.01.03.01.13 - CT’ FFs correntes
            '‘16.02.03.01.13 - CT’ FFs capital

            If dataLancamento.Year >= 2020 Then
                ' This test looks at all guides, not at the current rubric. With guide sources {3,
                ' 5}, the RAP account becomes 16.01.03.CS.00 whatever RubricaMoeda1 says. With
                ' only {3, 23}, the 15.01.01 choice above is kept.
                If GuiasRAP = True Then
                    'Conta apenas para todas as ffs exceto 162 e 185
                    If LGuias.Count > 0 AndAlso LGuias.Exists(Function(w) w.FK_FonteFinanciamento <> 3 AndAlso w.FK_FonteFinanciamento <> 23) Then
                        ContaAtivo_POC = "16.01.03.CS.00"
                    End If
                End If
            End If

            '--Detectar se lancamento possui FF de Milhares
            Dim FF_K As String = Nome_FF

            ' FF_K is the source name passed to the mapper. The "017" variant of 113 maps to its
            ' base code. Before 2021, names ending in 095 or 096 keep only their first three
            ' characters. The rubric's own Nome_FF is still used everywhere else.
            If Nome_FF = FFService.GetFF_113(dataLancamento.Year, "017") Then
                FF_K = FFService.GetFF_113(dataLancamento.Year, "")
            ElseIf Nome_FF.EndsWith("095") OrElse Nome_FF.EndsWith("096") Then
                If AnoRequisicao < 2021 Then
                    FF_K = Left(Nome_FF, 3)
                End If
            End If

            '******************************************************************************************


            Dim ContaPOC_1 As String = MapeadorPOC_Oficial.BuildContaPoc(dataLancamento.Year, MapeadorPOC_Oficial.GetContaPocOficial(dataLancamento.Year, 0, ContaAtivo_POC, FF_K, New List(Of String) From {"0152"}), Nome_FF)

            If dataLancamento.Year >= 2020 Then
                ContaPOC_1 = Replace(ContaPOC_1, "16.01.05.01.10", "16.01.05.01.13") 'alterada de 2018 para 16.01.05.01.X3
                ContaPOC_1 = Replace(ContaPOC_1, "16.01.03.01.10", "16.01.03.01.13") 'Alterada de 16.01.03.01.00 (2019) para 16.01.03.01.00.00 (2020)
            End If

            Dim ContaAno_E_FF As String = ""

            ' The suffix is whatever follows the first "#" in the mapped account, and anything
            ' after a second "#" is dropped. For example, "A#B_017" gives "#B_017". "A#B_121"
            ' gives "#B_121" with the measure from SetMedidaNaContaSNC appended.
            If ContaPOC_1 IsNot Nothing Then
                Dim _p() As String = Split(ContaPOC_1, "#")
                If _p.Count > 1 Then
                    ContaAno_E_FF = "#" & _p(1)
                    If ContaAno_E_FF.EndsWith("_017") = False AndAlso ContaAno_E_FF.EndsWith("_019") = False AndAlso
                            ContaAno_E_FF.EndsWith("_095") = False AndAlso ContaAno_E_FF.EndsWith("_096") = False Then
                        ContaAno_E_FF &= UtilsSNCService.SetMedidaNaContaSNC(dataLancamento.Year, RubCabFF.Nome_FF)
                    End If
                End If
            End If

            ' When the mapper returned no "#" segment, a suffix is built from the source name with
            ' "_000_00000" and the measure.
            If ContaAno_E_FF = "" Then
                ContaAno_E_FF = "#" & Nome_FF & "_000_00000" & UtilsSNCService.SetMedidaNaContaSNC(dataLancamento.Year, RubCabFF.Nome_FF)
            End If


            ' An account that already contains "#" is used as it stands; otherwise the suffix is
            ' appended. Both sides of this -2 pair use ContaLibDot and the rubric value. The next
            ' pair debits the dotation account and credits ContaDescent.
            Pacote.Add(MapeadorLancamentosPoc.LancarDebito(0, idFolhaCofre, idRequisicao, 0, OrigemLancamento, ContaLibDot & If(ContaLibDot.Contains("#"), "", ContaAno_E_FF), RubCabFF.Valor_Rubrica, dataLancamento, Post_DC_Descricao, -2))
            Pacote.Add(MapeadorLancamentosPoc.LancarCredito(0, idFolhaCofre, idRequisicao, 0, OrigemLancamento, ContaLibDot & If(ContaLibDot.Contains("#"), "", ContaAno_E_FF), RubCabFF.Valor_Rubrica, dataLancamento, Post_DC_Descricao, -2))


            Pacote.Add(MapeadorLancamentosPoc.LancarDebito(0, idFolhaCofre, idRequisicao, 0, OrigemLancamento, ContaDotacao_POC & If(ContaDotacao_POC.Contains("#"), "", ContaAno_E_FF), RubCabFF.Valor_Rubrica, dataLancamento, Post_DC_Descricao, -2))
            Pacote.Add(MapeadorLancamentosPoc.LancarCredito(0, idFolhaCofre, idRequisicao, 0, OrigemLancamento, ContaDescent & If(ContaDescent.Contains("#"), "", ContaAno_E_FF), RubCabFF.Valor_Rubrica, dataLancamento, Post_DC_Descricao, -2))

            '***********************************************************************************************************
            '*   Capitalização de Imobilizado
            '***********************************************************************************************************

            Dim ContaPOC_D_B = MapeadorPOC_Oficial.BuildContaPoc("0152.", ContaPOC_1, dataLancamento.Year, 5)

            ' Each capitalisation account is looked up with the same ContaAtivo_POC and FF_K but a
            ' different code list. The prefix overload then rebuilds it. The numeric argument
            ' equals the prefix's length including the dot: 5 for "0152." and 4 for "014.".
            Dim ContaPOC_2 = MapeadorPOC_Oficial.BuildContaPoc(dataLancamento.Year, MapeadorPOC_Oficial.GetContaPocOficial(dataLancamento.Year, 0, ContaAtivo_POC, FF_K, New List(Of String) From {"014"}), Nome_FF)
            Dim ContaPOC_C_B = MapeadorPOC_Oficial.BuildContaPoc("014.", ContaPOC_2, dataLancamento.Year, 4)

            If dataLancamento.Year >= 2020 Then
                ContaPOC_C_B = Replace(ContaPOC_C_B, "16.01.05.01.10", "16.01.05.01.13") 'Alterada de 16.01.05.01.00 (2019) para 16.01.05.01.00.00 (2020)
                ContaPOC_C_B = Replace(ContaPOC_C_B, "16.01.03.01.10", "16.01.03.01.13") 'Alterada de 16.01.03.01.00 (2019) para 16.01.03.01.00.00 (2020)
            End If

            '-Melhoramentos de ativos fixos produzidos por entidade
            'Total por Rubrica
            Dim ContaPOC_3 = MapeadorPOC_Oficial.BuildContaPoc(dataLancamento.Year, MapeadorPOC_Oficial.GetContaPocOficial(dataLancamento.Year, 0, ContaAtivo_POC, FF_K, New List(Of String) From {"0171"}), Nome_FF)
            Dim ContaPOC_D_M = MapeadorPOC_Oficial.BuildContaPoc("0171.", ContaPOC_3, dataLancamento.Year, 5)

            If dataLancamento.Year >= 2020 Then
                ContaPOC_D_M = Replace(ContaPOC_D_M, "16.01.05.01.10", "16.01.05.01.13") 'alterada de 2018 para 16.01.05.01.13
                ContaPOC_D_M = Replace(ContaPOC_D_M, "16.01.03.01.10", "16.01.03.01.13") 'Alterada de 16.01.03.01.00 (2019) para 16.01.03.01.00.00 (2020)
            End If

            Dim ContaPOC_4 = MapeadorPOC_Oficial.BuildContaPoc(dataLancamento.Year, MapeadorPOC_Oficial.GetContaPocOficial(dataLancamento.Year, 0, ContaAtivo_POC, FF_K, New List(Of String) From {"0153"}), Nome_FF)
            Dim ContaPOC_C_M = MapeadorPOC_Oficial.BuildContaPoc("0153.", ContaPOC_4, dataLancamento.Year, 5)

            If dataLancamento.Year >= 2020 Then
                ContaPOC_C_M = Replace(ContaPOC_C_M, "16.01.05.01.10", "16.01.05.01.13") 'alterada de 2018 para 16.01.05.01.13
                ContaPOC_C_M = Replace(ContaPOC_C_M, "16.01.03.01.10", "16.01.03.01.13") 'Alterada de 16.01.03.01.00 (2019) para 16.01.03.01.00.00 (2020)
            End If

            ' These two -1 pairs post the full rubric value twice: D_B against C_B, and D_M
            ' against C_M.
            Pacote.Add(MapeadorLancamentosPoc.LancarDebito(0, idFolhaCofre, idRequisicao, 0, OrigemLancamento, ContaPOC_D_B, RubCabFF.Valor_Rubrica, dataLancamento, Post_DC_Descricao, -1))
            Pacote.Add(MapeadorLancamentosPoc.LancarCredito(0, idFolhaCofre, idRequisicao, 0, OrigemLancamento, ContaPOC_C_B, RubCabFF.Valor_Rubrica, dataLancamento, Post_DC_Descricao, -1))
            '*
            Pacote.Add(MapeadorLancamentosPoc.LancarDebito(0, idFolhaCofre, idRequisicao, 0, OrigemLancamento, ContaPOC_D_M, RubCabFF.Valor_Rubrica, dataLancamento, Post_DC_Descricao, -1))
            Pacote.Add(MapeadorLancamentosPoc.LancarCredito(0, idFolhaCofre, idRequisicao, 0, OrigemLancamento, ContaPOC_C_M, RubCabFF.Valor_Rubrica, dataLancamento, Post_DC_Descricao, -1))


            ' Cases are computed at run time from the year, and all six codes share one branch. It
            ' debits "0715" plus the first three characters of Nome_FF plus the suffix, and
            ' credits "07913" plus the suffix.
            Select Case Nome_FF
                Case FFService.GetFF_121(AnoRequisicao, ""), FFService.GetFF_121(AnoRequisicao, "019"), FFService.GetFF_288(AnoRequisicao, ""), FFService.GetFF_288(AnoRequisicao, "019"), FFService.GetFF_282(AnoRequisicao, ""), FFService.GetFF_243(AnoRequisicao, "")
                    '**********************************************

                    Dim ContaD_cjOutros As String = "0715" & Left(Nome_FF, 3) & ContaAno_E_FF
                    Pacote.Add(MapeadorLancamentosPoc.LancarDebito(0, idFolhaCofre, idRequisicao, 0, OrigemLancamento, ContaD_cjOutros, RubCabFF.Valor_Rubrica, dataLancamento, Post_DC_Descricao, -1))

                    Dim ContaC_cjCont As String = "07913" & ContaAno_E_FF
                    Pacote.Add(MapeadorLancamentosPoc.LancarCredito(0, idFolhaCofre, idRequisicao, 0, OrigemLancamento, ContaC_cjCont, RubCabFF.Valor_Rubrica, dataLancamento, Post_DC_Descricao, -1))
            End Select

            '***********************************************

            Dim FF_288 As String() = {FFService.GetFF_288(AnoRequisicao, ""), FFService.GetFF_288(AnoRequisicao, "019"), FFService.GetFF_282(AnoRequisicao, ""), FFService.GetFF_243(AnoRequisicao, "")}
            ' For RAP guides, these four sources also get the reverse pair, debiting "07923" and
            ' crediting "0725" plus the source prefix. This happens on top of the pair from the
            ' Select above, because every code in this array also appears in that case list.
            If FF_288.Contains(Nome_FF) AndAlso GuiasRAP = True Then
                'CREDITAR CJCONT - toda realizaçao absorvida pela uma das contas 023-28 e 29
                Dim ContaD_cjCont As String = "07923" & ContaAno_E_FF
                Pacote.Add(MapeadorLancamentosPoc.LancarDebito(0, idFolhaCofre, idRequisicao, 0, OrigemLancamento, ContaD_cjCont, RubCabFF.Valor_Rubrica, dataLancamento, Post_DC_Descricao, -1))

                Dim contaC_cjOutros As String = "0725" & Left(Nome_FF, 3) & ContaAno_E_FF
                Pacote.Add(MapeadorLancamentosPoc.LancarCredito(0, idFolhaCofre, idRequisicao, 0, OrigemLancamento, contaC_cjOutros, RubCabFF.Valor_Rubrica, dataLancamento, Post_DC_Descricao, -1))

            End If

        Next
        '***********************************************************************************************************
        '*   ANT300 - Actualização das Guias de Anos Anteriores Satisfeitas em anos posteriores(FF114 e FC - FF114)
        '***********************************************************************************************************
        For Each Guia In LGuias


            ' Only guides with a nonzero earlier year below the launch year, no FK_GuiaRepSaldos
            ' and a set FK_GuiaCompRec are handled here. Their amount is posted per guide rather
            ' than per rubric.
            If Guia._GuiaAnosAnteriores_Ano <> 0 Then
                If Guia._GuiaAnosAnteriores_Ano < AnoRequisicao AndAlso
                        Guia.FK_GuiaRepSaldos = 0 AndAlso
                        Guia.FK_GuiaCompRec <> 0 Then

                    ' The guide's own funding source, not the requisition rubric's, supplies the
                    ' Descricao that completes the "0715" debit account.
                    Dim G As New G_GuiaCompRec(Guia.FK_GuiaCompRec)
                    Dim oFonteFinanciamento As New D_FonteFinanciamento(G.FK_FonteFinanciamento)

                    Dim ContaD As String = "0715" & oFonteFinanciamento.Descricao


                    '*Debitar da conta despesa ANT300*
                    Pacote.Add(MapeadorLancamentosPoc.LancarDebito(0, idFolhaCofre, idRequisicao, 0, OrigemLancamento, ContaD, Guia.Valor_Guia, dataLancamento, Descricao_Rubrica, -1))

                    ' Unlike the rubric entries, this "07913" credit gets no "#" suffix.
                    Pacote.Add(MapeadorLancamentosPoc.LancarCredito(0, idFolhaCofre, idRequisicao, 0, OrigemLancamento, "07913", Guia.Valor_Guia, dataLancamento, Descricao_Rubrica, -1))

                    ' These removals scan the whole package, so they also drop entries added
                    ' earlier in this call or by the caller. Any entry whose account starts with
                    ' "7" is removed, and so is any debit whose account starts with "2". The
                    ' "0715" and "07913" pair just added starts with "0" and stays.
                    Pacote.RemoveAll(Function(x) x._ContaPOC.StartsWith("7"))
                    Pacote.RemoveAll(Function(x) x._ContaPOC.StartsWith("2") AndAlso x._ValorDebito > 0)
                End If
            End If

        Next
    End Sub

#End Region

End Class

End Namespace
