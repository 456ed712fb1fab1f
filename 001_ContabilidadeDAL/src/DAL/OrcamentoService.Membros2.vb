' Stands in for the OrcamentoService members its callers use that the first commit does not hold.
Imports MilaLia.Core
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.SubSonicHelper.ConnString

Namespace DAL
Partial Public Class OrcamentoService

    ''' <summary>
    ''' Keeps the budgets of a folio in step with it: budgets (E_Orcamento) of the folio whose
    ''' activity or funding source differ from the folio's get the folio's ones.
    ''' </summary>
    Public Sub CheckAlteracaoFFAtivFolioDoOrcamento(PKFolio As Integer, FKAtividade As Integer, FKFonteFinanciamento As Integer, LogUtilizadorIP As String)
        Dim sSQL As String = "UPDATE " & Tables.E_Orcamento & " SET " & E_Orcamento.Columns.FK_Atividade & " = @FKAtividade, " & E_Orcamento.Columns.FK_FonteFinanciamento & " = @FKFonteFinanciamento, "
        sSQL &= E_Orcamento.Columns.ModifiedOn & " = GETDATE(), " & E_Orcamento.Columns.ModifiedBy & " = @UtilizadorLOG "
        sSQL &= "WHERE (" & E_Orcamento.Columns.Fk_Folio & " = @PKFolio) AND ((ISNULL(" & E_Orcamento.Columns.FK_Atividade & ", 0) <> @FKAtividade) OR (ISNULL(" & E_Orcamento.Columns.FK_FonteFinanciamento & ", 0) <> @FKFonteFinanciamento))"
        SQL.X(SubsonicProviderHelpers.Contabilidade, sSQL, SQL.Parameter(Of Integer)("FKAtividade", FKAtividade), SQL.Parameter(Of Integer)("FKFonteFinanciamento", FKFonteFinanciamento),
              SQL.Parameter("UtilizadorLOG", LogUtilizadorIP), SQL.Parameter(Of Integer)("PKFolio", PKFolio))
    End Sub

End Class
End Namespace
