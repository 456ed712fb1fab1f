' Stands in for the other product's DTO of a summary line of a staff funds request; members its callers here use.
Namespace InovarServices.DALDTOsPESSOAL

    Public Class DTOReqFundosResumo
        Public Property _AnoRequisicao As Integer
        Public Property _MesRequisicao As Integer
        Public Property _TipoRegisto As Integer
        Public Property _ValorEntradaFC As Double
    End Class

End Namespace
