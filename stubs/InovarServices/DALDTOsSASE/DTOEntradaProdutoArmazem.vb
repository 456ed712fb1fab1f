' Stands in for DTOEntradaProdutoArmazem, the other product's school social-action (SASE) DTO; carries only the members its callers here use.
Namespace InovarServices.DALDTOsSASE

    Public Class DTOEntradaProdutoArmazem
    End Class

End Namespace
