' Stands in for DTOEntradaProdutoEntradaArmazem, the other product's school social-action (SASE) DTO; carries only the members its callers here use.
Namespace InovarServices.DALDTOsSASE

    Public Class DTOEntradaProdutoEntradaArmazem
        Public Property DataEntrada As String
    End Class

End Namespace
