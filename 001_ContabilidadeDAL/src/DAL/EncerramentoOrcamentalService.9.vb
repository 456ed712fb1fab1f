' Reverses and redoes the year-end closing of commitments (encargos) in two stores, chosen by the
' RegistoASE flag. One store is the DALSASE tables on the InovarAse connection; the other is the
' DALContab tables on the Contabilidade connection. RetiraLigacaoProdutoEncargoRelacaoNec reopens
' the needs relations linked to a commitment's products and detaches the link rows. The lookup
' helpers read closing and transit rows, and SaveCompromissoTransitar creates a transit row only
' when none exists. The two Anular functions follow the same sequence: validate the new opening
' postings, cancel the closing and earlier opening postings, save the new postings and analytics,
' then replace the closing record. The class values NomeParaLOG and NomeParaLOGAnular act as audit
' markers that later calls filter on.
Imports System.Web.UI.WebControls
Imports System.Transactions
Imports MilaLia.Core.Shared
Imports MilaLia.Core.Extensions
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.DALDTOs.Enums
Imports ContabilidadeDAL.DALDTOs.AberturaEncerramento
Imports MilaLia.Core
Imports InovarDal
Imports ContabilidadeDAL.SubSonicHelper

Namespace DAL
Partial Public Class EncerramentoOrcamentalService

    ''' <summary>
    ''' Unlinks every product-to-needs-relation row of one commitment. It also clears the Encerrada
    ''' flag on each relation involved, so those relations count as open again.
    ''' </summary>
    Public Sub RetiraLigacaoProdutoEncargoRelacaoNec(ByVal IdEncargo As Integer, ByVal RegistoASE As Boolean)
        ' Key 0 means no commitment was given, so no queries run.
        If IdEncargo = 0 Then Exit Sub

        Dim s As New RelacaoNecessidadesService

        ' Both branches run the same steps; only the tables and connection differ.
        If RegistoASE Then
            ' Joins the link table to the commitment's products and to the needs-relation product
            ' rows, returning one row per link. Each row has the relation key (FkRel) and the link
            ' key (Pk), filtered by the commitment key.
            Dim SQLSelect As String = "SELECT " & DALSASE.RelacaoNecessidadesProduto.Fk_RelacaoNecessidadeColumn.QualifiedName & " AS FkRel, " & _
                DALSASE.EncargoProdutoRelNecessidadesProduto.Pk_EncargoProdutoRelNecessidadesProdutoColumn.QualifiedName & " As Pk FROM " & DALSASE.Tables.EncargoProdutoRelNecessidadesProduto & _
                " INNER JOIN " & DALSASE.Tables.EncargoProduto & " ON " & DALSASE.EncargoProduto.Pk_EncargoProdutoColumn.QualifiedName & "=" & DALSASE.EncargoProdutoRelNecessidadesProduto.Fk_EncargoProdutoColumn.QualifiedName & _
                " INNER JOIN " & DALSASE.Tables.RelacaoNecessidadesProduto & " ON " & DALSASE.RelacaoNecessidadesProduto.Pk_RelacaoNecessidadeProdutoColumn.QualifiedName & "=" & DALSASE.EncargoProdutoRelNecessidadesProduto.Fk_RelacaoNecessidadesValorColumn.QualifiedName & _
                " WHERE " & DALSASE.EncargoProduto.Fk_EncargoColumn.QualifiedName & " = @IdEncargo "
            ' The commitment key is passed as a parameter, not concatenated into the SQL text.
            Dim Tabela As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.InovarAse, SQLSelect, _
                                            SQL.Parameter(Of Integer)("IdEncargo", IdEncargo))

            If Tabela.Rows.Count > 0 Then
                ' Several links can point to the same relation, so Distinct stops one relation
                ' from being loaded and saved more than once.
                Dim FkRel = Tabela.ColumnAsList(Of Integer)("FkRel").Distinct().ToList()
                Dim PK = Tabela.ColumnAsList(Of Integer)("Pk").Distinct().ToList()

                For Each item In FkRel
                    ' Skips a zero key, a relation that no longer exists (IsNew after loading),
                    ' and a relation that is already open, so Save only runs when the flag
                    ' actually changes.
                    If item = 0 Then Continue For
                    Dim CadRelNecessidade As New DALSASE.RelacaoNecessidade(item)
                    If CadRelNecessidade.IsNew Then Continue For
                    If Not CadRelNecessidade.Encerrada Then Continue For
                    CadRelNecessidade.Encerrada = False
                    ' NomeParaLOG is the audit user recorded on the reopened relation.
                    CadRelNecessidade.Save(NomeParaLOG)
                Next

                ' Reached only when the query returned rows, so the IN list below is never built
                ' from an empty set.
                If PK.Count > 0 Then
                    ' Detaches the links rather than deleting them by setting both foreign keys to
                    ' their negative absolute value. Negated keys no longer match any positive
                    ' primary key in the joins above. -ABS is idempotent: a key 57 becomes -57,
                    ' and a second run leaves -57 unchanged. The original value stays recoverable
                    ' with ABS.
                    Dim SQLDelete As String = "UPDATE " & DALSASE.Tables.EncargoProdutoRelNecessidadesProduto & " SET " & _
                        DALSASE.EncargoProdutoRelNecessidadesProduto.Columns.Fk_EncargoProduto & "= -ABS(" & DALSASE.EncargoProdutoRelNecessidadesProduto.Columns.Fk_EncargoProduto & "), " & _
                        DALSASE.EncargoProdutoRelNecessidadesProduto.Columns.Fk_RelacaoNecessidadesValor & "= -ABS(" & DALSASE.EncargoProdutoRelNecessidadesProduto.Columns.Fk_RelacaoNecessidadesValor & "), " & _
                        DALSASE.EncargoProdutoRelNecessidadesProduto.Columns.ModifiedOn & "=GETDATE(), " & _
                        DALSASE.EncargoProdutoRelNecessidadesProduto.Columns.ModifiedBy & "='AberturaEncerramento' WHERE " & _
                        DALSASE.EncargoProdutoRelNecessidadesProduto.Columns.Pk_EncargoProdutoRelNecessidadesProduto & " IN " & UtilService.BuildIN(PK, "")
                    ' The statement carries no parameters because the IN list is built from
                    ' integer keys already read from the database.
                    SQL.X(ConnString.SubsonicProviderHelpers.InovarAse, SQLDelete, SQL.EmptyParam)
                End If
            End If
        Else
            ' Same join as the other branch, on the accounting tables' needs-relation values and
            ' their link table.
            Dim SQLSelect As String = "SELECT " & DALContab.M_RelacaoNecessidadesValores.FK_RelacaoNecessidadesColumn.QualifiedName & " AS FkRel, " & _
                DALContab.M_EncargoProdutoRelNecessidadesValor.PK_EncargoProdutoRelNecessidadesValorColumn.QualifiedName & " As Pk FROM " & DALContab.Tables.M_EncargoProdutoRelNecessidadesValor & _
                " INNER JOIN " & DALContab.Tables.M_EncargoProduto & " ON " & DALContab.M_EncargoProduto.PK_EncargoProdutoColumn.QualifiedName & "=" & DALContab.M_EncargoProdutoRelNecessidadesValor.FK_EncargoProdutoColumn.QualifiedName & _
                " INNER JOIN " & DALContab.Tables.M_RelacaoNecessidadesValores & " ON " & DALContab.M_RelacaoNecessidadesValores.PK_RelacaoNecessidadesValorColumn.QualifiedName & "=" & DALContab.M_EncargoProdutoRelNecessidadesValor.FK_RelacaoNecessidadesValorColumn.QualifiedName & _
                " WHERE " & DALContab.M_EncargoProduto.FK_EncargoColumn.QualifiedName & " = @IdEncargo "
            ' Runs against the Contabilidade connection instead of InovarAse.
            Dim Tabela As DataTable = SQL.Q(ConnString.SubsonicProviderHelpers.Contabilidade, SQLSelect, _
                                            SQL.Parameter(Of Integer)("IdEncargo", IdEncargo))

            If Tabela.Rows.Count > 0 Then
                Dim FkRel = Tabela.ColumnAsList(Of Integer)("FkRel").Distinct().ToList()
                Dim PK = Tabela.ColumnAsList(Of Integer)("Pk").Distinct().ToList()

                For Each item In FkRel
                    If item = 0 Then Continue For
                    ' Loads the accounting-side needs relation; the skip rules match the other
                    ' branch.
                    Dim CadRelNecessidade As New M_RelacaoNecessidades(item)
                    If CadRelNecessidade.IsNew Then Continue For
                    If Not CadRelNecessidade.Encerrada Then Continue For
                    CadRelNecessidade.Encerrada = False
                    CadRelNecessidade.Save(NomeParaLOG)
                Next

                If PK.Count > 0 Then
                    ' Same soft detach as the other branch: negated foreign keys, plus the
                    ' modification stamp 'AberturaEncerramento'.
                    Dim SQLDelete As String = "UPDATE " & DALContab.Tables.M_EncargoProdutoRelNecessidadesValor & " SET " & _
                        DALContab.M_EncargoProdutoRelNecessidadesValor.Columns.FK_EncargoProduto & "= -ABS(" & DALContab.M_EncargoProdutoRelNecessidadesValor.Columns.FK_EncargoProduto & "), " & _
                        DALContab.M_EncargoProdutoRelNecessidadesValor.Columns.FK_RelacaoNecessidadesValor & "= -ABS(" & DALContab.M_EncargoProdutoRelNecessidadesValor.Columns.FK_RelacaoNecessidadesValor & "), " & _
                        DALContab.M_EncargoProdutoRelNecessidadesValor.Columns.ModifiedOn & "=GETDATE(), " & _
                        DALContab.M_EncargoProdutoRelNecessidadesValor.Columns.ModifiedBy & "='AberturaEncerramento' WHERE " & _
                        DALContab.M_EncargoProdutoRelNecessidadesValor.Columns.PK_EncargoProdutoRelNecessidadesValor & " IN " & UtilService.BuildIN(PK, "")
                    SQL.X(ConnString.SubsonicProviderHelpers.Contabilidade, SQLDelete, SQL.EmptyParam)
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Finds the closing liquidation that produced a given opening liquidation. It returns that
    ''' row's FK_ReceitaNC, or 0 if there is none.
    ''' </summary>
    Public Function GetPkLiquidacaoEncerrado_OriginouLiquidacaoAbertura(ByVal IdLiquidacaoAbertura As Integer) As Integer
        ' Only rows not soft-deleted and created under NomeParaLOG count, so rows written by other
        ' processes are ignored.
        Dim SELECT_DSP_ENC = DALContab.DB.Select(DALContab.D_EncerramentoLiquidacao.Columns.FK_ReceitaNC)
        Dim TABELA = SELECT_DSP_ENC.From(DALContab.D_EncerramentoLiquidacao.Schema) _
                .Where(DALContab.D_EncerramentoLiquidacao.Columns.FK_ReceitaNCAbertura).IsEqualTo(IdLiquidacaoAbertura) _
                .And(DALContab.D_EncerramentoLiquidacao.Columns.DeletedOn).IsNull _
                .And(DALContab.D_EncerramentoLiquidacao.Columns.CreatedBy).IsEqualTo(NomeParaLOG) _
                .ExecuteDataSet.Tables(0)

        ' When no row matches, 0 is returned, which callers can treat as "not found".
        If TABELA.Rows.Count = 0 Then
            Return 0
        Else
            ' If several rows match, only the first is used. Try falls back to 0 when the column
            ' cannot be read.
            Return TABELA.Rows(0).Try(DALContab.D_EncerramentoLiquidacao.Columns.FK_ReceitaNC, 0)
        End If
    End Function

    ''' <summary>
    ''' Returns the key of the transit row for a commitment in the given store, or 0 when none
    ''' exists.
    ''' </summary>
    Public Function GetIdCompromissoTransitar(ByVal IdEncargo As Integer, ByVal RegistoASE As Boolean) As Integer
        ' The flag is compared as 1 or 0 so the same commitment key can have separate rows for
        ' each store.
        Dim AUX = If(RegistoASE, 1, 0)
        Dim SELECT_DSP_ENC = DALContab.DB.Select(M_EncargoTransitar.Columns.PK_EncargoTransitar)
        Dim TABELA = SELECT_DSP_ENC.From(M_EncargoTransitar.Schema) _
              .Where(M_EncargoTransitar.Columns.FkEncargo).IsEqualTo(IdEncargo) _
              .And(M_EncargoTransitar.Columns.RegistoASE).IsEqualTo(AUX) _
              .ExecuteDataSet.Tables(0)

        If TABELA.Rows.Count = 0 Then
            Return 0
        Else
            ' Only the first matching row is read.
            Return TABELA.Rows(0).Try(M_EncargoTransitar.Columns.PK_EncargoTransitar, 0)
        End If
    End Function

    ''' <summary>
    ''' Get-or-create: returns the existing transit row key, or saves a new row and returns its key.
    ''' </summary>
    Public Function SaveCompromissoTransitar(ByVal IdEncargo As Integer, ByVal RegistoASE As Boolean, ByVal UtilizadorLOG As String) As Integer
        Dim IdCompromisso = GetIdCompromissoTransitar(IdEncargo, RegistoASE)
        ' Returning early keeps repeated calls from inserting duplicate rows for the same
        ' commitment and store.
        If IdCompromisso > 0 Then
            Return IdCompromisso
        End If

        ' IdCompromisso is 0 here, so the record is built from key 0 and filled in from scratch.
        Dim DBEncargo As New M_EncargoTransitar(IdCompromisso)
        DBEncargo.FkEncargo = IdEncargo
        DBEncargo.RegistoASE = RegistoASE
        DBEncargo.Save(UtilizadorLOG)

        ' Read after Save so the caller gets the key of the row just stored.
        Return DBEncargo.PK_EncargoTransitar
    End Function

    ''' <summary>
    ''' Redoes the carry-over of a closed accounting-side commitment into the next year. It
    ''' regenerates the opening postings from the opening commitment and checks their accounts. Then
    ''' it cancels the closing postings and the earlier opening postings, saves the new postings and
    ''' class-6 analytics, and replaces the closing record with a new one.
    ''' </summary>
    Public Function AnularAtualizarCompromissosTransitados(ByVal IdEscola As Integer, _
                                                           ByVal AnoEncerramento As Integer, _
                                                           ByVal DataAbertura As DateTime, _
                                                           ByVal IdEncEncerrado As Integer, _
                                                           ByVal UtilizadorLOG As String, _
                                                           ByVal DicContaAnalitica As Dictionary(Of String, DTODadosAnalitica), _
                                                           ByVal ComObrigacao As Boolean) As ResultadoOperacao

        Dim ListaErros As New List(Of String)
        Dim EncargosService As New EncargosService

        ' False selects the closing record of the accounting store.
        Dim IdCompEncerramento As Integer = GetPkEncerramentoCompromisso(IdEncEncerrado, False)
        Dim DBCompEncerramento As New D_EncerramentoCompromisso(IdCompEncerramento)
        ' Without an existing closing record there is nothing to redo, so the error is returned
        ' before anything changes.
        If DBCompEncerramento.IsNew Then
            ListaErros.Add("O compromisso inexistente")
            Return New ResultadoOperacao(ListaErros, Nothing, Nothing, Nothing)
        End If

        ' A record created under NomeParaLOGAnular was written by an earlier run of this function
        ' (see the new record below). Returning with no errors makes re-running it a no-op.
        If DBCompEncerramento.CreatedBy = NomeParaLOGAnular Then
            Return New ResultadoOperacao(ListaErros, Nothing, Nothing, Nothing)
        End If

        Dim IdEncargo As Integer = DBCompEncerramento.FK_EncargoAbertura
        ' For closing year N, the closing postings are dated 31 December of N and the new postings
        ' belong to year N+1.
        Dim DataFecho As New DateTime(AnoEncerramento, 12, 31)
        Dim AnoAbertura = AnoEncerramento + 1

        Dim ContasService As New ContasService
        Dim ContasEncerramentoOrcamentalService As New ContasEncerramentoOrcamentalService
        Dim ContabilidadeAnaliticaService As New ContabilidadeAnaliticaService
        Dim ValidacaoService As New ValidacaoService

        Dim ListaLancamentos As New List(Of DTOLancamentoContaPOC)

        ' Origins of the postings cancelled on the earlier opening commitment, passed to
        ' CancelLancamentoPOC_Encargos below.
        Dim ListaSujestoes As List(Of String) = New String() {
                                                   OrigemLancamento.RDF.NomeReduzido,
                                                   OrigemLancamento.RDFTRANSFARM.NomeReduzido,
                                                   OrigemLancamento.RDFAUT.NomeReduzido,
                                                   OrigemLancamento.ANALITICA.NomeReduzido,
                                                   OrigemLancamento.RDFLIBERTMONT.NomeReduzido,
                                                   OrigemLancamento.RDFRELNEC.NomeReduzido,
                                                   OrigemLancamento.COMPROMENCERRAMENTOREQ.NomeReduzido,
                                                   OrigemLancamento.COMPROMENCERRAMENTO.NomeReduzido
                                               }.ToList()

        Dim EncargoAbertura = EncargosService.GetEncargo(IdEncargo)
        ' Posting lines of the closed commitment in the closing year, with those already offset by
        ' cancellations removed.
        Dim Lancamentos = ContasService.GetLancamentoContaPOC_Encargos(IdEncEncerrado, AnoEncerramento)
        Lancamentos = ContasService.GetLancamentosSemAnulacoes(Lancamentos)
        Dim LancamentoID As String = ""
        ' Takes the first remaining posting on an account starting with 3, 4 or 6. The part before
        ' '#' with dots removed becomes LancamentoID, so an account "62.1.3#X" yields "6213". If
        ' no such posting exists, LancamentoID stays empty.
        Dim LancamentoClass = Lancamentos.Find(Function(x) Left(x._ContaPOC, 1).IsIn("3", "4", "6"))
        If Not LancamentoClass Is Nothing Then
            Dim SplitArrayAux = LancamentoClass._ContaPOC.Split("#"c)
            LancamentoID = SplitArrayAux(0).Replace(".", "")
        End If

        If Not EncargoAbertura Is Nothing Then

            ' The caller's ComObrigacao is replaced whenever the opening commitment exists: it is
            ' true only when that commitment has an RDF number.
            ComObrigacao = EncargoAbertura.Numero_RDF > 0
            Dim DescricaoCompromisso As String = ""
            If ComObrigacao Then
                DescricaoCompromisso = "RDF Nº {0} - {1}".FormatWith(EncargoAbertura.Numero_RDF, EncargoAbertura.Nome_Fornecedor)
            Else
                DescricaoCompromisso = "Comp. Nº {0} - {1}".FormatWith(EncargoAbertura.Numero_Compromisso, EncargoAbertura.Nome_Fornecedor)
            End If

            ' Builds the new opening postings dated DataAbertura. Nothing goes in the ASE
            ' commitment slot because this is the accounting-side variant.
            ListaLancamentos = ContasEncerramentoOrcamentalService.ProcessaLancamentosAberturaCompromisso(IdEscola,
                                                                        EncargoAbertura, Nothing, EncargoAbertura.PK_Encargo,
                                                                        DataAbertura, False, ComObrigacao, DescricaoCompromisso, LancamentoID)

            ' Account codes are checked against the opening year and each distinct code is checked
            ' once.
            Dim ContasInvalidas = ValidacaoService.CheckContasPocValidas(AnoAbertura, _
                                                              ListaLancamentos.Select(Function(x) x._ContaPOC).Distinct().ToList())


            ' This return happens before any cancellation or save, so invalid accounts leave
            ' existing postings untouched.
            If ContasInvalidas.Count > 0 Then
                ListaErros.Add("Contas de abertura inválidas relativo ao compromisso de abertura nº :" & EncargoAbertura.Numero_Compromisso)
                ListaErros.AddRange(ContasInvalidas)
                Return New ResultadoOperacao(ListaErros, Nothing, Nothing, Nothing)
            End If

        End If

        ' If the opening commitment is missing, ListaLancamentos stays empty: the cancellations
        ' below still run, but no new postings are saved.
        Dim DadosAnaliticas As DTOAnalitica
        ' The closed commitment's analytics are loaded here, before its postings are cancelled
        ' below, and are passed to SaveAnalitica.
        DadosAnaliticas = ContabilidadeAnaliticaService.CarregaAnaliticaEncargo(AnoEncerramento, IdEncEncerrado, True)

        ' Anular valores do compromisso encerrado
        ContasEncerramentoOrcamentalService.AnulaLancamentosEncerramentoCompromissos(IdEscola, AnoEncerramento, DataFecho,
                                                                                       IdEncEncerrado, False, NomeParaLOGAnular, "", Nothing, False, "", "", "")
        ' Anular valores do compromisso de abertura anterior
        ContasService.CancelLancamentoPOC_Encargos(IdEncargo, DataAbertura, ListaSujestoes, NomeParaLOGAnular, True)

        ' The new postings are stored in the opening year under NomeParaLOGAnular, after both
        ' cancellations.
        ContasService.SaveLancamentoContasPOC(IdEscola, AnoAbertura, ListaLancamentos, True, NomeParaLOGAnular, Nothing, Nothing)

        ' Only postings on class 6 accounts get analytic entries.
        Dim ListaClass6 = ListaLancamentos.FindAll(Function(x) Left(x._ContaPOC, 1) = "6")
        If ListaClass6.Count > 0 Then
            SaveAnalitica(IdEscola, DataAbertura, EncargoAbertura, ListaClass6, DicContaAnalitica, DadosAnaliticas)
        End If

        ' The replacement closing record keeps the same pair of commitments. Its CreatedBy of
        ' NomeParaLOGAnular is what the early-return check above detects on a later run.
        Dim CompEncerramento As New D_EncerramentoCompromisso()
        CompEncerramento.FK_Encargo = IdEncEncerrado
        CompEncerramento.FK_EncargoAbertura = IdEncargo
        CompEncerramento.FK_Escola = IdEscola
        CompEncerramento.RegistoASE = False
        CompEncerramento.AnoEncerramento = AnoEncerramento
        CompEncerramento.CompComObrigacao = ComObrigacao
        CompEncerramento.Save(NomeParaLOGAnular)

        ' The previous closing record is soft-deleted under the caller's user rather than removed.
        DBCompEncerramento.DeletedBy = UtilizadorLOG
        DBCompEncerramento.DeletedOn = DateTime.Now
        DBCompEncerramento.Save(UtilizadorLOG)


        ' The opening commitment goes in the third slot of the result; the ASE variant uses the
        ' fourth.
        Return New ResultadoOperacao(ListaErros, Nothing, EncargoAbertura, Nothing)
    End Function

    ''' <summary>
    ''' ASE-store version of the function above. It reads commitments through the SASE encargos
    ''' service and passes the Sige3 settings on to the cancellation of closing postings.
    ''' </summary>
    Public Function AnularAtualizarCompromissosTransitadosASE(ByVal IdEscola As Integer, _
                                                           ByVal AnoEncerramento As Integer, _
                                                           ByVal DataAbertura As DateTime, _
                                                           ByVal IdEncEncerrado As Integer, _
                                                           ByVal UtilizadorLOG As String,
                                                           ByVal UsaProgramaSige3ASE As Boolean, ByVal NomeTipoUtilizadorPrograma As String, ByVal Sige3WebServiceUrl As String, ByVal CallerIP As String,
                                                           ByVal DicContaAnalitica As Dictionary(Of String, DTODadosAnalitica)) As ResultadoOperacao

        Dim ListaErros As New List(Of String)
        Dim EncargosService As New InovarServices.SASE.EncargosService()

        ' True selects the closing record of the ASE store. Unlike the accounting variant, there
        ' is no check that this record exists.
        Dim IdCompEncerramento As Integer = GetPkEncerramentoCompromisso(IdEncEncerrado, True)
        Dim DBCompEncerramento As New D_EncerramentoCompromisso(IdCompEncerramento)

        ' Here the guard is on the closed commitment instead: if it is missing or has key 0, the
        ' function returns with no errors and changes nothing.
        Dim EncargoDestabilizado = EncargosService.GetEncargo(IdEscola, IdEncEncerrado)
        If EncargoDestabilizado Is Nothing OrElse EncargoDestabilizado.PK_Encargo = 0 Then
            Return New ResultadoOperacao(ListaErros, Nothing, Nothing, Nothing)
        End If

        ' Same rerun guard as the accounting variant.
        If DBCompEncerramento.CreatedBy = NomeParaLOGAnular Then
            Return New ResultadoOperacao(ListaErros, Nothing, Nothing, Nothing)
        End If

        Dim IdEncargo As Integer = DBCompEncerramento.FK_EncargoAbertura
        Dim DataFecho As New DateTime(AnoEncerramento, 12, 31)
        Dim AnoAbertura = AnoEncerramento + 1

        Dim ContasService As New ContasService
        Dim ContasEncerramentoOrcamentalService As New ContasEncerramentoOrcamentalService
        Dim ContabilidadeAnaliticaService As New ContabilidadeAnaliticaService
        Dim ValidacaoService As New ValidacaoService

        Dim ListaLancamentos As New List(Of DTOLancamentoContaPOC)

        Dim ListaSujestoes As List(Of String) = New String() {
                                                   OrigemLancamento.RDF.NomeReduzido,
                                                   OrigemLancamento.RDFTRANSFARM.NomeReduzido,
                                                   OrigemLancamento.RDFAUT.NomeReduzido,
                                                   OrigemLancamento.ANALITICA.NomeReduzido,
                                                   OrigemLancamento.RDFLIBERTMONT.NomeReduzido,
                                                   OrigemLancamento.RDFRELNEC.NomeReduzido,
                                                   OrigemLancamento.COMPROMENCERRAMENTOREQ.NomeReduzido,
                                                   OrigemLancamento.COMPROMENCERRAMENTO.NomeReduzido
                                               }.ToList()

        Dim EncargoAbertura = EncargosService.GetEncargo(IdEscola, IdEncargo)
        ' Uses the SASE posting query; the ID derivation below matches the accounting variant.
        Dim Lancamentos = ContasService.GetLancamentoContaPOC_Encargos_SASE(IdEncEncerrado, AnoEncerramento)
        Lancamentos = ContasService.GetLancamentosSemAnulacoes(Lancamentos)
        Dim LancamentoID As String = ""
        Dim LancamentoClass = Lancamentos.Find(Function(x) Left(x._ContaPOC, 1).IsIn("3", "4", "6"))
        If Not LancamentoClass Is Nothing Then
            Dim SplitArrayAux = LancamentoClass._ContaPOC.Split("#"c)
            LancamentoID = SplitArrayAux(0).Replace(".", "")
        End If

        ' Starts from the closed commitment's RDF number and is replaced below when the opening
        ' commitment exists. So the new closing record still gets a value when the opening
        ' commitment is missing.
        Dim ComObrigacao = EncargoDestabilizado.Numero_RDF > 0

        If Not EncargoAbertura Is Nothing Then

            ComObrigacao = EncargoAbertura.Numero_RDF > 0
            Dim DescricaoCompromisso As String = ""
            If ComObrigacao Then
                DescricaoCompromisso = "RDF Nº {0} - {1}".FormatWith(EncargoAbertura.Numero_RDF, EncargoAbertura.Nome_Fornecedor)
            Else
                DescricaoCompromisso = "Comp. Nº {0} - {1}".FormatWith(EncargoAbertura.NumeroCompromisso, EncargoAbertura.Nome_Fornecedor)
            End If

            ' Here the ASE commitment slot is filled and the accounting one is Nothing, with True
            ' marking the ASE store.
            ListaLancamentos = ContasEncerramentoOrcamentalService.ProcessaLancamentosAberturaCompromisso(IdEscola,
                                                                            Nothing, EncargoAbertura, EncargoAbertura.PK_Encargo, _
                                                                            DataAbertura, True, ComObrigacao, DescricaoCompromisso, LancamentoID)

            Dim ContasInvalidas = ValidacaoService.CheckContasPocValidas(AnoAbertura, _
                                                                        ListaLancamentos.Select(Function(x) x._ContaPOC).Distinct().ToList())

            ' As in the accounting variant, this return comes before anything is cancelled or
            ' saved.
            If ContasInvalidas.Count > 0 Then
                ListaErros.Add("Contas de abertura inválidas relativo ao compromisso de abertura nº :" & EncargoAbertura.NumeroCompromisso)
                ListaErros.AddRange(ContasInvalidas)
                Return New ResultadoOperacao(ListaErros, Nothing, Nothing, Nothing)
            End If

        End If

        ' Anular valores do compromisso encerrado
        ContasEncerramentoOrcamentalService.AnulaLancamentosEncerramentoCompromissos(IdEscola, AnoEncerramento, DataFecho,
                                                                                       IdEncEncerrado, True, NomeParaLOGAnular, UtilizadorLOG, EncargoDestabilizado,
                                                                                       UsaProgramaSige3ASE, NomeTipoUtilizadorPrograma, Sige3WebServiceUrl, CallerIP)
        ' Anular valores do compromisso de abertura anterior
        ContasService.CancelLancamentoPOC_EncargosSASE(IdEncargo, DataAbertura, ListaSujestoes, NomeParaLOGAnular)

        ' The new opening postings are saved after both cancellations, as in the accounting
        ' variant.
        ContasService.SaveLancamentoContasPOC(IdEscola, AnoAbertura, ListaLancamentos, True, NomeParaLOGAnular, Nothing, Nothing)

        ' In addition to the class-6 test, only postings that already have a positive line key are
        ' sent to the ASE analytics.
        Dim ListaClass6 = ListaLancamentos.FindAll(Function(x) Left(x._ContaPOC, 1) = "6" And x._PKLancamentoConta > 0)
        If ListaClass6.Count > 0 Then
            ' No analytics of the closed commitment are loaded in this variant; only the account
            ' map is passed on.
            SaveAnaliticaASE(IdEscola, DataAbertura, EncargoAbertura, ListaClass6, DicContaAnalitica)
        End If

        Dim CompEncerramento As New D_EncerramentoCompromisso()
        CompEncerramento.FK_Encargo = IdEncEncerrado
        CompEncerramento.FK_EncargoAbertura = IdEncargo
        CompEncerramento.FK_Escola = IdEscola
        ' Marks the replacement closing record as ASE, which is how the lookup with True finds it
        ' later.
        CompEncerramento.RegistoASE = True
        CompEncerramento.AnoEncerramento = AnoEncerramento
        CompEncerramento.CompComObrigacao = ComObrigacao
        CompEncerramento.Save(NomeParaLOGAnular)

        DBCompEncerramento.DeletedBy = UtilizadorLOG
        DBCompEncerramento.DeletedOn = DateTime.Now
        DBCompEncerramento.Save(UtilizadorLOG)

        ' The opening ASE commitment is returned in the fourth slot of the result.
        Return New ResultadoOperacao(ListaErros, Nothing, Nothing, EncargoAbertura)
    End Function


End Class
End Namespace
