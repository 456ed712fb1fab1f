' Stands in for DTOAnoEconomicoTrimestre, the other product's school social-action (SASE) DTO; carries only the members its callers here use.
Namespace InovarServices.DALDTOsSASE

    Public Class DTOAnoEconomicoTrimestre
        Public Property PK_AnoEconomicoTrimestre As Integer
        Public Property Trimestre As Integer
    End Class

End Namespace
