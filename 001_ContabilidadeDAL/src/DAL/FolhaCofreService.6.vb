' Copies a folha cofre row into a new M_FolhaCofreApagada record, enriched with details of the
' document its movement type links to. It also unwinds an entry movement by removing its
' requisition links, cancelling its POC postings and detaching the rows that point to it. Several
' lookups follow chains of rows whose FK_FolhaCofreInicial points back to an earlier row: when no
' linked record is found for the given ID, the code retries with the PK of the row that names that
' ID as its initial one. Records are read through SubSonic constructors whose IsNew flag means
' "not found", alongside raw SQL over the Contabilidade and Pessoal connections. The last function
' extracts printable payment data from a row and its initial row.
Imports SubSonic
Imports InovarDal
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports InovarDal.DALPESSOAL
Imports System.ServiceModel
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.BO

Namespace DAL

    Partial Public Class FolhaCofreService

#Region "GESTAO FOLHA COFRE"

        ''' <summary>
        ''' Builds a new M_FolhaCofreApagada record from folha IDFolhaCofre, stamps it with the
        ''' caller's IP and saves it under Utilizador. It then adds details of the linked document
        ''' chosen by FK_TipoMovimentoFolhaCofre. Movement types the Select does not name get only
        ''' the base fields. Nothing here removes the original row.
        ''' </summary>
        Private Sub SaveFolhaCofreApagada(ByVal IDFolhaCofre As Integer,
                                           ByVal EnderecoIP As String,
                                           ByVal Utilizador As String)

            Dim oFolhaCofre = New M_FolhaCofre(IDFolhaCofre)
            ' The key 0 gives a fresh record, so each call inserts a new row when Save runs at the
            ' end.
            Dim oFolhaCofreApagada = New M_FolhaCofreApagada(0)

            oFolhaCofreApagada.FK_FolhaCofre = oFolhaCofre.PK_FolhaCofre
            oFolhaCofreApagada.FK_Escola = oFolhaCofre.FK_Escola
            oFolhaCofreApagada.AnoEconomico = oFolhaCofre.AnoEconomico
            oFolhaCofreApagada.FK_TipoMovimentoFolhaCofre = oFolhaCofre.FK_TipoMovimentoFolhaCofre
            oFolhaCofreApagada.Data = oFolhaCofre.Data
            oFolhaCofreApagada.Descricao = oFolhaCofre.Descricao
            oFolhaCofreApagada.NumeroDocumento = oFolhaCofre.NumeroDocumento
            oFolhaCofreApagada.ColunaCaixa = oFolhaCofre.ColunaCaixa
            oFolhaCofreApagada.EscolaDebito = oFolhaCofre.EscolaDebito
            oFolhaCofreApagada.EscolaCredito = oFolhaCofre.EscolaCredito
            oFolhaCofreApagada.CaixaDebito = oFolhaCofre.CaixaDebito
            oFolhaCofreApagada.CaixaCredito = oFolhaCofre.CaixaCredito
            oFolhaCofreApagada.FK_FolhaCofreInicial = oFolhaCofre.FK_FolhaCofreInicial
            oFolhaCofreApagada.EnderecoIP = EnderecoIP
            ' DataLevantamento is copied only when the source has one, so the new record keeps its
            ' default instead of an empty value.
            If oFolhaCofre.DataLevantamentoHasValue Then oFolhaCofreApagada.DataLevantamento = oFolhaCofre.DataLevantamento
            oFolhaCofreApagada.NumeroMovimentoBancario = oFolhaCofre.NumMovimento

            ' Each branch follows the same pattern. It looks up the linked record by FK_FolhaCofre
            ' = IDFolhaCofre, and if IsNew says nothing was found, it asks
            ' GetPKFolhaCofrePeloFKFolhaCofreInicial for the row that has IDFolhaCofre as its
            ' initial row and retries with that PK. Details are copied only when one of the two
            ' lookups finds a row.
            Select Case oFolhaCofre.FK_TipoMovimentoFolhaCofre
                Case 1, 2
                    Dim oReceitasNaoCobradas = New M_ReceitasNaoCobradas(M_ReceitasNaoCobradas.Columns.FK_FolhaCofre, IDFolhaCofre)
                    If oReceitasNaoCobradas.IsNew Then
                        Dim PKFolhaCofre = GetPKFolhaCofrePeloFKFolhaCofreInicial(IDFolhaCofre)
                        ' The Integer converts implicitly to Boolean, so a zero result (no row in
                        ' the chain) skips the retry and the record stays IsNew.
                        If PKFolhaCofre Then
                            oReceitasNaoCobradas = New M_ReceitasNaoCobradas(M_ReceitasNaoCobradas.Columns.FK_FolhaCofre, PKFolhaCofre)
                        End If
                    End If
                    If Not oReceitasNaoCobradas.IsNew Then
                        oFolhaCofreApagada.FK_ReceitaNaoCobrada = oReceitasNaoCobradas.PK_ReceitaNaoCobrada
                        oFolhaCofreApagada.NumeroReceitaNaoCobrada = oReceitasNaoCobradas.NumeroRecebimento
                        oFolhaCofreApagada.DataReceitaNaoCobrada = oReceitasNaoCobradas.DataReceita
                        oFolhaCofreApagada.NIFReceitaNaoCobrada = oReceitasNaoCobradas.NIFCliente
                        If oReceitasNaoCobradas.FK_TipoMovimentoFolhaCofreASEHasValue Then oFolhaCofreApagada.FK_TipoMovimentoFolhaCofreASE = oReceitasNaoCobradas.FK_TipoMovimentoFolhaCofreASE
                        oFolhaCofreApagada.FFReceitaNaoCobrada = oReceitasNaoCobradas.FonteFinanciamento
                        oFolhaCofreApagada.ClassificacaoReceitaNaoCobrada = oReceitasNaoCobradas.ClassificacaoReceita
                    End If

                ' Type 4 reads the personnel requisition: GetInfoRequisicaoFundos gets 0 as its
                ' first argument and FK_RequisicaoFundosPessoal as its second.
                Case 4
                    Dim oFolhaCofreEntrada = New M_FolhaCofreEntrada(M_FolhaCofreEntrada.Columns.FK_FolhaCofre, IDFolhaCofre)
                    If oFolhaCofreEntrada.IsNew Then
                        Dim PKFolhaCofre = GetPKFolhaCofrePeloFKFolhaCofreInicial(IDFolhaCofre)
                        If PKFolhaCofre Then
                            oFolhaCofreEntrada = New M_FolhaCofreEntrada(M_FolhaCofreEntrada.Columns.FK_FolhaCofre, PKFolhaCofre)
                        End If
                    End If
                    If Not oFolhaCofreEntrada.IsNew Then
                        Dim oReqF As DTORequisicaoFundos
                        oReqF = New RequisicaoFundosService().GetInfoRequisicaoFundos(0, oFolhaCofreEntrada.FK_RequisicaoFundosPessoal)
                        If oReqF IsNot Nothing Then
                            oFolhaCofreApagada.FK_RequisicaoPessoal = oFolhaCofreEntrada.FK_RequisicaoFundosPessoal
                            oFolhaCofreApagada.NumeroRequisicaoPessoal = oReqF.Numero_Requisicao
                            ' Only the first rubric's value is stored, so a requisition with
                            ' several rubrics contributes just Requisicao_Rubricas(0).
                            oFolhaCofreApagada.ValorRequisicaoPessoal = oReqF.Requisicao_Rubricas(0).Valor_Rubrica
                            ' The requisition date is parsed from Observacoes_Requisicao through
                            ' UtilService.CDateMinha, and only its date part is kept.
                            oFolhaCofreApagada.DataRequisicaoPessoal = UtilService.CDateMinha(oReqF.Observacoes_Requisicao).Date
                        End If
                    End If

                ' Type 5 mirrors type 4 for the accounting requisition, with the arguments swapped
                ' (FK_RequisicaoFundosContabilidade first, 0 second) and the results going to the
                ' Material fields.
                Case 5
                    Dim oFolhaCofreEntrada = New M_FolhaCofreEntrada(M_FolhaCofreEntrada.Columns.FK_FolhaCofre, IDFolhaCofre)
                    If oFolhaCofreEntrada.IsNew Then
                        Dim PKFolhaCofre = GetPKFolhaCofrePeloFKFolhaCofreInicial(IDFolhaCofre)
                        If PKFolhaCofre Then
                            oFolhaCofreEntrada = New M_FolhaCofreEntrada(M_FolhaCofreEntrada.Columns.FK_FolhaCofre, PKFolhaCofre)
                        End If
                    End If
                    If Not oFolhaCofreEntrada.IsNew Then
                        Dim oReqF As DTORequisicaoFundos
                        oReqF = New RequisicaoFundosService().GetInfoRequisicaoFundos(oFolhaCofreEntrada.FK_RequisicaoFundosContabilidade, 0)
                        If oReqF IsNot Nothing Then
                            oFolhaCofreApagada.FK_RequisicaoMaterial = oFolhaCofreEntrada.FK_RequisicaoFundosContabilidade
                            oFolhaCofreApagada.NumeroRequisicaoMaterial = oReqF.Numero_Requisicao
                            oFolhaCofreApagada.ValorRequisicaoMaterial = oReqF.Requisicao_Rubricas(0).Valor_Rubrica
                            oFolhaCofreApagada.DataRequisicaoMaterial = UtilService.CDateMinha(oReqF.Observacoes_Requisicao).Date
                        End If
                    End If

                ' For types 8 to 10, a D_RegistoFolhaCofreMovimentoASE row for this folha decides
                ' the source. Without one, the M_Encargo of the accounting database is used. With
                ' one, the SASE Encargo is looked up through the linked ASE movement instead.
                Case 8, 9, 10

                    Dim oRegistoFolhaCofreMovimentoASE = New D_RegistoFolhaCofreMovimentoASE(D_RegistoFolhaCofreMovimentoASE.Columns.FK_FolhaCofre, IDFolhaCofre)
                    If oRegistoFolhaCofreMovimentoASE.IsNew Then
                        Dim oEncargo = New M_Encargo(M_Encargo.Columns.FK_FolhaCofre, IDFolhaCofre)
                        If oEncargo.IsNew Then
                            Dim PKFolhaCofre = GetPKFolhaCofrePeloFKFolhaCofreInicial(IDFolhaCofre)
                            If PKFolhaCofre Then
                                oEncargo = New M_Encargo(M_Encargo.Columns.FK_FolhaCofre, PKFolhaCofre)
                            End If
                        End If
                        If Not oEncargo.IsNew Then
                            ' The first key of the returned dictionary, in enumeration order,
                            ' becomes FK_RelNec, and that key's value becomes NumeroRelNec. An
                            ' empty or Nothing result leaves both unset, while the charge fields
                            ' below are still copied.
                            Dim dico = New RelacaoNecessidadesService().GetPKRelacaoENumeroPeloEncargo(oEncargo.PK_Encargo)
                            If dico IsNot Nothing AndAlso dico.Count > 0 Then
                                oFolhaCofreApagada.FK_RelNec = dico.Keys.First
                                oFolhaCofreApagada.NumeroRelNec = dico(dico.Keys.First)
                            End If
                            oFolhaCofreApagada.FK_Encargo = oEncargo.PK_Encargo
                            oFolhaCofreApagada.NumeroCompromisso = oEncargo.NumeroCompromisso
                            oFolhaCofreApagada.NumeroRDF = oEncargo.NumeroRDF
                            If oEncargo.DataAutorizacaoPagamHasValue Then oFolhaCofreApagada.DataAutorizacaoPagamento = oEncargo.DataAutorizacaoPagam
                            oFolhaCofreApagada.NumeroAutorizacaoPag = oEncargo.NumAutorizacao
                        End If
                    Else
                        ' Here the charge is found by its folha cofre movement key rather than by
                        ' IDFolhaCofre, and the chain retry uses the ASE variant of the lookup.
                        Dim oEncargo = New InovarDal.DALSASE.Encargo(InovarDal.DALSASE.Encargo.Columns.Fk_FolhaCofreMovimento, oRegistoFolhaCofreMovimentoASE.FK_FolhaCofreMovimentoASE)
                        If oEncargo.IsNew Then
                            Dim PKFolhaCofre = GetPKFolhaCofrePeloFKFolhaCofreInicial_ASE(oRegistoFolhaCofreMovimentoASE.FK_FolhaCofreMovimentoASE)
                            If PKFolhaCofre Then
                                oEncargo = New InovarDal.DALSASE.Encargo(InovarDal.DALSASE.Encargo.Columns.Fk_FolhaCofreMovimento, PKFolhaCofre)
                            End If
                        End If
                        If Not oEncargo.IsNew Then
                            Dim dico = New SaseService().GetPKRelacaoENumeroPeloEncargo(oEncargo.Pk_Encargo)
                            If dico IsNot Nothing AndAlso dico.Count > 0 Then
                                oFolhaCofreApagada.FK_RelNec = dico.Keys.First
                                oFolhaCofreApagada.NumeroRelNec = dico(dico.Keys.First)
                            End If
                            oFolhaCofreApagada.FK_Encargo = oEncargo.Pk_Encargo
                            oFolhaCofreApagada.NumeroCompromisso = oEncargo.NumeroDeCompromisso
                            oFolhaCofreApagada.NumeroRDF = oEncargo.NumeroRDF
                            If oEncargo.DataAutorizacaoPagamHasValue Then oFolhaCofreApagada.DataAutorizacaoPagamento = oEncargo.DataAutorizacaoPagam
                            oFolhaCofreApagada.NumeroAutorizacaoPag = oEncargo.NumAutorizacao
                            ' Only the SASE branch records the ASE movement key.
                            oFolhaCofreApagada.FK_FolhaCofreMovimentoASE = oEncargo.Fk_FolhaCofreMovimento
                        End If
                    End If

                ' Types 11 to 16 keep just the guia key.
                Case 11, 12, 13, 14, 15, 16
                    Dim oFolhaCofreGuia = New M_FolhaCofreGuia(M_FolhaCofreGuia.Columns.FK_FolhaCofre, IDFolhaCofre)
                    If oFolhaCofreGuia.IsNew Then
                        Dim PKFolhaCofre = GetPKFolhaCofrePeloFKFolhaCofreInicial(IDFolhaCofre)
                        If PKFolhaCofre Then
                            oFolhaCofreGuia = New M_FolhaCofreGuia(M_FolhaCofreGuia.Columns.FK_FolhaCofre, PKFolhaCofre)
                        End If
                    End If
                    If Not oFolhaCofreGuia.IsNew Then
                        oFolhaCofreApagada.FK_Guia = oFolhaCofreGuia.FK_Guia
                    End If

                ' Types 17 to 19 store the vencimentos sheet number, read from
                ' FolhasVencimentosDescricao only when that description row exists.
                Case 17, 18, 19
                    Dim oFolhaCofreFolhasVenc = New M_FolhaCofreFolhasVenc(M_FolhaCofreFolhasVenc.Columns.FK_FolhaCofre, IDFolhaCofre)
                    If oFolhaCofreFolhasVenc.IsNew Then
                        Dim PKFolhaCofre = GetPKFolhaCofrePeloFKFolhaCofreInicial(IDFolhaCofre)
                        If PKFolhaCofre Then
                            oFolhaCofreFolhasVenc = New M_FolhaCofreFolhasVenc(M_FolhaCofreFolhasVenc.Columns.FK_FolhaCofre, PKFolhaCofre)
                        End If
                    End If
                    If Not oFolhaCofreFolhasVenc.IsNew Then
                        Dim oFolhasVencimentosDescricao = New FolhasVencimentosDescricao(oFolhaCofreFolhasVenc.FK_FolhaVencDescricao)
                        If Not oFolhasVencimentosDescricao.IsNew Then oFolhaCofreApagada.NumeroFolhaVencimentos = oFolhasVencimentosDescricao.NumeroFolha
                    End If
            End Select

            ' Save runs once, after the branch, so the record carries both the base fields and the
            ' type-specific ones.
            oFolhaCofreApagada.Save(Utilizador)

        End Sub

        ''' <summary>
        ''' Returns the PK of a row whose FK_FolhaCofreInicial equals FKFolhaCofre, or 0 when none
        ''' exists; callers treat 0 as "no chain". For example, if row 57 has FK_FolhaCofreInicial =
        ''' 42, passing 42 returns 57.
        ''' </summary>
        Private Function GetPKFolhaCofrePeloFKFolhaCofreInicial(ByVal FKFolhaCofre As Integer) As Integer

            Dim oFolhaCofre = New M_FolhaCofre(M_FolhaCofre.Columns.FK_FolhaCofreInicial, FKFolhaCofre)
            If oFolhaCofre.IsNew Then
                Return 0
            Else
                Return oFolhaCofre.PK_FolhaCofre
            End If

        End Function

        ''' <summary>
        ''' recebe uma lista de PK's das folhas caixas iniciais e devolve a lista de PK's das folhas caixa que referenciam
        ''' as PK's iniciais recebidas no parametro
        ''' </summary>
        ''' <param name="LFKFolhaCofre">Lista de PK's das folhas caixa iniciais</param>
        ''' <returns></returns>
        Public Function GetPKFolhaCofrePeloFKFolhaCofreInicial(ByVal LFKFolhaCofre As List(Of Integer)) As List(Of Integer)
            ' The IN list is built by UtilService.BuildIN from the given PKs. The <> 0 condition
            ' keeps rows without an initial row out of the result, and Distinct on PK_FolhaCofre
            ' returns each matching PK once.
            Dim sSql As String

            sSql = "SELECT " & M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " "
            sSql += "FROM " & DALContab.Tables.M_FolhaCofre & " "
            sSql += "WHERE (" & M_FolhaCofre.FK_FolhaCofreInicialColumn.QualifiedName & " <> 0) AND (" & M_FolhaCofre.FK_FolhaCofreInicialColumn.QualifiedName & " IN " & UtilService.BuildIN(LFKFolhaCofre, "") & ")"

            Dim Data = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSql, SQL.EmptyParam)
            Return Data.Distinct("PK_FolhaCofre").ToList

        End Function

        ''' <summary>
        ''' Devolve a lista de PK's das folhas cofre que referenciam a PK da folha cofre que lhe é passada como parametro
        ''' Se a PK de entrada tiver valor 0 Nada a fazer e devolve uma lista vazia
        ''' </summary>
        ''' <param name="PKFolhaCofre">PK que inicia a(s) cadeia(s) de movimentação a pesquisar</param>
        ''' <returns>Lista de PK's correspondente à cadeia de movimentação da folha cofre</returns>
        Public Function GetListaPKFolhaCofrePeloFKFolhaCofreInicial(ByVal PKFolhaCofre As Integer) As List(Of Integer)
            If PKFolhaCofre = 0 Then Return New List(Of Integer)

            Dim sSql As String

            sSql = "SELECT " & M_FolhaCofre.PK_FolhaCofreColumn.QualifiedName & " "
            sSql += "FROM " & DALContab.Tables.M_FolhaCofre & " "
            ' Same query as the list overload, but with a single value bound as the @PKFolhaCofre
            ' parameter.
            sSql += "WHERE (" & M_FolhaCofre.FK_FolhaCofreInicialColumn.QualifiedName & " <> 0) AND (" & M_FolhaCofre.FK_FolhaCofreInicialColumn.QualifiedName & " = @PKFolhaCofre)"

            Dim Data = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSql, SQL.Parameter("PKFolhaCofre", PKFolhaCofre))
            Return Data.Distinct("PK_FolhaCofre").ToList

        End Function

        ''' <summary>
        ''' ASE counterpart of GetPKFolhaCofrePeloFKFolhaCofreInicial. It finds a
        ''' FolhaCofreMovimento whose Fk_FolhaCofreMovimento equals the given movement key and
        ''' returns that row's own Pk_FolhaCofreMovimento, or 0 when there is none.
        ''' </summary>
        Private Function GetPKFolhaCofrePeloFKFolhaCofreInicial_ASE(ByVal FKFolhaCofreMov As Integer) As Integer

            Dim oFolhaCofreMovimento = New InovarDal.DALSASE.FolhaCofreMovimento(InovarDal.DALSASE.FolhaCofreMovimento.Columns.Fk_FolhaCofreMovimento, FKFolhaCofreMov)
            If oFolhaCofreMovimento.IsNew Then
                Return 0
            Else
                Return oFolhaCofreMovimento.Pk_FolhaCofreMovimento
            End If

        End Function

        ''' <summary>
        ''' Undoes the entry movement of folha IDFolhaCofre. It removes the entry's requisition
        ''' links and clears the payments they recorded, then cancels the POC postings for the folha
        ''' using DataPOC. It also detaches Inovar Pessoal summaries and unpaid receipts that point
        ''' to the folha, and finally deletes the M_FolhaCofreEntrada row itself.
        ''' </summary>
        Private Sub DeleteFolhaCofreEntradas(ByVal IDFolhaCofre As Integer,
                                             ByVal LogUtilizadorIP As String,
                                             ByVal DataPOC As DateTime)
            Dim oFC = New M_FolhaCofreEntrada(M_FolhaCofreEntrada.Columns.FK_FolhaCofre, IDFolhaCofre)

            ' The entry key is captured first because the link rows are found by it and the entry
            ' row is deleted with it at the very end.
            Dim PKFCE = oFC.PK_FolhaCofreEntrada

            Dim ContasService = New ContasService()

            If oFC.FK_RequisicaoFundosContabilidadeHasValue Then
                ' After HasValue, the Integer converts to Boolean, so a stored 0 counts as no
                ' requisition.
                If oFC.FK_RequisicaoFundosContabilidade Then
                    Dim ls As New List(Of Integer)
                    Dim dsReqFEntradas = DALContab.DB.Select(M_FolhaCofreEntradaReqFundos.Columns.PK_FolhaCofreEntradaReqFundos, M_FolhaCofreEntradaReqFundos.Columns.FK_RequisicaoFundosValor) _
                                        .From(M_FolhaCofreEntradaReqFundos.Schema) _
                                        .Where(M_FolhaCofreEntradaReqFundos.Columns.FK_FolhaCofreEntrada).IsEqualTo(PKFCE).ExecuteDataSet
                    ' Each link row's FK_RequisicaoFundosValor is collected before that link row
                    ' is deleted, so the payment data of exactly those requisition values can be
                    ' cleared next.
                    For Each r As DataRow In dsReqFEntradas.Tables(0).Rows
                        ls.Add(CInt(r("FK_RequisicaoFundosValor")))
                        Call M_FolhaCofreEntradaReqFundos.Delete(CInt(r("PK_FolhaCofreEntradaReqFundos")))
                    Next
                    Call New RequisicaoFundosService().DeleteDataPagamentoRequisicaoFundos(ls, LogUtilizadorIP)
                    ' Cancels the accounting postings of the material requisition for this folha
                    ' only.
                    Call ContasService.CancelLancamentoPOC_ReqMaterial_EntradaFC(oFC.FK_RequisicaoFundosContabilidade, {IDFolhaCofre}.ToList, LogUtilizadorIP, DataPOC)
                End If
            End If

            Dim VencService = New VencimentosService()
            If oFC.FK_RequisicaoFundosPessoalHasValue Then
                If oFC.FK_RequisicaoFundosPessoal Then
                    Dim ls As New List(Of Integer)
                    Dim dsReqFEntradas = DALContab.DB.Select(M_FolhaCofreEntradaReqFundos.Columns.PK_FolhaCofreEntradaReqFundos, M_FolhaCofreEntradaReqFundos.Columns.FK_RequisicaoFundosValor) _
                                        .From(M_FolhaCofreEntradaReqFundos.Schema) _
                                        .Where(M_FolhaCofreEntradaReqFundos.Columns.FK_FolhaCofreEntrada).IsEqualTo(PKFCE).ExecuteDataSet
                    For Each r As DataRow In dsReqFEntradas.Tables(0).Rows
                        ls.Add(CInt(r("FK_RequisicaoFundosValor")))
                        Call M_FolhaCofreEntradaReqFundos.Delete(CInt(r("PK_FolhaCofreEntradaReqFundos")))
                    Next
                    ' In the personnel flow, VencimentosService clears the payment data, and the
                    ' FCREQPES cancellation runs only for a positive folha ID.
                    Call VencService.DeleteDataPagamentoReqFundos(ls, IDFolhaCofre, LogUtilizadorIP)
                    If IDFolhaCofre > 0 Then Call ContasService.CancelLancamentoPOC({IDFolhaCofre}.ToList, OrigemLancamento.FCREQPES, LogUtilizadorIP, DataPOC)
                End If
            End If

            'INOVARPESSOAL3 - ao apagar uma entrada de fundos, estes estão associados a requisições emitidas no inovarPessoal3
            If IDFolhaCofre > 0 AndAlso VencService.UseProgramaInovarPessoal() Then
                ' Finds the summary requisitions in the Pessoal database that point to this folha.
                ' Each one is reloaded, unlinked by setting Fk_FolhaCofre to 0 and clearing
                ' DataEntradaFC, then saved.
                Dim sqlRFR As String = "SELECT " & RequisicaoFundosResumo.Pk_RequisicaoFundosResumoColumn.QualifiedName & " "
                sqlRFR += "FROM " & DALPESSOAL.Tables.RequisicaoFundosResumo & " "
                sqlRFR += "WHERE (" & RequisicaoFundosResumo.Fk_FolhaCofreColumn.QualifiedName & " = @IDFolhaCofre) "
                Dim dtRFR = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Pessoal, sqlRFR,
                                  SQL.Parameter("IDFolhaCofre", IDFolhaCofre))
                Dim ContasServiceRH = New ContasPessoalService
                Dim HS As New HashSet(Of Integer)
                For Each dr As DataRow In dtRFR.Rows
                    Dim pk_RFR = dr.Try("Pk_RequisicaoFundosResumo", 0)
                    Dim oRequisicaoFR As New RequisicaoFundosResumo(pk_RFR)
                    oRequisicaoFR.Fk_FolhaCofre = 0
                    oRequisicaoFR.DataEntradaFCHasValue = False
                    oRequisicaoFR.Save(LogUtilizadorIP)
                Next

                ' The FCREQPES postings are cancelled here whether or not the
                ' personnel-requisition block above already cancelled them.
                Call ContasService.CancelLancamentoPOC({IDFolhaCofre}.ToList, OrigemLancamento.FCREQPES, LogUtilizadorIP, DataPOC)

            End If

            If oFC.FK_RubricaOrcamentalHasValue Then
                If oFC.FK_RubricaOrcamental Then
                    ' Each nonzero column value leads to a cancellation with its own origin,
                    ' FCRECCOL5 or FCRECCOL6; a zero column skips its call.
                    If Not oFC.ValorColuna5 = 0 Then Call ContasService.CancelLancamentoPOC({IDFolhaCofre}.ToList, OrigemLancamento.FCRECCOL5, LogUtilizadorIP, DataPOC)
                    If Not oFC.ValorColuna6 = 0 Then Call ContasService.CancelLancamentoPOC({IDFolhaCofre}.ToList, OrigemLancamento.FCRECCOL6, LogUtilizadorIP, DataPOC)
                End If
            End If

            ' Unpaid receipts settled by this folha are not deleted: their FK_FolhaCofre is reset
            ' to 0 and DataLiquidacao is cleared, leaving them with neither a folha nor a
            ' liquidation date.
            Dim dsReceitasNaoCobradas As DataSet = DALContab.DB.Select(M_ReceitasNaoCobradas.Columns.PK_ReceitaNaoCobrada) _
                        .From(M_ReceitasNaoCobradas.Schema) _
                        .Where(M_ReceitasNaoCobradas.Columns.FK_FolhaCofre).IsEqualTo(IDFolhaCofre).ExecuteDataSet()

            For Each rec As DataRow In dsReceitasNaoCobradas.Tables(0).Rows
                Dim oReceitasNaoCobradas = New M_ReceitasNaoCobradas(rec.Try("PK_ReceitaNaoCobrada", 0))
                If Not oReceitasNaoCobradas.IsNew Then
                    oReceitasNaoCobradas.FK_FolhaCofre = 0
                    oReceitasNaoCobradas.DataLiquidacaoHasValue = False
                    oReceitasNaoCobradas.Save(LogUtilizadorIP)
                End If
            Next

            ' The entry row goes last, after every step that needed PKFCE or the loaded oFC.
            Call DALContab.M_FolhaCofreEntrada.Delete(PKFCE)

        End Sub

        ''' <summary>
        ''' Returns two strings for printing: index 0 holds the document number of folha
        ''' IDFolhaCofre, and index 1 holds the text after "Cheque nº " in its initial folha's
        ''' description. Both slots start empty, so a missing row or a description without the
        ''' marker leaves that slot as an empty string.
        ''' </summary>
        Public Function GetDadosPagamentoFolhaCofreParaImpressoes(ByVal IDFolhaCofre As Integer) As List(Of String)
            Dim lst As New List(Of String)
            lst.Add("")
            lst.Add("")
            Dim oFolhaCofre As New M_FolhaCofre(IDFolhaCofre)
            If Not oFolhaCofre.IsNew Then
                lst(0) = oFolhaCofre.NumeroDocumento
            End If
            ' Loaded through FK_FolhaCofreInicial, so the cheque text comes from the start of the
            ' chain, not from the given row.
            Dim ofc As New M_FolhaCofre(oFolhaCofre.FK_FolhaCofreInicial)
            If Not ofc.IsNew Then
                Dim s As String
                s = ofc.Descricao
                ' The search is case-insensitive and matches anywhere in the description. Mid then
                ' takes the text from the last character of the match to the end.
                If InStr(s, "Cheque nº ", CompareMethod.Text) <> 0 Then
                    ' For example, with "Pago Cheque nº 123", "Pago " is 5 characters, so InStr
                    ' returns 6. Then 6 + 9 = 15 lands on the trailing space of the 10-character
                    ' marker, so lst(1) becomes " 123" with the leading space. Passing Len(s) as
                    ' the length just means "up to the end".
                    lst(1) = Mid(s, InStr(s, "Cheque nº ", CompareMethod.Text) + 9, Len(s))
                End If
            End If
            Return lst
        End Function

#End Region

    End Class
End Namespace
