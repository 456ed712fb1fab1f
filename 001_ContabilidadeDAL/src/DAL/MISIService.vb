' Gathers and stores the data for a school's monthly MISI export: fund requisitions, fund
' application per rubric, a trial balance per expense budget, and the paid guides. It also reads
' and writes the export header and its send log. DaDadosExportacaoMISI is the entry point. It
' reads the saved header for the month, or copies the contact from the previous month, and, unless
' asked only to read, calls the four builders. The balance builders go budget by budget, split
' budget lines into blocks and call a per-block routine that turns encumbrance sums into line rows
' plus a block total; economic years from 2023 use separate routines. Several queries match the
' stored month against codes made by prefixing 2, 3 and higher to the month number.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALHelper
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Namespace DAL
''' <summary>
''' Holds no fields; every method creates its own service objects and reads or writes the database
''' directly, so calls do not depend on one another's order and separate instances behave alike.
''' </summary>
Public Class MISIService
#Region "EXPORTAÇÂO MISI"
    ''' <summary>
    ''' Returns the export DTO for one school and month. Header fields, meaning contact,
    ''' observations and log, come from the saved export for Ano/Mes. The four data lists are built
    ''' only when SoLerDados is False, and filled only for Ano below 2019; otherwise they are empty
    ''' lists. When SoLerDados is True those slots are Nothing, so callers must handle Nothing and
    ''' empty lists as different cases.
    ''' </summary>
    Public Function DaDadosExportacaoMISI(IDEscola As Integer, IDConcelhoEscola As Integer, Ano As Integer, Mes As Integer, SoLerDados As Boolean, UsaInovarASE As Boolean) As DTOExpContabilidadeMISI

        Dim AnoEconomico As String

        ' Previous month for the balance: Mes 1 rolls back to Mes 12 of Ano - 1 (Mes 1, Ano 2018
        ' gives 12 and 2017). Any other month subtracts one and keeps the same year.
        Dim AnoAnterior As Integer = 0
        Dim MesAnterior As Integer = 0

        If Mes = 1 Then
            MesAnterior = 12
            AnoAnterior = Ano - 1
        Else
            MesAnterior = Mes - 1
            AnoAnterior = Ano
        End If

        ' Economic-year label: September to December open a new year, so Mes 10 with Ano 2018
        ' gives "2018/2019", while Mes 3 with Ano 2018 gives "2017/2018". Any value outside 9 to
        ' 12, including invalid months, takes the Case Else form.
        Select Case Mes
            Case 9 ' 9 = setembro; 10 = outubro; 11 = novembro; 12 = dezembro
                AnoEconomico = Ano & "/" & Ano + 1
            Case 10
                AnoEconomico = Ano & "/" & Ano + 1
            Case 11
                AnoEconomico = Ano & "/" & Ano + 1
            Case 12
                AnoEconomico = Ano & "/" & Ano + 1
            Case Else
                AnoEconomico = Ano - 1 & "/" & Ano

        End Select

        Dim Codigo As String = ""
        Dim NomeResponsavel As String = ""
        Dim Telefone As String = ""
        Dim Fax As String = ""
        Dim Email As String = ""
        Dim Observacoes As String = ""
        Dim NIF As String = ""


        ' The school record always supplies the code; the NIF is copied only when the record has a
        ' value for it, otherwise NIF stays an empty string.
        Dim Escola As New D_Escola(IDEscola)

        If (Escola.NIFHasValue) Then NIF = Escola.NIF
        Codigo = Escola.CodigoEscola

        ' A result of 0 means no header has been saved for this school, year and month yet; later
        ' steps pass that 0 on as the export id.
        Dim PkExportacao As Integer = DaIdExportacaoMISI(IDEscola, Ano, Mes)

        Dim ExportacaoMISIAtualAnoAnterior As D_ExportacaoMISI

        ' No header yet: the responsible person's name, phone, fax and e-mail are copied from the
        ' previous month's export, if one exists, so the form starts filled in. Observations are
        ' not copied and stay empty.
        If (PkExportacao = 0) Then

            Dim IDExpAnoAnterior As Integer
            IDExpAnoAnterior = 0

            If (Mes = 1) Then
                ' For January the previous export is Mes 12 of the year before, the same rollover
                ' used for AnoAnterior/MesAnterior above.
                IDExpAnoAnterior = DaIdExportacaoMISI(IDEscola, Ano - 1, 12)
            Else
                IDExpAnoAnterior = DaIdExportacaoMISI(IDEscola, Ano, Mes - 1)
            End If
            If (IDExpAnoAnterior <> 0) Then
                ExportacaoMISIAtualAnoAnterior = New D_ExportacaoMISI(IDExpAnoAnterior)
                NomeResponsavel = ExportacaoMISIAtualAnoAnterior.NomeResponsavel
                Telefone = ExportacaoMISIAtualAnoAnterior.TelefoneResponsavel
                Fax = ExportacaoMISIAtualAnoAnterior.FaxResponsavel
                Email = ExportacaoMISIAtualAnoAnterior.EmailResponsavel
            End If
        Else
            ' A header exists for this month: all four contact fields and the observations are
            ' read from it.
            Dim ExportacaoMISIAtual As D_ExportacaoMISI
            ExportacaoMISIAtual = New D_ExportacaoMISI(PkExportacao)
            NomeResponsavel = ExportacaoMISIAtual.NomeResponsavel
            Telefone = ExportacaoMISIAtual.TelefoneResponsavel
            Fax = ExportacaoMISIAtual.FaxResponsavel
            Email = ExportacaoMISIAtual.EmailResponsavel
            Observacoes = ExportacaoMISIAtual.Observacoes
        End If

        ' Send log entries for this export, newest first. When PkExportacao is 0 the lookup runs
        ' with export id 0.
        Dim LOGExportacoesMISI As List(Of DTOExpContabilidadeMISILOG) = DaLOGExpMISI(PkExportacao)

        ' Read-only mode returns the header and log without running the requisition, balance and
        ' guide queries. The four list arguments are Nothing here, not empty lists.
        If (SoLerDados = True) Then
            Dim ReturnExpMISI As DTOExpContabilidadeMISI
            ReturnExpMISI = New DTOExpContabilidadeMISI(PkExportacao,
                                                        Codigo, Date.Now.ToShortDateString, Ano,
                                                              AnoEconomico, Mes, NIF, NomeResponsavel,
                                                              Email, Telefone, Fax, Nothing, Nothing, Nothing, Nothing, LOGExportacoesMISI)
            Return ReturnExpMISI
        Else

            ' 1. REQUISIÇÃO DE FUNDOS --> Desde janeiro a Dezembro >>> nos meses de Setembro a Dezembro os meses 2x assim como 3x 4x etc...
            Dim LRequisicoes As List(Of DTOExpContabilidadeMISIReqFundos)

            ' Each list starts empty and is replaced only when Ano is below 2019, so from 2019 on
            ' the DTO carries empty lists rather than Nothing.
            LRequisicoes = New List(Of DTOExpContabilidadeMISIReqFundos)
            If Ano < 2019 Then
                ' Ano is passed as the economic year, and ComMesesAdicionais is True, so
                ' requisitions filed under the prefixed month codes are included as well as the
                ' plain month.
                LRequisicoes = GetRequisicaoFundosExpMISI(IDEscola, Ano, Mes, True)
            End If


            '2. APLICAÇÃO DE VERBAS RUBRICA >>> O MESMO QUE REQ DE FUNDOS
            Dim LAplicacaoVerbasRubricas As List(Of DTORequisicaoFundosRubrica)
            LAplicacaoVerbasRubricas = New List(Of DTORequisicaoFundosRubrica)
            If Ano < 2019 Then
                ' Fund application is built from the same requisition rules but triggers its own
                ' requisition fetch, rather than reusing LRequisicoes.
                LAplicacaoVerbasRubricas = GetAplicacaoVerbasExpMISI(IDEscola, Ano, Mes)
            End If


            '3. BALANCETE >>> do mês anterior
            Dim LBalancete As List(Of DTOExpMISIBalancete)
            LBalancete = New List(Of DTOExpMISIBalancete)
            If Ano < 2019 Then
                ' The balance is taken for the month before the export month through
                ' AnoAnterior/MesAnterior, so Mes 1 of 2018 reads Mes 12 of 2017. IDOrcamento 0,
                ' an empty ClassifFolio, Nothing for the budget list and SoImpressao False ask for
                ' all budgets of that year, with no folio filter and no print-only rows.
                LBalancete = GetBalanceteExpMISI(IDEscola, AnoAnterior, MesAnterior, UsaInovarASE, 0, "", Nothing, False)
            End If


            '4. GUIAS >>> per month exporting 
            Dim LGuias As List(Of DTOExpMISIGuias)
            LGuias = New List(Of DTOExpMISIGuias)

            If Ano < 2019 Then
                ' Guides are read for the export month itself, not for the previous month used by
                ' the balance.
                LGuias = GetGuiasExpMISI(IDEscola, Ano, Mes)
            End If

            Dim ReturnExpMISI As DTOExpContabilidadeMISI
            ' The export date is Date.Now formatted with the current culture's short date pattern,
            ' so its text form follows the regional settings of the machine running this code.
            ReturnExpMISI = New DTOExpContabilidadeMISI(PkExportacao, Codigo, Date.Now.ToShortDateString, Ano,
                                                    AnoEconomico, Mes, NIF, NomeResponsavel,
                                                    Email, Telefone, Fax, LRequisicoes, LAplicacaoVerbasRubricas,
                                                    LBalancete, LGuias, LOGExportacoesMISI)

            Return ReturnExpMISI
        End If

    End Function

    ''' <summary>
    ''' Builds the requisition list for one month. Each requisition is fetched by month code through
    ''' RequisicaoFundosService; missing, empty, reversal and not-to-export ones are dropped.
    ''' Reversed amounts are folded back into matching rubrics, and the alinea/sub-alinea of each
    ''' non-zero rubric is remapped to export codes. Only requisitions whose rubric values add up to
    ''' something other than zero are kept. Rubric objects returned by the service are changed in
    ''' place.
    ''' </summary>
    Private Function GetRequisicaoFundosExpMISI(IDEscola As Integer, AnoEconomico As Integer, Mes As Integer, ComMesesAdicionais As Boolean) As List(Of DTOExpContabilidadeMISIReqFundos)
        Dim LMeses As List(Of Integer)
        LMeses = New List(Of Integer)

        Dim ReqFunService As RequisicaoFundosService
        ReqFunService = New RequisicaoFundosService

        Dim LReturn As List(Of DTOExpContabilidadeMISIReqFundos)
        LReturn = New List(Of DTOExpContabilidadeMISIReqFundos)

        LMeses.Add(Mes)

        If (ComMesesAdicionais = True) Then
            ' The extra codes are built as strings and converted to Integer on Add: Mes 3 gives 3,
            ' 23, 33 up to 123, and Mes 11 gives 11, 211, 311 up to 1211.
            LMeses.Add("2" & Mes)
            LMeses.Add("3" & Mes)
            LMeses.Add("4" & Mes)
            LMeses.Add("5" & Mes)
            LMeses.Add("6" & Mes)
            LMeses.Add("7" & Mes)
            LMeses.Add("8" & Mes)
            LMeses.Add("9" & Mes)
            LMeses.Add("10" & Mes)
            LMeses.Add("11" & Mes)
            LMeses.Add("12" & Mes)
        End If

        ' Each month code is handled on its own; codes without a usable requisition are skipped,
        ' so LReturn can hold anything from no entries to one per code.
        For i = 0 To LMeses.Count - 1

            ' 1.1  valores
            Dim ReqFundo As DTORequisicaoFundos
            ' Read by school, economic year and month code. The first skip test below treats
            ' PK_RequisicaoFundos 0 as no requisition for that code.
            ReqFundo = ReqFunService.GetRequisicaoFundos(IDEscola, AnoEconomico, LMeses(i), 0, Nothing)
            Dim LAplicacaoVerbasRubricas As List(Of DTORequisicaoFundosRubrica)  ' APLICAÇÃO DE VERBAS
            LAplicacaoVerbasRubricas = New List(Of DTORequisicaoFundosRubrica)
            Dim ValorRequisicaoTotal As Double
            ValorRequisicaoTotal = 0


            ' 1.2 VERIFICA SE DEVEREMOS INCLUIR ESTE FUNDO ... 
            If ReqFundo.PK_RequisicaoFundos = 0 Then Continue For ' se a req de fundos não existir não faz nada , está vazia
            If ReqFundo.Requisicao_Rubricas.Count = 0 Then Continue For ' se existir req de fundos mas esta vazia .. não faz nada
            If ReqFundo._Estorno = True Then Continue For ' se é um estorno não faz nada
            ' Requisitions flagged _NaoExportarRequisicao are left out entirely. Reversal
            ' requisitions are skipped here because their amounts are merged into the original
            ' requisition below.
            If ReqFundo._NaoExportarRequisicao = True Then Continue For


            ' 1.3 VÊ AS REQUISIÇOES ESTORNADAS.. SE EXISTIREM JUNTA OS VALORES ao VALOR RUBRICA
            Dim LReqEstornada As List(Of DTORequisicaoFundosRubrica)
            ' Reversed requisitions with the same number and year are fetched. Each of their
            ' rubrics adds its Valor_Rubrica to the rubric with the same activity, funding source
            ' and rubric keys. A reversal rubric with no counterpart is ignored, not added as a
            ' new row. Example: a rubric of 500 with a matching reversal line whose Valor_Rubrica
            ' is -120 exports 380.
            LReqEstornada = New RequisicaoFundosService().GetRequisicaoFundosEstornada(ReqFundo.Numero_Requisicao, AnoEconomico, IDEscola)
            For Each vRubrica As DTORequisicaoFundosRubrica In LReqEstornada

                Dim ReqFund As DTORequisicaoFundosRubrica = ReqFundo.Requisicao_Rubricas.FirstOrDefault(Function(x) x.FK_Atividade = vRubrica.FK_Atividade AndAlso
                                                                                                                x.FK_FonteFinanciamento = vRubrica.FK_FonteFinanciamento AndAlso
                                                                                                                x.FK_Rubrica = vRubrica.FK_Rubrica)

                If ReqFund IsNot Nothing Then
                    ReqFund.Valor_Rubrica += vRubrica.Valor_Rubrica
                End If


            Next

            ' 1.4 Adiciona as rubricas se existirem valores 
            For Each Rubrica As DTORequisicaoFundosRubrica In ReqFundo.Requisicao_Rubricas

                ' A rubric is kept when any of the five amounts is non-zero. F05 records whether
                ' it was one of the two special rubrics, 06.02.03 or 11.02.00, that receive fixed
                ' codes below.
                Dim F05 As Boolean = False
                If (Rubrica.Valor_Rubrica = 0 And Rubrica.Encargos_Liquidar = 0 And Rubrica.EncLiquidado_Acumulado = 0 And
                    Rubrica.Saldo_AplicacaoVerbas = 0 And Rubrica.Requisitado_Acumulado = 0) Then
                Else
                    ' For 06.02.03, a D0 sub-alinea moves up to the alinea and the sub-alinea is
                    ' reset to 00. Any other sub-alinea gets alinea C0 and keeps its own
                    ' sub-alinea.
                    If Rubrica.Nome_Rubrica = "06.02.03" Then
                        F05 = True
                        'C0 - Receitas do Orçamento do Estado:
                        'D0 - Outras receitas:
                        Select Case Rubrica.Sub_Alinea
                            Case "D0"
                                Rubrica.Alinea_Rubrica = "D0"
                                Rubrica.Sub_Alinea = "00"
                            Case Else
                                Rubrica.Alinea_Rubrica = "C0"
                        End Select
                    Else
                        ' For 11.02.00, sub-alinea 00 maps to alinea C0 from economic year 2016
                        ' and to 00 before that. D0 maps as for 06.02.03, and any other value gets
                        ' C0. The sub-alinea changes only in the D0 case.
                        If (Rubrica.Nome_Rubrica = "11.02.00") Then
                            F05 = True
                            'C0 - Reposições não abatidas nos pagamentos >>> NO ANO = 2016 DEIXOU DE SER 00 E PASSOU A SER C0
                            'D0 - Outras reposições
                            Select Case Rubrica.Sub_Alinea
                                Case "00"
                                    If (AnoEconomico >= 2016) Then
                                        Rubrica.Alinea_Rubrica = "C0"
                                    Else
                                        Rubrica.Alinea_Rubrica = "00"
                                    End If
                                Case "D0"
                                    Rubrica.Alinea_Rubrica = "D0"
                                    Rubrica.Sub_Alinea = "00"
                                Case Else
                                    Rubrica.Alinea_Rubrica = "C0"
                            End Select
                        Else
                            ' SE NÃO FOR 06.02.03 e 11.02.00 altera a Alinea Rubrica e Sub_Alinea de acordo com tabela de Rubrica na contabilidade.
                            Dim RubricaTabContab As DTORubricaContabilidade
                            ' Every other rubric takes alinea and sub-alinea from the accounting
                            ' rubric table, looked up by FK_Rubrica.
                            RubricaTabContab = New TabelasService().GetDadosRubricaContabilidade(Rubrica.FK_Rubrica)
                            Rubrica.Alinea_Rubrica = RubricaTabContab._Alinea
                            Rubrica.Sub_Alinea = RubricaTabContab._SubAlinea
                        End If

                    End If

                    ' A PARTIR DE 2017 AS RUBRICAS 06.02.03 / 11.02.00 COM FK_RUBRICA > 7 USAM A TABELA DE RUBRICAS DA CONTABILIDADE
                    If (AnoEconomico >= 2017) Then
                        ' From 2017, a special rubric with FK_Rubrica above 7 has its fixed codes
                        ' from the Select Case overwritten with the accounting table values.
                        ' Rubrics with FK_Rubrica 7 or less keep the fixed codes.
                        If ((F05 = True) AndAlso (Rubrica.FK_Rubrica > 7)) Then ' A Rubrica 7 corresponde à 06.02.03
                            Dim RubricaTabContab As DTORubricaContabilidade
                            RubricaTabContab = New TabelasService().GetDadosRubricaContabilidade(Rubrica.FK_Rubrica)
                            Rubrica.Alinea_Rubrica = RubricaTabContab._Alinea
                            Rubrica.Sub_Alinea = RubricaTabContab._SubAlinea
                        End If
                    End If

                    ' VALOR TOTAL DA REQUISIÇÃO
                    ValorRequisicaoTotal += Rubrica.Valor_Rubrica
                    ' ADD RUBRICA A APLICAÇÃO DE VERBAS
                    LAplicacaoVerbasRubricas.Add(Rubrica)
                End If
            Next

            ' 1.5 Se o valor for<> de zero ... insere na lista de Requisições
            If (ValorRequisicaoTotal = 0) Then Continue For
            ' The requisition total is the sum of the kept rubrics' Valor_Rubrica, reversals
            ' included, rounded to two decimals. A requisition whose total is exactly 0 was
            ' skipped just before, even when its rubrics carry other non-zero amounts.
            LReturn.Add(New DTOExpContabilidadeMISIReqFundos(ReqFundo.Numero_Requisicao, UtilService.Arredonda(ValorRequisicaoTotal, 2),
                                                                 ReqFundo.Observacoes_Requisicao, LAplicacaoVerbasRubricas))

        Next

        ' 1.. RETORNA OS VALORES DE REQUISIÇÕES DE FUNDO
        Return LReturn

    End Function

    ''' <summary>
    ''' Aggregates the rubrics of all exported requisitions for the month into one row per alinea,
    ''' funding-source name and rubric name. It re-runs GetRequisicaoFundosExpMISI with additional
    ''' month codes, so the same skips and alinea remapping apply before grouping.
    ''' </summary>
    Private Function GetAplicacaoVerbasExpMISI(IDEscola As Integer, AnoEconomico As Integer, Mes As Integer) As List(Of DTORequisicaoFundosRubrica)

        ' APLICACAO DE VERBAS RUBRICA - MISI
        Dim LReturnAplicVerbasRubrica As List(Of DTORequisicaoFundosRubrica)
        LReturnAplicVerbasRubrica = New List(Of DTORequisicaoFundosRubrica)

        ' FAZ LOOP POR TODOS OS REQUISIÇÕES DE FUNDOS ... para pegar na informação das APLICAÇÃO DE VERBAS RUBRICA
        For Each Requisicao As DTOExpContabilidadeMISIReqFundos In Me.GetRequisicaoFundosExpMISI(IDEscola, AnoEconomico, Mes, True)
            For Each Rubrica As DTORequisicaoFundosRubrica In Requisicao.Rubricas_Requisicao

                Dim ListaExistente As IEnumerable(Of DTORequisicaoFundosRubrica)
                ' Rows match on the remapped Alinea_Rubrica plus Nome_FF and Nome_Rubrica, so one
                ' rubric that ends up with two different alineas stays on two rows.
                ListaExistente = LReturnAplicVerbasRubrica.Where(Function(x) x.Alinea_Rubrica = Rubrica.Alinea_Rubrica And
                                                                         x.Nome_FF = Rubrica.Nome_FF And
                                                                         x.Nome_Rubrica = Rubrica.Nome_Rubrica)

                ' The first rubric of a key is stored as the object itself, and later matches add
                ' their amounts into that object.
                If ListaExistente Is Nothing OrElse ListaExistente.Count = 0 Then
                    LReturnAplicVerbasRubrica.Add(Rubrica)
                Else
                    ' Only the accumulated, balance, application and encumbrance amounts are
                    ' summed. Valor_Rubrica and the other fields keep the first rubric's values.
                    ' Example: two requisitions, each with Requisitado_Acumulado 100 for the same
                    ' key, give one row with 200.
                    ListaExistente(0).Requisitado_Acumulado += Rubrica.Requisitado_Acumulado
                    ListaExistente(0).Saldo_AplicacaoVerbas += Rubrica.Saldo_AplicacaoVerbas
                    ListaExistente(0).Aplicacao_Importancias += Rubrica.Aplicacao_Importancias
                    ListaExistente(0).EncLiquidado_Acumulado += Rubrica.EncLiquidado_Acumulado
                    ListaExistente(0).Encargos_Liquidar += Rubrica.Encargos_Liquidar
                End If

            Next

        Next

        ' RETORNA VALORES
        Return LReturnAplicVerbasRubrica
    End Function

    ''' <summary>
    ''' Este metodo dá os valores do balancete associados à pagina MISI
    ''' </summary>
    Public Function GetBalanceteExpMISI(IDEscola As Integer, AnoEconomico As Integer, Mes As Integer, UsaInovarASE As Boolean, IDOrcamento As Integer, ClassifFolio As String, LOrcamentos As List(Of DTOOrcamento), SoImpressao As Boolean) As List(Of DTOExpMISIBalancete)
        ' Builds one trial-balance sheet per expense budget of the year. Order: lines of blocks A
        ' to G and P; a 06.02.03 total; optional 04.03/04.05 totals; lines of any other block
        ' named H; a 11.02.00 total; then the parque escolar merges. A non-zero IDOrcamento keeps
        ' only that budget and, with ClassifFolio, decides which totals appear; SoImpressao
        ' enables print-only variants. Services and the launch table are created once and shared
        ' by all budgets.
        Dim OrcamentoService As New OrcamentoService()
        Dim GuiasService As New GuiasService
        Dim LOrcamentosExportar As New List(Of DTOExpMISIBalancete)

        ' Line values cover the whole calendar AnoEconomico; Mes only filters inside the per-block
        ' queries and the requested totals.
        Dim DataInicioAno As New Date(AnoEconomico, 1, 1)
        Dim DataFimAno As New Date(AnoEconomico, 12, 31)

        ' LISTA DE ORÇAMENTOS NO ANO ECONOMICO QUE SE PRETENDE VER
        Dim ListaOrcamentos As New List(Of DTOOrcamento)
        ' A caller-supplied budget list is used as given; the expense budgets of the year are
        ' loaded only when it is Nothing.
        If (LOrcamentos IsNot Nothing) Then
            ListaOrcamentos = LOrcamentos
        Else
            ListaOrcamentos = OrcamentoService.GetOrcamentosDespesa(IDEscola, AnoEconomico, False)
        End If


        ' 2. PREENCHE O DTO CONTABIL BALANCETES MISI (IDMES AND FK_CLASSIFECONOMICA, FK_RUBRICA,CLASSES EC, BLOCO ,VALORES)
        ' Parque escolar => Não apresentam Encargos. Montantes lançados a titulo de pagamentos ou dispêndio não considerar.
        Dim ClassEcoservice As ClassificacaoEconomicaService = New ClassificacaoEconomicaService
        ' Loaded once and handed to GetOrcamentosDespesaLinhas for every budget in the loop.
        Dim LPkParqueEscolar As List(Of Integer) = ClassEcoservice.GetPkClassifEconomicaParqueEscolar()

        Dim ContasOrcamentoService As ContasOrcamentoService = New ContasOrcamentoService
        ' Launch rows from the listed origins for the whole year are read once and passed to every
        ' GetOrcamentosDespesaLinhas call, so adding or removing an origin changes the line values
        ' of all budgets.
        Dim DTLancamento As DataTable = ContasOrcamentoService.GetLancamentoContaPOC_ParaOrcamentos((New String() {OrigemLancamento.RELNEC.NomeReduzido, OrigemLancamento.RELNECENCERR.NomeReduzido,
                                                                                                                                 OrigemLancamento.RDFRELNEC.NomeReduzido, OrigemLancamento.RDF.NomeReduzido, OrigemLancamento.RDFAUT.NomeReduzido, OrigemLancamento.FCPRDF.NomeReduzido, OrigemLancamento.FCGUIASREPSALDO.NomeReduzido}).ToList(),
                                                                                                                                 DataInicioAno, DataFimAno, AnoEconomico)


        For Each Orcamento As DTOOrcamento In ListaOrcamentos

            ' With IDOrcamento 0 every budget is exported; otherwise only the budget whose
            ' PK_Orcamento equals it produces a sheet.
            If (IDOrcamento <> 0) AndAlso (Orcamento.PK_Orcamento <> IDOrcamento) Then Continue For

            Dim DictOrcamentoLinhas As Dictionary(Of String, List(Of DTOOrcamentoLinha))
            ' Lines come grouped by block letter. The key decides whether a block keeps its letter
            ' or is exported as H further down.
            DictOrcamentoLinhas = OrcamentoService.GetOrcamentosDespesaLinhas(IDEscola, Orcamento, AnoEconomico, DataInicioAno, DataFimAno, True, UsaInovarASE, 0, LPkParqueEscolar, DTLancamento, Nothing, True)

            '2,3 Monta o DTO para retornar
            Dim LBalanceteRubricas As New List(Of DTOExpMISIBalanceteRubricas)
            For Each Bloco As String In DictOrcamentoLinhas.Keys
                Select Case Bloco
                    Case "A", "B", "C", "D", "E", "F", "G", "P"

                        ' Blocks A to G and P keep their letter. An empty dictionary is passed, so
                        ' no line gets a requested amount from it; for AnoEconomico 2023 or later
                        ' the call is routed to the 2023 per-block routine with that same empty
                        ' dictionary.
                        LBalanceteRubricas.AddRange(GetValoresBalanceteExpMISIPorBloco(IDEscola, Orcamento.fk_FonteFinanciamento, Orcamento.FK_Atividade, Orcamento._FKFolio, Orcamento._NumFolio, AnoEconomico, Mes, Bloco, DictOrcamentoLinhas(Bloco), UsaInovarASE, New Dictionary(Of Integer, Double)))

                End Select
            Next

            ' Preenche o valor T ...
            ' CORRESPONDE O VALOR FINAL DO BLOCO 06.02.03
            Dim TotalCorrigido, TotalDispendido, TotalEncargos, TotalRequisicaoFundos As Double
            TotalCorrigido = 0
            TotalDispendido = 0
            TotalEncargos = 0
            ' Requested total for 06.02.03 for this budget's activity and funding source up to
            ' Mes. The folio id is passed only when a single budget was requested, so the
            ' all-budgets run is not narrowed to a folio rubric.
            TotalRequisicaoFundos = GetValoresReqAcumuladoReqFundosParaBalancete(IDEscola, AnoEconomico, Mes, Orcamento.FK_Atividade, Orcamento.fk_FonteFinanciamento, "06.02.03", If(IDOrcamento <> 0, Orcamento._FKFolio, 0))


            ' At this point the list holds only the A to G and P lines and their block totals, so
            ' summing the T rows gives the total of those blocks. This step has to stay before the
            ' H blocks are appended.
            For Each Linha As DTOExpMISIBalanceteRubricas In LBalanceteRubricas.Where(Function(x) x.Parcela_Total = "T")
                TotalCorrigido += Linha.Orcamento_Corrigido
                TotalDispendido += Linha.Dispendido_Acumulado
                TotalEncargos += Linha.Encargos_Assumidos
            Next
            ' Which 06.02.03 row is emitted: for a single budget, only when ClassifFolio starts
            ' with 06; in print mode, for a budget with a folio classification, only when that
            ' classification starts with 06; otherwise always.
            If (IDOrcamento <> 0) Then
                If ClassifFolio.StartsWith("06") Then LBalanceteRubricas.Add(New DTOExpMISIBalanceteRubricas("T", "", "060203", "", "", UtilService.Arredonda(TotalCorrigido, 2), UtilService.Arredonda(TotalRequisicaoFundos, 2), UtilService.Arredonda(TotalDispendido, 2), UtilService.Arredonda(TotalRequisicaoFundos - TotalDispendido, 2), UtilService.Arredonda(TotalEncargos, 2), UtilService.Arredonda(TotalCorrigido - (TotalDispendido + TotalEncargos), 2)))
            ElseIf SoImpressao AndAlso Orcamento._ClassifFolio <> "" Then
                If Orcamento._ClassifFolio.StartsWith("06") Then LBalanceteRubricas.Add(New DTOExpMISIBalanceteRubricas("T", "", "060203", "", "", UtilService.Arredonda(TotalCorrigido, 2), UtilService.Arredonda(TotalRequisicaoFundos, 2), UtilService.Arredonda(TotalDispendido, 2), UtilService.Arredonda(TotalRequisicaoFundos - TotalDispendido, 2), UtilService.Arredonda(TotalEncargos, 2), UtilService.Arredonda(TotalCorrigido - (TotalDispendido + TotalEncargos), 2)))
            Else
                ' Row values are corrected budget, requested, spent, requested minus spent,
                ' encumbrances, and budget minus spent and encumbrances, each rounded to two
                ' decimals. Example: budget 1000, requested 600, spent 450 and encumbrances 100
                ' give 150 and 450.
                LBalanceteRubricas.Add(New DTOExpMISIBalanceteRubricas("T", "", "060203", "", "", UtilService.Arredonda(TotalCorrigido, 2), UtilService.Arredonda(TotalRequisicaoFundos, 2), UtilService.Arredonda(TotalDispendido, 2), UtilService.Arredonda(TotalRequisicaoFundos - TotalDispendido, 2), UtilService.Arredonda(TotalEncargos, 2), UtilService.Arredonda(TotalCorrigido - (TotalDispendido + TotalEncargos), 2)))
            End If

            ' CORRESPONDE O VALOR FINAL DOS BLOCOS 04.03 / 04.05 (levantamentos)

            Dim Correntes, Capital As Boolean
            Correntes = False : Capital = False
            ' Correntes/Capital are set for a single budget whose ClassifFolio starts with
            ' 04.03/04.05, or, in print mode, for an all-budgets run where the budget's own folio
            ' classification does. An all-budgets run outside print mode never sets them.
            If (IDOrcamento <> 0) AndAlso ClassifFolio.StartsWith("04.03") Then
                Correntes = True
            ElseIf (IDOrcamento = 0 AndAlso Orcamento._ClassifFolio.StartsWith("04.03")) AndAlso SoImpressao Then
                Correntes = True
            End If
            If (IDOrcamento <> 0) AndAlso ClassifFolio.StartsWith("04.05") Then
                Capital = True
            ElseIf (IDOrcamento = 0 AndAlso Orcamento._ClassifFolio.StartsWith("04.05")) AndAlso SoImpressao Then
                Capital = True
            End If


            If (Correntes = True OrElse Capital = True) Then
                ' Print mode emits one row coded from the chosen classification with its dots
                ' removed (040301 or 040501), carrying that classification's requested total. When
                ' both flags are set, Correntes decides the code.
                If SoImpressao Then
                    Dim ClassifRreq As String = If(Correntes = True, "04.03.01", "04.05.01")
                    TotalCorrigido = 0 : TotalDispendido = 0 : TotalEncargos = 0

                    TotalRequisicaoFundos = GetValoresReqAcumuladoReqFundosParaBalancete(IDEscola, AnoEconomico, Mes, Orcamento.FK_Atividade, Orcamento.fk_FonteFinanciamento, ClassifRreq, If(IDOrcamento <> 0, Orcamento._FKFolio, 0))
                    For Each Linha As DTOExpMISIBalanceteRubricas In LBalanceteRubricas.Where(Function(x) x.Parcela_Total = "T")
                        TotalCorrigido += Linha.Orcamento_Corrigido
                        TotalDispendido += Linha.Dispendido_Acumulado
                        TotalEncargos += Linha.Encargos_Assumidos
                    Next
                    LBalanceteRubricas.Add(New DTOExpMISIBalanceteRubricas("T", "", ClassifRreq.Replace(".", ""), "", "", UtilService.Arredonda(TotalCorrigido, 2), UtilService.Arredonda(TotalRequisicaoFundos, 2), UtilService.Arredonda(TotalDispendido, 2), UtilService.Arredonda(TotalRequisicaoFundos - TotalDispendido, 2), UtilService.Arredonda(TotalEncargos, 2), UtilService.Arredonda(TotalCorrigido - (TotalDispendido + TotalEncargos), 2)))
                Else
                    ' Outside print mode, the requested totals of 04.03.01 and 04.05.01 are added
                    ' when their flags are set, and the row is always coded 040301. Example: 300
                    ' current plus 200 capital gives one 040301 row requesting 500.
                    TotalCorrigido = 0 : TotalDispendido = 0 : TotalEncargos = 0 : TotalRequisicaoFundos = 0

                    If Correntes = True Then TotalRequisicaoFundos = GetValoresReqAcumuladoReqFundosParaBalancete(IDEscola, AnoEconomico, Mes, Orcamento.FK_Atividade, Orcamento.fk_FonteFinanciamento, "04.03.01", If(IDOrcamento <> 0, Orcamento._FKFolio, 0))
                    If Capital = True Then TotalRequisicaoFundos += GetValoresReqAcumuladoReqFundosParaBalancete(IDEscola, AnoEconomico, Mes, Orcamento.FK_Atividade, Orcamento.fk_FonteFinanciamento, "04.05.01", If(IDOrcamento <> 0, Orcamento._FKFolio, 0))
                    For Each Linha As DTOExpMISIBalanceteRubricas In LBalanceteRubricas.Where(Function(x) x.Parcela_Total = "T")
                        TotalCorrigido += Linha.Orcamento_Corrigido
                        TotalDispendido += Linha.Dispendido_Acumulado
                        TotalEncargos += Linha.Encargos_Assumidos
                    Next
                    LBalanceteRubricas.Add(New DTOExpMISIBalanceteRubricas("T", "", "040301", "", "", UtilService.Arredonda(TotalCorrigido, 2), UtilService.Arredonda(TotalRequisicaoFundos, 2), UtilService.Arredonda(TotalDispendido, 2), UtilService.Arredonda(TotalRequisicaoFundos - TotalDispendido, 2), UtilService.Arredonda(TotalEncargos, 2), UtilService.Arredonda(TotalCorrigido - (TotalDispendido + TotalEncargos), 2)))
                End If
            End If

            ' Os restantes blocos são tratados como bloco H
            For Each Bloco As String In DictOrcamentoLinhas.Keys
                Select Case Bloco
                    Case "A", "B", "C", "D", "E", "F", "G", "P"
                    Case Else
                        ' Any block letter other than A to G and P is exported with block name H,
                        ' after the totals above, so those totals do not include it. Several such
                        ' blocks each add their own H lines and H total.
                        LBalanceteRubricas.AddRange(GetValoresBalanceteExpMISIPorBloco(IDEscola, Orcamento.fk_FonteFinanciamento, Orcamento.FK_Atividade, Orcamento._FKFolio, Orcamento._NumFolio, AnoEconomico, Mes, "H", DictOrcamentoLinhas(Bloco), UsaInovarASE, New Dictionary(Of Integer, Double)))
                End Select
            Next


            ' CORRESPONDE O VALOR FINAL DO BLOCO 11.02.00 REPOSICAO NAO ABATIDAS NOS PAGAMENTOS
            TotalCorrigido = 0 : TotalDispendido = 0 : TotalEncargos = 0 : TotalRequisicaoFundos = 0
            ' Requested total for 11.02.00, with the same folio rule as the 06.02.03 total.
            TotalRequisicaoFundos = GetValoresReqAcumuladoReqFundosParaBalancete(IDEscola, AnoEconomico, Mes, Orcamento.FK_Atividade, Orcamento.fk_FonteFinanciamento, "11.02.00", If(IDOrcamento <> 0, Orcamento._FKFolio, 0))
            ' Only T rows of block H count here. The 06.02.03 and 04.xx rows, whose block name is
            ' empty, and the A to G and P totals are left out.
            For Each Linha As DTOExpMISIBalanceteRubricas In LBalanceteRubricas.Where(Function(x) x.Nome_Bloco = "H" And x.Parcela_Total = "T")
                TotalCorrigido += Linha.Orcamento_Corrigido
                TotalDispendido += Linha.Dispendido_Acumulado
                TotalEncargos += Linha.Encargos_Assumidos
            Next
            ' Same three-way rule as the 06.02.03 row, using prefix 11 and code 110200.
            If (IDOrcamento <> 0) Then
                If ClassifFolio.StartsWith("11") Then LBalanceteRubricas.Add(New DTOExpMISIBalanceteRubricas("T", "", "110200", "", "", UtilService.Arredonda(TotalCorrigido, 2), UtilService.Arredonda(TotalRequisicaoFundos, 2), UtilService.Arredonda(TotalDispendido, 2), UtilService.Arredonda(TotalRequisicaoFundos - TotalDispendido, 2), UtilService.Arredonda(TotalEncargos, 2), UtilService.Arredonda(TotalCorrigido - (TotalDispendido + TotalEncargos), 2)))
            ElseIf SoImpressao AndAlso Orcamento._ClassifFolio <> "" Then
                If Orcamento._ClassifFolio.StartsWith("11") Then LBalanceteRubricas.Add(New DTOExpMISIBalanceteRubricas("T", "", "110200", "", "", UtilService.Arredonda(TotalCorrigido, 2), UtilService.Arredonda(TotalRequisicaoFundos, 2), UtilService.Arredonda(TotalDispendido, 2), UtilService.Arredonda(TotalRequisicaoFundos - TotalDispendido, 2), UtilService.Arredonda(TotalEncargos, 2), UtilService.Arredonda(TotalCorrigido - (TotalDispendido + TotalEncargos), 2)))
            Else
                LBalanceteRubricas.Add(New DTOExpMISIBalanceteRubricas("T", "", "110200", "", "", UtilService.Arredonda(TotalCorrigido, 2), UtilService.Arredonda(TotalRequisicaoFundos, 2), UtilService.Arredonda(TotalDispendido, 2), UtilService.Arredonda(TotalRequisicaoFundos - TotalDispendido, 2), UtilService.Arredonda(TotalEncargos, 2), UtilService.Arredonda(TotalCorrigido - (TotalDispendido + TotalEncargos), 2)))
            End If


            ' CORRESPONDE AS RUBRICAS ESPECIFICAS DO PARQUE ESCOLAR
            CheckRubricasBalanceteParqueEscolar(LBalanceteRubricas)

            ' Indica o Mes 
            ' Adicona a lista para retornar 
            Dim FolhaBalancete As Integer = 18
            ' The sheet number is 18 unless the budget's funding-source number is in this list, in
            ' which case it is 11. All but one entry come from FFService and vary with
            ' AnoEconomico.
            Dim lstFFBalanceteEspeciais As String() = {
                FFService.GetFF_119(AnoEconomico, ""), FFService.GetFF_123(AnoEconomico, "019"), FFService.GetFF_129(AnoEconomico, "019"), "242019", FFService.GetFF_288(AnoEconomico, "019"), FFService.GetFF_243(AnoEconomico, "019")}
            If lstFFBalanceteEspeciais.Contains(Orcamento.Num_FonteFinanciamento) Then
                FolhaBalancete = 11
            End If

            ' One sheet per budget, tagged with Mes and the budget's activity and funding-source
            ' numbers.
            LOrcamentosExportar.Add(New DTOExpMISIBalancete(Mes, FolhaBalancete, Orcamento.Num_Atividade, Orcamento.Num_FonteFinanciamento, LBalanceteRubricas))

        Next

        ' RETORNA VALORES
        Return LOrcamentosExportar

    End Function

    ''' <summary>
    ''' Este metodo dá os valores do balancete associados à pagina MISI
    ''' </summary>
    Public Function GetBalanceteExpMISI2023(IDEscola As Integer, AnoEconomico As Integer, Mes As Integer, UsaInovarASE As Boolean, IDOrcamento As Integer, ClassifFolio As String, LOrcamentos As List(Of DTOOrcamento)) As List(Of DTOExpMISIBalancete)
        ' Variant for economic years from 2023. Requested amounts come per classification from
        ' requisitions paid up to the end of Mes. Totals are split into current expenses (CORR,
        ' after blocks A to G and P) and capital expenses (CAP, after the H blocks), and there are
        ' no folio-prefix or print-only cases.
        Dim OrcamentoService As New OrcamentoService()
        Dim GuiasService As New GuiasService
        Dim LOrcamentosExportar As New List(Of DTOExpMISIBalancete)

        Dim DataInicioAno As New Date(AnoEconomico, 1, 1)
        Dim DataFimAno As New Date(AnoEconomico, 12, 31)

        ' LISTA DE ORÇAMENTOS NO ANO ECONOMICO QUE SE PRETENDE VER
        Dim ListaOrcamentos As New List(Of DTOOrcamento)
        If (LOrcamentos IsNot Nothing) Then
            ListaOrcamentos = LOrcamentos
        Else
            ListaOrcamentos = OrcamentoService.GetOrcamentosDespesa(IDEscola, AnoEconomico, False)
        End If

        Dim DataFim As DateTime = DataFimAno.Date
        If Mes > 0 Then
            ' End date is the last day of Mes: the first of the month, plus one month, minus one
            ' day. Mes 12 gives 31 December; Mes 2 in a leap year gives day 29. Mes 0 keeps the
            ' year end.
            DataFim = DateAdd(DateInterval.Day, -1, DateAdd(DateInterval.Month, 1, New DateTime(AnoEconomico, Mes, 1))).Date
        End If

        ' 2. PREENCHE O DTO CONTABIL BALANCETES MISI (IDMES AND FK_CLASSIFECONOMICA, FK_RUBRICA,CLASSES EC, BLOCO ,VALORES)
        ' Parque escolar => Não apresentam Encargos. Montantes lançados a titulo de pagamentos ou dispêndio não considerar.
        Dim ClassEcoservice As ClassificacaoEconomicaService = New ClassificacaoEconomicaService
        Dim LPkParqueEscolar As List(Of Integer) = ClassEcoservice.GetPkClassifEconomicaParqueEscolar()

        Dim ContasOrcamentoService As ContasOrcamentoService = New ContasOrcamentoService
        Dim DTLancamento As DataTable = ContasOrcamentoService.GetLancamentoContaPOC_ParaOrcamentos((New String() {OrigemLancamento.RELNEC.NomeReduzido, OrigemLancamento.RELNECENCERR.NomeReduzido,
                                                                                                                                 OrigemLancamento.RDFRELNEC.NomeReduzido, OrigemLancamento.RDF.NomeReduzido, OrigemLancamento.RDFAUT.NomeReduzido, OrigemLancamento.FCPRDF.NomeReduzido, OrigemLancamento.FCGUIASREPSALDO.NomeReduzido}).ToList(),
                                                                                                                                 DataInicioAno, DataFimAno, AnoEconomico)

        For Each Orcamento As DTOOrcamento In ListaOrcamentos

            If (IDOrcamento <> 0) AndAlso (Orcamento.PK_Orcamento <> IDOrcamento) Then Continue For

            '2.1 Valor de REQ Fundos acumulado até à data fim
            Dim DdictReqTotalFundosAcumulado As Dictionary(Of Integer, Double)
            ' Requested totals keyed by classification PK for this budget's funding source and
            ' activity, from year start to DataFim. The dictionary is passed to every block so
            ' each line can show its own requested amount.
            DdictReqTotalFundosAcumulado = New RequisicaoFundosService().GetValorTotalRequisicoesPorPkClassificacao(Orcamento.fk_FonteFinanciamento, Orcamento.FK_Atividade, IDEscola, AnoEconomico, DataInicioAno, DataFim, True)
            '2.2. obtem orçamentos adicionados em cada linha E Bloco

            Dim DictOrcamentoLinhas As Dictionary(Of String, List(Of DTOOrcamentoLinha))
            ' Line values still use the whole year; only the requested amounts and the per-block
            ' month filters depend on Mes.
            DictOrcamentoLinhas = OrcamentoService.GetOrcamentosDespesaLinhas(IDEscola, Orcamento, AnoEconomico, DataInicioAno, DataFimAno, True, UsaInovarASE, 0, LPkParqueEscolar, DTLancamento, Nothing, True)


            '2,3 Monta o DTO para retornar
            Dim LBalanceteRubricas As New List(Of DTOExpMISIBalanceteRubricas)
            For Each Bloco As String In DictOrcamentoLinhas.Keys
                Select Case Bloco
                    Case "A", "B", "C", "D", "E", "F", "G", "P" ' PARA O PARQUE

                        ' Blocks A to G and P keep their own letter and receive the
                        ' requested-amount dictionary.
                        Dim ValoresBalanceteExpMISIPorBloco As List(Of DTOExpMISIBalanceteRubricas) = GetValoresBalanceteExpMISIPorBloco(IDEscola, Orcamento.fk_FonteFinanciamento, Orcamento.FK_Atividade, Orcamento._FKFolio, Orcamento._NumFolio, AnoEconomico, Mes, Bloco, DictOrcamentoLinhas(Bloco), UsaInovarASE, DdictReqTotalFundosAcumulado)
                        LBalanceteRubricas.AddRange(ValoresBalanceteExpMISIPorBloco)

                End Select

            Next

            ' Totais das despesas correntes
            Dim TotalCorrigido, TotalDispendido, TotalEncargos, TotalRequisicaoFundos As Double
            TotalCorrigido = 0 : TotalDispendido = 0 : TotalEncargos = 0

            ' Current-expense requests: paid requisition rubrics whose classification does not
            ' start with 07.
            TotalRequisicaoFundos = GetValoresReqAcumuladoReqFundosParaBalancete2023(IDEscola, AnoEconomico, Mes, Orcamento.FK_Atividade, Orcamento.fk_FonteFinanciamento, DTOExpMISIBalanceteRubricas.TipoRubrica.Correntes)

            ' Runs before the H blocks are appended, so the CORR row sums only the block totals of
            ' A to G and P.
            For Each Linha As DTOExpMISIBalanceteRubricas In LBalanceteRubricas.Where(Function(x) x.Parcela_Total = "T")
                TotalCorrigido += Linha.Orcamento_Corrigido
                TotalDispendido += Linha.Dispendido_Acumulado
                TotalEncargos += Linha.Encargos_Assumidos
            Next
            ' The CORR row has an empty block name, which keeps it out of the H-only sum that
            ' follows.
            LBalanceteRubricas.Add(New DTOExpMISIBalanceteRubricas("T", "", "CORR", "", "", UtilService.Arredonda(TotalCorrigido, 2), UtilService.Arredonda(TotalRequisicaoFundos, 2), UtilService.Arredonda(TotalDispendido, 2), UtilService.Arredonda(TotalRequisicaoFundos - TotalDispendido, 2), UtilService.Arredonda(TotalEncargos, 2), UtilService.Arredonda(TotalCorrigido - (TotalDispendido + TotalEncargos), 2)))

            ' Os restantes blocos são tratados como bloco H
            For Each Bloco As String In DictOrcamentoLinhas.Keys
                Select Case Bloco
                    Case "A", "B", "C", "D", "E", "F", "G", "P"
                    Case Else
                        ' Every other block is exported as H with the same dictionary, after the
                        ' CORR total.
                        LBalanceteRubricas.AddRange(GetValoresBalanceteExpMISIPorBloco(IDEscola, Orcamento.fk_FonteFinanciamento, Orcamento.FK_Atividade, Orcamento._FKFolio, Orcamento._NumFolio, AnoEconomico, Mes, "H", DictOrcamentoLinhas(Bloco), UsaInovarASE, DdictReqTotalFundosAcumulado))
                End Select
            Next

            ' Totais das despesas de capital
            TotalCorrigido = 0 : TotalDispendido = 0 : TotalEncargos = 0
            ' Capital requests: paid requisition rubrics whose classification starts with 07.
            TotalRequisicaoFundos = GetValoresReqAcumuladoReqFundosParaBalancete2023(IDEscola, AnoEconomico, Mes, Orcamento.FK_Atividade, Orcamento.fk_FonteFinanciamento, DTOExpMISIBalanceteRubricas.TipoRubrica.Capital)

            ' Only block H totals count here, so the CORR row and the A to G and P totals are left
            ' out.
            For Each Linha As DTOExpMISIBalanceteRubricas In LBalanceteRubricas.Where(Function(x) x.Nome_Bloco = "H" And x.Parcela_Total = "T")
                TotalCorrigido += Linha.Orcamento_Corrigido
                TotalDispendido += Linha.Dispendido_Acumulado
                TotalEncargos += Linha.Encargos_Assumidos
            Next
            LBalanceteRubricas.Add(New DTOExpMISIBalanceteRubricas("T", "", "CAP", "", "", UtilService.Arredonda(TotalCorrigido, 2), UtilService.Arredonda(TotalRequisicaoFundos, 2), UtilService.Arredonda(TotalDispendido, 2), UtilService.Arredonda(TotalRequisicaoFundos - TotalDispendido, 2), UtilService.Arredonda(TotalEncargos, 2), UtilService.Arredonda(TotalCorrigido - (TotalDispendido + TotalEncargos), 2)))


            ' CORRESPONDE AS RUBRICAS ESPECIFICAS DO PARQUE ESCOLAR
            CheckRubricasBalanceteParqueEscolar(LBalanceteRubricas)

            ' Indica o Mes 
            ' Adicona a lista para retornar 
            Dim FolhaBalancete As Integer = 18
            Dim lstFFBalanceteEspeciais As String() = {
                FFService.GetFF_119(AnoEconomico, ""), FFService.GetFF_123(AnoEconomico, "019"), FFService.GetFF_129(AnoEconomico, "019"), "242019", FFService.GetFF_288(AnoEconomico, "019"), FFService.GetFF_243(AnoEconomico, "019")}
            If lstFFBalanceteEspeciais.Contains(Orcamento.Num_FonteFinanciamento) Then
                FolhaBalancete = 11
            End If

            ' One sheet per budget, with the sheet number chosen by the same funding-source list
            ' as the pre-2023 balance.
            LOrcamentosExportar.Add(New DTOExpMISIBalancete(Mes, FolhaBalancete, Orcamento.Num_Atividade, Orcamento.Num_FonteFinanciamento, LBalanceteRubricas))

        Next

        ' RETORNA VALORES
        Return LOrcamentosExportar
    End Function

    ''' <summary>
    ''' Devolve os valores de folha de balancete desejados
    ''' </summary>
    Private Function GetValoresBalanceteExpMISIPorBloco(IDEscola As Integer, IDFF As Integer, IDAtiv As Integer, IDFolio As Integer, TipoFolio As Integer, AnoEconomico As Integer, Mes As Integer, Bloco As String, LLinhas As List(Of DTOOrcamentoLinha), UsaInovarASE As Boolean, DictReqAcumuldado As Dictionary(Of Integer, Double)) As List(Of DTOExpMISIBalanceteRubricas)
        ' Routes AnoEconomico 2023 and later to the 2023 routine, which ignores UsaInovarASE.
        ' Below 2023, encumbrances are summed per classification with three queries: paid, carried
        ' from next year in December, and still to settle. One P row is then emitted per budget
        ' line, plus one T row for the block.
        If Not AnoEconomico < 2023 Then
            Return GetValoresBalanceteExpMISIPorBloco2023(IDEscola, IDFF, IDAtiv, IDFolio, TipoFolio, AnoEconomico, Mes, Bloco, LLinhas, DictReqAcumuldado)
        End If
        Dim LReturn As New List(Of DTOExpMISIBalanceteRubricas)

        ' 2.I FUNCAO QUE DA O VALOR INICIAL PARA CADA LINHA NO ORCAMENTO 
        ' 2.II FUNCAO QUE DA O DOS ENCARGOS PARA A FICHA VERIFICAR SE SÂO DO MES E OU ANO E DA FONTE DE FINANCIAMENTO E ATIVIDADE ETC..
        Dim Where As String = "(-1"
        Dim vSelect As String = ""

        ' 2.III CALCULA OS VALORES DOS ENCARGOS 
        Dim ValorOrcamentado, Dispendio, Pagamentos, ValorGuiasRecPagas, ValorReqFundosTotal As Double

        ValorOrcamentado = 0
        Dispendio = 0
        Pagamentos = 0
        ValorGuiasRecPagas = 0
        ValorReqFundosTotal = 0

        Dim BalanceteService As New BalanceteService()
        Dim SaseService As New SaseService
        Dim LPkEncargos As New List(Of Integer)

        For Each linha As DTOOrcamentoLinha In LLinhas
            Where += ", " & linha.FK_ClassificacaoEconomica
        Next

        Where += ")"

        ' Only with InovarASE in economic year 2016 are the SASE folha encounter ids collected,
        ' for the SASE calls further down.
        If (UsaInovarASE = True) AndAlso (AnoEconomico = 2016) Then
            LPkEncargos = SaseService.GetListaPKEncargosFolhaCofreComplementar_Sase(IDEscola, AnoEconomico)
        End If

        ' Spent amount: sum of ValorTotalComIva per classification for encumbrances with a
        ' non-zero RDF number and a payment date. The folio join restricts it to this school,
        ' year, funding source and activity.
        vSelect = DB.Select("SUM(" & M_Encargo.Columns.ValorTotalComIva & ") AS Total", M_Encargo.Columns.FK_ClassificacaoEconomica) _
             .From(M_Encargo.Schema) _
             .InnerJoin(D_Folio.PK_FolioColumn, M_Encargo.FK_FolioColumn).BuildSqlStatement
        vSelect += "WHERE (" & Tables.M_Encargo & "." & M_Encargo.Columns.FK_Escola & " = @IDEscola) " &
                     "AND (" & Tables.M_Encargo & "." & M_Encargo.Columns.AnoEconomico & " = @AnoEconomico) " &
                     "AND (" & M_Encargo.Columns.NumeroRDF & " <> 0) " &
                     "AND (" & D_Folio.Columns.FK_FonteFinanciamento & " = @IDFF) " &
                     "AND (" & D_Folio.Columns.FK_Atividade & " = @IDAtiv) " &
                     "AND (" & M_Encargo.Columns.FK_ClassificacaoEconomica & " IN " & Where & ") " &
                     "AND (" & M_Encargo.Columns.DataPagamento & " IS NOT NULL) "

        ' With a month, payments count only when the month number of the payment date is at most
        ' Mes; Mes 5 keeps months 1 to 5. Mes 0 keeps every paid encumbrance.
        If Not Mes = 0 Then
            vSelect += " AND (MONTH(" & M_Encargo.Columns.DataPagamento & ") <= " & Mes & ") "
        End If

        ' valor Pessoal Tem naturezas CPA_COFRE e CPA_COMP
        If Not AnoEconomico < 2015 Then
            ' From 2015 the ids in this year's folha cofre complementar list are excluded here.
            ' The December query below does the opposite with next year's list.
            vSelect += " AND (" & M_Encargo.PK_EncargoColumn.QualifiedName & " NOT IN " & UtilService.BuildIN(BalanceteService.GetListaPKEncargosFolhaCofreComplementar(IDEscola, AnoEconomico), "") & ") "
        End If
        ' A folio id narrows the query to that folio; it is written into the SQL as a number, not
        ' passed as a parameter.
        If IDFolio <> 0 Then
            vSelect += "AND (" & M_Encargo.FK_FolioColumn.QualifiedName & " = " & IDFolio & ") "
        End If

        vSelect += "GROUP BY " & M_Encargo.Columns.FK_ClassificacaoEconomica
        ' The SQL text and its four named parameters go to SQL.Q. The resulting DataTable is read
        ' below by FK_ClassificacaoEconomica and its Total column.
        Dim DTencargos As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, vSelect, SQL.Parameter(Of Integer)("IDEscola", IDEscola),
                                            SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico),
                                            SQL.Parameter(Of Integer)("IDFF", IDFF),
                                            SQL.Parameter(Of Integer)("IDAtiv", IDAtiv))

        ' EM 2014 E 2015 HÁ ENCARGOS COM DATA PAGAMENTO DO ANO TRANSACTO QUE DEVEM APARECER APENAS NO DEZEMBRO DE CADA ANO, QUANDO SE FAZ O CORTE DE GUIAS. SAO ENCARGOS QUE NAO ESTAO ASSOCIADOS OU A PRORROGACAO OU A UMA RUBRICA COM SALDO DO ANO ANTERIOR, POR ISSO UTILIZAM O CBO COM ANO EC =2015 E FF/ATIV DA ESCOLA PELO QUE CONSEGUIMOS OS "CONVERTER" PARA A FF/ATIV/ANO CORRETO
        Dim DTEncargosTransitados As New DataTable
        ' In December, from 2014, encumbrances booked in the next economic year under the
        ' equivalent funding source and activity are added to the spent amount.
        If (AnoEconomico >= 2014) AndAlso (Mes = 12) Then
            Dim TabService As New TabelasService
            Dim FFNova, ATIVNova As Integer
            Dim FFAno As D_FonteFinanciamento = New D_FonteFinanciamento(IDFF)
            ' Next year's funding source and activity are found by number, since their ids differ
            ' per year; the block's classification ids are reused unchanged.
            FFNova = TabService.GetPKFonteFinanciamentoPeloNumero(AnoEconomico + 1, FFAno.NumFonteFinanciamento)
            Dim ATIVAno = New D_Atividade(IDAtiv)
            ATIVNova = TabService.GetPKAtividadePeloNumero(AnoEconomico + 1, ATIVAno.NumAtividade)

            vSelect = DB.Select("SUM(" & M_Encargo.Columns.ValorTotalComIva & ") AS Total", M_Encargo.Columns.FK_ClassificacaoEconomica) _
                .From(M_Encargo.Schema) _
                .InnerJoin(D_Folio.PK_FolioColumn, M_Encargo.FK_FolioColumn).BuildSqlStatement
            vSelect += "WHERE (" & M_Encargo.FK_EscolaColumn.QualifiedName & " = @IDEscola) " &
                         "AND (" & M_Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) " &
                         "AND (" & M_Encargo.Columns.NumeroRDF & " <> 0) " &
                         "AND (" & D_Folio.Columns.FK_FonteFinanciamento & " = @IDFFNovo) " &
                         "AND (" & D_Folio.Columns.FK_Atividade & " = @IDAtivNovo) " &
                         "AND (" & M_Encargo.Columns.FK_ClassificacaoEconomica & " IN " & Where & ") "
            ' Unlike the spent query, this one keeps only encumbrances in next year's folha cofre
            ' complementar list, and it has no payment-date condition.
            vSelect += " AND (" & M_Encargo.PK_EncargoColumn.QualifiedName & " IN " & UtilService.BuildIN(BalanceteService.GetListaPKEncargosFolhaCofreComplementar(IDEscola, AnoEconomico + 1), "") & ") "
            ' This query filters by TipoFolio, not by folio id.
            If TipoFolio <> 0 Then vSelect += "AND (" & D_Folio.TipoFolioColumn.QualifiedName & " = " & TipoFolio & ") "

            vSelect += "GROUP BY " & M_Encargo.Columns.FK_ClassificacaoEconomica
            DTEncargosTransitados = SQL.Q(SubsonicProviderHelpers.Contabilidade, vSelect, SQL.Parameter(Of Integer)("IDEscola", IDEscola),
                                          SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico + 1),
                                                               SQL.Parameter(Of Integer)("IDFFNovo", FFNova),
                                                               SQL.Parameter(Of Integer)("IDAtivNovo", ATIVNova))
        End If
        If (UsaInovarASE = True) AndAlso (AnoEconomico = 2016) Then
            ' Called only for InovarASE in 2016, after both tables are built and before they are
            ' read below, with the same filters and the SASE id list.
            SaseService.GetValoresMapaBalanceteAuxiliar_Dispendido(DTencargos, DTEncargosTransitados, IDEscola, AnoEconomico, Mes, IDFF, IDAtiv, IDFolio, Where, LPkEncargos)
        End If

        ' 2.IX Agora vai buscar o com custo POR LIQUIDAR / compromissos

        vSelect = DB.Select("SUM(" & M_Encargo.Columns.ValorTotalComIva & ") AS Total", M_Encargo.Columns.FK_ClassificacaoEconomica) _
             .From(M_Encargo.Schema) _
             .InnerJoin(D_Folio.PK_FolioColumn, M_Encargo.FK_FolioColumn).BuildSqlStatement

        ' Outstanding amount from 2018: encumbrances with a commitment number, not
        ' extra-budgetary, committed by Mes, and either unpaid or paid after Mes. Example with Mes
        ' 5: committed in month 3 and paid in month 7 counts; paid in month 4 does not.
        If Not AnoEconomico < 2018 Then

            vSelect += "WHERE (" & M_Encargo.FK_EscolaColumn.QualifiedName & " = @IDEscola) " &
                         "AND (" & M_Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) " &
                         "AND (" & M_Encargo.NumeroCompromissoColumn.QualifiedName & " <> 0) AND "
            vSelect += "(" & D_Folio.FK_FonteFinanciamentoColumn.QualifiedName & " = @IDFF) " &
                         "AND (" & D_Folio.FK_AtividadeColumn.QualifiedName & " = @IDAtiv) " &
                         "AND (" & M_Encargo.FK_ClassificacaoEconomicaColumn.QualifiedName & " IN " & Where & ") "

            ' exclui os encargos extra orçamentais
            vSelect += "AND (ISNULL(" & M_Encargo.ExtraOrcamentalColumn.QualifiedName & ",0) = 0) "

            If Not Mes = 0 Then
                vSelect += "AND (MONTH(" & M_Encargo.DataCompromissoColumn.QualifiedName & ") <= " & Mes & ") " &
                                    "AND ((" & M_Encargo.DataPagamentoColumn.QualifiedName & " IS NULL) OR (MONTH(" & M_Encargo.DataPagamentoColumn.QualifiedName & ") > " & Mes & ")) "
            Else
                ' With Mes 0, every matching encumbrance without a payment date counts as
                ' outstanding.
                vSelect += "AND (" & M_Encargo.Columns.DataPagamento & " IS NULL) "
            End If

        Else
            ' Before 2018 the same rule uses the RDF number and RDF date instead of the commitment
            ' number and date, and extra-budgetary encumbrances are not excluded.
            vSelect += "WHERE (" & Tables.M_Encargo & "." & M_Encargo.Columns.FK_Escola & " = @IDEscola) " &
                             "AND (" & Tables.M_Encargo & "." & M_Encargo.Columns.AnoEconomico & " = @AnoEconomico) " &
                              "AND (" & M_Encargo.Columns.NumeroRDF & " <> 0) " &
                             "AND (" & D_Folio.Columns.FK_FonteFinanciamento & " = @IDFF) " &
                             "AND (" & D_Folio.Columns.FK_Atividade & " = @IDAtiv) " &
                             "AND (" & M_Encargo.Columns.FK_ClassificacaoEconomica & " IN " & Where & ") "

            If Not Mes = 0 Then
                vSelect += "AND (MONTH(" & M_Encargo.Columns.DataRDF & ") <= " & Mes & ") " &
                                     "AND ((" & M_Encargo.Columns.DataPagamento & " IS NULL) OR (MONTH(" & M_Encargo.Columns.DataPagamento & ") > " & Mes & ")) "
            Else
                vSelect += "AND (" & M_Encargo.Columns.DataPagamento & " IS NULL) "
            End If

        End If


        ' Só conta com os compromissos SEM DATA DE PAGAMENTO (ou pagos depois do mês) logo ainda estão por liquidar
        If IDFolio <> 0 Then
            vSelect += "AND (" & M_Encargo.FK_FolioColumn.QualifiedName & " = " & IDFolio & ") "
        End If

        vSelect += "GROUP BY " & M_Encargo.Columns.FK_ClassificacaoEconomica
        Dim DTEncargosPorLiquidar As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, vSelect, SQL.Parameter(Of Integer)("IDEscola", IDEscola),
                                                       SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico),
                                                       SQL.Parameter(Of Integer)("IDFF", IDFF),
                                                       SQL.Parameter(Of Integer)("IDAtiv", IDAtiv))
        ' The SASE outstanding-amount call runs under the same InovarASE 2016 condition, after the
        ' query and before the table is read.
        If (UsaInovarASE = True) AndAlso (AnoEconomico = 2016) Then
            SaseService.GetValoresMapaBalanceteAuxiliar_PorLiquidar(DTEncargosPorLiquidar, IDEscola, AnoEconomico, Mes, IDFF, IDAtiv, IDFolio, Where)
        End If

        ' 2.X Agora associa os valores e passa para a tabela LReturn
        For Each Linha As DTOOrcamentoLinha In LLinhas

            ' Per-line working values: requested amount, the two balances, and whether the
            ' dictionary held this classification.
            Dim ValorReqFundos As Double = 0
            Dim ValorNaoDispendido As Double = 0
            Dim ValorAcumulado As Boolean = False
            Dim ValorIV As Double = 0

            ' 2.XII RETORNA VALOR QUE ESTA ASSOCIADO À RUBRICA NA TABELA DE REQ FUNDOS RUBRICA
            If DictReqAcumuldado.ContainsKey(Linha.FK_ClassificacaoEconomica) Then
                ' The requested amount is taken only when the dictionary has the line's
                ' classification. GetBalanceteExpMISI always passes an empty dictionary, so in
                ' that path it stays 0.
                ValorReqFundos = UtilService.Arredonda(DictReqAcumuldado(Linha.FK_ClassificacaoEconomica), 2)
                ValorAcumulado = True
            End If

            Dim ValorI As Double = 0
            Dim ValorIII As Double = 0

            ' 2.XI Agora associa os valores 
            For Each row As DataRow In DTencargos.Select("FK_ClassificacaoEconomica = " & Linha.FK_ClassificacaoEconomica & "")
                'dispendido
                ValorI += CDbl(row("Total"))
            Next
            ' Em dezembro junta os encargos transitados
            If (AnoEconomico >= 2014) AndAlso (Mes = 12) Then
                ' December adds the carried encumbrances of the same classification to the line's
                ' spent amount.
                For Each row As DataRow In DTEncargosTransitados.Select("FK_ClassificacaoEconomica = " & Linha.FK_ClassificacaoEconomica & "")
                    ValorI += CDbl(row("Total"))
                Next
            End If
            ' valor por liquidar Compromissos
            For Each row As DataRow In DTEncargosPorLiquidar.Select("FK_ClassificacaoEconomica = " & Linha.FK_ClassificacaoEconomica & "")
                ' Outstanding amount of this classification, from the compromise or RDF query
                ' chosen by year.
                ValorIII += CDbl(row("Total"))
            Next

            ' Calculo dos valores totais
            ValorOrcamentado += Linha.Valor_Orcamentado
            If Not AnoEconomico < 2023 Then ValorReqFundosTotal += ValorReqFundos
            ' Block totals accumulate the unrounded line amounts; rounding happens when the T row
            ' is built.
            Dispendio += ValorI
            Pagamentos += ValorIII

            ' The two balance columns are filled only when a requested amount was found in the
            ' dictionary; otherwise the P row carries 0 for both.
            If ValorAcumulado = True Then
                ValorNaoDispendido = UtilService.Arredonda(ValorReqFundos - Dispendio, 2)
                ValorIV = UtilService.Arredonda(ValorOrcamentado - (Dispendio + Pagamentos), 2)
            End If

            ' P row: the line's classification codes, budgeted value, requested amount, spent and
            ' outstanding amounts rounded to two decimals, and the two balances.
            LReturn.Add(New DTOExpMISIBalanceteRubricas("P", Bloco, Linha.Classificacao_Economica, Linha.Classif_Alinea, Linha.Classif_SubAlinea,
                                                       Linha.Valor_Orcamentado, ValorReqFundos, UtilService.Arredonda(ValorI, 2), ValorNaoDispendido, UtilService.Arredonda(ValorIII, 2), ValorIV))

            ' FIM 2.XV FIM PARA TODAS AS LINHAS DO ORCAMENTO
        Next

        ' 2.XVI Preenche total alinea
        Dim ValorNaoDispendido_Total As Double = 0

        If Not AnoEconomico < 2023 Then
            ValorNaoDispendido_Total = UtilService.Arredonda(ValorReqFundosTotal - Dispendio, 2)
        End If

        ' Block total row with the final balance as budget minus spent and outstanding. Example:
        ' budgets 800 and 200, spent 300 and 100, outstanding 50 and 0 give 1000, 400, 50 and a
        ' final balance of 550.
        LReturn.Add(New DTOExpMISIBalanceteRubricas("T", Bloco, "", "", "", UtilService.Arredonda(ValorOrcamentado, 2), UtilService.Arredonda(ValorReqFundosTotal, 2), UtilService.Arredonda(Dispendio, 2), ValorNaoDispendido_Total, UtilService.Arredonda(Pagamentos, 2), UtilService.Arredonda(ValorOrcamentado - (Dispendio + Pagamentos), 2)))

        ' 4. retorna para a lista
        Return LReturn

    End Function

    ''' <summary>
    ''' 2023 per-block routine. Each line covers its own classification plus any related ones, and
    ''' every amount, including the requested sums from DictReqAcumuldado, is added over that set.
    ''' The queries follow the pre-2023 ones for 2018 and later, except that the folha cofre
    ''' complementar exclusion always applies and the December carry-over has no year floor.
    ''' </summary>
    Private Function GetValoresBalanceteExpMISIPorBloco2023(IDEscola As Integer, IDFF As Integer, IDAtiv As Integer, IDFolio As Integer, TipoFolio As Integer, AnoEconomico As Integer, Mes As Integer, Bloco As String, LLinhas As List(Of DTOOrcamentoLinha), DictReqAcumuldado As Dictionary(Of Integer, Double)) As List(Of DTOExpMISIBalanceteRubricas)

        Dim LReturn As New List(Of DTOExpMISIBalanceteRubricas)

        ' 2.I FUNCAO QUE DA O VALOR INICIAL PARA CADA LINHA NO ORCAMENTO 
        ' 2.II FUNCAO QUE DA O DOS ENCARGOS PARA A FICHA VERIFICAR SE SÂO DO MES E OU ANO E DA FONTE DE FINANCIAMENTO E ATIVIDADE ETC..
        Dim vSelect As String = ""

        ' 2.III CALCULA OS VALORES DOS ENCARGOS 
        Dim ValorOrcamentado As Double = 0
        Dim Dispendio As Double = 0
        Dim Pagamentos As Double = 0
        Dim ValorGuiasRecPagas As Double = 0
        Dim ValorReqFundosTotal As Double = 0

        Dim BalanceteService As New BalanceteService()
        Dim HashPkClassifs As New HashSet(Of Integer)
        Dim Where As String

        For Each linha As DTOOrcamentoLinha In LLinhas
            ' The query IN list holds every line classification and every related one; the HashSet
            ' drops duplicates.
            HashPkClassifs.Add(linha.FK_ClassificacaoEconomica)
            If (linha.lstFkClassifsRelacionadas IsNot Nothing AndAlso linha.lstFkClassifsRelacionadas.Count > 0) Then HashPkClassifs.UnionWith(linha.lstFkClassifsRelacionadas)
        Next
        ' A block without classifications still yields a valid IN list through the -1 placeholder.
        If (HashPkClassifs.Count = 0) Then HashPkClassifs.Add(-1)

        ' The same IN list feeds all three queries, so related classifications are summed in the
        ' database and split back per line below.
        Where = UtilService.BuildIN(HashPkClassifs, "")


        vSelect = DB.Select("SUM(" & M_Encargo.Columns.ValorTotalComIva & ") AS Total", M_Encargo.Columns.FK_ClassificacaoEconomica) _
             .From(M_Encargo.Schema) _
             .InnerJoin(D_Folio.PK_FolioColumn, M_Encargo.FK_FolioColumn).BuildSqlStatement
        vSelect += "WHERE (" & Tables.M_Encargo & "." & M_Encargo.Columns.FK_Escola & " = @IDEscola) " &
                     "AND (" & Tables.M_Encargo & "." & M_Encargo.Columns.AnoEconomico & " = @AnoEconomico) " &
                     "AND (" & M_Encargo.Columns.NumeroRDF & " <> 0) " &
                     "AND (" & D_Folio.Columns.FK_FonteFinanciamento & " = @IDFF) " &
                     "AND (" & D_Folio.Columns.FK_Atividade & " = @IDAtiv) " &
                     "AND (" & M_Encargo.Columns.FK_ClassificacaoEconomica & " IN " & Where & ") " &
                     "AND (" & M_Encargo.Columns.DataPagamento & " IS NOT NULL) "

        If Not Mes = 0 Then
            vSelect += " AND (MONTH(" & M_Encargo.Columns.DataPagamento & ") <= " & Mes & ") "
        End If

        ' valor Pessoal Tem naturezas CPA_COFRE e CPA_COMP
        vSelect += " AND (" & M_Encargo.PK_EncargoColumn.QualifiedName & " NOT IN " & UtilService.BuildIN(BalanceteService.GetListaPKEncargosFolhaCofreComplementar(IDEscola, AnoEconomico), "") & ") "

        ' A folio id narrows the spent and outstanding queries to that folio.
        If IDFolio <> 0 Then
            vSelect += "AND (" & M_Encargo.FK_FolioColumn.QualifiedName & " = " & IDFolio & ") "
        End If

        vSelect += "GROUP BY " & M_Encargo.Columns.FK_ClassificacaoEconomica
        Dim DTencargos As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, vSelect, SQL.Parameter(Of Integer)("IDEscola", IDEscola),
                                            SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico),
                                            SQL.Parameter(Of Integer)("IDFF", IDFF),
                                            SQL.Parameter(Of Integer)("IDAtiv", IDAtiv))

        ' Em dezembro obtém os encargos transitados para o ano seguinte
        Dim DTEncargosTransitados As New DataTable
        ' December carry-over from the next economic year, mapped by funding-source and activity
        ' number as in the pre-2023 routine.
        If (Mes = 12) Then
            Dim TabService As New TabelasService
            Dim FFAno As D_FonteFinanciamento = New D_FonteFinanciamento(IDFF)
            Dim FFNova As Integer = TabService.GetPKFonteFinanciamentoPeloNumero(AnoEconomico + 1, FFAno.NumFonteFinanciamento)
            Dim ATIVAno = New D_Atividade(IDAtiv)
            Dim ATIVNova As Integer = TabService.GetPKAtividadePeloNumero(AnoEconomico + 1, ATIVAno.NumAtividade)

            vSelect = DB.Select("SUM(" & M_Encargo.Columns.ValorTotalComIva & ") AS Total", M_Encargo.Columns.FK_ClassificacaoEconomica) _
                .From(M_Encargo.Schema) _
                .InnerJoin(D_Folio.PK_FolioColumn, M_Encargo.FK_FolioColumn).BuildSqlStatement
            vSelect += "WHERE (" & M_Encargo.FK_EscolaColumn.QualifiedName & " =@IDEscola) " &
                         "AND (" & M_Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) " &
                         "AND (" & M_Encargo.Columns.NumeroRDF & " <> 0) " &
                         "AND (" & D_Folio.Columns.FK_FonteFinanciamento & " = @IDFFNovo) " &
                         "AND (" & D_Folio.Columns.FK_Atividade & " = @IDAtivNovo) " &
                         "AND (" & M_Encargo.Columns.FK_ClassificacaoEconomica & " IN " & Where & ") "
            vSelect += " AND (" & M_Encargo.PK_EncargoColumn.QualifiedName & " IN " & UtilService.BuildIN(BalanceteService.GetListaPKEncargosFolhaCofreComplementar(IDEscola, AnoEconomico + 1), "") & ") "
            If TipoFolio <> 0 Then vSelect += "AND (" & D_Folio.TipoFolioColumn.QualifiedName & " = " & TipoFolio & ") "

            vSelect += "GROUP BY " & M_Encargo.Columns.FK_ClassificacaoEconomica
            DTEncargosTransitados = SQL.Q(SubsonicProviderHelpers.Contabilidade, vSelect, SQL.Parameter(Of Integer)("IDEscola", IDEscola),
                                          SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico + 1),
                                                               SQL.Parameter(Of Integer)("IDFFNovo", FFNova),
                                                               SQL.Parameter(Of Integer)("IDAtivNovo", ATIVNova))
        End If

        ' 2.IX Agora vai buscar o com custo POR LIQUIDAR / compromissos

        vSelect = DB.Select("SUM(" & M_Encargo.Columns.ValorTotalComIva & ") AS Total", M_Encargo.Columns.FK_ClassificacaoEconomica) _
             .From(M_Encargo.Schema) _
             .InnerJoin(D_Folio.PK_FolioColumn, M_Encargo.FK_FolioColumn).BuildSqlStatement

        ' Outstanding amounts always use the commitment number and commitment date in this
        ' routine.
        vSelect += "WHERE (" & M_Encargo.FK_EscolaColumn.QualifiedName & " = @IDEscola) " &
                     "AND (" & M_Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) " &
                     "AND (" & M_Encargo.NumeroCompromissoColumn.QualifiedName & " <> 0) AND "
        vSelect += "(" & D_Folio.FK_FonteFinanciamentoColumn.QualifiedName & " = @IDFF) " &
                     "AND (" & D_Folio.FK_AtividadeColumn.QualifiedName & " = @IDAtiv) " &
                     "AND (" & M_Encargo.FK_ClassificacaoEconomicaColumn.QualifiedName & " IN " & Where & ") "

        ' Extra-budgetary encumbrances, with NULL counted as 0, stay out of the outstanding
        ' amount.
        vSelect += "AND (ISNULL(" & M_Encargo.ExtraOrcamentalColumn.QualifiedName & ",0) = 0) "

        If Not Mes = 0 Then
            vSelect += "AND (MONTH(" & M_Encargo.DataCompromissoColumn.QualifiedName & ") <= " & Mes & ") " &
                                "AND ((" & M_Encargo.DataPagamentoColumn.QualifiedName & " IS NULL) OR (MONTH(" & M_Encargo.DataPagamentoColumn.QualifiedName & ") > " & Mes & ")) "
        Else
            vSelect += "AND (" & M_Encargo.Columns.DataPagamento & " IS NULL) "
        End If

        ' Só conta com os compromissos SEM DATA DE PAGAMENTO (ou pagos depois do mês) logo ainda estão por liquidar
        If IDFolio <> 0 Then
            vSelect += "AND (" & M_Encargo.FK_FolioColumn.QualifiedName & " = " & IDFolio & ") "
        End If

        vSelect += "GROUP BY " & M_Encargo.Columns.FK_ClassificacaoEconomica
        Dim DTEncargosPorLiquidar As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, vSelect, SQL.Parameter(Of Integer)("IDEscola", IDEscola),
                                                       SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico),
                                                       SQL.Parameter(Of Integer)("IDFF", IDFF),
                                                       SQL.Parameter(Of Integer)("IDAtiv", IDAtiv))

        ' 2.X Agora associa os valores e passa para a tabela LReturn
        For Each Linha As DTOOrcamentoLinha In LLinhas

            Dim ValorReqFundos, SaldoEscolaLinha, SaldoFinalLinha As Double
            ValorReqFundos = 0 : SaldoEscolaLinha = 0 : SaldoFinalLinha = 0

            ' Classifications that make up this line; strClass is the same set written as an IN
            ' list for DataTable.Select.
            Dim ClassifsLinha As New HashSet(Of Integer)({Linha.FK_ClassificacaoEconomica})
            If (Linha.lstFkClassifsRelacionadas IsNot Nothing AndAlso Linha.lstFkClassifsRelacionadas.Count > 0) Then ClassifsLinha.UnionWith(Linha.lstFkClassifsRelacionadas)
            Dim strClass As String = UtilService.BuildIN(ClassifsLinha, "")


            ' The requested amount is the sum over the line's classifications found in the
            ' dictionary, rounded with UtilService.Arredonda after each addition rather than once
            ' at the end.
            For Each vClassif As Integer In ClassifsLinha
                If (DictReqAcumuldado.ContainsKey(vClassif)) Then
                    ValorReqFundos = UtilService.Arredonda(ValorReqFundos + DictReqAcumuldado(vClassif), 2)
                End If
            Next


            Dim DispendidoLinha, PagamentosLinha As Double
            DispendidoLinha = 0
            PagamentosLinha = 0

            ' 2.XI Agora associa os valores 
            For Each row As DataRow In DTencargos.Select("FK_ClassificacaoEconomica IN " & strClass & "")
                'dispendido
                DispendidoLinha += CDbl(row("Total"))
            Next
            ' Em dezembro junta os encargos transitados
            If (Mes = 12) Then
                ' In December, carried encumbrances of any of the line's classifications add to
                ' its spent amount.
                For Each row As DataRow In DTEncargosTransitados.Select("FK_ClassificacaoEconomica IN " & strClass & "")
                    DispendidoLinha += CDbl(row("Total"))
                Next
            End If

            ' valor por liquidar Compromissos
            For Each row As DataRow In DTEncargosPorLiquidar.Select("FK_ClassificacaoEconomica IN " & strClass & "")
                PagamentosLinha += CDbl(row("Total"))
            Next

            ' Block totals add the unrounded line values; only the T row rounds them.
            ValorOrcamentado += Linha.Valor_Orcamentado
            ValorReqFundosTotal += ValorReqFundos
            Dispendio += DispendidoLinha
            Pagamentos += PagamentosLinha
            ' Both balances use the line's own budgeted, spent and outstanding amounts, not the
            ' block's running sums.
            SaldoEscolaLinha = UtilService.Arredonda(ValorReqFundos - DispendidoLinha, 2)
            SaldoFinalLinha = UtilService.Arredonda(Linha.Valor_Orcamentado - (DispendidoLinha + PagamentosLinha), 2)

            LReturn.Add(New DTOExpMISIBalanceteRubricas("P", Bloco, Linha.Classificacao_Economica, Linha.Classif_Alinea, Linha.Classif_SubAlinea,
                                                       Linha.Valor_Orcamentado, ValorReqFundos, UtilService.Arredonda(DispendidoLinha, 2), SaldoEscolaLinha, UtilService.Arredonda(PagamentosLinha, 2), SaldoFinalLinha))

            ' FIM 2.XV FIM PARA TODAS AS LINHAS DO ORCAMENTO
        Next

        ' 2.XVI Preenche total alinea
        Dim TotalSaldoEscola As Double
        ' Block school balance is total requested minus total spent. Example: requested 300 and
        ' spent 200 give 100; with budget 500 and outstanding 50 the final balance is 250.
        TotalSaldoEscola = UtilService.Arredonda(ValorReqFundosTotal - Dispendio, 2)

        LReturn.Add(New DTOExpMISIBalanceteRubricas("T", Bloco, "", "", "", UtilService.Arredonda(ValorOrcamentado, 2), UtilService.Arredonda(ValorReqFundosTotal, 2), UtilService.Arredonda(Dispendio, 2), TotalSaldoEscola, UtilService.Arredonda(Pagamentos, 2), UtilService.Arredonda(ValorOrcamentado - (Dispendio + Pagamentos), 2)))


        ' 4. retorna para a lista
        Return LReturn

    End Function

    ''' <summary>
    ''' Soma o valor requisitado (requisições de fundos pagas) para a classificação indicada
    ''' </summary>
    Private Function GetValoresReqAcumuladoReqFundosParaBalancete(IDEscola As Integer, AnoEconomico As Integer, Mes As Integer, IDAtiv As Integer, IDFF As Integer, Classificacao As String, IDFolio As Integer) As Double
        ' Sums paid requisition rubric values for one activity, funding source and rubric up to
        ' Mes. The rubric is matched by name, or, when a folio id is given, by the accounting
        ' rubric id tied to that folio.
        Dim DTReqFundos As New DataTable
        Dim vSelect As String = ""
        Dim WhereRubrica As String = "And (" & D_RubricasContabilidade.RubricaColumn.QualifiedName & " = @Classificacao) "

        ' With a folio, except for 04.03.01, the rubric id comes from the folio itself from 2017
        ' when it has one; otherwise FolioService looks it up by classification and folio alinea,
        ' with 00 for a blank alinea.
        If IDFolio > 0 AndAlso Classificacao <> "04.03.01" Then
            Dim Folio As New D_Folio(IDFolio)
            Dim PkRubricaContab As Integer = 0
            If AnoEconomico >= 2017 AndAlso Folio.FK_RubricaDaContabilidadeHasValue Then
                PkRubricaContab = Folio.FK_RubricaDaContabilidade
            Else
                PkRubricaContab = New FolioService().GetPKRubricaContabilidade(Classificacao, If(Folio.Alinea = "", "00", Folio.Alinea))
            End If
            ' Only an id above 0 replaces the name filter; otherwise the rubric keeps being
            ' matched by @Classificacao.
            If PkRubricaContab > 0 Then WhereRubrica = "And (" & D_RubricasContabilidade.PK_RubricasContabilidadeColumn.QualifiedName & " = " & PkRubricaContab & ") "
        End If

        ' Mes 0 takes every rubric with a payment date in the economic year, whatever its month
        ' code.
        If Mes = 0 Then
            vSelect = DB.Select("SUM(" & M_RequisicaoFundosRubricas.Columns.Valor & ") AS Total ") _
                .From(M_RequisicaoFundosRubricas.Schema) _
                .InnerJoin(M_RequisicaoFundos.PK_RequisicaoFundosColumn, M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn) _
                .InnerJoin(D_RubricasContabilidade.PK_RubricasContabilidadeColumn, M_RequisicaoFundosRubricas.FK_RubricaContabilidadeColumn).BuildSqlStatement
            vSelect += "Where (" & M_RequisicaoFundos.FK_EscolaColumn.QualifiedName & " = @IDEscola) "
            vSelect += "And (" & M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) "
            vSelect += "And (" & M_RequisicaoFundosRubricas.FK_AtividadeColumn.QualifiedName & " = @IDAtiv) "
            vSelect += "And (" & M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn.QualifiedName & " = @IDFF) "
            vSelect += "And (NOT " & M_RequisicaoFundosRubricas.DataPagamentoColumn.QualifiedName & " Is Null) "
            vSelect += WhereRubrica
        Else
            Dim ListaMeses As New List(Of Integer)
            ' Month codes for months 1 to Mes, each with prefixes 2 to 16. Mes 2 gives 1, 21 up to
            ' 161 and 2, 22 up to 162, 32 codes in all.
            For i As Integer = 1 To Mes
                ListaMeses.Add(i)
                ListaMeses.Add("2" & i)
                ListaMeses.Add("3" & i)
                ListaMeses.Add("4" & i)
                ListaMeses.Add("5" & i)
                ListaMeses.Add("6" & i)
                ListaMeses.Add("7" & i)
                ListaMeses.Add("8" & i)
                ListaMeses.Add("9" & i)
                ListaMeses.Add("10" & i)
                ListaMeses.Add("11" & i)
                ListaMeses.Add("12" & i)
                ListaMeses.Add("13" & i)
                ListaMeses.Add("14" & i)
                ListaMeses.Add("15" & i)
                ListaMeses.Add("16" & i)
            Next
            vSelect = DB.Select("SUM(" & M_RequisicaoFundosRubricas.Columns.Valor & ") AS Total ") _
                .From(M_RequisicaoFundosRubricas.Schema) _
                .InnerJoin(M_RequisicaoFundos.PK_RequisicaoFundosColumn, M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn) _
                .InnerJoin(D_RubricasContabilidade.PK_RubricasContabilidadeColumn, M_RequisicaoFundosRubricas.FK_RubricaContabilidadeColumn).BuildSqlStatement
            vSelect += "Where (" & M_RequisicaoFundos.FK_EscolaColumn.QualifiedName & " = @IDEscola) "
            vSelect += "And (" & M_RequisicaoFundos.MesColumn.QualifiedName & " IN " & UtilService.BuildIN(ListaMeses, "") & ") "
            vSelect += "And (" & M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) "
            vSelect += "And (" & M_RequisicaoFundosRubricas.FK_AtividadeColumn.QualifiedName & " = @IDAtiv) "
            vSelect += "And (" & M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn.QualifiedName & " = @IDFF) "
            ' Only rubrics whose payment month is at most Mes count. A NULL payment date fails the
            ' comparison, so unpaid rubrics drop out too. Only the month number is compared, not
            ' the full date.
            vSelect += "And (MONTH(" & M_RequisicaoFundosRubricas.DataPagamentoColumn.QualifiedName & ") <= @Mes) "
            vSelect += WhereRubrica
        End If

        ' All six parameters are always passed, whichever query text was built.
        DTReqFundos = SQL.Q(SubsonicProviderHelpers.Contabilidade, vSelect, SQL.Parameter(Of Integer)("IDEscola", IDEscola),
                            SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico),
                            SQL.Parameter(Of Integer)("IDAtiv", IDAtiv),
                            SQL.Parameter(Of Integer)("IDFF", IDFF),
                            SQL.Parameter(Of Integer)("Mes", Mes),
                            SQL.Parameter(Of String)("Classificacao", Classificacao))

        ' The Total column is read through Try with 0.0 as default, and 0 is returned when no row
        ' comes back at all.
        If DTReqFundos.Rows.Count <> 0 Then
            Return UtilService.Arredonda(DTReqFundos.Rows(0).Try("Total", 0.0), 2)
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Soma o valor requisitado (requisições de fundos pagas) para despesas correntes ou de capital
    ''' </summary>
    Private Function GetValoresReqAcumuladoReqFundosParaBalancete2023(IDEscola As Integer, AnoEconomico As Integer, Mes As Integer, IDAtiv As Integer, IDFF As Integer, tipo As DTOExpMISIBalanceteRubricas.TipoRubrica) As Double
        ' Variant for 2023: the same month handling, but requisition rubrics are joined to their
        ' economic classification and split by its first two characters. Capital takes 07; any
        ' other TipoRubrica value takes everything else. No folio or rubric-name filter applies.
        Dim vSelect As String = ""
        Dim WhereTipo As String = "And LEFT(" & D_ClassificacaoEconomica.ClassificacaoColumn.QualifiedName & ",2) <> '07' "
        If tipo = DTOExpMISIBalanceteRubricas.TipoRubrica.Capital Then WhereTipo = "And LEFT(" & D_ClassificacaoEconomica.ClassificacaoColumn.QualifiedName & ",2) = '07' "
        Dim DTReqFundos As DataTable

        If Mes = 0 Then
            vSelect = DB.Select("SUM(" & M_RequisicaoFundosRubricas.Columns.Valor & ") AS Total ") _
                .From(M_RequisicaoFundosRubricas.Schema) _
                .InnerJoin(M_RequisicaoFundos.PK_RequisicaoFundosColumn, M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn) _
                .InnerJoin(D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, M_RequisicaoFundosRubricas.Fk_ClEconomicaColumn).BuildSqlStatement
            vSelect += "Where (" & M_RequisicaoFundos.FK_EscolaColumn.QualifiedName & " = @IDEscola) "
            vSelect += "And (" & M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) "
            vSelect += "And (" & M_RequisicaoFundosRubricas.FK_AtividadeColumn.QualifiedName & " = @IDAtiv) "
            vSelect += "And (" & M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn.QualifiedName & " = @IDFF) "
            vSelect += "And (NOT " & M_RequisicaoFundosRubricas.DataPagamentoColumn.QualifiedName & " Is Null) "
            vSelect += WhereTipo
        Else
            ' Same month-code list as the pre-2023 version: each month from 1 to Mes with prefixes
            ' 2 to 16.
            Dim ListaMeses As New List(Of Integer)
            For i As Integer = 1 To Mes
                ListaMeses.Add(i)
                ListaMeses.Add("2" & i)
                ListaMeses.Add("3" & i)
                ListaMeses.Add("4" & i)
                ListaMeses.Add("5" & i)
                ListaMeses.Add("6" & i)
                ListaMeses.Add("7" & i)
                ListaMeses.Add("8" & i)
                ListaMeses.Add("9" & i)
                ListaMeses.Add("10" & i)
                ListaMeses.Add("11" & i)
                ListaMeses.Add("12" & i)
                ListaMeses.Add("13" & i)
                ListaMeses.Add("14" & i)
                ListaMeses.Add("15" & i)
                ListaMeses.Add("16" & i)
            Next
            vSelect = DB.Select("SUM(" & M_RequisicaoFundosRubricas.Columns.Valor & ") AS Total ") _
                .From(M_RequisicaoFundosRubricas.Schema) _
                .InnerJoin(M_RequisicaoFundos.PK_RequisicaoFundosColumn, M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn) _
                .InnerJoin(D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, M_RequisicaoFundosRubricas.Fk_ClEconomicaColumn).BuildSqlStatement
            vSelect += "Where (" & M_RequisicaoFundos.FK_EscolaColumn.QualifiedName & " = @IDEscola) "
            vSelect += "And (" & M_RequisicaoFundos.MesColumn.QualifiedName & " IN " & UtilService.BuildIN(ListaMeses, "") & ") "
            vSelect += "And (" & M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) "
            vSelect += "And (" & M_RequisicaoFundosRubricas.FK_AtividadeColumn.QualifiedName & " = @IDAtiv) "
            vSelect += "And (" & M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn.QualifiedName & " = @IDFF) "
            vSelect += "And (MONTH(" & M_RequisicaoFundosRubricas.DataPagamentoColumn.QualifiedName & ") <= @Mes) "
            vSelect += WhereTipo
        End If

        ' Returns the rounded Total of the single SUM row, or 0 when the query returns no rows.
        DTReqFundos = SQL.Q(SubsonicProviderHelpers.Contabilidade, vSelect, SQL.Parameter(Of Integer)("IDEscola", IDEscola),
                            SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico),
                            SQL.Parameter(Of Integer)("IDAtiv", IDAtiv),
                            SQL.Parameter(Of Integer)("IDFF", IDFF),
                            SQL.Parameter(Of Integer)("Mes", Mes))

        If DTReqFundos.Rows.Count <> 0 Then
            Return UtilService.Arredonda(DTReqFundos.Rows(0).Try("Total", 0.0), 2)
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Merges duplicate parque escolar rows in place. When block F has more than one 02.02.03 row,
    ''' the 00/00 row is added into the first row without alinea and then removed. Block H 07.01.03
    ''' rows are merged the same way. Nothing changes when either the 00/00 row or the blank row is
    ''' missing.
    ''' </summary>
    Private Sub CheckRubricasBalanceteParqueEscolar(Ldto As List(Of DTOExpMISIBalanceteRubricas))
        ' Junta a rubrica 02.02.03 com alínea 00/00 do bloco F à linha sem alínea do mesmo bloco
        If Ldto.Count = 0 Then Return

        ' At least two rows with this classification in block F are needed, counting every alinea.
        Dim ExisteBalanceteMultiploDispendidosPrestarContas As Boolean = (Ldto.Where(Function(x) x.Classif_Economica = "02.02.03" And
                                                                                   x.Nome_Bloco = "F").Count > 1)

        If ExisteBalanceteMultiploDispendidosPrestarContas Then
            Dim RubricaFBloco As DTOExpMISIBalanceteRubricas = Ldto.Find(Function(x) x.Classif_Economica = "02.02.03" And
                                                                                   x.Classif_Alinea = "00" And
                                                                                   x.Classif_SubAlinea = "00" And
                                                                                   x.Nome_Bloco = "F")
            If RubricaFBloco IsNot Nothing Then
                Dim Total As DTOExpMISIBalanceteRubricas
                For Each Linha As DTOExpMISIBalanceteRubricas In Ldto.Where(Function(x) x.Classif_Economica = "02.02.03" And
                                                                                   x.Classif_Alinea = "" And
                                                                                   x.Classif_SubAlinea = "" And
                                                                                   x.Nome_Bloco = "F")
                    ' All six numeric columns are added, both balances included, so the
                    ' blank-alinea row ends up carrying the combined values.
                    Total = Linha
                    Total.Dispendido_Acumulado += RubricaFBloco.Dispendido_Acumulado
                    Total.Encargos_Assumidos += RubricaFBloco.Encargos_Assumidos
                    Total.Orcamento_Corrigido += RubricaFBloco.Orcamento_Corrigido
                    Total.Requisitado_Acumulado += RubricaFBloco.Requisitado_Acumulado
                    Total.Saldo_Escola += RubricaFBloco.Saldo_Escola
                    Total.Saldo_Final += RubricaFBloco.Saldo_Final
                    ' Removing from Ldto while the Where query over it is being enumerated works
                    ' only because Exit For follows at once; continuing the loop would throw on
                    ' the modified list.
                    Ldto.Remove(RubricaFBloco)
                    Exit For
                Next
            End If
        End If


        ' Se existirem duas rubricas 07.01.03 na secção H junta-as no total
        ' [07.01.03] Pequenos aparelhos, Utensílios e Ferramentas, Carrinhos de transporte e Equipamento de segurança
        Dim ExisteBalanceteMultiploInvestCapital As Boolean = (Ldto.Where(Function(x) x.Classif_Economica = "07.01.03" And
                                                                                   x.Nome_Bloco = "H").Count > 1)
        ' Same merge for 07.01.03 in block H, keyed on at least two such rows.
        If ExisteBalanceteMultiploInvestCapital Then
            Dim RubricaHBloco As DTOExpMISIBalanceteRubricas = Ldto.Find(Function(x) x.Classif_Economica = "07.01.03" And
                                                                                   x.Classif_Alinea = "00" And
                                                                                   x.Classif_SubAlinea = "00" And
                                                                                   x.Nome_Bloco = "H")
            If RubricaHBloco IsNot Nothing Then
                Dim Total As DTOExpMISIBalanceteRubricas
                For Each Linha As DTOExpMISIBalanceteRubricas In Ldto.Where(Function(x) x.Classif_Economica = "07.01.03" And
                                                                                   x.Classif_Alinea = "" And
                                                                                   x.Classif_SubAlinea = "" And
                                                                                   x.Nome_Bloco = "H")
                    Total = Linha
                    Total.Dispendido_Acumulado += RubricaHBloco.Dispendido_Acumulado
                    Total.Encargos_Assumidos += RubricaHBloco.Encargos_Assumidos
                    Total.Orcamento_Corrigido += RubricaHBloco.Orcamento_Corrigido
                    Total.Requisitado_Acumulado += RubricaHBloco.Requisitado_Acumulado
                    Total.Saldo_Escola += RubricaHBloco.Saldo_Escola
                    Total.Saldo_Final += RubricaHBloco.Saldo_Final
                    Ldto.Remove(RubricaHBloco)
                    Exit For
                Next
            End If
        End If
    End Sub


    ''' <summary>
    ''' FUNCAO PARA DAR OS GUIAS DO MES ESPECIFICADO
    ''' </summary>
    Private Function GetGuiasExpMISI(IDEscola As Integer, AnoEconomico As Integer, Mes As Integer) As List(Of DTOExpMISIGuias)

        ' Collects the guides paid in the month from three sources: compensation/revenue guides
        ' linked to the month's requisitions, balance-distribution guides, and material revenue
        ' guides. Each guide becomes one DTO with its rubric lines, and guides valued at 0 are
        ' dropped.
        Dim LReturn As New List(Of DTOExpMISIGuias)

        Dim GuiasService As New GuiasService
        ' GUIAS RECEBIDAS POR MES
        Dim ListMeses As String = "(" & Mes & ", 2" & Mes & ", 3" & Mes & ", 4" & Mes & ", 5" & Mes & ", 6" & Mes & ", 7" & Mes & ", 8" & Mes & ", 9" & Mes & ", 10" & Mes & ", 11" & Mes & ", 12" & Mes & ")"

        ' GUIAS COMPENSACAO E RECEITA
        Dim vSelect As String = DB.Select(
            G_GuiaCompRec.Columns.PK_GuiaCompRec & " AS IDGuia ",
            G_GuiaCompRec.Columns.NGuia & " AS NumGuia",
            G_GuiaCompRec.Columns.Valor & " AS ValorGuia ",
            G_GuiaCompRec.Columns.Pagamento & " AS DataPagamento ",
            D_FonteFinanciamento.Columns.NumFonteFinanciamento & " AS NumFF ",
            G_GuiaCompRec.GuiaEstornoColumn.QualifiedName) _
             .From(M_RequisicaoFundosGuias.Schema) _
             .InnerJoin(M_RequisicaoFundos.PK_RequisicaoFundosColumn, M_RequisicaoFundosGuias.FK_RequisicaoFundosColumn) _
             .InnerJoin(G_GuiaCompRec.PK_GuiaCompRecColumn, M_RequisicaoFundosGuias.FK_GuiaCompRecColumn) _
             .InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, G_GuiaCompRec.FK_FonteFinanciamentoColumn).BuildSqlStatement

        ' Month codes are written into the SQL as text: Mes 4 gives (4, 24, 34 up to 124). Only
        ' guides with a payment date are read.
        vSelect += "WHERE (" & Tables.M_RequisicaoFundos & "." & M_RequisicaoFundos.Columns.FK_Escola & " = @IDEscola) AND " &
                         "(" & Tables.M_RequisicaoFundos & "." & M_RequisicaoFundos.Columns.AnoEconomico & " = @AnoEconomico) AND " &
                         "(" & M_RequisicaoFundos.Columns.Mes & " IN " & ListMeses & ") AND " &
                         "(" & G_GuiaCompRec.Columns.Pagamento & " IS NOT NULL) "

        ' Grouping by every selected column returns each guide once, even when several
        ' requisitions of the month link to it.
        vSelect += "GROUP BY " & G_GuiaCompRec.Columns.PK_GuiaCompRec & " , " & G_GuiaCompRec.Columns.NGuia & " , " & G_GuiaCompRec.Columns.Valor & " , " & G_GuiaCompRec.Columns.Pagamento & " , " & D_FonteFinanciamento.Columns.NumFonteFinanciamento & ", " & G_GuiaCompRec.GuiaEstornoColumn.QualifiedName & " "

        Dim DTGuiasRecComp As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, vSelect, SQL.Parameter(Of Integer)("IDEscola", IDEscola),
                                                                                            SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))

        For Each vRow As DataRow In DTGuiasRecComp.Rows

            Dim IDGuia As Integer = vRow("IDGuia")
            Dim NumGuia As Integer = vRow("NumGuia")
            Dim NumFF As String = vRow("NumFF")
            Dim ValorGuia As Double = CDbl(vRow("ValorGuia"))
            Dim DataPagamento As String = CStr(vRow("DataPagamento"))
            Dim LRubricas As List(Of DTOExpMISIGuiasRubricas) = New List(Of DTOExpMISIGuiasRubricas)

            ' 8.I >>>>>> NAO CONTEMPLA GUIAS COM VALOR ZERO NEM ESTORNOS
            If ValorGuia = 0 Then Continue For
            ' Reversal guides are skipped; their amounts are added into the matching rubric of the
            ' original guide below.
            If vRow.Try("GuiaEstorno", False) = True Then Continue For

            ' 8.II OBTEM OS DADOS PARA ESTES GUIAS
            Dim vListaGuiasDesc As List(Of DTOGuiasDescriminadas) = GuiasService.GetGuiasCompRecEstornada(NumGuia, AnoEconomico, IDEscola)

            ' guias descriminadas..
            For Each Rubrica As DTOGuiasDescriminadas In GuiasService.GetListaGuiaDescriminada(IDGuia, AnoEconomico, IDEscola, 0, New Date(1900, 1, 1).Date, Nothing)
                ' 8.III  PREENCHE AS RUBRICAS DO GUIA
                If Rubrica.Valor = 0 Then Continue For
                ' Each non-zero discriminated rubric starts from its own value.
                Dim ValorRubrica As Double = Rubrica.Valor

                If vListaGuiasDesc.Count > 0 Then

                    ' When reversed guides exist for this guide number, the first entry with the
                    ' same classification is added to both the rubric and the guide total, once
                    ' per matching rubric.
                    Dim vLista As DTOGuiasDescriminadas = vListaGuiasDesc.FirstOrDefault(Function(x) x.ClassEc = Rubrica.ClassEc)

                    If vLista IsNot Nothing Then ' AS RUBRICAS EXISTEM SOMA OS VALORES
                        ValorRubrica += vLista.Valor
                        ValorGuia += vLista.Valor
                    End If
                End If

                ' Dots are removed and the code is cut to ten characters, so 15.01.01.02.10
                ' becomes 1501010210.
                LRubricas.Add(New DTOExpMISIGuiasRubricas(Left(Replace(Rubrica.ClassEc, ".", ""), 10), NumFF, UtilService.Arredonda(ValorRubrica, 2)))
            Next

            ' 8.IV ADICIONA O GUIA
            LReturn.Add(New DTOExpMISIGuias(AnoEconomico, NumGuia, UtilService.Arredonda(ValorGuia, 2), DataPagamento, LRubricas))
        Next

        ' 9 - guias de repartição de saldos
        Dim ClassifEcSaldos As String = "16.01.03.01.11"
        ' Classification for balance-distribution guides by year: 16.01.03.01.11 before 2014,
        ' 16.01.03.01.12 in 2014, 15.01.01.01.12 in 2015 and 15.01.01.02.10 from 2016.
        If (AnoEconomico = 2014) Then
            ClassifEcSaldos = "16.01.03.01.12"
        End If
        If (AnoEconomico = 2015) Then
            ClassifEcSaldos = "15.01.01.01.12"
        End If
        If (Not AnoEconomico < 2016) Then
            ClassifEcSaldos = "15.01.01.02.10"
        End If


        ' 9.I GUIAS LANCADOS DE REPARTICAO DE SALDOS COM AS FF CORRETAS E O VALOR OBTIDO 
        vSelect = DB.Select(G_GuiaRepSaldos.Columns.NGuia & " AS NumGuia",
                                  "SUM(" & G_GuiaRepSaldos.Columns.Valor & ") AS ValorGuia ",
                                      G_GuiaRepSaldos.Columns.Pagamento & " AS DataPagamento ",
                                      D_FonteFinanciamento.Columns.NumFonteFinanciamento & " AS NumFF ") _
             .From(M_RequisicaoFundosGuias.Schema) _
             .InnerJoin(M_RequisicaoFundos.PK_RequisicaoFundosColumn, M_RequisicaoFundosGuias.FK_RequisicaoFundosColumn) _
             .InnerJoin(G_GuiaRepSaldos.PK_GuiaRepSaldosColumn, M_RequisicaoFundosGuias.FK_GuiaRepSaldosColumn) _
             .InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, G_GuiaRepSaldos.FK_FonteFinanciamentoColumn).BuildSqlStatement

        ' Same school, year, month-code and paid filters as the first guide query.
        vSelect += "WHERE (" & Tables.M_RequisicaoFundos & "." & M_RequisicaoFundos.Columns.FK_Escola & " = @IDEscola) AND " &
                         "(" & Tables.M_RequisicaoFundos & "." & M_RequisicaoFundos.Columns.AnoEconomico & " = @AnoEconomico) AND " &
                         "(" & M_RequisicaoFundos.Columns.Mes & " IN " & ListMeses & ") AND " &
                         "(" & G_GuiaRepSaldos.Columns.Pagamento & " IS NOT NULL) "

        ' Values are summed per guide number, payment date and funding-source number, so one guide
        ' paid to two funding sources yields two DTOs.
        vSelect += "GROUP BY  " & G_GuiaRepSaldos.Columns.NGuia & ", " & G_GuiaRepSaldos.Columns.Pagamento & " , " & D_FonteFinanciamento.Columns.NumFonteFinanciamento & " "

        Dim DTGuiasRepartSaldos As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, vSelect, SQL.Parameter(Of Integer)("IDEscola", IDEscola),
                                                                                      SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))

        ' 9.II PREENCHE O GUIA COM A CLASSIFICACAO ECONOMICA DE ACORDO COM A REGRAS DA 
        '' contabilidade para cada tipo de FF de exportação
        For Each vRow As DataRow In DTGuiasRepartSaldos.Rows

            Dim NumGuia As Integer = vRow("NumGuia")
            Dim NumFF As String = vRow("NumFF")
            ' Math.Round to two decimals rounds midpoints to even by default in .NET.
            Dim ValorGuia As Double = Math.Round(CDbl(vRow("ValorGuia")), 2)
            Dim DataPagamento As String = CStr(vRow("DataPagamento"))

            ' 9.III NAO DÁ PARA OS GUIAS COM ZERO
            Dim LRubricas As List(Of DTOExpMISIGuiasRubricas) = New List(Of DTOExpMISIGuiasRubricas)
            If ValorGuia = 0 Then Continue For
            ' 9.III CASO SEJA A FF DE MOBILIARIO E EQUIPAMENTO PARA JARDIM DE INFANCIA 113 A CLASSIFICAÇÃO ECONOMICA passa a 15.01.01.96.10
            Dim ClassifEcGuia As String = ClassifEcSaldos
            ' From 2018, guides of the funding source given by FFService.GetFF_113 use
            ' 15.01.01.96.10 instead of the year's classification.
            If (AnoEconomico >= 2018) AndAlso (NumFF = FFService.GetFF_113(AnoEconomico, "")) Then
                ClassifEcGuia = "15.01.01.96.10"
            End If

            ' These guides carry a single rubric equal to the whole guide value.
            LRubricas.Add(New DTOExpMISIGuiasRubricas(Replace(ClassifEcGuia, ".", ""), NumFF, ValorGuia))
            LReturn.Add(New DTOExpMISIGuias(AnoEconomico, NumGuia, ValorGuia, DataPagamento, LRubricas))
        Next


        ' 10. GUIAS RECEITA 
        vSelect = DB.Select(G_GuiaReceita.Columns.PK_GuiaReceita & " AS IDGuia ",
                                  G_GuiaReceita.Columns.NGuia & " AS NumGuia",
                                      G_GuiaReceita.Columns.Valor & " AS ValorGuia ",
                                      G_GuiaReceita.Columns.DataGuia & " AS DataPagamento ",
                                      G_GuiaReceita.Columns.FonteFinanciamento & " AS NumFF ") _
             .From(M_RequisicaoFundos.Schema) _
             .InnerJoin(G_GuiaReceita.NRequisicaoFundosColumn, M_RequisicaoFundos.NumeroRequisicaoColumn).BuildSqlStatement

        ' Material revenue guides are joined to requisitions by requisition number. Both sides
        ' must be in the same economic year, and no payment-date condition applies.
        vSelect += "WHERE (" & M_RequisicaoFundos.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND " &
                         "(" & G_GuiaReceita.Columns.GuiaMaterial & " <> 0) AND " &
                         "(" & M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) "
        vSelect += " AND (" & G_GuiaReceita.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND " &
                   "(" & M_RequisicaoFundos.Columns.Mes & " IN " & ListMeses & ") "

        vSelect += "GROUP BY " & G_GuiaReceita.Columns.PK_GuiaReceita & " , " & G_GuiaReceita.Columns.NGuia & " , " & G_GuiaReceita.Columns.Valor & " , " & G_GuiaReceita.Columns.DataGuia & " , " & G_GuiaReceita.Columns.FonteFinanciamento & " "

        Dim DTGuiasRec As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, vSelect, SQL.Parameter(Of Integer)("IDEscola", IDEscola),
                                                                                    SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))


        For Each vRow As DataRow In DTGuiasRec.Rows

            Dim IDGuia As Integer = vRow.Try("IDGuia", 0)
            ' The stored guide number passes through GetNumGuiaReceitaParaIGEFE. Only a numeric
            ' result is reduced to its digits; otherwise the number stays 0 and the guide is
            ' skipped below.
            Dim NumGuia As String = (New GuiasService).GetNumGuiaReceitaParaIGEFE(vRow.Try("NumGuia", "0"))
            Dim NumGuiaGerado As Integer = 0
            If IsNumeric(NumGuia) Then
                NumGuiaGerado = NumGuia.ExtractDigits
            End If
            Dim NumFF As String = vRow.Try("NumFF", "0")
            Dim ValorGuia As Double = vRow.Try("ValorGuia", 0.0)
            ' The guide date is exported as the payment date, formatted by To_ddmmyyyy_ZeroPadded;
            ' a missing date uses the year-1900 default given to Try.
            Dim DataPagamento As String = vRow.Try("DataPagamento", New Date(1900, 1, 1)).To_ddmmyyyy_ZeroPadded()


            Dim LRubricas As List(Of DTOExpMISIGuiasRubricas) = New List(Of DTOExpMISIGuiasRubricas)
            ' A guide is dropped when its value is 0 or when no usable number came out of the
            ' conversion above.
            If ValorGuia = 0 OrElse NumGuiaGerado = 0 Then Continue For

            For Each Rubrica As DTOGuiasDescriminadas In GuiasService.GetListaGuiaReceitaDescriminada(IDGuia, AnoEconomico, IDEscola, "0", New Date(1900, 1, 1).Date)
                ' SE AS RUBRICAS SEREM ZERO NÂO DAR
                If Rubrica.Valor = 0 Then Continue For
                ' Rubric codes lose their dots but are not cut to ten characters here, and neither
                ' the rubric nor the guide value is rounded.
                LRubricas.Add(New DTOExpMISIGuiasRubricas(Replace(Rubrica.ClassEc, ".", ""), NumFF, Rubrica.Valor))
            Next
            LReturn.Add(New DTOExpMISIGuias(AnoEconomico, NumGuiaGerado, ValorGuia, DataPagamento, LRubricas))
        Next

        Return LReturn
    End Function


    ''' <summary>
    ''' Reads the send log of one export, newest first by DataEnvio. The binary report and file
    ''' columns, the file name and the two flags are read only when not NULL;
    ''' TemRelatorio/TemFicheiro record whether each blob was present. ResultadoIGEFE is read
    ''' through Try with an empty string as default.
    ''' </summary>
    Public Function DaLOGExpMISI(IDExportacao As Integer) As List(Of DTOExpContabilidadeMISILOG)
        Dim LReturn As New List(Of DTOExpContabilidadeMISILOG)

        Dim vData As DataSet = DB.Select().From(D_ExportacaoMISILOG.Schema).Where(D_ExportacaoMISILOG.Columns.FK_ExportacaoMISI).IsEqualTo(IDExportacao).OrderDesc(D_ExportacaoMISILOG.Columns.DataEnvio).ExecuteDataSet()
        For Each row As DataRow In vData.Tables(0).Rows
            Dim TemRelatorio As Boolean = False
            Dim TemFicheiro As Boolean = False
            Dim EnviouFicheiro As Boolean = False
            Dim EnvioComSucesso As Boolean = False
            Dim RelatorioErros As Byte() = Nothing
            Dim FicheiroXML As Byte() = Nothing
            Dim NomeFicheiroZip As String = ""

            If row("RelatorioErros") IsNot DBNull.Value Then
                RelatorioErros = CType(row("RelatorioErros"), Byte())
                TemRelatorio = True
            End If

            If row("FicheiroXML") IsNot DBNull.Value Then
                FicheiroXML = CType(row("FicheiroXML"), Byte())
                TemFicheiro = True
            End If
            If row("NomeFicheiroXML") IsNot DBNull.Value Then
                NomeFicheiroZip = CStr(row("NomeFicheiroXML"))
            End If

            If row("EnviouFicheiro") IsNot DBNull.Value Then
                EnviouFicheiro = CBool(row("EnviouFicheiro"))
            End If
            If row("EnvioComSucesso") IsNot DBNull.Value Then
                EnvioComSucesso = CBool(row("EnvioComSucesso"))
            End If

            LReturn.Add(New DTOExpContabilidadeMISILOG(CInt(row("Pk_ExportacaoMISILOG")),
                                                       EnviouFicheiro,
                                                       EnvioComSucesso,
                                                       CStr(row("RelatorioEnvio")),
                                                       CStr(row("DataEnvio")),
                                                       CStr(row("VersaoSoftware")),
                                                       TemRelatorio,
                                                       RelatorioErros,
                                                       TemFicheiro,
                                                       FicheiroXML,
                                                       NomeFicheiroZip,
                                                       CStr(row("EnderecoIP")),
                                                       CStr(row("Utilizador")),
                                                       row.Try("ResultadoIGEFE", "")))
        Next

        Return LReturn

    End Function
#End Region


#Region "MISI - EXPORTAR"

    ''' <summary>
    ''' True when a header row exists for the school, year and month.
    ''' </summary>
    Public Function CheckJaExportouMISI(IDEscola As Integer, Ano As Integer, Mes As Integer) As Boolean
        Return DaIdExportacaoMISI(IDEscola, Ano, Mes) <> 0
    End Function

    ''' <summary>
    ''' Returns the first matching header id, or 0 when no row matches or its value is NULL. The
    ''' query sets no ordering, so with duplicate rows the database decides which id comes first.
    ''' </summary>
    Public Function DaIdExportacaoMISI(IDEscola As Integer, Ano As Integer, Mes As Integer) As Integer
        Dim vData As DataSet = DB.Select(D_ExportacaoMISI.Columns.PK_ExportacaoMISI) _
            .From(D_ExportacaoMISI.Schema) _
            .Where(D_ExportacaoMISI.Columns.FK_Escola).IsEqualTo(IDEscola) _
            .And(D_ExportacaoMISI.Columns.Ano).IsEqualTo(Ano) _
            .And(D_ExportacaoMISI.Columns.Mes).IsEqualTo(Mes).ExecuteDataSet()
        If vData.Tables(0).Rows.Count() <> 0 Then
            If vData.Tables(0).Rows(0)(0) IsNot DBNull.Value Then
                Return CInt(vData.Tables(0).Rows(0)(0))
            End If
        End If

        Return 0
    End Function


    ''' <summary>
    ''' Creates or updates the header for a school, year and month and returns its id. The existing
    ''' id, or 0 when none, is looked up first and given to the record constructor, so repeated
    ''' saves for one period target the same id.
    ''' </summary>
    Public Function GravaExportacaoMISI(IDEscola As Integer, Ano As Integer, Mes As Integer, CodigoEscolaAgrup As String,
                                        NomeResponsavel As String, EmailResponsavel As String,
                                        TelefResponsavel As String, FaxResponsavel As String,
                                        Observacoes As String, LogUtilizadorIP As String) As Integer

        Dim vID As Integer = DaIdExportacaoMISI(IDEscola, Ano, Mes)
        Dim vExpMISI As D_ExportacaoMISI = New D_ExportacaoMISI(vID)

        vExpMISI.FK_Escola = IDEscola
        vExpMISI.Ano = Ano
        vExpMISI.Mes = Mes
        vExpMISI.CodigoEscolaAgrupamento = CodigoEscolaAgrup
        vExpMISI.NomeResponsavel = NomeResponsavel
        vExpMISI.TelefoneResponsavel = TelefResponsavel
        vExpMISI.FaxResponsavel = FaxResponsavel
        vExpMISI.EmailResponsavel = EmailResponsavel
        vExpMISI.Observacoes = Observacoes

        ' The id is read back after Save, so a header created by this call returns the id it
        ' received on saving.
        vExpMISI.Save(LogUtilizadorIP)

        Return vExpMISI.PK_ExportacaoMISI
    End Function

    ''' <summary>
    ''' Adds a new send-log entry for an export, stamped with the current time, and returns its id
    ''' read after saving.
    ''' </summary>
    Public Function GravaExportacaoMISILOG(IDExportacao As Integer, EnviouFicheiro As Boolean, EnvioComSucesso As Boolean, RelatorioEnvio As String,
                                           VersaoSoftware As String, PDFErros As Byte(), FicheiroZIP As Byte(), NomeFicheiroZIP As String,
                                           EnderecoIP As String, Utilizador As String, LogUtilizadorIP As String) As Integer
        Dim LogExpMISI As D_ExportacaoMISILOG = New D_ExportacaoMISILOG(0)

        LogExpMISI.FK_ExportacaoMISI = IDExportacao
        LogExpMISI.EnviouFicheiro = EnviouFicheiro
        LogExpMISI.EnvioComSucesso = EnvioComSucesso
        ' Mid keeps at most the first 255 characters of the report text.
        LogExpMISI.RelatorioEnvio = Mid(RelatorioEnvio, 1, 255) ' o valor não pode ultrapassar os 255 caracteres 
        LogExpMISI.DataEnvio = DateTime.Now
        LogExpMISI.VersaoSoftware = VersaoSoftware
        ' Binary columns are set only when data is supplied; a Nothing argument leaves them as the
        ' new record has them.
        If (PDFErros IsNot Nothing) Then LogExpMISI.RelatorioErros = PDFErros
        If (FicheiroZIP IsNot Nothing) Then LogExpMISI.FicheiroXML = FicheiroZIP
        LogExpMISI.NomeFicheiroXML = NomeFicheiroZIP
        LogExpMISI.EnderecoIP = EnderecoIP
        LogExpMISI.Utilizador = Utilizador

        LogExpMISI.Save(LogUtilizadorIP)

        Return LogExpMISI.PK_ExportacaoMISILOG
    End Function
    'resposta igefe 
    Public Sub UpdateExportacaoMISILOG_IGEFE(IDExportacaoLog As Integer, ResultadoIGEF As String, LogUtilizadorIP As String)
        Dim ExpMISILOG As D_ExportacaoMISILOG = New D_ExportacaoMISILOG(IDExportacaoLog)
        ' An id that loads as a new record means there is no entry to update, so the IGEFE result
        ' is dropped without saving.
        If ExpMISILOG.IsNew Then Exit Sub

        ExpMISILOG.ResultadoIGEFE = ResultadoIGEF
        ExpMISILOG.Save(LogUtilizadorIP)
    End Sub

    ''' <summary>
    ''' Returns the stored error-report bytes of one log entry, as loaded by the record for that id.
    ''' </summary>
    Public Function DaPDFErrosValidacoesMISI(IDExpMISILOG As Integer) As Byte()
        Dim ExpMISILOG As D_ExportacaoMISILOG = New D_ExportacaoMISILOG(IDExpMISILOG)

        Return ExpMISILOG.RelatorioErros
    End Function

#End Region


    ''' <summary>
    ''' True when any requisition exists for the month or its prefixed codes 2 to 7; this check
    ''' stops at prefix 7, while the export queries use more prefixes.
    ''' </summary>
    Public Function CheckExisteReqFundosExportarMes(IDEscola As Integer, AnoEconomico As Integer, Mes As Integer) As Boolean

        ' Mes 5 gives 5, 25, 35, 45, 55, 65 and 75; the strings convert to Integer in the array
        ' initializer.
        Dim ListaMeses As List(Of Integer) = (New Integer() {
                                              Mes, "2" & Mes, "3" & Mes, "4" & Mes, "5" & Mes, "6" & Mes, "7" & Mes
                                              }).ToList()

        Dim vData As DataSet = DB.Select(M_RequisicaoFundos.Columns.PK_RequisicaoFundos) _
                                        .From(M_RequisicaoFundos.Schema) _
                                        .Where(M_RequisicaoFundos.Columns.FK_Escola).IsEqualTo(IDEscola) _
                                        .And(M_RequisicaoFundos.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                                        .And(M_RequisicaoFundos.Columns.Mes).In(ListaMeses).ExecuteDataSet()

        Return vData.Tables(0).Rows.Count > 0
    End Function

    ''' <summary>
    ''' True when a balance row exists for the exact month; no prefixed month codes apply here.
    ''' </summary>
    Public Function CheckExisteBalanceteExportarMes(IDEscola As Integer, AnoEconomico As Integer, Mes As Integer) As Boolean

        Dim vData As DataSet = DB.Select(M_Balancete.Columns.PK_Balancete) _
                                        .From(M_Balancete.Schema) _
                                        .Where(M_Balancete.Columns.FK_Escola).IsEqualTo(IDEscola) _
                                        .And(M_Balancete.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                                        .And(M_Balancete.Columns.Mes).IsEqualTo(Mes).ExecuteDataSet()

        Return vData.Tables(0).Rows.Count > 0
    End Function

    ''' <summary>
    ''' True when the school has any budget in the economic year.
    ''' </summary>
    Public Function CheckExisteOrcamentoNoAno(IDEscola As Integer, AnoEconomico As Integer) As Boolean

        Dim vData As DataSet = DB.Select(E_Orcamento.Columns.PK_Orcamento) _
                                        .From(E_Orcamento.Schema) _
                                        .Where(E_Orcamento.Columns.FK_Escola).IsEqualTo(IDEscola) _
                                        .And(E_Orcamento.Columns.AnoEconomico).IsEqualTo(AnoEconomico).ExecuteDataSet()

        Return vData.Tables(0).Rows.Count > 0
    End Function

    ''' <summary>
    ''' True when the school has a budget in the year with both Pessoal and Fk_Folio equal to 0.
    ''' </summary>
    Public Function CheckExisteOrcamentoSemFolio(IDEscola As Integer, AnoEconomico As Integer) As Boolean

        Dim vData As DataSet = DB.Select(E_Orcamento.Columns.PK_Orcamento) _
                                        .From(E_Orcamento.Schema) _
                                        .Where(E_Orcamento.Columns.FK_Escola).IsEqualTo(IDEscola) _
                                        .And(E_Orcamento.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                                        .And(E_Orcamento.Columns.Pessoal).IsEqualTo(0) _
                                        .And(E_Orcamento.Columns.Fk_Folio).IsEqualTo(0).ExecuteDataSet()

        Return vData.Tables(0).Rows.Count > 0
    End Function

End Class
End Namespace
