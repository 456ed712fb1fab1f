' Accounting-database data access for products. It covers product lists and lookups, the links
' from products to suppliers, families and economic classifications, purchase-price history,
' product exits and their recipients, an Excel export table and a row-by-row import. Reads either
' use the SubSonic query builder directly or append WHERE/ORDER BY text to a BuildSqlStatement
' prefix and run it through SQL.Q, then map the rows by hand into DALDTOs objects. Writes go
' through SubSonic active-record classes, whose Save fills the primary key that later steps reuse;
' ImportaFichaProduto, for example, creates a product and then attaches supplier, classification
' and account links to it. Key lists become IN lists, and several methods split them into parts of
' 2000 first.
Imports InovarDal
Imports Inovar.PortalBaseModels
Imports SubSonic
Imports MilaLia.Core
Imports MilaLia.Core.Extensions
Imports MilaLia.Core.Extensions.Data
Imports MilaLia.Core.Extensions.Collections

Namespace DAL
''' <summary>
''' Holds no fields, so instances are interchangeable and methods can be called in any order; some
''' methods create further instances of this and other services inline.
''' </summary>
Public Class ProdutoService

#Region "Produtos"
    ''' <summary>
    ''' Returns one DTOProduto per product of the school, ordered by name, optionally limited to
    ''' active products. The eleven selected columns are aliased so the row reader below can use
    ''' fixed names.
    ''' </summary>
    Public Function GetListaProdutos_SoProdutos(ByVal idEscola As Integer, ProdutosAtivos As Boolean) As List(Of DALDTOs.DTOProduto)
        Dim sel As New List(Of DALDTOs.DTOProduto)

        ' The LEFT OUTER JOIN to D_IVA keeps products whose FK_IVA has no matching IVA row; their
        ' IVA column comes back NULL and is read as 0.0.
        Dim SQL As String = DALContab.DB.Select(
                DALContab.P_Produto.Columns.PK_Produto & " as PK_Produto",
                DALContab.P_Produto.Columns.Nome & " as NomeProduto",
                DALContab.P_Produto.Columns.FK_IVA & " as FK_IVA ",
                DALContab.D_IVA.Columns.IVA & " as IVA ",
                DALContab.P_Produto.Columns.PrecoCompraSemIva & " as PrecoCompraSemIva",
                DALContab.P_Produto.Columns.PrecoVendaComIva & " as PrecoVendaComIva",
                DALContab.P_Produto.Columns.PrecoVendaSemIva & " as PrecoVendaSemIva",
                DALContab.P_Produto.AtivoColumn.QualifiedName,
                DALContab.P_Produto.CodigoInternoInovarColumn.QualifiedName,
                DALContab.P_Produto.CodigoInternoEscolaColumn.QualifiedName,
                DALContab.P_Produto.CodigoCPVColumn.QualifiedName
            ).From(DALContab.P_Produto.Schema).
                LeftOuterJoin(DALContab.D_IVA.PK_IVAColumn, DALContab.P_Produto.FK_IVAColumn).
                BuildSqlStatement

        ' The WHERE clause is appended as text after the generated SELECT, so its leading space
        ' and parentheses matter; @idEscola is bound by the SQL.Parameter passed to Q.
        SQL &= " WHERE (" & DALContab.P_Produto.FK_EscolaColumn.QualifiedName & " = @idEscola) "
        ' Ativo is compared with <> 0 rather than = 1, so any non-zero stored value counts as
        ' active.
        If ProdutosAtivos Then
            SQL &= "AND (" & DALContab.P_Produto.AtivoColumn.QualifiedName & " <> 0) "
        End If
        SQL += " ORDER BY " & DALContab.P_Produto.Columns.Nome

        ' One query returns the whole list; with no matching rows the loop does not run and an
        ' empty list is returned.
        Dim DT As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter("idEscola", idEscola))
        For Each row As DataRow In DT.Rows
            Dim pkP, Fkiva As Integer
            Dim NK As String
            Dim Ativo As Boolean
            Dim Iva, PrecoCompra, PrecoVSIVA, PrecoVComIVA As Double

            ' Each field is read through Try with a typed fallback. A product with a NULL FK_IVA,
            ' for example, gets Fkiva 0 and Iva 0.0 instead of failing the conversion.
            pkP = row.Try("PK_Produto", 0)
            NK = row.Try("NomeProduto", "")
            Fkiva = row.Try("FK_IVA", 0)
            Iva = row.Try("IVA", 0.0)
            PrecoCompra = row.Try("PrecoCompraSemIva", 0.0)
            PrecoVComIVA = row.Try("PrecoVendaComIva", 0.0)
            PrecoVSIVA = row.Try("PrecoVendaSemIva", 0.0)
            ' A NULL Ativo is treated as active, matching the True fallback.
            Ativo = row.Try("Ativo", True)
            Dim CIntInovar As String = row.Try("CodigoInternoInovar", "")
            Dim CIntEscola As String = row.Try("CodigoInternoEscola", "")
            ' CodigoCPV is not aliased in the SELECT, so it is read by its column name rather than
            ' by a literal alias.
            Dim CodigoCPV As String = row.Try(DALContab.P_Produto.Columns.CodigoCPV, "")

            sel.Add(New DALDTOs.DTOProduto(pkP, NK, Fkiva, Iva, PrecoCompra, PrecoVComIVA, PrecoVSIVA, Ativo, CIntInovar, CIntEscola, CodigoCPV))
        Next

        Return sel
    End Function

    ''' <summary>
    ''' Same projection and mapping as the school overload, but selects by primary key. No school or
    ''' active filter is applied, so inactive products are returned too.
    ''' </summary>
    Public Function GetListaProdutos_SoProdutos(ByVal ListaFKProdutos As List(Of Integer)) As List(Of DALDTOs.DTOProduto)
        Dim sel As New List(Of DALDTOs.DTOProduto)

        ' An empty key list returns an empty result without running a query.
        If ListaFKProdutos.Count = 0 Then
            Return sel
        End If

        Dim SQL As String = DALContab.DB.Select(
                DALContab.P_Produto.Columns.PK_Produto & " as PK_Produto",
                DALContab.P_Produto.Columns.Nome & " as NomeProduto",
                DALContab.P_Produto.Columns.FK_IVA & " as FK_IVA ",
                DALContab.D_IVA.Columns.IVA & " as IVA ",
                DALContab.P_Produto.Columns.PrecoCompraSemIva & " as PrecoCompraSemIva",
                DALContab.P_Produto.Columns.PrecoVendaComIva & " as PrecoVendaComIva",
                DALContab.P_Produto.Columns.PrecoVendaSemIva & " as PrecoVendaSemIva",
                DALContab.P_Produto.AtivoColumn.QualifiedName,
                DALContab.P_Produto.CodigoInternoInovarColumn.QualifiedName,
                DALContab.P_Produto.CodigoInternoEscolaColumn.QualifiedName,
                DALContab.P_Produto.CodigoCPVColumn.QualifiedName
            ).From(DALContab.P_Produto.Schema).
                LeftOuterJoin(DALContab.D_IVA.PK_IVAColumn, DALContab.P_Produto.FK_IVAColumn).
                BuildSqlStatement

        ' The keys are inlined into an IN list built by UtilService.BuildIN. That is why the query
        ' runs with EmptyParam instead of bound parameters.
        SQL &= " WHERE (" & DALContab.P_Produto.PK_ProdutoColumn.QualifiedName & " IN " & UtilService.BuildIN(ListaFKProdutos, "") & ") "
        SQL += " ORDER BY " & DALContab.P_Produto.Columns.Nome

        Dim DT As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.EmptyParam)
        For Each row As DataRow In DT.Rows
            Dim pkP, Fkiva As Integer
            Dim NK As String
            Dim Ativo As Boolean
            Dim Iva, PrecoCompra, PrecoVSIVA, PrecoVComIVA As Double

            pkP = row.Try("PK_Produto", 0)
            NK = row.Try("NomeProduto", "")
            Fkiva = row.Try("FK_IVA", 0)
            Iva = row.Try("IVA", 0.0)
            PrecoCompra = row.Try("PrecoCompraSemIva", 0.0)
            PrecoVComIVA = row.Try("PrecoVendaComIva", 0.0)
            PrecoVSIVA = row.Try("PrecoVendaSemIva", 0.0)
            Ativo = row.Try("Ativo", True)
            Dim CIntInovar As String = row.Try("CodigoInternoInovar", "")
            Dim CIntEscola As String = row.Try("CodigoInternoEscola", "")
            Dim CodigoCPV As String = row.Try(DALContab.P_Produto.Columns.CodigoCPV, "")

            sel.Add(New DALDTOs.DTOProduto(pkP, NK, Fkiva, Iva, PrecoCompra, PrecoVComIVA, PrecoVSIVA, Ativo, CIntInovar, CIntEscola, CodigoCPV))
        Next

        Return sel
    End Function

    ''' <summary>
    ''' Maps product key to name for school products that have a non-empty CodigoInternoEscola, one
    ''' entry per distinct name.
    ''' </summary>
    Public Function GetListaProdutos_CodigoEscola(ByVal idEscola As Integer) As Dictionary(Of Integer, String)
        Dim sel As New Dictionary(Of Integer, String)

        Dim Sql As String
        ' Grouping by name and taking MAX of the key collapses duplicate names. Two rows named "A"
        ' with keys 5 and 9 give the single entry 9 -> "A".
        Sql = "SELECT MAX(" & DALContab.P_Produto.PK_ProdutoColumn.QualifiedName & ") AS PK, " & DALContab.P_Produto.NomeColumn.QualifiedName & " "
        Sql += "FROM " & DALContab.Tables.P_Produto & " "
        Sql += " WHERE (" & DALContab.P_Produto.FK_EscolaColumn.QualifiedName & " = @idEscola) "
        ' ISNULL(..., '') <> '' rejects both NULL and empty codes with one test.
        Sql += "AND (ISNULL(" & DALContab.P_Produto.CodigoInternoEscolaColumn.QualifiedName & ", '') <> '') "
        Sql += " GROUP BY " & DALContab.P_Produto.Columns.Nome & " "
        Sql += " ORDER BY " & DALContab.P_Produto.Columns.Nome & " "

        Dim Dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MilaLia.Core.SQL.Parameter("idEscola", idEscola))
        For Each row As DataRow In Dt.Rows
            Dim CodigoInt As Integer = row.Try("PK", 0)
            Dim NomeProd As String = row.Try("Nome", "")
            ' Add throws on a repeated key. Each key is the maximum of a distinct name group, and
            ' a key belongs to only one row, so keys cannot repeat here.
            sel.Add(CodigoInt, NomeProd)
        Next

        Return sel
    End Function

    ''' <summary>
    ''' Same MAX-per-name query as GetListaProdutos_CodigoEscola, but against the DALSASE Produto
    ''' table and its own connection. The keys therefore belong to that table, not to P_Produto.
    ''' </summary>
    Public Function GetListaProdutos_CodigoEscolaASE(ByVal idEscola As Integer) As Dictionary(Of Integer, String)
        Dim sel As New Dictionary(Of Integer, String)

        Dim Sql As String
        Sql = "SELECT MAX(" & DALSASE.Produto.Pk_ProdutoColumn.QualifiedName & ") AS PK, " & DALSASE.Produto.NomeProdutoColumn.QualifiedName & " "
        Sql += "FROM " & DALSASE.Tables.Produto & " "
        Sql += " WHERE (" & DALSASE.Produto.Fk_EscolaColumn.QualifiedName & " = @idEscola) "
        Sql += "AND (ISNULL(" & DALSASE.Produto.CodigoInternoEscolaColumn.QualifiedName & ", '') <> '') "
        Sql += " GROUP BY " & DALSASE.Produto.Columns.NomeProduto & " "
        Sql += " ORDER BY " & DALSASE.Produto.Columns.NomeProduto & " "

        Dim Dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.InovarAse, Sql, MilaLia.Core.SQL.Parameter("idEscola", idEscola))
        For Each row As DataRow In Dt.Rows
            Dim CodigoInt As Integer = row.Try("PK", 0)
            ' The name column is not aliased here, so it is read by the DALSASE column name.
            Dim NomeProd As String = row.Try(DALSASE.Produto.Columns.NomeProduto, "")
            sel.Add(CodigoInt, NomeProd)
        Next

        Return sel
    End Function

    ''' <summary>
    ''' Returns True when the given product exists and has a non-NULL, non-empty
    ''' CodigoInternoEscola. A missing product gives no row and so False.
    ''' </summary>
    Public Function CheckProdutoTemCodigoInternoEscola(ByVal IdProduto As Integer) As Boolean
        Dim sel As New Dictionary(Of Integer, String)
        Dim SQL As String = DALContab.DB.Select(
            DALContab.P_Produto.Columns.PK_Produto
        ).From(DALContab.P_Produto.Schema).BuildSqlStatement()

        SQL += " WHERE (" & DALContab.P_Produto.PK_ProdutoColumn.QualifiedName & " = @IdProduto) AND (ISNULL(" & DALContab.P_Produto.CodigoInternoEscolaColumn.QualifiedName & ", '') <> '') "

        Dim DT As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter("IdProduto", IdProduto))
        Return (DT.Rows.Count > 0)
    End Function

    ''' <summary>
    ''' Lists a school's products linked to one supplier, using the same DTO mapping as
    ''' GetListaProdutos_SoProdutos. The INNER JOIN to P_ProdutoFornecedor drops products with no
    ''' supplier link.
    ''' </summary>
    Public Function GetListaProdutosDoFornecedor(ByVal idEscola As Integer, ByVal IDFornecedor As Integer, ProdutosAtivos As Boolean) As List(Of DALDTOs.DTOProduto)
        Dim sel As New List(Of DALDTOs.DTOProduto)
        Dim SQL As String = DALContab.DB.Select(
            DALContab.P_Produto.Columns.PK_Produto & " as PK_Produto",
            DALContab.P_Produto.Columns.Nome & " as NomeProduto",
            DALContab.P_Produto.Columns.FK_IVA & " as FK_IVA",
            DALContab.D_IVA.Columns.IVA & " as IVA",
            DALContab.P_Produto.PrecoCompraSemIvaColumn.QualifiedName & " as PrecoCompraSemIva",
            DALContab.P_Produto.PrecoVendaComIvaColumn.QualifiedName & " as PrecoVendaComIva",
            DALContab.P_Produto.PrecoVendaSemIvaColumn.QualifiedName & " as PrecoVendaSemIva",
            DALContab.P_Produto.AtivoColumn.QualifiedName,
            DALContab.P_Produto.CodigoInternoInovarColumn.QualifiedName,
            DALContab.P_Produto.CodigoInternoEscolaColumn.QualifiedName,
            DALContab.P_Produto.CodigoCPVColumn.QualifiedName
        ).From(DALContab.P_Produto.Schema). _
            InnerJoin(DALContab.P_ProdutoFornecedor.FK_ProdutoColumn, DALContab.P_Produto.PK_ProdutoColumn). _
            LeftOuterJoin(DALContab.D_IVA.PK_IVAColumn, DALContab.P_Produto.FK_IVAColumn). _
            BuildSqlStatement()

        ' The school filter and the supplier filter are both bound parameters. The supplier column
        ' is referenced unqualified, which works because only P_ProdutoFornecedor carries it in
        ' this join.
        SQL += " WHERE (" & DALContab.P_Produto.FK_EscolaColumn.QualifiedName & " = @idEscola)" &
               " AND (" & DALContab.P_ProdutoFornecedor.Columns.FK_Fornecedor & " = @IDFornecedor) "
        ' With ProdutosAtivos False, inactive products linked to the supplier are included.
        If ProdutosAtivos Then
            SQL &= "AND (" & DALContab.P_Produto.AtivoColumn.QualifiedName & " <> 0) "
        End If
        SQL += " ORDER BY " & DALContab.P_Produto.Columns.Nome

        ' The parameter names must match the @idEscola and @IDFornecedor placeholders in the
        ' appended WHERE text.
        Dim DT As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter("idEscola", idEscola), MilaLia.Core.SQL.Parameter("IDFornecedor", IDFornecedor))
        For Each row As DataRow In DT.Rows
            Dim pkP, Fkiva As Integer
            Dim NK As String
            Dim Ativo As Boolean
            Dim Iva, PrecoCompra, PrecoVSIVA, PrecoVComIVA As Double

            pkP = row.Try("PK_Produto", 0)
            NK = row.Try("NomeProduto", "")
            Fkiva = row.Try("FK_IVA", 0)
            Iva = row.Try("IVA", 0.0)
            PrecoCompra = row.Try("PrecoCompraSemIva", 0.0)
            PrecoVComIVA = row.Try("PrecoVendaComIva", 0.0)
            PrecoVSIVA = row.Try("PrecoVendaSemIva", 0.0)
            Ativo = row.Try("Ativo", True)
            Dim CIntInovar As String = row.Try("CodigoInternoInovar", "")
            Dim CIntEscola As String = row.Try("CodigoInternoEscola", "")
            Dim CodigoCPV As String = row.Try(DALContab.P_Produto.Columns.CodigoCPV, "")

            sel.Add(New DALDTOs.DTOProduto(pkP, NK, Fkiva, Iva, PrecoCompra, PrecoVComIVA, PrecoVSIVA, Ativo, CIntInovar, CIntEscola, CodigoCPV))
        Next

        Return sel
    End Function

    ''' <summary>
    ''' Lists active products of one supplier that have at least one economic classification usable
    ''' in the given year. Ano is the only year input; idEscola does not enter the SQL.
    ''' </summary>
    Public Function GetListaProdutosDoFornecedor_ComClassifEconAtivas(ByVal idEscola As Integer, ByVal IDFornecedor As Integer, ByVal Ano As Integer) As List(Of DALDTOs.DTOProduto)
        Dim sel As New List(Of DALDTOs.DTOProduto)
        Dim SQL As String
        ' DISTINCT is needed because the joins to P_ProdutoClEc and D_ClassificacaoEcAnoEc give
        ' one row per classification and year row. A product with three qualifying classifications
        ' would otherwise appear three times.
        SQL = "SELECT DISTINCT "
        SQL = SQL & DALContab.P_Produto.PK_ProdutoColumn.QualifiedName & ", " & DALContab.P_Produto.NomeColumn.QualifiedName & " AS NomeProduto, "
        SQL = SQL & DALContab.P_Produto.PrecoVendaSemIvaColumn.QualifiedName & ", "
        SQL = SQL & DALContab.D_IVA.IVAColumn.QualifiedName & ", "
        SQL = SQL & DALContab.P_Produto.PrecoCompraSemIvaColumn.QualifiedName & ", " & DALContab.P_Produto.PrecoVendaComIvaColumn.QualifiedName & ", "
        SQL = SQL & DALContab.P_Produto.AtivoColumn.QualifiedName & ", " & DALContab.P_Produto.CodigoInternoInovarColumn.QualifiedName & ", "
        SQL = SQL & DALContab.P_Produto.CodigoInternoEscolaColumn.QualifiedName & ", " & DALContab.P_Produto.FK_IVAColumn.QualifiedName & ", "
        SQL = SQL & DALContab.P_Produto.CodigoCPVColumn.QualifiedName & " "
        ' The FROM and JOIN text is built by hand so that three INNER JOINs and the IVA LEFT JOIN
        ' can be chained. Unlike the other product lists there is no ORDER BY, so row order is
        ' left to the database.
        SQL = SQL & "FROM " & DALContab.Tables.P_Produto & " INNER JOIN "
        SQL = SQL & DALContab.Tables.P_ProdutoClEc & " ON " & DALContab.P_Produto.PK_ProdutoColumn.QualifiedName & " = " & DALContab.P_ProdutoClEc.FK_ProdutoColumn.QualifiedName & " INNER JOIN "
        SQL = SQL & DALContab.Tables.P_ProdutoFornecedor & " ON " & DALContab.P_Produto.PK_ProdutoColumn.QualifiedName & " = " & DALContab.P_ProdutoFornecedor.FK_ProdutoColumn.QualifiedName & " INNER JOIN "
        SQL = SQL & DALContab.Tables.D_ClassificacaoEcAnoEc & " ON " & DALContab.P_ProdutoClEc.FK_Classificacao_EconomicaColumn.QualifiedName & " = " & DALContab.D_ClassificacaoEcAnoEc.FK_Classificacao_EconomicaColumn.QualifiedName & " LEFT OUTER JOIN "
        SQL = SQL & DALContab.Tables.D_IVA & " ON " & DALContab.P_Produto.FK_IVAColumn.QualifiedName & " = " & DALContab.D_IVA.PK_IVAColumn.QualifiedName & " "
        ' A classification qualifies only for the requested year, with a non-empty Bloco and an
        ' EmUso flag that is non-NULL and non-zero. These conditions are applied to each joined
        ' classification row before DISTINCT.
        SQL = SQL & "WHERE (" & DALContab.D_ClassificacaoEcAnoEc.AnoEconomicoColumn.QualifiedName & " = @Ano) AND (ISNULL(" & DALContab.D_ClassificacaoEcAnoEc.BlocoColumn.QualifiedName & ",'') <> '') AND (ISNULL(" & DALContab.D_ClassificacaoEcAnoEc.EmUsoColumn.QualifiedName & ",0) <> 0) AND "
        ' Only products with Ativo <> 0 are kept, whatever the caller wants.
        SQL = SQL & "(" & DALContab.P_ProdutoFornecedor.FK_FornecedorColumn.QualifiedName & " = @IDFornecedor) AND (" & DALContab.P_Produto.AtivoColumn.QualifiedName & " <> 0) "
        Dim DT As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter("Ano", Ano), MilaLia.Core.SQL.Parameter("IDFornecedor", IDFornecedor))
        For Each row As DataRow In DT.Rows
            Dim pkP, Fkiva As Integer
            Dim NK As String
            Dim Ativo As Boolean
            Dim Iva, PrecoCompra, PrecoVSIVA, PrecoVComIVA As Double

            ' The columns are selected by qualified name without aliases, so the reader finds them
            ' by their bare column names. NomeProduto is the only alias here.
            pkP = row.Try("PK_Produto", 0)
            NK = row.Try("NomeProduto", "")
            Fkiva = row.Try("FK_IVA", 0)
            Iva = row.Try("IVA", 0.0)
            PrecoCompra = row.Try("PrecoCompraSemIva", 0.0)
            PrecoVComIVA = row.Try("PrecoVendaComIva", 0.0)
            PrecoVSIVA = row.Try("PrecoVendaSemIva", 0.0)
            Ativo = row.Try("Ativo", True)
            Dim CIntInovar As String = row.Try("CodigoInternoInovar", "")
            Dim CIntEscola As String = row.Try("CodigoInternoEscola", "")
            Dim CodigoCPV As String = row.Try(DALContab.P_Produto.Columns.CodigoCPV, "")

            sel.Add(New DALDTOs.DTOProduto(pkP, NK, Fkiva, Iva, PrecoCompra, PrecoVComIVA, PrecoVSIVA, Ativo, CIntInovar, CIntEscola, CodigoCPV))
        Next
        Return sel
    End Function

    ''' <summary>
    ''' Builds a supplier picker for one product. It first lists the suppliers already linked,
    ''' carrying their link keys, then appends the remaining suppliers with the requested Activo
    ''' value, carrying link key 0. Callers can tell the two groups apart by whether
    ''' PK_ProdutoFornecedor is 0.
    ''' </summary>
    Public Function GetListaFornecedorActivoParaAssociarProduto(activo As Boolean, PKProduto As Integer) As List(Of DALDTOs.DTOProdutoFornecedor)
        Dim sel As New List(Of DALDTOs.DTOProdutoFornecedor)
        Dim llpks As New List(Of Integer)
        ' The linked suppliers are returned whatever their Activo flag, ordered by supplier name.
        Dim DsAssoc As DataSet = DALContab.DB.Select(
            DALContab.P_ProdutoFornecedor.Columns.PK_ProdutoFornecedor & " as PK_ProdutoFornecedor",
            DALContab.P_ProdutoFornecedor.Columns.FK_Fornecedor & " as FK_Fornecedor",
            DALContab.F_Fornecedor.Columns.Nome & " as NomeFornecedor"
        ).From(DALContab.F_Fornecedor.Schema).
            InnerJoin(DALContab.P_ProdutoFornecedor.FK_FornecedorColumn, DALContab.F_Fornecedor.PK_FornecedorColumn).
            Where(DALContab.P_ProdutoFornecedor.Columns.FK_Produto).IsEqualTo(PKProduto).
            OrderAsc(DALContab.F_Fornecedor.Columns.Nome).
            ExecuteDataSet
        For Each row As DataRow In DsAssoc.Tables(0).Rows
            Dim PKRel As Integer = row("PK_ProdutoFornecedor")
            Dim FKF As Integer = row("FK_Fornecedor")
            Dim NomeF As String = row("NomeFornecedor")
            ' The supplier keys gathered here are used to exclude already-linked suppliers from
            ' the second query.
            llpks.Add(FKF)
            ' The price argument is passed as 0; this list does not read
            ' P_ProdutoFornecedor.PrecoVendaSemIva.
            sel.Add(New DALDTOs.DTOProdutoFornecedor(PKRel, FKF, NomeF, 0))
        Next

        ' A -1 placeholder keeps the NotIn list non-empty when the product has no suppliers yet,
        ' so the second query still runs and returns all suppliers with the given Activo value.
        If llpks.Count = 0 Then llpks.Add(-1)

        ' IIf turns the Boolean into 1 or 0 for the Activo comparison. Results are appended after
        ' the linked ones, so the list is two name-sorted blocks, not one sorted list.
        Dim Ds2 As DataSet = DALContab.DB.Select().
            From(DALContab.F_Fornecedor.Schema).
            Where(DALContab.F_Fornecedor.Columns.Activo).IsEqualTo(IIf(activo, 1, 0)).
            And(DALContab.F_Fornecedor.Columns.PK_Fornecedor).NotIn(llpks).
            OrderAsc(DALContab.F_Fornecedor.Columns.Nome).
            ExecuteDataSet
        For Each row As DataRow In Ds2.Tables(0).Rows
            Dim PK As Integer = row("PK_Fornecedor")
            Dim NF As String = row("Nome")
            sel.Add(New DALDTOs.DTOProdutoFornecedor(0, PK, NF, 0))
        Next

        Return sel
    End Function

    ''' <summary>
    ''' Returns editable product records with IVA, family and supplier list for a school, limited to
    ''' products whose CodigoInternoInovar is NULL or empty. An IDProduto of 0 means all such
    ''' products; any other value restricts the list to that product.
    ''' </summary>
    Public Function GetListaProdutos(ByVal idEscola As Integer, ByVal IDProduto As Integer) As List(Of DALDTOs.DTOProdutoFamiliaFornecedores)
        Dim sel As New List(Of DALDTOs.DTOProdutoFamiliaFornecedores)
        ' Both family joins are LEFT OUTER, so products without a family still appear with
        ' PK_Familia 0. A product with several P_ProdutoFamilia rows yields one row, and so one
        ' DTO, per family.
        Dim SQL As String = DALContab.DB.Select(
                DALContab.P_Produto.Columns.PK_Produto & " as PK_Produto",
                DALContab.P_Produto.Columns.Nome & " as NomeProduto",
                DALContab.D_IVA.Columns.PK_IVA & " as PK_IVA",
                DALContab.D_IVA.Columns.DescricaoIVA & " as IVA",
                DALContab.D_Familia.Columns.PK_Familia & " as PK_Familia",
                DALContab.D_Familia.Columns.Descricao & " as Familia",
                DALContab.P_Produto.AtivoColumn.QualifiedName,
                DALContab.P_Produto.CodigoCPVColumn.QualifiedName,
                DALContab.P_Produto.CodigoColumn.QualifiedName
            ).From(DALContab.P_Produto.Schema).
                LeftOuterJoin(DALContab.D_IVA.PK_IVAColumn, DALContab.P_Produto.FK_IVAColumn).
                LeftOuterJoin(DALContab.P_ProdutoFamilia.FK_ProdutoColumn, DALContab.P_Produto.PK_ProdutoColumn).
                LeftOuterJoin(DALContab.D_Familia.PK_FamiliaColumn, DALContab.P_ProdutoFamilia.FK_FamiliaColumn).
                BuildSqlStatement

        ' ISNULL(...,'') = '' accepts both NULL and empty CodigoInternoInovar values.
        SQL += " WHERE (" & DALContab.P_Produto.FK_EscolaColumn.QualifiedName & " = @idEscola)" &
               " AND (ISNULL(" & DALContab.P_Produto.CodigoInternoInovarColumn.QualifiedName & ",'') = '') "
        ' IDProduto is an Integer, so it is concatenated into the text instead of being bound.
        If IDProduto <> 0 Then SQL &= " AND (" & DALContab.P_Produto.Columns.PK_Produto & " = " & IDProduto & ") "
        Dim Dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.Parameter("idEscola", idEscola))
        ' The distinct product keys drive a single supplier query for all products, instead of one
        ' query per product.
        Dim lPKProd As List(Of Integer) = Dt.Distinct(Of Integer)("PK_Produto").ToList
        ' A 0 placeholder keeps the IN list non-empty when no product matched. The supplier query
        ' then runs and returns no useful rows, and the loop below has nothing to attach them to.
        If lPKProd.Count = 0 Then lPKProd.Add(0)

        ' Supplier links carry their own PrecoVendaSemIva, which is the per-supplier price put
        ' into each DTOProdutoFornecedor.
        Dim SQLF As String = DALContab.DB.Select(
                                DALContab.P_ProdutoFornecedor.Columns.PK_ProdutoFornecedor & " as PK_ProdutoFornecedor",
                                DALContab.P_ProdutoFornecedor.Columns.PrecoVendaSemIva & " as PrecoVendaSemIva",
                                DALContab.F_Fornecedor.Columns.PK_Fornecedor & " as FK_Fornecedor",
                                DALContab.F_Fornecedor.Columns.Nome & " as NomeFornecedor",
                                DALContab.P_ProdutoFornecedor.Columns.FK_Produto).
                            From(DALContab.P_ProdutoFornecedor.Schema).
                                InnerJoin(DALContab.F_Fornecedor.PK_FornecedorColumn, DALContab.P_ProdutoFornecedor.FK_FornecedorColumn).
                            BuildSqlStatement()
        SQLF += "WHERE (" & DALContab.P_ProdutoFornecedor.Columns.FK_Produto & " IN " &
                        UtilService.BuildIN(lPKProd, "") & ") "
        Dim DtFornecedores As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQLF, MilaLia.Core.SQL.EmptyParam)

        ' Each product row is paired with its suppliers by filtering the in-memory supplier table,
        ' so the database is not queried again inside the loop.
        For Each DRP As DataRow In Dt.Rows
            Dim PKP As Integer = DRP("PK_Produto")
            Dim lprodsF As New List(Of DALDTOs.DTOProdutoFornecedor)

            ' DataTable.Select takes a filter expression; PKP is an Integer, so the text is a
            ' plain numeric comparison such as "FK_Produto = 42".
            Dim DRFS() As DataRow = DtFornecedores.Select("FK_Produto = " & PKP)
            For Each RF As DataRow In DRFS
                Dim _ValorV As Double = 0
                ' A NULL supplier price becomes 0. Assigning DBNull to a Double would fail.
                If RF("PrecoVendaSemIva") IsNot DBNull.Value Then _ValorV = RF("PrecoVendaSemIva")
                lprodsF.Add(New DALDTOs.DTOProdutoFornecedor(RF("PK_ProdutoFornecedor"), RF("FK_Fornecedor"), RF("NomeFornecedor"), _ValorV))
            Next
            Dim CodigocPV As String = DRP.Try(DALContab.P_Produto.Columns.CodigoCPV, "")
            Dim CodigoEscola As String = DRP.Try(DALContab.P_Produto.Columns.Codigo, "")
            ' The "IVA" alias here holds DescricaoIVA text, hence the string fallback "0". The
            ' trailing Nothing leaves the ASE-product slot empty for products from this table.
            sel.Add(New DALDTOs.DTOProdutoFamiliaFornecedores(PKP, DRP.Try("NomeProduto", ""), DRP.Try("PK_IVA", 0), DRP.Try("IVA", "0"), DRP.Try("Ativo", True), DRP.Try("PK_Familia", 0), DRP.Try("Familia", ""), lprodsF, CodigocPV, CodigoEscola, Nothing))
        Next

        Return sel
    End Function

    ''' <summary>
    ''' Combines this table's products with the DALSASE products when usaASE is True, then sorts the
    ''' merged list by Nome.
    ''' </summary>
    Public Function GetListaProdutos(ByVal idEscola As Integer, ByVal IDProduto As Integer, usaASE As Boolean) As List(Of DALDTOs.DTOProdutoFamiliaFornecedores)
        Dim sel As List(Of DALDTOs.DTOProdutoFamiliaFornecedores) = GetListaProdutos(idEscola, IDProduto)
        ' The DALSASE part is always fetched with IDProduto 0, so it returns that side's full list
        ' for the school even when IDProduto selects one local product.
        If usaASE Then sel.AddRange(GetListaProdutosDoASE(idEscola, 0, usaASE))

        ' Sorting happens after the merge, so local and DALSASE products are interleaved by name
        ' rather than grouped by source.
        sel = sel.OrderBy(Function(x) x.Nome).ToList
        Return sel
    End Function

    ''' <summary>
    ''' Converts products from the SASE ProdutoService into DTOProdutoFamiliaFornecedores. Each one
    ''' gets PK_Produto 0 and an empty supplier list, and its sector stands in the family fields.
    ''' With usaASE False an empty list is returned.
    ''' </summary>
    Public Function GetListaProdutosDoASE(ByVal idEscola As Integer, ByVal IDProduto As Integer, usaASE As Boolean) As List(Of DALDTOs.DTOProdutoFamiliaFornecedores)
        Dim sel As New List(Of DALDTOs.DTOProdutoFamiliaFornecedores)
        If usaASE Then
            Dim PServ As New InovarServices.SASE.ProdutoService
            Dim DTOProd As New List(Of InovarServices.DALDTOsSASE.DTOProduto)
            ' A non-zero IDProduto is wrapped into a one-element list for the key-list overload.
            ' Otherwise the overload taking an empty string is used to fetch the school's full
            ' list.
            If Not IDProduto = 0 Then
                DTOProd = PServ.GetListaProdutos(idEscola, {IDProduto}.ToList, 0)
            Else
                DTOProd = PServ.GetListaProdutos(idEscola, "", 0)
            End If

            Dim SeServ As New InovarServices.SASE.SetoresService
            Dim ListaSetores As New Dictionary(Of Integer, String)
            ' The sector dictionary is loaded only when there are products to label, avoiding a
            ' query that would go unused.
            If DTOProd.Count > 0 Then
                ListaSetores = SeServ.GetDicionarioIDSectorSiglaSector(True)
            End If

            For Each PROT As InovarServices.DALDTOsSASE.DTOProduto In DTOProd
                Dim _Sigla As String = ""
                ' A product whose FK_Sector is not in the dictionary keeps an empty sigla instead
                ' of raising KeyNotFoundException.
                If ListaSetores.ContainsKey(PROT.FK_Sector) Then _Sigla = ListaSetores(PROT.FK_Sector)
                ' The original SASE DTO is passed as the last argument, so callers can reach its
                ' fields. The IVA description is left empty, and FK_IvaCompra fills the IVA key
                ' slot.
                sel.Add(New DALDTOs.DTOProdutoFamiliaFornecedores(0, PROT.Nome_Produto, PROT.FK_IvaCompra, "", PROT.Produto_Activo, PROT.FK_Sector, _Sigla, New List(Of DALDTOs.DTOProdutoFornecedor), PROT.CodigoCPV, PROT.Codigo_Produto, PROT))
            Next
        End If

        ' Sorted by name so this method's result is ordered even when called on its own.
        sel = sel.OrderBy(Function(x) x.Nome).ToList
        Return sel
    End Function

    ''' <summary>função apenas usada para associação de códigos LOE </summary>
    Public Function GetClEc(ByVal AnoEconomico As Integer, LClassifProd As List(Of DALDTOs.DTORelacaoProdutoClassEc)) As List(Of DALDTOs.DtoClEc_Produto)
        ' Builds the list of economic classifications offered for a year: those with a year row
        ' with non-empty, non-NULL Bloco, ordered by Classificacao. The product's own
        ' classifications that are missing from that list are then appended.
        Dim l As New List(Of DALDTOs.DtoClEc_Produto)
        ' The INNER JOIN keeps only classifications that have a D_ClassificacaoEcAnoEc row; the
        ' Where limits those rows to AnoEconomico.
        Dim DTO As DataTable = DALContab.DB.Select(
            DALContab.D_ClassificacaoEconomica.Columns.PK_ClassificacaoEconomica,
            DALContab.D_ClassificacaoEconomica.Columns.Classificacao,
            DALContab.D_ClassificacaoEconomica.Columns.Descricao,
            DALContab.D_ClassificacaoEconomica.Columns.Alinea,
            DALContab.D_ClassificacaoEconomica.Columns.SubAlinea,
            DALContab.D_ClassificacaoEcAnoEc.Columns.EmUso
        ).From(DALContab.D_ClassificacaoEconomica.Schema).
        InnerJoin(DALContab.D_ClassificacaoEcAnoEc.FK_Classificacao_EconomicaColumn, DALContab.D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn).
       Where(DALContab.D_ClassificacaoEcAnoEc.Columns.Bloco).IsNotEqualTo("").
           And(DALContab.D_ClassificacaoEcAnoEc.Columns.Bloco).IsNotNull.
           And(DALContab.D_ClassificacaoEcAnoEc.Columns.AnoEconomico).IsEqualTo(AnoEconomico).
           OrderAsc(DALContab.D_ClassificacaoEconomica.Columns.Classificacao).
           ExecuteDataSet.Tables(0)


        For Each dr As DataRow In DTO.Rows
            ' From year 2023 on, rows without EmUso set are also dropped; earlier years keep them
            ' regardless of EmUso.
            If AnoEconomico >= 2023 Then
                Dim EmUso As Boolean = dr.Try(DALContab.D_ClassificacaoEcAnoEc.Columns.EmUso, False)
                If Not EmUso Then Continue For
            End If
            l.Add(New DALDTOs.DtoClEc_Produto(dr("PK_ClassificacaoEconomica"), dr("Classificacao"), dr("Descricao"), dr.Try("Alinea", ""), dr.Try("SubAlinea", "")))
        Next

        ' Classifications already associated with the product but absent from the year's list are
        ' added back, so an existing association is still shown.
        If LClassifProd IsNot Nothing AndAlso LClassifProd.Count > 0 Then
            Dim lpksce As List(Of Integer) = l.Distinct(Of Integer)(Function(x) x.PK_ClEc).ToList
            For Each cp In LClassifProd.Where(Function(x) lpksce.Contains(x.FK_Classificacao_Economica) = False)
                ' The description slot is filled with the year note. For AnoEconomico 2024 an
                ' inactive association shows " (Inativa em 2024)" instead of its real description.
                l.Add(New DALDTOs.DtoClEc_Produto(cp.FK_Classificacao_Economica, cp.Classificacao_Economica, " (Inativa em " & AnoEconomico & ")", cp._ClassifAlinea, cp._ClassifSubAlinea))
            Next
        End If

        Return l
    End Function

    ''' <summary>
    ''' Single-product shortcut to the key-list overload. It applies no year or EmUso filter, unlike
    ''' the overload that takes Ano.
    ''' </summary>
    Public Function GetClEcProduto(ByVal pkp As Integer) As List(Of DALDTOs.DTORelacaoProdutoClassEc)
        Return GetClEcProduto({pkp})
    End Function

    ''' <summary>
    ''' Returns the product's classification links for one year. From 2017 on, links whose year row
    ''' is not EmUso are skipped; earlier years keep them.
    ''' </summary>
    Public Function GetClEcProduto(ByVal pkp As Integer, ByVal Ano As Integer) As List(Of DALDTOs.DTORelacaoProdutoClassEc)
        Dim sel As New List(Of DALDTOs.DTORelacaoProdutoClassEc)
        ' The year row is LEFT OUTER joined, but the AnoEconomico condition in the Where then
        ' keeps only links that have a row for that year.
        Dim DT As DataTable = DALContab.DB.Select(
                                DALContab.P_ProdutoClEc.Columns.PK_ProdutoClEc,
                                DALContab.D_ClassificacaoEcAnoEc.EmUsoColumn.QualifiedName,
                                DALContab.D_ClassificacaoEconomica.Columns.PK_ClassificacaoEconomica,
                                DALContab.D_ClassificacaoEconomica.Columns.Classificacao,
                                DALContab.D_ClassificacaoEconomica.DescricaoColumn.QualifiedName,
                                DALContab.D_ClassificacaoEconomica.AlineaColumn.QualifiedName,
                                DALContab.D_ClassificacaoEconomica.SubAlineaColumn.QualifiedName,
                                DALContab.D_ClassificacaoEconomica.Columns.ClassifAA
                            ).From(DALContab.D_ClassificacaoEconomica.Schema).
                                           InnerJoin(DALContab.P_ProdutoClEc.FK_Classificacao_EconomicaColumn, DALContab.D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn).
                                           LeftOuterJoin(DALContab.D_ClassificacaoEcAnoEc.FK_Classificacao_EconomicaColumn, DALContab.P_ProdutoClEc.FK_Classificacao_EconomicaColumn).
                            Where(DALContab.P_ProdutoClEc.Columns.FK_Produto).IsEqualTo(pkp).
                                And(DALContab.D_ClassificacaoEcAnoEc.Columns.AnoEconomico).IsEqualTo(Ano).
                            ExecuteDataSet.Tables(0)

        For Each row As DataRow In DT.Rows
            ' EmUso is read with a False fallback, so a NULL flag drops the row in years from 2017
            ' on.
            If Ano >= 2017 Then
                Dim EmUso As Boolean = row.Try("EmUso", False)
                If Not EmUso Then Continue For
            End If

            ' A NULL ClassifAA becomes False before it is passed to the DTO.
            Dim IsClassifAA As Boolean = row.Try(DALContab.D_ClassificacaoEconomica.Columns.ClassifAA, False)
            Dim rce As New DALDTOs.DTORelacaoProdutoClassEc(row.Try("PK_ProdutoClEc", 0), pkp, row.Try("PK_ClassificacaoEconomica", 0), row.Try("Classificacao", ""), row.Try("Descricao", ""), row.Try("Alinea", ""), row.Try("SubAlinea", ""), IsClassifAA)
            sel.Add(rce)
        Next
        Return sel
    End Function

    ''' <summary>
    ''' Returns every classification link for the given product keys, with no year filter. A Nothing
    ''' or empty key set returns an empty list without a query.
    ''' </summary>
    Public Function GetClEcProduto(Optional pksProdutos As IEnumerable(Of Integer) = Nothing) As List(Of DALDTOs.DTORelacaoProdutoClassEc)
        Dim sel As New List(Of DALDTOs.DTORelacaoProdutoClassEc)
        If pksProdutos Is Nothing OrElse pksProdutos.Count = 0 Then Return sel

        Dim UtilServ As New DAL.UtilService
        ' The keys are split by GetSplittedList with size 2000, and one IN query runs per part.
        ' The results are concatenated in part order.
        Dim llpks As List(Of List(Of Integer)) = UtilServ.GetSplittedList(pksProdutos, 2000)
        For Each tk In llpks
            Dim Sql As String = DALContab.DB.Select(
                DALContab.P_ProdutoClEc.Columns.PK_ProdutoClEc,
                DALContab.P_ProdutoClEc.Columns.FK_Produto,
                DALContab.D_ClassificacaoEconomica.Columns.PK_ClassificacaoEconomica,
                DALContab.D_ClassificacaoEconomica.Columns.Classificacao,
                DALContab.D_ClassificacaoEconomica.DescricaoColumn.QualifiedName,
                DALContab.D_ClassificacaoEconomica.AlineaColumn.QualifiedName,
                DALContab.D_ClassificacaoEconomica.SubAlineaColumn.QualifiedName,
                DALContab.D_ClassificacaoEconomica.ClassifAAColumn.QualifiedName
            ).From(DALContab.D_ClassificacaoEconomica.Schema).
                InnerJoin(DALContab.P_ProdutoClEc.FK_Classificacao_EconomicaColumn, DALContab.D_ClassificacaoEconomica.PK_ClassificacaoEconomicaColumn).
            BuildSqlStatement
            ' The WHERE is appended without a leading space; it relies on BuildSqlStatement ending
            ' the generated text with whitespace.
            Sql += "Where " & DALContab.P_ProdutoClEc.Columns.FK_Produto & " IN " & UtilService.BuildIN(tk, "")

            Dim Dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MilaLia.Core.SQL.EmptyParam)
            For Each row As DataRow In Dt.Rows
                ' FK_Produto is read from each row rather than taken from the input, so a link is
                ' attributed to the product it belongs to.
                Dim rcep As New DALDTOs.DTORelacaoProdutoClassEc(
                    row.Try(DALContab.P_ProdutoClEc.Columns.PK_ProdutoClEc, 0),
                    row.Try(DALContab.P_ProdutoClEc.Columns.FK_Produto, 0),
                    row.Try(DALContab.D_ClassificacaoEconomica.Columns.PK_ClassificacaoEconomica, 0),
                    row.Try(DALContab.D_ClassificacaoEconomica.Columns.Classificacao, ""),
                    row.Try(DALContab.D_ClassificacaoEconomica.Columns.Descricao, ""),
                    row.Try(DALContab.D_ClassificacaoEconomica.Columns.Alinea, ""),
                    row.Try(DALContab.D_ClassificacaoEconomica.Columns.SubAlinea, ""),
                    row.Try(DALContab.D_ClassificacaoEconomica.Columns.ClassifAA, False)
                )
                sel.Add(rcep)
            Next
        Next
        Return sel
    End Function

    ''' <summary>verifica de nome de produto se já existe</summary>
    Public Function CheckNomeProdutoJaExiste(ByVal IDProduto As Integer, ByVal Nome As String, ByVal IDEscola As Integer) As Boolean
        ' Looks for other products of the same school with exactly this name, excluding IDProduto
        ' itself, so a product being edited does not clash with its own record.
        Dim DS As DataSet = DALContab.DB.Select(
            DALContab.P_Produto.Columns.PK_Produto,
            DALContab.P_Produto.CodigoInternoEscolaColumn.QualifiedName
        ).From(DALContab.P_Produto.Schema).
            Where(DALContab.P_Produto.Columns.FK_Escola).IsEqualTo(IDEscola).And(DALContab.P_Produto.Columns.PK_Produto).IsNotEqualTo(IDProduto).
            And(DALContab.P_Produto.Columns.Nome).IsEqualTo(Nome).
            ExecuteDataSet
        ' No same-name product means the name is free.
        If DS.Tables(0).Rows.Count = 0 Then
            Return False
        Else
            Dim ProdCriadoPorLOE As Boolean = False
            For Each row As DataRow In DS.Tables(0).Rows
                ' Rows whose CodigoInternoEscola is the marker "9999" are ignored. The name counts
                ' as taken only when at least one same-name product has a different or missing
                ' code, which Try turns into "".
                If row.Try("CodigoInternoEscola", "") <> "9999" Then
                    ProdCriadoPorLOE = True
                    Exit For
                End If
            Next
            ' With two clashing rows coded "9999" and "", the second sets the flag and the method
            ' returns True; with only "9999" rows it returns False.
            Return ProdCriadoPorLOE
        End If
    End Function

    ''' <summary>
    ''' Grava produto e a sua familia
    ''' </summary>
    Public Function SaveProdutoFamiliaFornecedores(DTO As DALDTOs.DTOProdutoFamiliaFornecedores, ByVal IDEscola As Integer, ByVal LogUtilizadorIP As String) As Integer
        ' The key returned by SaveProduto is stored back into DTO.PK_Produto before the family is
        ' saved. A new product's family row is linked to the key just created, and the caller's
        ' DTO also gets the new key.
        DTO.PK_Produto = SaveProduto(DTO, IDEscola, LogUtilizadorIP)
        ' SaveFamiliaDoProduto exits when PK_Produto is 0, so it must run after SaveProduto has
        ' filled the key.
        SaveFamiliaDoProduto(DTO, LogUtilizadorIP)
        Return DTO.PK_Produto
    End Function

    ''' <summary>
    ''' Finds a product by its CodigoInternoInovar. An empty code or no matching product returns 0.
    ''' </summary>
    Public Function GetPKProdutoPeloCodigoInternoInovar(ByVal Codigo As String) As Integer
        ' The empty-code guard matters because many products hold an empty value here. Loading by
        ' "" could otherwise match one of them.
        If Codigo = "" Then Return 0

        Dim Produto As New DALContab.P_Produto(DALContab.P_Produto.Columns.CodigoInternoInovar, Codigo)
        ' IsNew is True when the column lookup matched no row.
        If Produto.IsNew Then Return 0
        Return Produto.PK_Produto
    End Function

    ''' <summary>
    ''' Returns a product key for a name, creating a placeholder product when none exists. The
    ''' lookup spans all schools and considers only products with a non-empty CodigoInternoEscola.
    ''' </summary>
    Public Function GetPKProdutoParaCodigoInternoEscola(ByVal NomeProduto As String, ByVal UtilizadorLOG As String, ByVal CheckExisteFornecedorProdManual As Boolean) As Integer
        ' A blank or whitespace-only name returns 0 without querying.
        If Trim(NomeProduto) = "" Then Return 0

        Dim NomeU As String = NomeProduto.EscapeToSql

        ' GROUP BY on the key gives one row per matching product; when several exist, the first
        ' row returned is used.
        Dim Sql As String = "SELECT " & DALContab.P_Produto.PK_ProdutoColumn.QualifiedName & " "
        Sql += "FROM " & DALContab.Tables.P_Produto & " "
        ' The name is matched after Trim through the @NomeP parameter.
        Sql += "WHERE (" & DALContab.P_Produto.NomeColumn.QualifiedName & " = @NomeP) AND (ISNULL(" & DALContab.P_Produto.CodigoInternoEscolaColumn.QualifiedName & ", '') <> '') "
        Sql += "GROUP BY " & DALContab.P_Produto.PK_ProdutoColumn.QualifiedName

        ' The trimmed name is bound as the parameter, so "  Papel " matches a stored "Papel".
        Dim Dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MilaLia.Core.SQL.Parameter("NomeP", Trim(NomeProduto)))
        ' No match: a new inactive product is created in school 1, with the zero-value IVA and the
        ' marker code "9999". CheckNomeProdutoJaExiste ignores products carrying that marker.
        If Dt.Rows.Count = 0 Then
            Dim Prod As New DALContab.P_Produto(0)
            ' The school is fixed to 1 regardless of the caller.
            Prod.FK_Escola = 1
            Prod.Nome = NomeProduto
            Prod.FK_IVA = (New IvaService).GetPKIva_ValorZero
            Prod.Ativo = False
            Prod.CodigoInternoInovar = ""
            ' "9999" is also a non-empty CodigoInternoEscola, so a later call with the same name
            ' finds this product instead of creating another.
            Prod.CodigoInternoEscola = "9999"
            Prod.Save(UtilizadorLOG)
            ' When requested, the new product is linked to the supplier that FornecedorService
            ' resolves for the arguments 1 and -3; when that lookup returns 0 no link is made.
            If CheckExisteFornecedorProdManual Then
                Dim Pkfornececor As Integer = (New FornecedorService).GetFKFornecedorPeloCodigoInterno(1, -3)
                If Not Pkfornececor = 0 Then
                    Dim PF As New DALDTOs.DTOProdutoFornecedor(0, Pkfornececor, "", 0)
                    ' The product is brand new, so the one-element list cannot remove existing
                    ' links. SaveFornecedoresProduto deletes any links not in the list it is
                    ' given.
                    SaveFornecedoresProduto(Prod.PK_Produto, {PF}.ToList, UtilizadorLOG)
                End If
            End If
            Return Prod.PK_Produto
        Else
            ' The first matching row's key is returned, falling back to 0.
            Return Dt.Rows(0).Try("PK_Produto", 0)
        End If
    End Function

    ''' <summary>Grava produto </summary>
    Private Function SaveProduto(DTO As DALDTOs.DTOProdutoFamiliaFornecedores, ByVal IDEscola As Integer, ByVal LogUtilizadorIP As String) As Integer
        ' A PK_Produto of 0 gives a new record; any other key loads the existing row, whose
        ' current name is compared before it is overwritten.
        Dim Produto As New DALContab.P_Produto(DTO.PK_Produto)
        ' A rename of an existing product is written to the log for the current calendar year,
        ' with the old and new names. New products are not logged.
        If DTO.PK_Produto <> 0 Then
            If Produto.Nome <> DTO.Nome Then
                Dim UTilServ As New UtilService
                UTilServ.SaveRegistoLOG(Date.Now.Year, "ALTEROU DESCRICAO PRODUTO", "Alterou PK:" & DTO.PK_Produto & " de '" & Produto.Nome & "' para '" & DTO.Nome & "'", Nothing, LogUtilizadorIP)
            End If
        End If
        ' Only school, name, IVA, active flag, CPV code and Codigo are written. Other columns,
        ' such as prices and internal codes, keep their stored values on update and their defaults
        ' on insert.
        Produto.FK_Escola = IDEscola
        Produto.Nome = DTO.Nome
        Produto.FK_IVA = DTO.PK_IVA
        Produto.Ativo = DTO._ProdutoAtivo
        Produto.CodigoCPV = DTO.CodigoCPVPrincipal
        Produto.Codigo = DTO.Codigo
        ' After Save the record holds its key, including a newly generated one, which is what the
        ' method returns.
        Produto.Save(LogUtilizadorIP)
        Return Produto.PK_Produto
    End Function

    ''' <summary>
    ''' Keeps one family row per product: the row found by FK_Produto is updated in place, or a new
    ''' one is inserted when none exists.
    ''' </summary>
    Private Sub SaveFamiliaDoProduto(DTO As DALDTOs.DTOProdutoFamiliaFornecedores, ByVal LogUtilizadorIP As String)
        ' Without a product key there is nothing to link, so nothing is written.
        If DTO.PK_Produto = 0 Then Exit Sub
        ' Loading by the FK_Produto column yields an existing link when there is one, and a new
        ' record otherwise.
        Dim Familia As New DALContab.P_ProdutoFamilia(DALContab.P_ProdutoFamilia.Columns.FK_Produto, DTO.PK_Produto)
        Familia.FK_Familia = DTO.PK_Familia
        Familia.FK_Produto = DTO.PK_Produto
        Familia.Save(LogUtilizadorIP)
    End Sub

    ''' <summary>Verifica se o produto pode ser apagado</summary>
    ''' <param name="pkP"></param>
    ''' <returns>True/False</returns>
    Public Function CheckPodeApagarProduto(ByVal pkP As Integer) As Boolean
        ' A product with any encargo line cannot be deleted; this check runs first and
        ' short-circuits the second query.
        Dim DtEnc As DataTable = DALContab.DB.Select(DALContab.M_EncargoProduto.Columns.FK_Produto).
                                    From(DALContab.M_EncargoProduto.Schema).
                                    Where(DALContab.M_EncargoProduto.Columns.FK_Produto).IsEqualTo(pkP).
                                    ExecuteDataSet.Tables(0)
        If DtEnc.Rows.Count <> 0 Then Return False
        ' A product referenced by a needs-relation value row cannot be deleted either.
        Dim DtRel As DataTable = DALContab.DB.Select(DALContab.M_RelacaoNecessidadesValores.Columns.FK_Produto).
                                    From(DALContab.M_RelacaoNecessidadesValores.Schema).
                                    Where(DALContab.M_RelacaoNecessidadesValores.Columns.FK_Produto).IsEqualTo(pkP).
                                    ExecuteDataSet.Tables(0)
        If DtRel.Rows.Count <> 0 Then Return False
        ' True only when neither table references the product. CheckProdutoAssociado applies the
        ' same two checks with the opposite result.
        Return True
    End Function

    ''' <summary>
    ''' Returns False when an encargo line for this product belongs to an encargo issued to this
    ''' supplier, so the link is in use. Encargos with other suppliers do not block it.
    ''' </summary>
    Public Function CheckPodeApagarFornecedorDoProduto(ByVal pkProduto As Integer, ByVal pkFornecedor As Integer) As Boolean
        Dim DtEnc As DataTable = DALContab.DB.Select(DALContab.M_EncargoProduto.Columns.FK_Produto).
                                    From(DALContab.M_EncargoProduto.Schema).
                                    InnerJoin(DALContab.M_Encargo.PK_EncargoColumn, DALContab.M_EncargoProduto.FK_EncargoColumn).
                                    Where(DALContab.M_EncargoProduto.Columns.FK_Produto).IsEqualTo(pkProduto).
                                        And(DALContab.M_Encargo.Columns.FK_Fornecedor).IsEqualTo(pkFornecedor).
                                    ExecuteDataSet.Tables(0)
        If DtEnc.Rows.Count <> 0 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Removes the product row and then every family link of that product. Other rows that
    ''' reference the product are not touched here.
    ''' </summary>
    Public Sub DeleteProduto(ByVal idProduto As Integer, ByVal Utilizador As String, ByVal EnderecoIP As String)
        DALContab.P_Produto.Delete(idProduto)
        DALContab.P_ProdutoFamilia.Delete(DALContab.P_ProdutoFamilia.Columns.FK_Produto, idProduto)
    End Sub

    ''' <summary>
    ''' Maps key to supplier name for one product's suppliers. The keys are P_ProdutoFornecedor link
    ''' keys, read through the PK_Fornecedor alias, not supplier keys.
    ''' </summary>
    Public Function GetListaFornecedorProduto(ByVal pk_produto As Integer) As Dictionary(Of Integer, String)
        Dim selFornecedores As New Dictionary(Of Integer, String)

        Dim ds As DataSet = DALContab.DB.Select(
            DALContab.P_ProdutoFornecedor.Columns.PK_ProdutoFornecedor & " as PK_Fornecedor",
            DALContab.F_Fornecedor.Columns.Nome & " as NomeFornecedor"
        ).From(DALContab.F_Fornecedor.Schema).
            InnerJoin(DALContab.P_ProdutoFornecedor.FK_FornecedorColumn, DALContab.F_Fornecedor.PK_FornecedorColumn).
            Where(DALContab.P_ProdutoFornecedor.Columns.FK_Produto).IsEqualTo(pk_produto).
            ExecuteDataSet

        For Each row As DataRow In ds.Tables(0).Rows
            Dim PK As Integer = row.Try("PK_Fornecedor", 0)
            Dim NK As String = row.Try("NomeFornecedor", "")
            ' Indexer assignment instead of Add, so a repeated key overwrites rather than throws.
            selFornecedores(PK) = NK
        Next

        Return selFornecedores
    End Function

    ''' <summary>
    ''' Lists one product's supplier links with their per-supplier prices. A NULL price becomes 0.0.
    ''' </summary>
    Public Function GetListaFornecedoresDoProduto(ByVal pk_produto As Integer) As List(Of DALDTOs.DTOProdutoFornecedor)
        Dim LP As New List(Of DALDTOs.DTOProdutoFornecedor)

        Dim ds As DataSet = DALContab.DB.Select(
            DALContab.P_ProdutoFornecedor.Columns.PK_ProdutoFornecedor & " as PK_ProdutoFornecedor",
            DALContab.P_ProdutoFornecedor.Columns.PrecoVendaSemIva & " as PrecoVendaSemIva",
            DALContab.F_Fornecedor.Columns.PK_Fornecedor & " as FK_Fornecedor",
            DALContab.F_Fornecedor.Columns.Nome & " as NomeFornecedor",
            DALContab.P_ProdutoFornecedor.Columns.FK_Produto
        ).From(DALContab.P_ProdutoFornecedor.Schema).
            InnerJoin(DALContab.F_Fornecedor.PK_FornecedorColumn, DALContab.P_ProdutoFornecedor.FK_FornecedorColumn).
            Where(DALContab.P_ProdutoFornecedor.Columns.FK_Produto).IsEqualTo(pk_produto).
            ExecuteDataSet

        ' Rows come back in database order, since no OrderAsc is applied.
        For Each row As DataRow In ds.Tables(0).Rows
            Dim PKPF As Integer = row.Try("PK_ProdutoFornecedor", 0)
            Dim FKFornecedor As Integer = row.Try("FK_Fornecedor", 0)
            Dim NomeFornecedor As String = row.Try("NomeFornecedor", "")
            Dim Valor As Double = row.Try("PrecoVendaSemIva", 0.0)
            LP.Add(New DALDTOs.DTOProdutoFornecedor(PKPF, FKFornecedor, NomeFornecedor, Valor))
        Next

        Return LP
    End Function

    ''' <summary>
    ''' Returns the supplier of the first link found for the product. When the product has no link,
    ''' the value comes from an unsaved record instead of a stored row.
    ''' </summary>
    Public Function GetPKFornecedorProduto(ByVal pk_produto As Integer) As Integer
        Dim PF As New DALContab.P_ProdutoFornecedor(DALContab.P_ProdutoFornecedor.Columns.FK_Produto, pk_produto)
        Return PF.FK_Fornecedor
    End Function

    ''' <summary>
    ''' Deletes one supplier link. An audit entry is written first, because the record has to be
    ''' loaded while it still exists to name its supplier and product.
    ''' </summary>
    Public Sub DelFornecedorProduto(ByVal pk As Integer, ByVal UTilizadorLOG As String)
        ' For pk 0 the logging and the load are skipped, but the Delete call below still runs.
        If Not pk = 0 Then
            Dim PF As New DALContab.P_ProdutoFornecedor(pk)
            Dim UtilServ As New UtilService
            UtilServ.SaveRegistoLOG(Date.Now.Year, "DESASSOCIOU FORNECDOR DO PRODUTO", "Desassociou o PK:" & pk & " do FKFornedor:" & PF.FK_Fornecedor & " do FKProduto:" & PF.FK_Produto & "", Nothing, UTilizadorLOG)
        End If

        ' Called unconditionally, after logging when pk is non-zero.
        DALContab.P_ProdutoFornecedor.Delete(pk)
    End Sub

    ''' <summary>
    ''' Deletes one product-classification link by its own key, with no logging and no usage check.
    ''' </summary>
    Public Sub DelClEcProduto(ByVal pk As Integer)
        DALContab.P_ProdutoClEc.Delete(pk)
    End Sub

    ''' <summary>
    ''' Maps supplier key to name for suppliers whose Activo equals the flag, in database order.
    ''' </summary>
    Public Function GetListaFornecedorActivo(ByVal activo As Boolean) As Dictionary(Of Integer, String)
        Dim selFornecedores As New Dictionary(Of Integer, String)

        Dim ds As DataSet = DALContab.DB.Select(
            DALContab.F_Fornecedor.Columns.PK_Fornecedor & " as PK_Fornecedor",
            DALContab.F_Fornecedor.Columns.Nome & " as NomeFornecedor"
        ).From(DALContab.F_Fornecedor.Schema).
            Where(DALContab.F_Fornecedor.Columns.Activo).IsEqualTo(activo).
            ExecuteDataSet

        For Each row As DataRow In ds.Tables(0).Rows
            Dim PK As Integer = row.Try("PK_Fornecedor", 0)
            Dim NK As String = row.Try("NomeFornecedor", "")
            ' Indexer assignment keeps the last name seen for a key and never throws on
            ' duplicates.
            selFornecedores(PK) = NK
        Next

        Return selFornecedores
    End Function

    ''' <summary>
    ''' Replaces a product's supplier links with the given list. Each entry is inserted (link key 0)
    ''' or updated, and every other link of the product is then deleted. Passing the complete
    ''' desired list is therefore required.
    ''' </summary>
    Public Sub SaveFornecedoresProduto(ByVal pk_produto As Integer, ByVal lpkfornecedores As List(Of DALDTOs.DTOProdutoFornecedor), ByVal LogUtilizadorIP As String)
        Dim LPKsFornecCriadosOUAlterados As New List(Of Integer)
        ' Every entry is re-pointed to pk_produto, even if its link key belonged to another
        ' product.
        For Each pkf As DALDTOs.DTOProdutoFornecedor In lpkfornecedores
            Dim PF As New DALContab.P_ProdutoFornecedor(pkf.PK_ProdutoFornecedor)
            PF.FK_Produto = pk_produto
            PF.FK_Fornecedor = pkf.FK_Fornecedor
            PF.PrecoVendaSemIva = pkf.PrecoVenda_SemIva
            ' Save fills PF.PK_ProdutoFornecedor for inserted rows, so the kept-keys list includes
            ' the newly created links.
            PF.Save(LogUtilizadorIP)
            LPKsFornecCriadosOUAlterados.Add(PF.PK_ProdutoFornecedor)
        Next

        ' With an empty input list the -1 placeholder makes the NotIn match every link, so all of
        ' the product's supplier links are deleted.
        If LPKsFornecCriadosOUAlterados.Count = 0 Then LPKsFornecCriadosOUAlterados.Add(-1)

        'só apaga se os registos existirem
        Dim ds As DataSet = DALContab.DB.Select(DALContab.P_ProdutoFornecedor.Columns.PK_ProdutoFornecedor).
            From(DALContab.P_ProdutoFornecedor.Schema).
            Where(DALContab.P_ProdutoFornecedor.Columns.FK_Produto).IsEqualTo(pk_produto).
            And(DALContab.P_ProdutoFornecedor.Columns.PK_ProdutoFornecedor).NotIn(LPKsFornecCriadosOUAlterados).
            ExecuteDataSet
        ' Links are deleted one by one by key.
        For Each row As DataRow In ds.Tables(0).Rows
            DALContab.P_ProdutoFornecedor.Delete(CInt(row("PK_ProdutoFornecedor")))
        Next
    End Sub


    ''' <summary>
    ''' Adds one supplier link without touching the others, and does nothing when the product is
    ''' already linked to that supplier.
    ''' </summary>
    Public Sub SaveFornecedorProduto(ByVal pk_produto As Integer, P As DALDTOs.DTOProdutoFornecedor, ByVal LogUtilizadorIP As String)
        ' TOP 1 is enough, since only the existence of a link matters.
        Dim dt As DataTable = DALContab.DB.Select("TOP 1 " & DALContab.P_ProdutoFornecedor.Columns.PK_ProdutoFornecedor).
            From(DALContab.P_ProdutoFornecedor.Schema).
            Where(DALContab.P_ProdutoFornecedor.Columns.FK_Produto).IsEqualTo(pk_produto).
            And(DALContab.P_ProdutoFornecedor.Columns.FK_Fornecedor).IsEqualTo(P.FK_Fornecedor).
            ExecuteDataSet.Tables(0)

        'já existe/jesta associado ao produto
        If dt.Rows.Count > 0 Then Exit Sub

        ' A non-zero P.PK_ProdutoFornecedor updates that link row; 0 inserts a new one.
        Dim PF As New DALContab.P_ProdutoFornecedor(P.PK_ProdutoFornecedor)
        PF.FK_Produto = pk_produto
        PF.FK_Fornecedor = P.FK_Fornecedor
        PF.PrecoVendaSemIva = P.PrecoVenda_SemIva
        PF.Save(LogUtilizadorIP)

    End Sub


    ''' <summary>
    ''' Sets a product's family: the key of the existing family row is looked up first, then that
    ''' row, or a new one when none exists, is saved with the new family.
    ''' </summary>
    Public Sub SaveProdutoFamilia(ByVal pk_produto As Integer, ByVal pk_familia As Integer, ByVal LogUtilizadorIP As String)
        Dim pk As Integer = 0
        ' ExecuteSingle returns Nothing when the product has no family row, which leaves pk at 0
        ' and makes the save an insert.
        Dim PF As DALContab.P_ProdutoFamilia = DALContab.DB.Select().
                                                   From(DALContab.P_ProdutoFamilia.Schema).
                                                   Where(DALContab.P_ProdutoFamilia.Columns.FK_Produto).IsEqualTo(pk_produto).
                                                   ExecuteSingle(Of DALContab.P_ProdutoFamilia)
        If (PF IsNot Nothing) Then pk = PF.PK_ProdutoFamilia

        ' Loading by key 0 produces a new record.
        Dim pf2 As New DALContab.P_ProdutoFamilia(pk)
        pf2.FK_Produto = pk_produto
        pf2.FK_Familia = pk_familia

        pf2.Save(LogUtilizadorIP)
    End Sub

    ''' <summary>
    ''' Inserts or updates the given classification links in one batch. Links not in the list are
    ''' left in place, unlike SaveFornecedoresProduto.
    ''' </summary>
    Public Sub SaveClECProduto(lCE As List(Of DALDTOs.DTORelacaoProdutoClassEc), pkp As Integer, ByVal UtilizadorLOG As String)
        Dim lPCEs As New DALContab.P_ProdutoClEcCollection
        For Each clec As DALDTOs.DTORelacaoProdutoClassEc In lCE
            ' Each link's key decides insert or update, and its own FK_Produto is used, not the
            ' pkp argument.
            Dim pc As New DALContab.P_ProdutoClEc(clec.PK_ProdutoClEc)
            pc.FK_Produto = clec.FK_Produto
            pc.FK_Classificacao_Economica = clec.FK_Classificacao_Economica
            lPCEs.Add(pc)
        Next
        ' BatchSave writes all collected records together with the same user tag.
        lPCEs.BatchSave(UtilizadorLOG)
    End Sub

#End Region


#Region "Encargos"

    ''' <summary> Retorna o preço unitário (Preço / Quantidade) do produto da última compra realizada</summary>
    ''' <returns><c>0</c>, se não exisitir nenhuma compra com o idProduto passado</returns>
    Public Function GetUltimoPrecoUnitarioProduto(ByVal IDProduto As Integer) As Double
        ' The return value starts at 0.0, so a product with no encargo lines yields 0.
        GetUltimoPrecoUnitarioProduto = 0.0
        ' Lines are ordered by commitment date and then number, both newest first, so the first
        ' row is the latest purchase.
        Dim DS As DataSet = DALContab.DB.Select(
            DALContab.M_EncargoProduto.Columns.QuantidadeRequisitada,
            DALContab.M_EncargoProduto.Columns.PrecoSemIva,
            DALContab.D_IVA.Columns.IVA
        ).From(DALContab.M_EncargoProduto.Schema).
            InnerJoin(DALContab.M_Encargo.PK_EncargoColumn, DALContab.M_EncargoProduto.FK_EncargoColumn).
            LeftOuterJoin(DALContab.D_IVA.PK_IVAColumn, DALContab.M_EncargoProduto.FK_IvaColumn).
            Where(DALContab.M_EncargoProduto.Columns.FK_Produto).IsEqualTo(IDProduto).
            OrderDesc(DALContab.M_Encargo.Columns.DataCompromisso).
            OrderDesc(DALContab.M_Encargo.Columns.NumeroCompromisso).
            ExecuteDataSet
        ' Only the first row is used. The IVA column is read but does not enter the result.
        If DS.Tables(0).Rows.Count <> 0 Then
            Dim Qnt As Double = 0.0
            Dim Val As Double = 0.0
            Dim iva As Double = 0.0
            Dim Vnt As Double = 0.0
            Qnt = DS.Tables(0).Rows(0).Try(DALContab.M_EncargoProduto.Columns.QuantidadeRequisitada, 0.0)
            Val = DS.Tables(0).Rows(0).Try(DALContab.M_EncargoProduto.Columns.PrecoSemIva, 0.0)
            iva = DS.Tables(0).Rows(0).Try(DALContab.D_IVA.Columns.IVA, 0.0)
            ' The unit price is the line price divided by the requested quantity. A zero quantity
            ' falls back to the line price: PrecoSemIva 12 with quantity 4 gives 3, while quantity
            ' 0 gives 12.
            If Not Qnt = 0 Then
                Vnt = UtilService.Arredonda(Val / Qnt, 2)
            Else
                Vnt = Val
            End If
            ' The value is passed through Arredonda with 2 once more on the way out.
            GetUltimoPrecoUnitarioProduto = UtilService.Arredonda(Vnt, 2)
        End If
    End Function

    ''' <summary>
    ''' Batch form of GetUltimoPrecoUnitarioProduto: it returns a price for every distinct requested
    ''' key, with 0.0 for products that have no encargo lines.
    ''' </summary>
    Public Function GetUltimoPrecoUnitarioProdutos(ByVal IdsProdutos As IEnumerable(Of Integer)) As Dictionary(Of Integer, Double)
        Dim dic As New Dictionary(Of Integer, Double)
        ' Nothing or an empty sequence returns an empty dictionary without a query.
        If IdsProdutos Is Nothing OrElse IdsProdutos.Count = 0 Then Return dic

        Dim Tbl As New DataTable
        ' Duplicates are removed first, so chunks do not repeat keys and the zero-fill step does
        ' not assign a key twice.
        IdsProdutos = IdsProdutos.Distinct

        Dim IdsProdutos2 As IEnumerable(Of Integer)
        ' Keys are sent in slices of 2000, each slice merged into one DataTable. Each product's
        ' rows come from a single slice, still ordered newest date first within it.
        For i As Integer = 0 To IdsProdutos.Count - 1 Step 2000
            IdsProdutos2 = IdsProdutos.Skip(i).Take(2000)
            ' DISTINCT over the selected columns removes identical lines; lines on the same date
            ' are ordered only by DataCompromisso here, not by commitment number.
            Tbl.Merge(DALContab.DB.Select(
                "DISTINCT " & DALContab.M_EncargoProduto.Columns.FK_Produto,
                DALContab.M_EncargoProduto.Columns.QuantidadeRequisitada,
                DALContab.M_EncargoProduto.Columns.PrecoSemIva,
                DALContab.D_IVA.Columns.IVA,
                DALContab.M_Encargo.Columns.DataCompromisso
            ).From(DALContab.M_EncargoProduto.Schema).
                InnerJoin(DALContab.M_Encargo.PK_EncargoColumn, DALContab.M_EncargoProduto.FK_EncargoColumn).
                LeftOuterJoin(DALContab.D_IVA.PK_IVAColumn, DALContab.M_EncargoProduto.FK_IvaColumn).
                Where(DALContab.M_EncargoProduto.Columns.FK_Produto).In(IdsProdutos2).
                OrderDesc(DALContab.M_Encargo.Columns.DataCompromisso).
                ExecuteDataSet.Tables(0)
            )
        Next

        Dim PkProd As Integer
        Dim Qnt, Val, iva, Vnt As Double
        ' The first row seen for a product is its latest purchase; later rows for the same key are
        ' skipped.
        For Each Dr As DataRow In Tbl.Rows
            PkProd = Dr.Try(DALContab.M_EncargoProduto.Columns.FK_Produto, 0)

            If dic.ContainsKey(PkProd) Then Continue For
            Qnt = Dr.Try(DALContab.M_EncargoProduto.Columns.QuantidadeRequisitada, 0.0)
            Val = Dr.Try(DALContab.M_EncargoProduto.Columns.PrecoSemIva, 0.0)
            iva = Dr.Try(DALContab.D_IVA.Columns.IVA, 0.0)
            ' Same rule as the single-product method: PrecoSemIva 10 with quantity 4 gives 2.5;
            ' quantity 0 keeps 10.
            If Not Qnt = 0 Then
                Vnt = UtilService.Arredonda(Val / Qnt, 2)
            Else
                Vnt = Val
            End If

            dic(PkProd) = UtilService.Arredonda(Vnt, 2)
        Next

        ' Requested products with no purchase row are added with 0.0, so the dictionary has a key
        ' for every distinct input.
        For Each k In IdsProdutos.Except(dic.Keys)
            dic(k) = 0.0
        Next

        Return dic
    End Function
#End Region

#Region "IVA"

    ''' <summary>
    ''' Retorna o IVA de um produto apartir do PK do produto
    ''' </summary>
    ''' <param name="IDProduto">PK do produto</param>
    ''' <returns>se não encontrada PK IVA = 0; valor PK IVA associado ao produto</returns>
    Public Function GetFKIvaProduto(ByVal IDProduto As Integer) As Integer
        ' A missing product also gives 0, because a new record has no IVA value.
        Dim Produto As New DALContab.P_Produto(IDProduto)
        ' FK_IVAHasValue distinguishes a NULL IVA from a stored key.
        If Produto.FK_IVAHasValue Then
            Return Produto.FK_IVA
        End If
        Return 0
    End Function

#End Region

#Region "Produto - exportação para Excel"

    ''' <summary>
    ''' Preenche a dataTable com os dados para o ficheiro de excel
    ''' </summary>
    ''' <returns>DataTable com as colunas ["Nome Produto", "Valor Iva", "NIF Fornecedor", "Classif. Económica", "Conta"], "Conta" só para anos anteriores a 2018</returns>
    Public Function GeraFicheiroExcelProdutos(ByVal Ano As Integer) As DataTable
        ' Builds an in-memory table for an Excel export: one row per combination of active
        ' product, supplier and classification in use in the year. Products without a supplier
        ' link are dropped by the inner joins.
        Dim DTExcel As New DataTable
        DTExcel.Columns.Add("Nome Produto", GetType(String))
        DTExcel.Columns.Add("Valor Iva", GetType(String))
        DTExcel.Columns.Add("NIF Fornecedor", GetType(String))
        DTExcel.Columns.Add("Classif. Económica", GetType(String))
        ' Years before 2018 get a fifth "Conta" column; the row-adding branch below must match
        ' this column count.
        If Ano < 2018 Then
            DTExcel.Columns.Add("Conta", GetType(String))
        End If
        ' AcceptChanges after the schema setup, and again after filling, leaves the rows unmarked
        ' as added.
        DTExcel.AcceptChanges()

        Dim Sql As String
        ' The hand-written joins nest ON clauses. P_Produto, its suppliers and IVA form the core,
        ' classifications and POC accounts hang off it, and the WHERE then keeps only rows with a
        ' classification year row matching @Ano.
        Sql = "SELECT P_Produto.Nome, D_ClassificacaoEconomica.Classif1, D_ClassificacaoEconomica.Classif2, D_ClassificacaoEconomica.Classif3, "
        Sql &= "D_ClassificacaoEconomica.Classificacao, D_IVA.IVA, D_ClassificacaoEconomica.Alinea, D_ClassificacaoEconomica.SubAlinea, F_Fornecedor.NIF, D_ContasPOC.CodigoConta "
        Sql &= "FROM P_ProdutoClEc LEFT OUTER JOIN "
        Sql &= "D_ClassificacaoEcAnoEc INNER JOIN "
        Sql &= "D_ClassificacaoEconomica ON D_ClassificacaoEcAnoEc.FK_Classificacao_Economica = D_ClassificacaoEconomica.PK_ClassificacaoEconomica ON "
        Sql &= "P_ProdutoClEc.FK_Classificacao_Economica = D_ClassificacaoEconomica.PK_ClassificacaoEconomica RIGHT OUTER JOIN "
        Sql &= "F_Fornecedor INNER JOIN "
        Sql &= "P_ProdutoFornecedor INNER JOIN "
        Sql &= "P_Produto ON P_ProdutoFornecedor.FK_Produto = P_Produto.PK_Produto ON F_Fornecedor.PK_Fornecedor = P_ProdutoFornecedor.FK_Fornecedor LEFT OUTER JOIN "
        Sql &= "D_IVA ON P_Produto.FK_IVA = D_IVA.PK_IVA LEFT OUTER JOIN "
        Sql &= "P_ProdutoContasPOC LEFT OUTER JOIN "
        Sql &= "D_ContasPOC ON P_ProdutoContasPOC.FK_ContaPOC = D_ContasPOC.PK_ContaPOC ON P_Produto.PK_Produto = P_ProdutoContasPOC.FK_Produto ON "
        Sql &= "P_ProdutoClEc.FK_Produto = P_Produto.PK_Produto "
        ' The conditions on D_ClassificacaoEconomica and D_ClassificacaoEcAnoEc in the WHERE
        ' remove rows where those outer joins found nothing, so only classified products are
        ' exported.
        Sql &= "WHERE (D_ClassificacaoEconomica.Classificacao <> '') AND (P_Produto.Ativo <> 0) AND (D_ClassificacaoEcAnoEc.AnoEconomico = @Ano) AND (D_ClassificacaoEcAnoEc.EmUso <> 0) "
        Sql &= "ORDER BY P_Produto.Nome"

        Dim Dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MilaLia.Core.SQL.Parameter("Ano", Ano))
        For Each DrProd As DataRow In Dt.Rows
            Dim CL1 As String = DrProd.Try("Classif1", "")
            Dim CL2 As String = DrProd.Try("Classif2", "")
            Dim CL3 As String = DrProd.Try("Classif3", "")
            Dim CLa As String = DrProd.Try("Alinea", "")
            Dim CLs As String = DrProd.Try("SubAlinea", "")

            ' Builds the dotted classification text. With Classif1 "02", Classif2 "01", Classif3
            ' "121", Alinea "01" and SubAlinea "02", it gives "02.01.120102".
            Dim CCl As String = CL1 & "." & CL2 & "."
            ' A third part longer than two characters is cut to two only when an Alinea is
            ' present. With Alinea blank, "121" is kept whole, giving "02.01.121".
            If Len(CL3) > 2 Then
                If Not Trim(CLa) = "" Then
                    CCl &= Left(CL3, 2) & CLa & CLs
                Else
                    CCl &= CL3 & CLa & CLs
                End If
            Else
                CCl &= CL3 & CLa & CLs
            End If

            ' The branch must mirror the column setup: four values from 2018 on, five with
            ' CodigoConta before that.
            If Ano >= 2018 Then
                DTExcel.Rows.Add(DrProd.Try("Nome", ""), DrProd.Try("Iva", 0.0), DrProd.Try("NIF", ""), CCl)
            Else
                DTExcel.Rows.Add(DrProd.Try("Nome", ""), DrProd.Try("Iva", 0.0), DrProd.Try("NIF", ""), CCl, DrProd.Try("CodigoConta", ""))
            End If

        Next
        DTExcel.AcceptChanges()

        Return DTExcel
    End Function

#End Region

#Region "Produtos - Saída de Produtos"

    ''' <summary>
    ''' Lists a school's exit recipients, ordered by name, optionally without inactive ones.
    ''' Filtering happens in memory after one query.
    ''' </summary>
    Public Function GetDestinatariosParaSaidaProdutos(ByVal IDEscola As Integer, ByVal SoAtivos As Boolean) As List(Of DALDTOs.DTODestinatarioSaida)
        Dim sel As New List(Of DALDTOs.DTODestinatarioSaida)
        Dim Ds As DataSet = DALContab.DB.Select().
            From(DALContab.D_DestinatarioSaida.Schema).
            Where(DALContab.D_DestinatarioSaida.Columns.FK_Escola).IsEqualTo(IDEscola).
            OrderAsc(DALContab.D_DestinatarioSaida.Columns.Destinatario).
            ExecuteDataSet
        For Each R As DataRow In Ds.Tables(0).Rows
            Dim PK As Integer = R.Try("PK_DestinatarioSaida", 0)
            Dim Nome As String = R.Try("Destinatario", "")
            Dim Ativo As Boolean = R.Try("Ativo", False)
            ' A NULL Ativo reads as False, so such recipients are dropped when SoAtivos is True.
            If SoAtivos And Not Ativo Then Continue For
            sel.Add(New DALDTOs.DTODestinatarioSaida(PK, Nome, Ativo))
        Next
        Return sel
    End Function

    ''' <summary> Verifica se já existe um destinatario com este nome </summary>
    Public Function CheckNomeDestinatarioJaexiste(ByVal IDEscola As Integer, ByVal PK As Integer, Nome As String) As Boolean
        ' True when another recipient of the same school, excluding PK, already has exactly this
        ' name. The excluded key lets an edited record keep its own name.
        Dim sel As New List(Of DALDTOs.DTODestinatarioSaida)
        Dim Ds As DataSet = DALContab.DB.Select().
            From(DALContab.D_DestinatarioSaida.Schema).
            Where(DALContab.D_DestinatarioSaida.Columns.FK_Escola).IsEqualTo(IDEscola).
            And(DALContab.D_DestinatarioSaida.Columns.PK_DestinatarioSaida).IsNotEqualTo(PK).
            And(DALContab.D_DestinatarioSaida.Columns.Destinatario).IsEqualTo(Nome).
            OrderAsc(DALContab.D_DestinatarioSaida.Columns.Destinatario).
            ExecuteDataSet
        Return (Ds.Tables(0).Rows.Count > 0)
    End Function

    ''' <summary>
    ''' Saves each recipient in the list in turn; each save is independent, so a failure part way
    ''' leaves earlier ones saved.
    ''' </summary>
    Public Sub SaveDestinatarioSaida(ByVal IDEscola As Integer, ByVal L As List(Of DALDTOs.DTODestinatarioSaida), LogUtilizador As String)
        For Each P As DALDTOs.DTODestinatarioSaida In L
            SaveDestinatarioSaida(P._PKDestinatario, IDEscola, P._NomeDestinatario, P._Ativo, LogUtilizador)
        Next
    End Sub

    ''' <summary>
    ''' PK 0 inserts a new recipient; the method returns the key filled by Save.
    ''' </summary>
    Public Function SaveDestinatarioSaida(ByVal PK As Integer, ByVal IDEscola As Integer, ByVal Nome As String, Ativo As Boolean, LogUtilizador As String) As Integer
        Dim Destinatario As New DALContab.D_DestinatarioSaida(PK)
        Destinatario.FK_Escola = IDEscola
        Destinatario.Destinatario = Nome
        Destinatario.Ativo = Ativo
        Destinatario.Save(LogUtilizador)
        Return Destinatario.PK_DestinatarioSaida
    End Function

    ''' <summary>
    ''' Loads the recipient before deleting it so its name can be written to the audit log.
    ''' </summary>
    Public Sub DeleteDestinatarioSaida(ByVal PK As Integer, AnoEconomico As Integer, LogUtilizador As String)
        Dim USV As New UtilService
        Dim Rec As New DALContab.D_DestinatarioSaida(PK)
        USV.SaveRegistoLOG(AnoEconomico, "APAGOU DESTINATARIO SAÍDA", "Apagou o Registo PK:" & PK & " Destinatario:" & Rec.Destinatario & "", Nothing, LogUtilizador)
        DALContab.D_DestinatarioSaida.Delete(PK)
    End Sub

    ''' <summary>
    ''' A recipient can be deleted only when no product exit and no needs-relation row reference it.
    ''' Each lookup loads the first row matching the FK column, and IsNew means none was found.
    ''' </summary>
    Public Function CheckPodeApagarDestinatario(ByVal PKDest As Integer) As Boolean
        Dim R1 As New DALContab.P_ProdutoSaida(DALContab.P_ProdutoSaida.Columns.FK_Destinatario, PKDest)
        If R1.IsNew Then
            Dim R2 As New DALContab.M_RelacaoNecessidades(DALContab.M_RelacaoNecessidades.Columns.FK_DestinatarioSaida, PKDest)
            If R2.IsNew Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Logs and deletes one product exit. Key 0 is ignored.
    ''' </summary>
    Public Sub DeleteSaidaProduto(ByVal IDPRodutoSaida As Integer, ByVal AnoEconomico As Integer, ByVal UtilizadorLog As String)
        If IDPRodutoSaida = 0 Then Exit Sub

        Dim USV As New UtilService
        ' The record is read before deletion to log its product, date, quantity and recipient;
        ' after Delete those values would be gone.
        Dim Rec As New DALContab.P_ProdutoSaida(IDPRodutoSaida)
        USV.SaveRegistoLOG(AnoEconomico, "APAGOU SAÍDA DE PRODUTOS", "Apagou o Registo PK:" & Rec.PK_ProdutoSaida _
                           & ", FKProduto:" & Rec.FK_Produto _
                           & ", Data:" & Rec.DataSaida.ToShortDateString _
                           & ", Qt:" & Rec.Quantidade _
                           & ", FKDestinatario:" & Rec.FK_Destinatario _
                           & "", Nothing, UtilizadorLog)
        DALContab.P_ProdutoSaida.Delete(IDPRodutoSaida)
    End Sub

    ''' <summary>
    ''' Inserts or updates one product exit; DTO._PKSaidaProduto 0 means insert. The new or existing
    ''' key is returned.
    ''' </summary>
    Public Function SaveSaidaProduto(ByVal IDEscola As Integer, DTO As DALDTOs.DTOSaidaProduto, ByVal UtilizadorLOG As String) As Integer
        Dim SaidaProd As New DALContab.P_ProdutoSaida(DTO._PKSaidaProduto)
        SaidaProd.FK_Produto = DTO._FKProduto
        ' Only the date part is stored, so the year filter and ordering in GetSaidasProduto are
        ' not affected by times of day.
        SaidaProd.DataSaida = DTO._DataSaida.Date
        SaidaProd.Quantidade = DTO._QuantidadeSaida
        SaidaProd.FK_Destinatario = DTO._FKDestinatario
        SaidaProd.TipoSaida = DTO._TipoSaida
        SaidaProd.Fk_ExistenciasValor = DTO._FkExistenciaValor
        SaidaProd.Fk_RelacaoNec = DTO._FkRelacaoNec
        SaidaProd.Conta = DTO._Conta
        SaidaProd.Fk_RelacaoNecValor = DTO._FkRelNecValor
        SaidaProd.Save(UtilizadorLOG)
        Return SaidaProd.PK_ProdutoSaida
    End Function

    ''' <summary>
    ''' Lists one product's exits within a calendar year, ordered by date, with the recipient name
    ''' from the joined table.
    ''' </summary>
    Public Function GetSaidasProduto(ByVal FKProduto As Integer, AnoEconomico As Integer) As List(Of DALDTOs.DTOSaidaProduto)
        Dim sel As New List(Of DALDTOs.DTOSaidaProduto)
        Dim sql As String = "SELECT * "
        sql &= "FROM " & DALContab.Tables.P_ProdutoSaida & " "
        sql &= "LEFT OUTER JOIN " & DALContab.Tables.D_DestinatarioSaida & " ON " & DALContab.D_DestinatarioSaida.PK_DestinatarioSaidaColumn.QualifiedName & " = " & DALContab.P_ProdutoSaida.FK_DestinatarioColumn.QualifiedName & " "
        ' YEAR() on DataSaida selects the calendar year, e.g. AnoEconomico 2024 keeps exits dated
        ' 1 January to 31 December 2024.
        sql &= "WHERE (" & DALContab.P_ProdutoSaida.FK_ProdutoColumn.QualifiedName & " = @FKProduto) AND (YEAR(" & DALContab.P_ProdutoSaida.DataSaidaColumn.QualifiedName & ") = @AnoEconomico) "
        ' Rows with a negative Fk_RelacaoNec or Fk_ExistenciasValor are excluded; NULLs count as 0
        ' and are kept.
        sql &= "AND ISNULL(" & DALContab.P_ProdutoSaida.Fk_RelacaoNecColumn.QualifiedName & ",0) >= 0 "
        sql &= "AND ISNULL(" & DALContab.P_ProdutoSaida.Fk_ExistenciasValorColumn.QualifiedName & ",0) >= 0 "
        sql &= "ORDER BY " & DALContab.P_ProdutoSaida.DataSaidaColumn.QualifiedName
        Dim DT As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sql, MilaLia.Core.SQL.Parameter("FKProduto", FKProduto), MilaLia.Core.SQL.Parameter("AnoEconomico", AnoEconomico))
        For Each row As DataRow In DT.Rows
            Dim PK, IDDest, FkreleNec, FkExistVal, FkRelNecValor As Integer
            Dim Data As Date
            Dim Qtd As Double
            Dim NomeDest, TipoSaida, Conta As String
            PK = row.Try("PK_ProdutoSaida", 0)
            ' A NULL date falls back to 1 January 1900.
            Data = row.Try("DataSaida", #1/1/1900#)
            Qtd = row.Try("Quantidade", 0.0)
            IDDest = row.Try("FK_destinatario", 0)
            NomeDest = row.Try("Destinatario", "")
            TipoSaida = row.Try(DALContab.P_ProdutoSaida.Columns.TipoSaida, "")
            FkreleNec = row.Try(DALContab.P_ProdutoSaida.Columns.Fk_RelacaoNec, 0)
            FkExistVal = row.Try(DALContab.P_ProdutoSaida.Columns.Fk_ExistenciasValor, 0)
            Conta = row.Try(DALContab.P_ProdutoSaida.Columns.Conta, "")
            FkRelNecValor = row.Try(DALContab.P_ProdutoSaida.Columns.Fk_RelacaoNecValor, 0)
            ' The product key is taken from the argument, since every row matched it.
            sel.Add(New DALDTOs.DTOSaidaProduto(PK, FKProduto, Data.Date, Qtd, IDDest, NomeDest, TipoSaida, FkreleNec, FkExistVal, Conta, FkRelNecValor))
        Next
        Return sel
    End Function

    ''' <summary>
    ''' Returns product exits keyed by their own key for the requested keys, applying the same
    ''' negative-reference exclusion as GetSaidasProduto.
    ''' </summary>
    Public Function GetDcProdutoSaida(ByVal LstPkProdutoSaida As List(Of Integer)) As Dictionary(Of Integer, DALDTOs.DTOSaidaProduto)
        Dim Res As New Dictionary(Of Integer, DALDTOs.DTOSaidaProduto)
        ' An empty list returns an empty dictionary without a query.
        If LstPkProdutoSaida.Count = 0 Then Return Res

        ' All P_ProdutoSaida columns plus the recipient name are selected; the left join keeps
        ' exits whose recipient is missing.
        Dim SQL As String = DALContab.DB.Select(DALContab.Tables.P_ProdutoSaida & ".*", DALContab.D_DestinatarioSaida.DestinatarioColumn.QualifiedName).
                            From(DALContab.P_ProdutoSaida.Schema).
                            LeftOuterJoin(DALContab.D_DestinatarioSaida.PK_DestinatarioSaidaColumn,
                                          DALContab.P_ProdutoSaida.FK_DestinatarioColumn).
                            BuildSqlStatement
        SQL &= "WHERE " & DALContab.P_ProdutoSaida.Columns.PK_ProdutoSaida & " IN " & UtilService.BuildIN(LstPkProdutoSaida, "") & " "
        SQL &= "AND ISNULL(" & DALContab.P_ProdutoSaida.Fk_RelacaoNecColumn.QualifiedName & ",0) >= 0 "
        SQL &= "AND ISNULL(" & DALContab.P_ProdutoSaida.Fk_ExistenciasValorColumn.QualifiedName & ",0) >= 0 "
        Dim Dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.EmptyParam)
        For Each Dr As DataRow In Dt.Rows
            Dim PKP As Integer = Dr.Try(DALContab.P_ProdutoSaida.Columns.PK_ProdutoSaida, 0)
            Dim FkProd As Integer = Dr.Try(DALContab.P_ProdutoSaida.Columns.FK_Produto, 0)
            Dim DtP As Date = Dr.Try(DALContab.P_ProdutoSaida.Columns.DataSaida, #1/1/1900#)
            Dim Quant As Double = Dr.Try(DALContab.P_ProdutoSaida.Columns.Quantidade, 0.0)
            Dim ifkdest As Integer = Dr.Try(DALContab.P_ProdutoSaida.Columns.FK_Destinatario, 0)
            Dim cDest As String = Dr.Try(DALContab.D_DestinatarioSaida.Columns.Destinatario, "")
            ' A NULL TipoSaida reads as "N" here, whereas GetSaidasProduto falls back to "".
            Dim Tps As String = Dr.Try(DALContab.P_ProdutoSaida.Columns.TipoSaida, "N")
            Dim FkreleNec As Integer = Dr.Try(DALContab.P_ProdutoSaida.Columns.Fk_RelacaoNec, 0)
            Dim FkExistVal As Integer = Dr.Try(DALContab.P_ProdutoSaida.Columns.Fk_ExistenciasValor, 0)
            Dim ConTa As String = Dr.Try(DALContab.P_ProdutoSaida.Columns.Conta, "")
            Dim FkrNVv As Integer = Dr.Try(DALContab.P_ProdutoSaida.Columns.Fk_RelacaoNecValor, 0)
            ' The first row per key is kept; a repeated key is skipped rather than making Add
            ' throw.
            If Not Res.ContainsKey(PKP) Then
                Dim d As New DALDTOs.DTOSaidaProduto(PKP, FkProd, DtP, Quant, ifkdest, cDest, Tps, FkreleNec, FkExistVal, ConTa, FkrNVv)
                Res.Add(PKP, d)
            End If
        Next
        Return Res
    End Function

    ''' <summary>
    ''' Imports one spreadsheet row: it finds or creates the product by name, then adds the
    ''' supplier, classification and POC account links that are missing. It returns 1 when anything
    ''' was created or linked, otherwise 0.
    ''' </summary>
    Public Function ImportaFichaProduto(ByVal NomeProduto As String, ByVal ValorIVA As Double, ByVal NIFFornecedor As String, ByVal ClassifEcon As String, ByVal ContaPOC As String, ByVal UtilizadorLOG As String, Ano As Integer) As Integer
        'retorna 0 caso nao emportou nada, 1 caso importou algo de novo
        Dim ret As Integer = 0

        'verificar se produto é novo ou ja existe, caso exista, verifica-se de os restantes codigos estao associados
        'ja associados
        Dim PkiProduto As Integer = 0
        Dim FkiIva As Integer = 0
        Dim Dt As New DataTable
        Dim Sql As String = "select " & DALContab.P_Produto.PK_ProdutoColumn.QualifiedName & " "
        Sql &= "from " & DALContab.Tables.P_Produto & " "
        ' Names are compared in upper case on both sides, so "papel" matches a stored "Papel".
        ' Unlike the other name lookups, there is no school or internal-code filter.
        Sql &= "where upper(" & DALContab.P_Produto.NomeColumn.QualifiedName & ") = @NomeProduto "
        Sql &= "group by " & DALContab.P_Produto.PK_ProdutoColumn.QualifiedName
        Dt = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Sql, MilaLia.Core.SQL.Parameter("NomeProduto", UCase(NomeProduto)))
        If Dt.Rows.Count > 0 Then PkiProduto = Dt.Rows(0).Try("PK_Produto", 0)
        ' A new product is created in school 1 with the IVA key that IvaService finds for
        ' ValorIVA, active, with no family, through the same SaveProduto used for edits.
        If PkiProduto = 0 Then
            '2.obter IDIVA
            FkiIva = (New IvaService).GetPKIva_PeloValor(ValorIVA)

            'cria produto
            Dim PDTO As New DALDTOs.DTOProdutoFamiliaFornecedores(0, NomeProduto, FkiIva, "", True, 0, "", Nothing, "", "", Nothing)
            ' The new key feeds every following step, so the links below attach to the created
            ' product.
            PkiProduto = SaveProduto(PDTO, 1, UtilizadorLOG)
            ret = 1
        End If

        ' The supplier is looked up by NIF in school 1; an unknown NIF adds nothing.
        If Not NIFFornecedor = "" Then
            Dim PkiForn As Integer = (New FornecedorService).GetPKFornecedor(1, NIFFornecedor)
            If Not PkiForn = 0 Then
                ' The full current supplier list is loaded and extended rather than replaced,
                ' because SaveFornecedoresProduto deletes any link left out of the list.
                Dim LForn As List(Of DALDTOs.DTOProdutoFornecedor) = GetListaFornecedoresDoProduto(PkiProduto)
                If Not LForn.Exists(Function(x) x.FK_Fornecedor = PkiForn) Then
                    LForn.Add(New DALDTOs.DTOProdutoFornecedor(0, PkiForn, "", 0))
                    SaveFornecedoresProduto(PkiProduto, LForn, UtilizadorLOG)
                    ret = 1
                End If
            End If
        End If

        If Not ClassifEcon = "" Then
            Dim FkiClEc As Integer = 0
            ' Codes longer than 8 characters are split into parts and resolved among
            ' classifications in use; shorter ones are passed whole to
            ' GetPKClassificacaoEconomica.
            If ClassifEcon.Length > 8 Then
                Dim CCl1, CCl2, CCl3, CCla, CClsa As String
                CCl1 = "" : CCl2 = "" : CCl3 = "" : CCla = "" : CClsa = ""
                'pode ser por - ' . ' -
                If ClassifEcon.Contains(".") Then
                    ' With dots, the third segment carries the last part, Alinea and SubAlinea.
                    ' "02.01.0201" gives "02", "01", "02", Alinea "02" and SubAlinea "01".
                    Dim spll() As String = Split(ClassifEcon, ".")
                    If UBound(spll) >= 0 Then
                        CCl1 = spll(0)
                        If UBound(spll) >= 1 Then CCl2 = spll(1)
                        If UBound(spll) >= 2 Then
                            Dim CL3 As String = spll(2)
                            CCl3 = Left(CL3, 2)
                            CCla = Left(Right(CL3, 4), 2)
                            CClsa = Right(CL3, 2)
                            ' When the Alinea slice does not start with "0", the third part is
                            ' taken as three characters. "02.01.12101" gives third part "121",
                            ' Alinea "21" and SubAlinea "01".
                            If Not CCla.StartsWith("0") Then
                                CCl3 = Left(CL3, 3) 'estamos em presença de um o 3º bloco a 2 dígitos e o alinea
                            End If
                        End If
                    End If
                Else
                    ' Without dots, fixed positions are used. "0201020101" gives "02", "01", "02",
                    ' Alinea "01" and SubAlinea "01", where Alinea is the first two of the last
                    ' four characters.
                    CCl1 = Left(ClassifEcon, 2)
                    CCl2 = Mid(ClassifEcon, 3, 2)
                    CCl3 = Mid(ClassifEcon, 5, 2)
                    CCla = Left(Right(ClassifEcon, 4), 2)
                    CClsa = Right(ClassifEcon, 2)
                    If Not CCla.StartsWith("0") Then
                        CCl3 = Mid(ClassifEcon, 5, 3) 'estamos em presença de um o 3º bloco a 2 dígitos e o alinea
                    End If
                End If
                FkiClEc = (New ClassificacaoEconomicaService).GetPKClassificacaoEconomicaEmUso(CCl1, CCl2, CCl3, CCla, CClsa)
            Else
                FkiClEc = (New ClassificacaoEconomicaService).GetPKClassificacaoEconomica(ClassifEcon)
            End If
            If Not FkiClEc = 0 Then
                ' The year-free overload returns all current links, and the new one is appended
                ' only when absent.
                Dim LstClEc As List(Of DALDTOs.DTORelacaoProdutoClassEc) = GetClEcProduto(PkiProduto)
                If Not LstClEc.Exists(Function(x) x.FK_Classificacao_Economica = FkiClEc) Then
                    LstClEc.Add(New DALDTOs.DTORelacaoProdutoClassEc(0, PkiProduto, FkiClEc, "", "", "", "", False))
                    ' SaveClECProduto saves every entry in the list; existing links keep their
                    ' keys, so they are updated in place and only the new one is inserted.
                    SaveClECProduto(LstClEc, PkiProduto, UtilizadorLOG)
                    ret = 1
                End If
            End If
        End If

        ' The POC account is resolved for the given year and inserted only when the product is not
        ' already in that account.
        If Not ContaPOC = "" Then
            Dim ContS As New ContasService
            Dim FkiConta As Integer = ContS.GetPKContaPOC(ContaPOC, Ano)
            If Not FkiConta = 0 Then
                Dim LC As List(Of DALDTOs.DTOContaProduto) = ContS.GetContasDoProduto(PkiProduto)
                If Not LC.Exists(Function(x) x._FKConta = FkiConta) Then
                    ContS.InsertProdutoNaConta(0, FkiConta, PkiProduto, UtilizadorLOG)
                    ret = 1
                End If
            End If
        End If
        ' A row that changed nothing, for example an existing product with all links already
        ' present, returns 0.
        Return ret
    End Function

    ''' <summary>
    ''' Maps each needs-relation value key to the data of an exit that references it: the exit key,
    ''' recipient and account.
    ''' </summary>
    Public Function GetDicIdRelNecValor_Economato(ByVal LstPkRelNecessidadeValor As List(Of Integer)) As Dictionary(Of Integer, DALDTOs.DTODadosEconomato)
        Dim Res As New Dictionary(Of Integer, DALDTOs.DTODadosEconomato)
        If LstPkRelNecessidadeValor.Count = 0 Then Return Res

        Dim SQL As String = DALContab.DB.Select(DALContab.Tables.P_ProdutoSaida & ".*", DALContab.D_DestinatarioSaida.Columns.Destinatario).
            From(DALContab.P_ProdutoSaida.Schema).
            LeftOuterJoin(DALContab.D_DestinatarioSaida.PK_DestinatarioSaidaColumn, DALContab.P_ProdutoSaida.FK_DestinatarioColumn).
        BuildSqlStatement
        ' The keys are inlined as an IN list; only exits with a positive Fk_RelacaoNecValor are
        ' kept.
        SQL &= "WHERE " & DALContab.P_ProdutoSaida.Columns.Fk_RelacaoNecValor & " IN " & UtilService.BuildIN(LstPkRelNecessidadeValor, "") & " "
        SQL &= "AND ISNULL(" & DALContab.P_ProdutoSaida.Columns.Fk_RelacaoNecValor & ",0) > 0 "
        Dim Dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.EmptyParam)
        For Each Dr As DataRow In Dt.Rows
            Dim PKP As Integer = Dr.Try(DALContab.P_ProdutoSaida.Columns.PK_ProdutoSaida, 0)
            Dim ifkdest As Integer = Dr.Try(DALContab.P_ProdutoSaida.Columns.FK_Destinatario, 0)
            Dim cDest As String = Dr.Try(DALContab.D_DestinatarioSaida.Columns.Destinatario, "")
            Dim ConTa As String = Dr.Try(DALContab.P_ProdutoSaida.Columns.Conta, "")
            Dim FkrNVv As Integer = Dr.Try(DALContab.P_ProdutoSaida.Columns.Fk_RelacaoNecValor, 0)
            ' When several exits share a relation-value key, the first row returned wins; no ORDER
            ' BY fixes which one that is.
            If Not Res.ContainsKey(FkrNVv) Then
                Dim d As New DALDTOs.DTODadosEconomato(PKP, ifkdest, cDest, ConTa, FkrNVv)
                Res.Add(FkrNVv, d)
            End If
        Next

        Return Res
    End Function
#End Region

#Region "Helpers"

    ''' <summary>
    ''' Verifica se um produto está associado a alguma coisa
    ''' </summary>
    ''' <param name="pkP">PK Produto</param>
    ''' <returns>True/False</returns>
    Public Function CheckProdutoAssociado(ByVal pkP As Integer) As Boolean
        ' True as soon as an encargo line references the product, so the second query runs only
        ' when there is none.
        Dim DtEncargo As DataTable = DALContab.DB.Select(DALContab.M_EncargoProduto.Columns.FK_Produto).
                                    From(DALContab.M_EncargoProduto.Schema).
                                    Where(DALContab.M_EncargoProduto.Columns.FK_Produto).IsEqualTo(pkP).
                                    ExecuteDataSet.Tables(0)
        If DtEncargo.Rows.Count > 0 Then Return True

        Dim DtRelNec As DataTable = DALContab.DB.Select(DALContab.M_RelacaoNecessidadesValores.Columns.FK_Produto).
                                    From(DALContab.M_RelacaoNecessidadesValores.Schema).
                                    Where(DALContab.M_RelacaoNecessidadesValores.Columns.FK_Produto).IsEqualTo(pkP).
                                    ExecuteDataSet.Tables(0)
        ' A needs-relation value row also counts as an association; this mirrors
        ' CheckPodeApagarProduto with the opposite result.
        If DtRelNec.Rows.Count > 0 Then Return True

        Return False
    End Function

    ''' <summary>
    ''' Verifica se o nome de produto foi alterado, comparando as duas strings passadas como parâmetro.
    ''' </summary>
    ''' <param name="idProduto"> PK do produto </param>
    ''' <param name="nomeVerificar"> nome do produto a verificar, visto que este método deverá ser utilizado antes de gravar um novo nome no DAL </param>
    ''' <returns> <c>true/false</c> </returns>
    Public Function CheckProdutoAssociadoNomeAlterado(ByVal idProduto As Integer, ByVal nomeVerificar As String) As Boolean
        ' Returns True only for a product that is referenced elsewhere and whose stored name
        ' differs from nomeVerificar. It is meant to run before the new name is saved, since
        ' afterwards the names would match.
        If idProduto = 0 Then Return False

        ' The association check runs first; an unreferenced product returns False without loading
        ' the record.
        If CheckProdutoAssociado(idProduto) Then
            Dim prod = New DALContab.P_Produto(idProduto)
            ' A missing product record returns False.
            If prod.IsNew Then Return False
            If prod.Nome <> nomeVerificar Then Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Writes an audit entry with the old and new names when they differ. It must run before the
    ''' rename is saved, because it reads the old name from the stored record.
    ''' </summary>
    Public Sub GravaLogMudouNomeProduto(ByVal idProduto As Integer, ByVal nomeNovo As String, ByVal anoEconomico As Integer, ByVal utilizadorLOG As String)
        Dim prod = New DALContab.P_Produto(idProduto)
        If prod.IsNew Then Exit Sub
        ' An unchanged name writes no entry.
        If prod.Nome = nomeNovo Then Exit Sub

        Dim US = New UtilService
        Dim msg = "Nome antigo: {0}, novo nome: {1}".FormatWith(prod.Nome, nomeNovo)
        US.SaveRegistoLOG(anoEconomico, "MUDOU_NOME_PRODUTO_ASSOCIADO_DOCS", msg, Nothing, utilizadorLOG)
    End Sub

    ''' <summary>
    ''' Returns which of the given product keys belong to products with Ativo = 1, querying in parts
    ''' of 2000 keys.
    ''' </summary>
    Public Function GetIdsProdutosAtivos(ByVal listaFKProdutos As List(Of Integer)) As HashSet(Of Integer)
        Dim ListHA As New HashSet(Of Integer)
        If listaFKProdutos.Count = 0 Then Return ListHA

        Dim UTS As New DAL.UtilService
        ' Each part becomes its own IN query, and the results are merged into one HashSet, so
        ' duplicate input keys collapse.
        Dim LLL As List(Of List(Of Integer)) = UTS.GetSplittedList(listaFKProdutos, 2000)
        For Each NlL In LLL
            Dim SQL As String = DALContab.DB.Select(
                DALContab.P_Produto.Columns.PK_Produto
            ).From(DALContab.P_Produto.Schema). _
                BuildSqlStatement
            SQL &= "WHERE " & DALContab.P_Produto.PK_ProdutoColumn.QualifiedName & " IN " & UtilService.BuildIN(NlL, "") & " "
            ' Here only Ativo = 1 counts as active, unlike the <> 0 test used in the list queries.
            SQL &= "AND " & DALContab.P_Produto.Columns.Ativo & "=1"
            Dim Dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.EmptyParam)
            For Each Dr As DataRow In Dt.Rows
                ListHA.Add(Dr.Try(DALContab.P_Produto.Columns.PK_Produto, 0))
            Next
        Next

        Return ListHA
    End Function

    ''' <summary>
    ''' Returns the keys of every product with Ativo = 1, across all schools.
    ''' </summary>
    Public Function GetIdsProdutosAtivos() As HashSet(Of Integer)
        Dim SQL As String = DALContab.DB.Select(
            DALContab.P_Produto.Columns.PK_Produto
        ).From(DALContab.P_Produto.Schema). _
            BuildSqlStatement
        SQL &= "WHERE " & DALContab.P_Produto.Columns.Ativo & "=1"
        Dim Dt As DataTable = MilaLia.Core.SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, SQL, MilaLia.Core.SQL.EmptyParam)
        ' An empty result returns a new empty set.
        If Dt.Rows.Count = 0 Then Return New HashSet(Of Integer)
        ' ColumnAsList extracts the key column, and the HashSet constructor removes any
        ' duplicates.
        Return New HashSet(Of Integer)(Dt.ColumnAsList(DALContab.P_Produto.Columns.PK_Produto))
    End Function

    Public Function GetPkNomeProduto(ByVal Nome As String, ByVal IDEscola As Integer) As Integer
        ' Exact name match within one school; TOP 1 makes a duplicated name return one arbitrary
        ' match.
        Dim Dt As DataTable = DALContab.DB.Select("TOP 1 " & DALContab.P_Produto.Columns.PK_Produto).
            From(DALContab.P_Produto.Schema).
            Where(DALContab.P_Produto.Columns.FK_Escola).IsEqualTo(IDEscola).
            And(DALContab.P_Produto.Columns.Nome).IsEqualTo(Nome).
            ExecuteDataSet.Tables(0)
        ' No match returns 0.
        If Dt.Rows.Count = 0 Then Return 0
        Return Dt.Rows(0).Try(DALContab.P_Produto.Columns.PK_Produto, 0)
    End Function

    ''' <summary>
    ''' True when another product of the same school, excluding idProduto, already uses this Codigo,
    ''' so an edited product does not clash with itself.
    ''' </summary>
    Public Function CheckExisteCodigoProduto(ByVal idProduto As Integer, idEscola As Integer, ByVal codigo As String) As Boolean
        Dim DS As DataSet = DALContab.DB.Select(
            DALContab.P_Produto.Columns.PK_Produto
        ).From(DALContab.P_Produto.Schema).
            Where(DALContab.P_Produto.Columns.FK_Escola).IsEqualTo(idEscola).
            And(DALContab.P_Produto.Columns.PK_Produto).IsNotEqualTo(idProduto).
            And(DALContab.P_Produto.Columns.Codigo).IsEqualTo(codigo).
            ExecuteDataSet
        Return DS.Tables(0).Rows.Count > 0
    End Function
#End Region

End Class
End Namespace
