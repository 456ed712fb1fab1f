' Stands in for DTOFolhaVencDescrRubricas, the other product's staff and payroll (Pessoal) DTO; carries only the members its callers here use.
Namespace InovarServices.DALDTOs

    Public Class DTOFolhaVencDescrRubricas
        Public Property FK_Rubrica As Integer
        Public Property Rubrica As String
        Public Property Rubrica_Material As Boolean
        Public Property Sigla_Rubrica As String
        Public Property Valor_Total As Double
    End Class

End Namespace
