' Stands in for the OrigemLancamento members its callers use.
Partial Public Structure OrigemLancamento

    ''' <summary>
    ''' Origins of the budget-commitment (cabimento) postings read by the 2018 budget map, under the
    ''' names that map uses: the needs list's appropriation (RELNEC), its closing (RELNECENCERR) and
    ''' the manual posting (REGMANUAL).
    ''' </summary>
    Public Shared ReadOnly Property CAB As OrigemLancamento
        Get
            Return RELNEC
        End Get
    End Property

    Public Shared ReadOnly Property ANCAB As OrigemLancamento
        Get
            Return RELNECENCERR
        End Get
    End Property

    Public Shared ReadOnly Property MOV_MANUAL As OrigemLancamento
        Get
            Return REGMANUAL
        End Get
    End Property

    ''' <summary>
    ''' The origin's number, under the name the entries' FK_OrigemLancamento is compared with.
    ''' </summary>
    Public ReadOnly Property PK_OrigemLancamento As Integer
        Get
            Return ID
        End Get
    End Property
End Structure
