' Stands in for ActualizacoesFuncoes.CheckRegistoTabelaAtividadeAno2025, which the update steps call and the first commit does not hold.

Namespace DAL
Partial Public Class ActualizacoesFuncoes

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
