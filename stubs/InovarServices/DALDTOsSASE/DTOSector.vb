' Stands in for the other product's DTOs of a SASE sector and of a sector with its group; members its callers here use.
Namespace InovarServices.DALDTOsSASE

    Public Class DTOSector
        Public Property PK_Sector As Integer
        Public Property Nome_Sector As String
        Public Property Sigla_Sector As String
    End Class

    Public Class DTOSectorComGrupo
        Inherits DTOSector
        Public Property Grupo_Sector As String
    End Class

End Namespace
