' Stands in for the Cont_2012241 step the update calls.
Imports MilaLia.Core

Partial Friend Class Cont_2012241

    ''' <summary>
    ''' Moves the 2017 payroll-sheet postings (FK_FolhaVencimentos set) on account 4261 to 4216,
    ''' keeping the rest of the account code, as the step's own note says ("4261 ==> 4216 v").
    ''' </summary>
    Private Sub UpdateLancamentosFolhasV()
        Dim sSQL As String = "UPDATE M_LancamentoPOC SET ContaPOC = @ContaNova + SUBSTRING(ContaPOC, LEN(@ContaAntiga) + 1, LEN(ContaPOC)), ModifiedOn = GETDATE(), ModifiedBy = @LogVersao " &
                             "WHERE (AnoEconomico = @Ano) AND (FK_FolhaVencimentos > 0) AND (LEFT(ContaPOC, LEN(@ContaAntiga)) = @ContaAntiga)"
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, sSQL,
              SQL.Parameter("ContaNova", "4216"), SQL.Parameter("ContaAntiga", "4261"), SQL.Parameter("LogVersao", _LogVersao), SQL.Parameter("Ano", 2017))
    End Sub

End Class
