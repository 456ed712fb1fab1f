' Stands in for the other product's DTO of a teaching post of a school year; members its callers here use.
Namespace InovarServices.DALDTOsPESSOAL

    Public Class DTOCargoSituacaoDocente
        Public Property PKCargoSitucaoPD As Integer
        Public Property CodCargo As String
        Public Property DesignacaoEscola As String
    End Class

End Namespace
