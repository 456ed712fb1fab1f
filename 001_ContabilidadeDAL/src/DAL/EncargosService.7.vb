' Builds the list of paid charges (encargos) for one supplier and economic year, ready for a
' payment note. One query loads every matching charge row with the supplier name joined in.
' Student, staff and client names and the per-charge extra-budget rubrics are then fetched into
' dictionaries up front, so the per-row loop only does lookups. Each row then becomes a DTOEncargo
' with a nested extra-budget guide DTO.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class EncargosService

#Region ""

    ''' <summary>
    ''' Returns only charges where AnoEconomico and FK_Fornecedor match, DataPagamento is set and
    ''' NumeroRDF is not zero, ordered by NumeroRDF descending. If nothing matches, the result is an
    ''' empty list, not Nothing. IDEscola is used only to build the rubric dictionary.
    ''' </summary>
    Public Function GetEncargosParaNotaPagamento(IDEscola As Integer, AnoEconomico As Integer, IDFornecedor As Integer) As List(Of DTOEncargo)

        Dim listaEncargos As New List(Of DTOEncargo)
        Dim UtilService As New UtilService

        ' The left outer join keeps charges whose supplier row is missing; their Nome is then null
        ' and becomes an empty name below. Some newer columns are selected by QualifiedName rather
        ' than through M_Encargo.Columns.
        Dim dsDados = DB.Select(M_Encargo.Columns.PK_Encargo, M_Encargo.Columns.NumeroCompromisso, M_Encargo.Columns.DataCompromisso, M_Encargo.Columns.NumeroRequisicao, M_Encargo.Columns.CodigoRequisicao, M_Encargo.Columns.NumeroRDF, M_Encargo.Columns.CodigoRDF, M_Encargo.Columns.FK_Fornecedor, M_Encargo.Columns.DataRequisicao, M_Encargo.Columns.DataRDF, F_Fornecedor.Columns.Nome,
         M_Encargo.Columns.ValorTotalSemIva,
         M_Encargo.Columns.ValorTotalIva,
         M_Encargo.Columns.ValorTotalComIva,
         M_Encargo.Columns.FK_Folio,
         M_Encargo.Columns.FK_ClassificacaoEconomica,
         M_Encargo.Columns.FK_FolhaCofre,
         M_Encargo.Columns.DataFatura,
         M_Encargo.Columns.NumeroFatura,
         M_Encargo.Columns.ValorTotalSemIvaInicial,
         M_Encargo.Columns.ValorTotalIvaInicial,
         M_Encargo.Columns.ValorTotalComIvaInicial,
         M_Encargo.Columns.FK_TipoPagamento,
         M_Encargo.Columns.DataPagamento,
         M_Encargo.Columns.FK_Aluno,
         M_Encargo.Columns.FK_Pessoal,
         M_Encargo.Columns.DataAutorizacaoPagam,
         M_Encargo.Columns.ObservacoesEncargo,
         M_Encargo.Columns.ExtraOrcamental,
         M_Encargo.Columns.FK_EncargoSASE,
         M_Encargo.Columns.NumAutorizacao,
         M_Encargo.Columns.FK_RubricaOrcamental,
         M_Encargo.Columns.FK_EncargoEstornado,
         M_Encargo.Columns.FK_EncargoSaseEstornado, M_Encargo.Columns.NumExtraO,
         M_Encargo.EncargoSimplificadoKeyColumn.QualifiedName,
         M_Encargo.Columns.Fk_Cliente,
         M_Encargo.NumeroGuiaExtraOrcamentalColumn.QualifiedName,
         M_Encargo.DUCGuiaExtraOrcamentalColumn.QualifiedName,
         M_Encargo.FFEntidadeExtraOrcamentalColumn.QualifiedName,
         M_Encargo.TipoGuiaExtraOrcamentalColumn.QualifiedName,
         M_Encargo.ClassifGuiaExtraOrcamentalColumn.QualifiedName,
         M_Encargo.NomeEntidadeExtraOrcamentalColumn.QualifiedName,
         M_Encargo.NIFEntidadeExtraOrcamentalColumn.QualifiedName,
         M_Encargo.MoradaEntidadeExtraOrcamentalColumn.QualifiedName,
         M_Encargo.MotivoEntidadeExtraOrcamentalColumn.QualifiedName,
         M_Encargo.NumAutorizacaoGuiaExtraOrcamentalColumn.QualifiedName,
         M_Encargo.NumAtivExtraOrcamentalColumn.QualifiedName
        ).From(M_Encargo.Schema).LeftOuterJoin(F_Fornecedor.PK_FornecedorColumn, M_Encargo.FK_FornecedorColumn).Where(M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoEconomico).And(M_Encargo.Columns.FK_Fornecedor).IsEqualTo(IDFornecedor).And(M_Encargo.Columns.DataPagamento).IsNotNull.And(M_Encargo.Columns.NumeroRDF).IsNotEqualTo(0).OrderDesc(M_Encargo.Columns.NumeroRDF).ExecuteDataSet()

        ' The distinct student and staff IDs are gathered from the whole result first, so each
        ' name set is fetched in one call instead of one query per row.
        Dim listaIDsAlunos As List(Of Integer) = MilaLia.Core.Extensions.Data.DataTables.Distinct(dsDados.Tables(0), M_Encargo.Columns.FK_Aluno).ToList
        Dim listaIDsPessoal As List(Of Integer) = MilaLia.Core.Extensions.Data.DataTables.Distinct(dsDados.Tables(0), M_Encargo.Columns.FK_Pessoal).ToList
        Dim dictNomesAlunos As Dictionary(Of Integer, String) = UtilService.GetAlunosPelaListaPKS(listaIDsAlunos)
        Dim dictNomesFuncionario As Dictionary(Of Integer, String) = UtilService.GetPessoalPelaListaPKS(listaIDsPessoal)

        Dim dictClientes As New Dictionary(Of Integer, String)
        ' Client names are loaded only for years from 2018. For earlier years the dictionary stays
        ' empty, so a row with Fk_Cliente 5 in 2017 keeps its supplier, student or staff name.
        If AnoEconomico >= 2018 Then
            Dim clienteService As New ClientesService
            Dim listac = clienteService.GetClientes()
            ' ToDictionary throws if GetClientes returns two clients with the same PkCliente.
            dictClientes = listac.ToDictionary(Function(x) x.PkCliente, Function(y) y.NomeCliente)
        End If

        ' Keyed by charge primary key and consumed in the loop for charges without a SASE link.
        Dim dictEncargosURubricasExtraO = GetDictEncargosRubricasExtraO(IDEscola, AnoEconomico)

        For Each rowDados As DataRow In dsDados.Tables(0).Rows
            Dim pk As Integer = rowDados.Item(M_Encargo.Columns.PK_Encargo)

            ' These locals are never changed in the loop, so every DTO gets tax 0, "..." for DTCP
            ' and empty cofre, year and bank names.
            Dim intTaxa As Integer = 0
            Dim strDTCP As String = "..."
            Dim strNomeCofre As String = ""
            Dim strNomeAno As String = ""
            Dim strBanco As String = ""
            Dim strTipoPagamento As String = ""

            ' TryGetValue falls back to the given default for null values. Date columns are kept
            ' as strings, with "" or "--" when absent.
            Dim numCompromisso As Integer = UtilService.TryGetValue(rowDados.Item(M_Encargo.Columns.NumeroCompromisso), 0)
            Dim pkAluno As Integer = UtilService.TryGetValue(rowDados.Item(M_Encargo.Columns.FK_Aluno), 0)
            Dim pkFuncionario As Integer = UtilService.TryGetValue(rowDados.Item(M_Encargo.Columns.FK_Pessoal), 0)
            Dim nome As String = UtilService.TryGetValue(rowDados.Item(F_Fornecedor.Columns.Nome), "")
            Dim dataCompromisso As String = UtilService.TryGetValue(rowDados.Item(M_Encargo.Columns.DataCompromisso), "")
            Dim dataRequisicao As String = UtilService.TryGetValue(rowDados.Item(M_Encargo.Columns.DataRequisicao), "--")
            Dim dataRDF As String = UtilService.TryGetValue(rowDados.Item(M_Encargo.Columns.DataRDF), "--")
            Dim dataFatura As String = UtilService.TryGetValue(rowDados.Item(M_Encargo.Columns.DataFatura), "")
            Dim dataPagamento As String = UtilService.TryGetValue(rowDados.Item(M_Encargo.Columns.DataPagamento), "--")
            Dim IVAIncidenciaINICIAL As Double = UtilService.TryGetValue(rowDados.Item(M_Encargo.Columns.ValorTotalSemIvaInicial), 0.0)
            Dim IVAValorINICIAL As Double = UtilService.TryGetValue(rowDados.Item(M_Encargo.Columns.ValorTotalIvaInicial), 0.0)
            Dim valorTotalComIvaINICIAL As Double = UtilService.TryGetValue(rowDados.Item(M_Encargo.Columns.ValorTotalComIvaInicial), 0.0)
            ' The court payment authorisation date is read through GetValorDataDaBaseDados, with
            ' "--" when no date is stored.
            Dim dataPagamentoTribunal As String = UtilService.GetValorDataDaBaseDados(rowDados, M_Encargo.Columns.DataAutorizacaoPagam, "--")

            ' Maps payment type codes 1, 2 and 3 to the letters N, T and C. Any other value,
            ' including a null read as 0, leaves the letter empty, while the raw code is still
            ' passed to the DTO.
            Select Case UtilService.TryGetValue(rowDados.Item(M_Encargo.Columns.FK_TipoPagamento), 0)
                Case 1
                    strTipoPagamento = "N"
                Case 2
                    strTipoPagamento = "T"
                Case 3
                    strTipoPagamento = "C"
            End Select

            ' The display name is overwritten in a fixed order: supplier, then student, then
            ' staff, then client. If a row has both a student and a staff ID found in the
            ' dictionaries, the staff name wins.
            If pkAluno <> 0 Then
                If dictNomesAlunos.ContainsKey(pkAluno) Then
                    nome = dictNomesAlunos.Item(pkAluno)
                End If
            End If

            If pkFuncionario <> 0 Then
                If dictNomesFuncionario.ContainsKey(pkFuncionario) Then
                    nome = dictNomesFuncionario.Item(pkFuncionario)
                End If
            End If

            ' DataRows.Try returns 0 when the column is null or unreadable, so the authorisation
            ' and extra-budget numbers are 0 rather than failing.
            Dim pkRDA As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(rowDados, M_Encargo.Columns.NumAutorizacao, 0)

            Dim pkExtraO As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(rowDados, M_Encargo.Columns.NumExtraO, 0)

            Dim pkCliente As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(rowDados, M_Encargo.Columns.Fk_Cliente, 0)

            ' Only a positive client ID found in the dictionary replaces the name. For years
            ' before 2018 the dictionary is always empty.
            If pkCliente > 0 Then
                If dictClientes.ContainsKey(pkCliente) Then
                    nome = dictClientes.Item(pkCliente)
                End If
            End If

            'PARA TODOS OS ANOS DEVE SER DICIONARIO pkEncargoSAse
            Dim pkEncargoSASE As Integer = MilaLia.Core.Extensions.Data.DataRows.Try(rowDados, M_Encargo.Columns.FK_EncargoSASE, 0)
            ' Starts as an empty list, so the guide DTO always receives a list even when no
            ' rubrics apply.
            Dim listaRubricaseAnoNovo As New List(Of DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas)

            ' Only charges with no SASE link (pkEncargoSASE 0) take their rubrics from the
            ' dictionary. SASE-linked charges keep the empty list.
            If pkEncargoSASE = 0 Then
                If dictEncargosURubricasExtraO.ContainsKey(pk) Then
                    listaRubricaseAnoNovo = dictEncargosURubricasExtraO.Item(pk)
                End If
            End If


            ' Guide fields fall back to "" when missing. Apart from the first, they are read by
            ' literal column name, so renaming a column breaks them silently into empty strings.
            Dim dtoEncargoGuiaExtraOrc = New DTOEncargo.DTOEncargoGuiaExtraOrc(
                DataRows.Try(Of String)(rowDados, M_Encargo.Columns.FFEntidadeExtraOrcamental, ""),
                DataRows.Try(Of String)(rowDados, "TipoGuiaExtraOrcamental", ""),
                DataRows.Try(Of String)(rowDados, "NomeEntidadeExtraOrcamental", ""),
                DataRows.Try(Of String)(rowDados, "NIFEntidadeExtraOrcamental", ""),
                DataRows.Try(Of String)(rowDados, "MoradaEntidadeExtraOrcamental", ""),
                DataRows.Try(Of String)(rowDados, "MotivoEntidadeExtraOrcamental", ""),
                DataRows.Try(Of String)(rowDados, "NumAutorizacaoGuiaExtraOrcamental", ""),
                listaRubricaseAnoNovo
                )

            ' Each DTO gets a fresh empty cost-centre list, an empty economic-classification name
            ' and Nothing in one position. The remaining values are read by literal column name
            ' with typed defaults of 0, 0.0, "" or False.
            listaEncargos.Add(New DTOEncargo(pk, numCompromisso, dataCompromisso, DataRows.Try(rowDados, "NumeroRequisicao", 0), DataRows.Try(Of String)(rowDados, "CodigoRequisicao", ""), DataRows.Try(rowDados, "NumeroRDF", 0), DataRows.Try(Of String)(rowDados, "CodigoRDF", ""), dataRequisicao, dataRDF, DataRows.Try(rowDados, "FK_Fornecedor", 0), nome, pkAluno, pkFuncionario, DataRows.Try(Of Double)(rowDados, "ValorTotalSemIva", 0.0), DataRows.Try(Of Double)(rowDados, "ValorTotalIva", 0.0), DataRows.Try(Of Double)(rowDados, "ValorTotalComIva", 0.0), DataRows.Try(rowDados, "FK_Folio", 0), strNomeCofre, strNomeAno, strBanco, DataRows.Try(rowDados, "FK_ClassificacaoEconomica", 0), "", DataRows.Try(rowDados, "FK_FolhaCofre", 0), intTaxa, dataFatura, DataRows.Try(Of String)(rowDados, "NumeroFatura", ""), DataRows.Try(rowDados, "FK_TipoPagamento", 0), strTipoPagamento, dataPagamento, strDTCP, IVAIncidenciaINICIAL, IVAValorINICIAL, valorTotalComIvaINICIAL, New List(Of ContabilidadeDAL.DALDTOs.DTOEncargoCentroCusto), dataPagamentoTribunal, DataRows.Try(Of String)(rowDados, "ObservacoesEncargo", ""), DataRows.Try(Of Boolean)(rowDados, "ExtraOrcamental", False), pkEncargoSASE, pkRDA, DataRows.Try(rowDados, "FK_RubricaOrcamental", 0), DataRows.Try(rowDados, "FK_EncargoEstornado", 0), DataRows.Try(rowDados, "FK_EncargoSaseEstornado", 0), Nothing, pkExtraO, DataRows.Try(Of String)(rowDados, "EncargoSimplificadoKey", ""), pkCliente, DataRows.Try(Of String)(rowDados, "NumeroGuiaExtraOrcamental", ""), DataRows.Try(Of String)(rowDados, "DUCGuiaExtraOrcamental", ""), dtoEncargoGuiaExtraOrc))

        Next
        ' Rows keep the query order, so the list runs from highest to lowest RDF number.
        Return listaEncargos

    End Function

#End Region

End Class
End Namespace
