' Loads the inventory commitments of one economic year by joining each commitment header to its
' value rows and folding those rows into one DTO per commitment, each carrying its list of
' patrimony lines. The list and encargo-keyed variants are thin wrappers over the two dictionary
' loaders. Copying clones a loaded commitment onto a new encargo and year, remaps each patrimony
' line to a new encargo-product key by position, and passes the result to
' AssinalarCompromissoInventario. The remaining methods turn a SASE encargo into an accounting
' encargo saved through SaveEncargo, and load encargo product lines and cost-centre allocations
' for a year.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab
Imports InovarServices
Imports Galmelio.Util
Imports IgefeLIB
Imports SubSonic
Imports System.Resources
Imports TribunalContasModels
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data

Namespace DAL

    Partial Public Class EncargosService

        ''' <summary>
        ''' The inner join means a commitment with no value rows is not returned. Each joined row is
        ''' one value line, and the header columns repeat on every row of the same commitment. The
        ''' result is keyed by PK_CompromissosInventario.
        ''' </summary>
        Public Function GetDcCompromissoInventario(AnoEconomico As Integer) As Dictionary(Of Integer, DTOCompromissoInventario)
            Dim dt = DB.Select().From(M_CompromissosInventario.Schema) _
                .InnerJoin(M_CompromissosInventarioValores.FK_CompromissosInventarioColumn, M_CompromissosInventario.PK_CompromissosInventarioColumn) _
                .Where(M_CompromissosInventario.Columns.AnoEconomico).IsEqualTo(AnoEconomico).ExecuteDataSet().Tables(0)
            ' DcLstPl gathers patrimony lines per commitment key during the row loop, and Dc holds
            ' one DTO per key. The lists are attached only after every row has been read.
            Dim DcLstPl = New Dictionary(Of Integer, List(Of DTOCompromissoInventario.Patrimonio))
            Dim Dc = New Dictionary(Of Integer, DTOCompromissoInventario)
            For Each dr As DataRow In dt.Rows
                Dim PK_CompromissosInventario = dr.Try(M_CompromissosInventario.Columns.PK_CompromissosInventario, 0)
                Dim NIFForn = dr.Try(M_CompromissosInventario.Columns.NIFForn, "")
                Dim NomeFornecedor = dr.Try(M_CompromissosInventario.Columns.NomeFornecedor, "")
                Dim NumAtividade = dr.Try(M_CompromissosInventario.Columns.NumAtividade, 0)
                Dim ClEconomica = dr.Try(M_CompromissosInventario.Columns.ClEconomica, "")
                Dim AnoEconomico_interno = dr.Try(M_CompromissosInventario.Columns.AnoEconomico, 0)
                ' The second argument of each Try call is the value used for that field; here the
                ' date is given as 1900-01-01.
                Dim DataRDF = dr.Try(M_CompromissosInventario.Columns.DataRDF, New DateTime(1900, 1, 1))
                Dim FK_Encargo = dr.Try(M_CompromissosInventario.Columns.FK_Encargo, 0)
                Dim EncargoDoSASE = dr.Try(M_CompromissosInventario.Columns.EncargoDoSASE, False)

                Dim NumInv = dr.Try(M_CompromissosInventarioValores.Columns.NumInv, 0)
                Dim PK_EncargoProduto = dr.Try(M_CompromissosInventarioValores.Columns.PK_EncargoProduto, 0)
                Dim ClPatrimonial = dr.Try(M_CompromissosInventarioValores.Columns.ClPatrimonial, "")
                Dim FkInv = dr.Try(M_CompromissosInventarioValores.Columns.FkInv, 0)
                Dim NomeProduto = dr.Try(M_CompromissosInventarioValores.Columns.NomeProduto, "")
                Dim PrecoSIva = dr.Try(M_CompromissosInventarioValores.Columns.PrecoSIva, 0.0)
                Dim QT = dr.Try(M_CompromissosInventarioValores.Columns.QT, 0.0)
                Dim ValorIva = dr.Try(M_CompromissosInventarioValores.Columns.ValorIva, 0.0)
                ' A DTO is built for every row, but only the first row seen for a key is kept
                ' below. Header values on later rows of the same commitment are discarded.
                Dim dto = New DTOCompromissoInventario(PK_CompromissosInventario, FK_Encargo, EncargoDoSASE, AnoEconomico_interno, NIFForn, NomeFornecedor, NumAtividade, ClEconomica,
                                                        DataRDF, New List(Of DTOCompromissoInventario.Patrimonio))
                ' First row wins: a repeated key does not overwrite the DTO already stored.
                If Not Dc.ContainsKey(PK_CompromissosInventario) Then
                    Dc.Add(PK_CompromissosInventario, dto)
                End If
                ' Every joined row produces exactly one Patrimonio, tagged with its commitment
                ' key, so no value line is dropped even when the header is skipped.
                Dim oPatrimonio = New DTOCompromissoInventario.Patrimonio(PK_CompromissosInventario, PK_EncargoProduto, NumInv, ClPatrimonial, FkInv, NomeProduto, PrecoSIva, QT, ValorIva)
                If Not DcLstPl.ContainsKey(PK_CompromissosInventario) Then
                    DcLstPl.Add(PK_CompromissosInventario, New List(Of DTOCompromissoInventario.Patrimonio))
                End If
                DcLstPl(PK_CompromissosInventario).Add(oPatrimonio)
            Next
            ' Replaces the empty list given to each DTO's constructor with the gathered list. Both
            ' dictionaries gain a key in the same iteration, so every key here is also in Dc.
            ' Example: rows (5,A), (5,B), (7,C) give Dc keys 5 and 7, with 5 holding [A,B] and 7
            ' holding [C].
            For Each k In DcLstPl.Keys
                Dim l = DcLstPl(k)
                If Dc.ContainsKey(k) Then
                    Dc(k).LstPatrimonio = l
                End If
            Next
            Return Dc
        End Function

        ''' <summary>
        ''' Same row folding as the single-argument overload, with an extra filter on EncargoDoSASE
        ''' equal to EncDoAse.
        ''' </summary>
        Public Function GetDcCompromissoInventario(AnoEconomico As Integer, EncDoAse As Boolean) As Dictionary(Of Integer, DTOCompromissoInventario)
            Dim dt = DB.Select().From(M_CompromissosInventario.Schema) _
                .InnerJoin(M_CompromissosInventarioValores.FK_CompromissosInventarioColumn, M_CompromissosInventario.PK_CompromissosInventarioColumn) _
                .Where(M_CompromissosInventario.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
                .And(M_CompromissosInventario.Columns.EncargoDoSASE).IsEqualTo(EncDoAse).ExecuteDataSet().Tables(0)
            Dim DcLstPl = New Dictionary(Of Integer, List(Of DTOCompromissoInventario.Patrimonio))
            Dim Dc = New Dictionary(Of Integer, DTOCompromissoInventario)
            For Each dr As DataRow In dt.Rows
                Dim PK_CompromissosInventario = dr.Try(M_CompromissosInventario.Columns.PK_CompromissosInventario, 0)
                Dim NIFForn = dr.Try(M_CompromissosInventario.Columns.NIFForn, "")
                Dim NomeFornecedor = dr.Try(M_CompromissosInventario.Columns.NomeFornecedor, "")
                Dim NumAtividade = dr.Try(M_CompromissosInventario.Columns.NumAtividade, 0)
                Dim ClEconomica = dr.Try(M_CompromissosInventario.Columns.ClEconomica, "")
                Dim AnoEconomico_interno = dr.Try(M_CompromissosInventario.Columns.AnoEconomico, 0)
                Dim DataRDF = dr.Try(M_CompromissosInventario.Columns.DataRDF, New DateTime(1900, 1, 1))
                Dim FK_Encargo = dr.Try(M_CompromissosInventario.Columns.FK_Encargo, 0)

                Dim NumInv = dr.Try(M_CompromissosInventarioValores.Columns.NumInv, 0)
                Dim PK_EncargoProduto = dr.Try(M_CompromissosInventarioValores.Columns.PK_EncargoProduto, 0)
                Dim ClPatrimonial = dr.Try(M_CompromissosInventarioValores.Columns.ClPatrimonial, "")
                Dim FkInv = dr.Try(M_CompromissosInventarioValores.Columns.FkInv, 0)
                Dim NomeProduto = dr.Try(M_CompromissosInventarioValores.Columns.NomeProduto, "")
                Dim PrecoSIva = dr.Try(M_CompromissosInventarioValores.Columns.PrecoSIva, 0.0)
                Dim QT = dr.Try(M_CompromissosInventarioValores.Columns.QT, 0.0)
                Dim ValorIva = dr.Try(M_CompromissosInventarioValores.Columns.ValorIva, 0.0)
                ' The DTO takes EncDoAse rather than reading the column. Because of the filter,
                ' every returned row already has that value.
                Dim dto = New DTOCompromissoInventario(PK_CompromissosInventario, FK_Encargo, EncDoAse, AnoEconomico_interno, NIFForn, NomeFornecedor, NumAtividade, ClEconomica,
                                                        DataRDF, New List(Of DTOCompromissoInventario.Patrimonio))
                If Not Dc.ContainsKey(PK_CompromissosInventario) Then
                    Dc.Add(PK_CompromissosInventario, dto)
                End If
                Dim oPatrimonio = New DTOCompromissoInventario.Patrimonio(PK_CompromissosInventario, PK_EncargoProduto, NumInv, ClPatrimonial, FkInv, NomeProduto, PrecoSIva, QT, ValorIva)
                If Not DcLstPl.ContainsKey(PK_CompromissosInventario) Then
                    DcLstPl.Add(PK_CompromissosInventario, New List(Of DTOCompromissoInventario.Patrimonio))
                End If
                DcLstPl(PK_CompromissosInventario).Add(oPatrimonio)
            Next
            For Each k In DcLstPl.Keys
                Dim l = DcLstPl(k)
                If Dc.ContainsKey(k) Then
                    Dc(k).LstPatrimonio = l
                End If
            Next
            Return Dc
        End Function

        ''' <summary>
        ''' Flattens the year's dictionary into a list by enumerating its keys. The commitment DTOs
        ''' themselves are the ones built by GetDcCompromissoInventario.
        ''' </summary>
        Public Function GetListaCompromissoInventario(AnoEconomico As Integer) As List(Of DTOCompromissoInventario)
            Dim Resultado = New List(Of DTOCompromissoInventario)
            Dim DcPk = GetDcCompromissoInventario(AnoEconomico)
            For Each k In DcPk.Keys
                Dim v = DcPk(k)
                Resultado.Add(v)
            Next
            Return Resultado
        End Function

        ''' <summary>
        ''' Same flattening, but over the overload filtered by EncargoDoSASE.
        ''' </summary>
        Public Function GetListaCompromissoInventario(AnoEconomico As Integer, EncDoAse As Boolean) As List(Of DTOCompromissoInventario)
            Dim Resultado = New List(Of DTOCompromissoInventario)
            Dim DcPk = GetDcCompromissoInventario(AnoEconomico, EncDoAse)
            For Each k In DcPk.Keys
                Dim v = DcPk(k)
                Resultado.Add(v)
            Next
            Return Resultado
        End Function

        ''' <summary>
        ''' Re-keys the filtered commitments by FK_Encargo. If two commitments share an encargo,
        ''' only the first one enumerated is kept, and the others are left out of the result.
        ''' </summary>
        Public Function GetDcIdEncargoCompromissoInventario(AnoEconomico As Integer, EncDoAse As Boolean) As Dictionary(Of Integer, DTOCompromissoInventario)
            Dim Dc = New Dictionary(Of Integer, DTOCompromissoInventario)
            Dim DcPk = GetDcCompromissoInventario(AnoEconomico, EncDoAse)
            For Each k In DcPk.Keys
                Dim v = DcPk(k)
                If Not Dc.ContainsKey(v.FK_Encargo) Then
                    Dc.Add(v.FK_Encargo, v)
                End If
            Next
            Return Dc
        End Function

        ''' <summary>
        ''' The copy keeps the source's supplier, activity, economic class and patrimony data. It
        ''' changes the commitment key, the year and the encargo, and points each patrimony line at
        ''' a new encargo-product key.
        ''' </summary>
        Public Sub CopiarCompromissoInventario(CompCopiar As DTOCompromissoInventario, IdEncargoNovo As Integer,
                                               AnoEconomicoNovo As Integer, LstPkEncargoProdutosNovos As List(Of Integer), UtilizadorLOG As String)
            Dim NovoCompromisso = CompCopiar.Clone
            ' Zero is the key value the loaders' DTOs never carry for a stored row, since it comes
            ' only from a Try fallback. It is set here before the copy is handed on.
            NovoCompromisso.PK_CompromissosInventario = 0
            NovoCompromisso.AnoEconomico = AnoEconomicoNovo
            NovoCompromisso.FK_Encargo = IdEncargoNovo

            ' When the number of new product keys differs from the number of source patrimony
            ' lines, the method returns without saving anything and without signalling it. The
            ' clone built above is simply discarded.
            If LstPkEncargoProdutosNovos.Count <> CompCopiar.LstPatrimonio.Count Then
                Exit Sub
            End If

            ' Mapping is positional: line i takes LstPkEncargoProdutosNovos(i). The caller must
            ' order the new keys the same way as LstPatrimonio. Example: lines [A,B] with keys
            ' [31,32] give A→31 and B→32.
            For i = 0 To NovoCompromisso.LstPatrimonio.Count - 1
                Dim oPatrimonio = NovoCompromisso.LstPatrimonio(i)
                oPatrimonio.FK_CompromissosInventario = 0
                oPatrimonio.FK_EncargoProduto = LstPkEncargoProdutosNovos(i)
            Next
            ' Persisting the copy, together with the user log text, is left to
            ' AssinalarCompromissoInventario.
            AssinalarCompromissoInventario(NovoCompromisso, UtilizadorLOG)
        End Sub

        ''' <summary>
        ''' Builds an accounting DTOEncargo with key 0 from the SASE encargo's fields and returns
        ''' whatever SaveEncargo returns. Many accounting-only fields are filled with empty strings,
        ''' zeros or empty lists.
        ''' </summary>
        Public Function GravaEncargoSASEContabilidade(dtoEnc As InovarServices.DALDTOsSASE.DTOEncargo, IdEscola As Integer, AnoEconomico As Integer, LogUtilizadorIP As String) As Integer
            ' The supplier key is negated: FK_Fornecedor 12 becomes -12. The SASE DTO itself and
            ' its PK_Encargo are also passed into the new DTO.
            Dim NovoEncargo As New ContabilidadeDAL.DALDTOs.DTOEncargo(0, dtoEnc.NumeroCompromisso, dtoEnc.DataCompromisso, dtoEnc.Numero_Requisicao, dtoEnc.Codigo_Requisicao, dtoEnc.Numero_RDF, dtoEnc.Codigo_Requisicao, dtoEnc.Data_Requisicao, dtoEnc.Data_RDF,
                                          -1 * dtoEnc.FK_Fornecedor, "", 0, 0, dtoEnc.Valor_TotalSemIva, dtoEnc.Valor_TotalIva, dtoEnc.Valor_TotalComIva, dtoEnc.FKFolio, "", dtoEnc.Atividade, dtoEnc.FF, dtoEnc.FKClEconomica, dtoEnc.ClEconomica, 0, 0,
                                             dtoEnc.Data_Fatura, "", dtoEnc.FK_TipoPagamento, "", dtoEnc.Data_Pagamento, "", dtoEnc.ValorTotalSemIvaInicial, dtoEnc.ValorTotalIvaInicial, dtoEnc.ValorTotalComIvaInicial,
                                             New List(Of DTOEncargoCentroCusto), dtoEnc.Data_AutorizacaoPag, dtoEnc.Observacao, dtoEnc.ExtraOrcamental, dtoEnc.PK_Encargo, 0, 0, 0, dtoEnc._FKEncargoEstornado, dtoEnc, dtoEnc._NumExtraOrc,
                                             "", 0, "", "", New ContabilidadeDAL.DALDTOs.DTOEncargo.DTOEncargoGuiaExtraOrc("", "", "", "", "", "", "", New List(Of ContabilidadeDAL.DALDTOs.DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas)))
            ' Saves through a fresh EncargosService instance with empty product and cost-centre
            ' lists, so only the encargo header is written by this call.
            Dim svc As New EncargosService
            Return svc.SaveEncargo(NovoEncargo, New List(Of DTOEncargoProduto), New List(Of DTOEncargoCentroCusto), IdEscola, AnoEconomico, Nothing, LogUtilizadorIP)
        End Function

        ''' <summary>
        ''' Groups every product line of the year's encargos by FK_Encargo. Each line is enriched
        ''' with the initial IVA description and the cabimento number of its needs relation.
        ''' </summary>
        Public Function GetDcProdutosEncargos(AnoEconomico As Integer) As Dictionary(Of Integer, List(Of DTOEncargoProduto))
            Dim SvcRn = New RelacaoNecessidadesService
            ' The cabimento dictionary is fetched once and keyed by needs-relation key. It is
            ' consulted for every row below.
            Dim DcCab = SvcRn.GetDcCabimentosContabilidade()
            Dim Dc = New Dictionary(Of Integer, List(Of DTOEncargoProduto))
            ' IVA descriptions are loaded once into a lookup used for the initial IVA text of each
            ' row.
            Dim DcTexto = DB.Select(D_IVA.Columns.PK_IVA, D_IVA.Columns.DescricaoIVA).From(D_IVA.Schema).ExecuteDataSet.Tables(0).ToDictionary()
            Dim cmd = DB.Select(M_EncargoProduto.Columns.FK_Encargo, M_EncargoProduto.Columns.PK_EncargoProduto, M_EncargoProduto.Columns.FK_Produto, M_EncargoProdutoRelNecessidadesValor.Columns.FK_RelacaoNecessidadesValor, M_RelacaoNecessidades.Columns.NumeroRelacao, M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades, P_Produto.NomeColumn.QualifiedName + " AS NomeProduto",
                               M_EncargoProduto.Columns.FK_Iva, D_IVA.Columns.IVA, M_EncargoProduto.Columns.QuantidadeRequisitada, M_EncargoProduto.Columns.PrecoSemIva, M_EncargoProduto.Columns.NotaCredito,
                               P_Produto.Columns.PrecoCompraSemIva, M_EncargoProduto.Columns.QuantidadeRequisitadaInicial, M_EncargoProduto.Columns.PrecoSemIvaInicial, M_EncargoProduto.Columns.FK_IvaInicial)
            ' The inner joins drop product lines without a matching encargo, product or IVA row.
            ' The left joins keep lines that have no needs relation, leaving those relation
            ' columns null. Ordering by product name makes each per-encargo list come out in name
            ' order, because rows are appended in query order.
            Dim DtEncargoProduto = cmd.From(M_EncargoProduto.Schema) _
                .InnerJoin(M_Encargo.PK_EncargoColumn, M_EncargoProduto.FK_EncargoColumn) _
                .InnerJoin(P_Produto.PK_ProdutoColumn, M_EncargoProduto.FK_ProdutoColumn) _
                .InnerJoin(D_IVA.PK_IVAColumn, M_EncargoProduto.FK_IvaColumn) _
                .LeftOuterJoin(M_EncargoProdutoRelNecessidadesValor.FK_EncargoProdutoColumn, M_EncargoProduto.PK_EncargoProdutoColumn) _
                .LeftOuterJoin(M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn, M_EncargoProdutoRelNecessidadesValor.FK_RelacaoNecessidadesValorColumn) _
                .LeftOuterJoin(M_RelacaoNecessidades.PK_RelacaoNecessidadesColumn, M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn) _
                .Where(M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoEconomico).OrderAsc(P_Produto.Columns.Nome).ExecuteDataSet()
            For Each dr As DataRow In DtEncargoProduto.Tables(0).Rows
                Dim FK_Encargo = dr.Try(M_EncargoProduto.Columns.FK_Encargo, 0)
                ' Read by bare column names, including the aliased NomeProduto selected above.
                Dim NumeroRelacao = dr.Try("NumeroRelacao", 0)
                Dim PrecoCompraSemIva = dr.Try("PrecoCompraSemIva", 0.0)
                Dim QuantidadeRequisitadaInicial = dr.Try(M_EncargoProduto.Columns.QuantidadeRequisitadaInicial, 0.0)
                Dim PrecoSemIvaInicial = dr.Try(M_EncargoProduto.Columns.PrecoSemIvaInicial, 0.0)
                Dim FK_IvaInicial = dr.Try(M_EncargoProduto.Columns.FK_IvaInicial, 0)
                Dim TextoIvaInicial As String = ""
                Dim PK_RelacaoNecessidades = dr.Try(M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades, 0)
                ' The text stays empty when FK_IvaInicial has no entry in the lookup.
                If (DcTexto.ContainsKey(FK_IvaInicial)) Then
                    TextoIvaInicial = DcTexto(FK_IvaInicial)
                End If
                Dim NumeroCabimento As Integer = 0
                ' A line with no needs relation gets key 0 from Try. NumeroCabimento stays 0
                ' unless DcCab holds an entry for the key.
                If (DcCab.ContainsKey(PK_RelacaoNecessidades)) Then
                    NumeroCabimento = DcCab(PK_RelacaoNecessidades).NumeroCabimento
                End If
                ' The last three constructor arguments are always Nothing, 0.0 and False here.
                Dim dto = New DTOEncargoProduto(dr.Try("PK_EncargoProduto", 0), dr.Try("FK_Produto", 0), dr.Try("FK_RelacaoNecessidadesValor", 0) _
                                                , NumeroRelacao, dr.Try("NomeProduto", ""), PrecoCompraSemIva, dr.Try("FK_Iva", 0), dr.Try("IVA", 0.0) _
                                                , dr.Try("QuantidadeRequisitada", 0.0), dr.Try("PrecoSemIva", 0.0), dr.Try("NotaCredito", False), QuantidadeRequisitadaInicial, PrecoSemIvaInicial, FK_IvaInicial, TextoIvaInicial, NumeroCabimento,
                                                Nothing, 0.0, False)
                ' A list is created the first time an encargo key appears. Later lines for the
                ' same encargo are appended in row order.
                If Not Dc.ContainsKey(FK_Encargo) Then
                    Dc.Add(FK_Encargo, New List(Of DTOEncargoProduto))
                End If
                Dc(FK_Encargo).Add(dto)
            Next
            Return Dc
        End Function

        ''' <summary>
        ''' Returns a flat list of allocations whose cost centre belongs to the given year, with no
        ''' grouping by encargo. Each DTO carries both FK_Encargo and Fk_EncargoASE so callers can
        ''' match it to either kind of encargo.
        ''' </summary>
        Public Function GetCentroCustosEncargos(AnoEconomico As Integer) As List(Of DTOEncargoCentroCusto)
            Dim Resultado = New List(Of DTOEncargoCentroCusto)
            ' The two foreign-key columns are selected by qualified name so that they are the
            ' M_EncargoCentroCustos columns.
            Dim DT = DB.Select(M_EncargoCentroCustos.FK_EncargoColumn.QualifiedName, M_EncargoCentroCustos.Fk_EncargoASEColumn.QualifiedName,
                               M_EncargoCentroCustos.Columns.PK_EncargoCentroCusto, M_EncargoCentroCustos.Columns.FK_CentroCustos,
                               D_CentroCustos.Columns.NomeCentroCustos, M_EncargoCentroCustos.Columns.Percentagem, M_EncargoCentroCustos.Columns.ValorAtribuido) _
                .From(M_EncargoCentroCustos.Schema) _
                .InnerJoin(D_CentroCustos.PK_CentroCustosColumn, M_EncargoCentroCustos.FK_CentroCustosColumn) _
                .Where(D_CentroCustos.Columns.AnoEconomico).IsEqualTo(AnoEconomico).OrderAsc(D_CentroCustos.Columns.NomeCentroCustos).ExecuteDataSet()

            For Each dr As DataRow In DT.Tables(0).Rows
                ' Only the two encargo keys go through Try. The other fields use direct casts, so
                ' a DBNull in any of them makes CInt, CStr or CDbl throw InvalidCastException.
                Dim FK_Encargo = dr.Try(M_EncargoCentroCustos.Columns.FK_Encargo, 0)
                Dim Fk_EncargoASE = dr.Try(M_EncargoCentroCustos.Columns.Fk_EncargoASE, 0)
                ' Rows are added in cost-centre name order, as sorted by the query.
                Dim dto = New DTOEncargoCentroCusto(CInt(dr("PK_EncargoCentroCusto")), CInt(dr("FK_CentroCustos")), CStr(dr("NomeCentroCustos")), CDbl(dr("Percentagem")), CDbl(dr("ValorAtribuido")), FK_Encargo, Fk_EncargoASE)
                Resultado.Add(dto)
            Next
            Return Resultado
        End Function

    End Class

End Namespace
