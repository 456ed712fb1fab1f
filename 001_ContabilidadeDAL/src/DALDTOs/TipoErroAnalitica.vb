' Enumerates analytic error kinds backed by Integer, with zero as Desconhecido.
Namespace DALDTOs
    Public Enum TipoErroAnalitica As Integer
        Desconhecido = 0
        TurmasAMais = 1
    End Enum
End Namespace
