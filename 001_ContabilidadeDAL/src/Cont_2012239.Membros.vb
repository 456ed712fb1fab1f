' Stands in for the Cont_2012239 step the update calls.
Imports ContabilidadeDAL.SubSonicHelper.ConnString
Imports MilaLia.Core

Partial Friend Class Cont_2012239

    ''' <summary>
    ''' Moves the 2017 payroll-sheet postings (FK_FolhaVencimentos set) off 74111 and 74211 to
    ''' 741111 and 742111, the same moves UpdateLancamentosPOC makes for the personnel
    ''' requisitions under "Folha Cofre e Folha de Vencimento". A rerun finds nothing left to move.
    ''' </summary>
    Private Sub UpdateLancamentosFolhasVencimentos()
        Dim sSQL As String = "UPDATE M_LancamentoPOC SET ContaPOC = @ContaNova, ModifiedOn = GETDATE(), ModifiedBy = @LogVersao " &
                             "WHERE (AnoEconomico = 2017) AND (FK_FolhaVencimentos > 0) AND (ContaPOC = @ContaAntiga)"
        For Each par In {({"74111", "741111"}), ({"74211", "742111"})}
            SQL.X(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter("ContaNova", par(1)), SQL.Parameter("LogVersao", _LogVersao), SQL.Parameter("ContaAntiga", par(0)))
        Next
    End Sub

End Class
