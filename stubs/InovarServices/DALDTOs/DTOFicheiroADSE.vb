' Stands in for the other product's DTO of a stored monthly ADSE file; members its callers here use.
Namespace InovarServices.DALDTOs

    Public Class DTOFicheiroADSE
        Public Property FicheiroADSE_Valores As New List(Of DTOLinhaFicheiroADSE)
    End Class

End Namespace
