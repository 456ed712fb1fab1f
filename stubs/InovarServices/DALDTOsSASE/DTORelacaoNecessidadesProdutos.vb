' Stands in for DTORelacaoNecessidadesProdutos, the other product's school social-action (SASE) DTO; carries only the members its callers here use.
Namespace InovarServices.DALDTOsSASE

    Public Class DTORelacaoNecessidadesProdutos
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
    End Class

End Namespace
