' Stands in for DTOLinhaFicheiroSS, the other product's staff and payroll (Pessoal) DTO; carries only the members its callers here use.
Namespace InovarServices.DALDTOs

    Public Class DTOLinhaFicheiroSS
        Public Property FK_Pessoal As Integer
        Public Property AnoMes_Referencia As String
        Public Property Fonte_Financiamento As String
        Public Property PKPessoal As Integer
        Public Property Remuneracao_111 As Double
        Public Property Remuneracao_123 As Double
        Public Property Remuneracao_242 As Double
        Public Property Sinal_Remuneracao As Double
        Public Property Taxa_Entidade As Double
    End Class

End Namespace
