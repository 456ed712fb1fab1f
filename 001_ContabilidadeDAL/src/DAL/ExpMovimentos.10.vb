' Finds, for one economic year, the accounting entries (NumeroLancamento and date) tied to
' reversals of fund requisitions, uncollected receipts and charges, and reads the fonte de
' financiamento, atividade and classification of a charge. Each "Futuro" method works in three
' steps. It pairs positive-numbered records with their reversal counterparts: by negated number
' for requisitions and receipts, and by FK_EncargoEstornado for charges. It then queries that
' year's lançamentos table for non-annulled entries of the expected type codes, and builds tuples
' of (record PK, NumeroLancamento, formatted date). The single-record variants return the first
' matching entry of the year as a pair of strings, or two empty strings. GetFFAtivClassifEncargos
' memoizes its results in two class-level dictionaries, so each charge is queried at most once.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DAL.MapeadorPOC_Oficial
Imports System.IO
Imports ContabilidadeDAL.DAL.SNC_Conversores
Imports ContabilidadeDAL.DAL.Utils
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports InovarDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class ExpMovimentos

#Region "Estorno Futuro (>= 01/01/2019)"

    ''' <summary>
    ''' Returns one tuple per entry found. The tuple holds the PK of a positive-numbered requisition
    ''' from LpksReq, plus the NumeroLancamento and date of the entry posted against the
    ''' negative-numbered requisition of the same school and year that carries its negated number.
    ''' FolhaCofre chooses which entry type codes are accepted.
    ''' </summary>
    Private Function GetReqFundosEstornadasFuturo(LpksReq As List(Of Integer), Ano As Integer, IDEscola As Integer, FolhaCofre As Boolean) As List(Of Tuple(Of Integer, String, String))
        Dim LRetorno As New List(Of Tuple(Of Integer, String, String))
        ' Appends a -1 placeholder to the caller's list so the IN filter below always has at least
        ' one value; the list passed in is changed by this.
        If LpksReq.Count = 0 Then LpksReq.Add(-1)

        'Obter os NumeroLancamentos e DataHora dos Lançamentos que são Estornos
        '(1) Requisicoes de Fundos Estornadas: NumeroLancamento NEGATIVO
        Dim DictReqFundosEstornadas As New Dictionary(Of Integer, Integer)
        ' Reversal requisitions of this year and school are identified only by a negative
        ' NumeroRequisicao.
        Dim DsReqFundosEstornadas As DataSet = DB.Select(M_RequisicaoFundos.PK_RequisicaoFundosColumn.QualifiedName, M_RequisicaoFundos.NumeroRequisicaoColumn.QualifiedName) _
            .From(M_RequisicaoFundos.Schema).Where(M_RequisicaoFundos.Columns.NumeroRequisicao).IsLessThan(0).And(M_RequisicaoFundos.Columns.AnoEconomico).IsEqualTo(Ano).And(M_RequisicaoFundos.Columns.FK_Escola).IsEqualTo(IDEscola).ExecuteDataSet()

        '(2) LpksReq > 0: Requisições Futuras (reais)
        Dim DsReqFundos As DataSet = DB.Select(M_RequisicaoFundos.PK_RequisicaoFundosColumn.QualifiedName, M_RequisicaoFundos.NumeroRequisicaoColumn.QualifiedName) _
            .From(M_RequisicaoFundos.Schema).Where(M_RequisicaoFundos.Columns.PK_RequisicaoFundos).In(LpksReq).And(M_RequisicaoFundos.Columns.NumeroRequisicao).IsGreaterThan(0).ExecuteDataSet()

        '(2) Associar PK_RequisicaoFundos Futuro com PK_RequisicaoFundos Real (anterior)
        For Each DrEstorno As DataRow In DsReqFundos.Tables(0).Rows
            ' Negates the number so it can be matched against the reversal set; e.g. requisition
            ' 15 becomes -15 and finds the reversal row numbered -15. A missing value gives 0,
            ' which matches no reversal row since those are all below zero.
            Dim NumeroRequisicao As Integer = -1 * DataRows.Try(DrEstorno, "NumeroRequisicao", 0)
            Dim DrReqEstornada = DsReqFundosEstornadas.Tables(0).Select("NumeroRequisicao = " & NumeroRequisicao)
            If Not DrReqEstornada Is Nothing AndAlso DrReqEstornada.Count > 0 Then
                ' Key is the reversal's PK, value the positive requisition's PK. Only the first
                ' matching reversal row is used, and Dictionary.Add throws if two positive
                ' requisitions land on the same reversal PK.
                DictReqFundosEstornadas.Add(DataRows.Try(DrReqEstornada(0), "PK_RequisicaoFundos", 0), DataRows.Try(DrEstorno, "PK_RequisicaoFundos", 0))
            End If
        Next

        ' With no pairs there is nothing to look up, so the lançamentos query is skipped.
        If DictReqFundosEstornadas.Count = 0 Then Return LRetorno

        '(2) Obter o NumLancamento da tabela de lancamentos correspondente ao Ano em referencia (Ano)
        Dim LPKsReqFuturo As List(Of Integer) = DictReqFundosEstornadas.Keys.ToList
        ' The lançamentos table is chosen per year, so entries posted in tables of other years are
        ' not seen.
        Dim TabLancPoc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)
        ' Folha de cofre requisitions are matched only on the FCREQMATE type; the others try
        ' REQMATE first. Both paths exclude annulled entries, i.e. those with
        ' AnulacaoDePK_LancamentoPOC set.
        If FolhaCofre = True Then
            DsReqFundosEstornadas = DB.Select("DISTINCT " & TabLancPoc._NomeTabelaPCampos & "FK_ReqFundosMaterial", _
                                              TabLancPoc._NomeTabelaPCampos & "NumeroLancamento", _
                                              TabLancPoc._NomeTabelaPCampos & "DataLancamento") _
            .From(TabLancPoc._NomeTabela) _
            .Where(TabLancPoc._NomeTabelaPCampos + "[FK_ReqFundosMaterial]").In(LPKsReqFuturo) _
            .And(TabLancPoc._NomeTabelaPCampos + "[AnulacaoDePK_LancamentoPOC]").IsNull() _
            .And(TabLancPoc._NomeTabelaPCampos + "[CodigoTipoLancamento]").IsEqualTo(OrigemLancamento.FCREQMATE.NomeReduzido) _
            .ExecuteDataSet()
        Else
            DsReqFundosEstornadas = DB.Select("DISTINCT " & TabLancPoc._NomeTabelaPCampos & "FK_ReqFundosMaterial", _
                                              TabLancPoc._NomeTabelaPCampos & "NumeroLancamento", _
                                              TabLancPoc._NomeTabelaPCampos & "DataLancamento") _
            .From(TabLancPoc._NomeTabela) _
            .Where(TabLancPoc._NomeTabelaPCampos + "[FK_ReqFundosMaterial]").In(LPKsReqFuturo) _
            .And(TabLancPoc._NomeTabelaPCampos + "[AnulacaoDePK_LancamentoPOC]").IsNull() _
            .And(TabLancPoc._NomeTabelaPCampos + "[CodigoTipoLancamento]").IsEqualTo(OrigemLancamento.REQMATE.NomeReduzido) _
            .ExecuteDataSet()
            ' When no REQMATE entry exists, the query is repeated without a type filter, so any
            ' non-annulled entry linked to the reversal counts.
            If DsReqFundosEstornadas.Tables(0).Rows.Count = 0 Then
                DsReqFundosEstornadas = DB.Select("DISTINCT " & TabLancPoc._NomeTabelaPCampos & "FK_ReqFundosMaterial", _
                                                  TabLancPoc._NomeTabelaPCampos & "NumeroLancamento", _
                                                  TabLancPoc._NomeTabelaPCampos & "DataLancamento") _
                    .From(TabLancPoc._NomeTabela) _
                    .Where(TabLancPoc._NomeTabelaPCampos + "[FK_ReqFundosMaterial]").In(LPKsReqFuturo) _
                    .And(TabLancPoc._NomeTabelaPCampos + "[AnulacaoDePK_LancamentoPOC]").IsNull() _
                    .ExecuteDataSet()
            End If
        End If

        '(3) Montar tuple (pkReqFundosFuturo, NumeroLancamento, DataLancamento)
        For Each PKReqFundosFuturo In DictReqFundosEstornadas.Keys
            ' Rows are found by the reversal PK, and one reversal may yield several entries; each
            ' adds its own tuple.
            Dim DrLancamento() As DataRow = DsReqFundosEstornadas.Tables(0).Select("FK_ReqFundosMaterial = " & PKReqFundosFuturo & "")
            For Each DrLanc In DrLancamento
                Dim NumeroLancamento As String = DataRows.Try(Of String)(DrLanc, "NumeroLancamento", "0")
                ' Missing values fall back to "0" and 1 January 1900 before the date is formatted
                ' with To_ddmmyyyy_ZeroPadded.
                Dim DataLancamento As String = DataRows.Try(Of DateTime)(DrLanc, "DataLancamento", New DateTime(1900, 1, 1)).Date.To_ddmmyyyy_ZeroPadded
                ' The tuple carries the positive requisition PK from the dictionary value, not the
                ' reversal PK used for the lookup.
                LRetorno.Add(Tuple.Create(Of Integer, String, String)(DictReqFundosEstornadas(PKReqFundosFuturo), NumeroLancamento, DataLancamento))
            Next
        Next

        Return LRetorno
    End Function

    ''' <summary>
    ''' For a reversal receipt number (negative), returns the NumeroLancamento and date of the
    ''' year's non-annulled entry for the receipt whose NumeroRecebimento is its absolute value. A
    ''' positive FKFolhaCofre switches to the folha de cofre entry types.
    ''' </summary>
    Private Function GetNumLancamentoOrigemEstornoReceitaNC(Ano As Integer, NumeroReceitaNCEstorno As Integer, Optional FKFolhaCofre As Integer = 0) As Tuple(Of String, String)
        ' Zero or positive numbers are not reversals, so an empty pair is returned without any
        ' query.
        If NumeroReceitaNCEstorno >= 0 Then Return Tuple.Create(Of String, String)("", "")

        Dim DtLancamento As New DataTable
        Dim TabLancPoc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)
        If FKFolhaCofre > 0 Then
            '(1) Receitas com Folha de Cofre
            Dim LTiposLancReceitasCobradas As List(Of String) = New List(Of String) From {
                                                            OrigemLancamento.FCRECCOL5.NomeReduzido,
                                                            OrigemLancamento.FCRECCOL6.NomeReduzido
                                                            }

            Dim SqlString As String
            ' The builder supplies only the SELECT/FROM/JOIN text, and the WHERE clause is
            ' appended by hand so the type-code list can be inlined with BuildIN. The join is on
            ' FK_FolhaCofre, so each receipt sharing that folha joins its entries.
            SqlString = DB.Select(TabLancPoc._NomeTabelaPCampos & "AnoEconomico", TabLancPoc._NomeTabelaPCampos & "NumeroLancamento", TabLancPoc._NomeTabelaPCampos & "DataLancamento") _
                .From(TabLancPoc._NomeTabela) _
                .InnerJoin(Tables.M_ReceitasNaoCobradas, M_ReceitasNaoCobradas.Columns.FK_FolhaCofre, TabLancPoc._NomeTabela, "FK_FolhaCofre").BuildSqlStatement
            ' -1 * NumeroReceitaNCEstorno turns e.g. -42 into 42, the number of the original
            ' receipt searched for.
            SqlString += "Where " _
                    & "(" & M_ReceitasNaoCobradas.NumeroRecebimentoColumn.QualifiedName & " = " & -1 * NumeroReceitaNCEstorno & ") " _
                    & "AND (" & TabLancPoc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) " _
                    & "And (" & TabLancPoc._NomeTabelaPCampos & "CodigoTipoLancamento  IN " & BuildIN(LTiposLancReceitasCobradas) & ") " _
                    & "AND (" & TabLancPoc._NomeTabelaPCampos & "FK_FolhaCofre > 0) " _
                    & "AND (" & TabLancPoc._NomeTabelaPCampos & "AnoEconomico = @Ano) "
            ' Only the year is passed as a SQL parameter; the other values are already part of the
            ' text.
            DtLancamento = SQL.Q(SubsonicProviderHelpers.Contabilidade, SqlString, SQL.Parameter(Of Integer)("Ano", Ano))
        Else
            '(2) Receitas Normais
            DtLancamento = DB.Select(TabLancPoc._NomeTabelaPCampos & "AnoEconomico", TabLancPoc._NomeTabelaPCampos & "NumeroLancamento", TabLancPoc._NomeTabelaPCampos & "DataLancamento") _
                .From(TabLancPoc._NomeTabela) _
                .InnerJoin(Tables.M_ReceitasNaoCobradas, M_ReceitasNaoCobradas.Columns.PK_ReceitaNaoCobrada, TabLancPoc._NomeTabela, "FK_ReceitaNaoCobrada") _
                .Where(M_ReceitasNaoCobradas.Columns.NumeroRecebimento).IsEqualTo(-1 * NumeroReceitaNCEstorno) _
                .And(TabLancPoc._NomeTabelaPCampos + "[AnulacaoDePK_LancamentoPOC]").IsNull() _
                .And(TabLancPoc._NomeTabelaPCampos + "[CodigoTipoLancamento]").IsEqualTo(OrigemLancamento.RECEITANAOCOBRADA.NomeReduzido) _
                .ExecuteDataSet().Tables(0)
        End If

        ' Both branches select AnoEconomico, so this filter works for either. For the
        ' normal-receipt query, which has no year condition, it drops entries of other years.
        Dim DrLancamento() As DataRow = DtLancamento.Select("AnoEconomico = " & Ano & "")
        ' Only the first matching row is used, even if several entries exist.
        If DrLancamento.Count > 0 Then
            Dim DataLancamento As String = DataRows.Try(Of DateTime)(DrLancamento(0), "DataLancamento", New DateTime(1900, 1, 1)).Date.To_ddmmyyyy_ZeroPadded
            Return Tuple.Create(Of String, String)(DataRows.Try(Of String)(DrLancamento(0), "NumeroLancamento", "0"), DataLancamento)
        Else
            Return Tuple.Create(Of String, String)("", "")
        End If

    End Function

    ''' <summary>
    ''' Same pairing as GetReqFundosEstornadasFuturo, but for uncollected receipts. A positive
    ''' NumeroRecebimento from LpksReceita is matched to the negative one of this year and school,
    ''' and the entries posted against the negative receipt are returned with the positive receipt's
    ''' PK.
    ''' </summary>
    Private Function GetReceitasNCEstornadasFuturo(LpksReceita As List(Of Integer), Ano As Integer, IDEscola As Integer, FolhaCofre As Boolean) As List(Of Tuple(Of Integer, String, String))
        Dim LRetorno As New List(Of Tuple(Of Integer, String, String))
        ' As with requisitions, a -1 placeholder keeps the IN filter non-empty and modifies the
        ' caller's list.
        If LpksReceita.Count = 0 Then LpksReceita.Add(-1)

        'Obter os NumeroLancamentos e DataHora dos Lançamentos que são Estornos
        '(1) Receitas a Estornar: NumeroLancamento NEGATIVO
        Dim DictReceitasNCEstornadas As New Dictionary(Of Integer, Integer)
        Dim DsReceitasNCEstornadas As DataSet = DB.Select(M_ReceitasNaoCobradas.PK_ReceitaNaoCobradaColumn.QualifiedName, M_ReceitasNaoCobradas.NumeroRecebimentoColumn.QualifiedName) _
            .From(M_ReceitasNaoCobradas.Schema).Where(M_ReceitasNaoCobradas.Columns.NumeroRecebimento).IsLessThan(0).And(M_ReceitasNaoCobradas.Columns.AnoEconomico).IsEqualTo(Ano).And(M_ReceitasNaoCobradas.Columns.FK_Escola).IsEqualTo(IDEscola).ExecuteDataSet()
        '(2) LpksReceita > 0: Receitas Futuras (reais)
        Dim DsReceitasNC As DataSet = DB.Select(M_ReceitasNaoCobradas.PK_ReceitaNaoCobradaColumn.QualifiedName, M_ReceitasNaoCobradas.NumeroRecebimentoColumn.QualifiedName) _
            .From(M_ReceitasNaoCobradas.Schema).Where(M_ReceitasNaoCobradas.Columns.PK_ReceitaNaoCobrada).In(LpksReceita).And(M_ReceitasNaoCobradas.Columns.NumeroRecebimento).IsGreaterThan(0).ExecuteDataSet()

        '(2) Associar PK_ReceitaNaoCobrada Futuro com PK_ReceitaNaoCobrada Real (anterior)
        For Each DrEstorno As DataRow In DsReceitasNC.Tables(0).Rows
            ' E.g. receipt 8 searches for the reversal numbered -8.
            Dim NumeroRecbimento As Integer = -1 * DataRows.Try(DrEstorno, "NumeroRecebimento", 0)
            Dim DrReceitaEstornada = DsReceitasNCEstornadas.Tables(0).Select("NumeroRecebimento = " & NumeroRecbimento & "")
            If Not DrReceitaEstornada Is Nothing AndAlso DrReceitaEstornada.Count > 0 Then
                ' Same duplicate rule as for requisitions: a second positive receipt mapping to
                ' the same reversal PK makes Add throw.
                DictReceitasNCEstornadas.Add(DataRows.Try(DrReceitaEstornada(0), "PK_ReceitaNaoCobrada", 0), DataRows.Try(DrEstorno, "PK_ReceitaNaoCobrada", 0))
            End If
        Next

        If DictReceitasNCEstornadas.Count = 0 Then Return LRetorno

        '(2) Obter o NumLancamento da tabela de lancamentos correspondente ao Ano em referencia (Ano)
        Dim LPKsReceitasNCFuturo As List(Of Integer) = DictReceitasNCEstornadas.Keys.ToList
        Dim DtLancamentos As New DataTable
        Dim TabLancPoc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)
        If FolhaCofre = True Then

            ' The folha de cofre path accepts only FCRECCOL5 and FCRECCOL6 entries, reached
            ' through the receipt's FK_FolhaCofre rather than a direct receipt link.
            Dim LTiposLancReceitasCobradas As List(Of String) = New List(Of String) From {
                                                        OrigemLancamento.FCRECCOL5.NomeReduzido,
                                                        OrigemLancamento.FCRECCOL6.NomeReduzido
                                                        }

            Dim SqlString As String
            ' Selects the receipt PK from the receipts table so each entry row carries the
            ' reversal PK it joined through.
            SqlString = DB.Select("DISTINCT " & M_ReceitasNaoCobradas.PK_ReceitaNaoCobradaColumn.QualifiedName, _
                                  TabLancPoc._NomeTabelaPCampos & "AnoEconomico", TabLancPoc._NomeTabelaPCampos & "NumeroLancamento", TabLancPoc._NomeTabelaPCampos & "DataLancamento") _
                .From(TabLancPoc._NomeTabela) _
                .InnerJoin(Tables.M_ReceitasNaoCobradas, M_ReceitasNaoCobradas.Columns.FK_FolhaCofre, TabLancPoc._NomeTabela, "FK_FolhaCofre").BuildSqlStatement
            SqlString += "Where " _
                    & "(" & M_ReceitasNaoCobradas.PK_ReceitaNaoCobradaColumn.QualifiedName & " IN " & BuildIN(LPKsReceitasNCFuturo) & ") " _
                    & "AND (" & TabLancPoc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL) " _
                    & "And (" & TabLancPoc._NomeTabelaPCampos & "CodigoTipoLancamento IN " & BuildIN(LTiposLancReceitasCobradas) & ") " _
                    & "AND (" & TabLancPoc._NomeTabelaPCampos & "FK_FolhaCofre > 0) "
            ' No parameters are needed; the PK and type lists are already inlined by BuildIN.
            DtLancamentos = SQL.Q(SubsonicProviderHelpers.Contabilidade, SqlString, SQL.EmptyParam)
        Else
            ' Aliasing FK_ReceitaNaoCobrada as PK_ReceitaNaoCobrada gives both branches the same
            ' column name for the lookup below.
            DtLancamentos = DB.Select("DISTINCT " & TabLancPoc._NomeTabelaPCampos & "FK_ReceitaNaoCobrada AS PK_ReceitaNaoCobrada ", _
                                      TabLancPoc._NomeTabelaPCampos & "AnoEconomico", TabLancPoc._NomeTabelaPCampos & "NumeroLancamento", TabLancPoc._NomeTabelaPCampos & "DataLancamento") _
                        .From(TabLancPoc._NomeTabela) _
                        .Where(TabLancPoc._NomeTabelaPCampos & "[FK_ReceitaNaoCobrada]").In(LPKsReceitasNCFuturo) _
                        .And(TabLancPoc._NomeTabelaPCampos & "[AnulacaoDePK_LancamentoPOC]").IsNull() _
                        .And(TabLancPoc._NomeTabelaPCampos & "[CodigoTipoLancamento]").IsEqualTo(OrigemLancamento.RECEITANAOCOBRADA.NomeReduzido) _
                        .ExecuteDataSet.Tables(0)
        End If

        '(3) Montar tuple (pkReceitasNCFuturo, NumeroLancamento, DataLancamento)
        For Each PKReceitaNC In DictReceitasNCEstornadas.Keys
            ' Works for either branch because of that shared column name; several entries per
            ' receipt each add a tuple.
            Dim DrLancamento() As DataRow = DtLancamentos.Select("PK_ReceitaNaoCobrada = " & PKReceitaNC & "")
            For Each DrLanc In DrLancamento
                Dim NumeroLancamento As String = DataRows.Try(Of String)(DrLanc, "NumeroLancamento", "0")
                Dim DataLancamento As String = DataRows.Try(Of DateTime)(DrLanc, "DataLancamento", New DateTime(1900, 1, 1)).Date.To_ddmmyyyy_ZeroPadded
                ' The tuple holds the positive receipt's PK, taken from the dictionary value.
                LRetorno.Add(Tuple.Create(Of Integer, String, String)(DictReceitasNCEstornadas(PKReceitaNC), NumeroLancamento, DataLancamento))
            Next
        Next

        Return LRetorno
    End Function

    ''' <summary>
    ''' Returns the NumeroLancamento and date of the year's non-annulled RDF, RDFLIBERTMONT or
    ''' RDFRELNEC entry for a charge. FKEncargoEstornado wins when both keys are positive, and the
    ''' SASE key is used only otherwise.
    ''' </summary>
    Public Function GetNumLancamentoOrigemEstornoEncargo(Ano As Integer, FKEncargoEstornado As Integer, FKEncargoEstornadoSase As Integer) As Tuple(Of String, String)
        Dim DtLancamento As New DataTable

        Dim TabLancPoc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)
        If FKEncargoEstornado > 0 Then
            DtLancamento = DB.Select(TabLancPoc._NomeTabelaPCampos & "AnoEconomico", TabLancPoc._NomeTabelaPCampos & "NumeroLancamento", TabLancPoc._NomeTabelaPCampos & "DataLancamento") _
                .From(TabLancPoc._NomeTabela) _
                .Where(TabLancPoc._NomeTabelaPCampos + "[FK_Encargo]").IsEqualTo(FKEncargoEstornado) _
                .And(TabLancPoc._NomeTabelaPCampos + "[AnulacaoDePK_LancamentoPOC]").IsNull() _
                .And(TabLancPoc._NomeTabelaPCampos + "[CodigoTipoLancamento]").In(New List(Of String) From {OrigemLancamento.RDF.NomeReduzido, OrigemLancamento.RDFLIBERTMONT.NomeReduzido, OrigemLancamento.RDFRELNEC.NomeReduzido}).ExecuteDataSet.Tables(0)
        ElseIf FKEncargoEstornadoSase > 0 Then
            DtLancamento = DB.Select(TabLancPoc._NomeTabelaPCampos & "AnoEconomico", TabLancPoc._NomeTabelaPCampos & "NumeroLancamento", TabLancPoc._NomeTabelaPCampos & "DataLancamento") _
                .From(TabLancPoc._NomeTabela) _
                .Where(TabLancPoc._NomeTabelaPCampos + "[FK_EncargoSASE]").IsEqualTo(FKEncargoEstornadoSase) _
                .And(TabLancPoc._NomeTabelaPCampos + "[AnulacaoDePK_LancamentoPOC]").IsNull() _
                .And(TabLancPoc._NomeTabelaPCampos + "[CodigoTipoLancamento]").In(New List(Of String) From {OrigemLancamento.RDF.NomeReduzido, OrigemLancamento.RDFLIBERTMONT.NomeReduzido, OrigemLancamento.RDFRELNEC.NomeReduzido}).ExecuteDataSet.Tables(0)
        Else
            ' Neither key is positive, so an empty pair is returned with no query.
            Return Tuple.Create(Of String, String)("", "")
        End If

        ' Entries of other years are dropped and only the first remaining row is used.
        Dim DrLancamento() As DataRow = DtLancamento.Select("AnoEconomico = " & Ano & "")
        If DrLancamento.Count > 0 Then
            Dim DataLancamento As String = DataRows.Try(Of DateTime)(DrLancamento(0), "DataLancamento", New DateTime(1900, 1, 1)).Date.To_ddmmyyyy_ZeroPadded
            Return Tuple.Create(Of String, String)(DataRows.Try(Of String)(DrLancamento(0), "NumeroLancamento", "0"), DataLancamento)
        Else
            Return Tuple.Create(Of String, String)("", "")
        End If

    End Function

    ''' <summary>
    ''' LpksEnc holds charges that were reversed. Finds each charge whose FK_EncargoEstornado points
    ''' to one of them. For each entry posted for the reversed charge in this year's table, returns
    ''' a tuple of the reversing charge's PK, NumeroLancamento and date. Sase selects the SASE
    ''' charge table and the FK_EncargoSASE column.
    ''' </summary>
    Private Function GetEncargoEstornadosFuturo(Ano As Integer, LpksEnc As List(Of Integer), Sase As Boolean) As List(Of Tuple(Of Integer, String, String))
        Dim LRetorno As New List(Of Tuple(Of Integer, String, String))

        '(1) Obter os FK_Encargo_Estornado para cada PK_Encargo 
        Dim DictEstornos As New Dictionary(Of Integer, Integer)
        Dim SqlString As String = ""
        Dim Dt As New DataTable
        If Sase = True Then
            ' An empty list returns at once here, unlike the requisition and receipt variants,
            ' which add a -1 placeholder.
            If LpksEnc.Count = 0 Then Return LRetorno
            ' The SQL is built as text, with the charge ids inlined by BuildIN.
            SqlString = "SELECT DISTINCT " & DALSASE.Encargo.Pk_EncargoColumn.QualifiedName & ", " & DALSASE.Encargo.Fk_EncargoEstornadoColumn.QualifiedName & " "
            SqlString &= "FROM " & DALSASE.Tables.Encargo & " "
            SqlString &= "Where (" & DALSASE.Encargo.Fk_EncargoEstornadoColumn.QualifiedName & " > 0 ) AND (" & DALSASE.Encargo.Fk_EncargoEstornadoColumn.QualifiedName & " IN " & BuildIN(LpksEnc) & ") "
            ' ASE charges live in the GalmelioAse database, not in Contabilidade.
            Dt = SQL.Q(SubsonicProviderHelpers.GalmelioAse, SqlString, SQL.EmptyParam)
        Else
            If LpksEnc.Count = 0 Then Return LRetorno
            Dt = DB.Select("DISTINCT " & M_Encargo.PK_EncargoColumn.QualifiedName, M_Encargo.Columns.FK_EncargoEstornado) _
                .From(M_Encargo.Schema) _
                .Where(M_Encargo.Columns.FK_EncargoEstornado).IsGreaterThan(0) _
                .And(M_Encargo.Columns.FK_EncargoEstornado).In(LpksEnc) _
                .ExecuteDataSet.Tables(0)
        End If

        For Each DrEstorno As DataRow In Dt.Rows
            ' Key is the reversed charge, value the reversing one. ContainsKey keeps the first
            ' reversing charge seen for each reversed charge, so duplicates are ignored rather
            ' than throwing.
            Dim PKEncEstornado As Integer = DataRows.Try(DrEstorno, "FK_EncargoEstornado", 0)
            If Not DictEstornos.ContainsKey(PKEncEstornado) Then DictEstornos.Add(PKEncEstornado, DataRows.Try(DrEstorno, "PK_Encargo", 0))
        Next

        If DictEstornos.Count = 0 Then Return LRetorno

        '(2) Obter os NumeroLancamentos e DataHora dos Lançamentos Estornados 
        Dim TabLancPoc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(Ano)
        Dim LpksEncEstornados As List(Of Integer) = DictEstornos.Keys.ToList

        ' The alias AS FK_Encargo gives one column name for the lookup below, whichever foreign
        ' key was queried.
        SqlString = "SELECT DISTINCT " & If(Sase = True, TabLancPoc._NomeTabelaPCampos & "FK_EncargoSASE", TabLancPoc._NomeTabelaPCampos & "FK_Encargo") & " AS FK_Encargo, " _
            & TabLancPoc._NomeTabelaPCampos & "NumeroLancamento, " & TabLancPoc._NomeTabelaPCampos & "DataLancamento "
        SqlString &= "FROM " & TabLancPoc._NomeTabela & " "
        SqlString &= "Where (" & If(Sase = True, TabLancPoc._NomeTabelaPCampos & "FK_EncargoSASE", TabLancPoc._NomeTabelaPCampos & "FK_Encargo") & " IN " & BuildIN(LpksEncEstornados) & ") AND (" & TabLancPoc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC Is Null) "
        ' The type codes are quoted inline and are the same three used by
        ' GetNumLancamentoOrigemEstornoEncargo.
        SqlString &= "AND (" & TabLancPoc._NomeTabelaPCampos & "CodigoTipoLancamento IN ('" & OrigemLancamento.RDF.NomeReduzido & "','" _
                               & OrigemLancamento.RDFLIBERTMONT.NomeReduzido & "','" _
                               & OrigemLancamento.RDFRELNEC.NomeReduzido & "')) "
        Dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, SqlString, SQL.EmptyParam)

        '(3) Montar tuple (pkEncargoEstornado, NumeroLancamento, DataLancamento)
        For Each PKEncEstornado In DictEstornos.Keys
            Dim DrLancamento() As DataRow = Dt.Select("FK_Encargo = " & PKEncEstornado & "")
            For Each DrLanc In DrLancamento
                Dim NumeroLancamento As String = DataRows.Try(Of String)(DrLanc, "NumeroLancamento", "0")
                Dim DataLancamento As String = DataRows.Try(Of DateTime)(DrLanc, "DataLancamento", New DateTime(1900, 1, 1)).Date.To_ddmmyyyy_ZeroPadded
                ' The tuple holds the reversing charge's PK, taken from the dictionary value.
                LRetorno.Add(Tuple.Create(Of Integer, String, String)(DictEstornos(PKEncEstornado), NumeroLancamento, DataLancamento))
            Next
        Next

        Return LRetorno
    End Function

    ''' <summary>
    ''' Returns fonte de financiamento, atividade and economic classification for a charge. Values
    ''' come from the accounting database when FKEncargo is positive, and otherwise from the SASE
    ''' charge table; results are cached per key.
    ''' </summary>
    Public Function GetFFAtivClassifEncargos(FKEncargo As Integer, FKEncargoSase As Integer) As Tuple(Of String, String, String)
        Dim SqlString As String = ""
        Dim Dt As New DataTable
        Dim FF As String = ""
        Dim Ativ As String = ""
        Dim Classif As String = ""

        If FKEncargo > 0 Then
            ' On a cache hit the stored tuple is returned with no query.
            If _DictFFAtivClassif.ContainsKey(FKEncargo) Then Return _DictFFAtivClassif(FKEncargo)

            ' Fonte and atividade come through the charge's folio, and the classification comes
            ' straight from the charge. All joins are inner, so a charge missing any link yields
            ' no row.
            SqlString = "SELECT D_FonteFinanciamento.NumFonteFinanciamento AS FF, D_Atividade.NumAtividade AS Ativ, D_ClassificacaoEconomica.Classificacao AS Classif, M_Encargo.FK_ClassificacaoEconomica AS FKClassif "
            SqlString &= "FROM M_Encargo INNER JOIN "
            SqlString &= "D_Folio ON M_Encargo.FK_Folio = D_Folio.PK_Folio INNER JOIN "
            SqlString &= "D_FonteFinanciamento ON D_Folio.FK_FonteFinanciamento = D_FonteFinanciamento.PK_FonteFinanciamento INNER JOIN "
            SqlString &= "D_Atividade ON D_Folio.FK_Atividade = D_Atividade.PK_Atividade INNER JOIN "
            SqlString &= "D_ClassificacaoEconomica ON M_Encargo.FK_ClassificacaoEconomica = D_ClassificacaoEconomica.PK_ClassificacaoEconomica "
            SqlString &= "WHERE (M_Encargo.PK_Encargo = @FKEncargo) "
            Dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, SqlString, SQL.Parameter(Of Integer)("FKEncargo", FKEncargo))
        Else
            ' Also reached when FKEncargoSase is zero or negative; such keys are never cached, so
            ' they query every time.
            If _DictFFAtivClassifAse.ContainsKey(FKEncargoSase) Then Return _DictFFAtivClassifAse(FKEncargoSase)

            ' The SASE charge table already holds the values, so no joins are needed.
            SqlString = "SELECT FF, Atividade AS Ativ, ClEconomica AS Classif, FK_ClEconomica AS FKClassif "
            SqlString &= "FROM M_Encargo "
            SqlString &= "WHERE (PK_Encargo = @FKEncargoSase)"
            Dt = SQL.Q(SubsonicProviderHelpers.GalmelioAse, SqlString, SQL.Parameter(Of Integer)("FKEncargoSase", FKEncargoSase))
        End If

        ' With no row, all three values stay empty strings.
        If Dt.Rows.Count > 0 Then
            FF = DataRows.Try(Of String)(Dt.Rows(0), "FF", "")
            Ativ = DataRows.Try(Of String)(Dt.Rows(0), "Ativ", "")
            Dim FKClassif As Integer = DataRows.Try(Of Integer)(Dt.Rows(0), "FKClassif", 0)
            ' The classification FK is mapped through MapeadorPOC_Oficial; an empty mapping result
            ' falls back to the classification text read from the row.
            Dim NewClassifEcon As String = MapeadorPOC_Oficial.GetMapClassifEcon(FKClassif)
            If NewClassifEcon = "" Then
                Classif = DataRows.Try(Of String)(Dt.Rows(0), "Classif", "")
            Else
                Classif = NewClassifEcon
            End If
        End If

        Dim ToReturn As Tuple(Of String, String, String) = Tuple.Create(Of String, String, String)(FF, Ativ, Classif)

        ' Results, empty ones included, are cached for positive keys, so a charge without data is
        ' not queried again.
        If FKEncargo > 0 Then
            _DictFFAtivClassif.Add(FKEncargo, ToReturn)
        ElseIf FKEncargoSase > 0 Then
            _DictFFAtivClassifAse.Add(FKEncargoSase, ToReturn)
        End If

        Return ToReturn
    End Function
#End Region

End Class
End Namespace
