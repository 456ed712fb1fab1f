' Stands in for DTOGuiaDescontoVencimento, the other product's staff and payroll (Pessoal) DTO; carries only the members its callers here use.
Namespace InovarServices.DALDTOs

    Public Class DTOGuiaDescontoVencimento
        Public Property Data_Guia As String
        Public Property Data_Pagamento As String
        Public Property Descricao_Guia As String
        Public Property Tipo_Desconto As Integer
        Public Property Valor_Guia As Double
    End Class

End Namespace
