' Creates and updates personal-expense and personal-revenue budget records from fund requisition
' values, and rewrites them with zero values when a requisition is cancelled. The expense path
' first creates any missing expense budgets for each funding source and activity pair, reloads
' them, then turns each budget's requisition values into a key-to-amount dictionary. That
' dictionary and the budget's lines go to
' OrcamentoService.UpdateOrcamentoDespesPessoalPelaReqFundos. The revenue path picks each funding
' source's revenue lines and calls UpdateOrcamentoReceitaPessoalPelaReqFundos in this class, which
' rebuilds the POC postings, validates their accounts and saves only when no warning was raised.
' Both delete variants read the cancelled requisition's month and funding source with one SQL
' query and do nothing if either is missing. The class keeps no fields, so every call creates its
' own services and shares no state between calls.
Imports System.Data.SqlClient
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Shared
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.xml
Imports ContabilidadeDAL.DALDTOs
Imports GalmelioDal
Imports InovarDal.DALPESSOAL

Namespace DAL

    ''' <summary>
    ''' Each public method returns a list of strings gathered from the update calls it makes; an
    ''' empty list means nothing was reported.
    ''' </summary>
    Public Class OrcamentoPessoalService
        ''' <summary>
        ''' Gera automaticamente os "Registos" de Orçamento Despesa Pessoal
        ''' para um determinado Mes, TipoRequisiçãoPessoal e Num_FonteFinanciamento
        ''' </summary>
        Public Function GenerateRegistosOrcamentoDespesaPessoal(ByVal IDEscola As Integer, ByVal Ano As Integer, ByVal Mes As Integer, ByVal NumFF As String, _
                                                                ByVal DataRegisto As Date, ByVal UtilizadorLOG As String, _
                                                                ByVal PBar As ProgressReporter, ByVal VerificaLOG As Boolean, ByVal TipoLog As String) As List(Of String)

            ' A NumFF of "0" processes every funding source. When VerificaLOG is True, a budget
            ' whose automatic insert is already logged for this Ano and Mes is skipped.
            Dim OrcamentoService As New OrcamentoService
            Dim V As New VencimentosService
            Dim tabelaService As New TabelasService

            ' These year limits use Ano as given, unlike the revenue generator, which passes Ano
            ' through UtilService.GetAnoCivilCorreto first.
            Dim DataInicialAno As Date = New Date(Ano, 1, 1)
            Dim DataFinalAno As Date = New Date(Ano, 12, 31)

            Dim ListaUpdates As New List(Of String)
            'verifica se já existe
            Dim LOrcamentoDespesa As List(Of DTOOrcamento) = OrcamentoService.GetOrcamentosDespesa(IDEscola, Ano, True)
            'verifica se há valores para gerar
            Dim LReqFF As List(Of DTOOrcamento) = V.GetFFAtivReqFundosParaOrcamentoDespesaPessoal(IDEscola, Ano, NumFF)

            Dim CriouOrc As Boolean = False
            ' The accounts are loaded once per call and reused for every budget, both as a list
            ' and as a number-to-description map passed to the line loader.
            Dim DContasBD As Dictionary(Of String, DTOContas) = New ContasService().GetContas(IDEscola, False, Ano)
            Dim QContas As List(Of DTOContas) = DContasBD.Values.ToList
            Dim DContas As Dictionary(Of String, String) = DContasBD.ToDictionary(Function(key) key.Key, Function(key) key.Value._DescricaoConta)

            'verifica se precisa de criar orçamentos despesa em falta
            For Each REQFF As DTOOrcamento In LReqFF
                ' A is set to the funding source key and M to the activity key, both looked up by
                ' number. They are reset on each pass so a skipped pair cannot leak its keys into
                ' the next one.
                Dim A As Integer = 0
                Dim M As Integer = 0

                ' An existing budget must match on both funding source number and activity number.
                ' A missing match, or a match with PK_Orcamento 0, counts as not yet created.
                Dim ODespesa As DTOOrcamento = LOrcamentoDespesa.FirstOrDefault(Function(x) x.Num_FonteFinanciamento = REQFF.Num_FonteFinanciamento AndAlso x.Num_Atividade = REQFF.Num_Atividade)

                If ODespesa Is Nothing OrElse ODespesa.PK_Orcamento = 0 Then
                    A = tabelaService.GetPKFonteFinanciamentoPeloNumero(Ano, REQFF.Num_FonteFinanciamento)
                    M = tabelaService.GetPKAtividadePeloNumero(Ano, REQFF.Num_Atividade)
                    ' If either key lookup returns 0, the pair is skipped without creating a
                    ' budget, so its requisition values are not applied below.
                    If M = 0 OrElse A = 0 Then
                        Continue For
                    End If
                    ' The first argument is 0, the same value the check above treats as an unsaved
                    ' budget.
                    OrcamentoService.SaveOrcamentoDespesa(0, IDEscola, Ano, M, A, -1, True, UtilizadorLOG, True)
                    CriouOrc = True
                End If
            Next
            ' The reload runs only after a creation, so new budgets and their keys are in the list
            ' iterated next.
            If CriouOrc Then
                'recarrega orcamentos despesa
                LOrcamentoDespesa = OrcamentoService.GetOrcamentosDespesa(IDEscola, Ano, True)
            End If

            ' Igual starts at 3 and rises by one per processed budget to drive the progress bar,
            ' so the first budget reports 4, the second 5, and so on.
            Dim Igual As Integer = 3
            For Each OD_BD As DTOOrcamento In LOrcamentoDespesa
                ' This filter is needed because GetOrcamentosDespesa is not restricted by funding
                ' source. Only the requisition lookup above receives NumFF.
                If NumFF <> "0" AndAlso OD_BD.Num_FonteFinanciamento <> NumFF Then Continue For

                Igual += 1

                If PBar IsNot Nothing Then PBar.ReportProgress(Igual,, "A Verificar Orçamento Despesa " & OD_BD.Num_FonteFinanciamento & " / " & OD_BD.Num_Atividade & " ...")

                ' This skip happens before any requisition query, so budgets already handled for
                ' this month cost one check only.
                If VerificaLOG AndAlso V.CheckJaInseriuOrcamentoDespPessoalAutomatico(Ano, Mes, OD_BD.Num_FonteFinanciamento, OD_BD.Num_Atividade) Then
                    Continue For
                End If
                'vai buscar as REQ FUNDOS
                Dim LReqFund As List(Of Tuple(Of Integer, String, String, Double)) = V.GetValorReqFundosParaOrcamentoDespesaPessoal(IDEscola, Ano, OD_BD.Num_FonteFinanciamento, OD_BD.Num_Atividade, Mes, VerificaLOG)

                ' Budgets with no requisition values for this month are left untouched and produce
                ' no entries in the result.
                If LReqFund.Count = 0 Then Continue For

                ' The key is the tuple's first item and the value its fourth. Dictionary.Add
                ' throws ArgumentException if the same first item appears twice in LReqFund.
                Dim DReqFund As New Dictionary(Of Integer, Double)
                For Each Tup As Tuple(Of Integer, String, String, Double) In LReqFund
                    DReqFund.Add(Tup.Item1, Tup.Item4)
                Next
                ' The lines come grouped under string keys. The update call below flattens them
                ' into one list with SelectMany.
                Dim DLinhasOD As Dictionary(Of String, List(Of DTOOrcamentoLinha)) = OrcamentoService.GetOrcamentosDespesaLinhasPessoal(IDEscola, OD_BD, Ano, DataInicialAno, DataFinalAno, UtilizadorLOG, False, QContas, DContas, Nothing)


                ListaUpdates.AddRange(OrcamentoService.UpdateOrcamentoDespesPessoalPelaReqFundos(IDEscola, OD_BD.PK_Orcamento, Ano, Mes, OD_BD.fk_FonteFinanciamento, OD_BD.Num_FonteFinanciamento, _
                                                                                           OD_BD.FK_Atividade, OD_BD.Num_Atividade, DataRegisto, DReqFund, _
                                                                                           DLinhasOD.SelectMany(Function(x) x.Value).ToList, UtilizadorLOG, TipoLog))
            Next
            Return ListaUpdates
        End Function

        ''' <summary>
        ''' Rewrites the expense budgets of a cancelled requisition's funding source with every
        ''' requisition value set to zero, for the requisition's own month.
        ''' </summary>
        Public Function GenerateRegistosOrcamentoDespesaPessoal_Delete(ByVal IDEscola As Integer, ByVal Ano As Integer, ByVal FKRequisicao As Integer, _
                                                                ByVal DataRegisto As Date, ByVal UtilizadorLOG As String, _
                                                                ByVal PBar As ProgressReporter, ByVal TipoLog As String) As List(Of String)

            Dim OrcamentoService As New OrcamentoService
            Dim V As New VencimentosService
            Dim tabelaService As New TabelasService

            Dim DataInicialAno As Date = New Date(Ano, 1, 1)
            Dim DataFinalAno As Date = New Date(Ano, 12, 31)

            Dim ListaUpdates As New List(Of String)

            Dim DContas As Dictionary(Of String, DTOContas) = New ContasService().GetContas(IDEscola, False, Ano)
            Dim QContas As List(Of DTOContas) = DContas.Values.ToList
            Dim DContasNumero As Dictionary(Of String, String) = DContas.ToDictionary(Function(key) key.Key, Function(key) key.Value._DescricaoConta)

            ' 0 and "0" mark "not found"; the check after the query returns an empty list while
            ' either is still set.
            Dim MesAnulacao As Integer = 0
            Dim FFAnulacao As String = "0"

            ' Only the requisition key is passed as a parameter; table and column names come from
            ' the RequisicaoFundo metadata. If the grouping yields several month and funding
            ' source rows, only the first row is read.
            Dim Query = "SELECT " & RequisicaoFundo.MesColumn.QualifiedName & ", " & RequisicaoFundo.FonteFinanciamentoColumn.QualifiedName & " "
            Query &= "FROM " & Tables.RequisicaoFundo & " "
            Query &= "WHERE (" & RequisicaoFundo.Pk_RequisicaoFundosColumn.QualifiedName & " = @FKRequisicao) "
            Query &= "GROUP BY " & RequisicaoFundo.MesColumn.QualifiedName & ", " & RequisicaoFundo.FonteFinanciamentoColumn.QualifiedName & " "

            'verifica se há valores para gerar
            Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, Query, SQL.Parameter("FKRequisicao", FKRequisicao))
            If dt.Rows.Count > 0 Then
                ' The fallbacks 0 and "0" are the same values treated as "not found" just below.
                MesAnulacao = dt.Rows(0).Try("Mes", 0)
                FFAnulacao = dt.Rows(0).Try("FonteFinanciamento", "0")
            End If

            If MesAnulacao = 0 OrElse FFAnulacao = "0" Then
                Return ListaUpdates
            End If

            Dim ODespesaBD As List(Of DTOOrcamento) = OrcamentoService.GetOrcamentosDespesa(IDEscola, Ano, True)
            ' The progress counter works as in the generation method, starting at 3 and rising by
            ' one per matching budget.
            Dim Igual As Integer = 3

            For Each OD_BD As DTOOrcamento In ODespesaBD
                ' Only budgets of the requisition's funding source are rewritten; every activity
                ' under that source is visited.
                If OD_BD.Num_FonteFinanciamento <> FFAnulacao Then
                    Continue For
                End If
                Igual += 1

                If PBar IsNot Nothing Then PBar.ReportProgress(Igual,, "A Verificar Orçamento Despesa " & OD_BD.Num_FonteFinanciamento & " / " & OD_BD.Num_Atividade & " ...")

                'vai buscar as REQ FUNDOS
                Dim LReqFund As List(Of Tuple(Of Integer, String, String, Double)) = V.GetValorReqFundosParaOrcamentoDespesaPessoal(IDEscola, Ano, OD_BD.Num_FonteFinanciamento, OD_BD.Num_Atividade, 12, True)

                ' The values are fetched with month 12 and the check flag True, whereas
                ' MesAnulacao is used only in the update call. A budget with no values at all is
                ' skipped.
                If LReqFund.Count = 0 Then Continue For

                ' The keys are kept and every amount becomes 0. The update therefore sees the same
                ' requisition entries, now valued at zero.
                Dim DReqFund As New Dictionary(Of Integer, Double)
                For Each Tup As Tuple(Of Integer, String, String, Double) In LReqFund
                    DReqFund.Add(Tup.Item1, 0) 'Transforma os valores para zero
                Next
                Dim DLinhasOD As Dictionary(Of String, List(Of DTOOrcamentoLinha)) = OrcamentoService.GetOrcamentosDespesaLinhasPessoal(IDEscola, OD_BD, Ano, DataInicialAno, DataFinalAno, UtilizadorLOG, False, QContas, DContasNumero, Nothing)

                ' MesAnulacao, read from the requisition, replaces the month parameter of the
                ' generation method.
                ListaUpdates.AddRange(OrcamentoService.UpdateOrcamentoDespesPessoalPelaReqFundos(IDEscola, OD_BD.PK_Orcamento, Ano, MesAnulacao, OD_BD.fk_FonteFinanciamento, OD_BD.Num_FonteFinanciamento, _
                                                                                           OD_BD.FK_Atividade, OD_BD.Num_Atividade, DataRegisto, DReqFund, _
                                                                                           DLinhasOD.SelectMany(Function(x) x.Value).ToList, UtilizadorLOG, TipoLog))
            Next
            'apartir dos dados da reqFundos, atualizar o OD correspondente
            'Atualiza o valor do OD correspondente a zero

            Return ListaUpdates
        End Function

        ''' <summary>
        ''' Gera Registos - Receita Remunerações Certas - MAPAS
        ''' </summary>
        Public Function GenerateRegistosOrcamentoReceitaPessoal(ByVal IDEscola As Integer, ByVal Ano As Integer, ByVal Mes As Integer, ByVal FF As String, ByVal DataRegisto As Date, _
                                                               ByVal UtilizadorLOG As String, ByVal PBar As ProgressReporter, ByVal VerificaLOG As Boolean, ByVal TipoLog As String) As List(Of String)

            ' FF filters the requisition values, while every funding source of the year is looped
            ' over. VerificaLOG skips sources already logged as automatically inserted for the
            ' year, without regard to month.
            Dim OrcamentoService As New OrcamentoService
            Dim V As New VencimentosService
            Dim tabelaService As New TabelasService

            ' Unlike the expense and delete methods, these limits use the year returned by
            ' UtilService.GetAnoCivilCorreto rather than Ano itself.
            Dim DataInicialAno As Date = New Date(UtilService.GetAnoCivilCorreto(Ano), 1, 1)
            Dim DataFinalAno As Date = New Date(UtilService.GetAnoCivilCorreto(Ano), 12, 31)

            Dim ListaUpdates As New List(Of String)
            Dim ListaFontes As List(Of DTOFonteFinanciamento) = tabelaService.GetListaFontesFinanciamento(Ano, False)

            ' The bar range is fixed at 1 to 10. [STEP] rises only for sources that pass both skip
            ' checks.
            If PBar IsNot Nothing Then PBar.SetMinMaxProgressBar(1, 10)
            Dim [STEP] As Integer = 0
            For Each FFI As DTOFonteFinanciamento In ListaFontes
                If VerificaLOG AndAlso V.CheckJaInseriuOrcamentoReceitaPessoalAutomatico(Ano, FFI.Numero_FonteFianciamento) Then
                    Continue For
                End If

                ' The same arguments are used on every pass. The dictionary is keyed by funding
                ' source number, and only the current source's entry is used.
                Dim DictValores As Dictionary(Of String, Double) = V.GetValorReqFundosParaOrcamentoReceitaPessoal(IDEscola, Ano, Mes, FF)
                ' Sources with no entry in the requisition values get no revenue update and add
                ' nothing to the result.
                If DictValores.Count = 0 OrElse Not DictValores.ContainsKey(FFI.Numero_FonteFianciamento) Then Continue For

                [STEP] += 1
                If PBar IsNot Nothing Then PBar.ReportProgress([STEP],, "A Verificar Orçamento Receita FF - " & FFI.Numero_FonteFianciamento & " ...")

                Dim LinhasOR As New List(Of DTOOrcamentoReceitaLinha)
                ' The FF111 number returned by FFService.GetFF_111, or any number starting with
                ' "311", loads lines through the FF111-specific loader. Every other source uses
                ' the general loader.
                If FFI.Numero_FonteFianciamento = FFService.GetFF_111(Ano, "") OrElse FFI.Numero_FonteFianciamento.StartsWith("311") Then
                    LinhasOR = OrcamentoService.GetLinhasOrcamentoReceita_FF111(IDEscola, DataInicialAno, DataFinalAno, FFI.PK_FonteFinanciamento, Ano)
                Else
                    LinhasOR = OrcamentoService.GetLinhasOrcamentoReceita(IDEscola, FFI.PK_FonteFinanciamento, DataInicialAno, DataFinalAno, False, Ano)
                End If

                ' The dictionary value is the target total for this source, passed as
                ' ValorRubrica.
                ListaUpdates.AddRange(UpdateOrcamentoReceitaPessoalPelaReqFundos(IDEscola, Ano, Mes, FFI.PK_FonteFinanciamento, FFI.Numero_FonteFianciamento, DataRegisto, DictValores(FFI.Numero_FonteFianciamento), LinhasOR, UtilizadorLOG, TipoLog))

            Next

            Return ListaUpdates
        End Function

        ''' <summary>
        ''' Cancels a requisition's effect on revenue by recomputing its funding source's revenue
        ''' lines toward a target of zero, using the requisition's month and the given posting date.
        ''' </summary>
        Public Function GenerateRegistosOrcamentoReceitaPessoal_Delete(ByVal IDEscola As Integer, ByVal Ano As Integer, ByVal FKRequisicao As Integer, ByVal DataAnulacaoPOC As Date, _
                                                               ByVal UtilizadorLOG As String, ByVal PBar As ProgressReporter, ByVal TipoLog As String) As List(Of String)

            Dim OrcamentoService As New OrcamentoService
            Dim V As New VencimentosService
            Dim tabelaService As New TabelasService

            Dim DataInicialAno As Date = New Date(Ano, 1, 1)
            Dim DataFinalAno As Date = New Date(Ano, 12, 31)

            Dim ListaUpdates As New List(Of String)
            ' A zero requisition key returns at once, before the funding source list is loaded or
            ' any query runs.
            If FKRequisicao = 0 Then Return ListaUpdates
            Dim ListaFontes As List(Of DTOFonteFinanciamento) = tabelaService.GetListaFontesFinanciamento(Ano, False)

            If PBar IsNot Nothing Then PBar.SetMinMaxProgressBar(1, 10)
            Dim [STEP] As Integer = 0
            Dim MesAnulacao As Integer = 0
            Dim FFAnulacao As String = "0"

            ' The query matches the one in the expense delete variant: only the first grouped
            ' row's month and funding source are used.
            Dim Query = "SELECT " & RequisicaoFundo.MesColumn.QualifiedName & ", " & RequisicaoFundo.FonteFinanciamentoColumn.QualifiedName & " "
            Query &= "FROM " & Tables.RequisicaoFundo & " "
            Query &= "WHERE (" & RequisicaoFundo.Pk_RequisicaoFundosColumn.QualifiedName & " =@FKRequisicao) "
            Query &= "GROUP BY " & RequisicaoFundo.MesColumn.QualifiedName & ", " & RequisicaoFundo.FonteFinanciamentoColumn.QualifiedName & " "

            'verifica se há valores para gerar
            Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, Query, SQL.Parameter("FKRequisicao", FKRequisicao))
            If dt.Rows.Count > 0 Then
                MesAnulacao = dt.Rows(0).Try("Mes", 0)
                FFAnulacao = dt.Rows(0).Try("FonteFinanciamento", "0")
            End If

            If MesAnulacao = 0 OrElse FFAnulacao = "0" Then
                Return ListaUpdates
            End If

            For Each FFI As DTOFonteFinanciamento In ListaFontes

                ' Only the cancelled requisition's funding source is processed; every other source
                ' is skipped.
                If FFI.Numero_FonteFianciamento <> FFAnulacao Then
                    Continue For
                End If

                [STEP] += 1

                If PBar IsNot Nothing Then PBar.ReportProgress([STEP],, "A Verificar Orçamento Receita FF - " & FFI.Numero_FonteFianciamento & " ...")

                Dim LinhasOR As New List(Of DTOOrcamentoReceitaLinha)
                ' Only the exact FF111 number selects the FF111 loader here. Numbers starting with
                ' "311" take the general loader, unlike in the generation method.
                If FFI.Numero_FonteFianciamento = FFService.GetFF_111(Ano, "") Then
                    LinhasOR = OrcamentoService.GetLinhasOrcamentoReceita_FF111(IDEscola, DataInicialAno, DataFinalAno, FFI.PK_FonteFinanciamento, Ano)
                Else
                    LinhasOR = OrcamentoService.GetLinhasOrcamentoReceita(IDEscola, FFI.PK_FonteFinanciamento, DataInicialAno, DataFinalAno, False, Ano)
                End If

                'vamos gerar registos orçamentoReceita com valor zero
                'ou seja, só imputamos despesas da reqfundos, só quando for confirmado o lançamento, onde daqui em diante, sim, as relacionar com o orçamento
                ListaUpdates.AddRange(UpdateOrcamentoReceitaPessoalPelaReqFundos(IDEscola, Ano, MesAnulacao, FFI.PK_FonteFinanciamento, FFI.Numero_FonteFianciamento, DataAnulacaoPOC, 0, LinhasOR, UtilizadorLOG, TipoLog))

            Next

            Return ListaUpdates
        End Function

        ''' <summary>
        ''' Para gerar os orçamentos receita pessoais, a partir das Req Fundos
        ''' A REQ FUNDOS JÁ TEM OS VALORES ORÇAMENTADOS (GASTOS) ENTÃO, ESTE MÉTODO IRÁ ATUALIZAR O OU OS REGISTOS DE ORÇAMENTO RECEITA NECESSÁRIOS
        ''' </summary>
        Public Function UpdateOrcamentoReceitaPessoalPelaReqFundos(ByVal IDEscola As Integer, ByVal Ano As Integer, ByVal Mes As Integer, ByVal IDFF As Integer, ByVal NumFF As String, ByVal DataLanc As Date,
                                                               ByVal ValorRubrica As Double, ByVal Ldto As List(Of DTOOrcamentoReceitaLinha), ByVal UtilizadorLOG As String, ByVal TipoLog As String) As List(Of String)

            ' Each line is brought to the target ValorRubrica by rebuilding its POC postings, then
            ' its budgeted value is recomputed and its accounts are validated. Lines are collected
            ' for one save per funding source.
            Dim ListaLinhasOrcamentoReceitaUpdate As New List(Of DTOOrcamentoReceitaLinha)
            Dim ServicoContas As New ContasOrcamentoService
            Dim VServicoOrcamento As New OrcamentoService
            Dim ListaAvisos As New List(Of String)
            Dim ValorOrcamentadoNovo As Double
            For Each DTO As DTOOrcamentoReceitaLinha In Ldto
                ' Lines whose rubric is not accepted by CheckRubricaOrcamentoReceitaPessoal are
                ' still saved, but unchanged and without account validation.
                If Not ServicoContas.CheckRubricaOrcamentoReceitaPessoal(Ano, NumFF, DTO._FKReceitaEstado, DTO._RubricaReceitaEstado) Then
                    ListaLinhasOrcamentoReceitaUpdate.Add(DTO)
                    Continue For
                End If
                'eu já sei o total orcamentado que quero ter
                'Então o value rubrica , já inclui o Novo orçamentado + o antigo
                'é de exluir o antigo, e colocar apenas o Novo Orçamentado
                Dim DifValor As Double = ValorRubrica

                'SE NAO TIVER REGISTOS POC DE INICIAL E JA ESTAR A REFORCAR OU ANULAR, NAO DEIXAR ANULAR
                If DTO._RegistosPOCInicial.Count = 0 AndAlso DataLanc.Month = 1 Then
                    ' This branch runs for any January date when the line has no initial postings.
                    ' It creates initial postings for the full target value instead of a
                    ' reinforcement or annulment.
                    DTO._RegistosPOCInicial.Clear() 'se não for exatamente em primeiro de JANEIRO, ERRO, 
                    DTO._RegistosPOCInicial = ServicoContas.CreateLancamentosPOCOrcamentoReceitaInicial(DataLanc, DifValor, NumFF, DTO._FKReceitaEstado, DTO._RubricaReceitaEstado, DTO._RegistosPOCInicial)
                Else
                    ' Unsaved postings (PK 0) are dropped so a repeated run regenerates them
                    ' instead of stacking new ones on top.
                    DTO._RegistoPOCReforco.RemoveAll(Function(x) x._PKLancamentoConta = 0)
                    DTO._RegistoPOCAnulacao.RemoveAll(Function(x) x._PKLancamentoConta = 0)
                    ' The difference is current budget minus target, rounded to two decimals.
                    ' Budgeted 1000 and target 1200 give -200, which becomes a reinforcement of
                    ' 200. Budgeted 1200 and target 1000 give 200, which becomes an annulment of
                    ' 200.
                    Dim ValorDiferenca As Double = UtilService.Arredonda(DTO._ValorOrcamentado - DifValor, 2)

                    ' An unchanged line is saved as is, skipping the recomputation and the account
                    ' validation.
                    If ValorDiferenca = 0 Then
                        ListaLinhasOrcamentoReceitaUpdate.Add(DTO)
                        Continue For
                    End If
                    ' When the posting date is exactly 1 January of Ano, the initial postings are
                    ' replaced rather than adjusted with a reinforcement or annulment.
                    If DataLanc = New Date(Ano, 1, 1).Date AndAlso ValorDiferenca <> 0 Then
                        'quando já existe, apenas atualiza, a diferença, obviamente
                        'este método, ao atualizar os respetivos registos POC do OR, se existirem, ele atualiza os registos do POC
                        'MOVE TODOS OS REGISTOS DO V. INICIAL PARA REGISTOS DE ANULACAO DE INICIAL Já REFORÇADO
                        Dim RegistosVInicialManter As New List(Of DTOLancamentoContaPOC)

                        'SE Ñ FOR POSSÍVEL ANULACAO, QUERIA ENTÃO APAGAR
                        'PARA JÁ, ESTÁ NA BO, QUE AO APAGAR OS INICIAIS (ANULAÇÂO/EANULAÇÂO) REFORÇADOS, ELE APENAS APAGA OS LANÇAMENTOS INICIAIS, CASO NÃO TENHA REFORÇOS OU ANULAÇÕES, NESTE MÊS
                        If DTO._RegistosPOCInicial.Count > 0 Then
                            ' Collects the keys that other initial postings annul. Example:
                            ' postings 5 (annuls none), 6 (annuls 5) and 7 (annuls none) give the
                            ' list [5]. Only posting 7 is kept, since 5 is annulled and 6 is
                            ' itself an annulment.
                            Dim RegistosVInicialAnuladosNoMesOrc As List(Of Integer) = DTO._RegistosPOCInicial.Where(Function(x) x._AnulacaoDePK > 0).Select(Function(x) x._AnulacaoDePK).ToList
                            For Each LItem As DTOLancamentoContaPOC In DTO._RegistosPOCInicial
                                If LItem._PKLancamentoConta <> 0 AndAlso LItem._AnulacaoDePK = 0 AndAlso Not RegistosVInicialAnuladosNoMesOrc.Contains(LItem._PKLancamentoConta) Then
                                    RegistosVInicialManter.Add(LItem)
                                End If
                            Next
                        End If
                        ' The kept postings are handed over as postings to annul. New initial
                        ' postings for the full target are then created from the current initial
                        ' list.
                        DTO._RegistosPOCInicialParaAnulacao = RegistosVInicialManter
                        DTO._RegistosPOCInicial = ServicoContas.CreateLancamentosPOCOrcamentoReceitaInicial(DataLanc, DifValor, NumFF, DTO._FKReceitaEstado, DTO._RubricaReceitaEstado, DTO._RegistosPOCInicial)
                    Else
                        ' A positive difference means the budget is too high, so it is annulled. A
                        ' negative one is reinforced, with the sign flipped so the posting amount
                        ' is positive.
                        If ValorDiferenca > 0 Then
                            'Anulação
                            DTO._RegistoPOCAnulacao = ServicoContas.CreateLancamentosPOCOrcamentoReceitaAnulacao(DataLanc, ValorDiferenca, NumFF, DTO._FKReceitaEstado, DTO._RubricaReceitaEstado, DTO._RegistoPOCAnulacao)
                        Else
                            'Reforço
                            DTO._RegistoPOCReforco = ServicoContas.CreateLancamentosPOCOrcamentoReceitaReforco(DataLanc, ValorDiferenca * -1, NumFF, DTO._FKReceitaEstado, DTO._RubricaReceitaEstado, DTO._RegistoPOCReforco)
                        End If
                    End If
                End If
                'calcular o orçamentado
                ValorOrcamentadoNovo = VServicoOrcamento.GetValorOrcamentoReceitaParaGravar(DTO, Ano)
                ' The budgeted value is recomputed from the line's postings after they change, not
                ' taken directly from ValorRubrica.
                DTO._ValorOrcamentado = ValorOrcamentadoNovo
                ' Accounts from the initial, reinforcement and annulment postings are validated;
                ' the list of initial postings set aside for annulment is not checked.
                Dim ListaContas = New List(Of String)
                For Each LItem As DTOLancamentoContaPOC In DTO._RegistosPOCInicial
                    ListaContas.Add(LItem._ContaPOC)
                Next
                For Each LItem As DTOLancamentoContaPOC In DTO._RegistoPOCReforco
                    ListaContas.Add(LItem._ContaPOC)
                Next
                For Each LItem As DTOLancamentoContaPOC In DTO._RegistoPOCAnulacao
                    ListaContas.Add(LItem._ContaPOC)
                Next
                Dim ContasInvalidas = New ValidacaoService().CheckContasPocValidas(Ano, ListaContas)
                ' A line with any invalid account adds a warning naming its rubric and funding
                ' source, and is left out of the save list.
                If ContasInvalidas.Count > 0 Then
                    ListaAvisos.Add("Contas Inválidas (" & DTO._RubricaReceitaEstado & " - " & NumFF & "): " & vbNewLine & String.Join(vbNewLine, ContasInvalidas))
                Else
                    ListaLinhasOrcamentoReceitaUpdate.Add(DTO)
                End If
            Next

            ' Saving is all-or-nothing per call: one warning blocks the save of every line and the
            ' log entry recording the month and funding source.
            If ListaAvisos.Count = 0 Then
                'atualiza valores
                VServicoOrcamento.SaveOrcamentoReceita(IDEscola, Ano, IDFF, ListaLinhasOrcamentoReceitaUpdate, UtilizadorLOG)
                Dim NovoLog As New UtilService
                NovoLog.SaveRegistoLOG(Ano, TipoLog, "MES: " & Mes & " FF: " & NumFF, Nothing, UtilizadorLOG)
            End If

            ' An empty list means the lines were saved and the log entry was written.
            Return ListaAvisos
        End Function
    End Class
End Namespace
