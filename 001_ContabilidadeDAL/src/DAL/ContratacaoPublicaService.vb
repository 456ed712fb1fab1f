' Stands in for ContratacaoPublicaService, the public-contracts service its callers use.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports ContabilidadeDAL.DALDTOs
Imports InovarDal

Namespace DAL
    ''' <summary>
    ''' Reads public contracts for a school, together with their lines and each line's execution
    ''' chain. It also deletes the links between needs-list lines and contract lines. Reads go
    ''' through three levels: contract headers, then their lines, then the budget and commitment
    ''' chain per line. Each level takes the primary keys of the level above as an IN list. The
    ''' accounting and SASE chains come from two different connections and are merged into one list.
    ''' </summary>
    Public Class ContratacaoPublicaService

        ''' <summary>
        ''' Apaga a ligação (M_RelacaoContratoCabimento) entre a linha de relação de necessidades e a linha de contrato.
        ''' RegistoASE escolhe as ligações de linhas da SASE (RegistoASE = 1) ou da contabilidade (RegistoASE 0 ou nulo).
        ''' </summary>
        Public Sub RemoveRelacaoContratoRNValor(IDRelacaoNecValor As Integer, RegistoASE As Boolean)
            ' Wraps the single ID in a list so both overloads share one DELETE statement and one
            ' RegistoASE rule.
            RemoveRelacaoContratoRNValor(New List(Of Integer) From {IDRelacaoNecValor}, RegistoASE)
        End Sub

        ''' <summary>
        ''' Apaga as ligações (M_RelacaoContratoCabimento) das linhas de relação de necessidades indicadas, como na versão de uma linha.
        ''' </summary>
        Public Sub RemoveRelacaoContratoRNValor(LstIDsRelacaoNecValor As List(Of Integer), RegistoASE As Boolean)
            ' Returns early on Nothing or an empty list, so no statement with an empty IN list is
            ' built or sent.
            If LstIDsRelacaoNecValor Is Nothing OrElse LstIDsRelacaoNecValor.Count = 0 Then Exit Sub
            Dim sSQL As String = "DELETE FROM " & M_RelacaoContratoCabimento.Schema.TableName & " "
            sSQL &= "WHERE " & M_RelacaoContratoCabimento.Columns.Fk_RelacaoNecessidadeValor & " IN " & UtilService.BuildIN(LstIDsRelacaoNecValor, "") & " "
            ' ISNULL treats a null RegistoASE as 0, so links without the flag are deleted together
            ' with the accounting links, never with the SASE ones.
            sSQL &= "AND ISNULL(" & M_RelacaoContratoCabimento.Columns.RegistoASE & ",0) = @RegistoASE"
            ' Runs the DELETE without reading rows back. Links of the other origin (accounting or
            ' SASE) for the same needs lines stay untouched.
            SQL.X(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("RegistoASE", If(RegistoASE, 1, 0)))
        End Sub

        ''' <summary>
        ''' Os contratos da escola do ano económico (M_Contrato, não apagados) com as suas linhas (M_ContratoValores) e, por linha,
        ''' a cadeia de execução: cabimento (linha de relação de necessidades ligada em M_RelacaoContratoCabimento), compromisso,
        ''' obrigação (RDF) e pagamento. As linhas da SASE só entram com UsaASE. Tipo escolhe as linhas (todas, só contabilidade, só SASE, sem produto).
        ''' </summary>
        Public Function GetLstContratos(AnoEconomico As Integer, IdEscola As Integer, UsaASE As Boolean, Tipo As DTOContratacaoPublica.LinhasContrato.TipoLinha) As List(Of DTOContratacaoPublica)
            ' The clause uses alias C and ends with a space, because GetContratos appends ORDER BY
            ' directly after it. DeletedOn IS NULL leaves soft-deleted contracts out.
            Dim sWhere As String = "WHERE C." & M_Contrato.Columns.FK_escola & " = @IdEscola AND C." & M_Contrato.Columns.AnoEconomico & " = @Ano AND C." & M_Contrato.Columns.DeletedOn & " IS NULL "
            Return GetContratos(sWhere, {SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("Ano", AnoEconomico)}, UsaASE, Tipo)
        End Function

        ''' <summary>
        ''' Como a versão por ano, para os contratos da escola com data de início entre DataInicio e DataFim; sem DataFim
        ''' (Nothing) vai até ao fim do mês de DataInicio.
        ''' </summary>
        Public Function GetLstContratos(DataInicio As Date, DataFim As Date, IdEscola As Integer, UsaASE As Boolean, Tipo As DTOContratacaoPublica.LinhasContrato.TipoLinha) As List(Of DTOContratacaoPublica)
            ' A Nothing Date arrives as Date.MinValue. From day 15 of a 30-day month, this takes
            ' the first of the month, adds one month to reach the first of the next, and subtracts
            ' one day to get day 30.
            If DataFim = Date.MinValue Then DataFim = New Date(DataInicio.Year, DataInicio.Month, 1).AddMonths(1).AddDays(-1)
            Dim sWhere As String = "WHERE C." & M_Contrato.Columns.FK_escola & " = @IdEscola AND C." & M_Contrato.Columns.DeletedOn & " IS NULL "
            ' The CAST drops the time of day from DataInicio, and both parameters pass only .Date,
            ' so contracts starting at any hour on DataFim are still inside the range.
            sWhere &= "AND CAST(C." & M_Contrato.Columns.DataInicio & " AS DATE) BETWEEN @DataInicio AND @DataFim "
            Return GetContratos(sWhere, {SQL.Parameter("IdEscola", IdEscola), SQL.Parameter("DataInicio", DataInicio.Date), SQL.Parameter("DataFim", DataFim.Date)}, UsaASE, Tipo)
        End Function

        ''' <summary>
        ''' Shared by both public overloads. sWhere must start with WHERE, refer to the contract
        ''' table as C, and end with a space. The header query runs first. Its PKs then drive a
        ''' single query for all lines, and the lines are spread back to their contracts in memory.
        ''' </summary>
        Private Function GetContratos(sWhere As String, Parametros As SqlClient.SqlParameter(), UsaASE As Boolean, Tipo As DTOContratacaoPublica.LinhasContrato.TipoLinha) As List(Of DTOContratacaoPublica)
            Dim Lista As New List(Of DTOContratacaoPublica)
            Dim sSQL As String = "SELECT C.*, F." & F_Fornecedor.Columns.Nome & " AS NomeEntidade, F." & F_Fornecedor.Columns.NIF & " AS NIFEntidade, TC.Descricao AS DescTipoContrato, "
            sSQL &= "OC.Descricao AS DescObjecto, EC.Descricao AS DescEstado, "
            ' TOP 1 with ORDER BY keeps this a single-value subquery when several procedure types
            ' share the same CodigoInterno. The lowest PK wins, and the result is null when none
            ' matches.
            sSQL &= "(SELECT TOP 1 TP." & D_TipoRelacaoNecessidades.Columns.DescricaoTipo & " FROM " & Tables.D_TipoRelacaoNecessidades & " TP WHERE TP." & D_TipoRelacaoNecessidades.Columns.CodigoInterno & " = C." & M_Contrato.Columns.Fk_TipoProcedimento & " ORDER BY TP." & D_TipoRelacaoNecessidades.Columns.PK_TipoRelacaoNecessidades & ") AS DescTipoProcedimento "
            sSQL &= "FROM " & Tables.M_Contrato & " C "
            ' LEFT JOINs keep a contract even when its supplier, type, object or state row is
            ' missing. The description columns then read as empty strings through r.Try.
            sSQL &= "LEFT JOIN " & Tables.F_Fornecedor & " F ON F." & F_Fornecedor.Columns.PK_Fornecedor & " = C." & M_Contrato.Columns.Fk_EntidadeFor & " "
            sSQL &= "LEFT JOIN " & Tables.M_TipoContrato & " TC ON TC." & M_TipoContrato.Columns.PK_TipoContrato & " = C." & M_Contrato.Columns.FK_TipoContrato & " "
            sSQL &= "LEFT JOIN " & Tables.M_ObjectoContrato & " OC ON OC.PK_ObjectoContrato = C." & M_Contrato.Columns.FK_ObjectoContrato & " "
            sSQL &= "LEFT JOIN " & Tables.M_EstadoContrato & " EC ON EC." & M_EstadoContrato.Columns.PK_EstadoContrato & " = C." & M_Contrato.Columns.Fk_EstadoContrato & " "
            sSQL &= sWhere & "ORDER BY C." & M_Contrato.Columns.DataInicio & ", C." & M_Contrato.Columns.PK_Contrato
            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, Parametros)
            ' Stops here so GetLinhasContratos never receives an empty PK list.
            If dt.Rows.Count = 0 Then Return Lista

            ' Collects every contract PK so the lines of all contracts are fetched in one query
            ' rather than one per contract.
            Dim LPKs As List(Of Integer) = (From r As DataRow In dt.Rows Select r.Try(M_Contrato.Columns.PK_Contrato, 0)).ToList()
            Dim LLinhas As List(Of DTOContratacaoPublica.LinhasContrato) = GetLinhasContratos(LPKs, UsaASE, Tipo)

            For Each r As DataRow In dt.Rows
                Dim PK As Integer = r.Try(M_Contrato.Columns.PK_Contrato, 0)
                ' FindAll gives each contract its own lines, or an empty list. A contract whose
                ' lines were all removed by Tipo or UsaASE is still returned.
                Dim Contrato As New DTOContratacaoPublica(PK, r.Try(M_Contrato.Columns.Fk_EntidadeFor, 0), r.Try("NomeEntidade", ""), r.Try("DescTipoContrato", ""), r.Try(M_Contrato.Columns.Fk_TipoProcedimento, 0),
                                                          r.Try(M_Contrato.Columns.NumProcedimento, ""), r.Try("DescObjecto", ""), r.Try(M_Contrato.Columns.VistoTribunalContas, 0), r.Try(M_Contrato.Columns.DataTribunalContas, Date.MinValue),
                                                          r.Try(M_Contrato.Columns.DataInicio, Date.MinValue), r.Try(M_Contrato.Columns.DataFim, Date.MinValue), r.Try(M_Contrato.Columns.ValorContrato, 0.0), r.Try(M_Contrato.Columns.PrecoContratual, 0.0),
                                                          r.Try(M_Contrato.Columns.Observacoes, ""), r.Try("DescEstado", ""), r.Try(M_Contrato.Columns.FK_TipoContrato, 0), r.Try(M_Contrato.Columns.FK_ObjectoContrato, 0), r.Try(M_Contrato.Columns.Fk_EstadoContrato, 0),
                                                          LLinhas.FindAll(Function(x) x.FK_Contrato = PK), r.Try(M_Contrato.Columns.MedidaSetor, ""), r.Try("DescTipoProcedimento", ""), r.Try("NIFEntidade", ""),
                                                          r.Try(M_Contrato.Columns.CabExecPeloCompr, False), r.Try(M_Contrato.Columns.Fk_IVA, 0), r.Try(M_Contrato.Columns.CodigoCPV, ""))
                Lista.Add(Contrato)
            Next
            Return Lista
        End Function

        ''' <summary>
        ''' As linhas (M_ContratoValores não apagadas) dos contratos, com o produto, a descrição do pagamento e a cadeia de execução de cada uma.
        ''' </summary>
        Private Function GetLinhasContratos(LPKsContratos As List(Of Integer), UsaASE As Boolean, Tipo As DTOContratacaoPublica.LinhasContrato.TipoLinha) As List(Of DTOContratacaoPublica.LinhasContrato)
            ' LPKsContratos is never empty here, because GetContratos returns before calling with
            ' no contracts. Lines are read in PK order, so each contract's lines keep their
            ' insertion order.
            Dim Lista As New List(Of DTOContratacaoPublica.LinhasContrato)
            Dim sSQL As String = "SELECT V.*, P." & P_Produto.Columns.Nome & " AS NomeProduto, PD.Descricao AS DescPagamento "
            sSQL &= "FROM " & Tables.M_ContratoValores & " V "
            sSQL &= "LEFT JOIN " & Tables.P_Produto & " P ON P." & P_Produto.Columns.PK_Produto & " = V." & M_ContratoValores.Columns.FK_Produto & " "
            sSQL &= "LEFT JOIN " & Tables.M_PagamentoDescricao & " PD ON PD." & M_PagamentoDescricao.Columns.PK_PagamentoDescricao & " = V." & M_ContratoValores.Columns.Fk_PagamentoDescricao & " "
            sSQL &= "WHERE V." & M_ContratoValores.Columns.FK_Contrato & " IN " & UtilService.BuildIN(LPKsContratos, "") & " AND V." & M_ContratoValores.Columns.DeletedOn & " IS NULL "
            sSQL &= "ORDER BY V." & M_ContratoValores.Columns.PK_ContratoValores
            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL)

            ' May be empty when no contract has undeleted lines; GetCabimentosCompromissos then
            ' returns an empty list without querying.
            Dim LPKsLinhas As List(Of Integer) = (From r As DataRow In dt.Rows Select r.Try(M_ContratoValores.Columns.PK_ContratoValores, 0)).ToList()
            Dim LCabComp As List(Of DTOContratacaoPublica.CabimentoCompromisso) = GetCabimentosCompromissos(LPKsLinhas, False)
            ' The SASE chain is read only with UsaASE and appended to the accounting chain.
            ' Matching on RegistoASE later keeps the two apart.
            If UsaASE Then LCabComp.AddRange(GetCabimentosCompromissos(LPKsLinhas, True))

            For Each r As DataRow In dt.Rows
                Dim RegistoASE As Boolean = r.Try(M_ContratoValores.Columns.RegistoASE, False)
                Dim IdProduto As Integer = r.Try(M_ContratoValores.Columns.FK_Produto, 0)
                ' SASE lines are dropped before the Tipo filter when UsaASE is off, so ApenasASE
                ' then returns no lines at all.
                If RegistoASE AndAlso Not UsaASE Then Continue For
                ' Any Tipo not named here keeps every line. SemProduto keeps lines whose
                ' FK_Produto is null, zero or negative, since a null reads as 0.
                Select Case Tipo
                    Case DTOContratacaoPublica.LinhasContrato.TipoLinha.ApenasContabilidade
                        If RegistoASE Then Continue For
                    Case DTOContratacaoPublica.LinhasContrato.TipoLinha.ApenasASE
                        If Not RegistoASE Then Continue For
                    Case DTOContratacaoPublica.LinhasContrato.TipoLinha.SemProduto
                        If IdProduto > 0 Then Continue For
                End Select
                Dim PK As Integer = r.Try(M_ContratoValores.Columns.PK_ContratoValores, 0)
                ' The chain entries are matched on both the line PK and RegistoASE. This stops an
                ' accounting line from picking up links stored for SASE under the same contract
                ' line PK, and the reverse.
                Lista.Add(New DTOContratacaoPublica.LinhasContrato(PK, r.Try("NomeProduto", ""), r.Try(M_ContratoValores.Columns.QuantidadeProduto, 0.0), r.Try(M_ContratoValores.Columns.ValorProduto, 0.0),
                                                                   r.Try("DescPagamento", ""), IdProduto, r.Try(M_ContratoValores.Columns.FK_Contrato, 0), r.Try(M_ContratoValores.Columns.Fk_PagamentoDescricao, 0), RegistoASE,
                                                                   LCabComp.FindAll(Function(x) x.Pk_ContratoValor = PK AndAlso x.RegistoASE = RegistoASE), False))
            Next
            Return Lista
        End Function

        ''' <summary>
        ''' Por linha de contrato, uma linha por linha de relação de necessidades ligada e por compromisso que a usou: cabimento (valor da linha),
        ''' compromisso (valor do produto do compromisso com IVA e acerto de IVA; na SASE a parte usada da linha), obrigação (com RDF) e pagamento
        ''' (com data de pagamento). Sem compromisso fica só o cabimento. RegistoASE lê as ligações e a cadeia da SASE.
        ''' </summary>
        Private Function GetCabimentosCompromissos(LPKsLinhas As List(Of Integer), RegistoASE As Boolean) As List(Of DTOContratacaoPublica.CabimentoCompromisso)
            ' Returns one entry per pair of link row and matching chain row. A needs line used by
            ' two commitments gives two entries for the same contract line, and a linked needs
            ' line with no row found gives none.
            Dim Lista As New List(Of DTOContratacaoPublica.CabimentoCompromisso)
            ' Guard for contracts without lines, so the IN list is never empty.
            If LPKsLinhas Is Nothing OrElse LPKsLinhas.Count = 0 Then Return Lista
            Dim sSQL As String = "SELECT " & M_RelacaoContratoCabimento.Columns.FK_ContratoValores & " AS FKLinha, " & M_RelacaoContratoCabimento.Columns.Fk_RelacaoNecessidadeValor & " AS FKRNValor "
            sSQL &= "FROM " & Tables.M_RelacaoContratoCabimento & " WHERE " & M_RelacaoContratoCabimento.Columns.FK_ContratoValores & " IN " & UtilService.BuildIN(LPKsLinhas, "") & " "
            sSQL &= "AND ISNULL(" & M_RelacaoContratoCabimento.Columns.RegistoASE & ",0) = @RegistoASE"
            ' Reads only the links of the requested origin. A null RegistoASE counts as
            ' accounting, matching the rule used on delete.
            Dim dtLig As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("RegistoASE", If(RegistoASE, 1, 0)))
            If dtLig.Rows.Count = 0 Then Return Lista
            ' Distinct keeps the IN list short when one needs line is linked to several contract
            ' lines. Every link is still expanded in the loop below.
            Dim LPKsRN As List(Of Integer) = (From r As DataRow In dtLig.Rows Select r.Try("FKRNValor", 0)).Distinct.ToList()

            Dim dt As DataTable
            ' Both branches return the same column aliases (PKRNValor, Cabimento, PKRN, NumeroRN,
            ' FF, PKEncargo, ValorComp and so on), so the loop below reads either result the same
            ' way. The accounting branch uses the Contabilidade connection and the SASE branch
            ' uses InovarAse.
            If Not RegistoASE Then
                sSQL = "SELECT RV." & M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor & " AS PKRNValor, RV." & M_RelacaoNecessidadesValores.Columns.ValorTotalComIva & " AS Cabimento, "
                sSQL &= "R." & M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades & " AS PKRN, R." & M_RelacaoNecessidades.Columns.NumeroRelacao & " AS NumeroRN, R." & M_RelacaoNecessidades.Columns.DataRelacao & " AS DataRN, "
                sSQL &= "FF." & D_FonteFinanciamento.Columns.NumFonteFinanciamento & " AS FF, E." & M_Encargo.Columns.PK_Encargo & " AS PKEncargo, E." & M_Encargo.Columns.NumeroCompromisso & " AS NumComp, "
                sSQL &= "E." & M_Encargo.Columns.DataCompromisso & " AS DataComp, E." & M_Encargo.Columns.NumeroRDF & " AS NumRDF, E." & M_Encargo.Columns.DataRDF & " AS DataRDF, "
                sSQL &= "E." & M_Encargo.Columns.DataPagamento & " AS DataPag, E." & M_Encargo.Columns.FK_FolhaCofre & " AS FKFolhaCofre, E." & M_Encargo.Columns.ValorTotalComIva & " AS TotalEncargo, "
                ' The committed value is quantity × price before VAT × (1 + VAT%/100) plus the VAT
                ' adjustment. For example, 2 × 10 × 1.23 + 0.01 gives 24.61. A missing product or
                ' VAT row counts as 0 through ISNULL.
                sSQL &= "ISNULL(EP." & M_EncargoProduto.Columns.QuantidadeRequisitada & ",0) * ISNULL(EP." & M_EncargoProduto.Columns.PrecoSemIva & ",0) * (1 + ISNULL(I." & D_IVA.Columns.IVA & ",0) / 100) + ISNULL(EPR." & M_EncargoProdutoRelNecessidadesValor.Columns.ValorAcertoIvaEncargo & ",0) AS ValorComp "
                sSQL &= "FROM " & Tables.M_RelacaoNecessidadesValores & " RV "
                sSQL &= "INNER JOIN " & Tables.M_RelacaoNecessidades & " R ON R." & M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades & " = RV." & M_RelacaoNecessidadesValores.Columns.FK_RelacaoNecessidades & " "
                sSQL &= "LEFT JOIN " & Tables.D_Folio & " FO ON FO." & D_Folio.Columns.PK_Folio & " = RV." & M_RelacaoNecessidadesValores.Columns.FK_Folio & " "
                sSQL &= "LEFT JOIN " & Tables.D_FonteFinanciamento & " FF ON FF." & D_FonteFinanciamento.Columns.PK_FonteFinanciamento & " = FO." & D_Folio.Columns.FK_FonteFinanciamento & " "
                ' LEFT JOINs from the needs line onward keep a needs line with no commitment as
                ' one row with null commitment columns. A needs line used by several commitment
                ' products gives one row each.
                sSQL &= "LEFT JOIN " & Tables.M_EncargoProdutoRelNecessidadesValor & " EPR ON EPR." & M_EncargoProdutoRelNecessidadesValor.Columns.FK_RelacaoNecessidadesValor & " = RV." & M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor & " "
                sSQL &= "LEFT JOIN " & Tables.M_EncargoProduto & " EP ON EP." & M_EncargoProduto.Columns.PK_EncargoProduto & " = EPR." & M_EncargoProdutoRelNecessidadesValor.Columns.FK_EncargoProduto & " "
                sSQL &= "LEFT JOIN " & Tables.D_IVA & " I ON I." & D_IVA.Columns.PK_IVA & " = EP." & M_EncargoProduto.Columns.FK_Iva & " "
                sSQL &= "LEFT JOIN " & Tables.M_Encargo & " E ON E." & M_Encargo.Columns.PK_Encargo & " = EP." & M_EncargoProduto.Columns.FK_Encargo & " "
                sSQL &= "WHERE RV." & M_RelacaoNecessidadesValores.Columns.PK_RelacaoNecessidadesValor & " IN " & UtilService.BuildIN(LPKsRN, "")
                dt = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL)
            Else
                sSQL = "SELECT P." & DALSASE.RelacaoNecessidadesProduto.Columns.Pk_RelacaoNecessidadeProduto & " AS PKRNValor, P." & DALSASE.RelacaoNecessidadesProduto.Columns.ValorTotalComIva & " AS Cabimento, "
                sSQL &= "R." & DALSASE.RelacaoNecessidade.Columns.Pk_RelacaoNecessidade & " AS PKRN, R." & DALSASE.RelacaoNecessidade.Columns.Numero & " AS NumeroRN, R." & DALSASE.RelacaoNecessidade.Columns.DataRelacao & " AS DataRN, "
                sSQL &= "R." & DALSASE.RelacaoNecessidade.Columns.Ff & " AS FF, E." & DALSASE.Encargo.Columns.Pk_Encargo & " AS PKEncargo, E." & DALSASE.Encargo.Columns.NumeroDeCompromisso & " AS NumComp, "
                sSQL &= "E." & DALSASE.Encargo.Columns.DataDeCompromisso & " AS DataComp, E." & DALSASE.Encargo.Columns.NumeroRDF & " AS NumRDF, E." & DALSASE.Encargo.Columns.DataRDF & " AS DataRDF, "
                sSQL &= "E." & DALSASE.Encargo.Columns.DataPagamento & " AS DataPag, E." & DALSASE.Encargo.Columns.Fk_FolhaCofre & " AS FKFolhaCofre, E." & DALSASE.Encargo.Columns.ValorTotalComIva & " AS TotalEncargo, "
                ' In SASE the committed value is the used share of the needs line. With Quantidade
                ' 4, QuantidadeUsada 1 and ValorTotalComIva 100 this gives 25, plus the VAT
                ' adjustment. A zero or null Quantidade yields 0 instead of dividing by zero.
                sSQL &= "CASE WHEN ISNULL(P." & DALSASE.RelacaoNecessidadesProduto.Columns.Quantidade & ",0) = 0 THEN 0 ELSE ISNULL(L." & DALSASE.EncargoProdutoRelNecessidadesProduto.Columns.QuantidadeUsada & ",0) / P." & DALSASE.RelacaoNecessidadesProduto.Columns.Quantidade & " * ISNULL(P." & DALSASE.RelacaoNecessidadesProduto.Columns.ValorTotalComIva & ",0) END "
                sSQL &= "+ ISNULL(L." & DALSASE.EncargoProdutoRelNecessidadesProduto.Columns.ValorAcertoIvaEncargo & ",0) AS ValorComp "
                sSQL &= "FROM " & DALSASE.Tables.RelacaoNecessidadesProduto & " P "
                sSQL &= "INNER JOIN " & DALSASE.Tables.RelacaoNecessidade & " R ON R." & DALSASE.RelacaoNecessidade.Columns.Pk_RelacaoNecessidade & " = P." & DALSASE.RelacaoNecessidadesProduto.Columns.Fk_RelacaoNecessidade & " "
                sSQL &= "LEFT JOIN " & DALSASE.Tables.EncargoProdutoRelNecessidadesProduto & " L ON L." & DALSASE.EncargoProdutoRelNecessidadesProduto.Columns.Fk_RelacaoNecessidadesValor & " = P." & DALSASE.RelacaoNecessidadesProduto.Columns.Pk_RelacaoNecessidadeProduto & " "
                sSQL &= "LEFT JOIN " & DALSASE.Tables.EncargoProduto & " EP ON EP." & DALSASE.EncargoProduto.Columns.Pk_EncargoProduto & " = L." & DALSASE.EncargoProdutoRelNecessidadesProduto.Columns.Fk_EncargoProduto & " "
                sSQL &= "LEFT JOIN " & DALSASE.Tables.Encargo & " E ON E." & DALSASE.Encargo.Columns.Pk_Encargo & " = EP." & DALSASE.EncargoProduto.Columns.Fk_Encargo & " "
                sSQL &= "WHERE P." & DALSASE.RelacaoNecessidadesProduto.Columns.Pk_RelacaoNecessidadeProduto & " IN " & UtilService.BuildIN(LPKsRN, "")
                dt = SQL.Q(SubsonicProviderHelpers.InovarAse, sSQL)
            End If

            For Each rLig As DataRow In dtLig.Rows
                Dim FKLinha As Integer = rLig.Try("FKLinha", 0)
                Dim FKRNValor As Integer = rLig.Try("FKRNValor", 0)
                ' Filters the in-memory result by needs line. When one needs line is linked to two
                ' contract lines, its chain rows are repeated under each FKLinha.
                For Each r As DataRow In dt.Select("PKRNValor = " & FKRNValor)
                    Dim PKEncargo As Integer = r.Try("PKEncargo", 0)
                    ' With no commitment (a null PKEncargo reads 0), the committed value is forced
                    ' to 0 even if the adjustment column holds something. Otherwise it is rounded
                    ' to two decimals.
                    Dim ValorComp As Double = If(PKEncargo = 0, 0, UtilService.Arredonda(r.Try("ValorComp", 0.0), 2))
                    Dim NumRDF As Integer = r.Try("NumRDF", 0)
                    Dim DataPag As Date = r.Try("DataPag", Date.MinValue)
                    ' The obligation value equals the committed value only when an RDF number is
                    ' greater than 0. The payment value equals it only when a payment date is set.
                    ' For example, ValorComp 24.61 with NumRDF 5 and no payment date gives 24.61
                    ' for the obligation and 0 for the payment.
                    Lista.Add(New DTOContratacaoPublica.CabimentoCompromisso(FKLinha, 0, 0, r.Try("NumeroRN", 0), r.Try("Cabimento", 0.0), r.Try("NumComp", 0), ValorComp, NumRDF,
                                                                             If(NumRDF > 0, ValorComp, 0), If(DataPag <> Date.MinValue, ValorComp, 0), 0, 0, RegistoASE, FKRNValor, r.Try("PKRN", 0),
                                                                             r.Try("DataRN", Date.MinValue), r.Try("DataComp", Date.MinValue), r.Try("DataRDF", Date.MinValue), DataPag,
                                                                             r.Try("FKFolhaCofre", 0), r.Try("FF", ""), PKEncargo, r.Try("TotalEncargo", 0.0)))
                Next
            Next
            Return Lista
        End Function

    End Class
End Namespace
