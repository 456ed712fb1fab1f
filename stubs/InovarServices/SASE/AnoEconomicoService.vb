' Stands in for the other product's SASE economic-year service; only the members its callers here use.
Imports InovarServices.DALDTOsSASE

Namespace InovarServices.SASE

    Public Class AnoEconomicoService

        ''' <summary>The key of the economic year; 0 when it does not exist.</summary>
        Public Function GetPKAnoEconomico(AnoEconomico As Integer) As Integer
            Return Escalar(Of Integer)(Ase, "SELECT Pk_AnoEconomico FROM D_AnoEconomico WHERE AnoEconomico = @Ano", "@Ano", AnoEconomico)
        End Function

        ''' <summary>The quarters of the economic year.</summary>
        Public Function GetAnoEconomicoTrimestres(IDAnoEconomico As Integer) As List(Of DTOAnoEconomicoTrimestre)
            Return (From r As DataRow In Tabela(Ase, "SELECT Pk_AnoEconomicoTrimestre, Trimestre FROM D_AnoEconomicoTrimestre WHERE Fk_AnoEconomico = @ID ORDER BY Trimestre", "@ID", IDAnoEconomico).Rows
                    Select New DTOAnoEconomicoTrimestre With {.PK_AnoEconomicoTrimestre = Valor(Of Integer)(r, "Pk_AnoEconomicoTrimestre"), .Trimestre = Valor(Of Integer)(r, "Trimestre")}).ToList()
        End Function

        ''' <summary>The quarter (1 to 4) of the month.</summary>
        Public Function GetTrimestrePorMes(Mes As Integer) As Integer
            Return (Mes - 1) \ 3 + 1
        End Function

        ''' <summary>Creates the economic year when it does not exist; returns its key.</summary>
        Public Function CreateNovoAno_TabelaAnoEconomico(IDEscola As Integer, NovoAno As Integer) As Integer
            Dim pk As Integer = GetPKAnoEconomico(NovoAno)
            If pk > 0 Then Return pk
            Return Escalar(Of Integer)(Ase, "INSERT INTO D_AnoEconomico (AnoEconomico, Fk_Escola, CreatedOn, ModifiedOn) VALUES (@Ano, @IDEscola, GETDATE(), GETDATE()); SELECT CAST(SCOPE_IDENTITY() AS int);",
                                       "@Ano", NovoAno, "@IDEscola", IDEscola)
        End Function

        ''' <summary>Creates the twelve months of the year that are missing.</summary>
        Public Sub CreateNovoAno_TabelaAnoEconomicoMes(IDAnoEconomico As Integer, NovoAno As Integer)
            For mes As Integer = 1 To 12
                Executar(Ase, "IF NOT EXISTS (SELECT 1 FROM D_AnoEconomicoMes WHERE Fk_AnoEconomico = @ID AND Mes = @Mes) " &
                         "INSERT INTO D_AnoEconomicoMes (Fk_AnoEconomico, Mes, CreatedOn, ModifiedOn) VALUES (@ID, @Mes, GETDATE(), GETDATE())", "@ID", IDAnoEconomico, "@Mes", mes)
            Next
        End Sub

        ''' <summary>Creates the four quarters of the year that are missing.</summary>
        Public Sub CreateNovoAno_TabelaAnoEconomicoTrimestre(IDAnoEconomico As Integer, NovoAno As Integer)
            For trimestre As Integer = 1 To 4
                Executar(Ase, "IF NOT EXISTS (SELECT 1 FROM D_AnoEconomicoTrimestre WHERE Fk_AnoEconomico = @ID AND Trimestre = @T) " &
                         "INSERT INTO D_AnoEconomicoTrimestre (Fk_AnoEconomico, Trimestre, CreatedOn, ModifiedOn) VALUES (@ID, @T, GETDATE(), GETDATE())", "@ID", IDAnoEconomico, "@T", trimestre)
            Next
        End Sub

        ''' <summary>Gives the new year an opening-balance row for each sector of the previous year, at zero.</summary>
        Public Sub CreateNovoAno_TabelaAnoEconomicoSaldoInicial(IDAnoEconomico As Integer, AnoAnterior As Integer, NovoAno As Integer)
            Executar(Ase, "INSERT INTO D_AnoEconomicoSaldoInicial (Fk_AnoEconomico, Fk_Sector, SaldoInicial, CreatedOn, ModifiedOn) " &
                     "SELECT @ID, S.Fk_Sector, 0, GETDATE(), GETDATE() FROM D_AnoEconomicoSaldoInicial AS S INNER JOIN D_AnoEconomico AS A ON A.Pk_AnoEconomico = S.Fk_AnoEconomico " &
                     "WHERE A.AnoEconomico = @AnoAnterior AND NOT EXISTS (SELECT 1 FROM D_AnoEconomicoSaldoInicial AS N WHERE N.Fk_AnoEconomico = @ID AND N.Fk_Sector = S.Fk_Sector)",
                     "@ID", IDAnoEconomico, "@AnoAnterior", AnoAnterior)
        End Sub

        ''' <summary>Gives the new year the sector-availability rows of the previous year it lacks.</summary>
        Public Sub CreateNovoAno_TabelaDisponibilidadeSetor(AnoAnterior As Integer, NovoAno As Integer)
            Call New SetoresService().CriaNovosSetoresEmFalta(AnoAnterior, NovoAno, False, "Novo Ano " & NovoAno)
        End Sub

        ''' <summary>
        ''' Sets each sector's opening balance of the new year to what the previous year left: its
        ''' opening balance less the school's commitments of that sector in that year; with
        ''' SoSaldosPositivos a negative result opens at zero.
        ''' </summary>
        Public Sub UpdateSaldosIniciais_NovoAno(IDAnoEconomico As Integer, IDEscola As Integer, AnoAnterior As Integer, NovoAno As Integer, UtilizadorLOG As String, SoSaldosPositivos As Boolean)
            Executar(Ase, "UPDATE N SET N.SaldoInicial = CASE WHEN @SoPositivos = 1 AND V.Saldo < 0 THEN 0 ELSE V.Saldo END, N.ModifiedOn = GETDATE(), N.ModifiedBy = @Utilizador " &
                     "FROM D_AnoEconomicoSaldoInicial AS N INNER JOIN (" &
                     "SELECT S.Fk_Sector, ISNULL(S.SaldoInicial, 0) - ISNULL((SELECT SUM(E.ValorTotalComIva) FROM M_Encargo AS E WHERE E.AnoEconomico = @AnoAnterior AND E.Fk_Escola = @IDEscola AND E.Fk_Setor = S.Fk_Sector), 0) AS Saldo " &
                     "FROM D_AnoEconomicoSaldoInicial AS S INNER JOIN D_AnoEconomico AS A ON A.Pk_AnoEconomico = S.Fk_AnoEconomico WHERE A.AnoEconomico = @AnoAnterior) AS V ON V.Fk_Sector = N.Fk_Sector " &
                     "WHERE N.Fk_AnoEconomico = @ID",
                     "@SoPositivos", SoSaldosPositivos, "@Utilizador", UtilizadorLOG, "@AnoAnterior", AnoAnterior, "@IDEscola", IDEscola, "@ID", IDAnoEconomico)
        End Sub

    End Class

End Namespace
