' Stands in for the Tables names and the DB query helper of the other product's school social-action (SASE) database records.
Imports SubSonic

Namespace InovarDal.DALSASE

    Public Structure Tables
        Dim x As Integer
        Public Shared Encargo As String = "M_Encargo"
        Public Shared EncargoProduto As String = "M_EncargoProduto"
        Public Shared EncargoProdutoRelNecessidadesProduto As String = "M_EncargoProdutoRelNecessidadesProduto"
        Public Shared FolhaCofreMovimento As String = "M_FolhaCofreMovimento"
        Public Shared FolhaCofrePrincipal As String = "M_FolhaCofrePrincipal"
        Public Shared Log As String = "D_Log"
        Public Shared Produto As String = "P_Produto"
        Public Shared ProdutoFornecedor As String = "P_ProdutoFornecedor"
        Public Shared RelacaoNecessidade As String = "R_RelacaoNecessidades"
        Public Shared RelacaoNecessidadesProduto As String = "R_RelacaoNecessidadesProduto"
        Public Shared Sector As String = "D_Sector"
    End Structure

    Public Class DB
        Public Shared _provider As DataProvider = DataService.Providers("SubSonicProviderInovarAse")

        Private Sub New()
        End Sub

        Public Shared Function [Select]() As SubSonic.Select
            Return New SubSonicRepository(_provider).Select()
        End Function

        Public Shared Function [Select](ByVal ParamArray columns As String()) As SubSonic.Select
            Return New SubSonicRepository(_provider).Select(columns)
        End Function
    End Class

End Namespace
