' Stands in for the ActualizacoesFuncoes member the update steps call that the first commit does not hold.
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

End Class
End Namespace
