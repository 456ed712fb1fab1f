Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DAL.ContabilidadeAnaliticaService
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
Partial Public Class MapasAnaliticaService

#Region "MapaAnalitica"


    ''' <summary>
    ''' Obtem as linhas da analitica associadas aos balanços de existências
    ''' </summary>
    Public Function GetCentroCustosBalancoExistencias(Ano As Integer, LstIdsExistencias As List(Of Integer), DcPkAnInvalidos As HashSet(Of Integer), DcExistenciasDados As Dictionary(Of Integer, Tuple(Of Integer, Date))) As List(Of DTOAnalitica.Linha)
        Dim Lista As New List(Of DTOAnalitica.Linha)

        ' With no stock-balance ids the query is skipped and an empty list comes back, so an empty
        ' IN clause is never built.
        If LstIdsExistencias.Count > 0 Then
            ' Only analytic rows linked to a stock balance are read; rows tied to a charge, a SASE
            ' charge or a SASE balance are excluded by the filters that follow.
            Dim Query As String = DB.Select(D_Analitica.PK_AnaliticaColumn.QualifiedName, D_Analitica.CodNivel1Column.QualifiedName, D_Analitica.CodNivel4Column.QualifiedName, D_Analitica.CodNivel5Column.QualifiedName, D_Analitica.ValorColumn.QualifiedName, D_Analitica.Fk_BalancoExistenciasColumn.QualifiedName).From(D_Analitica.Schema).BuildSqlStatement()
            Query = Query & "WHERE " & D_Analitica.Fk_BalancoExistenciasColumn.QualifiedName & " IN " & UtilService.BuildIN(LstIdsExistencias, "") & " "
            Query = Query & "AND " & D_Analitica.Fk_EncargoColumn.QualifiedName & " =0 "
            Query = Query & "AND " & D_Analitica.Fk_EncargoSASEColumn.QualifiedName & " =0 "
            Query = Query & "AND " & D_Analitica.Fk_BalancoSASEColumn.QualifiedName & " =0 "
            Query = Query & "AND " & D_Analitica.Fk_BalancoExistenciasColumn.QualifiedName & " >0 "

            Dim Dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, Query, SQL.EmptyParam)
            ' Distinct keys let classes and subjects for all rows load in two batch calls instead
            ' of one call per row.
            Dim LstPks As List(Of Integer) = Dt.Distinct(D_Analitica.Columns.PK_Analitica).ToList()

            'Turmas e disciplinas selecionadas em cada registo da analitica
            Dim DcTurmas As Dictionary(Of Integer, List(Of DTOTurmas)) = SAnalitica.CarregaDcTurmasAnalitica(Ano, LstPks)
            Dim DcDisciplinas As Dictionary(Of Integer, List(Of DTODisciplina)) = SAnalitica.CarregaDcDisciplinasAnalitica(LstPks)

            For Each R As DataRow In Dt.Rows
                Dim LinhaAn As New DTOAnalitica.Linha
                Dim PkAnalitica As Integer = R.Try(D_Analitica.Columns.PK_Analitica, 0)
                ' Rows already flagged invalid are left out of the result entirely.
                If DcPkAnInvalidos.Contains(PkAnalitica) Then Continue For

                Dim FkExistencias As Integer = R.Try(D_Analitica.Columns.Fk_BalancoExistencias, 0)
                Dim NumLancamento As Integer = 0
                If FkExistencias > 0 Then
                    ' A stock balance missing from DcExistenciasDados drops the row, so that
                    ' dictionary decides which balances count; only Item1, the entry number, is
                    ' used here.
                    If Not DcExistenciasDados.ContainsKey(FkExistencias) Then Continue For
                    NumLancamento = DcExistenciasDados(FkExistencias).Item1
                    ' The query already requires Fk_BalancoExistencias > 0, so every returned row
                    ' is tagged as a stock-balance record.
                    LinhaAn.TipoRegisto = IdentificadorTabela.IdExistencias
                End If

                LinhaAn.PkTipoRegisto = PkAnalitica
                LinhaAn.CodNivel1 = R.Try(Of String)(D_Analitica.Columns.CodNivel1, "")
                LinhaAn.CodNivel4 = R.Try(Of String)(D_Analitica.Columns.CodNivel4, "")
                LinhaAn.CodNivel5 = R.Try(Of String)(D_Analitica.Columns.CodNivel5, "")
                LinhaAn.Custo = R.Try(Of Double)(D_Analitica.Columns.Valor, 0.0)
                ' The analytic account is the level-5 code itself.
                LinhaAn.ContaAnalitica = LinhaAn.CodNivel5
                LinhaAn.NumeroLancamento = NumLancamento
                If DcDisciplinas.ContainsKey(PkAnalitica) Then LinhaAn.ListaDisciplinasSel = DcDisciplinas(PkAnalitica)
                If DcTurmas.ContainsKey(PkAnalitica) Then LinhaAn.ListaTurmasSel = DcTurmas(PkAnalitica)
                Lista.Add(LinhaAn)
            Next
        End If

        Return Lista
    End Function

    ''' <summary>
    ''' Obtem o Mapa da Analitica
    ''' </summary>
    Public Function GetResumoAnalitica(DataInicio As Date, DataFim As Date, AnoEconomico As Integer, IdEscola As Integer, TemGalmelioAlunos As Boolean, TemGalmelioProfissional As Boolean, TemGalmelioRecorrente As Boolean, TemEFA As Boolean, TemRecorrente As Boolean, PBar As [Shared].ProgressReporter) As GrupoDados
        Const AtividadePrincipalEnsino As String = "91"
        Const AtividadeApoioAlunos As String = "941"
        Const AtividadeApoioUtentes As String = "942"
        Const AtividadeSase As String = "95"
        Const AtividadeProjetos As String = "96"
        Const AtividadeCustosNaoImputados As String = "99"

        ' The error list and the level fields are rebuilt on every call, so one instance should
        ' not produce two summaries at the same time.
        ListaErrosAnalitica = New List(Of DALDTOs.DTOErrosAnalitica)
        Dim LinhasPrincipais As New List(Of InfoLinhaPrincipal)

        SAnalitica = New ContabilidadeAnaliticaService

        Dim VService As New ValidacaoService
        Dim PALService As New PlanoAnaliticoService
        ' _AnoLetivo must be set before this call; it also picks the level loader and the classes
        ' and subjects loaded below.
        _EscolaUsaAplicacaoAlunos = PALService.VerConfiguracaoCentroCustosEmOutrasAplicacoes(IdEscola, _AnoLetivo, True)


        If PBar IsNot Nothing Then PBar.SetMinMaxProgressBar(1, 100)
        If PBar IsNot Nothing Then PBar.ReportProgress(1, "", "A verificar dados...(1)")

        ' Only the years of the start and end dates are checked, and any hit adds a single general
        ' error rather than one per entry.
        Dim ValInvalidos As List(Of DTOValidadorDadosGerais) = VService.CheckLancamentosAnaliticaInvalidos(DataInicio.Year, DataFim.Year)
        If ValInvalidos.Count > 0 Then
            Dim Err As New DALDTOs.DTOErrosAnalitica
            Err.Descricao = "Existem lançamentos inválidos da analitica. Execute o validador POC (Lançamentos Inválidos)"
            ListaErrosAnalitica.Add(Err)
        End If

        'Obter os dados da analitica
        If PBar IsNot Nothing Then PBar.ReportProgress(5, "", "A carregar dados...")
        ' Every section below reads this same list, so a row can appear in the checks of more than
        ' one activity.
        Dim DadosAnaliticaDiretos As List(Of DTOAnalitica.Linha) = GetAnaliticaParaCustosDiretos(DataInicio, DataFim, IdEscola)

        If PBar IsNot Nothing Then PBar.ReportProgress(10, "", "A verificar dados...(2)")

        Dim LinhasTurmasErro As New HashSet(Of String)
        Dim LinhasDisciplinasErro As New HashSet(Of String)
        For Each RAnalitica As DTOAnalitica.Linha In DadosAnaliticaDiretos
            ' Teaching rows (activity 91) with a cost but no classes are flagged, unless the
            ' level-5 code ends in "4", which marks charges.
            If RAnalitica.ListaTurmasSel.Count = 0 AndAlso RAnalitica.Custo <> 0 AndAlso RAnalitica.CodNivel1 = AtividadePrincipalEnsino AndAlso
               Right(RAnalitica.CodNivel5, 1) <> "4" Then
                'SE não existirem turmas selecionadas na analitica, ó mostrar alerta no fim se esta for da ATividade Principal de Ensino e o nível 5 não seja Encargos
                Dim ChaveErro As String = RAnalitica.CodNivel5 & "#" & RAnalitica.NumeroLancamento & "#" & RAnalitica.Custo
                If Not LinhasTurmasErro.Contains(ChaveErro) Then
                    Dim ErrLin As New DALDTOs.DTOErrosAnalitica
                    ErrLin.Descricao = "Não há turmas atribuidas no registo analitica ContaPOC " & RAnalitica.CodNivel5 & ", nº de lançamento " & RAnalitica.NumeroLancamento & ", no valor de " & RAnalitica.Custo.ToString("0.000")
                    ListaErrosAnalitica.Add(ErrLin)
                    LinhasTurmasErro.Add(ChaveErro)
                End If
            End If

            If RAnalitica.ListaDisciplinasSel.Count = 0 AndAlso RAnalitica.Custo <> 0 AndAlso RAnalitica.CodNivel1 = AtividadePrincipalEnsino AndAlso
               Right(RAnalitica.CodNivel5, 1) <> "4" Then
                'SE não existirem disciplinas selecionadas na analitica, ó mostrar alerta no fim se esta for da ATividade Principal de Ensino e o nível 5 não seja Encargos
                Dim ChaveErro As String = RAnalitica.CodNivel5 & "#" & RAnalitica.NumeroLancamento & "#" & RAnalitica.Custo
                ' Subjects use their own key set, so a row lacking both classes and subjects gets
                ' two messages.
                If Not LinhasDisciplinasErro.Contains(ChaveErro) Then
                    Dim ErrLin As New DALDTOs.DTOErrosAnalitica
                    ErrLin.Descricao = "Não há disciplinas atribuidas no registo analitica ContaPOC " & RAnalitica.CodNivel5 & ", nº de lançamento " & RAnalitica.NumeroLancamento & ", no valor de " & RAnalitica.Custo.ToString("0.000")
                    ListaErrosAnalitica.Add(ErrLin)
                    LinhasDisciplinasErro.Add(ChaveErro)
                End If
            End If
        Next

        If PBar IsNot Nothing Then PBar.ReportProgress(15, "", "A carregar turmas e disciplinas...")

        'OBTER LINHAS DE CUSTOS DIRETOS ATIVIDADE PRINCIPAL DE ENSINO
        Dim TService As New TurmasDisciplinasService(True)
        Dim DcAno As Dictionary(Of Integer, String) = TService.DaDicionarioAnosEscolares()

        'Obter os dados da disciplinas e turmas do ano letivo
        DadosTurmasDisc = TService.GetDisciplinasTurmasAlunos(_AnoLetivo, TemGalmelioAlunos, TemGalmelioProfissional, TemGalmelioRecorrente, TemEFA, False)


        If PBar IsNot Nothing Then PBar.ReportProgress(20, "", "A carregar centros de custos...")

        ' Levels are cleared so data from a previous run is not carried into this one.
        DadosNivel1 = Nothing
        DadosNivel2 = Nothing
        DadosNivel3 = Nothing
        DadosNivel4 = Nothing
        DadosNivel5 = Nothing
        ' From 2019 a different level loader is used, and SASE charges are moved from level 4 to
        ' level 3.
        If _AnoLetivo >= 2019 Then
            SAnalitica.CarregaDadosNiveis_2019(_AnoLetivo, DadosNivel1, DadosNivel2, DadosNivel3, DadosNivel4, DadosNivel5, TemGalmelioAlunos, TemGalmelioProfissional, TemEFA, TemRecorrente)

            'ENCARGOS SASE (CTR 99 DO POC CALSSICO PARA O CTR 95 DO NOVO POC)
            Dim ListaEncargosSase As List(Of InfoNivel) = DadosNivel4.FindAll(Function(x) x.CodigoConta.StartsWith("95"))
            ' All level-3 entries starting with "95" are replaced by the level-4 ones; if level 4
            ' has none, level 3 ends up with no "95" entries.
            DadosNivel3.RemoveAll(Function(x) x.CodigoConta.StartsWith("95"))
            DadosNivel3.AddRange(ListaEncargosSase)

        Else
            SAnalitica.CarregaDadosNiveis(_AnoLetivo, DadosNivel1, DadosNivel2, DadosNivel3, DadosNivel4, DadosNivel5, TemGalmelioAlunos, TemGalmelioProfissional, TemEFA, TemRecorrente)
        End If

        'OBTER LINHAS DE CUSTOS DIRETOS DE APOIO AUXILIAR
        If PBar IsNot Nothing Then PBar.ReportProgress(25, "", "A carregar dados (Apoio Aux.)...")
        Dim ResultadoApoioAux As InfoLinhaPrincipal = GetResumoApoioUtentesAtivadadesAuxiliares(DadosAnaliticaDiretos)

        'OBTER LINHAS DE CUSTOS DIRETOS DE APOIO UTENTES
        If PBar IsNot Nothing Then PBar.ReportProgress(30, "", "A carregar dados (Apoio utentes)...")
        Dim ResultadoApoioUtentes As InfoLinhaPrincipal = GetResumoApoioUtentesAtivadadesApoioUtentes(DadosAnaliticaDiretos)

        'OBTER LINHAS DE CUSTOS DIRETOS DE ATIVIDADE SOCIO EDUCATIVO
        If PBar IsNot Nothing Then PBar.ReportProgress(35, "", "A carregar dados (ASE)...")
        Dim ResultadoAse As InfoLinhaPrincipal = GetResumoASE(DadosAnaliticaDiretos)

        'OBTER LINHAS DE CUSTOS DIRETOS DE PROJETOS E OUTRAS ATIVIDADES
        If PBar IsNot Nothing Then PBar.ReportProgress(40, "", "A carregar dados (Outras Atividades)...")
        Dim ResultadoProjectos As InfoLinhaPrincipal = GetResumoProjectosOutraAtividades(DadosAnaliticaDiretos)


        'OBTER LINHAS DE CUSTOS DIRETOS CUSTOS NÃO IMPUTADOS
        If PBar IsNot Nothing Then PBar.ReportProgress(45, "", "A carregar dados (Custos não imputados)...")
        Dim ResultadoNImputados As InfoLinhaPrincipal = GetResumoCustosNaoImputados(DadosAnaliticaDiretos)


        'OBTER LINHAS DE CUSTOS DIRETOS ENSINO
        If PBar IsNot Nothing Then PBar.ReportProgress(50, "", "A carregar dados... (Ensino)")
        ' Teaching is computed last but added first, so LinhasPrincipais always holds teaching,
        ' auxiliary support, user support, ASE, projects and unallocated costs, in that order.
        Dim ResultadoEnsino As InfoLinhaPrincipal = GetResumoAtividadePrincipalEnsino(DadosAnaliticaDiretos, DcAno)

        LinhasPrincipais.Add(ResultadoEnsino)
        LinhasPrincipais.Add(ResultadoApoioAux)
        LinhasPrincipais.Add(ResultadoApoioUtentes)
        LinhasPrincipais.Add(ResultadoAse)
        LinhasPrincipais.Add(ResultadoProjectos)
        LinhasPrincipais.Add(ResultadoNImputados)


        'FAZER O ACERTO DE ARREDONDAMENTOS AO CUSTO INDIRETO PARA TODAS AS LIHNHAS, PARA QUE O TOTAL DE LINHAS DIRTAS = TOTAL LINHAS INDIRETAS
        FazAcertoArredondamentosFinal(ResultadoEnsino, ResultadoApoioAux, ResultadoApoioUtentes, ResultadoAse, ResultadoProjectos, ResultadoNImputados)


        'CALCULAR CUSTOS INDIRETOS E ADICIONÁ-LOS SEPARADAMENTE A CADA LINHA
        'Aplicar custos indiretos de Apoio Auxiliar(941)
        If PBar IsNot Nothing Then PBar.ReportProgress(55, "", "A carregar dados (custos indiretos 941)...")
        ' Indirect passes run only after the direct-cost rounding adjustment, always in the order
        ' 941, 942, 95, 96, 99, each applied to all six lines.
        ProcessaCustosIndiretos(ResultadoEnsino, ResultadoApoioAux, ResultadoApoioUtentes, ResultadoAse, ResultadoProjectos, ResultadoNImputados, 941)

        'Aplicar custos indiretos de Apoio Utentes (942)
        If PBar IsNot Nothing Then PBar.ReportProgress(60, "", "A carregar dados (custos indiretos 942)...")
        ProcessaCustosIndiretos(ResultadoEnsino, ResultadoApoioAux, ResultadoApoioUtentes, ResultadoAse, ResultadoProjectos, ResultadoNImputados, 942)

        'Aplicar custos indiretos de ASE (95)
        If PBar IsNot Nothing Then PBar.ReportProgress(65, "", "A carregar dados (custos indiretos 95)...")
        ProcessaCustosIndiretos(ResultadoEnsino, ResultadoApoioAux, ResultadoApoioUtentes, ResultadoAse, ResultadoProjectos, ResultadoNImputados, 95)

        'Aplicar custos indiretos de Projetos (96)
        If PBar IsNot Nothing Then PBar.ReportProgress(70, "", "A carregar dados (custos indiretos 96)...")
        ProcessaCustosIndiretos(ResultadoEnsino, ResultadoApoioAux, ResultadoApoioUtentes, ResultadoAse, ResultadoProjectos, ResultadoNImputados, 96)

        'Aplicar custos indiretos não imputados (99)
        If PBar IsNot Nothing Then PBar.ReportProgress(75, "", "A carregar dados (custos indiretos 99)...")
        ProcessaCustosIndiretos(ResultadoEnsino, ResultadoApoioAux, ResultadoApoioUtentes, ResultadoAse, ResultadoProjectos, ResultadoNImputados, 99)

        ' A final rounding adjustment on indirect costs runs once, after all five passes.
        FazAcertoArredondamentosCI_Final(ResultadoEnsino, ResultadoApoioAux, ResultadoApoioUtentes, ResultadoAse, ResultadoProjectos, ResultadoNImputados)

        If PBar IsNot Nothing Then PBar.ReportProgress(80, "", "A verificar dados...(3)")


        'verificar quais as linhas analiticas que ficaram de fora do mapa.
        'itens que se faz: obter o total de cada uma das situações possiveis nas contas (Ensino, Apoio aux,Apoio utente, ASE e projetos) ver o somatório da conta e ver se coincide,caso contrario é devido a coluna turmas ou disciplinas ou níveis não selecionados.
        'fazer o total dos custos imputados e não imputados, verificando se a soma ta igual ao total de custos nas linhas diretas selecionadas
        'verificação da coluna turmas com alguns dados selecionados em termos de nível distribuição 
        ListaErrosAnalitica.AddRange(VerificaContasQueNaoSeEnquadram(AtividadePrincipalEnsino, DadosAnaliticaDiretos, ResultadoEnsino))
        ' These checks run after indirect distribution, once per activity code, against the line
        ' built for that activity.
        ListaErrosAnalitica.AddRange(VerificaContasQueNaoSeEnquadram(AtividadeApoioAlunos, DadosAnaliticaDiretos, ResultadoApoioAux))
        ListaErrosAnalitica.AddRange(VerificaContasQueNaoSeEnquadram(AtividadeApoioUtentes, DadosAnaliticaDiretos, ResultadoApoioUtentes))
        ListaErrosAnalitica.AddRange(VerificaContasQueNaoSeEnquadram(AtividadeSase, DadosAnaliticaDiretos, ResultadoAse))
        ListaErrosAnalitica.AddRange(VerificaContasQueNaoSeEnquadram(AtividadeProjetos, DadosAnaliticaDiretos, ResultadoProjectos))
        ListaErrosAnalitica.AddRange(VerificaContasQueNaoSeEnquadram(AtividadeCustosNaoImputados, DadosAnaliticaDiretos, ResultadoNImputados))


        If PBar IsNot Nothing Then PBar.ReportProgress(85, "", "A calcular totais de custo indireto...")

        ' Totals are computed after the coverage checks, so those checks see the lines before
        ' totals are filled in.
        CalculaTotais_CustoDireto_Indireto(LinhasPrincipais)

        If PBar IsNot Nothing Then PBar.ReportProgress(90, "", "A verificar dados...(4)")

        'Vericar se as linhas em que foi feito algum arredondamento
        Dim LstErrosArredondamento As New List(Of DALDTOs.DTOErrosAnalitica)
        LstErrosArredondamento.AddRange(ComparaErros(AtividadePrincipalEnsino, DadosAnaliticaDiretos, ResultadoEnsino))
        LstErrosArredondamento.AddRange(ComparaErros(AtividadeApoioAlunos, DadosAnaliticaDiretos, ResultadoApoioAux))
        LstErrosArredondamento.AddRange(ComparaErros(AtividadeApoioUtentes, DadosAnaliticaDiretos, ResultadoApoioUtentes))
        LstErrosArredondamento.AddRange(ComparaErros(AtividadeSase, DadosAnaliticaDiretos, ResultadoAse))
        LstErrosArredondamento.AddRange(ComparaErros(AtividadeProjetos, DadosAnaliticaDiretos, ResultadoProjectos))
        LstErrosArredondamento.AddRange(ComparaErros(AtividadeCustosNaoImputados, DadosAnaliticaDiretos, ResultadoNImputados))

        ' Rounding errors go to the front of the list, so deduplication keeps them ahead of other
        ' errors with the same key.
        ListaErrosAnalitica.InsertRange(0, LstErrosArredondamento)

        ' The returned object does not carry the errors; they remain in ListaErrosAnalitica.
        Dim DadosRetorno As New GrupoDados(DataInicio, DataFim, LinhasPrincipais, _AnoLetivo)
        ' Errors with the same description, type, record type and record key collapse to the first
        ' one.
        ListaErrosAnalitica = ListaErrosAnalitica.GroupBy(Function(x) x.Descricao & "_" & x.TipoErro & "_" & x.Analitica.TipoRegisto & "_" & x.Analitica.PkTipoRegisto).Select(Function(y) y.First()).ToList()
        If PBar IsNot Nothing Then PBar.ReportProgress(100, "", "")
        Return DadosRetorno

    End Function


#End Region

End Class
End Namespace
