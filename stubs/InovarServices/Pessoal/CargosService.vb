' Stands in for the other product's staff-posts (cargos) service; only the members its callers here use.
Imports InovarServices.DALDTOsPESSOAL

Namespace InovarServices.Pessoal

    Public Class CargosService

        ''' <summary>The teaching posts of the school year; SoComDesignacao keeps only those the school named.</summary>
        Public Function GetListaCargosSituacaoDocente(AnoLectivo As Integer, SoComDesignacao As Boolean) As List(Of DTOCargoSituacaoDocente)
            Return (From r As DataRow In Tabela(BaseDados.Pessoal, "SELECT Pk_CargoSituacaoPD, CodCargo, DesignacaoEscola FROM Me_CargoSituacao_PD WHERE AnoLectivo = @Ano AND (@SoComDesignacao = 0 OR ISNULL(DesignacaoEscola, '') <> '')",
                                                "@Ano", AnoLectivo, "@SoComDesignacao", SoComDesignacao).Rows
                    Select New DTOCargoSituacaoDocente With {.PKCargoSitucaoPD = Valor(Of Integer)(r, "Pk_CargoSituacaoPD"), .CodCargo = Valor(Of String)(r, "CodCargo"),
                                                             .DesignacaoEscola = Valor(Of String)(r, "DesignacaoEscola")}).ToList()
        End Function

    End Class

End Namespace
