' Stands in for the missing enumFolhaCofreTipoMovimento: the cash-sheet movement types (D_TipoMovimentoFolhaCofre).
Namespace DAL
    ''' <summary>
    ''' Keys of D_TipoMovimentoFolhaCofre, in the order ActualizacoesFuncoes.CriaRegistosTabelaTipoMovimentoFolhaCofre
    ''' seeds them (6 deposit, 10 RDF cash payment, 13 and 16 guide cash payments, 20 cheque withdrawal are
    ''' the numbers the other cash-sheet code tests).
    ''' </summary>
    Public Enum enumFolhaCofreTipoMovimento As Integer
        PagamentoDispensas = 8
        TransferenciaBancariaDispensas = 9
        PagamentoGeraisEncargos = 10
        PagamentoSubsidioFerias = 11
        TransferenciaBancariaSubFerias = 12
        PagamentoGeraisSubFerias = 13
        PagamentoGuias = 14
        TransferenciaBancariaGuias = 15
        PagamentoGeraisGuia = 16
    End Enum
End Namespace
