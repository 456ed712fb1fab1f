' Stands in for the missing TipoRubrica: the Tipo_Rubrica of the cash balance (M_BalanceteDiscriminacao.TipoRubrica) lines.
Namespace DAL
    ''' <summary>
    ''' Payroll rubric lines are stored with 1 and column lines ("Coluna 5", "Coluna 6") with 2.
    ''' </summary>
    Public Enum TipoRubrica As Integer
        Vencimentos = 1
        Pessoal = 1
        Coluna_5 = 2
    End Enum
End Namespace
