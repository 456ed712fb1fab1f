' Stands in for the ExpRequisicaoFundos members its callers use.
Namespace DAL
Partial Public Class ExpRequisicaoFundos

    Partial Public Class dtoVencFuncFF
        ''' <summary>
        ''' Where the net pay goes; 1 is the bank account, the only value GetP_Tot_Requisicao and
        ''' the detail lines total. The payroll query (GetListaAbonosDescontos_DosVencimentos) reads no other, so every
        ''' line is 1.
        ''' </summary>
        Public Property _Conta As Integer = 1
    End Class

End Class
End Namespace
