' Stands in for DTORelacaoNecessidadesProdutos, the other product's school social-action (SASE) DTO; carries only the members its callers here use.
Namespace InovarServices.DALDTOsSASE

    Public Class DTORelacaoNecessidadesProdutos
        Public Property FK_Sector As Integer
        Public Property _NumeroRDF As Integer
        Public Property _NumeroRequisicao As Integer
        Public Property Autorizacao As Boolean
        Public Property Cabimento As Boolean
        Public Property FK_Iva As Integer
        Public Property FK_Produto As Integer
        Public Property FK_RDF As Integer
        Public Property FK_Requisicao As Integer
        Public Property PK_RElacaoNecessidadeProduto As Integer
        Public Property PrecoUnitario As Double
        Public Property Quantidade As Double
        Public Property SaldoFinal As Double
        Public Property Stock As Double
        Public Property ValorIVA As Double
        Public Property ValorTotal_ComIva As Double

        Public Sub New()
        End Sub

        Public Sub New(ByVal PK_RElacaoNecessidadeProduto_ As Object, ByVal FK_Produto_ As Object, ByVal FK_Requisicao_ As Object, ByVal FK_RDF_ As Object, ByVal Unused5_ As Object, ByVal Cabimento_ As Object, ByVal Autorizacao_ As Object, ByVal Quantidade_ As Object, ByVal Stock_ As Object, ByVal PrecoUnitario_ As Object, ByVal Unused11_ As Object, ByVal Unused12_ As Object, ByVal Unused13_ As Object, ByVal FK_Sector_ As Object, ByVal FK_Iva_ As Object, ByVal ValorTotal_ComIva_ As Object, ByVal ValorIVA_ As Object, ByVal SaldoFinal_ As Object, ByVal Unused19_ As Object, ByVal Unused20_ As Object)
            PK_RElacaoNecessidadeProduto = PK_RElacaoNecessidadeProduto_
            FK_Produto = FK_Produto_
            FK_Requisicao = FK_Requisicao_
            FK_RDF = FK_RDF_
            Cabimento = Cabimento_
            Autorizacao = Autorizacao_
            Quantidade = Quantidade_
            Stock = Stock_
            PrecoUnitario = PrecoUnitario_
            FK_Sector = FK_Sector_
            FK_Iva = FK_Iva_
            ValorTotal_ComIva = ValorTotal_ComIva_
            ValorIVA = ValorIVA_
            SaldoFinal = SaldoFinal_
        End Sub
    End Class

End Namespace
