' Stands in for DTOFicheiroCGA, the other product's staff and payroll (Pessoal) DTO; carries only the members its callers here use.
Namespace InovarServices.DALDTOs

    Public Class DTOFicheiroCGA
        Public Property FicheiroCGA_Valores As List(Of DTOLinhaFicheiroCGA)
    End Class

End Namespace
