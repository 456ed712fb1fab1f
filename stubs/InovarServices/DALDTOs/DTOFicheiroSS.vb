' Stands in for the other product's DTO of a stored monthly social-security (SS) file; members its callers here use.
Namespace InovarServices.DALDTOs

    Public Class DTOFicheiroSS
        Public Property FicheiroSS_Valores As New List(Of DTOLinhaFicheiroSS)
    End Class

End Namespace
