' Stands in for the ActualizacoesFuncoes members the update steps call.
Imports MilaLia.Core

Namespace DAL
Partial Public Class ActualizacoesFuncoes

    ''' <summary>
    ''' Makes the 16.01.03 balance heading of funding source 541017 exist in the year, so its
    ''' postings can be made: creates the revenue heading 16.01.03.CS.00 as the later steps
    ''' (Cont_2012615, Cont_2012625, Cont_2012631) create it for other sources, through
    ''' CriaNovaRubricaReceitaEstado.
    ''' </summary>
    Public Shared Sub ForcarLancamento16_01_03_FF541017(AnoEconomico As Integer, Atualizacao As String)
        CriaNovaRubricaReceitaEstado("541017", 5, "16.01.03.CS.00", "RPE/AE - Na posse serviço", "Na posse serviço", AnoEconomico, Atualizacao)
    End Sub

    ''' <summary>
    ''' The key of the activity with this number in the year, or 0 when there is none
    ''' (TabelasService.GetPKAtividadePeloNumero).
    ''' </summary>
    Public Shared Function GetPkNumAtividade(AnoEconomico As Integer, NumAtividade As String) As Integer
        Return New TabelasService().GetPKAtividadePeloNumero(AnoEconomico, NumAtividade)
    End Function

    ''' <summary>
    ''' Creates the activity in the year when the year does not have it yet, so a step can call it
    ''' again.
    ''' </summary>
    Public Shared Sub CriarRegistoTabelaAtividade(AnoEconomico As Integer, NumAtividade As String, Descricao As String, UtilizadorLOG As String)
        If GetPkNumAtividade(AnoEconomico, NumAtividade) > 0 Then Exit Sub
        SQL.X(SubSonicHelper.ConnString.SubsonicProviderHelpers.Contabilidade, "INSERT INTO D_Atividade (AnoEconomico, NumAtividade, Descricao, CreatedOn, CreatedBy, ModifiedOn, ModifiedBy) VALUES (@ano, @num, @descricao, GETDATE(), @utilizador, GETDATE(), @utilizador)", SQL.Parameter("ano", AnoEconomico), SQL.Parameter("num", NumAtividade), SQL.Parameter("descricao", Descricao), SQL.Parameter("utilizador", UtilizadorLOG))
    End Sub

    ''' <summary>
    ''' Creates in 2025 every activity of TabelasService.GetTabelaAtividadeAno2025 the year does
    ''' not have yet.
    ''' </summary>
    Public Shared Sub CheckRegistoTabelaAtividadeAno2025(UtilizadorLOG As String)
        For Each kv In TabelasService.GetTabelaAtividadeAno2025()
            CriarRegistoTabelaAtividade(2025, kv.Key, kv.Value, UtilizadorLOG)
        Next
    End Sub

End Class
End Namespace
