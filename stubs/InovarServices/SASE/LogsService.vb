' Stands in for the other product's SASE log service; only the members its callers here use.
Namespace InovarServices.SASE

    Public Class LogsService

        ''' <summary>Writes one line to the SASE log table.</summary>
        Public Sub SaveLog(Accao As String, IDRegisto As Integer, Tabela As String, Descricao As String, AnoEconomico As Integer, EnderecoIP As String, Utilizador As String)
            Executar(Ase, "INSERT INTO D_Log (Accao, IdRegisto, Tabela, Descricao, AnoEconomico, EnderecoIP, Utilizador, DataLog) VALUES (@Accao, @ID, @Tabela, @Descricao, @Ano, @IP, @Utilizador, GETDATE())",
                     "@Accao", Accao, "@ID", IDRegisto, "@Tabela", Tabela, "@Descricao", Descricao, "@Ano", AnoEconomico, "@IP", EnderecoIP, "@Utilizador", Utilizador)
        End Sub

    End Class

End Namespace
