' Stands in for the missing GetValorGuiasRPS_ParaLinhasPagamento_2015 of TribunalContasService: the amount already booked on 2015 payment guides.
Namespace DAL
Partial Public Class TribunalContasService

    ''' <summary>
    ''' Sums the values of the (heading, source number, value) list whose heading is Rubrica and
    ''' whose source is FF. An empty Rubrica or FF matches any, so with neither the whole list is
    ''' summed.
    ''' </summary>
    Private Function GetValorGuiasRPS_ParaLinhasPagamento_2015(ListaNumeroFF_Valor As List(Of Tuple(Of String, String, Double)), Optional Rubrica As String = "", Optional FF As String = "") As Double
        Return UtilService.Arredonda(ListaNumeroFF_Valor.Where(Function(x) (Rubrica = "" OrElse x.Item1 = Rubrica) AndAlso (FF = "" OrElse x.Item2 = FF)).Sum(Function(x) x.Item3), 2)
    End Function

End Class
End Namespace
