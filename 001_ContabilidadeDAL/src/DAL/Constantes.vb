' Stands in for the Constantes class BalanceteService.2.vb reads (lists of "FK_Rubrica##FK_FonteFinanciamento" keys).
Namespace DAL
Public Class Constantes

    ''' <summary>
    ''' Keys "FK_Rubrica##FK_FonteFinanciamento" of the trial-balance lines whose balance passes to
    ''' the FF 121 of measure 019 (CheckRubricasPassamFF121_019). The keys are database keys that no
    ''' file of the project lists, so the list holds none.
    ''' </summary>
    Public Shared ReadOnly CONTAS_FLUXO_CAIXA_FK_FF_19 As New List(Of String)

    ''' <summary>
    ''' Keys "FK_Rubrica##FK_FonteFinanciamento" of the FF 280 lines that pass to FF 288
    ''' (CheckRubricasPassamFF288); as above, no file lists them, so the list holds none.
    ''' </summary>
    Public Shared ReadOnly CONTAS_FLUXO_CAIXA_FK_FF_288 As New List(Of String)

End Class
End Namespace
