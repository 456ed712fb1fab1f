' Stands in for the FFService members its callers use.
Imports ContabilidadeDAL.DALDTOs
Namespace DAL
Partial Public Class FFService

    ''' <summary>
    ''' Source 280 keeps its bare code in every year (see the "280" beside GetFF_282 in MapasFluxoService).
    ''' </summary>
    Public Shared Function GetFF_280(Ano As Integer) As String
        Return "280"
    End Function

    ''' <summary>
    ''' Source 242 of the year, as VencimentosService.GetFF242 gives it (243's code from 2017).
    ''' </summary>
    Public Shared Function GetFF_242(Ano As Integer) As String
        Return VencimentosService.GetFF242(Ano)
    End Function


    ''' <summary>
    ''' True when FF is one of the year's own-revenue funding sources (121, 123 or 129 families, any
    ''' measure), as FFService's GetFF_121/GetFF_123/GetFF_129 give them.
    ''' </summary>
    Public Shared Function VerificaFFProprios(Ano As Integer, FF As String) As Boolean
        For Each Medida As String In {"", "017", "019", "095", "096"}
            If FF = GetFF_121(Ano, Medida) OrElse FF = GetFF_123(Ano, Medida) OrElse FF = GetFF_129(Ano, Medida) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Cash-flow payment lines that carry a funding source's balance to the next period
    ''' (Pag_SaldoGerSeguinteLstFFRecPropPosseServico), the balances not offset elsewhere in the map.
    ''' </summary>
    Public Shared Function FilterPagamentoCreditoNaoCompensado(Linha As DTOFluxosCaixa.Linha) As Boolean
        Return Linha.TipoReg = DTOFluxosCaixa.TipoRegisto.Pag_SaldoGerSeguinteLstFFRecPropPosseServico
    End Function

    ''' <summary>
    ''' Cash-flow receipt lines that bring a funding source's balance from the previous period
    ''' (Rec_LstFFSaldoGerAnteriorRecPropPosseServico), the balances not offset elsewhere in the map.
    ''' </summary>
    Public Shared Function FilterRecebimentoDebitoNaoCompensado(Linha As DTOFluxosCaixa.Linha) As Boolean
        Return Linha.TipoReg = DTOFluxosCaixa.TipoRegisto.Rec_LstFFSaldoGerAnteriorRecPropPosseServico
    End Function

End Class
End Namespace
