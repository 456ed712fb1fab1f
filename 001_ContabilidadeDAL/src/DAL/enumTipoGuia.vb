' Stands in for the missing enumTipoGuia: the negative _NReqFundos values that mark a guide's kind.
Namespace DAL
    ''' <summary>
    ''' The same values FolhaCofreService.SaveFolhaCofrePagamentoGuias_Apartir2016 tests as -1, -2 and -3.
    ''' </summary>
    Public Enum enumTipoGuia As Integer
        GuiaEncargosDirecta = -1
        GuiaEncargosRecolha = -2
        CaixaSNIProLar = -3
    End Enum
End Namespace
