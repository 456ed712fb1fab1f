' Stands in for the missing enumColunaCaixa: the cash column checked by Check_FolhaCofreColunaCaixaErradaFF_GuiasPessoal.
Namespace DAL
    Public Enum enumColunaCaixa As Integer
        C3
        D3
    End Enum
End Namespace
