' Widens d_contaspoc.Descricao to VARCHAR(500) and adds CodigoContaPOC to P_ProdutoContasPOC. The
' new column is then filled with each linked account's CodigoConta via FK_ContaPOC.
Imports MilaLia.Core

Friend Class Cont_2012401 : Inherits AtualizacaoHelper : Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.401"

    Public Overrides Sub ChildRun(pkEscola As Integer)

        AlterarTamanhoCampoNaTabela("d_contaspoc", "Descricao", "VARCHAR(500) NULL")

        CriaCampo("CodigoContaPOC", "P_ProdutoContasPOC", "VARCHAR(100) NULL", "''")

        Dim CmdSql As String
        ' The copy has to run after CriaCampo because the column must exist first.
        ' P_ProdutoContasPOC rows with no matching D_ContasPoc row are left untouched by the inner
        ' join.
        CmdSql = "UPDATE P_ProdutoContasPOC SET P_ProdutoContasPOC.CodigoContaPOC = d_contaspoc.CodigoConta " &
                 "FROM P_ProdutoContasPOC INNER JOIN D_ContasPoc ON P_ProdutoContasPOC.FK_ContaPOC = D_ContasPoc.PK_ContaPOC   "
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, CmdSql, SQL.EmptyParam)

    End Sub

    Public Overrides Function Version() As String
        Return "2012.401"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return #4/30/2019 14:35#
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub

End Class
