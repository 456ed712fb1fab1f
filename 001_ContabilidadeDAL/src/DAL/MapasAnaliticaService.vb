' Prepares data for analytic (group 9) accounting maps by reading the yearly posting tables of one
' school. The constructor fixes the school year, and that year drives the indirect-cost code
' dictionary and the analytic code list. Group 9 opening-balance postings become analytic lines
' carrying their level codes, amount, and class and discipline selections. A second query returns
' all group 9 postings with their source keys. A separate check collects the analytic record keys
' tied to cancelled or cancelling encargo postings. Each posting query reads one year's table,
' chosen by the year of its start date, so ranges that span years must be split per year.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports Galmelio.MOD.i9ContabExtensions
Imports GalmelioDal
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DAL
Imports ContabilidadeDAL.BLL
Imports ContabilidadeDAL.SubSonicHelper
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports Galmelio.MOD.ExcelXmlWriter
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports GalmelioDal.Tesouraria
Imports Galmelio.MOD.i9Cont.Documentos
Imports ContabilidadeDAL.SAFacturacao
Imports ContabilidadeDAL.DAL.DadosIniciais
Imports ContabilidadeDAL.DALDTOs.DTOPlanoContas
Imports ContabilidadeDAL.DAL.Ficheiro_CP_FC
Imports ContabilidadeDAL.DALDTOs.Estruturas.Contrucao_Plano
Imports ContabilidadeDAL.DAL.SNC
Imports ContabilidadeDAL.DALDTOs.PcASNC


Namespace DAL
    Partial Public Class MapasAnaliticaService

#Region "Erros"

        Private DadosNivel1 As List(Of ContabilidadeAnaliticaService.InfoNivel)
        Private DadosNivel2 As List(Of ContabilidadeAnaliticaService.InfoNivel)
        Private DadosNivel3 As List(Of ContabilidadeAnaliticaService.InfoNivel)
        Private DadosNivel4 As List(Of ContabilidadeAnaliticaService.InfoNivel)
        Private DadosNivel5 As List(Of ContabilidadeAnaliticaService.InfoNivel)
        Private DadosTurmasDisc As DTOTurmasDisciplinas

        ''' <summary>
        ''' Its field initializer runs before the constructor body, so the constructor can already
        ''' read the school dictionary from it.
        ''' </summary>
        Private SAnalitica As New ContabilidadeAnaliticaService
        ''' <summary>Chave é o CustoIndireto e  o Valor é a Descrição </summary>
        ''' <remarks></remarks>
        Private DcCodigoCustoIndireto As New Dictionary(Of Integer, String)
        ''' <summary>
        ''' GetErros hands out this same list instance, so callers see later additions and can
        ''' change its contents.
        ''' </summary>
        Private ListaErrosAnalitica As New List(Of DTOErrosAnalitica)

        Public Function GetErros() As List(Of DTOErrosAnalitica)
            Return ListaErrosAnalitica
        End Function

        ''' <summary>Chave é o CustoIndireto e  o Valor é a Descrição </summary>
        ''' <remarks></remarks>
        Shared Function GetDcCodigoCustoIndireto(AnoLetivo As Integer) As Dictionary(Of Integer, String)
            ' A new dictionary is built on every call, so each instance and caller gets its own
            ' copy. Dictionary.Add throws on a duplicate key, so a code may appear only once in
            ' each branch.
            Dim Dc As New Dictionary(Of Integer, String)
            'Apoios ao Utente + Ação Social Escolar
            Dc.Add(94101, "Apoio ao Utentes Aux. - Direção")
            Dc.Add(94102, "Apoio ao Utentes Aux. - Serv. Da Adm Escolar")
            Dc.Add(94103, "Apoio ao Utentes Aux. - Serv. Limpeza")
            Dc.Add(94104, "Apoio ao Utentes Aux. - Serv. Manutençao")
            Dc.Add(94105, "Apoio ao Utentes Aux. - Serv. Vigilância")
            Dc.Add(94106, "Apoio ao Utentes Aux. - Instalações Desportivas")
            Dc.Add(94199, "Apoio ao Utentes Aux. - Custos Ativ. Auxiliares")
            'Apoios Utentes
            Dc.Add(94201, "Apoio ao Utentes - Bufete")
            Dc.Add(94202, "Apoio ao Utentes - Refeitório")
            Dc.Add(94203, "Apoio ao Utentes - Papelaria")
            Dc.Add(94204, "Apoio ao Utentes - Biblioteca")
            Dc.Add(94205, "Apoio ao Utentes - Reprografia")
            Dc.Add(94206, "Apoio ao Utentes - Orientação")
            Dc.Add(94207, "Apoio ao Utentes - Apoio Educativo")
            Dc.Add(94208, "Apoio ao Utentes - Enfermagem")
            Dc.Add(94209, "Apoio ao Utentes - Assoc. Pais e EE")
            Dc.Add(94210, "Apoio ao Utentes - Assoc. Estudantes")
            Dc.Add(94211, "Apoio ao Utentes - Apoio ao Aluno")
            Dc.Add(94299, "Apoio ao Utentes - Apoio aos Utentes")

            ' From school year 2018 the ASE codes have six digits, e.g. 951019 instead of 95101.
            ' Only one of the two sets is ever loaded, so an older code looked up for a 2018 year
            ' is not found.
            If AnoLetivo >= 2018 Then
                Dc.Add(951019, "ASE - Auxílios Económicos")
                Dc.Add(951029, "ASE - Refeitório")
                Dc.Add(951031, "ASE - Bufete utilização de lucros")
                Dc.Add(951039, "ASE - Bufete outros custos")
                Dc.Add(951041, "ASE - Papelaria utilização de lucros")
                Dc.Add(951049, "ASE - Papelaria outros custos")
                Dc.Add(951059, "ASE - Transportes Escolares")
                Dc.Add(951069, "ASE - Seguro Escolar")
                Dc.Add(951079, "ASE - Leite Escolar")
            Else
                Dc.Add(95101, "ASE - Aux. Económicos")
                Dc.Add(95102, "ASE - Refeitório")
                Dc.Add(95103, "ASE - Bufete")
                Dc.Add(95104, "ASE - Papelaria")
                Dc.Add(95105, "ASE - Transportes")
                Dc.Add(95106, "ASE - Seguro")
                Dc.Add(95107, "ASE - Leite")
            End If

            'Projetos + Outras Actividades
            Dc.Add(96101, "Custos Proj. outras Ativ. - Desporto")
            Dc.Add(96102, "Custos Proj. outras Ativ. - Área de Saúde")
            Dc.Add(96103, "Custos Proj. outras Ativ. - Ativ. Culturais")
            Dc.Add(96104, "Custos Proj. outras Ativ. - Ativ. Desportivas")
            Dc.Add(96105, "Custos Proj. outras Ativ. - Área do Ambiente")
            Dc.Add(96106, "Custos Proj. outras Ativ. - Área TIC")
            Dc.Add(96107, "Custos Proj. outras Ativ. - Área intercâmbio Portugal")
            Dc.Add(96108, "Custos Proj. outras Ativ. - Área intercâmbio estrangeiro")

            ' Code 96109 is present only for school years 2016 and later; for 2015 the dictionary
            ' has no such key.
            If AnoLetivo >= 2016 Then
                Dc.Add(96109, "Custos Proj. outras Ativ. - Orçamento participativo")
            End If

            Dc.Add(96199, "Custos Proj. outras Ativ. - Outros não identificados")

            'Não Identificado
            Dc.Add(9911, "Custos não imputados - Ensino português no estrangeiro")

            ' Code 9911 is common to all years, but the "Outros" code depends on the year: 9919
            ' from 2018, and 9912 before that.
            If AnoLetivo >= 2018 Then
                Dc.Add(9919, "Custos não imputados - Outros")
            Else 'Até 2017
                Dc.Add(9912, "Custos não imputados - Outros")
            End If

            Return Dc
        End Function

        ''' <summary>
        ''' Must run before GetCentroCustosSaldosIniciais, which reads _AnoLetivo to load the
        ''' analytic codes. The year-specific dictionary replaces the empty one created by the field
        ''' initializer.
        ''' </summary>
        Public Sub New(AnoLetivo As Integer)
            _AnoLetivo = AnoLetivo
            DcCodigoCustoIndireto = GetDcCodigoCustoIndireto(AnoLetivo)
            _DcIdsEscolas = SAnalitica.DevDcIdsEscolas
        End Sub


#End Region

#Region "Saldos Iniciais Grupo 9  Dc_PkSaldoInicial/Linha"

        'Alterara já que GREG-3894 - Contab - Saldos Iniciais - A modalidade da V2 não é obrigatório- Só para escola que usam Dimesão Analitica
        ''' <summary>Retorna numa datatable todos os Lançamentos de Grupo 9 dos saldos iniciais da analítica, com PK_LancamentoPOC, NumeroLancamento, DataLancamento, ContaPOC, Saldo (SI) e PK_AnaliticaSInic.
        ''' Estes lançamentos são filtrados pelas Data_Inicial e Data_Final e pela escola</summary>
        ''' <param name="DataInicial"></param>
        ''' <param name="DataFinal"></param>
        ''' <param name="IdEscola"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetDadosLancamentosSaldosIniciais(ByVal DataInicial As Date, ByVal DataFinal As Date, IdEscola As Integer) As DataTable
            ' Used only to build the date range condition of the WHERE clause.
            Dim sUtil As New UtilService

            'Vai buscar as contas de grupo 9 e as analíticas
            Dim TabLanc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(DataInicial.Year)
            'Já irão ser verificados
            If Not UtilService.VerificaExisteTabela(TabLanc._NomeTabela) Then
                ' A year without a posting table yields an empty DataTable with no columns instead
                ' of an error.
                Return New DataTable
            End If

            Dim sSQL As String = "SELECT " &
                                 TabLanc._NomeTabelaPCampos & "PK_LancamentoPOC, " &
                                 TabLanc._NomeTabelaPCampos & "NumeroLancamento, " &
                                 TabLanc._NomeTabelaPCampos & "DataLancamento, " &
                                 TabLanc._NomeTabelaPCampos & "ContaPOC,"

            ' SI is debit minus credit, e.g. debit 100 and credit 30 give 70, while a credit-only
            ' posting gives a negative value.
            sSQL &= TabLanc._NomeTabelaPCampos & "ValorDebito - " & TabLanc._NomeTabelaPCampos & "ValorCredito AS SI, " &
                    "D_AnaliticaSInic.PK_AnaliticaSInic "

            sSQL &= "FROM " & TabLanc._NomeTabela & " INNER JOIN D_AnaliticaSInic "
            ' The opening-balance record is joined to its debit posting and must also share the
            ' economic year. A record from another year with the same posting key is therefore not
            ' paired.
            sSQL &= "ON D_AnaliticaSInic.FK_LancamentoPOCDeb = " & TabLanc._NomeTabelaPCampos & "PK_LancamentoPOC " &
                     "AND " & D_AnaliticaSInic.AnoEconomicoColumn.QualifiedName &
                    "=" & TabLanc._NomeTabelaPCampos & "AnoEconomico "
            ' Postings that are themselves cancellations of another posting are left out.
            sSQL &= "WHERE " & TabLanc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL "
            sSQL &= "AND " & sUtil.SQLIsBetween(TabLanc._NomeTabelaPCampos & "DataLancamento", DataInicial, DataFinal) & " "
            ' Only postings whose type code equals the short name of the V2 analytic
            ' opening-balance origin are kept, passed as a parameter.
            sSQL &= "AND " & TabLanc._NomeTabelaPCampos & "CodigoTipoLancamento=@OrigemLancamento "
            ' The first character of the account must be 9, which restricts results to group 9
            ' accounts of the given school.
            sSQL &= "AND " & TabLanc._NomeTabelaPCampos & "FK_Escola=@IdEscola AND LEFT(" & TabLanc._NomeTabelaPCampos & "ContaPOC,1)='9' "

            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL,
                                                       SQL.Parameter("OrigemLancamento", OrigemLancamento.SALDOSINICIASV2ANALITICA.NomeReduzido),
                                                       SQL.Parameter("IdEscola", IdEscola))
            ' dt is handed over with the year and the same origin code. The call's result is not
            ' used, so any pruning of cancelled postings happens on dt itself before it is
            ' returned.
            UtilsSNCService.RemovePksAnulacoesFromDataTable(dt, DataInicial.Year, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CodigoLancamento, OrigemLancamento.SALDOSINICIASV2ANALITICA.NomeReduzido, "")

            Return dt
        End Function

        ''' <summary>
        ''' Turns each group 9 opening-balance posting whose account is a known level-5 code into an
        ''' analytic line. The line carries levels 1, 4 and 5, the SI amount as cost, and the
        ''' opening-balance record key. It also gets any class and discipline selections loaded for
        ''' that key.
        ''' </summary>
        Private Function GetCentroCustosSaldosIniciais(ByVal DataInicial As Date, ByVal DataFinal As Date, IdEscola As Integer) As List(Of DTOAnalitica.Linha)
            Dim sUtil As New UtilService
            Dim sSaldosIniciaisV2 As New SaldosIniciaisServiceV2
            Dim listaT As New List(Of DTOAnalitica.Linha)

            'Vai buscar os codigos
            Dim ListaCodAnalitica As IEnumerable(Of DTODadosAnalitica) = DadosAnaliticaService.GetListaDadosAnaliticaCodigoTodos(Me._AnoLetivo)
            Dim DcNivel5Dados As New Dictionary(Of String, DTODadosAnalitica)
            For Each Linha As DTODadosAnalitica In ListaCodAnalitica
                ' Only the first row for each level-5 code is kept, so later duplicates never
                ' supply their level 1 and level 4 values.
                If Not DcNivel5Dados.ContainsKey(Linha.CodNivel5) Then
                    DcNivel5Dados.Add(Linha.CodNivel5, Linha)
                End If
            Next

            'Vem o lançamento de todas as contas 9.9.....sem Uso
            Dim dt As New DataTable

            ' A multi-year range is split because each year has its own table. Example: September
            ' of year one to June of year three gives September to 31 December, the whole middle
            ' year, then 1 January to the final date.
            If Not DataInicial.Year = DataFinal.Year Then
                dt = GetDadosLancamentosSaldosIniciais(DataInicial, New Date(DataInicial.Year, 12, 31), IdEscola)
                For ano As Integer = DataInicial.Year + 1 To DataFinal.Year - 1
                    ' Each year's rows are merged into the table returned for the first year.
                    dt.Merge(GetDadosLancamentosSaldosIniciais(New Date(ano, 1, 1), New Date(ano, 12, 31), IdEscola))
                Next
                dt.Merge(GetDadosLancamentosSaldosIniciais(New Date(DataFinal.Year, 1, 1), DataFinal, IdEscola))
            Else
                dt = GetDadosLancamentosSaldosIniciais(DataInicial, DataFinal, IdEscola)
            End If


            ' Distinct opening-balance record keys let classes and disciplines be loaded with one
            ' call each instead of once per row.
            Dim lista As List(Of Integer) = CType(dt.Distinct(D_AnaliticaSInic.Columns.PK_AnaliticaSInic), IEnumerable(Of Integer)).ToList
            Dim DcTurmas As Dictionary(Of Int32, List(Of DTOTurmas)) = sSaldosIniciaisV2.CarregaDcTurmasAnalitica(lista)
            Dim DcDisciplinas As Dictionary(Of Int32, List(Of DTODisciplina)) = sSaldosIniciaisV2.CarregaDcDisciplinasAnalitica(lista)

            'Para cada lançamento ( a soma entre o Codigo_PK da Tabela D_AnaliticaSinic e a conta Analitica
            For Each Linha As DataRow In dt.Sort("NumeroLancamento", False).ToTable.Rows
                'Cria uma estrutura  com a conta analtica
                Dim Nivel5 As String = DataRows.Try(Linha, "ContaPOC", "")
                ' A posting whose account is not in the year's code list produces no line and is
                ' skipped without any error entry.
                If Not DcNivel5Dados.ContainsKey(Nivel5) Then
                    Continue For
                End If

                ' Falls back to 0 when the value cannot be read; that key then matches no class or
                ' discipline entry unless one was loaded for 0.
                Dim pkSi As Integer = Linha.Try(D_AnaliticaSInic.Columns.PK_AnaliticaSInic, 0)

                Dim infoSI As New DTOAnalitica.Linha
                Dim NovaLinha = DcNivel5Dados(Nivel5)
                infoSI.CodNivel1 = NovaLinha.CodNivel1
                infoSI.CodNivel4 = NovaLinha.CodNivel4
                infoSI.CodNivel5 = Nivel5
                infoSI.Custo = DataRows.Try(Of Double)(Linha, "SI", 0)
                ' The analytic account is the level-5 code itself.
                infoSI.ContaAnalitica = infoSI.CodNivel5
                ' Marks the line as coming from analytic opening balances so it can be told apart
                ' from other sources.
                infoSI.TipoRegisto = ContabilidadeAnaliticaService.IdentificadorTabela.IdSaldosIniciaisAnalitica
                infoSI.PkTipoRegisto = pkSi
                infoSI.NumeroLancamento = Linha.Try("NumeroLancamento", 0)

                ' A line with no loaded disciplines or classes keeps whatever default list the DTO
                ' starts with.
                If DcDisciplinas.ContainsKey(pkSi) Then
                    infoSI.ListaDisciplinasSel = DcDisciplinas(pkSi)
                End If
                'Turmas
                If DcTurmas.ContainsKey(pkSi) Then
                    infoSI.ListaTurmasSel = DcTurmas(pkSi)
                End If
                listaT.Add(infoSI)
            Next
            Return listaT

        End Function


#End Region

#Region "Quando atinge PartidaDobrada:Verifica Encargos com mesma pk_Analitica"


        ''' <summary>
        ''' Returns the analytic record keys for encargo postings of the given economic year that
        ''' are either a cancellation or the posting being cancelled. Only analytic records with an
        ''' encargo, and zero in the other three source keys, are considered.
        ''' </summary>
        Public Function GetDcPkAnaliticaInvalidos(AnoEconomico As Integer) As HashSet(Of Int32)

            Dim TabLanc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

            ' Verifica se trabalha com Analitica, não é nada de analitica pode ser SASE
            ' Prcura Analitica com fonte diferente de Não Facturação(e etc)
            If Not UtilService.VerificaExisteTabela(TabLanc._NomeTabela) Then
                ' When the year has no posting table, there is nothing to check and an empty set
                ' is returned.
                Return New HashSet(Of Int32)
            End If

            'Tabela Analitica, Devolve Fk_Lancamento
            Dim sSql As String = "SELECT " & D_Analitica.Columns.PK_Analitica & "," & D_Analitica.Columns.FK_LancamentoPOC & " FROM " & DALContab.Tables.D_Analitica & " "
            ' The encargo must be positive, and the two SASE keys and the stock-balance key must
            ' all be zero.
            sSql &= "WHERE " & D_Analitica.Fk_EncargoColumn.QualifiedName & " > 0 AND " &
                D_Analitica.Fk_EncargoSASEColumn.QualifiedName & " = 0 AND " &
                D_Analitica.Fk_BalancoSASEColumn.QualifiedName & " = 0 "
            sSql &= "AND " & D_Analitica.Fk_BalancoExistenciasColumn.QualifiedName & "=0 "
            sSql &= "AND " & D_Analitica.AnoColumn.QualifiedName & "=@AnoEconomico "

            Dim dtPKAnalitica As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSql, SQL.Parameter("AnoEconomico", AnoEconomico))

            If dtPKAnalitica.Rows.Count = 0 Then
                Return New HashSet(Of Int32)
            End If

            ' Analytic keys are grouped by posting key because one posting can carry several
            ' analytic records.
            Dim DcPkAnalitica As New Dictionary(Of Integer, List(Of Integer))
            For Each Linha As DataRow In dtPKAnalitica.Rows
                Dim PkAnalitica As Integer = Linha.Try(D_Analitica.Columns.PK_Analitica, 0)
                Dim FK_Lancamento As Integer = Linha.Try(D_Analitica.Columns.FK_LancamentoPOC, 0)
                If Not DcPkAnalitica.ContainsKey(FK_Lancamento) Then
                    DcPkAnalitica.Add(FK_Lancamento, New List(Of Integer))
                End If
                DcPkAnalitica(FK_Lancamento).Add(PkAnalitica)
            Next

            'Tabela Lançamentos, Devolve Fk_Lancamento
            sSql = "SELECT " & TabLanc._NomeTabelaPCampos & "PK_LancamentoPOC," & TabLanc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC FROM " & TabLanc._NomeTabela & " "
            ' Only cancellation postings with an encargo are returned, i.e. those whose
            ' cancelled-posting key is set and non-zero.
            sSql &= "WHERE " & TabLanc._NomeTabelaPCampos & "Fk_Encargo > 0 "
            sSql &= "AND " & TabLanc._NomeTabelaPCampos & "AnoEconomico =@AnoEconomico "
            sSql &= "AND ISNULL(" & TabLanc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC,0)<>0 "

            Dim dtLanc As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSql, SQL.Parameter("AnoEconomico", AnoEconomico))

            Dim DcPksAnaliticaInvalidos As New HashSet(Of Int32)

            ' Both the cancellation and the posting it cancels count. Example: posting 50 cancels
            ' 40, record 7 is on 50, and records 3 and 4 are on 40, giving the set {7, 3, 4}.
            For Each LinhaL As DataRow In dtLanc.Rows
                Dim fk_LancPrincipal As Integer = LinhaL.Try("PK_LancamentoPOC", 0)
                Dim fk_LancAnulado As Integer = LinhaL.Try("AnulacaoDePK_LancamentoPOC", 0)

                'Analíticas do lançamento de anulação
                If DcPkAnalitica.ContainsKey(fk_LancPrincipal) Then
                    Dim listaPk As List(Of Integer) = DcPkAnalitica(fk_LancPrincipal)
                    For Each pkAnalitica As Integer In listaPk
                        ' A record key reached through both postings, or through several
                        ' cancellations, is stored only once.
                        If Not DcPksAnaliticaInvalidos.Contains(pkAnalitica) Then
                            DcPksAnaliticaInvalidos.Add(pkAnalitica)
                        End If
                    Next
                End If
                'Analíticas do lançamento anulado
                If DcPkAnalitica.ContainsKey(fk_LancAnulado) Then
                    Dim listaPk As List(Of Integer) = DcPkAnalitica(fk_LancAnulado)
                    For Each pkAnalitica As Integer In listaPk
                        If Not DcPksAnaliticaInvalidos.Contains(pkAnalitica) Then
                            DcPksAnaliticaInvalidos.Add(pkAnalitica)
                        End If
                    Next
                End If

            Next

            Return DcPksAnaliticaInvalidos
        End Function

#End Region


#Region "GREG-3137 - Contabilidade - Mapas contabilísticos para dimensão analítica -Mal_Estar_Lancamentos"
        ''' <summary>Retorna numa datatable todos os Lançamentos de Grupo 9 não anulados, com PK_LancamentoPOC, DataLancamento, NumeroLancamento, as chaves de origem e o CodigoTipoLancamento.
        ''' Estes lançamentos são filtrados pelas Data_Inicial e Data_Final e pela escola</summary>
        ''' <param name="DataInicial"></param>
        ''' <param name="DataFinal"></param>
        ''' <param name="IdEscola"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetDadosLancamentos(ByVal DataInicial As Date, ByVal DataFinal As Date, IdEscola As Integer) As DataTable
            ' Follows the same single-year table rule as the opening-balance query, with the year
            ' taken from DataInicial.
            Dim sUtil As New UtilService

            'Vai buscar as contas de grupo 9
            Dim TabLanc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(DataInicial.Year)
            'Já irão ser verificados
            If Not UtilService.VerificaExisteTabela(TabLanc._NomeTabela) Then
                Return New DataTable
            End If

            ' Besides key, date and number, it selects the foreign keys of each possible source
            ' record and the posting type code. No amounts are selected.
            Dim sSQL As String = "SELECT " &
                TabLanc._NomeTabelaPCampos & "PK_LancamentoPOC, " &
                TabLanc._NomeTabelaPCampos & "DataLancamento, " &
                TabLanc._NomeTabelaPCampos & "NumeroLancamento, " &
                TabLanc._NomeTabelaPCampos & "FK_POCEAmortizacoes, " &
                TabLanc._NomeTabelaPCampos & "FK_FolhaVencimentos, " &
                TabLanc._NomeTabelaPCampos & "FK_Encargo, "

            sSQL &= TabLanc._NomeTabelaPCampos & "FK_EncargoSASE, " &
                TabLanc._NomeTabelaPCampos & "Fk_BalancoExistencias, " &
                TabLanc._NomeTabelaPCampos & "FK_BalancoValorSASE, " &
                TabLanc._NomeTabelaPCampos & "Fk_AbateBens, " &
                TabLanc._NomeTabelaPCampos & "FK_POCECargaHorVenc, " &
                TabLanc._NomeTabelaPCampos & "CodigoTipoLancamento "

            sSQL &= "FROM " & TabLanc._NomeTabela & " "
            ' Unlike the opening-balance query, there is no posting-type filter, so every group 9
            ' posting of the school in the range is returned.
            sSQL &= "WHERE LEFT(" & TabLanc._NomeTabelaPCampos & "ContaPOC,1)='9' "
            sSQL &= "AND " & TabLanc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL "
            sSQL &= "AND " & sUtil.SQLIsBetween(TabLanc._NomeTabelaPCampos & "DataLancamento", DataInicial, DataFinal) & " "
            sSQL &= "AND " & TabLanc._NomeTabelaPCampos & "FK_Escola = @IdEscola "

            Dim dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IdEscola", IdEscola))

            ' Here the pruning call gets a WHERE condition instead of an origin code, limiting its
            ' search to group 9 accounts. dt is again passed in and returned.
            UtilsSNCService.RemovePksAnulacoesFromDataTable(dt, DataInicial.Year, UtilsSNCService.TiposRegistosParaAnulacao.tipoReg_CondicaoWhere, "", "LEFT(" & TabLanc._NomeTabelaPCampos & "ContaPOC,1)='9' ")

            Return dt
        End Function

#End Region


        ''' <summary>
        ''' School year given to the constructor; it selects the indirect-cost code set and the
        ''' analytic code list.
        ''' </summary>
        Private _AnoLetivo As Integer
        ''' <summary>
        ''' Starts as True, and nothing in this class part changes it.
        ''' </summary>
        Private _EscolaUsaAplicacaoAlunos As Boolean = True

        ''' <summary>
        ''' School data keyed by an integer id, filled once in the constructor from SAnalitica.
        ''' </summary>
        Private _DcIdsEscolas As Dictionary(Of Integer, DTOPOCEEscola)
    End Class

End Namespace
