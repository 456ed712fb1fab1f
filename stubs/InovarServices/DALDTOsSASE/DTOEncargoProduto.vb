' Stands in for DTOEncargoProduto, the other product's school social-action (SASE) DTO; carries only the members its callers here use.
Namespace InovarServices.DALDTOsSASE

    Public Class DTOEncargoProduto
        Public Property _ValorAcertoParaIva As Double
        Public Property FK_Iva As Integer
        Public Property FK_Produto As Integer
        Public Property FK_RelacaoNecessidadesProduto As Integer
        Public Property PK_EncargoProduto As Integer
        Public Property Preco_SemIva As Double
        Public Property Quantidade_Requisitada As Double
        Public Property Valor_Iva As Double
    End Class

End Namespace
