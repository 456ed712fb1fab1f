' Builds, for one school and economic year, the request lines of a supplier whose Autorizacao is
' non-zero and whose FK_RegistoDiarioFaturas is still 0, grouped as request header to its product
' lines, for use when creating requisitions. One SQL statement is assembled with SubSonic's select
' builder plus hand-appended WHERE text and run once. The resulting DataTable is walked twice per
' request: once for the header and once for its lines. Cabimento numbers and per-line economato
' data are fetched beforehand as dictionaries keyed by request PK and line PK. Requests already
' used by earlier requisitions, from GetRelacaoNecessidadesJaUsadasParaRequisicoes, are then
' merged into the same dictionary by request PK.
Imports MilaLia.Core
Imports SubSonic
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Namespace DAL
Partial Public Class RelacaoNecessidadesService

    ''' <summary>
    ''' ClassificacaoEconomica narrows the result by exact classification text only when it is not
    ''' blank, and IDFornecedor is always part of the supplier filter. The result holds this query's
    ''' requests plus whatever the used-requests lookup returns, so it can be non-empty even when
    ''' the query finds no rows.
    ''' </summary>
    Public Function GetRelacaoNecessidadesParaRequisicoes(IDEscola As Integer, AnoEconomico As Integer, IDFornecedor As Integer, ClassificacaoEconomica As String) As Dictionary(Of DTORelacaoNecessidades, List(Of DTORelacaoNecessidadesValor))
        Dim DicRet As New Dictionary(Of DTORelacaoNecessidades, List(Of DTORelacaoNecessidadesValor))

        ' A List is used so an extra supplier can be appended. The same list feeds both the IN
        ' filter and the used-requests lookup, so both sides see the same supplier set.
        Dim ListaFornecedores = {IDFornecedor}.ToList()

        Dim IDFornecedorInterno As Integer

        ' From 2019 on, the supplier that GetFKFornecedorPeloCodigoInterno returns for this school
        ' and code -3 is also included. A result of 0 leaves only IDFornecedor, so, for example,
        ' IDFornecedor 15 with a lookup of 42 gives IN (15, 42), and with 0 gives IN (15).
        If AnoEconomico >= 2019 Then
            Dim fservice = New FornecedorService()
            IDFornecedorInterno = fservice.GetFKFornecedorPeloCodigoInterno(IDEscola, -3)

            If IDFornecedorInterno <> 0 Then
                ListaFornecedores.Add(IDFornecedorInterno)
            End If
        End If
        Dim Parameters As New List(Of SqlParameter)

        ' Loaded for the whole year before the query and keyed by request PK; only NumeroCabimento
        ' is read from it, in the header loop.
        Dim dcCabimentos As Dictionary(Of Integer, DTODadosCabimento) = GetDcCabimentosContabilidade(AnoEconomico)

        ' The last inner join to P_ProdutoFornecedor gives one row per supplier link of the
        ' product that passes the filter. A product linked to two listed suppliers therefore
        ' appears twice with the same PK_RelacaoNecessidadesValor, and the line loop drops the
        ' repeat. The aliases NomeProduto, FF, ClassifEcon and Atividade are the names the loops
        ' read back. D_IVA is a left join, so lines without VAT are kept with null VAT columns.
        Dim strSQL = DB.Select(M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades,
                    M_RelacaoNecessidades.Columns.NumeroRelacao,
                    M_RelacaoNecessidades.Columns.CodigoRelacao,
                    M_RelacaoNecessidades.Columns.DataRelacao,
                    M_RelacaoNecessidades.Columns.FK_Requisitante,
                    D_Requisitante.Columns.NomeRequisitante,
                    M_RelacaoNecessidades.Columns.Observacoes,
                    M_RelacaoNecessidades.Columns.DataEconomato,
                    M_RelacaoNecessidades.Columns.ObservacoesEconomato,
                    M_RelacaoNecessidades.Columns.DataCabimento,
                    M_RelacaoNecessidades.Columns.ObservacoesCabimento,
                    M_RelacaoNecessidades.Columns.DataAutorizacao,
                    M_RelacaoNecessidades.Columns.ObservacoesAutorizacao,
                    M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor,
                    M_RelacaoNecessidadesValores.Columns.Quantidade,
                    P_Produto.Columns.PK_Produto,
                    P_Produto.NomeColumn.QualifiedName + " AS NomeProduto",
                    D_Folio.Columns.TipoFolio,
                    D_FonteFinanciamento.DescricaoColumn.QualifiedName + " AS FF",
                    D_ClassificacaoEconomica.Columns.PK_ClassificacaoEconomica,
                    D_ClassificacaoEconomica.ClassificacaoColumn.QualifiedName + " AS ClassifEcon",
                    M_RelacaoNecessidadesValores.Columns.FK_Folio,
                    D_Atividade.NumAtividadeColumn.QualifiedName + " AS Atividade",
                    M_RelacaoNecessidadesValores.ValorUnitarioColumn.QualifiedName,
                    M_RelacaoNecessidadesValores.FK_IvaColumn.QualifiedName,
                    D_IVA.Columns.DescricaoIVA,
                    M_RelacaoNecessidadesValores.Columns.ValorTotalComIva,
                    M_RelacaoNecessidades.Columns.Encerrada,
                    M_RelacaoNecessidades.Columns.FK_TipoRelacaoNecessidades,
                    M_RelacaoNecessidades.Columns.DescricaoTipoRelacaoNecessidades,
                    M_RelacaoNecessidades.Columns.FK_RelacaoNecessidadeSASE,
                    D_ClassificacaoEconomica.AlineaColumn.QualifiedName,
                    D_ClassificacaoEconomica.SubAlineaColumn.QualifiedName,
                    M_RelacaoNecessidades.Columns.RelacaoSemProdutos,
                    M_RelacaoNecessidadesValores.EconomatoColumn.QualifiedName,
                    M_RelacaoNecessidadesValores.DataEconColumn.QualifiedName,
                    M_RelacaoNecessidadesValores.ObsEconomatoColumn.QualifiedName,
                    M_RelacaoNecessidades.MedidaColumn.QualifiedName
                   ).
                    From(M_RelacaoNecessidades.Schema).
                    InnerJoin(D_Requisitante.PK_RequisitanteColumn, M_RelacaoNecessidades.FK_RequisitanteColumn).
                    InnerJoin(M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn, M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn).
                    InnerJoin(P_Produto.PK_ProdutoColumn, M_RelacaoNecessidadesValores.FK_ProdutoColumn).
                    LeftOuterJoin(D_IVA.PK_IVAColumn, M_RelacaoNecessidadesValores.FK_IvaColumn).
                    InnerJoin(D_Folio.PK_FolioColumn, M_RelacaoNecessidadesValores.FK_FolioColumn).
                    InnerJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, D_Folio.FK_FonteFinanciamentoColumn).
                    InnerJoin(D_Atividade.PK_AtividadeColumn, D_Folio.FK_AtividadeColumn).
                    InnerJoin(D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, M_RelacaoNecessidadesValores.FK_ClassificacaoEconomicaColumn).
                    InnerJoin(P_ProdutoFornecedor.FK_ProdutoColumn, P_Produto.PK_ProdutoColumn).BuildSqlStatement()


        ' The WHERE text is appended after BuildSqlStatement. @IDEscola is bound as the separate
        ' parameter in the SQL.Q call, not through Parameters.
        strSQL += " WHERE (" & M_RelacaoNecessidades.FK_EscolaColumn.QualifiedName & " = @IDEscola) "
        strSQL += " And (" & M_RelacaoNecessidades.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico) "
        ' Only lines with FK_RegistoDiarioFaturas equal to 0 and a non-zero Autorizacao are
        ' returned.
        strSQL += " And (" & M_RelacaoNecessidadesValores.FK_RegistoDiarioFaturasColumn.QualifiedName & " = 0) "
        strSQL += " And (" & M_RelacaoNecessidadesValores.AutorizacaoColumn.QualifiedName & " <> 0) "
        ' Supplier IDs are written into the SQL text by UtilService.BuildIN rather than bound as
        ' parameters; they are integers taken from the method's own list.
        strSQL += " And (" & P_ProdutoFornecedor.FK_FornecedorColumn.QualifiedName & " IN " & UtilService.BuildIN(ListaFornecedores, "") & ") "
        Parameters.Add(SQL.Parameter("AnoEconomico", AnoEconomico))

        ' A blank or whitespace-only classification adds neither the filter nor the parameter, so
        ' @ClassificacaoEconomica is only referenced when it is bound.
        If Trim(ClassificacaoEconomica) <> "" Then
            strSQL += " And (" & D_ClassificacaoEconomica.ClassificacaoColumn.QualifiedName & " = @ClassificacaoEconomica) "
            Parameters.Add(SQL.Parameter("ClassificacaoEconomica", ClassificacaoEconomica))
        End If

        strSQL += "ORDER BY " & M_RelacaoNecessidades.NumeroRelacaoColumn.QualifiedName & " "

        Dim dt As DataTable = SQL.Q(ContabilidadeDAL.SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSQL, SQL.Parameter("IDEscola", IDEscola), Parameters.ToArray())

        Dim dcEcon As New Dictionary(Of Integer, DTODadosEconomato)

        ' Economato data is requested only when there are lines to look up. Otherwise dcEcon stays
        ' empty and every line gets the default economato DTO.
        If dt.Rows.Count > 0 Then
            Dim listRelNecValor = dt.Distinct(M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor).ToList()
            Dim otemp = New ProdutoService
            dcEcon = otemp.GetDicIdRelNecValor_Economato(listRelNecValor)
        End If

        ' One entry per request PK; each drives one header and one product list.
        Dim ListNecessidades As List(Of Integer) = dt.Distinct("PK_RelacaoNecessidades")

        For i = 0 To ListNecessidades.Count - 1
            ' Header columns repeat on every row of a request, so CountParaCab stops header
            ' building after the first usable row.
            Dim CountParaCab = 0
            Dim oNecessidade As DTORelacaoNecessidades = Nothing
            For Each drow As DataRow In dt.Select("PK_RelacaoNecessidades = " & ListNecessidades(i) & "")
                If CountParaCab > 0 Then
                    Exit For
                End If
                ' Encerrada is a header column with the same value on every row of the request. A
                ' closed request therefore skips all its rows and oNecessidade stays Nothing. Its
                ' lines are still built below, but the request is left out of DicRet. Whenever the
                ' constructor is reached, EncerrarCab is False.
                Dim EncerrarCab As Boolean = drow.Try("Encerrada", False)
                If EncerrarCab Then
                    Continue For
                End If

                Dim DataRel = ""
                Dim DataEcon = ""
                ' Null dates become empty strings; non-null dates are converted to text by
                ' assignment to a String.
                If Not drow("DataRelacao") Is DBNull.Value Then
                    DataRel = drow("DataRelacao")
                End If

                If Not drow(M_RelacaoNecessidades.Columns.DataEconomato) Is DBNull.Value Then
                    DataEcon = drow(M_RelacaoNecessidades.Columns.DataEconomato)
                End If

                ' Stays 0 when the year's cabimento dictionary has no entry for this request.
                Dim numerocabimento As Integer = 0
                If dcCabimentos.ContainsKey(ListNecessidades(i)) Then
                    numerocabimento = dcCabimentos(ListNecessidades(i)).NumeroCabimento
                End If

                Dim Medida = drow.Try(M_RelacaoNecessidades.Columns.Medida, 0)

                ' The cabimento and autorização dates and the other empty text arguments are
                ' passed as "", not taken from the selected DataCabimento and DataAutorizacao
                ' columns.
                oNecessidade = New DTORelacaoNecessidades(drow.Try("PK_RelacaoNecessidades", 0),
                                                            drow.Try("NumeroRelacao", 0),
                                                            drow.Try("CodigoRelacao", ""),
                                                            DataRel,
                                                            drow.Try("FK_Requisitante", 0),
                                                            drow.Try("NomeRequisitante", ""),
                                                            drow.Try("Observacoes", ""),
                                                            DataEcon,
                                                            drow.Try("ObservacoesEconomato", ""),
                                                            "",
                                                            drow.Try("ObservacoesCabimento", ""),
                                                            "",
                                                            drow.Try("ObservacoesAutorizacao", ""),
                                                            "",
                                                            "",
                                                            False, 0, EncerrarCab, drow.Try("FK_TipoRelacaoNecessidades", 0), drow.Try("DescricaoTipoRelacaoNecessidades", ""), drow.Try(M_RelacaoNecessidades.Columns.FK_RelacaoNecessidadeSASE, 0), Nothing, numerocabimento, Nothing, drow.Try("RelacaoSemProdutos", False), Medida)

                CountParaCab += 1
            Next

            Dim ListProdutos As New List(Of DTORelacaoNecessidadesValor)
            ' HashSet.Add returns False for a PK already seen, so each line is added once despite
            ' the supplier join. For example, rows with line PKs 7, 7, 9 give two lines.
            Dim PKsValorVistos As New HashSet(Of Integer)

            ' Every distinct PK_RelacaoNecessidadesValor of the request becomes one product line. For
            ' example, a request joined to 3 product rows gives one header and a list of 3 lines.
            For Each drow As DataRow In dt.Select("PK_RelacaoNecessidades = " & ListNecessidades(i) & "")
                Dim m_alinea = drow.Try("Alinea", "")
                Dim m_subalinea = drow.Try("SubAlinea", "")

                Dim eco = drow.Try(M_RelacaoNecessidadesValores.Columns.Economato, False)
                Dim pkvalor = drow.Try(M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor, 0)
                If Not PKsValorVistos.Add(pkvalor) Then
                    Continue For
                End If
                ' The default economato DTO carries only the line PK; it is replaced when dcEcon
                ' has an entry for that line.
                Dim econv = New DTODadosEconomato(0, 0, "", "", pkvalor)

                If dcEcon.ContainsKey(pkvalor) Then
                    econv = dcEcon(pkvalor)
                End If

                ' Date.MinValue stands for a missing economato date on the line.
                Dim dataecon = drow.Try(M_RelacaoNecessidadesValores.Columns.DataEcon, Date.MinValue)
                Dim obsecon = drow.Try(M_RelacaoNecessidadesValores.Columns.ObsEconomato, "")

                ' DescricaoIva falls back to "0 %" when the left join found no VAT row.
                ListProdutos.Add(New DTORelacaoNecessidadesValor(pkvalor,
                                                                    drow.Try("PK_Produto", 0),
                                                                    drow.Try("NomeProduto", ""),
                                                                    drow.Try("Quantidade", 0.0),
                                                                    drow.Try("ValorUnitario", 0.0),
                                                                    drow.Try("FK_Iva", 0),
                                                                    drow.Try("DescricaoIva", "0 %"),
                                                                    drow.Try("ValorTotalComIva", 0.0),
                                                                    0,
                                                                    drow.Try("PK_ClassificacaoEconomica", 0),
                                                                    drow.Try("ClassifEcon", ""),
                                                                    drow.Try("FK_Folio", 0),
                                                                    drow.Try("TipoFolio", "0"),
                                                                    "",
                                                                    drow.Try("FF", ""),
                                                                    drow.Try("Atividade", ""),
                                                                    True,
                                                                    True,
                                                                    "0",
                                                                    "0",
                                                                    0,
                                                                    0,
                                                                    0,
                                                                    m_alinea, m_subalinea, eco, econv, dataecon, obsecon))
            Next

            ' A request skipped as closed has no header and its list is discarded. The ContainsKey
            ' guard keeps Add from throwing when an equal key is already present; in that case the
            ' later list is dropped.
            If Not oNecessidade Is Nothing Then
                If Not DicRet.ContainsKey(oNecessidade) Then
                    DicRet.Add(oNecessidade, ListProdutos)
                End If
            End If

        Next

        'Se tiver uma relacao de necessidades para determinado pedido
        'e se depois ja tiver pedido associada a essa relacao ao criar a requisiçao ele faz o select da relacao
        'mas, é q na relação existem produtos para esse determinado pedido e produtos para um proximo pedido,
        'o que acontece e que ele só sabe o que esta no pedido e não sabe o que esta fora do pedido, aí ele ao associar o material a uma
        'proxima requisicao faz reajustes e pode gerar mais 1 valorrelacao para a relacao em questao, se isto acontecer
        'este metodo é q resolve o problema quando a relacao é recuperada para associação

        Dim DicRelacoesJaUsadas = GetRelacaoNecessidadesJaUsadasParaRequisicoes(IDEscola, AnoEconomico, ListaFornecedores, ClassificacaoEconomica)

        ' Each used request is attached by PK_RelacaoNecessidades. If DicRet already holds a
        ' header with that PK, the used lines are appended to that header's list. Otherwise the
        ' used request's own header and list become a new entry.
        For Each rn In DicRelacoesJaUsadas.Keys
            'neste caso vamos fazer merge dos 2 dicionarios, para tentar associar dados
            If DicRet.Keys.Select(Function(f) f.PK_RelacaoNecessidades = rn.PK_RelacaoNecessidades).Count > 0 Then
                'Aqui encontrou pelo menos 1 que ja existe entao faz merge dos DTOs com chave FirstOrDefault pois ja existe e faz add na lista de DTOValorRelNec
                Dim fdef = DicRet.Keys.FirstOrDefault(Function(f) f.PK_RelacaoNecessidades = rn.PK_RelacaoNecessidades)
                If Not fdef Is Nothing Then
                    ' Appends to the list already stored in DicRet. The header object from the
                    ' used-requests lookup is not kept; the existing one stays as the key.
                    DicRet(fdef).AddRange(DicRelacoesJaUsadas(rn))
                Else
                    DicRet.Add(rn, DicRelacoesJaUsadas(rn))
                End If

            Else
                'Adiciona ao dicionario, que ainda não existe nele
                DicRet.Add(rn, DicRelacoesJaUsadas(rn))
            End If

        Next

        Return DicRet
    End Function

End Class
End Namespace
