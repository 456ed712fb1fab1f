' Builds the list of extra-budgetary charges for one fiscal year that the payment sheet can take
' up. A single query selects charges with ExtraOrcamental set to 1, FK_FolhaCofre equal to 0 and a
' nonzero total with VAT, joining supplier, economic classification, folio, activity and funding
' source. Rubric lines for all returned charges are then loaded in one batch keyed by charge id.
' Each row, apart from those linked to a SASE charge, is mapped into a DTOEncargo that carries a
' nested extra-budgetary guide object, keeping the query's descending NumeroRDF order.
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALContab
Imports InovarRecorrenteDAL
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class EncargosService

#Region " Extraorcamental-Listar Encargos para Folha de Pagamento "

    ''' <summary>
    ''' Returns an empty list when the query matches no rows; otherwise one DTOEncargo per matching
    ''' row that has no SASE link.
    ''' </summary>
    Public Function GetEncargosParaPagamento_ExtraOrcamental(IDEscola As Integer, AnoEconomico As Integer) As List(Of DTOEncargo)

        Dim list As New List(Of DTOEncargo)
        ' The util instance only supplies TryGetValue, which returns the given fallback when a
        ' column has no usable value.
        Dim util As New UtilService

        Dim data As DataSet
        ' Left outer joins keep charges that lack a supplier, classification or folio, leaving
        ' those columns null for the defaults applied later. Activity and funding source are
        ' reached only through the folio, so a charge without a folio gets neither.
        data = DB.Select(M_Encargo.Columns.PK_Encargo, M_Encargo.Columns.NumeroCompromisso,
                             M_Encargo.Columns.DataCompromisso, M_Encargo.Columns.NumeroRequisicao, M_Encargo.Columns.CodigoRequisicao, M_Encargo.Columns.NumeroRDF, M_Encargo.Columns.CodigoRDF, M_Encargo.Columns.FK_Fornecedor,
                             M_Encargo.Columns.DataRequisicao, M_Encargo.Columns.DataRDF, F_Fornecedor.Columns.Nome, M_Encargo.Columns.ValorTotalSemIva, M_Encargo.Columns.ValorTotalIva,
                             M_Encargo.Columns.ValorTotalComIva, M_Encargo.Columns.FK_Folio, M_Encargo.Columns.FK_ClassificacaoEconomica, M_Encargo.Columns.FK_FolhaCofre, M_Encargo.Columns.DataFatura,
                             M_Encargo.Columns.NumeroFatura, M_Encargo.Columns.ValorTotalSemIvaInicial, M_Encargo.Columns.ValorTotalIvaInicial, M_Encargo.Columns.ValorTotalComIvaInicial,
                             M_Encargo.Columns.FK_TipoPagamento, D_ClassificacaoEconomica.Columns.Classificacao,
                             M_Encargo.Columns.DataPagamento, M_Encargo.Columns.FK_Aluno, M_Encargo.Columns.FK_Pessoal, M_Encargo.Columns.DataAutorizacaoPagam, M_Encargo.Columns.ObservacoesEncargo, M_Encargo.Columns.ExtraOrcamental,
                             D_Atividade.NumAtividadeColumn.QualifiedName, D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName, M_Encargo.Columns.FK_EncargoSASE, M_Encargo.Columns.NumAutorizacao,
                             M_Encargo.Columns.FK_RubricaOrcamental, M_Encargo.Columns.FK_EncargoEstornado, M_Encargo.Columns.FK_EncargoSaseEstornado, M_Encargo.Columns.NumExtraO,
                             M_Encargo.EncargoSimplificadoKeyColumn.QualifiedName, M_Encargo.Columns.Fk_Cliente, M_Encargo.NumeroGuiaExtraOrcamentalColumn.QualifiedName,
                             M_Encargo.DUCGuiaExtraOrcamentalColumn.QualifiedName, M_Encargo.FFEntidadeExtraOrcamentalColumn.QualifiedName,
                             M_Encargo.TipoGuiaExtraOrcamentalColumn.QualifiedName, M_Encargo.ClassifGuiaExtraOrcamentalColumn.QualifiedName,
                             M_Encargo.NomeEntidadeExtraOrcamentalColumn.QualifiedName, M_Encargo.NIFEntidadeExtraOrcamentalColumn.QualifiedName,
                             M_Encargo.MoradaEntidadeExtraOrcamentalColumn.QualifiedName, M_Encargo.MotivoEntidadeExtraOrcamentalColumn.QualifiedName,
                             M_Encargo.NumAutorizacaoGuiaExtraOrcamentalColumn.QualifiedName, M_Encargo.NumAtivExtraOrcamentalColumn.QualifiedName) _
                        .From(M_Encargo.Schema) _
                        .LeftOuterJoin(F_Fornecedor.PK_FornecedorColumn, M_Encargo.FK_FornecedorColumn) _
                        .LeftOuterJoin(D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, M_Encargo.FK_ClassificacaoEconomicaColumn) _
                        .LeftOuterJoin(D_Folio.PK_FolioColumn, M_Encargo.FK_FolioColumn) _
                        .LeftOuterJoin(D_Atividade.PK_AtividadeColumn, D_Folio.FK_AtividadeColumn) _
                        .LeftOuterJoin(D_FonteFinanciamento.PK_FonteFinanciamentoColumn, D_Folio.FK_FonteFinanciamentoColumn) _
                        .Where(M_Encargo.AnoEconomicoColumn.QualifiedName).IsEqualTo(AnoEconomico) _
                        .And(M_Encargo.Columns.FK_FolhaCofre).IsEqualTo(0) _
                        .And(M_Encargo.Columns.ValorTotalComIva).IsNotEqualTo(0) _
                        .And(M_Encargo.Columns.ExtraOrcamental).IsEqualTo(1) _
                        .OrderDesc(M_Encargo.Columns.NumeroRDF) _
                        .ExecuteDataSet

        ' Collecting the distinct ids first lets the rubrics for every charge load in one call
        ' rather than one query per row.
        Dim listEncargosId As List(Of Integer) = data.Tables(0).Distinct("PK_Encargo").ToList()
        Dim dictRubricas As Dictionary(Of Integer, List(Of DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas)) = GetDictEncargosRubricasExtraO(listEncargosId)

        For Each row As DataRow In data.Tables(0).Rows
            Dim id As Integer = CType(row("PK_Encargo"), Integer)
            ' Defaults to 0 when the column holds no value, so rows without a SASE link pass the
            ' check below.
            Dim fkEncargoSase As Integer = row.Try(M_Encargo.Columns.FK_EncargoSASE, 0)

            ' Rows linked to a SASE charge are dropped at this point, after the batch rubric load,
            ' so their rubric entries are fetched but never used.
            If fkEncargoSase > 0 Then
                Continue For 'não vai buscar encargos da SASE
            End If

            ' numSemana, numFonte, dataAutorizacaoPagamento and numAtividade keep these initial
            ' values and are passed to the DTO as they are: week 0, empty strings and the "..."
            ' activity text.
            Dim numSemana As Integer = 0
            Dim numAtividade As String = "..."
            Dim numFonte As String = ""
            Dim dataAutorizacaoPagamento As String = ""
            ' The funding-source number is held in numEncargoString and is passed to the DTO right
            ' after the activity number.
            Dim numEncargoString As String = row.Try(Of String)("NumFonteFinanciamento", "")
            Dim numAtividadeString As String = row.Try(Of String)("NumAtividade", "")

            Dim numCompromisso As Integer = util.TryGetValue(Of Integer)(row("NumeroCompromisso"), 0)
            Dim idAluno As Integer = util.TryGetValue(Of Integer)(row("FK_Aluno"), 0)
            Dim idPessoal As Integer = util.TryGetValue(Of Integer)(row("FK_Pessoal"), 0)
            Dim fornecedor As String = util.TryGetValue(Of String)(row("Nome"), "")
            Dim dataCompromisso As String = util.TryGetValue(Of String)(row("DataCompromisso"), "")
            ' Missing dates fall back to different display strings: "--" for the request and RDF
            ' dates, "---" for the payment date and an empty string for the commitment and invoice
            ' dates.
            Dim dataReq As String = util.TryGetValue(Of String)(row("DataRequisicao"), "--")
            Dim dataRdf As String = util.TryGetValue(Of String)(row("DataRDF"), "--")
            Dim dataFatura As String = util.TryGetValue(Of String)(row("DataFatura"), "")
            Dim dataPagamento As String = util.TryGetValue(Of String)(row("DataPagamento"), "---")

            ' The initial totals are read separately from the current totals, which are read
            ' inline in the constructor call further down, so both sets reach the DTO.
            Dim valorTotalSemIvaInicial As Double = util.TryGetValue(Of Double)(row(M_Encargo.Columns.ValorTotalSemIvaInicial), 0)
            Dim valorTotalIvaInicial As Double = util.TryGetValue(Of Double)(row(M_Encargo.Columns.ValorTotalIvaInicial), 0)
            Dim valorTotalComIvaInicial As Double = util.TryGetValue(Of Double)(row(M_Encargo.Columns.ValorTotalComIvaInicial), 0)

            Dim numAutorizacao As Integer = row.Try(M_Encargo.Columns.NumAutorizacao, 0)
            Dim numExtraO As Integer = row.Try(M_Encargo.Columns.NumExtraO, 0)
            Dim idCliente As Integer = row.Try(M_Encargo.Columns.Fk_Cliente, 0)
            ' The payment authorisation date is read through the shared date helper and falls back
            ' to "--".
            Dim dataAutorizacao As String = UtilService.GetValorDataDaBaseDados(row, M_Encargo.Columns.DataAutorizacaoPagam, "--")

            ' From fiscal year 2018 on, a linked client replaces the supplier name with the
            ' client's name. For example, idCliente 7 in year 2019 shows the client's name, while
            ' the same row in year 2017 keeps the joined supplier Nome. A new ClientesService is
            ' created for each such row.
            If idCliente > 0 And AnoEconomico >= 2018 Then
                Dim servClientes As New ClientesService
                fornecedor = servClientes.GetCliente(idCliente).NomeCliente
            End If

            ' A charge with no rubric entries gets an empty list rather than Nothing.
            Dim rubricas As New List(Of DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas)
            If dictRubricas.ContainsKey(id) Then
                rubricas = dictRubricas(id)
            End If

            ' The guide object gathers the extra-budgetary entity columns. Each one defaults to an
            ' empty string, and the rubric list found above is attached to it.
            Dim dtoEncargoGuiaExtra As New DTOEncargo.DTOEncargoGuiaExtraOrc(row.Try(Of String)(M_Encargo.Columns.FFEntidadeExtraOrcamental, ""),
                row.Try(Of String)("TipoGuiaExtraOrcamental", ""),
                row.Try(Of String)("NomeEntidadeExtraOrcamental", ""),
                row.Try(Of String)("NIFEntidadeExtraOrcamental", ""),
                row.Try(Of String)("MoradaEntidadeExtraOrcamental", ""),
                row.Try(Of String)("MotivoEntidadeExtraOrcamental", ""),
                row.Try(Of String)("NumAutorizacaoGuiaExtraOrcamental", ""), rubricas)

            ' The constructor takes its arguments by position, so this order must match
            ' DTOEncargo's parameter list exactly. The cost-centre list is passed empty, and one
            ' argument is passed as Nothing.
            list.Add(New DTOEncargo(id, numCompromisso, dataCompromisso, row.Try(Of Integer)("NumeroRequisicao", 0),
                                    row.Try(Of String)("CodigoRequisicao", ""),
                                    row.Try(Of Integer)("NumeroRDF", 0), row.Try(Of String)("CodigoRDF", ""),
                                    dataReq, dataRdf, row.Try(Of Integer)("FK_Fornecedor", 0), fornecedor, idAluno,
                                    idPessoal, row.Try(Of Double)("ValorTotalSemIva", 0), row.Try(Of Double)("ValorTotalIva", 0),
                                    row.Try(Of Double)("ValorTotalComIva", 0), row.Try(Of Integer)("FK_Folio", 0),
                                    numFonte, numAtividadeString, numEncargoString, row.Try(Of Integer)("FK_ClassificacaoEconomica", 0),
                                    row.Try("Classificacao"), row.Try(Of Integer)("FK_FolhaCofre", 0), numSemana,
                                    dataFatura, row.Try(Of String)("NumeroFatura", ""), row.Try(Of Integer)("FK_TipoPagamento", 0),
                                    dataAutorizacaoPagamento, dataPagamento, numAtividade, valorTotalSemIvaInicial, valorTotalIvaInicial,
                                    valorTotalComIvaInicial, New List(Of DTOEncargoCentroCusto),
                                    dataAutorizacao, row.Try(Of String)("ObservacoesEncargo", ""), row.Try(Of Boolean)("ExtraOrcamental", False),
                                    fkEncargoSase, numAutorizacao, row.Try(Of Integer)("FK_RubricaOrcamental", 0), row.Try(Of Integer)("FK_EncargoEstornado", 0),
                                    row.Try(Of Integer)("FK_EncargoSaseEstornado", 0), Nothing, numExtraO, row.Try(Of String)("EncargoSimplificadoKey", ""), idCliente,
                                    row.Try(Of String)("NumeroGuiaExtraOrcamental", ""),
                                    row.Try(Of String)("DUCGuiaExtraOrcamental", ""), dtoEncargoGuiaExtra))
        Next

        ' The list holds only rows that passed the SASE check, in descending NumeroRDF order.
        Return list
    End Function

#End Region

End Class
End Namespace
