' Reconciles receipt guides with fund requests and cash-sheet exits, and reads or updates a few
' guide records, by building SQL against the accounting database and, in one query, the personnel
' database. Results come back as DTO lists, or as integer HashSets that callers can use for fast
' membership checks. Each query method builds its SQL string, runs it through SQL.Q or the DB
' fluent builder, and maps the rows. The save methods load a record by key, return silently when
' it does not exist, and otherwise set fields and save with the user log text.
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports InovarDal
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class GuiasService

#Region "AcertoDebitos"

    '''' <summary>
    '''' Devolve TODAS as guias de RECEITA derivadas das RequisicoesFundos Geradas aquando a criação de uma Guia RP
    '''' Estas derivações podem ser Guias Material/Serviço ou Guias Prestação Serviços
    '''' apenas para aqui usado
    '''' </summary>
    Public Function GetValoresPorFonteFinanciamento_NotaReceita(IdEscola As Integer, AnoEconomico As Integer) As List(Of DALDTOs.DTODocumentosReceita)
        ' Gets two kinds of entries in turn: rows from the guide/cash-sheet join, then cash-sheet
        ' exits matched to personnel payments.
        Dim lstRet As New List(Of DALDTOs.DTODocumentosReceita)()
        Dim sel As String

        'Cria a lista com as saídas de Caixa devido ao Envio de RequisicaoFundos - Separdos por Fonte Financiamento
        sel = "SELECT DISTINCT " & M_FolhaCofre.NumeroDocumentoColumn.QualifiedName & "," & G_GuiaReceita.FonteFinanciamentoColumn.QualifiedName & "," & G_GuiaReceita.ValorColumn.QualifiedName & " " +
              "FROM " & Tables.G_GuiaReceita & " " +
              "INNER JOIN " & Tables.M_RequisicaoFundos & " " +
              "ON " & M_RequisicaoFundos.NumeroRequisicaoColumn.QualifiedName & "=" & G_GuiaReceita.NRequisicaoFundosColumn.QualifiedName & " AND " & G_GuiaReceita.AnoEconomicoColumn.QualifiedName & "=" & M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & " " +
              "INNER JOIN " & Tables.M_RequisicaoFundosRubricas & " " +
              "ON " & M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn.QualifiedName & "=" & M_RequisicaoFundos.PK_RequisicaoFundosColumn.QualifiedName & " " +
              "INNER JOIN " & Tables.D_FonteFinanciamento & " " +
              "ON " & D_FonteFinanciamento.PK_FonteFinanciamentoColumn.QualifiedName & "=" & M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn.QualifiedName & " AND " & D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName & "=" & G_GuiaReceita.FonteFinanciamentoColumn.QualifiedName & " " +
              "INNER JOIN " & Tables.M_FolhaCofre & " " +
              "ON " & M_FolhaCofre.DataColumn.QualifiedName & "=" & M_RequisicaoFundosRubricas.DataPagamentoColumn.QualifiedName & " " +
              "WHERE " & G_GuiaReceita.AnoEconomicoColumn.QualifiedName & "=@AnoEconomico AND " & G_GuiaReceita.FK_EscolaColumn.QualifiedName & "=@IdEscola AND " & M_FolhaCofre.FK_TipoMovimentoFolhaCofreColumn.QualifiedName & " IN(4,5) AND " & M_FolhaCofre.ColunaCaixaColumn.QualifiedName & "='D4' AND ISNULL(" & G_GuiaReceita.GuiaMaterialColumn.QualifiedName & ",0) = 1 AND " & M_FolhaCofre.DescricaoColumn.QualifiedName & " LIKE '%Requisição de Fundos nº '+CAST(" & G_GuiaReceita.NRequisicaoFundosColumn.QualifiedName & " AS VARCHAR)+'/%'"

        ' AnoEconomico goes in as the single parameter and IdEscola in the array. The query keeps
        ' only cash-sheet rows dated on a rubric's payment date, of movement type 4 or 5, in
        ' column 'D4', for material guides, whose description contains the guide's request number
        ' followed by '/'.
        Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sel, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico), New SqlParameter(0) {SQL.Parameter(Of Integer)("IdEscola", IdEscola)})
        For Each dr As DataRow In dt.Rows
            ' Each field falls back to 0 through Try, so a row with a missing value still yields a
            ' DTO with zeros.
            Dim FF = dr.Try(G_GuiaReceita.Columns.FonteFinanciamento, 0)
            Dim Val = dr.Try(Of Double)(G_GuiaReceita.Columns.Valor, 0)
            Dim NFolhaCofre = dr.Try(M_FolhaCofre.Columns.NumeroDocumento, 0)

            lstRet.Add(New DALDTOs.DTODocumentosReceita(FF, NFolhaCofre, Val))
        Next

        '''----------- Lista de Requisicao/Pagamento
        Dim dcPagamento As New Dictionary(Of Tuple(Of Integer, DateTime), Tuple(Of Double, DateTime, Integer))
        ' Personnel-side query: for each request number, funding source and payment date, it sums
        ' the seven activity value columns. It only covers the funding source that
        ' FFService.GetFF_243 returns for the year, and only rubrics that have a payment date. The
        ' GetFF_243 result is concatenated into the SQL, not passed as a parameter.
        sel = "SELECT DISTINCT " & DALPESSOAL.RequisicaoFundo.Columns.NumeroRequisicao & "," & DALPESSOAL.RequisicaoFundo.Columns.FonteFinanciamento & "," & DALPESSOAL.RequisicaoFundosRubrica.Columns.DataPagamento & ", SUM(" & DALPESSOAL.RequisicaoFundosRubrica.Columns.Activ190Valor & "+" & DALPESSOAL.RequisicaoFundosRubrica.Columns.Activ191Valor & "+" & DALPESSOAL.RequisicaoFundosRubrica.Columns.Activ192Valor & "+" & DALPESSOAL.RequisicaoFundosRubrica.Columns.Activ197Valor & "+" & DALPESSOAL.RequisicaoFundosRubrica.Columns.Activ198Valor & "+" & DALPESSOAL.RequisicaoFundosRubrica.Columns.Activ199Valor & "+" & DALPESSOAL.RequisicaoFundosRubrica.Columns.Activ957Valor & ") AS Total " +
              "FROM " & DALPESSOAL.Tables.RequisicaoFundo & " " +
              "INNER JOIN " & DALPESSOAL.Tables.RequisicaoFundosRubrica & " " +
              "ON " & DALPESSOAL.RequisicaoFundosRubrica.Fk_RequisicaoFundosColumn.QualifiedName & "=" & DALPESSOAL.RequisicaoFundo.Pk_RequisicaoFundosColumn.QualifiedName & " " +
              "WHERE " & DALPESSOAL.RequisicaoFundo.Columns.Ano & "=@AnoEconomico AND " & DALPESSOAL.RequisicaoFundo.Columns.Fk_Escola & "=@IdEscola AND " & DALPESSOAL.RequisicaoFundo.Columns.FonteFinanciamento & "=" & FFService.GetFF_243(AnoEconomico, "") & " AND " & DALPESSOAL.RequisicaoFundosRubrica.Columns.DataPagamento & " IS NOT NULL " +
              "GROUP BY " & DALPESSOAL.RequisicaoFundo.Columns.NumeroRequisicao & "," & DALPESSOAL.RequisicaoFundo.Columns.FonteFinanciamento & "," & DALPESSOAL.RequisicaoFundosRubrica.Columns.DataPagamento

        ' Runs against the Pessoal provider, not Contabilidade, with the same two parameters.
        dt = SQL.Q(SubsonicProviderHelpers.Pessoal, sel, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico), New SqlParameter(0) {SQL.Parameter(Of Integer)("IdEscola", IdEscola)})
        For Each dr As DataRow In dt.Rows
            Dim NReq As Integer = dr.Try(DALPESSOAL.RequisicaoFundo.Columns.NumeroRequisicao, 0)
            Dim FF As Integer = dr.Try(DALPESSOAL.RequisicaoFundo.Columns.FonteFinanciamento, 0)
            ' A missing date falls back to Nothing, which for DateTime is DateTime.MinValue.
            Dim Dt_Pagamento As DateTime = dr.Try(Of DateTime)(DALPESSOAL.RequisicaoFundosRubrica.Columns.DataPagamento, Nothing)
            ' SUM comes back as Decimal and is read that way before conversion, so the Total
            ' column must be numeric.
            Dim Total As Double = Convert.ToDouble(dr.Try(Of Decimal)("Total", 0))

            ' Keyed by request number and payment date, so when a request has rubrics paid on
            ' several dates, each date keeps its own total.
            If Not dcPagamento.ContainsKey(Tuple.Create(NReq, Dt_Pagamento)) Then
                ' When a key repeats, the first row read is kept. The value stores the total, the
                ' payment date again, and the funding source.
                dcPagamento.Add(Tuple.Create(NReq, Dt_Pagamento), Tuple.Create(Total, Dt_Pagamento, FF))
            End If
        Next

        'Cria a lista com as saídas de Caixa devido ao Envio de RequisicaoFundos - Separdos por Fonte Financiamento
        sel = "SELECT DISTINCT " & M_FolhaCofre.NumeroDocumentoColumn.QualifiedName & "," & M_FolhaCofre.DataColumn.QualifiedName & ", " & M_FolhaCofre.DescricaoColumn.QualifiedName & " " +
          "FROM " & Tables.M_FolhaCofre & " " +
          "WHERE " & M_FolhaCofre.AnoEconomicoColumn.QualifiedName & "=@AnoEconomico AND " & M_FolhaCofre.FK_EscolaColumn.QualifiedName & "=@IdEscola AND " & M_FolhaCofre.FK_TipoMovimentoFolhaCofreColumn.QualifiedName & " IN(4,5) AND " & M_FolhaCofre.ColunaCaixaColumn.QualifiedName & "='D4' AND " & M_FolhaCofre.DescricaoColumn.QualifiedName & " LIKE '%Requisição de Fundos nº %'"

        ' This query does not join guides. It takes every cash-sheet exit of type 4/5 in column
        ' 'D4' whose description mentions a fund request, and leaves the matching to the parsing
        ' below.
        dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, sel, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico), New SqlParameter(0) {SQL.Parameter(Of Integer)("IdEscola", IdEscola)})

        For Each dr As DataRow In dt.Rows
            Dim NFolhaCofre As Integer = dr.Try(M_FolhaCofre.Columns.NumeroDocumento, 0)
            Dim Dt_Pagamento As DateTime = dr.Try(Of DateTime)(M_FolhaCofre.Columns.Data, Nothing)
            Dim Descricao As String = dr.Try(Of String)(M_FolhaCofre.Columns.Descricao, "")

            ' Example: a description "Pagamento Requisição de Fundos nº 12/2" splits into a second
            ' part " 12/2". That part trims to "12/2", and the split on '/' below takes "12". The
            ' split is case-sensitive and exact, unlike the LIKE filter.
            Dim d As String() = Descricao.Split(New String() {"Requisição de Fundos nº"}, StringSplitOptions.None)

            ' Descriptions without the exact marker text produce one element and are skipped.
            If d.Length < 2 Then Continue For
            Dim NReq As String = d(1).Trim()
            Dim aux As String() = NReq.Split("/"c)             'Caso Parcial. Pretende-se o primeiro elemento
            Dim num As String = aux(0)
            ' Any trailing text without a '/' (e.g. "12 pago") makes num non-numeric, so the row
            ' is skipped instead of CInt throwing.
            If Not IsNumeric(num) Then Continue For
            Dim NReq_int As Integer = CInt(num)                   'Caso Pretende-se integer

            'Cacula o Tuple dos pagamentos
            If Not dcPagamento.ContainsKey(Tuple.Create(NReq_int, Dt_Pagamento)) Then Continue For
            ' The lookup needs the cash-sheet Data to equal the rubric's payment date exactly,
            ' time part included, plus the same request number.
            Dim t = dcPagamento(Tuple.Create(NReq_int, Dt_Pagamento))

            'Testa se a data é igual
            If t.Item2 <> Dt_Pagamento Then Continue For

            'Cria um DTO e adciona à Lista
            lstRet.Add(New DALDTOs.DTODocumentosReceita(t.Item3, NFolhaCofre, t.Item1))

        Next
        ' Contains the first-query rows followed by the matched cash-sheet rows, each in the order
        ' the database returned them.
        Return lstRet
    End Function

    ''' <summary>
    ''' Returns the DCR guides with a payment date and a fund request that are linked to a fund
    ''' request whose rubric for the guide's funding source has no payment date.
    ''' </summary>
    Public Function GetGuiasCompReceitaSaldosReqFundosSemDataPagamento(AnoEconomico As Integer) As List(Of DALDTOs.DTOGuias)
        'Passo 1: Calcula as Guias com DataPagamento e NReqFundos>0
        '---------------------------------------------------------------------
        Dim lstRet = New List(Of DALDTOs.DTOGuias)()
        ' A separate GuiasService instance supplies the full DCR guide list for the year.
        Dim svcGuia As New GuiasService()
        Dim lstGuias As List(Of DALDTOs.DTOGuias) = svcGuia.GetListaGuiasDCR(AnoEconomico)
        ' Uses And, not AndAlso, so both conditions are evaluated for every guide.
        Dim lstGuiasComDataPagamento = lstGuias.FindAll(Function(x) IsDate(x.Pagamento) And x.NReqFundos > 0)
        Dim lstPKGuias = lstGuiasComDataPagamento.Select(Function(x) x.PK_NGuia).ToList()
        ' Returning here when there are no guides also stops BuildIN from producing an empty IN
        ' list.
        If lstPKGuias.Count = 0 Then Return lstRet

        Dim sqlQ As String
        Dim dt As DataTable
        Dim dtRubricas As DataTable
        'Passo 2: Encontra as ReqFundos das Guias com DataPagamento
        '---------------------------------------------------------------------
        sqlQ = DB.Select(M_RequisicaoFundosGuias.Columns.FK_RequisicaoFundos, M_RequisicaoFundosGuias.Columns.FK_GuiaCompRec).
                From(M_RequisicaoFundos.Schema).
                InnerJoin(M_RequisicaoFundosGuias.FK_RequisicaoFundosColumn, M_RequisicaoFundos.PK_RequisicaoFundosColumn).
            BuildSqlStatement()
        ' WHERE is appended as text after the built statement, so the builder must not add its own
        ' WHERE. The key list is inlined by BuildIN rather than parameterised.
        sqlQ &= "WHERE " & M_RequisicaoFundosGuias.FK_GuiaCompRecColumn.QualifiedName & " IN " & UtilService.BuildIN(lstPKGuias, "") & " "
        ' Links with a zero request key are excluded, so they cannot match rubrics below.
        sqlQ &= "AND " & M_RequisicaoFundosGuias.Columns.FK_RequisicaoFundos & " >0 "
        dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlQ, SQL.EmptyParam)
        If dt.Rows.Count = 0 Then Return lstRet
        ' Request keys can repeat when several guides share a request. IN tolerates the
        ' duplicates.
        Dim lstReqFundos As List(Of Integer) = dt.ColumnAsList(Of Integer)(M_RequisicaoFundosGuias.Columns.FK_RequisicaoFundos)

        'Passo 3: Buscar as Requisições Fundos Rubricas com DataPagamento e Ffs
        '---------------------------------------------------------------------
        sqlQ = DB.Select(M_RequisicaoFundosRubricas.Columns.FK_FonteFinanciamento, M_RequisicaoFundosRubricas.Columns.DataPagamento, M_RequisicaoFundosRubricas.Columns.FK_RequisicaoFundos).
                From(M_RequisicaoFundosRubricas.Schema).
            BuildSqlStatement()
        sqlQ &= "WHERE " & M_RequisicaoFundosRubricas.Columns.FK_RequisicaoFundos & " IN " & UtilService.BuildIN(lstReqFundos, "") & " "
        ' Rubrics with a null or zero value are ignored, so an unpaid rubric with no amount does
        ' not flag a guide.
        sqlQ &= "AND ISNULL(" & M_RequisicaoFundosRubricas.Columns.Valor & ",0)<>0 "
        dtRubricas = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlQ, SQL.EmptyParam)
        If dtRubricas.Rows.Count = 0 Then Return lstRet

        'Passo 4: Verifica se existe alguma RequisicaoFundosRubrica com FF da Guia e com DataPagamento = Null
        '---------------------------------------------------------------------
        For Each Dto In lstGuias
            Dim DTOGuia As DALDTOs.DTOGuias = Dto
            ' Integer values are concatenated straight into the DataTable.Select filter
            ' expression.
            Dim rowsGuia = dt.Select(M_RequisicaoFundosGuias.Columns.FK_GuiaCompRec & "=" & DTOGuia.PK_NGuia)

            Dim PagamentoNaoNulo = True
            For Each row As DataRow In rowsGuia
                Dim FkReq = row.Try(M_RequisicaoFundosGuias.Columns.FK_RequisicaoFundos, 0)
                ' Only rubrics of this request that carry the guide's own funding source are
                ' checked.
                Dim rowsReqFundos = dtRubricas.Select(M_RequisicaoFundosRubricas.Columns.FK_RequisicaoFundos & "=" & FkReq & " AND " & M_RequisicaoFundosRubricas.Columns.FK_FonteFinanciamento & "=" & DTOGuia.FK_FF)
                For Each row2 As DataRow In rowsReqFundos
                    Dim DtPagamento = row2.Try(Of DateTime)(M_RequisicaoFundosRubricas.Columns.DataPagamento, Nothing)
                    ' A null payment date comes back as the Nothing fallback, i.e.
                    ' DateTime.MinValue, which is what this equality detects.
                    If DtPagamento = Nothing Then
                        PagamentoNaoNulo = False
                        Exit For
                    End If
                    If Not PagamentoNaoNulo Then Exit For
                Next
                ' The first unpaid rubric ends both loops, so each guide is added at most once.
                If Not PagamentoNaoNulo Then Exit For
            Next

            If Not PagamentoNaoNulo Then lstRet.Add(DTOGuia)
        Next

        Return lstRet
    End Function

#End Region


    ''' <summary>
    ''' Guide numbers of type "RAP" for one school and year. The HashSet merges repeated numbers.
    ''' </summary>
    Public Function GetNumerosGuiasRAP(IdEscola As Integer, AnoEconomico As Integer) As HashSet(Of Integer)
        Dim dt As DataTable = DB.Select(G_GuiaRepSaldos.Columns.NGuia) _
                                .From(G_GuiaRepSaldos.Schema) _
                                .Where(G_GuiaRepSaldos.Columns.TipoDeGuia).IsEqualTo("RAP") _
                                .And(G_GuiaRepSaldos.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                                .And(G_GuiaRepSaldos.Columns.FK_Escola).IsEqualTo(IdEscola) _
                                .ExecuteDataSet().Tables(0)

        Return New HashSet(Of Integer)(dt.ColumnAsList(G_GuiaRepSaldos.Columns.NGuia))
    End Function

    ''' <summary>
    ''' Same lookup as the RAP version, for guides of type "RNAPNC".
    ''' </summary>
    Public Function GetNumerosGuiasRNAPNC(IdEscola As Integer, AnoEconomico As Integer) As HashSet(Of Integer)
        Dim dt As DataTable = DB.Select(G_GuiaRepSaldos.Columns.NGuia) _
                                .From(G_GuiaRepSaldos.Schema) _
                                .Where(G_GuiaRepSaldos.Columns.TipoDeGuia).IsEqualTo("RNAPNC") _
                                .And(G_GuiaRepSaldos.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                                .And(G_GuiaRepSaldos.Columns.FK_Escola).IsEqualTo(IdEscola) _
                                .ExecuteDataSet().Tables(0)

        Return New HashSet(Of Integer)(dt.ColumnAsList(G_GuiaRepSaldos.Columns.NGuia))
    End Function

    Public Function GetHashPK_GuiaRepSaldosDesc_TipoRAP(LstPK_GuiaRepSaldosDesc As List(Of Integer)) As HashSet(Of Integer)
        ' A null or empty input returns an empty set without querying, which also avoids an empty
        ' IN clause.
        If LstPK_GuiaRepSaldosDesc Is Nothing OrElse LstPK_GuiaRepSaldosDesc.Count = 0 Then Return New HashSet(Of Integer)()

        Dim sqlQ As String

        sqlQ = DB.Select(G_GuiaRepSaldosDiscriminada.PK_GuiaRepSaldosDescColumn.QualifiedName).
                From(G_GuiaRepSaldos.Schema).
                InnerJoin(G_GuiaRepSaldosDiscriminada.FK_GuiaRepSaldosColumn, G_GuiaRepSaldos.PK_GuiaRepSaldosColumn).
            BuildSqlStatement()
        ' The result is the subset of the given detail keys whose parent guide has type 'RAP'.
        sqlQ &= "WHERE " & G_GuiaRepSaldos.TipoDeGuiaColumn.QualifiedName & "='RAP' AND " & G_GuiaRepSaldosDiscriminada.PK_GuiaRepSaldosDescColumn.QualifiedName & " IN " & UtilService.BuildIN(LstPK_GuiaRepSaldosDesc, "")
        Dim dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlQ, SQL.EmptyParam)
        If dt.Rows.Count = 0 Then Return New HashSet(Of Integer)()
        Return New HashSet(Of Integer)(dt.ColumnAsList(G_GuiaRepSaldosDiscriminada.Columns.PK_GuiaRepSaldosDesc))
    End Function
    ''' <summary>
    ''' Overload by year: returns all RAP detail keys for the year across every school, with the
    ''' year passed as a parameter.
    ''' </summary>
    Public Function GetHashPK_GuiaRepSaldosDesc_TipoRAP(AnoEconomico As Integer) As HashSet(Of Integer)
        Dim sqlQ As String

        sqlQ = DB.Select(G_GuiaRepSaldosDiscriminada.PK_GuiaRepSaldosDescColumn.QualifiedName).
                From(G_GuiaRepSaldos.Schema).
                InnerJoin(G_GuiaRepSaldosDiscriminada.FK_GuiaRepSaldosColumn, G_GuiaRepSaldos.PK_GuiaRepSaldosColumn).
            BuildSqlStatement()
        sqlQ &= "WHERE " & G_GuiaRepSaldos.TipoDeGuiaColumn.QualifiedName & "='RAP' AND " & G_GuiaRepSaldos.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico "
        Dim dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlQ, SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico))
        If dt.Rows.Count = 0 Then Return New HashSet(Of Integer)()
        Return New HashSet(Of Integer)(dt.ColumnAsList(G_GuiaRepSaldosDiscriminada.Columns.PK_GuiaRepSaldosDesc))
    End Function

    Public Sub SaveDUC_GuiaCompRec(FKGuia As Integer, DUC As String, UtilizadorLOG As String)
        ' IsNew after loading by key means no row was found. The method then exits instead of
        ' creating a guide.
        Dim D As New G_GuiaCompRec(FKGuia)
        If D.IsNew Then Exit Sub

        D.DescricaoDUC = DUC
        D.Save(UtilizadorLOG)
    End Sub
    ''' <summary>
    ''' Same pattern as the comp-rec version, on the replacement-balance guide table.
    ''' </summary>
    Public Sub SaveDUC_GuiaRepSaldos(FKGuia As Integer, DUC As String, UtilizadorLOG As String)
        Dim D As New G_GuiaRepSaldos(FKGuia)
        If D.IsNew Then Exit Sub

        D.DescricaoDUC = DUC
        D.Save(UtilizadorLOG)
    End Sub
    Public Sub SaveGuiaRP_DadosReposicao(Dto As DALDTOs.DTOGuias, UtilizadorLOG As String)
        ' The local named DB hides the DB query builder inside this sub.
        Dim DB As New G_GuiaRepSaldos(Dto.PK_NGuia)
        If DB.IsNew Then Exit Sub

        DB.NomeEntidade = Dto._NomeEntidade
        DB.NIFEntidade = Dto._NIFEntidade
        DB.MoradaEntidade = Dto._MoradaEntidade
        DB.MotivoEntidade = Dto._MotivoEntidade
        DB.NumAutorizacaoGuia = Dto._NumAutorizacaoGuia

        ' The log text gets a "U.D.R.-" prefix and is cut to 50 characters. Example: a
        ' 47-character user name gives 54 characters, saved as the first 50.
        DB.Save(Left("U.D.R.-" & UtilizadorLOG, 50))
    End Sub

    ''' <summary>
    ''' Gravar valores da Receita StateOfExecution por Ano
    ''' </summary>
    Public Function SaveGuiaValoresReceitasAnos(fk_guiaCompRec As Integer, valoAnterior As Double, valorAno As Double, utilizadorLog As String, fk_guiaNotaReceita As Integer) As Integer
        ' With neither foreign key set there is nothing to attach the values to, so it returns 0
        ' without saving.
        If fk_guiaCompRec = 0 AndAlso fk_guiaNotaReceita = 0 Then Return 0

        ' Finds an existing record for these guides, so a save updates that record instead of
        ' adding a second row.
        Dim PKGuiaValoresReceitasAnos As Integer = GetPkGuiaValoresReceitasAnos(fk_guiaCompRec, fk_guiaNotaReceita)

        Dim gc As New G_GuiasValoresReceitasAnos(PKGuiaValoresReceitasAnos)
        ' Both foreign keys are written from the arguments, so the one not used for the lookup is
        ' overwritten too, typically with 0.
        gc.FK_GuiaCompReceita = fk_guiaCompRec
        gc.ReceitaAnoAnterior = valoAnterior
        gc.ReceitaAno = valorAno
        gc.FK_GuiaReceita = fk_guiaNotaReceita
        gc.Save(utilizadorLog)

        ' Returns the key after Save, so a newly inserted record reports its generated key.
        Return gc.PK_GuiasValoresReceitasAnos
    End Function

    ''' <summary>
    ''' Resolves the key by a single column: FK_GuiaCompReceita when fk_guiaCompRec is positive,
    ''' otherwise FK_GuiaReceita when fk_guiaNotaReceita is positive, otherwise 0.
    ''' </summary>
    Public Function GetPkGuiaValoresReceitasAnos(fk_guiaCompRec As Integer, fk_guiaNotaReceita As Integer) As Integer
        If fk_guiaCompRec = 0 AndAlso fk_guiaNotaReceita = 0 Then Return 0

        If fk_guiaCompRec > 0 Then
            ' When both keys are positive, only the comp-rec column is searched and
            ' fk_guiaNotaReceita is ignored.
            Dim c As New G_GuiasValoresReceitasAnos(G_GuiasValoresReceitasAnos.Columns.FK_GuiaCompReceita, fk_guiaCompRec)
            Return c.PK_GuiasValoresReceitasAnos
        Else
            If (fk_guiaNotaReceita > 0) Then
                Dim c As New G_GuiasValoresReceitasAnos(G_GuiasValoresReceitasAnos.Columns.FK_GuiaReceita, fk_guiaNotaReceita)
                Return c.PK_GuiasValoresReceitasAnos
            End If

            ' Reached when neither key is positive but they are not both zero, e.g. a negative
            ' comp-rec key with a zero nota key.
            Return 0
        End If
    End Function
End Class
End Namespace
