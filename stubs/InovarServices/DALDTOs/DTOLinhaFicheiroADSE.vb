' Stands in for DTOLinhaFicheiroADSE, the other product's staff and payroll (Pessoal) DTO; carries only the members its callers here use.
Namespace InovarServices.DALDTOs

    Public Class DTOLinhaFicheiroADSE
        Public Property FK_Pessoal As Integer
        Public Property NIF_Beneficiario As String
        Public Property AnoMes_Receita As String
        Public Property Tipo_Movimento As Integer
        Public Property Desconto111_Valor As Double
        Public Property Desconto123_Valor As Double
        Public Property Desconto242_Valor As Double
        Public Property AnoMes_Reporte As String
        Public Property Contrib111_Valor As Double
        Public Property Contrib123_Valor As Double
        Public Property Contrib242_Valor As Double
        Public Property Fonte_Financiamento As String
        Public Property PKPessoal As Integer
    End Class

End Namespace
