' Stands in for FolhaCofreServiceNew, the cash-sheet service its callers use.
Imports System.Data.SqlClient
Imports MilaLia.Core
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Namespace DAL
    ''' <summary>
    ''' Holds each school's cash-sheet account choices per year in D_ConfiguracoesFolhaCofre,
    ''' reading and saving them by school and year and resolving one account type with a fallback.
    ''' It also works out, from 2023 on, the balance still free for an expense folio from three
    ''' queries: paid fund requests, the matching folios and their paid charges.
    ''' </summary>
    Public Class FolhaCofreServiceNew

        ''' <summary>
        ''' Devolve a configuração das contas da folha de cofre (D_ConfiguracoesFolhaCofre) da escola e ano pedidos.
        ''' </summary>
        Public Function GetConfigFolhaCofre(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer) As List(Of DTOConfigFolhaCofre)
            ' Soft-deleted rows (DeletedOn set) are left out, and the rows come ordered by
            ' TipoConta, so the list follows the account-type order.
            Dim sqlConfig As String = "SELECT PK_ConfiguracaoFolhaCofre, TipoConta, DescricaoTipoConta, ContaSugerida, ContaPretendida FROM D_ConfiguracoesFolhaCofre " &
                                      "WHERE FK_Escola = @IDEscola AND AnoEconomico = @Ano AND DeletedOn IS NULL ORDER BY TipoConta"
            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlConfig, SQL.Parameter("@IDEscola", IDEscola), SQL.Parameter("@Ano", AnoEconomico))
            Dim lista As New List(Of DTOConfigFolhaCofre)
            For Each dr As DataRow In dt.Rows
                ' The key and the account type are converted with CInt, so a NULL in either
                ' throws; the text columns go through ToString, which gives an empty string for
                ' DBNull.
                lista.Add(New DTOConfigFolhaCofre(CInt(dr("PK_ConfiguracaoFolhaCofre")), CInt(dr("TipoConta")), dr("DescricaoTipoConta").ToString, dr("ContaSugerida").ToString, dr("ContaPretendida").ToString))
            Next
            Return lista
        End Function

        ''' <summary>
        ''' Grava a configuração das contas da folha de cofre no ano indicado: actualiza as linhas com PK e cria as que vêm com PK 0.
        ''' </summary>
        Public Sub SaveConfigFolhaCofre(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer, ByVal ListaConfig As List(Of DTOConfigFolhaCofre), ByVal UtilizadorLOG As String)
            For Each dto As DTOConfigFolhaCofre In ListaConfig
                ' The record is built from the DTO's key, so a line that already has a key
                ' rewrites its row and a line with key 0 becomes a new row, as the summary states.
                Dim reg As New D_ConfiguracoesFolhaCofre(dto._PKConfigFolhaCofre)
                ' School and year come from the arguments, not the DTO, so Save writes every line
                ' of the list under the same school and year.
                reg.FK_Escola = IDEscola
                reg.AnoEconomico = AnoEconomico
                reg.TipoConta = dto._TipoConta
                reg.DescricaoTipoConta = dto._DescricaoTipoConta
                reg.ContaSugerida = dto._ContaSugerida
                reg.ContaPretendida = dto._ContaPretendida
                reg.Save(UtilizadorLOG)
                ' The stored key is copied back into the DTO, so saving the same list again
                ' updates those rows and does not add them twice.
                dto._PKConfigFolhaCofre = reg.PK_ConfiguracaoFolhaCofre
            Next
        End Sub

        ''' <summary>
        ''' Devolve a conta pretendida na configuração da folha de cofre para o tipo de conta, escola e ano indicados;
        ''' sem configuração devolve a conta por omissão dada.
        ''' </summary>
        Public Function GetContaConfigFolhaCofre(ByVal IDEscola As Integer, ByVal AnoEconomico As Integer, ByVal TipoConta As Integer, ByVal ContaPorOmissao As String, ByVal FF As String) As String
            Dim sqlConta As String = "SELECT TOP 1 ContaPretendida FROM D_ConfiguracoesFolhaCofre " &
                                     "WHERE FK_Escola = @IDEscola AND AnoEconomico = @Ano AND TipoConta = @TipoConta AND DeletedOn IS NULL"
            Dim dt As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sqlConta, SQL.Parameter("@IDEscola", IDEscola), SQL.Parameter("@Ano", AnoEconomico), SQL.Parameter("@TipoConta", TipoConta))
            ' With no row, a NULL or a blank value the caller's default is used; for example a
            ' ContaPretendida of "   " returns ContaPorOmissao, while " 118 " returns "118".
            If dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0)(0)) OrElse dt.Rows(0)(0).ToString.Trim = "" Then Return ContaPorOmissao
            Return dt.Rows(0)(0).ToString.Trim
        End Function

        ''' <summary>
        ''' From 2023 on, the balance FolhaCofreService.GetSaldoParaDocumentoDespesa gives for earlier years: the paid
        ''' fund-request lines of the folio's rubric, funding source and activity, less the paid charges of the folios
        ''' of the same rubric, source, activity and year (charges of complementary cash sheets left out), those
        ''' charges limited to the economic classification FKClassificacaoEconomica when it is not 0.
        ''' </summary>
        Public Function GetSaldoParaDocumentoDespesa_2023(ByVal IDFolio As Integer, ByVal Ano As Integer, ByVal IDEscola As Integer, ByVal FKClassificacaoEconomica As Integer) As Double
            Dim folio As New D_Folio(IDFolio)
            ' An unknown folio gives a balance of 0 before any query runs.
            If folio.IsNew Then Return 0

            ' First total: the paid fund-request lines (DataPagamento set) of the school and year
            ' Ano that share the folio's rubric, funding source and activity.
            Dim sSQL As String = "SELECT SUM(" & M_RequisicaoFundosRubricas.ValorColumn.QualifiedName & ") AS Total "
            sSQL &= "FROM " & Tables.M_RequisicaoFundos & " INNER JOIN " & Tables.M_RequisicaoFundosRubricas & " ON " & M_RequisicaoFundos.PK_RequisicaoFundosColumn.QualifiedName & " = " & M_RequisicaoFundosRubricas.FK_RequisicaoFundosColumn.QualifiedName & " "
            sSQL &= "WHERE (" & M_RequisicaoFundos.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & M_RequisicaoFundos.AnoEconomicoColumn.QualifiedName & " = @Ano) "
            sSQL &= "AND (" & M_RequisicaoFundosRubricas.FK_RubricaContabilidadeColumn.QualifiedName & " = @idRubrica) AND (" & M_RequisicaoFundosRubricas.FK_FonteFinanciamentoColumn.QualifiedName & " = @idFF) "
            sSQL &= "AND (" & M_RequisicaoFundosRubricas.FK_AtividadeColumn.QualifiedName & " = @idAtiv) AND (" & M_RequisicaoFundosRubricas.DataPagamentoColumn.QualifiedName & " IS NOT NULL)"
            Dim dtReq As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", Ano), SQL.Parameter("idRubrica", folio.FK_RubricaDaContabilidade),
                                           SQL.Parameter("idFF", folio.FK_FonteFinanciamento), SQL.Parameter("idAtiv", folio.FK_Atividade))

            ' The folios that share those three keys are looked up in the folio's own
            ' AnoEconomico, which need not equal Ano.
            sSQL = "SELECT " & D_Folio.Columns.PK_Folio & " FROM " & Tables.D_Folio & " WHERE (" & D_Folio.Columns.FK_Atividade & " = @idAtiv) AND (" & D_Folio.Columns.FK_FonteFinanciamento & " = @idFF) "
            sSQL &= "AND (" & D_Folio.Columns.FK_RubricaDaContabilidade & " = @idRubrica) AND (" & D_Folio.Columns.AnoEconomico & " = @AnoFolio) AND (" & D_Folio.Columns.FK_Escola & " = @IDEscola)"
            Dim dtFolios As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("idAtiv", folio.FK_Atividade), SQL.Parameter("idFF", folio.FK_FonteFinanciamento),
                                              SQL.Parameter("idRubrica", folio.FK_RubricaDaContabilidade), SQL.Parameter("AnoFolio", folio.AnoEconomico), SQL.Parameter("IDEscola", IDEscola))
            Dim ListaFolios As List(Of Integer) = (From r As DataRow In dtFolios.Rows Select CInt(r(D_Folio.Columns.PK_Folio))).ToList()
            ' The folio itself is added when the query did not return it, so its own charges are
            ' always counted.
            If Not ListaFolios.Contains(IDFolio) Then ListaFolios.Add(IDFolio)

            Dim LPksComplementar As List(Of Integer) = BalanceteService.GetListaPKEncargosFolhaCofreComplementar(IDEscola, Ano)
            ' The -99 entry keeps the NOT IN list from being empty when there are no complementary
            ' cash-sheet charges.
            If LPksComplementar.Count = 0 Then LPksComplementar.Add(-99)

            ' Second total: the paid charges, with VAT, that belong to those folios in the school
            ' and year Ano.
            sSQL = "SELECT SUM(" & M_Encargo.ValorTotalComIvaColumn.QualifiedName & ") AS Total FROM " & Tables.M_Encargo & " "
            sSQL &= "WHERE (" & M_Encargo.FK_EscolaColumn.QualifiedName & " = @IDEscola) AND (" & M_Encargo.AnoEconomicoColumn.QualifiedName & " = @Ano) "
            sSQL &= "AND (" & M_Encargo.FK_FolioColumn.QualifiedName & " IN " & UtilService.BuildIN(ListaFolios, "") & ") "
            sSQL &= "AND (" & M_Encargo.PK_EncargoColumn.QualifiedName & " NOT IN " & UtilService.BuildIN(LPksComplementar, "") & ") AND (" & M_Encargo.DataPagamentoColumn.QualifiedName & " IS NOT NULL) "
            ' When @FKClassif is 0 the first test is true, so no classification filter applies;
            ' any other value keeps only charges of that economic classification.
            sSQL &= "AND (@FKClassif = 0 OR " & M_Encargo.FK_ClassificacaoEconomicaColumn.QualifiedName & " = @FKClassif)"
            Dim dtEnc As DataTable = SQL.Q(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("Ano", Ano), SQL.Parameter("FKClassif", FKClassificacaoEconomica))

            ' SUM over no rows returns one row holding NULL, so both totals fall back to 0 in that
            ' case.
            Dim TotalReq As Double = If(dtReq.Rows.Count > 0 AndAlso Not IsDBNull(dtReq.Rows(0)("Total")), CDbl(dtReq.Rows(0)("Total")), 0)
            Dim TotalEnc As Double = If(dtEnc.Rows.Count > 0 AndAlso Not IsDBNull(dtEnc.Rows(0)("Total")), CDbl(dtEnc.Rows(0)("Total")), 0)
            ' The result can be negative when the charges exceed the requests; for example 1000
            ' received less 1250.5 paid gives -250.5.
            Return UtilService.Arredonda(TotalReq - TotalEnc, 2)
        End Function

    End Class
End Namespace
