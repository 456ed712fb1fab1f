' Stands in for the missing TipoClassifEconomica, passed by TabelasService.GetListaRubricasContabilidade2023.
Namespace DAL
    Public Enum TipoClassifEconomica As Integer
        ClassifEconomica
    End Enum
End Namespace
