' Calls CriaCampo for two columns, CodigoInternoInovar on P_Produto and RelacaoSemProdutos on
' M_RelacaoNecessidades, then makes sure a placeholder product named '* Produto Genérico *' with
' internal code 999 exists. The product is looked up by both name and code, and it is inserted
' only when that lookup returns no rows, so running the update again adds no duplicate.
Imports MilaLia.Core
Imports InovarServices

Friend Class Cont_2012249
    Inherits AtualizacaoHelper
    Implements IUpdateBD

    Private _LogVersao As String = "Atualizacao 2012.249"

    Public Overrides Sub ChildRun(ByVal pkEscola As Integer) 'Run Code Custom.

        ' This CriaCampo call has to come before the lookup below, which filters on
        ' CodigoInternoInovar.
        CriaCampo("CodigoInternoInovar", "P_Produto", "VARCHAR(50) NULL", "''")
        CriaCampo("RelacaoSemProdutos", "M_RelacaoNecessidades", "BIT NULL", "0")

        Dim Nome As String = "* Produto Genérico *"
        Dim CodigoInternoInovar As String = "999"
        ' GROUP BY PK_Produto yields one row per matching product; only the row count is used.
        Dim Q As String = "SELECT PK_Produto FROM P_Produto WHERE (Nome = '" & Nome & "') AND (CodigoInternoInovar = '" & CodigoInternoInovar & "') GROUP BY PK_Produto "
        Dim dt As DataTable = SQL.Q(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Q, SQL.EmptyParam)
        If dt.Rows.Count = 0 Then
            ' The product is created inactive (Ativo 0), with zero prices, FK_IVA 0 and FK_Escola
            ' 1, and stamped with _LogVersao.
            Q = "INSERT INTO P_Produto (Nome, FK_IVA, FK_Escola, PrecoCompraSemIva, PrecoVendaComIva, PrecoVendaSemIva, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy, Ativo, CodigoInternoInovar) "
            Q &= "VALUES ('" & Nome & "', 0, 1, 0, 0, 0, GETDATE(), '" & _LogVersao & "', GETDATE(), '" & _LogVersao & "', 0, '" & CodigoInternoInovar & "') "
            SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, Q, SQL.EmptyParam)
        End If

    End Sub

    Public Overrides Function Version() As String
        Return "2012.249" 'Este numero pode ter 3 ou 4 digitos Exemplo "1.1.1.9" ou Exemplo "1.1.9"
    End Function

    Public ReadOnly Property CreatedOn As Date Implements IUpdateBD.CreatedOn
        Get
            Return New Date(2017, 6, 3, 15, 50, 0)
        End Get
    End Property

    Public Sub Run(pkEscola As Integer) Implements IUpdateBD.Run
        MotherRun(pkEscola)
    End Sub
End Class
