' Stands in for the DTOContaGerenciaReponsavel member its callers use.
Namespace DALDTOs
    Partial Public Class DTOContaGerenciaReponsavel

        ''' <summary>
        ''' Tipo_Cargo values read by the budget statement's officers map: 1 the board's president
        ''' (the first officer of the default board), 4 the school group's director (the type that
        ''' takes type 1's place from 2024 in the financial statements' officers map).
        ''' </summary>
        Public Enum TipoCargoENUM
            PresidenteConselhoAdministracao = 1
            DiretorAgrupamento = 4
        End Enum

    End Class
End Namespace
