' Stands in for the MapaDemoResultadosService members its callers use.
Imports ContabilidadeDAL.DALContab
Imports ContabilidadeDAL.DALDTOs

Namespace DAL
Partial Public Class MapaDemoResultadosService

    ''' <summary>
    ''' Key of the school's income statement for the economic year, or 0 when none is saved.
    ''' </summary>
    Public Function GetPKDemonstracaoResultados(ByVal FKEscola As Integer, ByVal FKAnoEconomico As Integer) As Integer
        Dim ds As DataSet = DB.Select(M_DemonstracaoResultadoPOC.Columns.PK_DemonstracaoResultadoPOC).From(M_DemonstracaoResultadoPOC.Schema) _
                    .Where(M_DemonstracaoResultadoPOC.Columns.FK_Escola).IsEqualTo(FKEscola) _
                    .And(M_DemonstracaoResultadoPOC.Columns.FK_AnoEconomico).IsEqualTo(FKAnoEconomico).ExecuteDataSet
        If ds.Tables(0).Rows.Count > 0 AndAlso Not ds.Tables(0).Rows(0)(0) Is DBNull.Value Then
            Return CInt(ds.Tables(0).Rows(0)(0))
        End If
        Return 0
    End Function

    ''' <summary>
    ''' True when the year holds final-month entries of the income statement.
    ''' </summary>
    Public Function Existe_LancamentosMesFinal(ByVal IdEscola As Integer, ByVal AnoEconomico As Integer) As Boolean
        Return GetLancamentoContaPOC_MesFinal(IdEscola, AnoEconomico).Count > 0
    End Function

    ''' <summary>
    ''' Demonstração de resultados POC (custos e proveitos) da escola e ano. Com Recalcular calcula-a do balancete do mês 12 (GetCustos/GetProveitos
    ''' com PK 0); sem ele lê a gravada, se existe. O ano anterior vem da demonstração gravada do ano anterior.
    ''' </summary>
    Public Function GetDemonstracaoResultados(IdEscola As Integer, FKAnoEconomico As Integer, AnoEconomico As Integer, Recalcular As Boolean, TemAse As Boolean, TemAlunos As Boolean, TemProfissional As Boolean, TemEFA As Boolean) As DTODemoResultadosPOC
        Dim PK As Integer = If(Recalcular, 0, GetPKDemonstracaoResultados(IdEscola, FKAnoEconomico))
        Dim LdtoBal As New List(Of DTOBalancetePOC)
        Dim LCustosAnt As New List(Of DTODemoResultadosPOCRegisto)
        Dim LProveitosAnt As New List(Of DTODemoResultadosPOCRegisto)
        If PK = 0 Then
            LdtoBal = New MapaBalanceteService().GetBalancetePOC(IdEscola, FKAnoEconomico, 12, TemAse, TemAlunos, TemProfissional, TemEFA, True)
            Dim FKAnoAnterior As Integer = New AnoEconomicoConfService().GetPKAnoEconomico(IdEscola, AnoEconomico - 1)
            Dim PKAnterior As Integer = If(FKAnoAnterior = 0, 0, GetPKDemonstracaoResultados(IdEscola, FKAnoAnterior))
            If PKAnterior <> 0 Then
                LCustosAnt = GetCustos(PKAnterior, Nothing, Nothing, AnoEconomico - 1, Nothing)
                LProveitosAnt = GetProveitos(PKAnterior, Nothing, Nothing, AnoEconomico - 1, Nothing)
            End If
        End If
        Return New DTODemoResultadosPOC(GetCustos(PK, LdtoBal, Nothing, AnoEconomico, LCustosAnt), GetProveitos(PK, LdtoBal, Nothing, AnoEconomico, LProveitosAnt))
    End Function

    ''' <summary>
    ''' Lançamentos do mês final da demonstração de resultados (DEMORESULTADOSMES13): saldam cada conta de custos (6) e proveitos (7)
    ''' do balancete do mês 12 contra a conta 881, que Get_LancamentosMesFinalConta881 lê.
    ''' </summary>
    Public Function ProcessaLancamentosMesFinal(IdEscola As Integer, FKAnoEconomico As Integer, AnoEconomico As Integer, TemAse As Boolean, TemAlunos As Boolean, TemProfissional As Boolean, TemEFA As Boolean) As List(Of DTOLancamentoContaPOC)
        Dim ret As New List(Of DTOLancamentoContaPOC)
        Dim LdtoBal = New MapaBalanceteService().GetBalancetePOC(IdEscola, FKAnoEconomico, 12, TemAse, TemAlunos, TemProfissional, TemEFA, True)
        Dim Data As New Date(AnoEconomico, 12, 31)
        Dim Descricao As String = OrigemLancamento.DEMORESULTADOSMES13.NomeLongo
        Dim Total881 As Double = 0
        For Each b In LdtoBal.Where(Function(x) Left(x._ContaPoc, 1) = "6" OrElse Left(x._ContaPoc, 1) = "7")
            Dim Saldo As Double = UtilService.Arredonda(b._SaldoDebito - b._SaldoCredito, 2)
            If Saldo = 0 Then Continue For
            If Saldo > 0 Then
                ret.Add(MapeadorLancamentosPoc.LancarCredito(0, 0, 0, 0, OrigemLancamento.DEMORESULTADOSMES13, b._ContaPoc, Saldo, Data, Descricao))
            Else
                ret.Add(MapeadorLancamentosPoc.LancarDebito(0, 0, 0, 0, OrigemLancamento.DEMORESULTADOSMES13, b._ContaPoc, -Saldo, Data, Descricao))
            End If
            Total881 += Saldo
        Next
        Total881 = UtilService.Arredonda(Total881, 2)
        If Total881 > 0 Then
            ret.Add(MapeadorLancamentosPoc.LancarDebito(0, 0, 0, 0, OrigemLancamento.DEMORESULTADOSMES13, "881", Total881, Data, Descricao))
        ElseIf Total881 < 0 Then
            ret.Add(MapeadorLancamentosPoc.LancarCredito(0, 0, 0, 0, OrigemLancamento.DEMORESULTADOSMES13, "881", -Total881, Data, Descricao))
        End If
        Return ret
    End Function

End Class
End Namespace
