Imports Xunit
Imports ContabilidadeDAL

Public Class MapeadorDescontosPessoalTests

    <Fact>
    Public Sub ContaDescontoFollowsTheFundingSourceAndTheStaffType()
        Assert.Equal("245.121.111#111_000_ADSE_D", MapeadorDescontosPessoal.GetContaDesconto("3", "111", True).ContaPOC)
        Assert.Equal("245.121.112#111_000_ADSE_ND", MapeadorDescontosPessoal.GetContaDesconto("3", "111", False).ContaPOC)
        Assert.EndsWith("#242_000_ADSE_D", MapeadorDescontosPessoal.GetContaDesconto("3", "242", True).ContaPOC)
        ' A funding source or a code with no row gives Nothing.
        Assert.Null(MapeadorDescontosPessoal.GetContaDesconto("3", "999", True))
        Assert.Null(MapeadorDescontosPessoal.GetContaDesconto("12345", "111", False))
    End Sub

    <Fact>
    Public Sub GuiaPaymentAccountFallsBackToOutrosOfItsFundingSource()
        Assert.Equal("252.711.01#242_000_IRS", MapeadorDescontosPessoal.GetContaPOC_Autorizacao_PagamentoGuia(5, "242").ContaPOC)
        Assert.Equal("252.721.12#111_000_OUTROS", MapeadorDescontosPessoal.GetContaPOC_Autorizacao_PagamentoGuia(99, "111").ContaPOC)
        Assert.Equal("252.721.12#242_000_OUTROS", MapeadorDescontosPessoal.GetContaPOC_Autorizacao_PagamentoGuia(99, "242").ContaPOC)
    End Sub
End Class
