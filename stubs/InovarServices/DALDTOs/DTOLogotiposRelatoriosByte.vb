' Stands in for DTOLogotiposRelatoriosByte, the other product's report-logos DTO (logos as raw bytes); the members of this project's DTO of the same name.
Namespace InovarServices.DALDTOs

    Public Class DTOLogotiposRelatoriosByte
        Public Property Logotipo_Escola As Byte()
        Public Property Logotipo_ME As Byte()
        Public Property LogotipoEscola_Direita As Boolean
        Public Property Logotipo_FundoSocialEuropeu As Byte()
    End Class

End Namespace
