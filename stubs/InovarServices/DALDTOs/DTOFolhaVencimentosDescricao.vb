' Stands in for DTOFolhaVencimentosDescricao, the other product's staff and payroll (Pessoal) DTO; carries only the members its callers here use.
Namespace InovarServices.DALDTOs

    Public Class DTOFolhaVencimentosDescricao
        Public Property Data_Pagamento As String
        Public Property EntidadePatronal_ADSE As Boolean
        Public Property EntidadePatronal_CGA As Boolean
        Public Property EntidadePatronal_SS As Boolean
        Public Property FK_Vinculo As Integer
        Public Property FolhaVencDescr_Rubricas As List(Of DTOFolhaVencDescrRubricas)
        Public Property Numero_Folha As Integer
        Public Property PK_FolhaVencDescricao As Integer
        Public Property Valor_Folha As Double
    End Class

End Namespace
