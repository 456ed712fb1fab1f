' Manages the rows that link products to accounts and turns accounting entry rows into DTOs, as
' one part of the partial ContasService class. Product–account links are listed, inserted, checked
' for existence and deleted, and each deletion is logged through UtilService before the row is
' removed. The entry queries choose a table by year through UtilsSNCService and run the SQL
' through Q. They pass each row to BuildDTOLancamentoPOC along with a dictionary that maps account
' keys to descriptions. BuildColunasLancamentos produces a column list with each name the DTO
' builders read, and BuildDTOLancamentoPOC_v2 maps a whole table in one call.
Imports System.Data.SqlClient
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data


Namespace DAL
Partial Public Class ContasService


#Region "Atribuir Contas Aos Produtos"

    ''' <summary>
    ''' Lists the accounts linked to one product by joining the link table to the account table on
    ''' the account key, sorted by account code. Each column is read through Try with 0 or an empty
    ''' string as the fallback. Every DTO gets PKProduto as its product, because the filter
    ''' guarantees all rows belong to it.
    ''' </summary>
    Public Function GetContasDoProduto(PKProduto As Integer) As List(Of DALDTOs.DTOContaProduto)

        ' Variaveis
        Dim _List As New List(Of DALDTOs.DTOContaProduto)

        'QUERY SELECT
        Dim ds As DataSet = DB.Select(
            P_ProdutoContasPOC.Columns.PK_ProdutoContaPOC,
            P_ProdutoContasPOC.Columns.FK_ContaPOC,
            D_ContasPOC.Columns.CodigoConta,
            D_ContasPOC.Columns.Descricao
            ).From(P_ProdutoContasPOC.Schema
            ).InnerJoin(D_ContasPOC.PK_ContaPOCColumn, P_ProdutoContasPOC.FK_ContaPOCColumn
            ).Where(P_ProdutoContasPOC.Columns.FK_Produto).IsEqualTo(PKProduto
            ).OrderAsc(D_ContasPOC.Columns.CodigoConta
            ).ExecuteDataSet()
        '
        'POPULAR A LISTA 
        For Each r As DataRow In ds.Tables(0).Rows
            '
            Dim PK As Integer = r.Try(P_ProdutoContasPOC.Columns.PK_ProdutoContaPOC, 0)
            Dim FK_Conta As Integer = r.Try(P_ProdutoContasPOC.Columns.FK_ContaPOC, 0)
            Dim CodigoConta As String = r.Try(D_ContasPOC.Columns.CodigoConta, "")
            Dim DescricaoConta As String = r.Try(D_ContasPOC.Columns.Descricao, "")
            '
            _List.Add(New DALDTOs.DTOContaProduto(PK, FK_Conta, CodigoConta, DescricaoConta, PKProduto, ""))
        Next
        '
        'DEVOLVER
        Return _List
    End Function

    ''' <summary>
    ''' Same listing for several products at once. SubSonic builds only the SELECT and JOIN here;
    ''' the WHERE, the optional active filter and the ORDER BY are then appended as text in that
    ''' order. The IN list goes into the SQL text, so Q runs with EmptyParam. Rows from different
    ''' products come back mixed, so each DTO takes its product from the row's FK_Produto, not from
    ''' the argument.
    ''' </summary>
    Public Function GetContasDoProduto(ListaPKProdutos As List(Of Integer), SoContasAtivas As Boolean) As List(Of DALDTOs.DTOContaProduto)
        ' Variaveis
        Dim _List As New List(Of DALDTOs.DTOContaProduto)
        '
        'SQL
        Dim SQL As String = ""
        SQL = DB.Select(
            P_ProdutoContasPOC.Columns.PK_ProdutoContaPOC,
            P_ProdutoContasPOC.Columns.FK_ContaPOC,
            P_ProdutoContasPOC.Columns.FK_Produto,
            D_ContasPOC.Columns.CodigoConta,
            D_ContasPOC.Columns.Descricao
            ).From(P_ProdutoContasPOC.Schema
            ).InnerJoin(D_ContasPOC.PK_ContaPOCColumn, P_ProdutoContasPOC.FK_ContaPOCColumn
            ).BuildSqlStatement
        ' The IN list is built from ListaPKProdutos by UtilService.BuildIN and placed straight
        ' into the text. Any filter added later must start with AND, since this clause opens the
        ' WHERE.
        SQL &= "Where (" & P_ProdutoContasPOC.FK_ProdutoColumn.QualifiedName & " IN " & UtilService.BuildIN(ListaPKProdutos, "") & ") "
        ' NOTA: Nao mostrar contas Desativadas, ou seja se estiver = 0
        If SoContasAtivas Then SQL &= "AND (" & D_ContasPOC.AtivaColumn.QualifiedName & " <> 0) "

        ' The ORDER BY has to come last, so any new condition must be added above this line.
        SQL &= "Order BY " & D_ContasPOC.Columns.CodigoConta
        '
        Dim DT As DataTable = Q(ConnString.SubsonicProviderHelpers.Contabilidade, SQL, EmptyParam)
        'POPULAR A LISTA 
        For Each r As DataRow In DT.Rows
            '
            Dim PK As Integer = r.Try(P_ProdutoContasPOC.Columns.PK_ProdutoContaPOC, 0)
            Dim FK_Conta As Integer = r.Try(P_ProdutoContasPOC.Columns.FK_ContaPOC, 0)
            Dim CodigoConta As String = r.Try(D_ContasPOC.Columns.CodigoConta, "")
            Dim DescricaoConta As String = r.Try(D_ContasPOC.Columns.Descricao, "")
            ' Only this overload selects FK_Produto, because the product differs from row to row.
            Dim FK_Produto As Integer = r.Try(P_ProdutoContasPOC.Columns.FK_Produto, 0)
            '
            _List.Add(New DALDTOs.DTOContaProduto(PK, FK_Conta, CodigoConta, DescricaoConta, FK_Produto, ""))
        Next
        '
        'DEVOLVER
        Return _List
    End Function


    ''' <summary>
    ''' Saves a product–account link and returns its key. The record is built from PKProdutoConta,
    ''' so the caller picks which link row the Save applies to.
    ''' </summary>
    Public Function InsertProdutoNaConta(PKProdutoConta As Integer, FKConta As Integer, FKProduto As Integer, LogUtilizador As String) As Integer
        ' A zero account key returns 0 at once without touching the database. Callers therefore
        ' get 0 both for "nothing saved" and for a key that was never assigned.
        If FKConta = 0 Then Return 0
        '
        Dim DT As New P_ProdutoContasPOC(PKProdutoConta)
        DT.FK_ContaPOC = FKConta
        DT.FK_Produto = FKProduto
        ' Save receives LogUtilizador as the user name for the write. The key is read only after
        ' Save, so a newly inserted row returns its new key.
        DT.Save(LogUtilizador)
        '
        Return DT.PK_ProdutoContaPOC
    End Function

    ''' <summary>
    ''' Deletes the link between one account and one product, writing a log entry first. The join to
    ''' P_Produto exists only to put the product name into the log message. AnoEconomico is used
    ''' only for the log. When no link matches, nothing is logged or deleted.
    ''' </summary>
    Public Sub RemoveProdutoDaConta(PKconta As Integer, PKProduto As Integer, AnoEconomico As Integer, LogUtilizador As String)
        '
        Dim ULog = New UtilService
        '
        Dim ds As DataSet = DB.Select(
            P_ProdutoContasPOC.Columns.PK_ProdutoContaPOC,
            P_ProdutoContasPOC.Columns.FK_Produto,
            P_Produto.Columns.Nome
            ).From(P_ProdutoContasPOC.Schema
            ).InnerJoin(P_Produto.PK_ProdutoColumn, P_ProdutoContasPOC.FK_ProdutoColumn
            ).Where(P_ProdutoContasPOC.Columns.FK_ContaPOC).IsEqualTo(PKconta
            ).And(P_ProdutoContasPOC.Columns.FK_Produto).IsEqualTo(PKProduto
            ).OrderAsc(P_Produto.Columns.Nome
            ).ExecuteDataSet()
        '
        'POPULAR A LISTA 
        For Each r As DataRow In ds.Tables(0).Rows
            '
            Dim PK As Integer = r.Try(P_ProdutoContasPOC.Columns.PK_ProdutoContaPOC, 0)
            Dim FK_Produto As Integer = r.Try(P_ProdutoContasPOC.Columns.FK_Produto, 0)
            Dim Nome_Produto As String = r.Try(P_Produto.Columns.Nome, "")
            '
            Dim Mensagem As String = "Removeu Registo PK:" & PK & " Do Produto PK:" & FK_Produto & ", Nome:" & Nome_Produto & " Da Conta PK:" & PKconta & ""
            ' The log entry is written before the delete, so a failed delete can still leave a log
            ' line behind.
            ULog.SaveRegistoLOG(AnoEconomico, "REMOVEU PRODUTO DA CONTA", Mensagem, Nothing, LogUtilizador)
            P_ProdutoContasPOC.Delete(PK)
            ' Only the first matching row, in product-name order, is logged and deleted. Any
            ' further rows with the same account and product stay in place.
            Exit For
        Next
    End Sub

    ''' <summary>
    ''' TOP 1 is placed in front of the column name so the server stops after the first match. The
    ''' result is only whether any link row exists for this account and product.
    ''' </summary>
    Public Function ExisteProdutoDaConta(PKconta As Integer, PKProduto As Integer) As Boolean

        ' Variaveis
        Dim DT As DataTable

        'QUERY SELECT
        DT = DB.Select("TOP 1 " & P_ProdutoContasPOC.Columns.PK_ProdutoContaPOC
            ).From(P_ProdutoContasPOC.Schema
            ).Where(P_ProdutoContasPOC.Columns.FK_ContaPOC).IsEqualTo(PKconta
            ).And(P_ProdutoContasPOC.Columns.FK_Produto).IsEqualTo(PKProduto
            ).ExecuteDataSet().Tables(0)

        '
        'DEVOLVER
        Return DT.Rows.Count > 0
    End Function

#End Region '/Atribuir Contas Aos Produtos

#Region "LANCAMENTO DA CONTABILIDADE"
    ''' <summary>
    ''' Builds a comma-separated SELECT list of constant placeholders, one per column the DTO
    ''' builders read, so a query over any source returns the full column set. The caller's
    ''' expressions go at the front, and a placeholder is dropped only when its text is exactly
    ''' equal to one of them. Example: Colunas = {"0 AS FK_Encargo", "X.ContaPOC"}. The first
    ''' replaces its placeholder and moves to the front. The second matches nothing, so "'' AS
    ''' ContaPOC" stays further down and ContaPOC appears twice.
    ''' </summary>
    Public Shared Function BuildColunasLancamentos(ParamArray Colunas As String()) As String
        Dim LFields As List(Of String) = New String() {
            "0 AS PK_LancamentoPOC",
            "0 AS FK_Encargo",
            "'' AS CodigoTipoLancamento",
            "0 AS NumeroLancamento ",
            "'' AS DescricaoLancamento",
            "NULL AS DataLancamento",
            "'' AS ContaPOC",
            "0 AS ValorDebito",
            "0 AS ValorCredito",
            "0 AS AlteracaoManual",
            "0 AS FK_FolhaCofre",
            "0 AS FK_ReqFundosPessoal",
            "0 AS FK_ReqFundosMaterial",
            "0 AS FK_GuiaPessoal",
            "0 AS FK_GuiaMaterial",
            "0 AS FK_FolhaVencimentos",
            "0 AS AnulacaoDePK_LancamentoPOC",
            "0 AS FK_OrcamentoReceitaValor",
            "0 AS FK_OrcamentoDespesaValor",
            "0 AS FK_RelacaoNecessidade",
            "0 AS FK_POCEAmortizacoes",
            "0 AS FK_POCECargaHorVenc",
            "0 AS FK_RelacaoNecessidadeSASE",
            "0 AS FK_EncargoSASE",
            "0 AS FK_ReceitaNaoCobrada",
            "0 AS FK_FolhaCofreSASE",
            "0 AS FK_BalancoValorSASE",
            "0 AS Fk_SaldosIniciais",
            "0 AS Fk_BalancoExistencias",
            "0 AS Fk_AquisicaoBens",
            "0 AS Fk_AbateBens",
            "NULL AS CreatedOn",
            "0 AS AnoEncerrAnalitica",
            "'' AS TipoEncerrAbertura"
     }.ToList
        ' REMOVER AS COLUNAS REPETIDAS
        For Each campo As String In Colunas

            ' The comparison is exact, case-sensitive text, including spacing; the
            ' NumeroLancamento placeholder ends with a space. Find returns the first match and
            ' Remove deletes that one entry. A repeated value in Colunas finds nothing on its
            ' second pass, yet InsertRange still adds it twice.
            Dim item As String = LFields.Find(Function(x) x = campo)
            If item IsNot Nothing Then
                LFields.Remove(item)
            End If
        Next
        ' ADD COLUNAS TOPO
        LFields.InsertRange(0, Colunas)
        '
        Return String.Join(",", LFields)
    End Function

    ''' <summary>
    ''' Maps one entry row into a DTOLancamentoContaPOC, reading each column by name through Try
    ''' with a fallback of 0, an empty string, False or 1900-01-01. When DcContas is given, its
    ''' value for the row's account key fills the CodigoConta argument. The callers in this file
    ''' fill that dictionary with account descriptions.
    ''' </summary>
    Public Function BuildDTOLancamentoPOC(DcContas As Dictionary(Of String, String), rs As DataRow) As DALDTOs.DTOLancamentoContaPOC
        Dim PK_LancamentoPOC As Integer = rs.Try("PK_LancamentoPOC", 0)
        Dim FK_Encargo As Integer = rs.Try("FK_Encargo", 0)
        Dim CodigoTipoLancamento As String = rs.Try("CodigoTipoLancamento", "")
        '
        Dim NumeroLancamento As Integer = rs.Try("NumeroLancamento", 0)
        Dim DescricaoLancamento As String = rs.Try("DescricaoLancamento", "")
        ' Only the date part is passed to the DTO, so any time of day is dropped.
        Dim DataLancamento As Date = rs.Try("DataLancamento", New Date(1900, 1, 1))
        Dim ContaPOC_Codigo As String = rs.Try("ContaPOC", "")
        Dim ValorDebito As Double = rs.Try("ValorDebito", 0.0)
        Dim ValorCredito As Double = rs.Try("ValorCredito", 0.0)
        Dim Alteracao_Manual As Boolean = rs.Try("AlteracaoManual", False)

        ' FKs
        Dim FK_FolhaCofre As Integer = rs.Try("FK_FolhaCofre", 0)
        Dim FK_ReqFundosPessoal As Integer = rs.Try("FK_ReqFundosPessoal", 0)
        Dim FK_ReqFundosMaterial As Integer = rs.Try("FK_ReqFundosMaterial", 0)
        Dim FK_GuiaPessoal As Integer = rs.Try("FK_GuiaPessoal", 0)
        Dim FK_GuiaMaterial As Integer = rs.Try("FK_GuiaMaterial", 0)
        Dim FK_FolhaVencimentos As Integer = rs.Try("FK_FolhaVencimentos", 0)
        Dim AnulacaoDePK_LancamentoPOC As Integer = rs.Try("AnulacaoDePK_LancamentoPOC", 0)

        Dim FK_OrcamentoReceitaValor As Integer = rs.Try("FK_OrcamentoReceitaValor", 0)
        Dim FK_OrcamentoDespesaValor As Integer = rs.Try("FK_OrcamentoDespesaValor", 0)
        ' FKs
        Dim FK_RelacaoNecessidade As Integer = rs.Try("FK_RelacaoNecessidade", 0)
        Dim FK_POCEAmortizacoes As Integer = rs.Try("FK_POCEAmortizacoes", 0)
        Dim FK_POCECargaHorVenc As Integer = rs.Try("FK_POCECargaHorVenc", 0)

        ' FKs
        Dim FK_RelacaoNecessidadeSASE As Integer = rs.Try("FK_RelacaoNecessidadeSASE", 0)
        Dim FK_EncargoSASE As Integer = rs.Try("FK_EncargoSASE", 0)
        Dim FK_ReceitaNaoCobrada As Integer = rs.Try("FK_ReceitaNaoCobrada", 0)
        Dim FK_FolhaCofreSASE As Integer = rs.Try("FK_FolhaCofreSASE", 0)
        Dim FK_BalancoValorSASE As Integer = rs.Try("FK_BalancoValorSASE", 0)
        Dim Fk_SaldosIniciais As Integer = rs.Try("Fk_SaldosIniciais", 0)
        Dim Fk_BalancoExistencias As Integer = rs.Try("Fk_BalancoExistencias", 0)
        Dim Fk_AquisicaoBens As Integer = rs.Try("Fk_AquisicaoBens", 0)
        Dim Fk_AbateBens As Integer = rs.Try("Fk_AbateBens", 0)

        Dim CreatedOn As Date = rs.Try("CreatedOn", New Date(1900, 01, 01, 0, 0, 0))
        ' Encerramento Analitica
        Dim AnoEncerrAnalitica As Integer = rs.Try("AnoEncerrAnalitica", 0)
        Dim TipoEncerrAbertura As String = rs.Try("TipoEncerrAbertura", "")
        '
        Dim CodigoConta As String = ""
        If DcContas IsNot Nothing Then
            ' The lookup key is the ContaPOC text before the first "#", with every dot removed.
            ' Example: "62.1.1#7" gives "6211". A ContaPOC with no "#" uses the whole text.
            Dim akeys() As String = Split(ContaPOC_Codigo, "#")
            Dim keycod As String = Replace(akeys(0), ".", "")
            ' VB's Replace returns Nothing for an empty input. An empty ContaPOC therefore skips
            ' the lookup instead of passing Nothing to ContainsKey, which would throw. An unknown
            ' key leaves CodigoConta empty.
            If keycod IsNot Nothing Then
                If DcContas.ContainsKey(keycod) Then
                    CodigoConta = DcContas(keycod)
                End If
            End If
        End If

        '
        Dim item = New DALDTOs.DTOLancamentoContaPOC(
            PK_LancamentoPOC,
            FK_Encargo,
            DataLancamento.Date,
            CodigoTipoLancamento,
            NumeroLancamento,
            DescricaoLancamento,
            ContaPOC_Codigo,
            ValorDebito,
            ValorCredito,
            "",
            Alteracao_Manual,
        FK_FolhaCofre, FK_ReqFundosMaterial, FK_ReqFundosPessoal, FK_GuiaPessoal, FK_GuiaMaterial,
            FK_FolhaVencimentos,
            AnulacaoDePK_LancamentoPOC,
            CodigoConta, ' _CodigoConta
            FK_OrcamentoReceitaValor,
            FK_OrcamentoDespesaValor,
            FK_RelacaoNecessidade,
            FK_POCEAmortizacoes,
            FK_POCECargaHorVenc, ' FK_POCECargaHorVenc
            FK_RelacaoNecessidadeSASE,
            FK_EncargoSASE, ' FK_EncargoSASE
            FK_ReceitaNaoCobrada, ' FK_ReceitaNaoCobrada
            FK_FolhaCofreSASE, ' FK_FolhaCofreSASE
            FK_BalancoValorSASE, ' FK_BalancoValorSASE
            Fk_SaldosIniciais,
            Fk_BalancoExistencias,
            Fk_AquisicaoBens,
            Fk_AbateBens,
            CreatedOn,
            AnoEncerrAnalitica,
            TipoEncerrAbertura
            )
        '
        Return item
    End Function

    ''' <summary>
    ''' Maps a whole table with the same rules as BuildDTOLancamentoPOC. The set of column names is
    ''' built once and passed to TryCol for every row, together with the same fallbacks. An empty
    ''' table returns an empty list before the set is built.
    ''' </summary>
    Public Function BuildDTOLancamentoPOC_v2(DcContas As Dictionary(Of String, String), DT As DataTable) As List(Of DALDTOs.DTOLancamentoContaPOC)
        Dim res = New List(Of DALDTOs.DTOLancamentoContaPOC)
        If DT.Rows.Count = 0 Then Return res

        ' The set compares names without regard to case, so a name such as Fk_SaldosIniciais also
        ' matches a column spelled FK_SaldosIniciais. The Select is an identity projection.
        Dim _set = New HashSet(Of String)(DT.ColumnNames().Select(Function(x) x), StringComparer.OrdinalIgnoreCase)
        For Each rs As DataRow In DT.Rows
            Dim PK_LancamentoPOC As Integer = rs.TryCol(_set, "PK_LancamentoPOC", 0)
            Dim FK_Encargo As Integer = rs.TryCol(_set, "FK_Encargo", 0)
            Dim CodigoTipoLancamento As String = rs.TryCol(_set, "CodigoTipoLancamento", "")
            '
            Dim NumeroLancamento As Integer = rs.TryCol(_set, "NumeroLancamento", 0)
            Dim DescricaoLancamento As String = rs.TryCol(_set, "DescricaoLancamento", "")
            Dim DataLancamento As Date = rs.TryCol(_set, "DataLancamento", New Date(1900, 1, 1))
            Dim ContaPOC_Codigo As String = rs.TryCol(_set, "ContaPOC", "")
            Dim ValorDebito As Double = rs.TryCol(_set, "ValorDebito", 0.0)
            Dim ValorCredito As Double = rs.TryCol(_set, "ValorCredito", 0.0)
            Dim Alteracao_Manual As Boolean = rs.TryCol(_set, "AlteracaoManual", False)

            ' FKs
            Dim FK_FolhaCofre As Integer = rs.TryCol(_set, "FK_FolhaCofre", 0)
            Dim FK_ReqFundosPessoal As Integer = rs.TryCol(_set, "FK_ReqFundosPessoal", 0)
            Dim FK_ReqFundosMaterial As Integer = rs.TryCol(_set, "FK_ReqFundosMaterial", 0)
            Dim FK_GuiaPessoal As Integer = rs.TryCol(_set, "FK_GuiaPessoal", 0)
            Dim FK_GuiaMaterial As Integer = rs.TryCol(_set, "FK_GuiaMaterial", 0)
            Dim FK_FolhaVencimentos As Integer = rs.TryCol(_set, "FK_FolhaVencimentos", 0)
            Dim AnulacaoDePK_LancamentoPOC As Integer = rs.TryCol(_set, "AnulacaoDePK_LancamentoPOC", 0)

            Dim FK_OrcamentoReceitaValor As Integer = rs.TryCol(_set, "FK_OrcamentoReceitaValor", 0)
            Dim FK_OrcamentoDespesaValor As Integer = rs.TryCol(_set, "FK_OrcamentoDespesaValor", 0)
            ' FKs
            Dim FK_RelacaoNecessidade As Integer = rs.TryCol(_set, "FK_RelacaoNecessidade", 0)
            Dim FK_POCEAmortizacoes As Integer = rs.TryCol(_set, "FK_POCEAmortizacoes", 0)
            Dim FK_POCECargaHorVenc As Integer = rs.TryCol(_set, "FK_POCECargaHorVenc", 0)

            ' FKs
            Dim FK_RelacaoNecessidadeSASE As Integer = rs.TryCol(_set, "FK_RelacaoNecessidadeSASE", 0)
            Dim FK_EncargoSASE As Integer = rs.TryCol(_set, "FK_EncargoSASE", 0)
            Dim FK_ReceitaNaoCobrada As Integer = rs.TryCol(_set, "FK_ReceitaNaoCobrada", 0)
            Dim FK_FolhaCofreSASE As Integer = rs.TryCol(_set, "FK_FolhaCofreSASE", 0)
            Dim FK_BalancoValorSASE As Integer = rs.TryCol(_set, "FK_BalancoValorSASE", 0)
            Dim Fk_SaldosIniciais As Integer = rs.TryCol(_set, "Fk_SaldosIniciais", 0)
            Dim Fk_BalancoExistencias As Integer = rs.TryCol(_set, "Fk_BalancoExistencias", 0)
            Dim Fk_AquisicaoBens As Integer = rs.TryCol(_set, "Fk_AquisicaoBens", 0)
            Dim Fk_AbateBens As Integer = rs.TryCol(_set, "Fk_AbateBens", 0)

            Dim CreatedOn As Date = rs.TryCol(_set, "CreatedOn", New Date(1900, 01, 01, 0, 0, 0))
            ' Encerramento Analitica
            Dim AnoEncerrAnalitica As Integer = rs.TryCol(_set, "AnoEncerrAnalitica", 0)
            Dim TipoEncerrAbertura As String = rs.TryCol(_set, "TipoEncerrAbertura", "")
            '
            Dim CodigoConta As String = ""
            If DcContas IsNot Nothing Then
                Dim akeys() As String = Split(ContaPOC_Codigo, "#")
                ' Same key rule as the single-row builder: the text before the first "#" with its
                ' dots removed, and lookup skipped when Replace returns Nothing.
                Dim keycod As String = Replace(akeys(0), ".", "")
                If keycod IsNot Nothing Then
                    If DcContas.ContainsKey(keycod) Then
                        CodigoConta = DcContas(keycod)
                    End If
                End If
            End If

            '
            Dim item = New DALDTOs.DTOLancamentoContaPOC(
                PK_LancamentoPOC,
                FK_Encargo,
                DataLancamento.Date,
                CodigoTipoLancamento,
                NumeroLancamento,
                DescricaoLancamento,
                ContaPOC_Codigo,
                ValorDebito,
                ValorCredito,
                "",
                Alteracao_Manual,
            FK_FolhaCofre, FK_ReqFundosMaterial, FK_ReqFundosPessoal, FK_GuiaPessoal, FK_GuiaMaterial,
                FK_FolhaVencimentos,
                AnulacaoDePK_LancamentoPOC,
                CodigoConta, ' _CodigoConta
                FK_OrcamentoReceitaValor,
                FK_OrcamentoDespesaValor,
                FK_RelacaoNecessidade,
                FK_POCEAmortizacoes,
                FK_POCECargaHorVenc, ' FK_POCECargaHorVenc
                FK_RelacaoNecessidadeSASE,
                FK_EncargoSASE, ' FK_EncargoSASE
                FK_ReceitaNaoCobrada, ' FK_ReceitaNaoCobrada
                FK_FolhaCofreSASE, ' FK_FolhaCofreSASE
                FK_BalancoValorSASE, ' FK_BalancoValorSASE
                Fk_SaldosIniciais,
                Fk_BalancoExistencias,
                Fk_AquisicaoBens,
                Fk_AbateBens,
                CreatedOn,
                AnoEncerrAnalitica,
                TipoEncerrAbertura
                )
            '
            res.Add(item)
        Next
        ' The list keeps the table's row order.
        Return res
    End Function

    ''' <summary>
    ''' Returns one school's entries within a date range, sorted by entry number and then by key.
    ''' The table and the account dictionary both come from DataInicio's year. A range running into
    ''' the next year therefore reads only the starting year's table.
    ''' </summary>
    Public Function GetLancamentoContaPOC(FKEscola As Integer, DataInicio As Date, DataFim As Date) As List(Of DALDTOs.DTOLancamentoContaPOC)
        Dim res = New List(Of DALDTOs.DTOLancamentoContaPOC)
        Dim ULog = New UtilService

        Dim tBabLancamento As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(DataInicio.Year)

        Dim SQL As String = DB.Select(tBabLancamento._NomeTabela & ".* "
                                      ).From(tBabLancamento._NomeTabela
                                      ).BuildSqlStatement
        ' The school key is sent as the @FKEscola parameter. The date condition is text produced
        ' by ULog.SQLIsBetween from the date parts of both bounds.
        SQL &= "WHERE (" & tBabLancamento._NomeTabelaPCampos & "FK_Escola = @FKEscola) AND (" & ULog.SQLIsBetween("DataLancamento", DataInicio.Date, DataFim.Date) & ") "
        SQL &= "ORDER BY " & tBabLancamento._NomeTabelaPCampos & "NumeroLancamento, " & tBabLancamento._NomeTabelaPCampos & "PK_LancamentoPOC "
        Dim DT As DataTable = Q(ConnString.SubsonicProviderHelpers.Contabilidade, SQL, Parameter(Of Integer)("FKEscola", FKEscola))

        Dim DcContas As Dictionary(Of String, DALDTOs.DTOContas) = GetContas(FKEscola, False, DataInicio.Year)
        ' Keeps only each account's description. BuildDTOLancamentoPOC then puts that description,
        ' found by the cleaned account key, into the DTO's CodigoConta argument.
        Dim DcContasToString As Dictionary(Of String, String) = DcContas.ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)
        For Each r As DataRow In DT.Rows
            Dim item As DALDTOs.DTOLancamentoContaPOC = BuildDTOLancamentoPOC(DcContasToString, r)
            res.Add(item)
        Next
        Return res
    End Function

    ''' <summary>
    ''' Returns a school's entries for one economic year, optionally limited to a list of entry
    ''' types and to accounts whose code starts with FiltrarConta. No ORDER BY is added, so rows
    ''' arrive in whatever order the server returns.
    ''' </summary>
    Public Function GetLancamentoContaPOC(IdEscola As Integer, AnoEconomico As Integer, LTiposLancamentos As List(Of String), Optional FiltrarConta As String = "") As List(Of DALDTOs.DTOLancamentoContaPOC)
        Dim res = New List(Of DALDTOs.DTOLancamentoContaPOC)
        Dim tBabLancamento As TabMLancPoc = UtilsSNCService.GetTableNameLancamentosPOC(AnoEconomico)

        Dim SQL As String = DB.Select(tBabLancamento._NomeTabela & ".* "
                                      ).From(tBabLancamento._NomeTabela
                                      ).BuildSqlStatement

        SQL &= "WHERE " & tBabLancamento._NomeTabelaPCampos & "FK_Escola =@IdEscola AND " & tBabLancamento._NomeTabelaPCampos & "AnoEconomico =@AnoEconomico "
        ' An empty type list adds no filter at all, so every entry type is returned. It does not
        ' mean that none are returned.
        If LTiposLancamentos.Count > 0 Then
            SQL &= "AND " & tBabLancamento._NomeTabelaPCampos & "CodigoTipoLancamento IN " & UtilService.BuildIN(LTiposLancamentos) & " "
        End If

        ' Criterio opcional
        '
        If FiltrarConta <> "" Then
            ' This is a prefix match on the account code. Example: FiltrarConta "62" becomes the
            ' parameter "62%", which matches "62.1.1" and "621".
            SQL &= "AND " & tBabLancamento._NomeTabelaPCampos & "ContaPOC  LIKE @FiltrarConta "
        End If

        ' All three parameters are sent every time. When FiltrarConta is empty, @FiltrarConta is
        ' still bound as "%" but no clause refers to it. The value goes through EscapeToSql before
        ' the wildcard is appended.
        Dim DT As DataTable = Q(ConnString.SubsonicProviderHelpers.Contabilidade, SQL, Parameter(Of Integer)("IdEscola", IdEscola), Parameter(Of Integer)("AnoEconomico", AnoEconomico), Parameter(Of String)("FiltrarConta", FiltrarConta.EscapeToSql() & "%"))

        ' Accounts are loaded for the same school and year as the entries, so key lookups line up
        ' with that year's accounts.
        Dim DcContas As Dictionary(Of String, DALDTOs.DTOContas) = GetContas(IdEscola, False, AnoEconomico)
        Dim DcContasToString As Dictionary(Of String, String) = DcContas.ToDictionary(Function(x) x.Key, Function(y) y.Value._DescricaoConta)

        For Each r As DataRow In DT.Rows
            Dim item As DALDTOs.DTOLancamentoContaPOC = BuildDTOLancamentoPOC(DcContasToString, r)
            res.Add(item)
        Next
        ' Returns an empty list when no entries match, never Nothing.
        Return res
    End Function

#End Region 'LANCAMENTO DA CONTABILIDADE

End Class
End Namespace
