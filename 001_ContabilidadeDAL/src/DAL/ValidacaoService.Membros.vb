' Stands in for the ValidacaoService members its callers use.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs
Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data

Namespace DAL
Partial Public Class ValidacaoService

    ''' <summary>
    ''' Lançamentos da escola e ano que cumprem a condição dada (sobre a tabela de lançamentos do ano, sem alias), que não são anulações e não foram anulados.
    ''' </summary>
    Private Function GetLancamentosSemAnulacao(IDEscola As Integer, AnoCivil As Integer, Condicao As String) As List(Of DTOLancamentoContaPOC)
        Dim Result As New List(Of DTOLancamentoContaPOC)
        Dim oContService As New ContasService
        Dim TabLanc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoCivil)
        Dim sSQL As String = "SELECT * FROM " & TabLanc._NomeTabela & " "
        sSQL += "WHERE " & TabLanc._NomeTabelaPCampos & "FK_Escola = @IDEscola AND " & TabLanc._NomeTabelaPCampos & "AnoEconomico = @AnoCivil AND (" & Condicao & ") "
        sSQL += "AND " & TabLanc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC IS NULL "
        sSQL += "AND " & TabLanc._NomeTabelaPCampos & "PK_LancamentoPOC NOT IN (SELECT A.AnulacaoDePK_LancamentoPOC FROM " & TabLanc._NomeTabela & " AS A WHERE A.AnulacaoDePK_LancamentoPOC IS NOT NULL) "
        sSQL += "ORDER BY " & TabLanc._NomeTabelaPCampos & "NumeroLancamento"
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoCivil", AnoCivil))
        For Each dRow As DataRow In dt.Rows
            Result.Add(oContService.BuildDTOLancamentoPOC(_DcContas, dRow))
        Next
        Return Result
    End Function

    ''' <summary>
    ''' Lançamentos de movimentos da folha de cofre cujo registo já não existe na folha de cofre e que não foram anulados.
    ''' </summary>
    Private Function Check_MovimentosFolhaCofreSemAnulacoes(IDEscola As Integer, AnoCivil As Integer) As List(Of DTOLancamentoContaPOC)
        Dim TabLanc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoCivil)
        Return GetLancamentosSemAnulacao(IDEscola, AnoCivil, "ISNULL(" & TabLanc._NomeTabelaPCampos & "FK_FolhaCofre, 0) <> 0 AND " & TabLanc._NomeTabelaPCampos & "FK_FolhaCofre NOT IN (SELECT " & M_FolhaCofre.Columns.PK_FolhaCofre & " FROM " & Tables.M_FolhaCofre & ")")
    End Function

    ''' <summary>
    ''' Lançamentos de requisições de fundos (material) cuja requisição já não existe ou foi apagada e que não foram anulados.
    ''' </summary>
    Private Function Check_MovimentosReqFundosSemAnulacoes(IDEscola As Integer, AnoCivil As Integer) As List(Of DTOLancamentoContaPOC)
        Dim TabLanc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoCivil)
        Return GetLancamentosSemAnulacao(IDEscola, AnoCivil, "ISNULL(" & TabLanc._NomeTabelaPCampos & "FK_ReqFundosMaterial, 0) <> 0 AND " & TabLanc._NomeTabelaPCampos & "FK_ReqFundosMaterial NOT IN (SELECT " & M_RequisicaoFundos.Columns.PK_RequisicaoFundos & " FROM " & Tables.M_RequisicaoFundos & " WHERE " & M_RequisicaoFundos.Columns.DeletedOn & " IS NULL)")
    End Function

    ''' <summary>
    ''' Lançamentos de compromissos ou de relações de necessidades cujo registo de origem já não existe e que não foram anulados.
    ''' </summary>
    Private Function Check_MovimentosSemRegistoTabelaOrigem(IDEscola As Integer, AnoCivil As Integer) As List(Of DTOLancamentoContaPOC)
        Dim TabLanc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoCivil)
        Dim Condicao As String = "(ISNULL(" & TabLanc._NomeTabelaPCampos & "FK_Encargo, 0) <> 0 AND " & TabLanc._NomeTabelaPCampos & "FK_Encargo NOT IN (SELECT " & M_Encargo.Columns.PK_Encargo & " FROM " & Tables.M_Encargo & ")) OR "
        Condicao &= "(ISNULL(" & TabLanc._NomeTabelaPCampos & "FK_RelacaoNecessidade, 0) <> 0 AND " & TabLanc._NomeTabelaPCampos & "FK_RelacaoNecessidade NOT IN (SELECT " & M_RelacaoNecessidades.Columns.PK_RelacaoNecessidades & " FROM " & Tables.M_RelacaoNecessidades & "))"
        Return GetLancamentosSemAnulacao(IDEscola, AnoCivil, Condicao)
    End Function

    ''' <summary>
    ''' Lançamentos de anulação da escola e ano cujo lançamento anulado não existe.
    ''' </summary>
    Private Function Check_AnulacoesSemRegistoOrigem(IDEscola As Integer, AnoCivil As Integer) As List(Of DTOLancamentoContaPOC)
        Dim Result As New List(Of DTOLancamentoContaPOC)
        Dim oContService As New ContasService
        Dim TabLanc As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoCivil)
        Dim sSQL As String = "SELECT * FROM " & TabLanc._NomeTabela & " "
        sSQL += "WHERE " & TabLanc._NomeTabelaPCampos & "FK_Escola = @IDEscola AND " & TabLanc._NomeTabelaPCampos & "AnoEconomico = @AnoCivil AND " & TabLanc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC > 0 "
        sSQL += "AND " & TabLanc._NomeTabelaPCampos & "AnulacaoDePK_LancamentoPOC NOT IN (SELECT A.PK_LancamentoPOC FROM " & TabLanc._NomeTabela & " AS A) "
        sSQL += "ORDER BY " & TabLanc._NomeTabelaPCampos & "NumeroLancamento"
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("IDEscola", IDEscola), SQL.Parameter("AnoCivil", AnoCivil))
        For Each dRow As DataRow In dt.Rows
            Result.Add(oContService.BuildDTOLancamentoPOC(_DcContas, dRow))
        Next
        Return Result
    End Function

    ''' <summary>
    ''' Corre todas as validações (RunValidadorPOC, tipo a tipo) e devolve True, com a descrição em MsgErro, na primeira que tem erros que requerem correção.
    ''' </summary>
    Public Function ExisteErrosValidadorPOC(ByVal IDEscola As Integer, ByVal AnoCivil As Integer, ByVal MesFinalValidar As Integer, ByVal UtilizadorInovar As Boolean, ByVal LogUtilizadorIP As String, EndPointCibe As String, ByVal UsaASE As Boolean, ByVal TemInovarAlunos As Boolean,
        ByVal TemInovarProfissional As Boolean, ByVal TemInovarRecorrente As Boolean, ByVal TemEFA As Boolean, ByRef MsgErro As String) As Boolean
        For Each Tipo As TipoErroValidacao In System.Enum.GetValues(GetType(TipoErroValidacao))
            Dim Validacoes As List(Of DTOValidadorPOC) = RunValidadorPOC(IDEscola, AnoCivil, LogUtilizadorIP, EndPointCibe, UsaASE, Tipo, MesFinalValidar, UtilizadorInovar, TemInovarAlunos, TemInovarProfissional, TemInovarRecorrente, TemEFA)
            Dim ComErro As DTOValidadorPOC = Validacoes.Find(Function(x) x._TemErro AndAlso x._TipoAccao = ValidadorTipoAccao.RequerCorrecao)
            If ComErro IsNot Nothing Then
                MsgErro = ComErro._DescricaoErro
                Return True
            End If
        Next
        Return False
    End Function

End Class
End Namespace
