' Stands in for DTOFolhaVencimentosDescontos, the other product's staff and payroll (Pessoal) DTO; carries only the members its callers here use.
Namespace InovarServices.DALDTOs

    Public Class DTOFolhaVencimentosDescontos
        Public Property FK_FolhaVencimentosDescricao As Integer
        Public Property Data_Pagamento As String
        Public Property Descricao_Folha As String
        Public Property PK_FolhasVencimentosDescricao As Integer
        Public Property Total_Descontos As Double
        Public Property Valor_Liquido As Double
    End Class

End Namespace
