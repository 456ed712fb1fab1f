' Stands in for the OrigemLancamento members its callers use that the first commit does not hold.
Partial Public Structure OrigemLancamento

    ''' <summary>
    ''' Origins of the budget-commitment (cabimento) postings read by the 2018 budget map. Their
    ''' numbers are not known here, so they stay 0 and they are not in Todos.
    ''' </summary>
    Public Shared CAB As OrigemLancamento = New OrigemLancamento("CAB", "Cabimento", 0)
    Public Shared ANCAB As OrigemLancamento = New OrigemLancamento("ANCAB", "Anulação de Cabimento", 0)
    Public Shared MOV_MANUAL As OrigemLancamento = New OrigemLancamento("MOV_MANUAL", "Movimento Manual", 0)

    ''' <summary>
    ''' The origin's number, under the name the entries' FK_OrigemLancamento is compared with.
    ''' </summary>
    Public ReadOnly Property PK_OrigemLancamento As Integer
        Get
            Return ID
        End Get
    End Property
End Structure
