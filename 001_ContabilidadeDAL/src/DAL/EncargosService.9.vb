' Reads commitment rows from M_Encargo for one school and economic year and shapes them for
' payment work. GetEncargosComAutorizacaoPagamento builds SQL text with left joins to supplier,
' economic classification, folio, activity and funding source. It runs that text with year and
' school parameters, then maps each row to a DTOEncargo. The student, staff and client names it
' needs are fetched up front in bulk and looked up per row. The two GetFornecedoresParaPagamento
' functions return one entry per distinct payee name with its supplier id, for non-zero
' commitments not linked to a FolhaCofre. The first of them keeps rows with NumeroRDF above zero
' and the second keeps extra-budget rows. Each function makes its own UtilService, so the three
' share no state and can be called in any order.
Imports SubSonic
Imports SubSonic.Extensions
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Namespace DAL

    Partial Public Class EncargosService

        ''' <summary>
        ''' Returns the year's commitments whose payment authorisation date equals DataAutor,
        ''' skipping rows with a zero total or with FK_EncargoSASE other than 0. Rows are ordered by
        ''' NumeroCompromisso and the result keeps that order. IDEscola limits the rows to that school
        ''' and is passed to the rubric lookup. When SoExtraOrcamental is True, only rows flagged ExtraOrcamental are returned.
        ''' </summary>
        Public Function GetEncargosComAutorizacaoPagamento(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer, ByVal DataAutor As Date, ByVal SoExtraOrcamental As Boolean) As List(Of DALDTOs.DTOEncargo)

            ' Holds only the rows that pass the SoExtraOrcamental test, in the order the query
            ' returned them (by NumeroCompromisso).
            Dim Result As New List(Of DALDTOs.DTOEncargo)
            ' CtUtil builds the date-equality SQL fragment and resolves student and staff ids to
            ' names in bulk.
            Dim CtUtil As New UtilService

            '/LEFT JOIN..Fornecedores
            Dim sqlquery As String = DALContab.DB.Select(DALContab.M_Encargo.Columns.PK_Encargo _
                                                         , DALContab.M_Encargo.Columns.NumeroCompromisso _
                                                         , DALContab.M_Encargo.Columns.DataCompromisso _
                                                         , DALContab.M_Encargo.Columns.NumeroRequisicao _
                                                         , DALContab.M_Encargo.Columns.CodigoRequisicao _
                                                         , DALContab.M_Encargo.Columns.NumeroRDF _
                                                         , DALContab.M_Encargo.Columns.CodigoRDF _
                                                         , DALContab.M_Encargo.Columns.FK_Fornecedor _
                                                         , DALContab.M_Encargo.Columns.DataRequisicao _
                                                         , DALContab.M_Encargo.Columns.DataRDF _
                                                         , DALContab.F_Fornecedor.Columns.Nome _
                                                         , DALContab.M_Encargo.Columns.ValorTotalSemIva _
                                                         , DALContab.M_Encargo.Columns.ValorTotalIva _
                                                         , DALContab.M_Encargo.Columns.ValorTotalComIva _
                                                         , DALContab.M_Encargo.Columns.FK_Folio _
                                                         , DALContab.M_Encargo.Columns.FK_ClassificacaoEconomica _
                                                         , DALContab.M_Encargo.Columns.FK_FolhaCofre _
                                                         , DALContab.M_Encargo.Columns.DataFatura _
                                                         , DALContab.M_Encargo.Columns.NumeroFatura _
                                                         , DALContab.M_Encargo.Columns.ValorTotalSemIvaInicial _
                                                         , DALContab.M_Encargo.Columns.ValorTotalIvaInicial _
                                                         , DALContab.M_Encargo.Columns.ValorTotalComIvaInicial _
                                                         , DALContab.D_ClassificacaoEconomica.Columns.Classificacao _
                                                         , DALContab.M_Encargo.Columns.FK_TipoPagamento _
                                                         , DALContab.M_Encargo.Columns.DataPagamento _
                                                         , DALContab.M_Encargo.Columns.FK_Aluno _
                                                         , DALContab.M_Encargo.Columns.FK_Pessoal _
                                                         , DALContab.M_Encargo.Columns.DataAutorizacaoPagam _
                                                         , DALContab.M_Encargo.Columns.ObservacoesEncargo _
                                                         , DALContab.M_Encargo.Columns.ExtraOrcamental _
                                                         , DALContab.M_Encargo.Columns.FK_EncargoSASE _
                                                         , DALContab.M_Encargo.Columns.NumAutorizacao _
                                                         , DALContab.M_Encargo.Columns.FK_RubricaOrcamental _
                                                         , DALContab.M_Encargo.Columns.FK_EncargoEstornado _
                                                         , DALContab.M_Encargo.Columns.FK_EncargoSaseEstornado _
                                                         , DALContab.M_Encargo.Columns.NumExtraO _
                                                         , DALContab.M_Encargo.EncargoSimplificadoKeyColumn.QualifiedName _
                                                         , DALContab.D_Atividade.NumAtividadeColumn.QualifiedName _
                                                         , DALContab.D_FonteFinanciamento.NumFonteFinanciamentoColumn.QualifiedName _
                                                         , DALContab.M_Encargo.Columns.Fk_Cliente _
                                                         , DALContab.M_Encargo.NumeroGuiaExtraOrcamentalColumn.QualifiedName _
                                                         , DALContab.M_Encargo.DUCGuiaExtraOrcamentalColumn.QualifiedName _
                                                         , DALContab.M_Encargo.FFEntidadeExtraOrcamentalColumn.QualifiedName _
                                                         , DALContab.M_Encargo.TipoGuiaExtraOrcamentalColumn.QualifiedName _
                                                         , DALContab.M_Encargo.ClassifGuiaExtraOrcamentalColumn.QualifiedName _
                                                         , DALContab.M_Encargo.NomeEntidadeExtraOrcamentalColumn.QualifiedName _
                                                         , DALContab.M_Encargo.NIFEntidadeExtraOrcamentalColumn.QualifiedName _
                                                         , DALContab.M_Encargo.MoradaEntidadeExtraOrcamentalColumn.QualifiedName _
                                                         , DALContab.M_Encargo.MotivoEntidadeExtraOrcamentalColumn.QualifiedName _
                                                         , DALContab.M_Encargo.NumAutorizacaoGuiaExtraOrcamentalColumn.QualifiedName _
                                                         , DALContab.M_Encargo.NumAtivExtraOrcamentalColumn.QualifiedName _
                                                         ).From(DALContab.M_Encargo.Schema).LeftOuterJoin(DALContab.F_Fornecedor.PK_FornecedorColumn, DALContab.M_Encargo.FK_FornecedorColumn _
                                                         ).LeftOuterJoin(DALContab.D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, DALContab.M_Encargo.FK_ClassificacaoEconomicaColumn _
                                                         ).LeftOuterJoin(DALContab.D_Folio.PK_FolioColumn, DALContab.M_Encargo.FK_FolioColumn _
                                                         ).LeftOuterJoin(DALContab.D_Atividade.PK_AtividadeColumn, DALContab.D_Folio.FK_AtividadeColumn _
                                                         ).LeftOuterJoin(DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn, DALContab.D_Folio.FK_FonteFinanciamentoColumn _
                                                         ).BuildSqlStatement

            '//WHERE
            sqlquery &= "WHERE (" & DALContab.M_Encargo.AnoEconomicoColumn.QualifiedName & " = @AnoEconomico)" _
                               & " AND (" & DALContab.M_Encargo.FK_EscolaColumn.QualifiedName & " = @IDEscola)" _
                               & " AND (" & DALContab.M_Encargo.Columns.ValorTotalComIva & " <> 0)" _
                                & " AND (" & CtUtil.SQLDateEqual(DALContab.M_Encargo.Columns.DataAutorizacaoPagam, DataAutor) & ") "


            '//encargo SASE
            sqlquery = sqlquery & "AND (" & DALContab.M_Encargo.Columns.FK_EncargoSASE & " = 0) "

            '//ORDER
            sqlquery = sqlquery & "Order BY " & DALContab.M_Encargo.Columns.NumeroCompromisso


            ' The query uses left outer joins, so a commitment with no supplier, classification or
            ' folio still comes back. Those joined columns are then DBNull, and the Try and date
            ' helpers below turn them into defaults. Activity and funding source are reached
            ' through the folio, so they are empty whenever the folio is missing.
            Dim tELenc As DataTable
            ' Only AnoEconomico and IDEscola are sent as parameters; SQLDateEqual writes the authorisation date
            ' into the SQL text. The WHERE text is appended straight after BuildSqlStatement's
            ' output, so it relies on that output ending in whitespace. The "= 0" test on
            ' FK_EncargoSASE also drops rows where that column is NULL.
            tELenc = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlquery, SQL.Parameter("AnoEconomico", AnoEconomico), SQL.Parameter("IDEscola", IDEscola))

            ' The distinct ids are taken over the whole result, before any SoExtraOrcamental
            ' filtering, so names are fetched once per source instead of once per row. Ids of rows
            ' that are skipped later are fetched too.
            Dim lstIdsAln As List(Of Integer) = tELenc.Distinct("FK_Aluno").ToList
            Dim lstIdsExt As List(Of Integer) = tELenc.Distinct("FK_Pessoal").ToList

            ' Both dictionaries map id to display name. The loop checks ContainsKey before each
            ' read, so an id that is absent here leaves the previously chosen name in place and
            ' never throws.
            Dim dictAlunos As Dictionary(Of Integer, String) = CtUtil.GetAlunosPelaListaPKS(lstIdsAln)
            Dim dictExternos As Dictionary(Of Integer, String) = CtUtil.GetPessoalPelaListaPKS(lstIdsExt)

            '//AlunosClientes
            Dim DictPKClienteEncargo As New Dictionary(Of Integer, String)
            ' Client names are loaded only for economic years 2018 and later. For earlier years
            ' the dictionary stays empty, so Fk_Cliente never replaces the payee name. All clients
            ' are loaded, not just those referenced. ToDictionary would throw if GetClientes
            ' returned two entries with the same PkCliente.
            If AnoEconomico >= 2018 Then
                Dim Sert As New ClientesService
                DictPKClienteEncargo = Sert.GetClientes.ToDictionary(Function(x) x.PkCliente, Function(y) y.NomeCliente)
            End If

            ' Extra-budget guide rubrics are keyed by commitment primary key and fetched once for
            ' the school and year. A commitment with no entry gets an empty rubric list below.
            Dim dictRubricasGuiaExtraO = GetDictEncargosRubricasExtraO(IDEscola, AnoEconomico)
            For Each drow As DataRow In tELenc.Rows

                ' pk is both the key into dictRubricasGuiaExtraO and the first argument of the
                ' DTO.
                Dim pk As Integer = drow("PK_Encargo")
                ' The default False is passed, so a row whose flag can't be read counts as not
                ' extra-budget.
                Dim EncargoExtraO = Extensions.Data.DataRows.Try(Of Boolean)(drow, "ExtraOrcamental", False)
                ' The empty Then branch skips the row. For example, SoExtraOrcamental True with
                ' ExtraOrcamental False adds nothing. When SoExtraOrcamental is False, every
                ' fetched row is mapped whatever its flag.
                If SoExtraOrcamental And EncargoExtraO = False Then
                Else
                    '//encargosase
                    Dim encSase As Integer = 0
                    ' DC, FF, fContas and encSase are not read from the row. They are fixed values
                    ' placed in their DTO positions for every commitment.
                    Dim DC As String = "..."
                    Dim FF As String = ""
                    Dim fContas As String = ""
                    ' The numeric fields default to 0 when absent. FK_Aluno and FK_Pessoal feed
                    ' both the name lookup below and the DTO.
                    Dim Num_compromisso As Integer = Extensions.Data.DataRows.Try(Of Integer)(drow, "NumeroCompromisso", 0)
                    Dim FK_Aluno As Integer = Extensions.Data.DataRows.Try(Of Integer)(drow, "FK_Aluno", 0)
                    Dim FK_Pessoal As Integer = Extensions.Data.DataRows.Try(Of Integer)(drow, "FK_Pessoal", 0)
                    ' Starts as the joined supplier name. It may be replaced below by a student,
                    ' staff or client name.
                    Dim Fornecedor As String = Extensions.Data.DataRows.Try(Of String)(drow, "Nome", "")


                    ' Each date column is formatted by GetValorDataDaBaseDados with its own third
                    ' argument. That argument is "" for commitment and invoice dates, "--" for
                    ' requisition, RDF and authorisation dates, and "---" for the payment date.
                    ' Callers that test for a missing date must compare against the matching text.
                    Dim DataCompromisso As String = UtilService.GetValorDataDaBaseDados(drow, DALContab.M_Encargo.Columns.DataCompromisso, "")
                    Dim DataRequisicao As String = UtilService.GetValorDataDaBaseDados(drow, DALContab.M_Encargo.Columns.DataRequisicao, "--")
                    Dim DataRDF As String = UtilService.GetValorDataDaBaseDados(drow, DALContab.M_Encargo.Columns.DataRDF, "--")
                    Dim DataFactura As String = UtilService.GetValorDataDaBaseDados(drow, DALContab.M_Encargo.Columns.DataFatura, "")
                    Dim DataPagamento As String = UtilService.GetValorDataDaBaseDados(drow, DALContab.M_Encargo.Columns.DataPagamento, "---")

                    ' These are the Inicial totals, read separately from the current ValorTotal
                    ' columns. They are passed to the DTO alongside them, with 0 when the value
                    ' can't be read.
                    Dim VST0 As Double = Extensions.Data.DataRows.Try(Of Double)(drow, DALContab.M_Encargo.Columns.ValorTotalSemIvaInicial, 0R)
                    Dim VIVA0 As Double = Extensions.Data.DataRows.Try(Of Double)(drow, DALContab.M_Encargo.Columns.ValorTotalIvaInicial, 0R)
                    Dim VTC0 As Double = Extensions.Data.DataRows.Try(Of Double)(drow, DALContab.M_Encargo.Columns.ValorTotalComIvaInicial, 0R)


                    Dim DataAutorizacao As String = UtilService.GetValorDataDaBaseDados(drow, DALContab.M_Encargo.Columns.DataAutorizacaoPagam, "--")


                    ' These three come from the joined classification, activity and funding-source
                    ' tables, not from M_Encargo. They are "" when the join found nothing.
                    Dim classe As String = Extensions.Data.DataRows.Try(Of String)(drow, "Classificacao", "")
                    Dim NumAtividade As String = Extensions.Data.DataRows.Try(Of String)(drow, "NumAtividade", "")
                    Dim NumFonteFinanciamento As String = Extensions.Data.DataRows.Try(Of String)(drow, "NumFonteFinanciamento", "")

                    ' The payee name goes supplier, then student, then staff, then client, and
                    ' each later match overwrites the earlier one. For example, in 2019 a row with
                    ' supplier "A", FK_Aluno 5 and Fk_Cliente 9 shows the client name, provided
                    ' ids 5 and 9 are both in their dictionaries.
                    If FK_Aluno <> 0 Then
                        If dictAlunos.ContainsKey(FK_Aluno) Then
                            Fornecedor = dictAlunos(FK_Aluno)
                        End If
                    End If
                    If FK_Pessoal <> 0 Then
                        If dictExternos.ContainsKey(FK_Pessoal) Then
                            Fornecedor = dictExternos(FK_Pessoal)
                        End If
                    End If

                    ' NumAutorizacao and NumExtraO are read as integers with 0 when they can't be
                    ' read.
                    Dim NumAutor As Integer = Extensions.Data.DataRows.Try(Of Integer)(drow, DALContab.M_Encargo.Columns.NumAutorizacao, 0)

                    Dim numExtraO As Integer = Extensions.Data.DataRows.Try(Of Integer)(drow, DALContab.M_Encargo.Columns.NumExtraO, 0)

                    '//AlunosClientes
                    Dim vPKCliente As Integer = Extensions.Data.DataRows.Try(Of Integer)(drow, DALContab.M_Encargo.Columns.Fk_Cliente, 0)
                    ' The client id must be strictly positive, while the student and staff ids
                    ' only need to be non-zero. So a negative Fk_Cliente is never looked up.
                    If vPKCliente > 0 Then
                        If DictPKClienteEncargo.ContainsKey(vPKCliente) Then
                            Fornecedor = DictPKClienteEncargo(vPKCliente)
                        End If
                    End If

                    ' This reads FK_EncargoSASE again. The WHERE clause keeps only rows where it
                    ' equals 0, so for every returned row the value is 0 and the rubric lookup
                    ' always runs.
                    Dim encSaseEstornado As Integer = Extensions.Data.DataRows.Try(Of Integer)(drow, DALContab.M_Encargo.Columns.FK_EncargoSASE, 0)
                    ' Starts as a fresh empty list, so a commitment with no rubric entry still
                    ' gives the guide a non-null list.
                    Dim rubricasGuiaExtraO As New List(Of DALDTOs.DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas)
                    If encSaseEstornado = 0 Then
                        If dictRubricasGuiaExtraO.ContainsKey(pk) Then rubricasGuiaExtraO = dictRubricasGuiaExtraO(pk)
                    End If

                    ' The guide bundles the extra-budget entity fields with the rubric list. The
                    ' guide number and DUC are passed separately to DTOEncargo. Missing text
                    ' fields become "".
                    Dim GuiaExtraO As New DALDTOs.DTOEncargo.DTOEncargoGuiaExtraOrc(Extensions.Data.DataRows.Try(Of String)(drow, DALContab.M_Encargo.Columns.FFEntidadeExtraOrcamental, ""),
                                                                               Extensions.Data.DataRows.Try(Of String)(drow, "TipoGuiaExtraOrcamental", ""),
                                                                               Extensions.Data.DataRows.Try(Of String)(drow, "NomeEntidadeExtraOrcamental", ""),
                                                                               Extensions.Data.DataRows.Try(Of String)(drow, "NIFEntidadeExtraOrcamental", ""),
                                                                               Extensions.Data.DataRows.Try(Of String)(drow, "MoradaEntidadeExtraOrcamental", ""),
                                                                               Extensions.Data.DataRows.Try(Of String)(drow, "MotivoEntidadeExtraOrcamental", ""),
                                                                               Extensions.Data.DataRows.Try(Of String)(drow, "NumAutorizacaoGuiaExtraOrcamental", ""),
                                                                               rubricasGuiaExtraO)

                    ' DTOEncargo takes positional arguments, so any change to its constructor must
                    ' be mirrored here argument by argument. The cost-centre list is always new
                    ' and empty, and one position receives Nothing.
                    Result.Add(New DALDTOs.DTOEncargo(pk,
                                                  Num_compromisso,
                                                  DataCompromisso,
                                                  Extensions.Data.DataRows.Try(Of Integer)(drow, "NumeroRequisicao", 0),
                                                  Extensions.Data.DataRows.Try(Of String)(drow, "CodigoRequisicao", ""),
                                                  Extensions.Data.DataRows.Try(Of Integer)(drow, "NumeroRDF", 0),
                                                  Extensions.Data.DataRows.Try(Of String)(drow, "CodigoRDF", ""),
                                                  DataRequisicao,
                                                  DataRDF,
                                                  Extensions.Data.DataRows.Try(Of Integer)(drow, "FK_Fornecedor", 0),
                                                  Fornecedor,
                                                  FK_Aluno,
                                                  FK_Pessoal,
                                                  Extensions.Data.DataRows.Try(Of Double)(drow, "ValorTotalSemIva", 0R),
                                                  Extensions.Data.DataRows.Try(Of Double)(drow, "ValorTotalIva", 0R),
                                                  Extensions.Data.DataRows.Try(Of Double)(drow, "ValorTotalComIva", 0R),
                                                  Extensions.Data.DataRows.Try(Of Integer)(drow, "FK_Folio", 0),
                                                  FF,
                                                  NumAtividade,
                                                  NumFonteFinanciamento,
                                                  Extensions.Data.DataRows.Try(Of Integer)(drow, "FK_ClassificacaoEconomica", 0),
                                                  classe,
                                                  Extensions.Data.DataRows.Try(Of Integer)(drow, "FK_FolhaCofre", 0),
                                                  encSase,
                                                  DataFactura,
                                                  Extensions.Data.DataRows.Try(Of String)(drow, "NumeroFatura", ""),
                                                  Extensions.Data.DataRows.Try(Of Integer)(drow, "FK_TipoPagamento", 0),
                                                  fContas,
                                                  DataPagamento,
                                                  DC,
                                                  VST0,
                                                  VIVA0,
                                                  VTC0,
                                                  New List(Of DALDTOs.DTOEncargoCentroCusto),
                                                  DataAutorizacao,
                                                  Extensions.Data.DataRows.Try(Of String)(drow, "ObservacoesEncargo", ""),
                                                  EncargoExtraO,
                                                  encSaseEstornado,
                                                  NumAutor,
                                                  Extensions.Data.DataRows.Try(Of Integer)(drow, "FK_RubricaOrcamental", 0),
                                                  Extensions.Data.DataRows.Try(Of Integer)(drow, "FK_EncargoEstornado", 0),
                                                  Extensions.Data.DataRows.Try(Of Integer)(drow, "FK_EncargoSaseEstornado", 0),
                                                  Nothing,
                                                  numExtraO,
                                                  Extensions.Data.DataRows.Try(Of String)(drow, "EncargoSimplificadoKey", ""),
                                                  vPKCliente,
                                                 Extensions.Data.DataRows.Try(Of String)(drow, "NumeroGuiaExtraOrcamental", ""),
                                                 Extensions.Data.DataRows.Try(Of String)(drow, "DUCGuiaExtraOrcamental", ""),
                                                 GuiaExtraO))
                End If
            Next
            ' The list is empty when no row matches the query or every row was filtered out by
            ' SoExtraOrcamental.
            Return Result
        End Function


        ''' <summary>
        ''' Returns payees of this school and year's commitments that have a non-zero total,
        ''' NumeroRDF above zero and FK_FolhaCofre equal to 0. Each entry pairs a supplier id, held
        ''' as text, with a display name.
        ''' </summary>
        Public Function GetFornecedoresParaPagamento(ByVal IDEscola As Integer,
                                                                   ByVal AnoEconomico As Integer) As List(Of DALDTOs.DTOGenericoIDValue)

            ' Holds one entry per distinct display name, in the order the query returns rows.
            Dim Result As New List(Of DALDTOs.DTOGenericoIDValue)
            ' Used only for the bulk student and staff name lookups.
            Dim CtUtil As New UtilService

            '/LEFT JOIN..Fornecedores
            Dim sqlquery As DataSet = DALContab.DB.Select("DISTINCT " & DALContab.M_Encargo.Columns.FK_Fornecedor,
                                                         DALContab.F_Fornecedor.Columns.Nome,
                                                         DALContab.M_Encargo.Columns.FK_Aluno,
                                                         DALContab.M_Encargo.Columns.FK_Pessoal,
                                                         DALContab.M_Encargo.Columns.Fk_Cliente
                                                         ).From(DALContab.M_Encargo.Schema _
                                                         ).LeftOuterJoin(DALContab.F_Fornecedor.PK_FornecedorColumn, DALContab.M_Encargo.FK_FornecedorColumn
                                                         ).Where(DALContab.M_Encargo.Columns.FK_Escola).IsEqualTo(IDEscola _
                                                         ).And(DALContab.M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoEconomico _
                                                         ).And(DALContab.M_Encargo.Columns.FK_FolhaCofre).IsEqualTo(0 _
                                                         ).And(DALContab.M_Encargo.Columns.NumeroRDF).IsGreaterThan(0 _
                                                         ).And(DALContab.M_Encargo.Columns.ValorTotalComIva).IsNotEqualTo(0 _
                                                         ).OrderAsc(DALContab.F_Fornecedor.Columns.Nome).ExecuteDataSet

            ' DISTINCT in the query applies to the whole column tuple. The same supplier can
            ' therefore appear on several rows with different student, staff or client ids, and
            ' the ids are collected across all of them.
            Dim lstIdsAln As List(Of Integer) = sqlquery.Tables(0).Distinct("FK_Aluno").ToList
            Dim lstIdsExt As List(Of Integer) = sqlquery.Tables(0).Distinct("FK_Pessoal").ToList

            Dim dictAlunos As Dictionary(Of Integer, String) = CtUtil.GetAlunosPelaListaPKS(lstIdsAln)
            Dim dictExternos As Dictionary(Of Integer, String) = CtUtil.GetPessoalPelaListaPKS(lstIdsExt)

            '//AlunosClientes
            Dim DictPKClienteEncargo As New Dictionary(Of Integer, String)
            ' As in the commitment query, client names take part only from economic year 2018
            ' onwards. Before that the dictionary is empty and pkCliente never changes the name.
            If AnoEconomico >= 2018 Then
                Dim Sert As New ClientesService
                DictPKClienteEncargo = Sert.GetClientes.ToDictionary(Function(x) x.PkCliente, Function(y) y.NomeCliente)
            End If

            ' Deduplication is by display name, not by id. Two suppliers with the same name
            ' produce one entry, carrying the supplier id of the first row seen in Nome order.
            Dim valAdded As New List(Of String)
            For Each drow As DataRow In sqlquery.Tables(0).Rows

                ' Each row starts with empty name and zero ids, so a DBNull column leaves its
                ' default in place.
                Dim Fornecedor As String = ""
                Dim FK_Aluno As Integer = 0
                Dim FK_Pessoal As Integer = 0
                Dim pkCliente As Integer = 0


                ' DBNull is checked explicitly before each assignment, because assigning DBNull to
                ' a String or Integer would fail the implicit conversion.
                If Not (drow("Nome") Is DBNull.Value) Then
                    Fornecedor = drow("Nome")
                End If
                If Not (drow("FK_Aluno") Is DBNull.Value) Then
                    FK_Aluno = drow("FK_Aluno")
                End If
                If Not (drow("FK_Pessoal") Is DBNull.Value) Then
                    FK_Pessoal = drow("FK_Pessoal")
                End If
                If Not drow(DALContab.M_Encargo.Columns.Fk_Cliente) Is DBNull.Value Then
                    pkCliente = drow(DALContab.M_Encargo.Columns.Fk_Cliente)
                End If

                ' The same precedence as in GetEncargosComAutorizacaoPagamento applies: supplier,
                ' then student, then staff, then client, with the last match winning.
                If FK_Aluno <> 0 Then
                    If dictAlunos.ContainsKey(FK_Aluno) Then
                        Fornecedor = dictAlunos(FK_Aluno)
                    End If
                End If
                If FK_Pessoal <> 0 Then
                    If dictExternos.ContainsKey(FK_Pessoal) Then
                        Fornecedor = dictExternos(FK_Pessoal)
                    End If
                End If
                ' Only a positive client id is looked up, and only a client present in the
                ' dictionary replaces the name.
                If pkCliente > 0 Then
                    If DictPKClienteEncargo.ContainsKey(pkCliente) Then
                        Fornecedor = DictPKClienteEncargo(pkCliente)
                    End If
                End If

                ' Blank or whitespace-only names are skipped through the empty Then branch. A row
                ' whose supplier name is NULL and whose ids resolve to nothing therefore adds no
                ' entry.
                If Trim(Fornecedor) = "" Then
                Else
                    ' Contains on a List scans linearly. Comparison is case-sensitive and ordinal,
                    ' so "Lda" and "LDA" count as different names.
                    If Not valAdded.Contains(Fornecedor) Then
                        ' The id is FK_Fornecedor read as text, with "0" when it can't be read.
                        ' For example, a row with no supplier whose FK_Aluno resolves to a student
                        ' name yields the pair ("0", that student's name).
                        Result.Add(New DALDTOs.DTOGenericoIDValue(Extensions.Data.DataRows.Try(Of String)(drow, "FK_Fornecedor", "0"), Fornecedor))
                        valAdded.Add(Fornecedor)
                    End If
                End If

            Next
            ' Order follows the SQL sort on the joined supplier Nome. A row whose name was
            ' replaced by a student, staff or client name keeps the position of its supplier name,
            ' not of its final name.
            Return Result
        End Function

        ''' <summary>
        ''' Lista de fornecedores para pagamento extra orçamental
        ''' </summary>
        Public Function GetFornecedoresParaPagamento_ExtraOrcamental(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer) As List(Of DALDTOs.DTOGenericoIDValue)

            ' Holds the extra-budget payees, one entry per distinct supplier name.
            Dim Result As New List(Of DALDTOs.DTOGenericoIDValue)
            ' CtUtil is created but none of its members are called in this function.
            Dim CtUtil As New UtilService

            ' The filter matches GetFornecedoresParaPagamento except that ExtraOrcamental = 1
            ' replaces NumeroRDF > 0. Rows are again sorted by supplier Nome.
            Dim sqlquery As DataSet = DALContab.DB.Select("DISTINCT " & DALContab.M_Encargo.Columns.FK_Fornecedor,
                                                         DALContab.F_Fornecedor.Columns.Nome,
                                                         DALContab.M_Encargo.Columns.FK_Aluno,
                                                         DALContab.M_Encargo.Columns.FK_Pessoal,
                                                         DALContab.M_Encargo.Columns.Fk_Cliente
                                                         ).From(DALContab.M_Encargo.Schema _
                                                         ).LeftOuterJoin(DALContab.F_Fornecedor.PK_FornecedorColumn, DALContab.M_Encargo.FK_FornecedorColumn
                                                         ).Where(DALContab.M_Encargo.Columns.FK_Escola).IsEqualTo(IDEscola _
                                                         ).And(DALContab.M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoEconomico _
                                                         ).And(DALContab.M_Encargo.Columns.FK_FolhaCofre).IsEqualTo(0 _
                                                         ).And(DALContab.M_Encargo.Columns.ExtraOrcamental).IsEqualTo(1 _
                                                         ).And(DALContab.M_Encargo.Columns.ValorTotalComIva).IsNotEqualTo(0 _
                                                         ).OrderAsc(DALContab.F_Fornecedor.Columns.Nome).ExecuteDataSet

            ' Deduplicates by name, so the first supplier id in Nome order is kept for each name.
            Dim valAdded As New List(Of String)
            For Each drow As DataRow In sqlquery.Tables(0).Rows
                ' The displayed name comes only from the supplier join. Student, staff and client
                ' ids are not resolved to names here, so a row without a joined supplier has an
                ' empty name.
                Dim Fornecedor As String = Extensions.Data.DataRows.Try(Of String)(drow, "Nome", "")
                Dim FK_Aluno As Integer = Extensions.Data.DataRows.Try(Of Integer)(drow, "FK_Aluno", 0)
                Dim FK_Pessoal As Integer = Extensions.Data.DataRows.Try(Of Integer)(drow, "FK_Pessoal", 0)
                Dim pkCliente As Integer = Extensions.Data.DataRows.Try(Of Integer)(drow, DALContab.M_Encargo.Columns.Fk_Cliente, 0)

                ' Rows with a blank supplier name are dropped by the empty Then branch.
                If Trim(Fornecedor) = "" Then
                Else
                    If Not valAdded.Contains(Fornecedor) Then
                        ' The id is FK_Fornecedor as text, with "0" when it can't be read. With
                        ' the supplier join being the only name source, a kept row normally
                        ' carries a real supplier id.
                        Result.Add(New DALDTOs.DTOGenericoIDValue(Extensions.Data.DataRows.Try(Of String)(drow, "FK_Fornecedor", "0"), Fornecedor))
                        valAdded.Add(Fornecedor)
                    End If
                End If

            Next

            ' The list is empty when no extra-budget commitment in the school and year has a named
            ' supplier.
            Return Result

        End Function
    End Class

End Namespace
