' Reads encargo rows for the accounting database, mostly filtered by school and economic year, and
' returns primary keys, totals, a single fully assembled DTOEncargo, or the encargos awaiting
' payment. Queries are built either with the SubSonic fluent builder or as a SELECT text with a
' hand-written WHERE clause run through SQL.Q with named parameters. Results come back as
' DataTables, and each column is read with Try-style helpers that turn nulls into 0, "" or "--".
' The counterpart name shown on an encargo can be replaced by a student, staff or client name.
' GetEncargosParaPagamento resolves the supplier from the first matching row and then hands off to
' GetEncargosParaPagamentoDoFornecedor.
Imports ContabilidadeDAL.DALDTOs
Imports InovarDAL
Imports SubSonic
Imports System.Data.SqlClient
Imports ContabilidadeDAL.ACTDTOs
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core

Namespace DAL
    Partial Public Class EncargosService

        ''' <summary>
        ''' Returns every PK_Encargo that matches the school, year and commitment number, in
        ''' whatever order the database returns them, or an empty list when none match. Unlike
        ''' GetDictNumCompListaPKEncargo, rows whose total with VAT is zero are still included.
        ''' </summary>
        Public Function GetLstPKEncargoPeloNumCompromisso(ByVal idEscola As Integer, anoEconomico As Integer, numeroCompromiso As Integer) As List(Of Integer)
            Dim dtDados = DALContab.DB.Select(DALContab.M_Encargo.Columns.PK_Encargo).From(DALContab.M_Encargo.Schema).
                Where(DALContab.M_Encargo.Columns.FK_Escola).IsEqualTo(idEscola).
                And(DALContab.M_Encargo.Columns.AnoEconomico).IsEqualTo(anoEconomico).
                And(DALContab.M_Encargo.Columns.NumeroCompromisso).IsEqualTo(numeroCompromiso).ExecuteDataSet().Tables(0)

            Return dtDados.ColumnAsList(Of Integer)(DALContab.M_Encargo.Columns.PK_Encargo)
        End Function

        ''' <summary>
        ''' Batch form of the commitment lookup, which runs one query for many commitment numbers
        ''' and groups the keys by number. Rows with ValorTotalComIva equal to 0 are left out.
        ''' Example: for numbers [5, 7] and returned rows (10, 5), (11, 5), (12, 7), the result is
        ''' {5: [10, 11], 7: [12]}. A requested number with no rows gets no key at all.
        ''' </summary>
        Public Function GetDictNumCompListaPKEncargo(ByVal idEscola As Integer, anoEconomico As Integer, lstNumeroCompromiso As List(Of Integer)) As Dictionary(Of Integer, List(Of Integer))
            Dim dict As New Dictionary(Of Integer, List(Of Integer))

            ' Returning early keeps an empty IN list out of the SQL text.
            If lstNumeroCompromiso.Count = 0 Then Return dict

            ' Only the SELECT ... FROM text is taken from the builder, so the WHERE clause can be
            ' appended by hand with the IN list inlined. School and year stay as named parameters,
            ' while the commitment numbers go into the text through BuildIN.
            Dim sQuery As String = DALContab.DB.Select(DALContab.M_Encargo.Columns.PK_Encargo, DALContab.M_Encargo.Columns.NumeroCompromisso).From(DALContab.M_Encargo.Schema).BuildSqlStatement()
            sQuery &= "WHERE " & DALContab.M_Encargo.Columns.FK_Escola & "=@idEscola AND " & DALContab.M_Encargo.Columns.AnoEconomico & "=@anoEconomico AND " & DALContab.M_Encargo.Columns.NumeroCompromisso & " IN " & UtilService.BuildIN(lstNumeroCompromiso, "") & "AND " & DALContab.M_Encargo.Columns.ValorTotalComIva & "<> 0"

            ' The @idEscola and @anoEconomico names in the WHERE text must match these two
            ' parameters, and the query runs on the Contabilidade connection.
            Dim dtDados = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sQuery, SQL.Parameter("idEscola", idEscola), SQL.Parameter("anoEconomico", anoEconomico))

            For Each r As DataRow In dtDados.Rows
                ' Null columns read as 0, so a row with a null commitment number would be grouped
                ' under key 0.
                Dim pkEncargo As Integer = r.Try(DALContab.M_Encargo.Columns.PK_Encargo, 0)
                Dim numCompromisso As Integer = r.Try(DALContab.M_Encargo.Columns.NumeroCompromisso, 0)
                ' The list is created the first time a commitment number appears, and later rows
                ' with the same number append to it.
                If Not dict.ContainsKey(numCompromisso) Then dict.Add(numCompromisso, New List(Of Integer))
                dict(numCompromisso).Add(pkEncargo)
            Next

            Return dict
        End Function


        ''' <summary>
        ''' Sums the total with VAT over all matching rows in one aggregate query. When nothing
        ''' matches, SUM yields NULL, which Try turns into 0, so "no encargos" and "encargos
        ''' totalling zero" both return 0.
        ''' </summary>
        Public Function GetValorComIvaPeloNumCompromisso(ByVal IDEscola As Integer, AnoEconomico As Integer, NumeroCompromiso As Integer) As Double
            Dim dtDados = DALContab.DB.Select("SUM(" & DALContab.M_Encargo.Columns.ValorTotalComIva & ") AS total").From(DALContab.M_Encargo.Schema).
                Where(DALContab.M_Encargo.Columns.FK_Escola).IsEqualTo(IDEscola).
                And(DALContab.M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoEconomico).
                And(DALContab.M_Encargo.Columns.NumeroCompromisso).IsEqualTo(NumeroCompromiso).ExecuteDataSet().Tables(0)
            ' The Else branch covers a result table with no rows, which also returns 0.
            If dtDados.Rows.Count <> 0 Then
                Return dtDados.Rows(0).Try(Of Double)("total", 0)
            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' Devolve o pkEncargo pelo NumCompromisso
        ''' </summary>
        Public Function GetPKEncargoPeloNumCompromissoExtraOrc(ByVal IDEscola As Integer, AnoEconomico As Integer, NumeroCompromiso As Integer) As Integer
            ' Matches on NumExtraO rather than NumeroCompromisso. When several rows match, only
            ' the first returned row's key is used, and with no ORDER BY which row comes first is
            ' not fixed. Returns 0 when nothing matches.
            Dim ds As DataSet = DALContab.DB.Select(DALContab.M_Encargo.Columns.PK_Encargo).From(DALContab.M_Encargo.Schema).
                Where(DALContab.M_Encargo.Columns.FK_Escola).IsEqualTo(IDEscola).
                And(DALContab.M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoEconomico).
                And(DALContab.M_Encargo.Columns.NumExtraO).IsEqualTo(NumeroCompromiso).ExecuteDataSet()
            If ds.Tables(0).Rows.Count <> 0 Then
                Return ds.Tables(0).Rows(0).Try(Of Integer)("PK_Encargo", 0)
            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' Loads one encargo by primary key and builds its DTO. Left outer joins bring in supplier,
        ''' folio, activity, funding source, economic classification and folha cofre data, so the
        ''' encargo row is still returned when a link is empty, with the joined columns left null.
        ''' Student and staff names, attached files and extra-budget rubricas are looked up in
        ''' batches before the row loop. Returns Nothing when the key matches no row.
        ''' </summary>
        Public Function GetEncargo(ByVal IdEncargo As Integer) As DALDTOs.DTOEncargo
            Dim uts = New UtilService

            Dim ldtoEncargo As DALDTOs.DTOEncargo = Nothing
            Dim imgService = New ImagensService
            Dim dsDados As DataSet = DALContab.DB.Select(
                DALContab.M_Encargo.Columns.PK_Encargo,
DALContab.M_Encargo.Columns.NumeroCompromisso,
DALContab.M_Encargo.Columns.DataCompromisso,
DALContab.M_Encargo.Columns.NumeroRequisicao,
DALContab.M_Encargo.Columns.CodigoRequisicao,
DALContab.M_Encargo.Columns.NumeroRDF,
DALContab.M_Encargo.Columns.CodigoRDF,
DALContab.M_Encargo.Columns.FK_Fornecedor,
DALContab.M_Encargo.Columns.DataRequisicao,
DALContab.M_Encargo.Columns.DataRDF,
DALContab.F_Fornecedor.Columns.Nome,
DALContab.M_Encargo.Columns.ValorTotalSemIva,
DALContab.M_Encargo.Columns.ValorTotalIva,
DALContab.M_Encargo.Columns.ValorTotalComIva,
DALContab.M_Encargo.Columns.FK_Folio,
DALContab.D_Folio.Columns.TipoFolio,
DALContab.D_Atividade.NumAtividadeColumn.QualifiedName & " AS NumeroAtividade",
DALContab.D_FonteFinanciamento.DescricaoColumn.QualifiedName & " AS NumeroFF",
DALContab.M_Encargo.Columns.FK_ClassificacaoEconomica,
DALContab.M_Encargo.Columns.FK_FolhaCofre,
DALContab.M_Encargo.Columns.DataFatura,
DALContab.M_Encargo.Columns.NumeroFatura,
DALContab.M_Encargo.Columns.FK_TipoPagamento,
DALContab.M_Encargo.Columns.DataPagamento,
DALContab.M_Encargo.Columns.FK_Aluno,
DALContab.M_Encargo.Columns.FK_Pessoal,
DALContab.D_ClassificacaoEconomica.Columns.Classificacao,
DALContab.D_ClassificacaoEconomica.AlineaColumn.QualifiedName,
DALContab.D_ClassificacaoEconomica.SubAlineaColumn.QualifiedName,
DALContab.M_FolhaCofre.NumeroDocumentoColumn.QualifiedName,
DALContab.M_Encargo.Columns.ValorTotalSemIvaInicial,
DALContab.M_Encargo.Columns.ValorTotalIvaInicial,
DALContab.M_Encargo.Columns.ValorTotalComIvaInicial,
DALContab.M_Encargo.Columns.DataAutorizacaoPagam,
DALContab.M_Encargo.Columns.ObservacoesEncargo,
DALContab.M_Encargo.Columns.ExtraOrcamental,
DALContab.M_Encargo.Columns.FK_EncargoSASE,
DALContab.M_Encargo.Columns.NumAutorizacao,
DALContab.M_Encargo.Columns.FK_RubricaOrcamental,
DALContab.M_Encargo.Columns.FK_EncargoEstornado,
DALContab.M_Encargo.Columns.FK_EncargoSaseEstornado,
DALContab.M_Encargo.Columns.NumExtraO,
DALContab.M_Encargo.EncargoSimplificadoKeyColumn.QualifiedName,
DALContab.M_Encargo.Columns.Fk_Cliente,
DALContab.M_Encargo.NumeroGuiaExtraOrcamentalColumn.QualifiedName,
DALContab.M_Encargo.DUCGuiaExtraOrcamentalColumn.QualifiedName,
DALContab.M_Encargo.FFEntidadeExtraOrcamentalColumn.QualifiedName,
DALContab.M_Encargo.TipoGuiaExtraOrcamentalColumn.QualifiedName,
DALContab.M_Encargo.ClassifGuiaExtraOrcamentalColumn.QualifiedName,
DALContab.M_Encargo.NomeEntidadeExtraOrcamentalColumn.QualifiedName,
DALContab.M_Encargo.NIFEntidadeExtraOrcamentalColumn.QualifiedName,
DALContab.M_Encargo.MoradaEntidadeExtraOrcamentalColumn.QualifiedName,
DALContab.M_Encargo.MotivoEntidadeExtraOrcamentalColumn.QualifiedName,
DALContab.M_Encargo.NumAutorizacaoGuiaExtraOrcamentalColumn.QualifiedName,
DALContab.M_Encargo.NumAtivExtraOrcamentalColumn.QualifiedName) _
                .From(DALContab.M_Encargo.Schema) _
                    .LeftOuterJoin(DALContab.F_Fornecedor.PK_FornecedorColumn, DALContab.M_Encargo.FK_FornecedorColumn) _
                        .LeftOuterJoin(DALContab.D_Folio.PK_FolioColumn, DALContab.M_Encargo.FK_FolioColumn) _
                            .LeftOuterJoin(DALContab.D_Atividade.PK_AtividadeColumn, DALContab.D_Folio.FK_AtividadeColumn) _
                            .LeftOuterJoin(DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn, DALContab.D_Folio.FK_FonteFinanciamentoColumn) _
                                .LeftOuterJoin(DALContab.D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, DALContab.M_Encargo.FK_ClassificacaoEconomicaColumn) _
                                    .LeftOuterJoin(DALContab.M_FolhaCofre.PK_FolhaCofreColumn, DALContab.M_Encargo.FK_FolhaCofreColumn) _
                                        .Where(DALContab.M_Encargo.Columns.PK_Encargo).IsEqualTo(IdEncargo).
                                        OrderDesc(DALContab.M_Encargo.Columns.NumeroCompromisso).
                                        OrderDesc(DALContab.M_Encargo.Columns.DataCompromisso).ExecuteDataSet()

            ' The distinct ids feed the batch name lookups below, so names are fetched once rather
            ' than once per row.
            Dim lstIDAlunos = dsDados.Tables(0).Distinct("FK_Aluno").ToList
            Dim lstIDPessoal = dsDados.Tables(0).Distinct("FK_Pessoal").ToList

            Dim dictIDALunos As Dictionary(Of Integer, String) = uts.GetAlunosPelaListaPKS(lstIDAlunos)
            Dim dictPessoal As Dictionary(Of Integer, String) = uts.GetPessoalPelaListaPKS(lstIDPessoal)

            'Guia extra
            Dim lstPKEncargos = dsDados.Tables(0).Distinct("PK_Encargo").ToList
            ' A file entry is found per encargo key; encargos without one keep the default "..."
            ' set in the loop.
            Dim dictfiles As IDictionary(Of Integer, String) = imgService.GetFicheirosDocumentosEncargos(lstPKEncargos)
            ' Rubricas are keyed by encargo key and are attached only to encargos not linked to a
            ' SASE encargo.
            Dim dictRubricas = GetDictEncargosRubricasExtraO(lstPKEncargos)
            For Each dr As DataRow In dsDados.Tables(0).Rows
                Dim pkEncargo As Integer = dr("PK_Encargo")
                Dim Files As String = "..."
                Dim TipoPagamento As String = ""

                ' Each null column falls back to the default given here, so a missing student,
                ' staff member or supplier shows up as id 0.
                Dim IDAluno As Integer = uts.TryGetValue(dr("FK_Aluno"), 0)
                Dim NumeroCompromisso As Integer = uts.TryGetValue(dr("NumeroCompromisso"), 0)
                Dim IDPessoa As Integer = uts.TryGetValue(dr("FK_Pessoal"), 0)
                Dim IDFornecedor As Integer = uts.TryGetValue(dr("FK_Fornecedor"), 0)
                Dim NomeFornec As String = uts.TryGetValue(dr("Nome"), "")
                Dim TipoFolio As String = uts.TryGetValue(dr("TipoFolio"), "")
                Dim NumeroAtividade As String = uts.TryGetValue(dr("NumeroAtividade"), "")
                Dim NumeroFF As String = uts.TryGetValue(dr("NumeroFF"), "")
                Dim DataCompromisso As String = uts.TryGetValue(dr("DataCompromisso"), "")
                ' The requisition, RDF and payment dates fall back to "--" when null, while the
                ' commitment and invoice dates fall back to an empty string.
                Dim DataRequisicao As String = uts.TryGetValue(dr("DataRequisicao"), "--")
                Dim DataRDF As String = uts.TryGetValue(dr("DataRDF"), "--")
                Dim DataFatura As String = uts.TryGetValue(dr("DataFatura"), "")
                Dim DataPagamento As String = uts.TryGetValue(dr("DataPagamento"), "--")
                ' The classification text is the base code, then a space and the Alinea if it is
                ' non-blank, then the SubAlinea with no separator. Example: "02", "01" and "A"
                ' give "02 01A".
                Dim Classificacao As String = uts.TryGetValue(dr("Classificacao"), "")
                If dr("Alinea") IsNot DBNull.Value Then
                    If Trim(dr.Try(Of String)("Alinea", "")) <> "" Then Classificacao += " " + dr.Try(Of String)("Alinea", "")
                End If
                If dr("SubAlinea") IsNot DBNull.Value Then
                    Classificacao &= dr("SubAlinea")
                End If
                Dim NumeroDocumento As Integer = uts.TryGetValue(dr("NumeroDocumento"), 0)

                Dim ValorTotalSemIvaInicial As Double = uts.TryGetValue(Of Double)(dr(DALContab.M_Encargo.Columns.ValorTotalSemIvaInicial), 0)
                Dim ValorTotalIvaInicial As Double = uts.TryGetValue(Of Double)(dr(DALContab.M_Encargo.Columns.ValorTotalIvaInicial), 0)
                Dim ValorTotalComIvaInicial As Double = uts.TryGetValue(Of Double)(dr(DALContab.M_Encargo.Columns.ValorTotalComIvaInicial), 0)
                ' The authorization date goes through a date helper with "--" as the fallback for
                ' a missing value.
                Dim DataAutorizacaoPagam As String = UtilService.GetValorDataDaBaseDados(dr, DALContab.M_Encargo.Columns.DataAutorizacaoPagam, "--")

                ' A NULL FK_TipoPagamento is read as 0. Codes
                ' other than 1, 2 and 3 leave TipoPagamento empty.
                Select Case dr.Try(Of Integer)("FK_TipoPagamento", 0)
                    Case 1
                        TipoPagamento = "Numerário"
                    Case 2
                        TipoPagamento = "Transferência Bancária"
                    Case 3
                        TipoPagamento = "Cheque"
                End Select

                ' The display name starts as the supplier name from the join and can be replaced
                ' in turn by the student, the staff member and finally the client. The last one
                ' that applies wins.
                If IDAluno <> 0 Then
                    If dictIDALunos.ContainsKey(IDAluno) Then
                        NomeFornec = dictIDALunos(IDAluno)
                    End If
                End If

                ' A staff name overrides a student name when both ids are set and found.
                If IDPessoa <> 0 Then
                    If dictPessoal.ContainsKey(IDPessoa) Then
                        NomeFornec = dictPessoal(IDPessoa)
                    End If
                End If

                ' Replaces the "..." default only when the encargo has files recorded.
                If dictfiles.ContainsKey(pkEncargo) Then Files = dictfiles(pkEncargo)

                ' Both numbers default to 0 when null.
                Dim NumAutorizacao As Integer = dr.Try(Of Integer)(DALContab.M_Encargo.Columns.NumAutorizacao, 0)
                Dim NumExtraO As Integer = dr.Try(Of Integer)(DALContab.M_Encargo.Columns.NumExtraO, 0)

                Dim pkCliente As Integer = dr.Try(Of Integer)(DALContab.M_Encargo.Columns.Fk_Cliente, 0)
                ' The client name is fetched with a separate GetCliente call for each row and
                ' overrides every earlier name. Only positive client keys are looked up.
                If pkCliente > 0 Then
                    NomeFornec = (New ClientesService).GetCliente(pkCliente).NomeCliente
                End If

                Dim FKEncargoSase As Integer = dr.Try(DALContab.M_Encargo.Columns.FK_EncargoSASE, 0)

                ' An empty list is the default, so a SASE-linked encargo, or one with no rubricas,
                ' carries an empty list rather than Nothing.
                Dim lstRubricas As New List(Of DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas)
                If FKEncargoSase = 0 AndAlso dictRubricas.ContainsKey(pkEncargo) Then lstRubricas = dictRubricas(pkEncargo)

                ' The guide DTO is built from the extra-budget columns, each defaulting to "" when
                ' null. The first column is read through its column constant, and the rest are
                ' read by literal name.
                Dim dtoGuiaExtraOrc As New DTOEncargo.DTOEncargoGuiaExtraOrc(
                    dr.Try(Of String)(DALContab.M_Encargo.Columns.FFEntidadeExtraOrcamental, ""),
                    dr.Try(Of String)("TipoGuiaExtraOrcamental", ""),
                    dr.Try(Of String)("NomeEntidadeExtraOrcamental", ""),
                    dr.Try(Of String)("NIFEntidadeExtraOrcamental", ""),
                    dr.Try(Of String)("MoradaEntidadeExtraOrcamental", ""),
                    dr.Try(Of String)("MotivoEntidadeExtraOrcamental", ""),
                    dr.Try(Of String)("NumAutorizacaoGuiaExtraOrcamental", ""),
                    lstRubricas)

                ' The constructor is positional, so the argument order must match its signature
                ' exactly. The cost-centre list is passed empty, one argument is passed as
                ' Nothing, and the payment-type code is passed together with its derived text.
                ' Because the filter is on the primary key there is at most one row, and if there
                ' were more, the last row would win.
                ldtoEncargo = New DALDTOs.DTOEncargo(pkEncargo, NumeroCompromisso,
                                                     DataCompromisso,
                                           dr.Try(Of Integer)("NumeroRequisicao", 0),
                                           dr.Try(Of String)("CodigoRequisicao", ""),
                                           dr.Try(Of Integer)("NumeroRDF", 0),
                                           dr.Try(Of String)("CodigoRDF", ""),
                                           DataRequisicao, DataRDF,
                                            IDFornecedor, NomeFornec, IDAluno, IDPessoa,
                                            dr.Try(Of Double)("ValorTotalSemIva", 0),
                                            dr.Try(Of Double)("ValorTotalIva", 0),
                                            dr.Try(Of Double)("ValorTotalComIva", 0),
                                            dr.Try(Of Integer)("FK_Folio", 0),
                                            TipoFolio, NumeroAtividade, NumeroFF,
                                            dr.Try(Of Integer)("FK_ClassificacaoEconomica", 0),
                                            Classificacao,
                                            dr.Try(Of Integer)("FK_FolhaCofre", 0),
                                            NumeroDocumento,
                                            DataFatura, dr.Try(Of String)("NumeroFatura", ""),
                                            dr.Try(Of Integer)("FK_TipoPagamento", 0), TipoPagamento, DataPagamento, Files,
                                            ValorTotalSemIvaInicial,
                                            ValorTotalIvaInicial,
                                            ValorTotalComIvaInicial, New List(Of DALDTOs.DTOEncargoCentroCusto), DataAutorizacaoPagam,
                                            dr.Try(Of String)("ObservacoesEncargo", ""),
                                            dr.Try(Of Boolean)("ExtraOrcamental", False),
                                            FKEncargoSase,
                                            NumAutorizacao,
                                            dr.Try(Of Integer)("FK_RubricaOrcamental", 0),
                                            dr.Try(Of Integer)("FK_EncargoEstornado", 0),
                                            dr.Try(Of Integer)("FK_EncargoSaseEstornado", 0), Nothing, NumExtraO, dr.Try(Of String)("EncargoSimplificadoKey", ""),
                                            pkCliente,
                                            dr.Try(Of String)("NumeroGuiaExtraOrcamental", ""),
                                            dr.Try(Of String)("DUCGuiaExtraOrcamental", ""),
                                            dtoGuiaExtraOrc)
            Next


            ' Still Nothing when the query returned no row.
            Return ldtoEncargo

        End Function

        ''' <summary>
        ''' Finds the unpaid encargos for a document number: rows of the school and year whose
        ''' NumeroRDF equals NumeroDoc and whose FK_FolhaCofre is 0. The supplier and counterpart
        ''' name are taken from the first such row only, and the full list is then loaded for that
        ''' supplier. Returns an empty list when no row matches or the first row has no supplier.
        ''' </summary>
        Public Function GetEncargosParaPagamento(ByVal IDEscola As Integer, AnoEconomico As Integer, NumeroDoc As Integer, ByVal VerificarDataAutorizacao As Boolean) As List(Of DALDTOs.DTOEncargo)

            Dim uts = New UtilService

            Dim ldtoEncargos As New List(Of DALDTOs.DTOEncargo)
            Dim pkFornecedor As Integer = 0

            Dim nomeFornec As String = ""
            Dim IdsAlunoPessoal As New List(Of Integer)


            ' Only the four link columns are selected. Their order matters because FK_Fornecedor
            ' is later read by position.
            Dim dsDados As DataSet = DALContab.DB.Select(DALContab.M_Encargo.Columns.FK_Fornecedor,
                                                         DALContab.M_Encargo.Columns.FK_Pessoal,
                                                         DALContab.M_Encargo.Columns.FK_Aluno,
                                                         DALContab.M_Encargo.Columns.Fk_Cliente) _
                .From(DALContab.M_Encargo.Schema).Where(DALContab.M_Encargo.Columns.FK_Escola).IsEqualTo(IDEscola).
                And(DALContab.M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoEconomico).
                And(DALContab.M_Encargo.Columns.NumeroRDF).IsEqualTo(NumeroDoc).
                And(DALContab.M_Encargo.Columns.FK_FolhaCofre).IsEqualTo(0).ExecuteDataSet()

            ' Names are loaded for the ids of every matching row, although only the first row's
            ' ids are used afterwards.
            Dim lstIDAlunos = dsDados.Tables(0).Distinct("FK_Aluno").ToList
            Dim lstIDPessoal = dsDados.Tables(0).Distinct("FK_Pessoal").ToList

            Dim dictIDALunos As Dictionary(Of Integer, String) = uts.GetAlunosPelaListaPKS(lstIDAlunos)
            Dim dictPessoal As Dictionary(Of Integer, String) = uts.GetPessoalPelaListaPKS(lstIDPessoal)

            'Clientes
            Dim dictIDClientes As New Dictionary(Of Integer, String)
            ' All client names are loaded only for years from 2018 on. For earlier years the
            ' dictionary stays empty, so the client override below never applies.
            If AnoEconomico >= 2018 Then
                Dim servCli = New ClientesService
                dictIDClientes = servCli.GetClientes.ToDictionary(Function(x) x.PkCliente, Function(y) y.NomeCliente)
            End If

            If dsDados.Tables(0).Rows.Count <> 0 Then
                ' Item(0) is FK_Fornecedor, the first selected column. A null value leaves
                ' pkFornecedor at 0.
                If Not dsDados.Tables(0).Rows(0).Item(0) Is DBNull.Value Then
                    pkFornecedor = dsDados.Tables(0).Rows(0).Item(0)
                End If

                Dim idAluno As Integer = 0
                Dim idPessoal As Integer = 0
                Dim pkCliente As Integer = 0

                If Not dsDados.Tables(0).Rows(0)("FK_Aluno") Is DBNull.Value Then
                    idAluno = dsDados.Tables(0).Rows(0)("FK_Aluno")
                End If

                If Not dsDados.Tables(0).Rows(0)("FK_Pessoal") Is DBNull.Value Then
                    idPessoal = dsDados.Tables(0).Rows(0)("FK_Pessoal")
                End If

                If Not dsDados.Tables(0).Rows(0)(DALContab.M_Encargo.Columns.Fk_Cliente) Is DBNull.Value Then
                    pkCliente = dsDados.Tables(0).Rows(0)(DALContab.M_Encargo.Columns.Fk_Cliente)
                End If

                ' Same override order as GetEncargo: student, then staff, then client, with the
                ' last match winning. Each override needs a non-zero id and a dictionary entry.
                If idAluno <> 0 Then
                    If dictIDALunos.ContainsKey(idAluno) Then
                        nomeFornec = dictIDALunos(idAluno)
                    End If
                End If

                If idPessoal <> 0 Then
                    If dictPessoal.ContainsKey(idPessoal) Then
                        nomeFornec = dictPessoal(idPessoal)
                    End If
                End If

                If pkCliente > 0 Then
                    If dictIDClientes.ContainsKey(pkCliente) Then
                        nomeFornec = dictIDClientes(pkCliente)
                    End If
                End If

            End If


            ' A first row without a supplier returns an empty list even if a student, staff or
            ' client name was resolved. Otherwise the resolved name is passed on to the
            ' supplier-level query together with the authorization-date flag.
            If pkFornecedor = 0 Then
                Return ldtoEncargos
            Else
                ldtoEncargos = GetEncargosParaPagamentoDoFornecedor(IDEscola, AnoEconomico, pkFornecedor, nomeFornec, VerificarDataAutorizacao)
                Return ldtoEncargos
            End If


        End Function

    End Class
End Namespace
