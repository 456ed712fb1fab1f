' Stands in for the missing TipoRubricaReceita: the column (D_ReceitasEstado.Coluna) a revenue heading is created in.
Namespace DAL
    ''' <summary>
    ''' The value is passed as the Coluna of ActualizacoesFuncoes.CriaNovaRubricaReceitaEstado. The
    ''' balance headings (16.01.xx) are created in column 5 by the other update steps.
    ''' </summary>
    Public Enum TipoRubricaReceita As Integer
        SaldosAnoAnterior = 5
    End Enum
End Namespace
