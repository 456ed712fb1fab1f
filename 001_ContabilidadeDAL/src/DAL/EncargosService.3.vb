' Loads encargo records for a list of primary keys and builds the DTOs that describe them, and
' looks up encargo keys by requisição, RDF or compromisso number within a school and economic
' year. GetEncargo runs one joined query on the Contabilidade database, then gathers lookup data
' in batches before the per-row loop: student and staff names, attachment file names, clients,
' extra-budget rubrics and, when asked, the linked SASE encargos. Each row then becomes a
' DTOEncargo whose supplier name and payment fields may be replaced by those lookups. The lookup
' functions come in pairs: a scalar overload that returns one key, and a list overload that
' returns all matches.
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DALDTOs
Imports InovarServices
Imports IgefeLIB
Imports InovarServices.DALDTOs
Imports System.Data.SqlClient

Namespace DAL

    Partial Public Class EncargosService

        ''' <summary>
        ''' Returns one DTOEncargo per matching row, ordered by compromisso number and then by date,
        ''' both descending. When IncluirRegistosSase is False, no SASE encargos are loaded and no
        ''' SASE supplier lookup is made. The local values are then kept as stored.
        ''' </summary>
        Public Function GetEncargo(ListaPKs As Generic.List(Of Integer), IncluirRegistosSase As Boolean) As Generic.List(Of ContabilidadeDAL.DALDTOs.DTOEncargo)
            Dim lRet As New Generic.List(Of ContabilidadeDAL.DALDTOs.DTOEncargo)

            Dim UtilService As New UtilService
            Dim ImgService As New ImagensService
            'Preprar condição Where

            Dim sInValues As String = "(-1"
            ' Builds the IN list text, starting from "-1" so the list stays valid SQL even when
            ' ListaPKs is empty. For example, ListaPKs {5, 9} gives "(-1, 5, 9)".
            For index = 0 To ListaPKs.Count - 1
                sInValues = sInValues & ", " & ListaPKs(index)
            Next
            sInValues = sInValues + ")"

            ' Every join is a left outer join, so an encargo still appears when it has no
            ' supplier, folio, activity, funding source, classification or folha cofre. The
            ' aliases NumeroAtividade and NumeroFF are the names the loop reads back.
            Dim sSQL = DALContab.DB.Select(DALContab.M_Encargo.Columns.PK_Encargo, DALContab.M_Encargo.Columns.NumeroCompromisso,
                                            DALContab.M_Encargo.Columns.DataCompromisso, DALContab.M_Encargo.Columns.NumeroRequisicao,
                                            DALContab.M_Encargo.Columns.CodigoRequisicao, DALContab.M_Encargo.Columns.NumeroRDF, DALContab.M_Encargo.Columns.CodigoRDF,
                                            DALContab.M_Encargo.Columns.FK_Fornecedor, DALContab.M_Encargo.Columns.DataRequisicao, DALContab.M_Encargo.Columns.DataRDF, DALContab.F_Fornecedor.Columns.Nome, DALContab.M_Encargo.Columns.ValorTotalSemIva, DALContab.M_Encargo.Columns.ValorTotalIva, DALContab.M_Encargo.Columns.ValorTotalComIva, DALContab.M_Encargo.Columns.FK_Folio,
                                            DALContab.D_Folio.Columns.TipoFolio, DALContab.D_Atividade.NumAtividadeColumn.QualifiedName + " AS NumeroAtividade", DALContab.D_FonteFinanciamento.DescricaoColumn.QualifiedName + " AS NumeroFF", DALContab.M_Encargo.Columns.FK_ClassificacaoEconomica,
                                            DALContab.M_Encargo.Columns.FK_FolhaCofre, DALContab.M_Encargo.Columns.DataFatura,
                                            DALContab.M_Encargo.Columns.NumeroFatura,
                                            DALContab.M_Encargo.Columns.FK_TipoPagamento, DALContab.M_Encargo.Columns.DataPagamento,
                                            DALContab.M_Encargo.Columns.FK_Aluno, DALContab.M_Encargo.Columns.FK_Pessoal,
                                            DALContab.D_ClassificacaoEconomica.Columns.Classificacao, DALContab.D_ClassificacaoEconomica.AlineaColumn.QualifiedName,
                                            DALContab.M_Encargo.Columns.ValorTotalSemIvaInicial, DALContab.M_Encargo.Columns.ValorTotalIvaInicial, DALContab.M_Encargo.Columns.ValorTotalComIvaInicial,
                                            DALContab.D_ClassificacaoEconomica.SubAlineaColumn.QualifiedName, DALContab.M_FolhaCofre.NumeroDocumentoColumn.QualifiedName,
                                            DALContab.M_Encargo.Columns.DataAutorizacaoPagam,
                                            DALContab.M_Encargo.Columns.ObservacoesEncargo, DALContab.M_Encargo.Columns.ExtraOrcamental,
                                            DALContab.M_Encargo.Columns.FK_EncargoSASE, DALContab.M_Encargo.Columns.NumAutorizacao, DALContab.M_Encargo.Columns.FK_RubricaOrcamental,
                                            DALContab.M_Encargo.Columns.FK_EncargoEstornado, DALContab.M_Encargo.Columns.FK_EncargoSaseEstornado, DALContab.M_Encargo.Columns.NumExtraO,
                                            DALContab.M_Encargo.AnoEconomicoColumn.QualifiedName,
                                            DALContab.M_Encargo.EncargoSimplificadoKeyColumn.QualifiedName, DALContab.M_Encargo.Columns.Fk_Cliente,
                                            DALContab.M_Encargo.NumeroGuiaExtraOrcamentalColumn.QualifiedName, DALContab.M_Encargo.DUCGuiaExtraOrcamentalColumn.QualifiedName, DALContab.M_Encargo.FFEntidadeExtraOrcamentalColumn.QualifiedName, DALContab.M_Encargo.TipoGuiaExtraOrcamentalColumn.QualifiedName, DALContab.M_Encargo.ClassifGuiaExtraOrcamentalColumn.QualifiedName, DALContab.M_Encargo.NomeEntidadeExtraOrcamentalColumn.QualifiedName, DALContab.M_Encargo.NIFEntidadeExtraOrcamentalColumn.QualifiedName, DALContab.M_Encargo.MoradaEntidadeExtraOrcamentalColumn.QualifiedName, DALContab.M_Encargo.MotivoEntidadeExtraOrcamentalColumn.QualifiedName, DALContab.M_Encargo.NumAutorizacaoGuiaExtraOrcamentalColumn.QualifiedName, DALContab.M_Encargo.NumAtivExtraOrcamentalColumn.QualifiedName
                                            ).From(DALContab.M_Encargo.Schema).LeftOuterJoin(DALContab.F_Fornecedor.PK_FornecedorColumn, DALContab.M_Encargo.FK_FornecedorColumn) _
                                            .LeftOuterJoin(DALContab.D_Folio.PK_FolioColumn, DALContab.M_Encargo.FK_FolioColumn) _
                                            .LeftOuterJoin(DALContab.D_Atividade.PK_AtividadeColumn, DALContab.D_Folio.FK_AtividadeColumn) _
                                            .LeftOuterJoin(DALContab.D_FonteFinanciamento.PK_FonteFinanciamentoColumn, DALContab.D_Folio.FK_FonteFinanciamentoColumn).LeftOuterJoin(DALContab.D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn, DALContab.M_Encargo.FK_ClassificacaoEconomicaColumn) _
                                            .LeftOuterJoin(DALContab.M_FolhaCofre.PK_FolhaCofreColumn, DALContab.M_Encargo.FK_FolhaCofreColumn).BuildSqlStatement

            ' The WHERE and ORDER BY clauses are appended as raw text after the built SELECT
            ' statement.
            sSQL = sSQL + "WHERE (" + DALContab.M_Encargo.PK_EncargoColumn.QualifiedName + " IN " + sInValues + ") "

            sSQL = sSQL + "Order BY " + DALContab.M_Encargo.NumeroCompromissoColumn.QualifiedName + " DESC, " + DALContab.M_Encargo.DataCompromissoColumn.QualifiedName + " DESC"


            ' The query carries no parameters, because the key list is already written into the
            ' SQL text.
            Dim dtReq As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.EmptyParam)
            ' Distinct student and staff keys are collected once, so each dictionary is filled
            ' with one batched lookup rather than one lookup per row.
            Dim llAlunos As List(Of Integer) = dtReq.Distinct("FK_Aluno").ToList
            Dim llPessoal As List(Of Integer) = dtReq.Distinct("FK_Pessoal").ToList
            Dim DictAlunos As Generic.Dictionary(Of Integer, String) = UtilService.GetAlunosPelaListaPKS(llAlunos)
            Dim DictPessoal As Generic.Dictionary(Of Integer, String) = UtilService.GetPessoalPelaListaPKS(llPessoal)

            Dim llsPKsEncargo As Generic.List(Of Integer) = dtReq.Distinct("PK_Encargo").ToList
            Dim llsPKsEncargoSase As Generic.List(Of Integer) = dtReq.Distinct("FK_EncargoSASE").ToList

            ' Keys of zero or below mean there is no linked SASE encargo, so they are removed
            ' before the SASE lookup. The Count check only skips the removal when the list is
            ' empty.
            If llsPKsEncargoSase.Count > 0 Then
                llsPKsEncargoSase.RemoveAll(Function(x) x <= 0)
            End If

            ' Attachment file names are keyed by encargo PK. Rows with no entry keep the default
            ' "..." as their Comprovativo.
            Dim listFicheirosDocumentosApoio As IDictionary(Of Integer, String) = ImgService.GetFicheirosDocumentosEncargos(llsPKsEncargo)

            Dim sqlFornecedoresSase As New InovarServices.SASE.FornecedoresService

            'Obter os dados na DB do SASE
            Dim olsEncargosSASE As New Generic.Dictionary(Of Integer, InovarServices.DALDTOsSASE.DTOEncargo)
            ' The SASE encargos are fetched only when linked keys remain and the caller asked for
            ' them. Otherwise the dictionary stays empty, and the override block in the loop never
            ' matches. ToDictionary throws if two returned encargos share a PK_Encargo.
            If llsPKsEncargoSase.Count > 0 AndAlso IncluirRegistosSase Then
                Dim servSased As New InovarServices.SASE.EncargosService
                olsEncargosSASE = servSased.GetEncargo(1, llsPKsEncargoSase).ToDictionary(Function(x) x.PK_Encargo, Function(y) y)
            End If

            Dim ClienteService As New ClientesService
            ' Every client is loaded, not just those referenced by these rows. A repeated
            ' PkCliente would make ToDictionary throw.
            Dim dictClientes As Dictionary(Of Integer, String) = ClienteService.GetClientes.ToDictionary(Function(x) x.PkCliente, Function(x) x.NomeCliente)

            ' Extra-budget rubric lists are keyed by encargo PK and fetched for the same ListaPKs.
            Dim dictRubricasExtraO = GetDictEncargosRubricasExtraO(ListaPKs)

            For Each datRow As DataRow In dtReq.Rows

                Dim PKEncargo As Integer = datRow.Item("PK_Encargo")
                Dim Comprovativo As String = "..."
                Dim StrTipoPagam As String = ""
                ' The second argument of each TryGetValue call is the fallback for that column.
                ' Missing requisição, RDF and payment dates fall back to "--", while missing
                ' compromisso and fatura dates fall back to an empty string.
                Dim IDAluno As Integer = UtilService.TryGetValue(datRow.Item("FK_Aluno"), 0)
                Dim NumCompromiso As Integer = UtilService.TryGetValue(datRow.Item("NumeroCompromisso"), 0)
                Dim IDPessoal As Integer = UtilService.TryGetValue(datRow.Item("FK_Pessoal"), 0)
                Dim FKFornecedor As Integer = UtilService.TryGetValue(datRow.Item("FK_Fornecedor"), 0)
                Dim NomeFornecedor As String = UtilService.TryGetValue(datRow.Item("Nome"), "")
                Dim TipoFolio As String = UtilService.TryGetValue(datRow.Item("TipoFolio"), "")
                Dim NumeroAtividade As String = UtilService.TryGetValue(datRow.Item("NumeroAtividade"), "")
                Dim NumeroFF As String = UtilService.TryGetValue(datRow.Item("NumeroFF"), "")
                Dim DataCompromisso As String = UtilService.TryGetValue(datRow.Item("DataCompromisso"), "")
                Dim DataRequisicao As String = UtilService.TryGetValue(datRow.Item("DataRequisicao"), "--")
                Dim DataRDF As String = UtilService.TryGetValue(datRow.Item("DataRDF"), "--")
                Dim DataFatura As String = UtilService.TryGetValue(datRow.Item("DataFatura"), "")
                Dim DataPagamento As String = UtilService.TryGetValue(datRow.Item("DataPagamento"), "--")
                ' The classification text is Classificacao, then a space and the Alinea only when
                ' Alinea is not blank, then SubAlinea appended with no separator. For example,
                ' "A", "B" and "C" give "A BC". A blank Alinea with SubAlinea "C" gives "AC".
                Dim ClassifAlinha As String = UtilService.TryGetValue(datRow.Item("Classificacao"), "")
                If datRow.Item("Alinea") IsNot DBNull.Value Then
                    If Trim(DataRows.Try(Of String)(datRow, "Alinea", "")) <> "" Then
                        ClassifAlinha = ClassifAlinha + " " + DataRows.Try(Of String)(datRow, "Alinea", "")
                    End If
                End If

                If datRow.Item("SubAlinea") IsNot DBNull.Value Then
                    ClassifAlinha = ClassifAlinha & datRow.Item("SubAlinea")
                End If

                Dim NumeroFolhaCofre As Integer = UtilService.TryGetValue(datRow.Item("NumeroDocumento"), 0)
                ' These three totals come from the initial-value columns. The current ValorTotal
                ' columns are passed to the constructor separately, further down.
                Dim TotalSemIVA As Double = UtilService.TryGetValue(datRow.Item(ContabilidadeDAL.DALContab.M_Encargo.Columns.ValorTotalSemIvaInicial), 0.0)
                Dim TotalIVA As Double = UtilService.TryGetValue(datRow.Item(ContabilidadeDAL.DALContab.M_Encargo.Columns.ValorTotalIvaInicial), 0.0)
                Dim TotalComIVA As Double = UtilService.TryGetValue(datRow.Item(ContabilidadeDAL.DALContab.M_Encargo.Columns.ValorTotalComIvaInicial), 0.0)
                Dim DataAutorizacaoPagam As String = UtilService.GetValorDataDaBaseDados(datRow, ContabilidadeDAL.DALContab.M_Encargo.Columns.DataAutorizacaoPagam, "--")
                ' Only the three known payment types get a label. Any other code, including 0 for
                ' a missing value, leaves StrTipoPagam empty.
                Select Case UtilService.TryGetValue(datRow.Item("FK_TipoPagamento"), 0)
                    Case TiposPagam.Numerário
                        StrTipoPagam = "Numerário"
                    Case TiposPagam.TransfBancaria
                        StrTipoPagam = "Transferência Bancária"
                    Case TiposPagam.Cheque
                        StrTipoPagam = "Cheque"
                End Select

                ' The supplier name is overwritten in a fixed order: joined supplier name, then
                ' student, then staff, then SASE supplier, then client. The last match wins, and a
                ' linked SASE encargo can still replace it after the DTO is built.
                If IDAluno <> 0 Then
                    If DictAlunos.ContainsKey(IDAluno) Then
                        NomeFornecedor = DictAlunos.Item(IDAluno)
                    End If
                End If

                If IDPessoal <> 0 Then
                    If DictPessoal.ContainsKey(IDPessoal) Then
                        NomeFornecedor = DictPessoal.Item(IDPessoal)
                    End If
                End If

                ' A negative FK_Fornecedor is read as a SASE supplier key and negated for the
                ' lookup, so -37 queries supplier 37. This applies only for economic years from
                ' 2017 on. This lookup runs once per qualifying row, not in a batch.
                If IncluirRegistosSase Then
                    If FKFornecedor < 0 Then
                        If DataRows.Try(datRow, "AnoEconomico", 0) >= 2017 Then
                            Dim rgDadosFornHispec As InovarServices.DALDTOs.DTOFornecedor = sqlFornecedoresSase.GetDadosFornecedor(-1 * FKFornecedor, 0)
                            If rgDadosFornHispec IsNot Nothing Then
                                NomeFornecedor = rgDadosFornHispec.Nome_Fornecedor
                            End If
                        End If
                    End If
                End If

                ' Replaces the "..." default with the stored attachment file name when one exists
                ' for this encargo.
                If listFicheirosDocumentosApoio.ContainsKey(PKEncargo) Then
                    Comprovativo = listFicheirosDocumentosApoio(PKEncargo)
                End If

                ' The authorisation number and the extra-budget number both default to 0 when
                ' absent.
                Dim fkAutorizacao = DataRows.Try(datRow, ContabilidadeDAL.DALContab.M_Encargo.Columns.NumAutorizacao, 0)
                Dim nNumExtra0 = DataRows.Try(datRow, ContabilidadeDAL.DALContab.M_Encargo.Columns.NumExtraO, 0)

                Dim nFK_Cliente As Integer = DataRows.Try(datRow, ContabilidadeDAL.DALContab.M_Encargo.Columns.Fk_Cliente, 0)

                ' A client name takes precedence over every earlier name source for this row.
                If nFK_Cliente > 0 Then
                    If dictClientes.ContainsKey(nFK_Cliente) Then
                        NomeFornecedor = dictClientes(nFK_Cliente)
                    End If
                End If

                ' ffs holds the linked SASE encargo key, or 0 when there is none. Rubrics are
                ' attached only when ffs is 0. Otherwise the guia receives an empty list.
                Dim ffs As Integer = DataRows.Try(datRow, ContabilidadeDAL.DALContab.M_Encargo.Columns.FK_EncargoSASE, 0)

                Dim lstRubricas As Generic.List(Of ContabilidadeDAL.DALDTOs.DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas) = New Generic.List(Of ContabilidadeDAL.DALDTOs.DTOEncargo.DTOEncargoGuiaExtraOrc.Rubricas)

                If ffs = 0 AndAlso dictRubricasExtraO.ContainsKey(PKEncargo) Then
                    lstRubricas = dictRubricasExtraO.Item(PKEncargo)
                End If

                ' The guia extra-orçamental data is read straight from the row. The entity funding
                ' source is read through its column constant, and the other fields are read by
                ' their literal column names.
                Dim olEncargoGuiaExtraO As ContabilidadeDAL.DALDTOs.DTOEncargo.DTOEncargoGuiaExtraOrc = New ContabilidadeDAL.DALDTOs.DTOEncargo.DTOEncargoGuiaExtraOrc(
                DataRows.Try(Of String)(datRow, ContabilidadeDAL.DALContab.M_Encargo.Columns.FFEntidadeExtraOrcamental, ""),
                DataRows.Try(Of String)(datRow, "TipoGuiaExtraOrcamental", ""),
                DataRows.Try(Of String)(datRow, "NomeEntidadeExtraOrcamental", ""),
                DataRows.Try(Of String)(datRow, "NIFEntidadeExtraOrcamental", ""),
                DataRows.Try(Of String)(datRow, "MoradaEntidadeExtraOrcamental", ""),
                DataRows.Try(Of String)(datRow, "MotivoEntidadeExtraOrcamental", ""),
                DataRows.Try(Of String)(datRow, "NumAutorizacaoGuiaExtraOrcamental", ""),
                lstRubricas)


                ' The constructor is positional, so argument order must match its signature. The
                ' cost-centre list always starts empty here, and the argument after
                ' FK_EncargoSaseEstornado is always Nothing.
                Dim nwEnc As ContabilidadeDAL.DALDTOs.DTOEncargo = New ContabilidadeDAL.DALDTOs.DTOEncargo(PKEncargo, NumCompromiso, DataCompromisso, DataRows.Try(Of Integer)(datRow, "NumeroRequisicao", 0), DataRows.Try(Of String)(datRow, "CodigoRequisicao", ""), DataRows.Try(Of Integer)(datRow, "NumeroRDF", 0), DataRows.Try(Of String)(datRow, "CodigoRDF", ""), DataRequisicao, DataRDF, FKFornecedor, NomeFornecedor, IDAluno, IDPessoal, DataRows.Try(Of Double)(datRow, "ValorTotalSemIva", 0), DataRows.Try(Of Double)(datRow, "ValorTotalIva", 0), DataRows.Try(Of Double)(datRow, "ValorTotalComIva", 0), DataRows.Try(Of Integer)(datRow, "FK_Folio", 0), TipoFolio, NumeroAtividade, NumeroFF, DataRows.Try(Of Integer)(datRow, "FK_ClassificacaoEconomica", 0), ClassifAlinha, DataRows.Try(Of Integer)(datRow, "FK_FolhaCofre", 0), NumeroFolhaCofre, DataFatura, DataRows.Try(Of String)(datRow, "NumeroFatura", ""), DataRows.Try(Of Integer)(datRow, "FK_TipoPagamento", 0), StrTipoPagam, DataPagamento, Comprovativo, TotalSemIVA, TotalIVA, TotalComIVA, New List(Of ContabilidadeDAL.DALDTOs.DTOEncargoCentroCusto), DataAutorizacaoPagam, DataRows.Try(Of String)(datRow, "ObservacoesEncargo", ""), DataRows.Try(Of Boolean)(datRow, "ExtraOrcamental", False), ffs, fkAutorizacao, DataRows.Try(Of Integer)(datRow, "FK_RubricaOrcamental", 0), DataRows.Try(Of Integer)(datRow, "FK_EncargoEstornado", 0), DataRows.Try(Of Integer)(datRow, "FK_EncargoSaseEstornado", 0), Nothing, nNumExtra0, DataRows.Try(Of String)(datRow, "EncargoSimplificadoKey", ""), nFK_Cliente, DataRows.Try(Of String)(datRow, "NumeroGuiaExtraOrcamental", ""), DataRows.Try(Of String)(datRow, "DUCGuiaExtraOrcamental", ""), olEncargoGuiaExtraO)

                'Verificar sé existe um encargo correspondente na DB SASE
                If ffs > 0 And olsEncargosSASE.ContainsKey(ffs) Then
                    ' A linked SASE encargo replaces several local values: supplier key and name,
                    ' payment type, authorisation date, attachment names, invoice number,
                    ' observations, the reversed-encargo link and the folha cofre key and number.
                    ' The SASE DTO itself is also kept on the result.
                    Dim sasedto As InovarServices.DALDTOsSASE.DTOEncargo = olsEncargosSASE.Item(ffs)
                    nwEnc._DTOEncargoSASE = sasedto
                    nwEnc.FK_Fornecedor = sasedto.FK_Fornecedor
                    nwEnc.Nome_Fornecedor = sasedto.Nome_Fornecedor
                    nwEnc.FK_TipoPagamento = sasedto.FK_TipoPagamento
                    nwEnc.Data_AutorizacaoPag = sasedto.Data_AutorizacaoPag
                    nwEnc.Nome_Anexos = sasedto.Nome_Anexos
                    nwEnc.Numero_Fatura = sasedto.Numero_Fatura
                    nwEnc._Observacoes = sasedto.Observacao
                    nwEnc._FKEncargoEstornado = sasedto._FKEncargoEstornado

                    nwEnc.FK_FolhaCofre = sasedto.FK_FolhaCofreMovimento
                    nwEnc.Numero_FolhaCofre = sasedto.Numero_FolhaCofre
                End If

                ' Rows are added in query order, so the returned list keeps the descending
                ' compromisso ordering.
                lRet.Add(nwEnc)
            Next
            ' Assigning to the function name sets the return value.
            GetEncargo = lRet
        End Function

        ''' <summary>
        ''' Devolve o PK do primeiro encargo com o  Num Requisicao pretendido
        ''' </summary>
        ''' <param name="IDEscola"></param>
        ''' <param name="AnoEconomico"></param>
        ''' <param name="NumeroReq"></param>
        ''' <returns>PK do encargo. 0 Caso não exista nehum encargo</returns>
        Public Function GetPKEncargoPeloNumRequisicao(IDEscola As Integer, AnoEconomico As Integer, NumeroReq As Integer) As Integer
            ' The query filters on school, economic year and requisição number, and carries no
            ' ORDER BY. When several encargos match, "first" is whichever row the database returns
            ' first.
            Dim dtSetEncargos As DataSet

            dtSetEncargos = _
            DALContab.DB.Select(
               DALContab.M_Encargo.Columns.PK_Encargo
             ).From(DALContab.M_Encargo.Schema) _
              .Where(DALContab.M_Encargo.Columns.FK_Escola).IsEqualTo(IDEscola) _
              .And(DALContab.M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
              .And(DALContab.M_Encargo.Columns.NumeroRequisicao).IsEqualTo(NumeroReq).ExecuteDataSet()

            ' A DBNull key falls through to the final return, the same as when no row is found.
            If dtSetEncargos.Tables(0).Rows.Count <> 0 Then
                If dtSetEncargos.Tables(0).Rows(0)(0) IsNot DBNull.Value Then
                    ' The object value is converted to Integer on return.
                    Return dtSetEncargos.Tables(0).Rows(0)(0)
                End If
            End If

            ' Returning Nothing from an Integer function yields 0, which matches the documented
            ' "not found" result.
            Return Nothing

        End Function

        ''' <summary>
        ''' Devolve o PK do primeiro encargo com o  Num Requisicao pretendido
        ''' </summary>
        ''' <param name="IDEscola"></param>
        ''' <param name="AnoEconomico"></param>
        ''' <param name="LNumeroReq"></param>
        ''' <returns>Lista de PKs encontrados correspondentes</returns>
        Public Function GetPKEncargoPeloNumRequisicao(IDEscola As Integer, AnoEconomico As Integer, LNumeroReq As Generic.List(Of Integer)) As Generic.List(Of Integer)
            ' An empty list returns at once, so an empty IN clause is never built.
            If LNumeroReq.Count = 0 Then
                Return New List(Of Integer)
            End If

            Dim sSQL As String = DALContab.DB.Select(
               DALContab.M_Encargo.Columns.PK_Encargo
             ).From(DALContab.M_Encargo.Schema).BuildSqlStatement()

            ' School and year are passed as parameters, while the requisição numbers are written
            ' into the SQL text through UtilService.BuildIN.
            sSQL += "WHERE (" + DALContab.M_Encargo.FK_EscolaColumn.QualifiedName + " = @IDEscola)" _
            + " AND (" + DALContab.M_Encargo.AnoEconomicoColumn.QualifiedName + " = @AnoEconomico)" _
            + " AND (" + DALContab.M_Encargo.NumeroRequisicaoColumn.QualifiedName + " IN " + UtilService.BuildIN(LNumeroReq, "") + ") "

            ' The first parameter is passed on its own and the rest as an array, so both IDEscola
            ' and AnoEconomico are bound.
            Dim DtEncargos As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter(Of Integer)("IDEscola", IDEscola), New SqlClient.SqlParameter() {SQL.Parameter(Of Integer)("AnoEconomico", AnoEconomico)})

            ' Distinct drops duplicate keys, so each matching encargo appears once whatever the
            ' number of requisição values it matched.
            Return DtEncargos.Distinct("PK_Encargo").ToList

        End Function

        ''' <summary>
        ''' Devolve o PK do primeiro encargo com numero da RDF pretendido
        ''' </summary>
        ''' <param name="IDEscola"></param>
        ''' <param name="AnoEconomico"></param>
        ''' <param name="NumeroRDF"></param>
        ''' <returns>PK do encargo se encontrado. 0 Caso contrário</returns>
        Public Function GetPKEncargoPeloNumRDF(IDEscola As Integer, AnoEconomico As Integer, NumeroRDF As Integer) As Integer
            ' Follows the same pattern as the requisição lookup, but filters on NumeroRDF. A
            ' missing row or a DBNull key gives 0 through Return Nothing.
            Dim dtSetEncargos As DataSet

            dtSetEncargos = _
            DALContab.DB.Select(
               DALContab.M_Encargo.Columns.PK_Encargo
             ).From(DALContab.M_Encargo.Schema) _
              .Where(DALContab.M_Encargo.Columns.FK_Escola).IsEqualTo(IDEscola) _
              .And(DALContab.M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
              .And(DALContab.M_Encargo.Columns.NumeroRDF).IsEqualTo(NumeroRDF).ExecuteDataSet()

            If dtSetEncargos.Tables(0).Rows.Count <> 0 Then
                If dtSetEncargos.Tables(0).Rows(0)(0) IsNot DBNull.Value Then
                    Return dtSetEncargos.Tables(0).Rows(0)(0)
                End If
            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' Maps each matching encargo PK to its RDF number for the given school and year. Because
        ''' the key is the PK, several encargos that share an RDF number each get their own entry.
        ''' </summary>
        Public Function GetPKEncargoPeloNumRDF(IDEscola As Integer, AnoEconomico As Integer, LNumeroRDF As Generic.List(Of Integer)) As Generic.Dictionary(Of Integer, Integer)
            Dim dictPkEncargoNumRdf As New Generic.Dictionary(Of Integer, Integer)
            Dim dtSetEncargos As DataSet

            dtSetEncargos = _
            DALContab.DB.Select(
               DALContab.M_Encargo.Columns.PK_Encargo, DALContab.M_Encargo.Columns.NumeroRDF
             ).From(DALContab.M_Encargo.Schema) _
              .Where(DALContab.M_Encargo.Columns.FK_Escola).IsEqualTo(IDEscola) _
              .And(DALContab.M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
              .And(DALContab.M_Encargo.Columns.NumeroRDF).In(LNumeroRDF).ExecuteDataSet()

            ' The table is converted into a PK_Encargo to NumeroRDF dictionary. The dictionary
            ' created at the start is replaced by this result.
            dictPkEncargoNumRdf = dtSetEncargos.Tables(0).ToDictionary(Of Integer, Integer)("PK_Encargo", "NumeroRDF")

            Return dictPkEncargoNumRdf

        End Function

        ''' <summary>
        ''' Obtém o PK de um encargo pelo NumCompromisso do mesmo
        ''' </summary>
        ''' <param name="IDEscola"></param>
        ''' <param name="AnoEconomico"></param>
        ''' <param name="NumeroCompromiso"></param>
        ''' <returns>PK do encargo. 0 Caso não encontre</returns>
        Public Function GetPKEncargoPeloNumCompromisso(IDEscola As Integer, AnoEconomico As Integer, NumeroCompromiso As Integer) As Integer
            ' Looks up an encargo by school, year and compromisso number. Like the other scalar
            ' lookups, it takes the first returned row when several match.
            Dim dtSetEncargos As DataSet

            dtSetEncargos = _
            DALContab.DB.Select(
               DALContab.M_Encargo.Columns.PK_Encargo
             ).From(DALContab.M_Encargo.Schema) _
              .Where(DALContab.M_Encargo.Columns.FK_Escola).IsEqualTo(IDEscola) _
              .And(DALContab.M_Encargo.Columns.AnoEconomico).IsEqualTo(AnoEconomico) _
              .And(DALContab.M_Encargo.Columns.NumeroCompromisso).IsEqualTo(NumeroCompromiso).ExecuteDataSet()

            If dtSetEncargos.Tables(0).Rows.Count <> 0 Then
                ' DataRows.Try gives 0 for a DBNull key, so the result is 0 for both no match and
                ' a null key.
                Return DataRows.Try(Of Integer)(dtSetEncargos.Tables(0).Rows(0), "PK_Encargo", 0)
            End If

            Return 0

        End Function

    End Class

End Namespace
