' Stands in for the other product's SASE cash-sheet (folha de cofre) service; only the members its callers here use.
Namespace InovarServices.SASE

    Public Class FolhaCofreService2016

        ''' <summary>Deletes the cash-sheet movement, frees the commitments it paid, and logs it.</summary>
        Public Sub Del_Movimento(IDFolhaCofreMovimento As Integer, AnoEconomico As Integer, Utilizador As String)
            Executar(Ase, "UPDATE M_Encargo SET Fk_FolhaCofreMovimento = NULL, DataPagamento = NULL, ModifiedOn = GETDATE(), ModifiedBy = @Utilizador WHERE Fk_FolhaCofreMovimento = @ID",
                     "@ID", IDFolhaCofreMovimento, "@Utilizador", Utilizador)
            Executar(Ase, "DELETE FROM M_FolhaCofreMovimento WHERE Pk_FolhaCofreMovimento = @ID", "@ID", IDFolhaCofreMovimento)
            Call New LogsService().SaveLog("APAGOU MOVIMENTO DA FOLHA DE COFRE", IDFolhaCofreMovimento, "M_FolhaCofreMovimento", "", AnoEconomico, "", Utilizador)
        End Sub

    End Class

End Namespace
