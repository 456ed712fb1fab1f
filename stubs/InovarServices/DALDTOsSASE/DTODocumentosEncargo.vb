' Stands in for DTODocumentosEncargo, the other product's school social-action (SASE) DTO; carries only the members its callers here use.
Namespace InovarServices.DALDTOsSASE

    Public Class DTODocumentosEncargo
    End Class

End Namespace
