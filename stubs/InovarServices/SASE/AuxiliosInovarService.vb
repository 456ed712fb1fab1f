' Stands in for the other product's SASE maintenance helpers; only the members its callers here use.
Namespace InovarServices.SASE

    Public Class AuxiliosInovarService

        ''' <summary>Gives the economic year an availability row for every sector that has none.</summary>
        Public Sub CreateSetoresDisponiveisAnoEconomico(AnoEconomico As Integer)
            Executar(Ase, "INSERT INTO D_DisponibilidadeSectorAnoEconomico (Fk_Sector, AnoEconomico, Disponivel, CreatedOn, ModifiedOn) " &
                     "SELECT S.Pk_Sector, @Ano, 1, GETDATE(), GETDATE() FROM D_Sector AS S " &
                     "WHERE NOT EXISTS (SELECT 1 FROM D_DisponibilidadeSectorAnoEconomico AS D WHERE D.AnoEconomico = @Ano AND D.Fk_Sector = S.Pk_Sector)", "@Ano", AnoEconomico)
        End Sub

        ''' <summary>As LogsService.SaveLog.</summary>
        Public Sub SaveLog(Accao As String, IDRegisto As Integer, Tabela As String, Descricao As String, AnoEconomico As Integer, EnderecoIP As String, Utilizador As String)
            Call New LogsService().SaveLog(Accao, IDRegisto, Tabela, Descricao, AnoEconomico, EnderecoIP, Utilizador)
        End Sub

        ''' <summary>Sets to zero the unit value of the product lines of those needs reports, so nothing is left to use.</summary>
        Public Sub UpdateRelNecValorFinalZero(ListaPKs As List(Of Integer), AnoEconomico As Integer, UtilizadorLOG As String)
            Dim pares As New List(Of Object) From {"@Utilizador", UtilizadorLOG}
            Executar(Ase, "UPDATE R_RelacaoNecessidadesProduto SET ValorUnitario = 0, ValorTotalComIva = 0, ModifiedOn = GETDATE(), ModifiedBy = @Utilizador WHERE Fk_RelacaoNecessidade IN " &
                     ListaIN("pk", ListaPKs, pares), pares.ToArray())
        End Sub

    End Class

End Namespace
