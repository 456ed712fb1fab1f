' Stands in for DTOLinhaFicheiroCGA, the other product's staff and payroll (Pessoal) DTO; carries only the members its callers here use.
Namespace InovarServices.DALDTOs

    Public Class DTOLinhaFicheiroCGA
        Public Property _Contribuicao123 As Double
        Public Property Contribuicao_111 As Double
        Public Property Contribuicao_242 As Double
        Public Property Data_Efeito As String
        Public Property Fonte_Financiamento As String
        Public Property PKPessoal As Integer
        Public Property FK_Pessoal As Integer
    End Class

End Namespace
