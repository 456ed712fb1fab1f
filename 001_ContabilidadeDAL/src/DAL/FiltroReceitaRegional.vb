' Stands in for FiltroReceitaRegional, the match of a state revenue rubric against the list of regional revenues not to repeat, used by AnoEconomicoConfService.
Imports ContabilidadeDAL.DALContab

Namespace DAL
    Public Class FiltroReceitaRegional
        Public Property Rubrica As String
        Public Property FonteFinanciamento As D_FonteFinanciamento

        ''' <summary>
        ''' True when the entry (funding source number, rubric) names this rubric and funding source.
        ''' </summary>
        Public Function Corresponde(Entrada As Tuple(Of String, String)) As Boolean
            Return Entrada.Item1 = FonteFinanciamento.NumFonteFinanciamento AndAlso Entrada.Item2 = Rubrica
        End Function
    End Class
End Namespace
