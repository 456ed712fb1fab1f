' Finds need-list lines for a school and economic year that are already linked to a product
' request or an invoice entry, are authorised and still have quantity left, and returns them for
' use in requisitions. A first grouped query sums the quantity already used per line. The lines
' with quantity left are grouped by header id. A second, detailed query per header then loads the
' header and line data, and the line DTOs carry the remaining quantity. Two other methods support
' external purchases: one clears the request and invoice links of the lines tied to an encargo,
' the other works out how much value a line has left after its linked encargo products.
Imports ContabilidadeDAL.DALContab
Imports MilaLia.Core
Imports MilaLia.Core.Extensions

Namespace DAL

    Partial Public Class RelacaoNecessidadesService

#Region "Relacoes Necessidades Com Quantidade Por Usar - Para Usar Em Requisições"

        ''' <summary>
        ''' Returns a dictionary from each open header DTO to its line DTOs, or an empty dictionary
        ''' when nothing qualifies. LpkFornecedor keeps only products linked to at least one of
        ''' those suppliers. A non-blank ClassificacaoEconomica narrows the detailed query. Each
        ''' header with remaining lines costs one extra database query, plus an economato lookup
        ''' when that query returns rows.
        ''' </summary>
        Public Function GetRelacaoNecessidadesJaUsadasParaRequisicoes(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer, ByVal LpkFornecedor As List(Of Integer), ByVal ClassificacaoEconomica As String) As Dictionary(Of DALDTOs.DTORelacaoNecessidades, List(Of DALDTOs.DTORelacaoNecessidadesValor))

            ' Cabimento data for the year, keyed by header id; it supplies NumeroCabimento when
            ' each header DTO is built.
            Dim DcCabimentos = Me.GetDcCabimentosContabilidade(AnoEconomico)

            ' Aggregate query giving one row per line: header id, line id, planned quantity and
            ' the used quantity summed and rounded to 3 decimals. The INNER JOIN to the usage
            ' table drops every line that has no usage row yet, so only lines already partly used
            ' come back.
            Dim SQLComando As String = "SELECT " & M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn.QualifiedName & ", " & M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn.QualifiedName & ", " & M_RelacaoNecessidadesValores.QuantidadeColumn.QualifiedName & ", "
            SQLComando += "ROUND(SUM(" & M_EncargoProdutoRelNecessidadesValor.QuantidadeUsadaColumn.QualifiedName & "),3) AS QuantidadeUsada "
            SQLComando += "FROM " & Tables.M_RelacaoNecessidades & " INNER JOIN "
            SQLComando += Tables.M_RelacaoNecessidadesValores & " ON " & M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn.QualifiedName & " = " & M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn.QualifiedName & " INNER JOIN "
            SQLComando += Tables.M_EncargoProdutoRelNecessidadesValor & " ON " & M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn.QualifiedName & " = " & M_EncargoProdutoRelNecessidadesValor.FK_RelacaoNecessidadesValorColumn.QualifiedName & " "
            ' A line qualifies when it is linked to a product request or to an invoice entry
            ' (either key non-zero). RemoveEncargoDaRelacaoNecessidades sets both keys to 0, which
            ' takes a line out of this result.
            SQLComando += "WHERE (" & M_RelacaoNecessidades.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & M_RelacaoNecessidades.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) AND ((" & M_RelacaoNecessidadesValores.FK_RequisicaoProdutoColumn.QualifiedName & " <> 0) OR (" & M_RelacaoNecessidadesValores.FK_RegistoDiarioFaturasColumn.QualifiedName & " <> 0)) "
            ' Autorizacao must be non-zero. The EXISTS subquery keeps a line only when its product
            ' has a P_ProdutoFornecedor row for one of the given suppliers; the supplier list is
            ' inlined through UtilService.BuildIN, not passed as a parameter.
            SQLComando += "AND (" & M_RelacaoNecessidadesValores.AutorizacaoColumn.QualifiedName & " <> 0) AND EXISTS (SELECT 1 FROM " & Tables.P_ProdutoFornecedor & " WHERE " & P_ProdutoFornecedor.FK_ProdutoColumn.QualifiedName & " = " & M_RelacaoNecessidadesValores.FK_ProdutoColumn.QualifiedName & " AND " & P_ProdutoFornecedor.FK_FornecedorColumn.QualifiedName & " IN " & UtilService.BuildIN(LpkFornecedor, "") & ") "
            ' Quantidade appears in GROUP BY because it is selected without aggregation; HAVING
            ' then discards lines planned with zero quantity.
            SQLComando += "GROUP BY " & M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn.QualifiedName & ", " & M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn.QualifiedName & ", " & M_RelacaoNecessidadesValores.QuantidadeColumn.QualifiedName & " "
            SQLComando += "HAVING (" & M_RelacaoNecessidadesValores.QuantidadeColumn.QualifiedName & " <> 0) "

            ' Only the school and year are bound as parameters; the supplier ids are already part
            ' of the SQL text.
            Dim DtItensRelNec As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQLComando, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoEconomico", AnoEconomico))

            ' No used, authorised lines means there is nothing to return, and both the grouping
            ' and the detail queries are skipped.
            If (DtItensRelNec.Rows.Count = 0) Then

                Return (New Dictionary(Of DALDTOs.DTORelacaoNecessidades, List(Of DALDTOs.DTORelacaoNecessidadesValor)))
            End If

            ' Header id mapped to (line id, remaining quantity) pairs, built from the aggregate
            ' rows.
            Dim DcItensRelNec As Dictionary(Of Integer, List(Of Tuple(Of Integer, Double))) = New Dictionary(Of Integer, List(Of Tuple(Of Integer, Double)))

            ' The filter runs in memory on the DataTable, by column name. Example: Quantidade 10
            ' with QuantidadeUsada 7.5 is kept; 10 with 10 is dropped.
            Dim RowsItensRelNec As DataRow() = DtItensRelNec.Select("Quantidade > QuantidadeUsada")

            For Each drItemRelNec In RowsItensRelNec

                Dim FK_RelacaoNecessidades As Integer = Data.DataRows.Try(drItemRelNec, "FK_RelacaoNecessidades", 0)
                Dim PK_RelacaoNecessidadesValor As Integer = Data.DataRows.Try(drItemRelNec, "PK_RelacaoNecessidadesValor", 0)
                Dim Quantidade As Double = Data.DataRows.Try(Of Double)(drItemRelNec, "Quantidade", 0)
                Dim QuantidadeUsada As Double = Data.DataRows.Try(Of Double)(drItemRelNec, "QuantidadeUsada", 0)

                ' The remaining quantity is rounded to 2 decimals, while usage was summed to 3.
                ' Example: 5 − 4.996 = 0.004 rounds to 0, so that line is skipped by the next
                ' check even though it passed the in-memory filter.
                Dim QuantidadePorUsar As Double = UtilService.Arredonda(Quantidade - QuantidadeUsada, 2)

                If QuantidadePorUsar = 0 Then Continue For

                ' The pair keeps the line id with its remaining quantity; the detail loop later
                ' looks up Qtd by that id.
                Dim TupItens As Tuple(Of Integer, Double) = Tuple.Create(PK_RelacaoNecessidadesValor, QuantidadePorUsar)

                ' Groups the lines under their header so that each header is queried only once
                ' below.
                If DcItensRelNec.ContainsKey(FK_RelacaoNecessidades) = False Then
                    DcItensRelNec.Add(FK_RelacaoNecessidades, {TupItens}.ToList)
                Else
                    DcItensRelNec(FK_RelacaoNecessidades).Add(TupItens)
                End If
            Next

            Dim DcRelacaoNecessidades As New Dictionary(Of DALDTOs.DTORelacaoNecessidades, List(Of DALDTOs.DTORelacaoNecessidadesValor))

            ' One detailed query runs per header id, limited to that header's lines that still
            ' have quantity.
            For Each KeyRelNec In DcItensRelNec.Keys

                Dim LTupItemRelNec As List(Of Tuple(Of Integer, Double)) = DcItensRelNec.Item(KeyRelNec)
                ' These line ids go into the IN list, so the tuple lookup for Qtd always finds a
                ' match for the rows returned.
                Dim LpkRelNecValor As List(Of Integer) = LTupItemRelNec.Select(Of Integer)(Function(x) x.Item1).ToList

                ' SubSonic builds the SELECT; the WHERE is appended afterwards as raw text. Every
                ' join except IVA is an INNER JOIN, so a line missing its requisitante, product,
                ' folio, funding source, activity or economic classification drops out. A line
                ' with no IVA row stays and gets the defaults applied below.
                SQLComando = DALContab.DB.Select(M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades, M_RelacaoNecessidades.Columns.NumeroRelacao, M_RelacaoNecessidades.Columns.CodigoRelacao, M_RelacaoNecessidades.Columns.DataRelacao,
                    M_RelacaoNecessidades.Columns.FK_Requisitante,
                    D_Requisitante.Columns.NomeRequisitante,
                    M_RelacaoNecessidades.Columns.Observacoes,
                    M_RelacaoNecessidades.Columns.DataEconomato, M_RelacaoNecessidades.Columns.ObservacoesEconomato,
                    M_RelacaoNecessidades.Columns.DataCabimento, M_RelacaoNecessidades.Columns.ObservacoesCabimento,
                    M_RelacaoNecessidades.Columns.DataAutorizacao, M_RelacaoNecessidades.Columns.ObservacoesAutorizacao,
                    M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor, M_RelacaoNecessidadesValores.Columns.Quantidade,
                    P_Produto.Columns.PK_Produto, P_Produto.NomeColumn.QualifiedName & " AS NomeProduto",
                    D_Folio.Columns.TipoFolio, D_FonteFinanciamento.DescricaoColumn.QualifiedName & " AS FF",
                    D_ClassificacaoEconomica.Columns.PK_ClassificacaoEconomica, D_ClassificacaoEconomica.ClassificacaoColumn.QualifiedName & " AS ClassifEcon",
                    M_RelacaoNecessidadesValores.Columns.FK_Folio, D_Atividade.NumAtividadeColumn.QualifiedName & " AS Atividade",
                    M_RelacaoNecessidadesValores.ValorUnitarioColumn.QualifiedName, M_RelacaoNecessidadesValores.FK_IvaColumn.QualifiedName, D_IVA.Columns.DescricaoIVA, M_RelacaoNecessidadesValores.Columns.ValorTotalComIva,
                    M_RelacaoNecessidades.Columns.Encerrada, M_RelacaoNecessidades.Columns.FK_TipoRelacaoNecessidades, M_RelacaoNecessidades.Columns.DescricaoTipoRelacaoNecessidades,
                    M_RelacaoNecessidades.Columns.FK_RelacaoNecessidadeSASE,
                    D_ClassificacaoEconomica.AlineaColumn.QualifiedName, D_ClassificacaoEconomica.SubAlineaColumn.QualifiedName,
                    M_RelacaoNecessidades.Columns.RelacaoSemProdutos, M_RelacaoNecessidadesValores.EconomatoColumn.QualifiedName, M_RelacaoNecessidadesValores.DataEconColumn.QualifiedName, M_RelacaoNecessidadesValores.ObsEconomatoColumn.QualifiedName, M_RelacaoNecessidades.MedidaColumn.QualifiedName).
                    From(M_RelacaoNecessidades.Schema).
                    InnerJoin(D_Requisitante.PK_RequisitanteColumn, M_RelacaoNecessidades.FK_RequisitanteColumn).
                    InnerJoin(M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn, M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn).
                    InnerJoin(P_Produto.PK_ProdutoColumn, M_RelacaoNecessidadesValores.FK_ProdutoColumn).
                    LeftOuterJoin(D_IVA.PK_IVAColumn, M_RelacaoNecessidadesValores.FK_IvaColumn).
                    InnerJoin(D_Folio.PK_FolioColumn, M_RelacaoNecessidadesValores.FK_FolioColumn).
                    InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, D_Folio.FK_FonteFinanciamentoColumn).
                    InnerJoin(D_Atividade.PK_AtividadeColumn, D_Folio.FK_AtividadeColumn).
                    InnerJoin(D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, M_RelacaoNecessidadesValores.FK_ClassificacaoEconomicaColumn).
                    BuildSqlStatement()

                ' @k is bound to the current header id when the query runs.
                SQLComando += " WHERE (" & M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn.QualifiedName & " = @k) "
                SQLComando += "AND (" & M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn.QualifiedName & " IN " & UtilService.BuildIN(LpkRelNecValor, "") & ") "

                Dim ListaSqlParams As New List(Of SqlClient.SqlParameter)

                ' The classification filter is added only when a non-blank value is given; it can
                ' remove every line of a header, and then the header is left out of the result.
                If Trim(ClassificacaoEconomica) <> "" Then

                    SQLComando += "AND (" & D_ClassificacaoEconomica.ClassificacaoColumn.QualifiedName & " = @ClassificacaoEconomica) "
                    ListaSqlParams.Add(SQL.Parameter("ClassificacaoEconomica", ClassificacaoEconomica))

                End If

                SQLComando += "ORDER BY " & M_RelacaoNecessidades.Columns.NumeroRelacao & " "

                ' The optional classification parameter goes in as an extra array after the header
                ' id.
                Dim DtDadosAsRelsNec = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQLComando, SQL.Parameter("k", KeyRelNec), ListaSqlParams.ToArray)

                Dim DcRelNecEconomato As New Dictionary(Of Integer, DALDTOs.DTODadosEconomato)

                ' Economato data is fetched only when the query returned rows, keyed by line id.
                ' Lines with no entry later get a default DTO.
                If DtDadosAsRelsNec.Rows.Count > 0 Then

                    Dim LpkRelNecValEcon As List(Of Integer) = Data.DataTables.Distinct(DtDadosAsRelsNec, M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor).ToList

                    Dim ProdutoSrv As New ProdutoService
                    DcRelNecEconomato = ProdutoSrv.GetDicIdRelNecValor_Economato(LpkRelNecValEcon)

                End If

                ' Because the query is filtered by a single header id, this list holds that id or
                ' is empty, so the loop below runs at most once.
                Dim LpkRelacaoNecessidades As List(Of Integer) = Data.DataTables.Distinct(DtDadosAsRelsNec, "PK_RelacaoNecessidades")

                For x As Integer = 0 To LpkRelacaoNecessidades.Count - 1

                    Dim NumLinha As Integer = 0

                    Dim DtoRelacaoNecessidades As DALDTOs.DTORelacaoNecessidades = Nothing

                    ' The header DTO is built from the first row whose header is not closed;
                    ' NumLinha stops the loop once a DTO exists.
                    For Each drRelacao In DtDadosAsRelsNec.Select("PK_RelacaoNecessidades = " & LpkRelacaoNecessidades(x))

                        If NumLinha > 0 Then Exit For

                        '--> Se a relação está encerrada então não faz nada
                        Dim _Encerrada As Boolean = Data.DataRows.Try(Of Boolean)(drRelacao, "Encerrada", False)

                        ' A closed header does not increment NumLinha, so the next rows are
                        ' checked too. They share the same header, so they are all closed, the DTO
                        ' stays Nothing and the header is not added. Its line DTOs are still
                        ' built, then discarded.
                        If _Encerrada = True Then Continue For

                        Dim DataRelacao As String = ""
                        ' A DBNull date leaves an empty string; otherwise the value goes through
                        ' VB's implicit conversion to String.
                        If drRelacao("DataRelacao") IsNot DBNull.Value Then DataRelacao = drRelacao("DataRelacao")

                        Dim NumCabimento As Integer = 0
                        ' A header with no cabimento entry gets NumCabimento 0.
                        If DcCabimentos.ContainsKey(LpkRelacaoNecessidades(x)) Then NumCabimento = DcCabimentos(LpkRelacaoNecessidades(x)).NumeroCabimento

                        Dim FK_Medida As Integer = Data.DataRows.Try(drRelacao, M_RelacaoNecessidades.Columns.Medida, 0)

                        ' Arguments are positional and must follow the DTO constructor's order.
                        ' The fixed "", False, 0 and Nothing values fill slots that this query
                        ' does not supply.
                        DtoRelacaoNecessidades = New DALDTOs.DTORelacaoNecessidades(Data.DataRows.Try(drRelacao, "PK_RelacaoNecessidades", 0),
                                                                                    Data.DataRows.Try(drRelacao, "NumeroRelacao", 0),
                                                                                    Data.DataRows.Try(Of String)(drRelacao, "CodigoRelacao", ""),
                                                                                    DataRelacao,
                                                                                    Data.DataRows.Try(drRelacao, "FK_Requisitante", 0),
                                                                                    Data.DataRows.Try(Of String)(drRelacao, "NomeRequisitante", ""),
                                                                                    Data.DataRows.Try(Of String)(drRelacao, "Observacoes", ""),
                                                                                    "",
                                                                                    Data.DataRows.Try(Of String)(drRelacao, "ObservacoesEconomato", ""),
                                                                                    "",
                                                                                    Data.DataRows.Try(Of String)(drRelacao, "ObservacoesCabimento", ""),
                                                                                    "",
                                                                                    Data.DataRows.Try(Of String)(drRelacao, "ObservacoesAutorizacao", ""),
                                                                                    "",
                                                                                    "",
                                                                                    False,
                                                                                    0,
                                                                                    _Encerrada,
                                                                                    Data.DataRows.Try(drRelacao, "FK_TipoRelacaoNecessidades", 0),
                                                                                    Data.DataRows.Try(Of String)(drRelacao, "DescricaoTipoRelacaoNecessidades", ""),
                                                                                    Data.DataRows.Try(drRelacao, M_RelacaoNecessidades.Columns.FK_RelacaoNecessidadeSASE, 0),
                                                                                    Nothing,
                                                                                    NumCabimento, Nothing,
                                                                                    Data.DataRows.Try(Of Boolean)(drRelacao, "RelacaoSemProdutos", False),
                                                                                    FK_Medida)

                        NumLinha += 1
                    Next

                    Dim LDtoRelacaoNecessidadesValor As New List(Of DALDTOs.DTORelacaoNecessidadesValor)

                    ' Builds one line DTO for every row of this header, using the same filter as
                    ' the header loop.
                    For Each drRelacaoValor As DataRow In DtDadosAsRelsNec.Select("PK_RelacaoNecessidades = " & LpkRelacaoNecessidades(x))

                        Dim PK_RelNecessValor As Integer = Data.DataRows.Try(drRelacaoValor, "PK_RelacaoNecessidadesValor", 0)

                        ' The DTO gets the remaining quantity, not the stored Quantidade. Example:
                        ' planned 10 with 7.5 used gives Qtd 2.5.
                        Dim Qtd As Double = LTupItemRelNec.Find(Function(t) t.Item1 = PK_RelNecessValor).Item2

                        Dim alinea As String = Data.DataRows.Try(Of String)(drRelacaoValor, "Alinea", "")
                        Dim subalinea As String = Data.DataRows.Try(Of String)(drRelacaoValor, "SubAlinea", "")
                        Dim Economato As Boolean = Data.DataRows.Try(Of Boolean)(drRelacaoValor, M_RelacaoNecessidadesValores.Columns.Economato, False)

                        ' Default economato DTO for lines with no lookup entry; it carries only
                        ' the line id.
                        Dim DtoDadosEconomato As New DALDTOs.DTODadosEconomato(0, 0, "", "", PK_RelNecessValor)

                        If DcRelNecEconomato.ContainsKey(PK_RelNecessValor) Then DtoDadosEconomato = DcRelNecEconomato(PK_RelNecessValor)

                        ' A missing DataEcon gives Nothing, which for a Date is its default value.
                        Dim DataEcon As Date = Data.DataRows.Try(Of Date)(drRelacaoValor, M_RelacaoNecessidadesValores.Columns.DataEcon, Nothing)
                        Dim ObsEconomato As String = Data.DataRows.Try(Of String)(drRelacaoValor, M_RelacaoNecessidadesValores.Columns.ObsEconomato, "")

                        LDtoRelacaoNecessidadesValor.Add(New DALDTOs.DTORelacaoNecessidadesValor(PK_RelNecessValor,
                                                                                                 Data.DataRows.Try(drRelacaoValor, "PK_Produto", 0),
                                                                                                 Data.DataRows.Try(Of String)(drRelacaoValor, "NomeProduto", ""),
                                                                                                 Qtd,
                                                                                                 Data.DataRows.Try(Of Double)(drRelacaoValor, "ValorUnitario", 0),
                                                                                                 Data.DataRows.Try(drRelacaoValor, "FK_Iva", 0),
                                                                                                 Data.DataRows.Try(Of String)(drRelacaoValor, "DescricaoIva", "0 %"),
                                                                                                 Data.DataRows.Try(Of Double)(drRelacaoValor, "ValorTotalComIva", 0),
                                                                                                 0,
                                                                                                 Data.DataRows.Try(drRelacaoValor, "PK_ClassificacaoEconomica", 0),
                                                                                                 Data.DataRows.Try(Of String)(drRelacaoValor, "ClassifEcon", ""),
                                                                                                 Data.DataRows.Try(drRelacaoValor, "FK_Folio", 0),
                                                                                                 Data.DataRows.Try(Of String)(drRelacaoValor, "TipoFolio", "0"), "", Data.DataRows.Try(Of String)(drRelacaoValor, "FF", ""),
                                                                                                 Data.DataRows.Try(Of String)(drRelacaoValor, "Atividade", ""),
                                                                                                 True, True, "0", "0", 0, 0,
                                                                                                 0, alinea, subalinea, False, DtoDadosEconomato, DataEcon, ObsEconomato))
                    Next

                    ' Headers skipped as closed have no DTO and are left out, along with their
                    ' lines.
                    If Not DtoRelacaoNecessidades Is Nothing Then
                        DcRelacaoNecessidades.Add(DtoRelacaoNecessidades, LDtoRelacaoNecessidadesValor)
                    End If
                Next

            Next

            Return DcRelacaoNecessidades

        End Function

#End Region

#Region "Usada Na Compra De Bens Externos"

        ''' <summary>
        ''' Loads every line whose FK_RequisicaoProduto equals IDEncargo and resets both its request
        ''' and invoice links to 0. That takes it out of the qualifying condition of
        ''' GetRelacaoNecessidadesJaUsadasParaRequisicoes. Usage rows in
        ''' M_EncargoProdutoRelNecessidadesValor are not touched here.
        ''' </summary>
        Public Sub RemoveEncargoDaRelacaoNecessidades(ByVal IDEncargo As Integer, ByVal LogUtilizadorIP As String)

            Dim dsValores As DataSet = DALContab.DB.Select(DALContab.M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor).From(DALContab.M_RelacaoNecessidadesValores.Schema) _
                    .Where(DALContab.M_RelacaoNecessidadesValores.Columns.FK_RequisicaoProduto).IsEqualTo(IDEncargo).ExecuteDataSet()

            For Each drValor As DataRow In dsValores.Tables(0).Rows

                ' Each line is loaded again as a record by its primary key so that Save can write
                ' it back.
                Dim valorNecessidades As New DALContab.M_RelacaoNecessidadesValores(CInt(drValor("PK_RelacaoNecessidadesValor")))

                ' IsNew means no stored record was loaded for that key, so it is skipped and no
                ' new row is saved.
                If valorNecessidades.IsNew Then Continue For

                valorNecessidades.FK_RegistoDiarioFaturas = 0

                valorNecessidades.FK_RequisicaoProduto = 0

                ' The user/IP string is passed to each Save call; every line is saved on its own.
                valorNecessidades.Save(LogUtilizadorIP)

            Next

        End Sub

        ''' <summary>
        ''' Remaining value of one line: its total with VAT minus the VAT-inclusive value of every
        ''' encargo product linked to it. Lines not authorised, or with Autorizacao unset, return 0,
        ''' the same as a line that is fully used.
        ''' </summary>
        Public Function GetSaldoAtualRelacaoNecessidadesValor(ByVal IDRelacaoNecessValor As Integer) As Double

            Dim ValorNecessidadeTotal As Double = 0

            Dim ValorNecessidadeUtilizado As Double = 0

            Dim valorNecessidades As New DALContab.M_RelacaoNecessidadesValores(IDRelacaoNecessValor)

            ' A missing total counts as 0, so any linked usage makes the balance negative.
            If valorNecessidades.ValorTotalComIvaHasValue Then

                ValorNecessidadeTotal = valorNecessidades.ValorTotalComIva
            End If

            If valorNecessidades.AutorizacaoHasValue Then

                If valorNecessidades.Autorizacao = True Then

                    ' The INNER JOIN to D_IVA leaves out encargo products with no matching IVA
                    ' row, so their amounts are not subtracted.
                    Dim dsEncargoProd As DataSet = DALContab.DB.Select(M_EncargoProduto.Columns.PrecoSemIva, D_IVA.Columns.IVA, M_EncargoProdutoRelNecessidadesValor.ValorAcertoIvaEncargoColumn.QualifiedName).From(M_EncargoProdutoRelNecessidadesValor.Schema).
                       InnerJoin(M_EncargoProduto.PK_EncargoProdutoColumn, M_EncargoProdutoRelNecessidadesValor.FK_EncargoProdutoColumn).
                       InnerJoin(D_IVA.PK_IVAColumn, M_EncargoProduto.FK_IvaColumn).
                       Where(M_EncargoProdutoRelNecessidadesValor.Columns.FK_RelacaoNecessidadesValor).IsEqualTo(IDRelacaoNecessValor).ExecuteDataSet()

                    For Each drEncarg As DataRow In dsEncargoProd.Tables(0).Rows


                        Dim PrecoSemIva As Double = Data.DataRows.Try(Of Double)(drEncarg, "PrecoSemIva", 0)

                        Dim ValorAcertoIvaEncargo As Double = Data.DataRows.Try(Of Double)(drEncarg, "ValorAcertoIvaEncargo", 0)

                        Dim Iva As Double = Data.DataRows.Try(Of Double)(drEncarg, "Iva", 0)

                        ' The formula treats Iva as a fraction. Each row is rounded before it is
                        ' added. Example: PrecoSemIva 50, Iva 0.23, acerto 0.01 gives 50 + 11.5 +
                        ' 0.01 = 61.51.
                        ValorNecessidadeUtilizado += UtilService.Arredonda(PrecoSemIva + (PrecoSemIva * Iva) + ValorAcertoIvaEncargo, 2)

                    Next

                    ' With a total of 123.00 and the row above, the balance is 61.49. It is
                    ' negative when usage exceeds the total.
                    Return UtilService.Arredonda(ValorNecessidadeTotal - ValorNecessidadeUtilizado, 2)

                End If

            End If

            ' Reached when Autorizacao is unset or False.
            Return 0

        End Function

#End Region


    End Class

End Namespace
