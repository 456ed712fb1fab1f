Imports MilaLia.Core
Imports MilaLia.Core.Extensions.Data
Imports SubSonic

''' <summary>
''' Step 2012.192 remaps product-to-account links from old account keys to current ones.
''' </summary>
Friend Class Cont_2012192
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.192"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        RetificaContasPOCProdutos()

    End Sub

    ''' <summary>
    ''' Takes links created from 1 to 16 January 2017 whose account code does not start with 3, 4 or
    ''' 6. Each one is pointed at the current D_ContasPOC row that has the same CodigoConta.
    ''' </summary>
    Private Sub RetificaContasPOCProdutos()
        'BUSCA TODOS OS PRODUTOS COM ASSOCIAÇÃO EFECTUADA EM 2017 e com contas que nao pertencem a despesa (são referencias ao imobilizado, passivo)
        Dim strSql As String = "SELECT P_ProdutoContasPOC.PK_ProdutoContaPOC, P_ProdutoContasPOC.FK_Produto, P_ProdutoContasPOC.FK_ContaPOC "
        strSql += "FROM P_ProdutoContasPOC INNER JOIN "
        strSql += "D_ContasPOC ON P_ProdutoContasPOC.FK_ContaPOC = D_ContasPOC.PK_ContaPOC "
        strSql += "WHERE (P_ProdutoContasPOC.CreatedOn BETWEEN '20170101' AND '20170116') AND (LEFT(D_ContasPOC.CodigoConta, 1) NOT IN ('3', '4', '6')) "
        Dim ANOS_RegistosTotal As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)
        ' Stops here when nothing matches, so BuildIN is never called with an empty list.
        If ANOS_RegistosTotal.Rows.Count = 0 Then Exit Sub

        'TRAZ OS IDS DAS CONTAS
        Dim lstContas As List(Of Integer) = ANOS_RegistosTotal.Distinct("FK_ContaPOC").ToList

        'TRAZ AS CONTAS NOVAS
        'traz todas as contas para as podermos comparar
        strSql = "SELECT D_ContasPOC_Antiga_V4.PK_ContaPOC, D_ContasPOC_Antiga_V4.CodigoConta, D_ContasPOC.PK_ContaPOC AS PKNovo "
        strSql += "FROM D_ContasPOC_Antiga_V4 INNER JOIN "
        strSql += "D_ContasPOC ON D_ContasPOC_Antiga_V4.CodigoConta = D_ContasPOC.CodigoConta "
        ' The stored FK_ContaPOC values are looked up as keys of D_ContasPOC_Antiga_V4 and joined
        ' by CodigoConta to give PKNovo.
        strSql += "WHERE (D_ContasPOC_Antiga_V4.PK_ContaPOC IN " & DAL.UtilService.BuildIN(lstContas, "") & ")"
        Dim CONTAS As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, strSql, SQL.EmptyParam)

        'percorre os produtos  e ajusta aos novos
        Dim PK_ProdutoContaPOC, FK_Produto, FK_ContaPOC As Integer
        For Each rwPROD As DataRow In ANOS_RegistosTotal.Rows

            PK_ProdutoContaPOC = rwPROD.Try("PK_ProdutoContaPOC", 0)
            FK_Produto = rwPROD.Try("FK_Produto", 0)
            FK_ContaPOC = rwPROD.Try("FK_ContaPOC", 0)

            ' If several current accounts share the code, only the first returned row is used.
            Dim CONTAS_rw() As DataRow = CONTAS.Select("PK_ContaPOC = " & FK_ContaPOC & "")
            If CONTAS_rw IsNot Nothing AndAlso CONTAS_rw.Count > 0 Then
                Dim PKNovo As Integer = CONTAS_rw(0).Try("PKNovo", 0)
                ' Links with no matching old account, or with a zero PKNovo, are left as they are.
                If PKNovo = 0 Then Continue For

                'ALTERA O PRODUTO PARA OS NOVOS IDS
                Dim spsql As String
                'marca com -1 o ID para depois apagar todos os produtos que tiveram a associação indevida
                spsql = "UPDATE P_ProdutoContasPOC SET FK_Produto = -1 * FK_Produto, FK_ContaPOC = -1 * FK_ContaPOC, ModifiedON = GETDATE(), ModifiedBY = '" & _LogVersao & "' WHERE (PK_ProdutoContaPOC = " & PK_ProdutoContaPOC & ")"
                ' The old row keeps its key but gets negated values, e.g. product 57 with account
                ' 310 becomes -57 with -310.
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, spsql, SQL.EmptyParam)

                'GRAVA A NOVA ASSOCIAÇÃO DE CONTAS
                spsql = "INSERT INTO P_ProdutoContasPOC (FK_Produto, FK_ContaPOC, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) "
                ' FK_Produto is the positive value read before the update, so the new link belongs
                ' to the same product.
                spsql += "VALUES (" & FK_Produto & ", " & PKNovo & ", GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "')"
                SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, spsql, SQL.EmptyParam)
            End If
        Next

    End Sub

    Public Overrides Function Version() As String
        Return "2012.192"
    End Function
    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 1, 11, 15, 0, 0)
        End Get
    End Property
    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
