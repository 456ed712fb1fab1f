' Stands in for the DTOGuias members its callers use.
Namespace DALDTOs
Partial Public Class DTOGuias
    Public Property FFN As String
    Public Property DataEntrada As Date
End Class
End Namespace
