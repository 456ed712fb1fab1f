' Stands in for the TribunalContasService members its callers use.
Imports ContabilidadeDAL.DALDTOs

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

    ''' <summary>
    ''' The classification code in the form the XML codes take ("01.02.03"): its first three groups, each
    ''' of two digits, with missing groups as "00". Receita tells a revenue code from an expense code;
    ''' both take the same form.
    ''' </summary>
    Private Function GetClassifParaXML(Classificacao As String, Receita As Boolean) As String
        Dim Grupos As New List(Of String)(Split(Trim(Classificacao), "."))
        Grupos.RemoveAll(Function(x) x = "")
        While Grupos.Count < 3
            Grupos.Add("00")
        End While
        Return String.Join(".", Grupos.Take(3).Select(Function(x) x.PadLeft(2, "0"c)))
    End Function

    ''' <summary>
    ''' The expense lines of the report from 2014 on: the lines of the management account
    ''' (GetTribunalContas_Despesas) of the school and economic year.
    ''' </summary>
    Public Function GetTribunalContas_Despesas_Apartir2014(PKTribunalContas As Integer, IDEscola As Integer, FKAnoEconomico As Integer, AnoEconomico As Integer, UsaSase As Boolean) As List(Of DTOTribunalContasDespesas)
        Return GetTribunalContas_Despesas(PKTribunalContas, IDEscola, FKAnoEconomico, UsaSase)
    End Function

    Public Function GetValorDResultadosAnoAnteriorCustos(ByVal Dresultados As DTODemoResultadosPOC, ByVal Conta As String) As Decimal
        Return ValorDResultados(Dresultados._Custos.Find(Function(x) x._ContaPOC = Conta), True)
    End Function

    Public Function GetValorDResultadosAnoAnteriorCustosTipoReg(ByVal Dresultados As DTODemoResultadosPOC, ByVal TipoReg As String) As Decimal
        Return ValorDResultados(Dresultados._Custos.Find(Function(x) x._TipoRegisto = TipoReg), True)
    End Function

    Public Function GetValorDResultadosProveitos(ByVal Dresultados As DTODemoResultadosPOC, ByVal Conta As String) As Decimal
        Return ValorDResultados(Dresultados._Proveitos.Find(Function(x) x._ContaPOC = Conta), False)
    End Function

    Public Function GetValorDResultadosProveitosTipoReg(ByVal Dresultados As DTODemoResultadosPOC, ByVal TipoReg As String) As Decimal
        Return ValorDResultados(Dresultados._Proveitos.Find(Function(x) x._TipoRegisto = TipoReg), False)
    End Function

    Public Function GetValorDResultadosAnoAnteriorProveitos(ByVal Dresultados As DTODemoResultadosPOC, ByVal Conta As String) As Decimal
        Return ValorDResultados(Dresultados._Proveitos.Find(Function(x) x._ContaPOC = Conta), True)
    End Function

    Public Function GetValorDResultadosAnoAnteriorProveitosTipoReg(ByVal Dresultados As DTODemoResultadosPOC, ByVal TipoReg As String) As Decimal
        Return ValorDResultados(Dresultados._Proveitos.Find(Function(x) x._TipoRegisto = TipoReg), True)
    End Function

    ''' <summary>
    ''' The value of the year (or of the year before) of a statement line, rounded to cents half away
    ''' from zero as GetValorDResultadosCustos rounds it; 0 when there is no line (the first match counts).
    ''' </summary>
    Private Shared Function ValorDResultados(Registo As DTODemoResultadosPOCRegisto, AnoAnterior As Boolean) As Decimal
        If Registo Is Nothing Then Return 0
        Return Math.Round(CDec(If(AnoAnterior, Registo._ValorAnoAnterior, Registo._ValorAno)), 2, MidpointRounding.AwayFromZero)
    End Function

    Public Function GetTotalBalancoAtivoAno(Balanco As DTOBalancoPOC, Conta As String) As Decimal
        Return Math.Round(Balanco._Activos.FindAll(Function(x) x._ContaPOC = Conta).Sum(Function(x) CDec(x._ValorAno_AB)), 2, MidpointRounding.AwayFromZero)
    End Function

    Public Function GetTotalBalancoPassivoDoAno(Balanco As DTOBalancoPOC, Conta As String) As Decimal
        Return Math.Round(Balanco._FundosProprios.FindAll(Function(x) x._ContaPOC = Conta).Sum(Function(x) CDec(x._ValorAno_AP)), 2, MidpointRounding.AwayFromZero)
    End Function

    Public Function GetTotalBalancoPassivoDoAnoAnteriror(Balanco As DTOBalancoPOC, Conta As String) As Decimal
        Return Math.Round(Balanco._FundosProprios.FindAll(Function(x) x._ContaPOC = Conta).Sum(Function(x) CDec(x._ValorAnoAnterior_AP)), 2, MidpointRounding.AwayFromZero)
    End Function

End Class
End Namespace
