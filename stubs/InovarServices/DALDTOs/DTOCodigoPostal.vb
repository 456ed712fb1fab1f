' Stands in for DTOCodigoPostal, the other product's postal-code DTO; carries only the members its callers here use.
Namespace InovarServices.DALDTOs

    Public Class DTOCodigoPostal
        Public Property CP3 As String = ""
        Public Property CP4 As String = ""
        Public Property Localidade As String = ""
    End Class

End Namespace
